/*
 * Publishes the town list, the name lookup and the coordinate lookup as web methods. Each one
 * passes its arguments straight to a Common created in the constructor and returns its result
 * unchanged.
 */
using System.Collections;
using System.ComponentModel;
using System.Web;
using System.Web.Services;

namespace gps {
	[WebService(Namespace="http://meteo", Description="<b>Service Web GPS</b><br>Ce service fournit 3 méthodes :")]
	public class GPSInfo : System.Web.Services.WebService {
		private Common cmn; 

		public GPSInfo() {
			//CODEGEN: Cet appel est requis par le concepteur ASP.NET.
			InitializeComponent();
			// Common reads the request's physical path and loads GPS.xml at this point, so every
			// service instance reads the file when it is created.
			cmn = new Common();
		}
 
		#region Composants
		private void InitializeComponent()
		{
		}
 
		protected override void Dispose( bool disposing )
		{
		}
		#endregion

		[WebMethod(Description="Renvoi de la liste des villes connues par le service GPS.")]
		public ArrayList ListeVilles() {
			return cmn.ListeVilles();
		}

		[WebMethod(Description="Recherche les coordonnées GPS à partir d'un nom de ville.")]  
		public Common.GPSCenter DonneesGPSVille(string Ville)  {  
			return cmn.GetGPSVille(Ville);
		}

		[WebMethod(Description="Recherche le nom d'une ville à partir de sa Longitude et sa Latitude.")]  
		public Common.GPSCenter DonneesGPSLonLat(double Longitude, double Latitude)  {  
			return cmn.GetGPSLonLat(Longitude,Latitude);
		}
	}
}
