' Windows Forms front end that fills a combo box with city names from the GPS web service. On a
' button click it looks up the typed city, passes that city's coordinates to the weather service,
' and shows both formatted texts in a label, with the weather map in a picture box. The two proxy
' fields are created with the form and reused for every call. Load and close step the form's
' Opacity in tenths to fade it in and out.
Option Strict On
Option Explicit On 

Imports System.IO
Imports System.Convert

Public Class Form1
	Inherits System.Windows.Forms.Form
	Private objGPS As New Meteo_Tracker_VB.gps.GPSInfo
	Private objMeteo As New Meteo_Tracker_VB.meteo.MeteoInfo
	
	Public Sub New()
		InitializeComponent()
	End Sub
	
	<System.STAThread()> _
	Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1())
	End Sub
	
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ComboBox1.DataSource = objGPS.ListeVilles
        ' Opacity rises by 0.1 roughly every 100 ms, and DoEvents lets each step paint before the
        ' sleep, so the fade-in lasts about a second while the UI thread is busy.
        For Counter As Single = 0 To 1.1 Step 0.1
            Me.Opacity = Counter
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(100)
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim objGPSCenter As gps.GPSCenter
        Dim objMeteoCenter As meteo.MeteoCenter
        Dim b64DataMap As Byte()
        Dim msMap As MemoryStream
        ' The combo text is sent as typed. Its Coord strings feed the weather call unchanged,
        ' longitude first.
        objGPSCenter = objGPS.DonneesGPSVille(ComboBox1.Text)
        Me.Label1.Text = objGPSCenter.FormattedData
        ' True asks the service to fill WeatherMap.
        objMeteoCenter = objMeteo.WeatherInfo(objGPSCenter.Coord.Longitude, objGPSCenter.Coord.Latitude, True)
        Me.Label1.Text += vbNewLine & objMeteoCenter.FormattedData
        ' In VB, a Nothing string also equals "", so a missing map clears the picture as well.
        If objMeteoCenter.WeatherMap <> "" Then
            msMap = New MemoryStream
            ' WeatherMap holds the image as base64. The decoded bytes go through a MemoryStream so
            ' that Bitmap can read them.
            b64DataMap = FromBase64String(objMeteoCenter.WeatherMap)
            msMap.Write(b64DataMap, 0, b64DataMap.Length)
            Me.PictureBox1.Image = New Bitmap(msMap)
        Else
            Me.PictureBox1.Image = Nothing
        End If
    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Counts down from full opacity to zero in tenths, with each step blocking for 100 ms
        ' before the form closes.
        For Counter As Single = 1 To 0 Step -0.1
            Me.Opacity = Counter
            ' Each step is repainted and held so that the fade-out is seen.
            Me.Refresh()
            System.Threading.Thread.Sleep(100)
        Next
    End Sub
End Class
