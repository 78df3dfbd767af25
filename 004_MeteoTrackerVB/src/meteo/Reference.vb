' SOAP client proxy for the weather web service, built the same way as the GPS proxy. WeatherInfo,
' and GetMap each have a blocking call plus a Begin/End pair, and all go through the base class's
' Invoke machinery with a positional argument array, returning element 0 of the results.
' MeteoCenter is the public-field record the XML serializer fills from a WeatherInfo response.
' Form1 calls WeatherInfo with coordinates taken from a GPSCenter and asks for the map to be
' included.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace meteo
    
    ''' <summary>
    ''' The namespace contains accented characters and must match the service's namespace exactly,
    ''' character for character, for the binding to line up.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="MeteoInfoSoap", [Namespace]:="http://Météo")>  _
    Public Class MeteoInfo
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Public Sub New()
            MyBase.New
            ' Default endpoint for this instance. It can be changed before calling.
            Me.Url = "http://localhost/Meteo/MeteoInfo.asmx"
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Météo/WeatherInfo", RequestNamespace:="http://Météo", ResponseNamespace:="http://Météo", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WeatherInfo(ByVal Longitude As String, ByVal Latitude As String, ByVal ReturnMap As Boolean) As MeteoCenter
            ' The arguments go in parameter order: longitude, latitude, then the ReturnMap flag,
            ' which decides whether WeatherMap comes back filled.
            Dim results() As Object = Me.Invoke("WeatherInfo", New Object() {Longitude, Latitude, ReturnMap})
            Return CType(results(0),MeteoCenter)
        End Function
        
        Public Function BeginWeatherInfo(ByVal Longitude As String, ByVal Latitude As String, ByVal ReturnMap As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The result or fault is only obtained by passing the returned IAsyncResult to
            ' EndWeatherInfo.
            Return Me.BeginInvoke("WeatherInfo", New Object() {Longitude, Latitude, ReturnMap}, callback, asyncState)
        End Function
        
        Public Function EndWeatherInfo(ByVal asyncResult As System.IAsyncResult) As MeteoCenter
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),MeteoCenter)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Météo/GetMap", RequestNamespace:="http://Météo", ResponseNamespace:="http://Météo", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMap(ByVal Longitude As String, ByVal Latitude As String) As String
            ' The response is a plain string, cast from results(0) with no further processing.
            Dim results() As Object = Me.Invoke("GetMap", New Object() {Longitude, Latitude})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetMap(ByVal Longitude As String, ByVal Latitude As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetMap", New Object() {Longitude, Latitude}, callback, asyncState)
        End Function
        
        Public Function EndGetMap(ByVal asyncResult As System.IAsyncResult) As String
            ' Exceptions from a failed GetMap call are raised here rather than in BeginGetMap.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
    End Class
    
    ''' <summary>
    ''' Every value arrives as a string as the service formatted it, and nothing here converts units
    ''' or types. FormattedData is the text shown by Form1. WeatherMap carries the base64 image
    ''' Form1 decodes, and Form1 treats it as absent when empty or Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://Météo")>  _
    Public Class MeteoCenter
        
        Public Longitude As String
        
        Public Latitude As String
        
        Public TemperatureMin As String
        
        Public TemperatureMax As String
        
        Public NebulositeAM As String
        
        Public NebulositePM As String
        
        Public TemperatureApparente As String
        
        Public Humidite As String
        
        Public Vent As String
        
        Public Visib As String
        
        Public PointRosee As String
        
        Public Pression As String
        
        Public LeverSoleil As String
        
        Public CoucherSoleil As String
        
        Public LeverLune As String
        
        Public CoucherLune As String
        
        Public FormattedData As String
        
        Public FormattedHTMLData As String
        
        Public WeatherMap As String
    End Class 
    
    
End Namespace
