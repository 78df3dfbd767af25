/*
 * Exposes the weather lookup as an ASMX web service with two methods that pass their arguments
 * directly to a Common instance. ASP.NET creates a service object for each call, so each call
 * rereads Meteo.xml and resets the thread culture before the lookup.
 */
using System.ComponentModel;
using System.Web;
using System.Web.Services;
using System.Xml.XPath;
using System.Xml.Xsl;

namespace meteo
{
    [WebService(Namespace = "http://Météo", Description = "<b>Service Web Météo</b><br>Ce service fournit 2 méthodes :")]
    public class MeteoInfo : System.Web.Services.WebService
    {
        private Common cmn;

        private System.ComponentModel.IContainer components = null;

        public MeteoInfo()
        {
            InitializeComponent();

            // Common's constructor reads HttpContext.Current, so the service can only be built
            // while a request is being served.
            cmn = new Common();

        }

        private void InitializeComponent()
        {
        }


        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Always returns a MeteoCenter: an exact match if there is one, otherwise the nearest
        /// stored point.
        /// </summary>
        [WebMethod(Description = "Récupérations des informations météorologiques à partir d'une Longitude et d'une Latitude.")]
        public Common.MeteoCenter WeatherInfo(double Longitude, double Latitude,bool ReturnMap)
        {
            return cmn.GetMeteoLonLat(Longitude, Latitude, ReturnMap);
        }

        /// <summary>
        /// Returns null when either coordinate is zero or no row matches exactly.
        /// </summary>
        [WebMethod(Description = "Récupération de la carte météorologique associée au lieu défini par sa Longitude et sa Latitude.")]
        public string GetMap(double Longitude, double Latitude)
        {
            return cmn.GetPictureLonLat(Longitude, Latitude);
        }
    }
}
