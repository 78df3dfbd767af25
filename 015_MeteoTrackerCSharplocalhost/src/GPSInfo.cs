/*
 * SOAP client for a remote GPS web service with three operations: listing cities, fetching GPS
 * data for a city name, and fetching GPS data for a longitude/latitude pair. Each operation has a
 * blocking method and a Begin/End pair built on SoapHttpClientProtocol's asynchronous pattern,
 * where End must receive the IAsyncResult returned by the matching Begin. Responses are
 * deserialized into GPSCenter, which nests a Coordonnees holding the position and zip code.
 */
namespace Meteo_Tracker_CSharp.localhost {
    using System.Diagnostics;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System;
    using System.Xml.Serialization;
    
    /// <remarks/>
    [System.Web.Services.WebServiceBindingAttribute(Name="GPSInfoSoap", Namespace="http://tempuri.org/")]
    public class GPSInfo : System.Web.Services.Protocols.SoapHttpClientProtocol {
        /// <remarks/>
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public GPSInfo() {
            // Every call from this instance goes to this endpoint unless a caller assigns a
            // different Url before invoking.
            this.Url = "http://localhost/GPS/GPSInfo.asmx";
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ListeVilles", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        [return: System.Xml.Serialization.XmlArrayItemAttribute("Object", IsNullable=true)]
        public object[] ListeVilles() {
            // The operation takes no arguments, so an empty parameter array is sent; Invoke
            // returns the response values with the return value at index 0.
            object[] results = this.Invoke("ListeVilles", new object[0]);
            // List items are read as nullable "Object" elements, so entries can be null and their
            // runtime types depend on the returned XML.
            return ((object[])(results[0]));
        }
        
        /// <remarks/>
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public System.IAsyncResult BeginListeVilles(System.AsyncCallback callback, object asyncState) {
            // Returns at once; the callback runs when the response arrives, and asyncState is
            // handed back through the IAsyncResult.
            return this.BeginInvoke("ListeVilles", new object[0], callback, asyncState);
        }
        
        /// <remarks/>
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public object[] EndListeVilles(System.IAsyncResult asyncResult) {
            // Waits if the request has not finished yet; a SOAP fault or transport error surfaces
            // here rather than in BeginListeVilles.
            object[] results = this.EndInvoke(asyncResult);
            // Same unpacking as the blocking ListeVilles, so both paths yield the same array
            // shape.
            return ((object[])(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DonneesGPSVille", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public GPSCenter DonneesGPSVille(string Ville) {
            // The array order must match the operation's parameter order; here there is only the
            // city name.
            object[] results = this.Invoke("DonneesGPSVille", new object[] {
                        Ville});
            // A null result stays null through this cast, so callers should check it before
            // reading Coord.
            return ((GPSCenter)(results[0]));
        }
        
        /// <remarks/>
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public System.IAsyncResult BeginDonneesGPSVille(string Ville, System.AsyncCallback callback, object asyncState) {
            // Sends the same request as DonneesGPSVille without blocking.
            return this.BeginInvoke("DonneesGPSVille", new object[] {
                        Ville}, callback, asyncState);
        }
        
        /// <remarks/>
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public GPSCenter EndDonneesGPSVille(System.IAsyncResult asyncResult) {
            // Completes a call started by BeginDonneesGPSVille; passing a handle from another
            // Begin method would mismatch the expected response.
            object[] results = this.EndInvoke(asyncResult);
            return ((GPSCenter)(results[0]));
        }
        
        /// <remarks/>
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DonneesGPSLonLat", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GPSCenter DonneesGPSLonLat(Double Longitude, Double Latitude) {
            // Longitude is placed before Latitude to follow the method signature; swapping them
            // would send each value under the other's name.
            object[] results = this.Invoke("DonneesGPSLonLat", new object[] {
                        Longitude,
                        Latitude});
            return ((GPSCenter)(results[0]));
        }
        
        /// <remarks/>
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public System.IAsyncResult BeginDonneesGPSLonLat(Double Longitude, Double Latitude, System.AsyncCallback callback, object asyncState) {
            // Keeps the same Longitude-then-Latitude order as the blocking call.
            return this.BeginInvoke("DonneesGPSLonLat", new object[] {
                        Longitude,
                        Latitude}, callback, asyncState);
        }
        
        /// <remarks/>
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public GPSCenter EndDonneesGPSLonLat(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            // Unpacks index 0 into a GPSCenter, the same way as the blocking DonneesGPSLonLat.
            return ((GPSCenter)(results[0]));
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class Coordonnees {
        
        /// <remarks/>
        public Double Latitude;
        
        /// <remarks/>
        public Double Longitude;
        
        /// <remarks/>
        public string ZipCode;
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class GPSCenter {
        
        /// <remarks/>
        public string Ville;
        
        /// <remarks/>
        public string Departement;
        
        /// <remarks/>
        public string Region;
        
        /// <remarks/>
        public Coordonnees Coord;
        
        /// <remarks/>
        public string FormattedData;
    }
}
