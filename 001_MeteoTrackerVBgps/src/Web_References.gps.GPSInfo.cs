/*
 * Calls a remote SOAP web service for city and GPS lookups and maps its XML replies into plain
 * objects. Each of the three operations has a blocking method plus a Begin/End pair: the blocking
 * one sends the operation name and an argument array through Invoke, and the pair splits that call
 * in two. Every variant takes element zero of the returned array as the operation's result and
 * casts it. Coordonnees and GPSCenter describe the reply shape that XmlSerializer fills.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace Meteo_Tracker_VB.gps
{

/// <summary>
/// The binding name and namespace set the qualified XML names of the SOAP request and reply
/// elements, so they must match the service's description.
/// </summary>
[System.Web.Services.WebServiceBindingAttribute(Name = "GPSInfoSoap", Namespace = "http://tempuri.org/")]
public class GPSInfo : System.Web.Services.Protocols.SoapHttpClientProtocol {
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public GPSInfo() {
        // The default endpoint is set here, and callers may assign Url again before any call to
        // reach another server.
        this.Url = "http://localhost/GPS/GPSInfo.asmx";
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ListeVilles", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
    [return: System.Xml.Serialization.XmlArrayItemAttribute("Object", IsNullable=true)]
    public object[] ListeVilles() {
        // The operation takes no parameters, so an empty array is sent. Invoke returns the reply's
        // values with the return value at index zero.
        object[] results = this.Invoke("ListeVilles", new object[0]);
        // The XmlArrayItem attribute reads each list entry as a nullable "Object" element, so
        // entries may come back null.
        return ((object[])(results[0]));
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public System.IAsyncResult BeginListeVilles(System.AsyncCallback callback, object asyncState) {
        // The IAsyncResult returned here must be handed to EndListeVilles, which blocks until the
        // reply arrives and yields the list.
        return this.BeginInvoke("ListeVilles", new object[0], callback, asyncState);
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public object[] EndListeVilles(System.IAsyncResult asyncResult) {
        object[] results = this.EndInvoke(asyncResult);
        return ((object[])(results[0]));
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DonneesGPSVille", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
    public GPSCenter DonneesGPSVille(string Ville) {
        // The array order sets the order of the arguments in the SOAP body, matching the single
        // Ville parameter.
        object[] results = this.Invoke("DonneesGPSVille", new object[] {
                    Ville});
        return ((GPSCenter)(results[0]));
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public System.IAsyncResult BeginDonneesGPSVille(string Ville, System.AsyncCallback callback, object asyncState) {
        return this.BeginInvoke("DonneesGPSVille", new object[] {
                    Ville}, callback, asyncState);
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public GPSCenter EndDonneesGPSVille(System.IAsyncResult asyncResult) {
        object[] results = this.EndInvoke(asyncResult);
        return ((GPSCenter)(results[0]));
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DonneesGPSLonLat", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
    public GPSCenter DonneesGPSLonLat(double Longitude, double Latitude) {
        // Longitude goes before Latitude in the array, and that order must match the service's
        // parameter order.
        object[] results = this.Invoke("DonneesGPSLonLat", new object[] {
                    Longitude,
                    Latitude});
        return ((GPSCenter)(results[0]));
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public System.IAsyncResult BeginDonneesGPSLonLat(double Longitude, double Latitude, System.AsyncCallback callback, object asyncState) {
        return this.BeginInvoke("DonneesGPSLonLat", new object[] {
                    Longitude,
                    Latitude}, callback, asyncState);
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public GPSCenter EndDonneesGPSLonLat(System.IAsyncResult asyncResult) {
        object[] results = this.EndInvoke(asyncResult);
        return ((GPSCenter)(results[0]));
    }
}

[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
public class Coordonnees {
    
    public double Latitude;
    
    public double Longitude;
    
    public string ZipCode;
}

[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
public class GPSCenter {
    
    public string Ville;
    
    public string Departement;
    
    public string Region;
    
    /// <summary>
    /// XmlSerializer leaves this null when the reply has no Coord element, so check it before
    /// reading Latitude or Longitude.
    /// </summary>
    public Coordonnees Coord;
    
    public string FormattedData;
}

}
