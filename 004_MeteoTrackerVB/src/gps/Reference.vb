' SOAP client proxy for the GPS web service, with the data types it exchanges. Each operation
' comes as a blocking call plus a Begin/End pair for asynchronous use. All of them go through the
' base class's Invoke, BeginInvoke or EndInvoke, using the operation name and a positional
' argument array, and cast element 0 of the returned array to the declared result type.
' Coordonnees and GPSCenter are plain public-field classes that the XML serializer fills from the
' response. Form1 uses ListeVilles for its city list and DonneesGPSVille for lookups.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace gps
    
    ''' <summary>
    ''' The binding name and namespace must match the service description, or requests will not be
    ''' recognised. XmlInclude of Object() lets the serializer handle the object array that
    ''' ListeVilles returns.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Object())),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="GPSInfoSoap", [Namespace]:="http://meteo")>  _
    Public Class GPSInfo
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Public Sub New()
            MyBase.New
            ' Default endpoint, set per instance. It can be reassigned before any call to target
            ' another server.
            Me.Url = "http://localhost/GPS/GPSInfo.asmx"
        End Sub
        
        ''' <summary>
        ''' Document/literal wrapped: the arguments are sent as children of an element named after
        ''' the operation, in the given request namespace, with this SOAPAction.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://meteo/ListeVilles", RequestNamespace:="http://meteo", ResponseNamespace:="http://meteo", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ListeVilles() As Object()
            ' New Object(-1) {} is an empty argument array, since the operation takes no
            ' parameters. The single return value arrives as results(0).
            Dim results() As Object = Me.Invoke("ListeVilles", New Object(-1) {})
            Return CType(results(0),Object())
        End Function
        
        ''' <summary>
        ''' Starts the same call without blocking. The IAsyncResult given to the callback must be
        ''' passed to EndListeVilles to get the list or any SOAP fault.
        ''' </summary>
        Public Function BeginListeVilles(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListeVilles", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndListeVilles(ByVal asyncResult As System.IAsyncResult) As Object()
            ' Any fault raised by the service surfaces here as an exception, not in the Begin
            ' call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Object())
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://meteo/DonneesGPSVille", RequestNamespace:="http://meteo", ResponseNamespace:="http://meteo", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DonneesGPSVille(ByVal Ville As String) As GPSCenter
            ' The argument array is positional and must follow the method's parameter order.
            Dim results() As Object = Me.Invoke("DonneesGPSVille", New Object() {Ville})
            Return CType(results(0),GPSCenter)
        End Function
        
        Public Function BeginDonneesGPSVille(ByVal Ville As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DonneesGPSVille", New Object() {Ville}, callback, asyncState)
        End Function
        
        Public Function EndDonneesGPSVille(ByVal asyncResult As System.IAsyncResult) As GPSCenter
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GPSCenter)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://meteo/DonneesGPSLonLat", RequestNamespace:="http://meteo", ResponseNamespace:="http://meteo", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DonneesGPSLonLat(ByVal Longitude As String, ByVal Latitude As String) As GPSCenter
            ' Both values go as strings, Longitude before Latitude, matching the parameter order.
            Dim results() As Object = Me.Invoke("DonneesGPSLonLat", New Object() {Longitude, Latitude})
            Return CType(results(0),GPSCenter)
        End Function
        
        Public Function BeginDonneesGPSLonLat(ByVal Longitude As String, ByVal Latitude As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DonneesGPSLonLat", New Object() {Longitude, Latitude}, callback, asyncState)
        End Function
        
        Public Function EndDonneesGPSLonLat(ByVal asyncResult As System.IAsyncResult) As GPSCenter
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),GPSCenter)
        End Function
    End Class
    
    ''' <summary>
    ''' Coordinates are kept as strings and never parsed here. Form1 forwards them directly to the
    ''' weather service.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://meteo")>  _
    Public Class Coordonnees
        
        Public Longitude As String
        
        Public Latitude As String
        
        Public ZipCode As String
    End Class
    
    ''' <summary>
    ''' City record returned by both lookup operations. FormattedData is the text Form1 puts in its
    ''' label, and Coord may be Nothing if the response omits it.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://meteo")>  _
    Public Class GPSCenter
        
        Public Ville As String
        
        Public Departement As String
        
        Public Region As String
        
        Public Coord As Coordonnees
        
        Public FormattedData As String
        
        Public FormattedHTMLData As String
    End Class
    
End Namespace
