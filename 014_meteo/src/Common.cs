/*
 * Serves weather data for a point from an XML file loaded into a DataSet, along with a JPEG map
 * encoded as base64. The constructor works out the application root from the current request, then
 * ReadCenterInfo loads Data/Meteo.xml and sets the thread culture's decimal separator from its
 * Format table. GetMeteoLonLat first looks for a row whose stored coordinates match the request as
 * text. If none matches, it scans every row for the nearest by great-circle distance. Either way
 * it fills a MeteoCenter, which builds plain-text and HTML summaries. GetPictureLonLat returns
 * only the map, and only on an exact match.
 */
using System;
using System.Data;
using System.Drawing;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Xml;
using System.Xml.XPath;
using System.Xml.Xsl;

using System.Threading;
using System.Globalization;


namespace meteo 
{
    /// <summary>
    /// An instance keeps its loaded data and culture for its whole life. The lookups read the
    /// DataSet and the map files but write only the view filter of the Météo table.
    /// </summary>
    public class Common
    {
        /// <summary>
        /// Receives the Format and Météo tables from Meteo.xml. The lookups below need both tables
        /// and the column names they use (Lon, Lat, CodeReg and the weather columns).
        /// </summary>
        private DataSet Meteods = new DataSet("Météo");

        /// <summary>
        /// An en-US culture whose decimal separator comes from the Format table. It parses stored
        /// coordinates and is also installed as the thread culture.
        /// </summary>
        private System.Globalization.CultureInfo locCulture;
        /// <summary>
        /// Encodes the bitmap as JPEG into memory and returns the bytes as base64 text. The caller
        /// still owns the bitmap and disposes it afterwards.
        /// </summary>
        public string BitmapToBase64(ref Bitmap bm)
        {
            System.IO.MemoryStream ms = new System.IO.MemoryStream();
            bm.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg);
            // GetBuffer returns the whole internal buffer, which can be longer than the data
            // written, so only the first ms.Length bytes are encoded.
            return System.Convert.ToBase64String(ms.GetBuffer(), 0, (int)ms.Length);
        }

        /// <summary>
        /// All three paths end with a slash and use forward slashes; the constructor sets them
        /// before anything reads a file.
        /// </summary>
        private string m_AppPath;
        private string m_DataPath;
        private string m_ImgPath;

        /// <summary>
        /// Works only while a request is being served, because HttpContext.Current supplies the
        /// physical path.
        /// </summary>
        public Common()
        {
            // Backslashes become slashes, a separator on every system (libgdiplus, which opens the
            // maps, takes no other), and the suffix checks ignore case. A trailing DEBUG or RELEASE
            // folder is stripped first, then BIN, so a path ending in BIN/DEBUG comes back to the
            // application root.
            m_AppPath = System.Web.HttpContext.Current.Request.PhysicalApplicationPath.Replace('\\', '/');
            if (m_AppPath.EndsWith("/DEBUG", StringComparison.OrdinalIgnoreCase))
                m_AppPath = m_AppPath.Substring(0, m_AppPath.Length - "/DEBUG".Length);
            else if (m_AppPath.EndsWith("/RELEASE", StringComparison.OrdinalIgnoreCase))
                m_AppPath = m_AppPath.Substring(0, m_AppPath.Length - "/RELEASE".Length);
            if (m_AppPath.EndsWith("/BIN", StringComparison.OrdinalIgnoreCase))
                m_AppPath = m_AppPath.Substring(0, m_AppPath.Length - "/BIN".Length);

            // Guarantees exactly one trailing slash, so Images/ and Data/ are appended as
            // subfolders.
            if (!m_AppPath.EndsWith("/"))
                m_AppPath = m_AppPath + "/";
            m_ImgPath = m_AppPath + "Images/";
            m_DataPath = m_AppPath + "Data/";

            // Has to come after m_DataPath is set, since it opens Meteo.xml under that folder.
            ReadCenterInfo();
        }

        public void ReadCenterInfo()
        {
            // Reads the file from the Data folder under the application root; a missing file makes
            // the constructor throw.
            XmlTextReader reader = new XmlTextReader(m_DataPath + "Meteo.xml");
            // With no resolver, no external DTDs or entities named in the file are fetched while
            // it is read.
            reader.XmlResolver = null;
            Meteods.ReadXml(reader);
            reader.Close();
            // Takes the separator from the first row of the Format table, so that table needs at
            // least one row.
            string DecimalSeparator = Meteods.Tables["Format"].Rows[0]["NumberDecimalSeparator"].ToString();
            // CreateSpecificCulture returns a new writable instance, which is why its number
            // format can be changed on the next line.
            locCulture = System.Globalization.CultureInfo.CreateSpecificCulture("en-US");
            locCulture.NumberFormat.NumberDecimalSeparator = DecimalSeparator;
            // From here on, string.Format on this thread uses this separator. For example, with
            // "," the request longitude 2.35 turns into the filter text Lon='2,35', so stored
            // coordinates have to be written the same way to match.
            Thread.CurrentThread.CurrentCulture = locCulture;
        }

        /// <summary>
        /// Fills a MeteoCenter from the row whose Lon and Lat text equals the request. If no row
        /// matches, it uses the nearest row instead. When ReturnMap is false, WeatherMap stays
        /// null.
        /// </summary>
        public MeteoCenter GetMeteoLonLat(double Longitude, double Latitude, bool ReturnMap)
        {
            MeteoCenter PointMeteo = new MeteoCenter();

            PointMeteo.Longitude = Longitude;
            PointMeteo.Latitude = Latitude;

            // This changes the shared DefaultView filter of the table, which GetPictureLonLat also
            // sets. The columns are text, so the coordinates are compared as text.
            Meteods.Tables["Météo"].DefaultView.RowFilter = string.Format("Lon='{0}' and Lat='{1}'", Longitude, Latitude);
            if (Meteods.Tables["Météo"].DefaultView.Count > 0)
            {
                // The returned coordinates are the stored ones parsed with locCulture, not the
                // request values.
                PointMeteo.Longitude = Convert.ToDouble(Meteods.Tables["Météo"].DefaultView[0]["Lon"], locCulture);
                PointMeteo.Latitude = Convert.ToDouble(Meteods.Tables["Météo"].DefaultView[0]["Lat"], locCulture);
                // A missing value in a row is DBNull, whose ToString gives "", and the formatting
                // methods leave out every empty field.
                PointMeteo.TemperatureMin = Meteods.Tables["Météo"].DefaultView[0]["Min"].ToString();
                PointMeteo.TemperatureMax = Meteods.Tables["Météo"].DefaultView[0]["Max"].ToString();
                PointMeteo.NebulositeAM = Meteods.Tables["Météo"].DefaultView[0]["NebAM"].ToString();
                PointMeteo.NebulositePM = Meteods.Tables["Météo"].DefaultView[0]["NebPM"].ToString();
                PointMeteo.TemperatureApparente = Meteods.Tables["Météo"].DefaultView[0]["TA"].ToString();
                PointMeteo.Humidite = Meteods.Tables["Météo"].DefaultView[0]["HUM"].ToString();
                PointMeteo.Vent = Meteods.Tables["Météo"].DefaultView[0]["VENT"].ToString();
                PointMeteo.Visib = Meteods.Tables["Météo"].DefaultView[0]["VISIB"].ToString();
                PointMeteo.PointRosee = Meteods.Tables["Météo"].DefaultView[0]["PTR"].ToString();
                PointMeteo.Pression = Meteods.Tables["Météo"].DefaultView[0]["PR"].ToString();
                PointMeteo.LeverSoleil = Meteods.Tables["Météo"].DefaultView[0]["LS"].ToString();
                PointMeteo.CoucherSoleil = Meteods.Tables["Météo"].DefaultView[0]["CS"].ToString();
                PointMeteo.LeverLune = Meteods.Tables["Météo"].DefaultView[0]["LL"].ToString();
                PointMeteo.CoucherLune = Meteods.Tables["Météo"].DefaultView[0]["CL"].ToString();

                // Both summaries are computed here from the fields just set. Later changes to the
                // fields do not refresh them.
                PointMeteo.FormattedData = PointMeteo.fncFormattedData();
                PointMeteo.FormattedHTMLData = PointMeteo.fncFormattedHTMLData();

                if (ReturnMap)
                {
                    // The map file is the row's CodeReg value followed by the fixed suffix
                    // NTPP0PM.jpg in the Images folder. A missing file makes the Bitmap
                    // constructor throw.
                    Bitmap bm = new Bitmap(m_ImgPath + Meteods.Tables["Météo"].DefaultView[0]["CodeReg"].ToString() + "NTPP0PM.jpg");
                    PointMeteo.WeatherMap = BitmapToBase64(ref bm);
                    // Disposing releases the bitmap and the handle on the image file.
                    bm.Dispose();
                }

                return PointMeteo;
            }
            else
            {
                // Converts degrees to radians for the trigonometric functions.
                double LatCalc = Latitude * Math.PI / 180;
                double LatPnt;
                double LonPnt;
                double LonCalc = Longitude * Math.PI / 180;
                double d;
                // Starts far above any distance on Earth, so the first row with a finite distance
                // always becomes the current nearest.
                double dMin = 100000000000;
                Bitmap bm;
                // Checks every row in table order, with no filter, and keeps the closest one seen
                // so far.
                foreach (DataRow drow in Meteods.Tables["Météo"].Rows)
                {
                    LatPnt = Convert.ToDouble(drow["Lat"], locCulture) * Math.PI / 180;
                    LonPnt = Convert.ToDouble(drow["Lon"], locCulture) * Math.PI / 180;

                    // Spherical law of cosines with an Earth radius of 6378 km. Two equator points
                    // one degree apart give acos(cos 0.01745) = 0.01745 rad, times 6378, about
                    // 111.3 km.
                    d = 6378.0 * System.Math.Acos((System.Math.Sin(LatCalc) * System.Math.Sin(LatPnt)) + (System.Math.Cos(LatCalc) * System.Math.Cos(LatPnt) * System.Math.Cos(LonCalc - LonPnt)));
                    // The strict comparison keeps the earlier row when two rows are equally far
                    // away.
                    if (d < dMin)
                    {
                        dMin = d;
                        PointMeteo.Longitude = Convert.ToDouble(drow["Lon"], locCulture);
                        PointMeteo.Latitude = Convert.ToDouble(drow["Lat"], locCulture);
                        PointMeteo.TemperatureMin = drow["Min"].ToString();
                        PointMeteo.TemperatureMax = drow["Max"].ToString();
                        PointMeteo.NebulositeAM = drow["NebAM"].ToString();
                        PointMeteo.NebulositePM = drow["NebPM"].ToString();
                        PointMeteo.TemperatureApparente = drow["TA"].ToString();
                        PointMeteo.Humidite = drow["HUM"].ToString();
                        PointMeteo.Vent = drow["VENT"].ToString();
                        PointMeteo.Visib = drow["VISIB"].ToString();
                        PointMeteo.PointRosee = drow["PTR"].ToString();
                        PointMeteo.Pression = drow["PR"].ToString();
                        PointMeteo.LeverSoleil = drow["LS"].ToString();
                        PointMeteo.CoucherSoleil = drow["CS"].ToString();
                        PointMeteo.LeverLune = drow["LL"].ToString();
                        PointMeteo.CoucherLune = drow["CL"].ToString();

                        // Each time a nearer row is found, the summaries and the map are rebuilt,
                        // so the values left at the end all come from the nearest row.
                        PointMeteo.FormattedData = PointMeteo.fncFormattedData();
                        PointMeteo.FormattedHTMLData = PointMeteo.fncFormattedHTMLData();

                        if (ReturnMap)
                        {
                            bm = new Bitmap(m_ImgPath + drow["CodeReg"].ToString() + "NTPP0PM.jpg");
                            PointMeteo.WeatherMap = BitmapToBase64(ref bm);
                            bm.Dispose();
                        }
                    }
                }

                // If the table has no rows, this returns the request coordinates with every text
                // field still null.
                return PointMeteo;
            }

        }
        /// <summary>
        /// Returns the base64 JPEG map for an exact text match of the coordinates. If there is no
        /// match, it returns null and does not fall back to a nearest row.
        /// </summary>
        public string GetPictureLonLat(double Longitude, double Latitude)
        {
            // A request with either coordinate equal to zero goes straight to null without a
            // lookup.
            if ((Longitude != 0) && (Latitude != 0))
            {
                // Sets the same DefaultView filter as GetMeteoLonLat, formatted with the thread
                // culture set in ReadCenterInfo.
                Meteods.Tables["Météo"].DefaultView.RowFilter = string.Format("Lon='{0}' and Lat='{1}'", Longitude, Latitude);

                if (Meteods.Tables["Météo"].DefaultView.Count > 0)
                {
                    string Picture;
                    System.Drawing.Bitmap bm = new System.Drawing.Bitmap(m_ImgPath + Meteods.Tables["Météo"].DefaultView[0]["CodeReg"].ToString() + "NTPP0PM.jpg");
                    Picture = BitmapToBase64(ref bm);
                    bm.Dispose();
                    return Picture;
                }
            }
            return null;
        }
        /// <summary>
        /// Result object returned by the web service. Its public fields are what XML serialization
        /// sends to callers.
        /// </summary>
        public class MeteoCenter
        {
            /// <summary>
            /// Builds plain text in up to five groups: morning, afternoon, the single-line
            /// readings, sun and moon. A group appears only when at least one of its fields is
            /// non-empty. A blank line follows each group that produced output, apart from the moon
            /// group.
            /// </summary>
            public string fncFormattedData()
            {
                bool bDataExists = false;
                string TemporaryData = "";

                // Example: TemperatureMin "12" with every other field "" gives "Matin\n
                // Température : 12\n\n". Each later check finds an empty field and adds nothing.
                if ((TemperatureMin != "") || (NebulositeAM != ""))
                {
                    TemporaryData = TemporaryData + "Matin\n";
                    if (TemperatureMin != "")
                        TemporaryData = TemporaryData + String.Format("    Température : {0}\n", TemperatureMin);
                    if (NebulositeAM != "")
                        TemporaryData = TemporaryData + String.Format("    Temps : {0}\n", NebulositeAM);
                    bDataExists = true;
                }

                // bDataExists is reset after each separator, so it only ever reflects the group
                // just written, and empty groups add no blank line.
                if (bDataExists)
                {
                    TemporaryData = TemporaryData + "\n";
                    bDataExists = false;
                }

                if ((TemperatureMax != "") || (NebulositePM != ""))
                {
                    TemporaryData = TemporaryData + "Après-midi\n";
                    if (TemperatureMax != "")
                        TemporaryData = TemporaryData + String.Format("    Température : {0}\n", TemperatureMax);
                    if (NebulositePM != "")
                        TemporaryData = TemporaryData + String.Format("    Temps : {0}\n", NebulositePM);
                    bDataExists = true;
                }

                if (bDataExists)
                {
                    TemporaryData = TemporaryData + "\n";
                    bDataExists = false;
                }

                // Each of these six readings goes on its own line. Any one of them being present
                // is enough to add the blank line after the group.
                if (TemperatureApparente != "")
                {
                    TemporaryData = TemporaryData + String.Format("Température apparente : {0}\n", TemperatureApparente);
                    bDataExists = true;
                }

                if (Humidite != "")
                {
                    TemporaryData = TemporaryData + String.Format("Humidité : {0}\n", Humidite);
                    bDataExists = true;
                }

                if (Vent != "")
                {
                    TemporaryData = TemporaryData + String.Format("Vent : {0}\n", Vent);
                    bDataExists = true;
                }

                if (Visib != "")
                {
                    TemporaryData = TemporaryData + String.Format("Visibilité : {0}\n", Visib);
                    bDataExists = true;
                }

                if (PointRosee != "")
                {
                    TemporaryData = TemporaryData + String.Format("Point de rosée : {0}\n", PointRosee);
                    bDataExists = true;
                }

                if (Pression != "")
                {
                    TemporaryData = TemporaryData + String.Format("Pression : {0}\n", Pression);
                    bDataExists = true;
                }

                // Closes the single-line group. For example, Humidite "80 %" alone ends as
                // "Humidité : 80 %\n\n".
                if (bDataExists)
                {
                    TemporaryData = TemporaryData + "\n";
                    bDataExists = false;
                }

                if ((LeverSoleil != "") || (CoucherSoleil != ""))
                {
                    TemporaryData = TemporaryData + "Soleil\n";
                    if (LeverSoleil != "")
                        TemporaryData = TemporaryData + String.Format("    Lever : {0}\n", LeverSoleil);
                    if (CoucherSoleil != "")
                        TemporaryData = TemporaryData + String.Format("    Coucher : {0}\n", CoucherSoleil);
                    bDataExists = true;
                }

                if (bDataExists)
                {
                    TemporaryData = TemporaryData + "\n";
                    bDataExists = false;
                }

                // The moon group is last, so no separator follows it.
                if ((LeverLune != "") || (CoucherLune != ""))
                {
                    TemporaryData = TemporaryData + "Lune\n";
                    if (LeverLune != "")
                        TemporaryData = TemporaryData + String.Format("    Lever : {0}\n", LeverLune);
                    if (CoucherLune != "")
                        TemporaryData = TemporaryData + String.Format("    Coucher : {0}\n", CoucherLune);
                }

                return TemporaryData;
            }
            /// <summary>
            /// Same grouping and skipping rules as fncFormattedData, but emitted as HTML. Headed
            /// groups use a borderless table, and single-line readings end in &lt;br&gt;.
            /// </summary>
            public string fncFormattedHTMLData()
            {
                bool bDataExists = false;
                string TemporaryData = "";

                if ((TemperatureMin != "") || (NebulositeAM != ""))
                {
                    // The first table row holds an empty 15-pixel cell, which sets the width of
                    // the indent column for the value rows that follow.
                    TemporaryData = TemporaryData + "<b>Matin</b><table border=0><td width='15px'></td><td></td>";
                    if (TemperatureMin != "")
                        TemporaryData = TemporaryData + String.Format("<tr><td></td><td>Température : {0}</td></tr>", TemperatureMin);
                    if (NebulositeAM != "")
                        TemporaryData = TemporaryData + String.Format("<tr><td></td><td>Temps : {0}</td></tr>", NebulositeAM);
                    TemporaryData = TemporaryData + "</table>";
                    bDataExists = true;
                }

                if (bDataExists)
                {
                    TemporaryData = TemporaryData + "<br>";
                    bDataExists = false;
                }

                if ((TemperatureMax != "") || (NebulositePM != ""))
                {
                    TemporaryData = TemporaryData + "<b>Après-midi</b><table border=0><td width='15px'></td><td></td>";
                    if (TemperatureMax != "")
                        TemporaryData = TemporaryData + String.Format("<tr><td></td><td>Température : {0}</td></tr>", TemperatureMax);
                    if (NebulositePM != "")
                        TemporaryData = TemporaryData + String.Format("<tr><td></td><td>Temps : {0}</td></tr>", NebulositePM);
                    TemporaryData = TemporaryData + "</table>";
                    bDataExists = true;
                }

                if (bDataExists)
                {
                    TemporaryData = TemporaryData + "<br>";
                    bDataExists = false;
                }

                if (TemperatureApparente != "")
                {
                    TemporaryData = TemporaryData + String.Format("Température apparente : {0}<br>", TemperatureApparente);
                    bDataExists = true;
                }

                if (Humidite != "")
                {
                    // The leading \n is only whitespace in HTML; the line break comes from the
                    // <br>.
                    TemporaryData = TemporaryData + String.Format("\nHumidité : {0}<br>", Humidite);
                    bDataExists = true;
                }

                if (Vent != "")
                {
                    TemporaryData = TemporaryData + String.Format("\nVent : {0}<br>", Vent);
                    bDataExists = true;
                }

                if (Visib != "")
                {
                    TemporaryData = TemporaryData + String.Format("\nVisibilité : {0}<br>", Visib);
                    bDataExists = true;
                }

                if (PointRosee != "")
                {
                    TemporaryData = TemporaryData + String.Format("\nPoint de rosée : {0}<br>", PointRosee);
                    bDataExists = true;
                }

                if (Pression != "")
                {
                    TemporaryData = TemporaryData + String.Format("\nPression : {0}<br>", Pression);
                    bDataExists = true;
                }

                if (bDataExists)
                {
                    TemporaryData = TemporaryData + "<br>";
                    bDataExists = false;
                }

                if ((LeverSoleil != "") || (CoucherSoleil != ""))
                {
                    TemporaryData = TemporaryData + "<b>Soleil</b><table border=0><td width='15px'></td><td></td>";
                    if (LeverSoleil != "")
                        TemporaryData = TemporaryData + String.Format("<tr><td></td><td>Lever : {0}</td></tr>", LeverSoleil);
                    if (CoucherSoleil != "")
                        TemporaryData = TemporaryData + String.Format("<tr><td></td><td>Coucher : {0}</td></tr>", CoucherSoleil);
                    TemporaryData = TemporaryData + "</table>";
                    bDataExists = true;
                }

                if (bDataExists)
                {
                    TemporaryData = TemporaryData + "<br>";
                    bDataExists = false;
                }

                // As in the text version, no <br> follows the moon table.
                if ((LeverLune != "") || (CoucherLune != ""))
                {
                    TemporaryData = TemporaryData + "<b>Lune</b><table border=0><td width='15px'></td><td></td>";
                    if (LeverLune != "")
                        TemporaryData = TemporaryData + String.Format("<tr><td></td><td>Lever : {0}</td></tr>", LeverLune);
                    if (CoucherLune != "")
                        TemporaryData = TemporaryData + String.Format("<tr><td></td><td>Coucher : {0}</td></tr>", CoucherLune);
                    TemporaryData = TemporaryData + "</table>";
                }

                return TemporaryData;
            }

            /// <summary>
            /// After a lookup, these hold the stored coordinates of the matched or nearest row.
            /// </summary>
            public double Longitude;
            public double Latitude;
            /// <summary>
            /// Text fields copied unchanged from the row's columns. After a lookup they are "" when
            /// the value is missing.
            /// </summary>
            public string TemperatureMin;
            public string TemperatureMax;
            public string NebulositeAM;
            public string NebulositePM;
            public string TemperatureApparente;
            public string Humidite;
            public string Vent;
            public string Visib;
            public string PointRosee;
            public string Pression;
            public string LeverSoleil;
            public string CoucherSoleil;
            public string LeverLune;
            public string CoucherLune;
            /// <summary>
            /// Plain-text and HTML summaries built from the fields above at lookup time.
            /// </summary>
            public string FormattedData;
            public string FormattedHTMLData;
            /// <summary>
            /// Base64 JPEG of the region map. It is null when no map was requested or no row was
            /// found.
            /// </summary>
            public string WeatherMap;
        }
    }
}
