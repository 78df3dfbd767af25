/*
 * Calls a remote SOAP weather operation over HTTP and returns its reply as a MeteoCenter record.
 * MeteoInfo offers the same call synchronously and as a Begin/End pair. Both forms send the same
 * three arguments in the same order and cast the first reply element to MeteoCenter. MeteoCenter
 * is a plain data holder whose public fields XML serialization fills from the response.
 */
#pragma warning disable 1591

namespace Meteo_Tracker_VB.meteo {
    using System;
    using System.Web.Services;
    using System.Diagnostics;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    
    
    [System.Web.Services.WebServiceBindingAttribute(Name="MeteoInfoSoap", Namespace="http://tempuri.org/")]
    public class MeteoInfo : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public MeteoInfo() {
            // Default endpoint; callers can assign Url before calling to reach another server.
            this.Url = "http://localhost/meteo/meteoinfo.asmx";
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WeatherInfo", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public MeteoCenter WeatherInfo(double Longitude, double Latitude, bool ReturnMap) {
            // Invoke maps this array to the operation's parameters by position, so the order must
            // match the method signature.
            object[] results = this.Invoke("WeatherInfo", new object[] {
                        Longitude,
                        Latitude,
                        ReturnMap});
            // The wrapped reply carries its single return value at index zero; a reply of any
            // other type makes this cast throw.
            return ((MeteoCenter)(results[0]));
        }
        
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public System.IAsyncResult BeginWeatherInfo(double Longitude, double Latitude, bool ReturnMap, System.AsyncCallback callback, object asyncState) {
            // Starts the same request without blocking; the callback runs on completion, and
            // asyncState comes back through the IAsyncResult.
            return this.BeginInvoke("WeatherInfo", new object[] {
                        Longitude,
                        Latitude,
                        ReturnMap}, callback, asyncState);
        }
        
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public MeteoCenter EndWeatherInfo(System.IAsyncResult asyncResult) {
            // Needs the IAsyncResult returned by BeginWeatherInfo; waits for the reply and
            // rethrows any failure from the call.
            object[] results = this.EndInvoke(asyncResult);
            return ((MeteoCenter)(results[0]));
        }
    }
    
    public class MeteoCenter {
        
        public double Longitude;
        
        public double Latitude;
        
        /// <summary>
        /// These values are kept as the text the service sent, so callers must parse them to get
        /// numbers.
        /// </summary>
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
        
        public string WeatherMap;
    }
}

#pragma warning restore 1591
