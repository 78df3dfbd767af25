/*
 * Loads a table of towns with their department, region, postal code and coordinates from an XML
 * file in the application's Data folder, and answers two lookups over it: by town name and by
 * longitude and latitude. The constructor works out the paths and calls ReadCenterInfo, which
 * fills the DataSet and sets the number culture used to parse and print coordinates. The name
 * lookup and the exact coordinate lookup set a row filter on the GPS table's default view.
 * ListeVilles enumerates that same view, so it lists only the rows that pass the filter left by
 * the last lookup on this instance. Coordinates that match no row fall back to a scan for the
 * closest town.
 */
using System;
using System.Web;
using System.Globalization;
using System.Data;
using System.Xml;
using System.Threading;
using System.Collections;
using System.Web.UI.WebControls;
using System.Web.UI;
using System.Web.UI.WebControls.WebParts;
 
namespace gps
{
	public class Common {
		/// <summary>
		/// Application root, always ending in a slash, and the Data folder under it where GPS.xml
		/// is read.
		/// </summary>
		private string m_AppPath, m_DataPath;
		/// <summary>
		/// Culture used to parse the text Lat and Lon columns; its decimal separator comes from the
		/// data file.
		/// </summary>
		private System.Globalization.CultureInfo locCulture;

		/// <summary>
		/// Holds the tables read from GPS.xml: the lookups use the GPS table, and ReadCenterInfo
		/// takes the decimal separator from the Format table.
		/// </summary>
		private System.Data.DataSet GPSds = new DataSet("GPS");

		public Common() {
			// Backslashes become slashes, a separator on every system, and the suffix checks ignore
			// case, so they match any casing of the Debug, Release and Bin folders.
			m_AppPath = System.Web.HttpContext.Current.Request.PhysicalApplicationPath.Replace('\\', '/');
			// For a path such as D:/web/gps/bin/Debug, Debug or Release is cut first, giving
			// D:/web/gps/bin, then Bin is cut below, giving D:/web/gps, before the slash is added.
			if (m_AppPath.EndsWith("/DEBUG", StringComparison.OrdinalIgnoreCase)) m_AppPath=m_AppPath.Substring(0,m_AppPath.Length-"/DEBUG".Length);
			else if (m_AppPath.EndsWith("/RELEASE", StringComparison.OrdinalIgnoreCase)) m_AppPath=m_AppPath.Substring(0,m_AppPath.Length-"/RELEASE".Length);

			if (m_AppPath.EndsWith("/BIN", StringComparison.OrdinalIgnoreCase)) m_AppPath = m_AppPath.Substring(0,m_AppPath.Length-"/BIN".Length);
			// The data path is built by appending to this, so it must end in a slash.
			if (! m_AppPath.EndsWith("/")) m_AppPath += "/";
			m_DataPath = m_AppPath + "Data/";
 
			ReadCenterInfo();
		}
 
		public void ReadCenterInfo() {		
			XmlTextReader reader = new XmlTextReader(m_DataPath+"GPS.xml");
			// With no resolver, references in the file to outside DTDs or entities are not
			// fetched.
			reader.XmlResolver = null;
			GPSds.ReadXml(reader);
			reader.Close();
			// The file needs a Format table whose first row has a NumberDecimalSeparator column;
			// without it this line throws, and so does the constructor.
			string locvalue = GPSds.Tables["Format"].Rows[0]["NumberDecimalSeparator"].ToString();
			// Starting from en-US and changing only the decimal separator keeps the rest of the
			// number format fixed. Setting it on the current thread also makes the ToString and
			// string.Format calls below write numbers with this separator.
			locCulture = CultureInfo.CreateSpecificCulture("en-US");
			locCulture.NumberFormat.NumberDecimalSeparator = locvalue;
			Thread.CurrentThread.CurrentCulture = locCulture;
		}

		/// <summary>
		/// Returns the Nom value of each row visible in the GPS default view, in view order.
		/// </summary>
		public ArrayList ListeVilles() {
			ArrayList ListeVilles = new ArrayList();
			foreach (DataRowView drv in GPSds.Tables["GPS"].DefaultView) {
				ListeVilles.Add(drv["Nom"].ToString());
			}
			return ListeVilles;
		}

		public class Coordonnees   {
			public double Longitude, Latitude;
			public string ZipCode;
		}

		/// <summary>
		/// Result of a lookup. Coord is created in the constructor so its fields can be set
		/// directly, and any field a lookup does not fill stays null.
		/// </summary>
		public class GPSCenter {
			public string Ville, Departement, Region;
			public Coordonnees Coord;
			public string FormattedData;
			public string FormattedHTMLData;
			public GPSCenter() { Coord = new Coordonnees(); }
		};

		public GPSCenter GetGPSVille(string Ville) {
			GPSCenter gpsCenter = new GPSCenter();

			if (Ville != null && Ville != "") {
				// Single quotes are doubled so the name stays inside the filter's string literal:
				// L'Isle becomes Nom='L''Isle'. When several rows match, only the first is used.
				GPSds.Tables["GPS"].DefaultView.RowFilter = string.Format("Nom='{0}'", Ville.Replace("'","''"));
				if (GPSds.Tables["GPS"].DefaultView.Count > 0) {
					gpsCenter.Ville = GPSds.Tables["GPS"].DefaultView[0]["Nom"].ToString();
					gpsCenter.Departement = GPSds.Tables["GPS"].DefaultView[0]["Dept"].ToString();
					gpsCenter.Region = GPSds.Tables["GPS"].DefaultView[0]["Reg"].ToString();
					gpsCenter.Coord.ZipCode = GPSds.Tables["GPS"].DefaultView[0]["CP"].ToString();
					gpsCenter.Coord.Longitude = Convert.ToDouble(GPSds.Tables["GPS"].DefaultView[0]["Lon"], locCulture);
					gpsCenter.Coord.Latitude = Convert.ToDouble(GPSds.Tables["GPS"].DefaultView[0]["Lat"], locCulture);
					string FormattedData = string.Format("{0} {1}\n", gpsCenter.Coord.ZipCode, gpsCenter.Ville);
					string FormattedHTMLData = string.Format("<table borer=0><tr><td><b>{0} {1}</b></td><td></td></tr>", gpsCenter.Coord.ZipCode, gpsCenter.Ville);
					FormattedData += string.Format("Longitude : {0}\n", gpsCenter.Coord.Longitude.ToString());
					FormattedHTMLData += string.Format("<tr><td>Longitude : </td><td>{0}</td></tr>", gpsCenter.Coord.Longitude.ToString());
					FormattedData += string.Format("Latitude : {0}\n", gpsCenter.Coord.Latitude.ToString());
					FormattedHTMLData += string.Format("<tr><td>Latitude : </td><td>{0}</td></tr>", gpsCenter.Coord.Latitude.ToString());
					FormattedData += string.Format("Département : {0}\n", gpsCenter.Departement);
					FormattedHTMLData += string.Format("<tr><td>Département : </td><td>{0}</td></tr>", gpsCenter.Departement);
					FormattedData += string.Format("Région : {0}\n", gpsCenter.Region);
					FormattedHTMLData += string.Format("<tr><td>Région : </td><td>{0}</td></tr></table>", gpsCenter.Region);
					gpsCenter.FormattedData = FormattedData;
					gpsCenter.FormattedHTMLData = FormattedHTMLData;
					return gpsCenter;
				}
				else {
					// An unknown name is echoed back in both texts, and only the HTML text encodes
					// it.
					gpsCenter.Ville = Ville;
					gpsCenter.FormattedData = string.Format("La ville {0} n'est pas répertoriée dans notre base.",Ville);
					gpsCenter.FormattedHTMLData = string.Format("La ville {0} n'est pas répertoriée dans notre base.", HttpUtility.HtmlEncode(Ville)) + "<br>";
					gpsCenter.FormattedData += "\n";
					return gpsCenter;
				}
			}
			// With a null or empty name, only FormattedData is set and FormattedHTMLData stays
			// null.
			gpsCenter.FormattedData = "La ville n'a pas été précisée.";
			return gpsCenter;
		}

		public GPSCenter GetGPSLonLat(double Longitude, double Latitude) {
			GPSCenter gpsCenter = new GPSCenter();

			// This finds only rows whose coordinates equal the arguments exactly, compared as text in
			// the file's own number form (the columns are text); any other point drops through to
			// the nearest-town search.
			GPSds.Tables["GPS"].DefaultView.RowFilter = string.Format("Lon='{0}' and Lat='{1}'", Longitude, Latitude);
			// This branch sets only FormattedData. FormattedHTMLData stays null here and in the
			// scan below.
			if (GPSds.Tables["GPS"].DefaultView.Count > 0) {
				gpsCenter.Ville = GPSds.Tables["GPS"].DefaultView[0]["Nom"].ToString();
				gpsCenter.Departement = GPSds.Tables["GPS"].DefaultView[0]["Dept"].ToString();
				gpsCenter.Region = GPSds.Tables["GPS"].DefaultView[0]["Reg"].ToString();
				gpsCenter.Coord.ZipCode = GPSds.Tables["GPS"].DefaultView[0]["CP"].ToString();
				gpsCenter.Coord.Latitude = Convert.ToDouble(GPSds.Tables["GPS"].DefaultView[0]["Lat"], locCulture);
				gpsCenter.Coord.Longitude = Convert.ToDouble(GPSds.Tables["GPS"].DefaultView[0]["Lon"], locCulture);
				string FormattedData = string.Format("{0} {1}\n", gpsCenter.Coord.ZipCode, gpsCenter.Ville);
				FormattedData += string.Format("Longitude : {0}\n", gpsCenter.Coord.Longitude.ToString());
				FormattedData += string.Format("Latitude : {0}\n", gpsCenter.Coord.Latitude.ToString());
				FormattedData += string.Format("Département : {0}\n", gpsCenter.Departement);
				FormattedData += string.Format("Région : {0}\n", gpsCenter.Region);
				gpsCenter.FormattedData = FormattedData;
				return gpsCenter;
			}

			// The scan works in radians: degrees times pi over 180.
			double ur_lat = Latitude * Math.PI / 180;
			double latitude;
			double ur_long = Longitude * Math.PI / 180;
			double longitude;
			double dist;
			// This start value is larger than any distance the formula can give (at most 6378
			// times pi, about 20037), so the first row with a numeric distance is always taken.
			double mindist = 100000000000.0;

			foreach (DataRow dr in GPSds.Tables["GPS"].Rows) {  
				latitude = Convert.ToDouble(dr["Lat"], locCulture) * Math.PI / 180;
				longitude = Convert.ToDouble(dr["Lon"], locCulture) * Math.PI / 180;
				// Spherical law of cosines with an earth radius of 6378 km. For two points on the
				// equator one degree apart this gives 6378 × acos(cos 0.01745) ≈ 111.3 km. For
				// identical points, rounding can push the acos argument just above 1 and give NaN;
				// NaN fails the comparison below, so that row is not taken.
				dist = 6378 * Math.Acos(Math.Sin(ur_lat) * Math.Sin(latitude) + Math.Cos(ur_lat) * Math.Cos(latitude) * Math.Cos(ur_long - longitude));      
				// Strict less-than keeps the earlier row on a tie. On an empty table nothing is
				// set, and every field stays null.
				if (dist < mindist) {          
					mindist = dist;
					gpsCenter.Ville = dr["Nom"].ToString();
					gpsCenter.Departement = dr["Dept"].ToString();
					gpsCenter.Region = dr["Reg"].ToString();
					gpsCenter.Coord.ZipCode = dr["CP"].ToString();
					gpsCenter.Coord.Latitude = Convert.ToDouble(dr["Lat"], locCulture);
					gpsCenter.Coord.Longitude = Convert.ToDouble(dr["Lon"], locCulture);
					string FormattedData = string.Format("{0} {1}\n", gpsCenter.Coord.ZipCode, gpsCenter.Ville);
					FormattedData += string.Format("Longitude : {0}\n", gpsCenter.Coord.Longitude.ToString());
					FormattedData += string.Format("Latitude : {0}\n", gpsCenter.Coord.Latitude.ToString());
					FormattedData += string.Format("Département : {0}\n", gpsCenter.Departement);
					FormattedData += string.Format("Région : {0}\n", gpsCenter.Region);
					gpsCenter.FormattedData = FormattedData;
				}
			}
			return gpsCenter;
		}

		
	}
}
