Imports Meteo_Tracker_VB

' The weather tracker against the running host (/GPS and /Meteo).
Public Class MeteoTrackerVBTests
    <Fact>
    Public Sub StartFadesInAndListsTheTowns()
        Dim form As Form1 = Ui.Open(Of Form1)()
        Try
            ' Opacity already reads 1.0 once Open returns, so the fade-in completes while the form
            ' loads and shows.
            Assert.Equal(1.0, form.Opacity)
            Dim towns = Ui.Get(Of ComboBox)(form, "ComboBox1").Items.Cast(Of Object)().Select(Function(v) v.ToString())
            Assert.Equal({"Paris", "Lyon", "Marseille", "Toulouse", "Bordeaux", "Lille", "Strasbourg", "Nantes"}, towns)
            Assert.NotNull(form.Icon)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub MeteoShowsTheTownsGpsTextWeatherAndMap()
        Dim form As Form1 = Ui.Open(Of Form1)()
        Try
            ' Index 6 selects Strasbourg in the list checked by the previous test.
            Ui.Get(Of ComboBox)(form, "ComboBox1").SelectedIndex = 6
            Ui.Click(form, "Button1")
            Dim text As String = Ui.Get(Of Label)(form, "Label1").Text
            ' The label text joins lines with vbLf. The weather block that follows the region line
            ' is separated by a vbLf and then a vbCrLf.
            Assert.StartsWith("67000 Strasbourg" & vbLf & "Longitude : 7.7521" & vbLf, text)
            Assert.Contains("Région : Grand Est" & vbLf & vbCrLf & "Matin" & vbLf & "    Température : 0°C" & vbLf & "    Temps : Neige", text)
            Assert.Equal(New Size(490, 408), Ui.Get(Of PictureBox)(form, "PictureBox1").Image.Size)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub MeteoNamesATownTheServiceDoesNotKnow()
        Dim form As Form1 = Ui.Open(Of Form1)()
        Try
            ' This types a town that is not in the list instead of selecting an entry.
            Ui.Get(Of ComboBox)(form, "ComboBox1").Text = "Atlantis"
            Ui.Click(form, "Button1")
            Assert.StartsWith("La ville Atlantis n'est pas répertoriée dans notre base.", Ui.Get(Of Label)(form, "Label1").Text)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub GetMapAnswersOnlyAtAStation()
        Dim meteo As New Meteo_Tracker_VB.meteo.MeteoInfo()
        ' GetMap takes longitude then latitude as strings and returns Base64 map data. Only the
        ' first two decoded bytes are checked.
        Dim map As Byte() = Convert.FromBase64String(meteo.GetMap("-0.5792", "44.8378"))
        Assert.Equal(New Byte() {&HFF, &HD8}, map.Take(2).ToArray())
        ' Rounded coordinates, or a longitude that does not match, return Nothing rather than a
        ' map.
        Assert.Null(meteo.GetMap("-0.5", "44.8"))
        Assert.Null(meteo.GetMap("0", "44.8378"))
    End Sub
End Class
