Imports GDISample

' Each button of the GDI+ sample, run with the sample's fonts.conf (FONTCONFIG_FILE).
Public Class GDISampleTests
    ''' <summary>
    ''' Finds the form's "code" rich text box by reflection through Ui.Get and returns its text, so
    ''' a test can check the code snippet that a button displays.
    ''' </summary>
    Private Shared Function Code(form As Form2) As String
        Return Ui.Get(Of RichTextBox)(form, "code").Text
    End Function

    ''' <summary>
    ''' Draws the control into a new bitmap of the same size so its painted pixels can be sampled.
    ''' The caller owns the bitmap and must dispose it.
    ''' </summary>
    Private Shared Function Snapshot(control As Control) As Bitmap
        Dim bm As New Bitmap(control.Width, control.Height)
        control.DrawToBitmap(bm, New Rectangle(Point.Empty, control.Size))
        Return bm
    End Function

    <Fact>
    Public Sub OpacityFontAndRegionToggle()
        Dim form As Form2 = Ui.Open(Of Form2)()
        Try
            ' Button1 is a toggle: the first click sets opacity to 0.5 and shows the matching
            ' snippet, and the second click returns it to 1.0.
            Ui.Click(form, "Button1")
            Assert.Equal(0.5, form.Opacity)
            Assert.Equal("Me.Opacity = 0.5", Code(form))
            Ui.Click(form, "Button1")
            Assert.Equal(1.0, form.Opacity)

            Assert.Equal("Microsoft Sans Serif", form.Font.FontFamily.Name)
            ' The first click switches to a 16-point bold font on a BurlyWood background. The
            ' second click restores the default family at size 14 with the "Control" system back
            ' color.
            Ui.Click(form, "Button2")
            Assert.Equal(16, form.Font.Size)
            Assert.True(form.Font.Bold)
            Assert.Equal(Color.BurlyWood, form.BackColor)
            Assert.StartsWith("Me.Font = New Font(""Courier New"", 16)", Code(form))
            Ui.Click(form, "Button2")
            Assert.Equal("Microsoft Sans Serif", form.Font.FontFamily.Name)
            Assert.Equal(14, form.Font.Size)
            Assert.Equal(Color.FromName("Control"), form.BackColor)

            ' Button3 sets a ring-shaped Region. Filling that region into a square bitmap of the
            ' client height marks its pixels opaque. A pixel 50 in on the middle row is inside the
            ' ring, the centre falls in the hole, and (2, 2) lies outside the ring; those last two
            ' keep the new bitmap's alpha of 0.
            Ui.Click(form, "Button3")
            Dim h As Integer = form.ClientSize.Height
            Using ring As New Bitmap(h, h)
                Using g As Graphics = Graphics.FromImage(ring)
                    g.FillRegion(Brushes.Black, form.Region)
                End Using
                Assert.Equal(255, ring.GetPixel(50, h \ 2).A)
                Assert.Equal(0, ring.GetPixel(h \ 2, h \ 2).A)
                Assert.Equal(0, ring.GetPixel(2, 2).A)
            End Using
            Assert.Contains("Me.Region = New Region(p)", Code(form))
            Ui.Click(form, "Button3")
            ' A second click removes the region again.
            Assert.Null(form.Region)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub GradientAndTextModesPaint()
        Dim form As Form2 = Ui.Open(Of Form2)()
        Try
            ' Button4 paints a red-to-blue gradient. Pixels 2 in from each bottom corner must be
            ' mostly red on the left and mostly blue on the right. The loose thresholds allow for
            ' blending near the edges.
            Ui.Click(form, "Button4")
            Assert.Contains("LinearGradientBrush(rectForm, Color.Red, Color.Blue", Code(form))
            Using bm As Bitmap = Snapshot(form)
                Dim left As Color = bm.GetPixel(2, form.ClientSize.Height - 2)
                Assert.True(left.R > 200 AndAlso left.B < 50, left.ToString())
                Dim right As Color = bm.GetPixel(form.ClientSize.Width - 2, form.ClientSize.Height - 2)
                Assert.True(right.B > 200 AndAlso right.R < 50, right.ToString())
            End Using
            Ui.Click(form, "Button4")
            ' The second click returns the private draw mode to Normal.
            Assert.Equal(Form2.eBackground.Normal, Ui.Get(Of Form2.eBackground)(form, "m_drawMode"))

            ' Button5 steps through these modes in this order and ends back at Normal. Each
            ' snapshot forces a paint, so a mode whose drawing throws fails the test.
            For Each mode In {Form2.eBackground.TextGradient, Form2.eBackground.TextBitmap, Form2.eBackground.TextRotate, Form2.eBackground.Normal}
                Ui.Click(form, "Button5")
                Assert.Equal(mode, Ui.Get(Of Form2.eBackground)(form, "m_drawMode"))
                Snapshot(form).Dispose()
            Next
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FadeInAndCustomButton()
        Dim form As Form2 = Ui.Open(Of Form2)()
        Try
            ' When the click returns, the fade-in has finished: opacity is back at full and the
            ' button is enabled again.
            Ui.Click(form, "Button6")
            Assert.Equal(1.0, form.Opacity)
            Assert.True(Ui.Get(Of Button)(form, "Button6").Enabled)

            Dim custom As Button = Ui.Get(Of Button)(form, "customButton")
            Using bm As Bitmap = Snapshot(custom)
                Dim corner As Color = bm.GetPixel(3, 3)
                Assert.True(corner.B > corner.R, corner.ToString())
            End Using
            ' Clicking the custom button opens a message box. MessageBoxText closes it and returns
            ' its text.
            Assert.Equal("Custom Button", Ui.MessageBoxText(Sub() Ui.Click(form, "customButton")))
        Finally
            ' Closing in Finally keeps a failed assertion from leaving the form open for the next
            ' test.
            form.Close()
        End Try
    End Sub
End Class
