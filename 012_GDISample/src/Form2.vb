' Demonstrates form-level GDI+ effects on a single Windows form: opacity, font and colour swaps, a
' ring-shaped window region, a fade-in, and gradient, textured or rotated text painted behind the
' controls. Each button changes form state and writes sample code into the code control. Buttons 4
' and 5 only set m_drawMode and call Refresh; Form2_Paint reads that mode on every repaint and
' draws to match. The custom button paints its own gradient face and shadowed caption.
Imports System
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Image
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Threading
Imports System.Threading.Thread
Imports System.Timers

Public Class Form2
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub
#End Region

    ''' <summary>
    ''' Selects what Form2_Paint draws; starts as Normal, the enum's zero value, so nothing extra is
    ''' painted until a button changes it.
    ''' </summary>
    Private m_drawMode As eBackground

    Public Enum eBackground
        Normal
        LinearGradient
        TextGradient
        TextBitmap
        TextRotate
    End Enum

    <STAThread()> _
    Public Shared Sub Main()

        Application.Run(New Form2)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        'Opacity is new .NET property; set 0.0 (zero) to invisible and 1.0 (one) to opaque
        Opacity = If(Opacity = 1.0, 0.5, 1.0)
        code.Text = "Me.Opacity = 0.5"
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Dim new_font As Font
        'Change font if currently set to Microsoft Sans Serif; else set it back
        If (Me.Font.FontFamily.Name = "Microsoft Sans Serif") Then
            new_font = New Font("Courier New", 16, FontStyle.Bold)
            Me.BackColor = Color.BurlyWood
        Else
            new_font = New Font("Microsoft Sans Serif", 14)
            Me.BackColor = Color.FromName("Control")
        End If
        Me.Font = new_font
        code.Text = "Me.Font = New Font(""Courier New"", 16)"
        code.Text &= ControlChars.CrLf & "Me.BackColor = Color.BurlyWood"
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        ' Static keeps the flag across clicks; it starts True, so the first click applies the ring
        ' shape.
        Static regionView As Boolean = True
        If (regionView) Then
            Dim region_path As New Drawing2D.GraphicsPath
            Dim size As Integer = Me.ClientSize.Height
            Dim ringWidth As Integer = 100

            region_path.AddEllipse(0, 0, size, size)
            ' With the path's default alternate fill, the inner ellipse becomes a hole. For a
            ' client height of 400, the outer circle is 400 across and the inner one spans 100 to
            ' 300, which leaves a 100-pixel ring.
            region_path.AddEllipse(ringWidth, ringWidth, size - (ringWidth * 2), size - (ringWidth * 2))
            Me.Region = New Region(region_path)
        Else
            ' Nothing restores the normal rectangular window.
            Me.Region = Nothing
        End If

        regionView = Not regionView

        code.Text = "Dim p As New Drawing2D.GraphicsPath()"
        code.Text &= ControlChars.CrLf & "p.AddEllipse(0, 0, 400, 400)"
        code.Text &= ControlChars.CrLf & "Me.Region = New Region(p)"
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button4.Click
        ' From any mode other than LinearGradient, including the text modes, this selects the
        ' gradient; from LinearGradient it returns to Normal.
        m_drawMode = If(m_drawMode = eBackground.LinearGradient, eBackground.Normal, eBackground.LinearGradient)
        code.Text = "Dim l As New Drawing2D.LinearGradientBrush(rectForm, Color.Red, Color.Blue, Drawing.Drawing2D.LinearGradientMode.Horizontal)"
        code.Text &= ControlChars.CrLf & "Dim g As Graphics = Me.CreateGraphics"
        code.Text &= ControlChars.CrLf & "g.FillRectangle(l, rectForm)"
        ' Refresh forces Form2_Paint to run with the new mode.
        Me.Refresh()
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button5.Click
        ' Cycles TextGradient, TextBitmap, TextRotate, Normal; from Normal or LinearGradient it
        ' starts at TextGradient.
        Select Case m_drawMode
            Case eBackground.TextGradient
                m_drawMode = eBackground.TextBitmap
            Case eBackground.TextBitmap
                m_drawMode = eBackground.TextRotate
            Case eBackground.TextRotate
                m_drawMode = eBackground.Normal
            Case Else
                m_drawMode = eBackground.TextGradient
        End Select
        code.Text = ""
        Me.Refresh()
    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Form2_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles MyBase.Paint
        Dim g As Graphics = e.Graphics
        Dim rectForm As New Rectangle(New Point(0, 0), Me.ClientSize)
        Dim x As Integer = code.Location.X
        ' Text is placed 10 pixels below the bottom edge of the code control.
        Dim y As Integer = code.Location.Y + code.Size.Height + 10

        Dim bigF As New Font("Arial Black", 60, FontStyle.Regular, GraphicsUnit.Pixel, 0)
        Dim rect As New Rectangle(x, y, 300, 30)
        Dim bigB As New LinearGradientBrush(rect, Color.LightGreen, Color.Orange, LinearGradientMode.Horizontal)
        ' The brushes are built on every paint, whatever the mode, and disposed at the end;
        ' PictureBox1.Image must be set for the texture brush.
        Dim bmpB As New TextureBrush(PictureBox1.Image)

        Select Case m_drawMode
            Case eBackground.Normal
                'Do nothing
            Case eBackground.LinearGradient
                Dim l As New LinearGradientBrush(rectForm, Color.Red, Color.Blue, LinearGradientMode.Horizontal)

                g.FillRectangle(l, rectForm)
                l.Dispose()
            Case eBackground.TextGradient
                g.DrawString("VB.NET", bigF, bigB, x, y)
            Case eBackground.TextBitmap
                g.DrawImage(PictureBox1.Image, x, y + 20, 50, 50)
                g.DrawString("VB.NET", bigF, bmpB, x + 50, y)
            Case eBackground.TextRotate
                ' Rotation turns about the client origin, not the text, so the draw point below is
                ' given in rotated coordinates, which is why y is offset by -400.
                g.RotateTransform(60)
                g.DrawString("VB.NET", bigF, bmpB, x + 120, y - 400)
        End Select
        bigF.Dispose()
        bigB.Dispose()
        bmpB.Dispose()
    End Sub

    Private Sub Button6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button6.Click
        ' Simulating Windows fade-in
        Button6.Enabled = False
        ' About 51 steps with 5 ms sleeps; DoEvents lets the form repaint at each opacity.
        For i As Double = 0 To 1 Step 0.02
            Opacity = i
            Application.DoEvents()

            System.Threading.Thread.Sleep(5)
        Next
        ' Sets full opacity exactly, since the accumulated Double steps may stop just short of 1.
        Opacity = 1
        Button6.Enabled = True
    End Sub

#Region " Custom Button "

    Private Sub customButton_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles customButton.Paint
        Dim g As Graphics = e.Graphics
        Dim p1 As New Point(0, 0)
        Dim r1 As New Rectangle(p1, customButton.Size)
        ' A 2-pixel inset leaves the button's edge outside the gradient.
        r1.Inflate(-2, -2)
        Dim b As New LinearGradientBrush(r1, Color.SkyBlue, Color.NavajoWhite, LinearGradientMode.ForwardDiagonal)

        g.FillRectangle(b, r1)

        Dim strFormat As New StringFormat
        strFormat.Alignment = StringAlignment.Center
        strFormat.LineAlignment = StringAlignment.Center
        Dim shadowB As New SolidBrush(Me.ForeColor)
        Dim whiteB As New SolidBrush(Color.White)
        ' The dark copy is drawn first, 1 pixel down and right, so the white text drawn on top
        ' shows it as a shadow.
        g.DrawString(CType(sender, Button).Text, Me.Font, shadowB, (r1.Width / 2) + 1, (r1.Height / 2) + 1, strFormat)
        g.DrawString(CType(sender, Button).Text, Me.Font, whiteB, r1.Width / 2, r1.Height / 2, strFormat)
        b.Dispose()
        strFormat.Dispose()
        shadowB.Dispose()
        whiteB.Dispose()
    End Sub

    Private Sub customButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles customButton.Click
        MsgBox("Custom Button")
    End Sub

    Private Sub custom_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
#End Region
End Class
