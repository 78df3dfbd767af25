#pragma warning disable 1591

namespace Meteo_Tracker_CSharp.gps {
    using System;
    using System.Web.Services;
    using System.Diagnostics;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    

    /// <remarks/>
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="GPSInfoSoap", Namespace="http://meteo")]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(object[]))]
    public class GPSInfo : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        public GPSInfo() {
            // Default endpoint used by every Invoke and BeginInvoke; callers can reassign Url
            // before a call to reach another host.
            this.Url = "http://localhost/GPS/GPSInfo.asmx";
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://meteo/ListeVilles", RequestNamespace="http://meteo", ResponseNamespace="http://meteo", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public object[] ListeVilles() {
            // The operation takes no parameters, so an empty argument array is sent, and
            // results[0] holds the single return element.
            object[] results = this.Invoke("ListeVilles", new object[0]);
            // The array is untyped: its entries are whatever the XML serializer produced, so
            // callers must cast each one themselves.
            return ((object[])(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginListeVilles(System.AsyncCallback callback, object asyncState) {
            // Uses the same operation name and empty arguments as the blocking call; asyncState
            // comes back through the IAsyncResult given to the callback.
            return this.BeginInvoke("ListeVilles", new object[0], callback, asyncState);
        }
        
        /// <remarks/>
        public object[] EndListeVilles(System.IAsyncResult asyncResult) {
            // Needs the IAsyncResult returned by BeginListeVilles; EndInvoke waits for the reply
            // if it has not yet arrived and raises any failure of the call as an exception.
            object[] results = this.EndInvoke(asyncResult);
            return ((object[])(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://meteo/DonneesGPSVille", RequestNamespace="http://meteo", ResponseNamespace="http://meteo", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GPSCenter DonneesGPSVille(string Ville) {
            // Invoke maps this array to the request elements by position, so the order must match
            // the parameters of the web method.
            object[] results = this.Invoke("DonneesGPSVille", new object[] {
                        Ville});
            return ((GPSCenter)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginDonneesGPSVille(string Ville, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("DonneesGPSVille", new object[] {
                        Ville}, callback, asyncState);
        }
        
        /// <remarks/>
        public GPSCenter EndDonneesGPSVille(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GPSCenter)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://meteo/DonneesGPSLonLat", RequestNamespace="http://meteo", ResponseNamespace="http://meteo", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GPSCenter DonneesGPSLonLat(double Longitude, double Latitude) {
            // Longitude goes before Latitude to match the method signature; swapping them would
            // quietly ask about a different point rather than fail.
            object[] results = this.Invoke("DonneesGPSLonLat", new object[] {
                        Longitude,
                        Latitude});
            return ((GPSCenter)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginDonneesGPSLonLat(double Longitude, double Latitude, System.AsyncCallback callback, object asyncState) {
            // Keeps the same Longitude-then-Latitude order as the blocking call, so the two forms
            // send the same request.
            return this.BeginInvoke("DonneesGPSLonLat", new object[] {
                        Longitude,
                        Latitude}, callback, asyncState);
        }
        
        /// <remarks/>
        public GPSCenter EndDonneesGPSLonLat(System.IAsyncResult asyncResult) {
            // The cast fails unless the response holds a GPSCenter; a nil element yields null,
            // which callers must check before reading Coord.
            object[] results = this.EndInvoke(asyncResult);
            return ((GPSCenter)(results[0]));
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://meteo")]
    public class Coordonnees {
        
        /// <remarks/>
        public double Longitude;
        
        /// <remarks/>
        public double Latitude;
        
        /// <remarks/>
        public string ZipCode;
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://meteo")]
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
        
        /// <remarks/>
        public string FormattedHTMLData;
    }
}

#pragma warning restore 1591
