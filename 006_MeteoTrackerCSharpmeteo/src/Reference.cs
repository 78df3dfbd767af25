/*
 * Client proxy for a SOAP weather service: it sends a longitude, a latitude and a map flag to the
 * WeatherInfo web method and gets back a MeteoCenter. WeatherInfo makes the call and blocks until
 * the reply arrives, while BeginWeatherInfo and EndWeatherInfo split the same call into a start
 * and a finish. All three go through the request machinery inherited from SoapHttpClientProtocol
 * and share its Url.
 */
namespace Meteo_Tracker_CSharp.meteo {
    using System.Diagnostics;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System;
    using System.Xml.Serialization;
    
    
    [System.Web.Services.WebServiceBindingAttribute(Name="MeteoInfoSoap", Namespace="http://Météo")]
    public class MeteoInfo : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public MeteoInfo() {
            // Callers can reassign Url on an instance before any call to reach another endpoint.
            this.Url = "http://localhost/Meteo/MeteoInfo.asmx";
        }
        
        /// <summary>
        /// Wrapped literal style puts the arguments in a WeatherInfo element as children named
        /// after the parameters, so renaming a parameter changes the message the service receives.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://Météo/WeatherInfo", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public MeteoCenter WeatherInfo(double Longitude, double Latitude, bool ReturnMap) {
            // The argument array must follow the parameter order of the signature; the reply's
            // parts come back in results.
            object[] results = this.Invoke("WeatherInfo", new object[] {
                        Longitude,
                        Latitude,
                        ReturnMap});
            // The first part of the reply is the method's return value.
            return ((MeteoCenter)(results[0]));
        }
        
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public System.IAsyncResult BeginWeatherInfo(double Longitude, double Latitude, bool ReturnMap, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("WeatherInfo", new object[] {
                        Longitude,
                        Latitude,
                        ReturnMap}, callback, asyncState);
        }
        
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public MeteoCenter EndWeatherInfo(System.IAsyncResult asyncResult) {
            // EndInvoke waits for the call to finish and throws any error it raised.
            object[] results = this.EndInvoke(asyncResult);
            return ((MeteoCenter)(results[0]));
        }
    }
    
    /// <summary>
    /// The XML serializer fills these public fields by name from the reply; only the coordinates
    /// are numbers, and every other value arrives as text.
    /// </summary>
    public class MeteoCenter {
        
        public double Longitude;
        
        public double Latitude;
        
        public string TemperatureMin;
        
        public string TemperatureMax;
        
        public string NebulositeAM;
        
        public string NebulositePM;
        
        public string TemperatureApparente;
        
        public string Humidite;
        
        public string Vent;
        
        public string PointRosee;
        
        public string Pression;
        
        public string LeverSoleil;
        
        public string CoucherSoleil;
        
        public string FormattedData;
        
        public string FormattedHTMLData;
        
        public string WeatherMap;
    }
}
