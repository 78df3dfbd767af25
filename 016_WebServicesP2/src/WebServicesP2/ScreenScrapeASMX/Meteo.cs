using System;
using System.ComponentModel;
using System.Web;
using System.Web.Services;
using System.Net;
using System.Text.RegularExpressions;
using System.IO;
using System.Text;

namespace WebServicesP2.ScreenScrapeASMX
{
	public class Meteo : System.Web.Services.WebService
	{
		// Expression régulière utilisée pour parser le Web
		string[] Patterns = {"<b>(?<temp>(.*?C))</b>",
							  "width=.54.>.*\n.*<div align=.center.>(?<Neb>(.*))</div>",
							  "<font size=.-2.>(?<Heure>(.*h.*))</font>",
							  "Région <A HREF.*>(?<Région>(.*))</A>" };

		/// <summary>
		/// Serialized as the GetMeteo result; each public field becomes one XML element.
		/// </summary>
		public class MeteoInfo
		{
			public string Ville;
			public string Region;
			public string MIN;
			public string MAX;
			public string NebAM;
			public string NebPM;
			public string LS;
			public string CS;
			public string LL;
			public string CL;
			public string Message;
		}

		public Meteo()
		{
			InitializeComponent();
		}

		#region Component Designer generated code

		//Required by the Web Services Designer 
		private IContainer components = null;
				
		private void InitializeComponent()
		{
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if(disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);		
		}
		#endregion	

		[WebMethod(Description="Récupération d'information Météo sur La chaine Météo")]
		public MeteoInfo GetMeteo(string Ville)
		{
			// Every field starts as "n.c" so a pattern that finds nothing leaves a readable
			// placeholder instead of null.
			MeteoInfo Reponse = new MeteoInfo();
			Reponse.Ville = Ville;
			Reponse.Region = "n.c";
			Reponse.MIN = "n.c";
			Reponse.MAX = "n.c";
			Reponse.NebAM = "n.c";
			Reponse.NebPM = "n.c";
			Reponse.LS = "n.c";
			Reponse.CS = "n.c";
			Reponse.LL = "n.c";
			Reponse.CL = "n.c";
			Reponse.Message = "";

			// Récupération du web
			WebClient wc = new WebClient();
			// The city code is appended to the URL unencoded, so it must already be in the form
			// the page expects.
			string Url = "http://www.lachainemeteo.com/Locale.asp?CodeVille=" + Ville;
			string TexteHTML = "";
			Stream st;
			try
			{
				st = wc.OpenRead(Url);
				// Encoding.Default decodes the page with the server's ANSI code page, which the
				// accented group name in the region pattern relies on.
				TexteHTML = new StreamReader(st, Encoding.Default).ReadToEnd();
				// Closing the response stream hands the HTTP connection back.
				st.Close();
			}
			catch(Exception e)
			{
				Reponse.Message = e.Message;
				return Reponse;
			}

			MatchCollection matches;
			//Récupération des températures (min et max demain)
			Regex rTemp = new Regex(Patterns[0]);
			matches = rTemp.Matches(TexteHTML);
			// A value whose match is missing from the page keeps its placeholder.
			if(matches.Count > 0)
			{
				Match m = matches[0];
				Reponse.MIN = m.Groups["temp"].Value;
				if(matches.Count > 1)
				{
					m = matches[1];
					Reponse.MAX = m.Groups["temp"].Value;
				}
			}

			//Récupération des conditions (matin et après midi)
			Regex rNeb = new Regex(Patterns[1]);
			matches = rNeb.Matches(TexteHTML);
			if(matches.Count > 0)
			{
				Match m = matches[0];
				Reponse.NebAM = m.Groups["Neb"].Value;
				if(matches.Count > 1)
				{
					m = matches[1];
					Reponse.NebPM = m.Groups["Neb"].Value;
				}
			}

			//Récupération des heures de Lever et coucher du soleil (Et de la lune)
			Regex rHeures = new Regex(Patterns[2]);
			matches = rHeures.Matches(TexteHTML);
			// Indexes 0, 2, 3 and 5 are used; each one the page lacks keeps its placeholder.
			if(matches.Count > 0)
			{
				Match m = matches[0];
				Reponse.LS = m.Groups["Heure"].Value;
				if(matches.Count > 2)
				{
					m = matches[2];
					Reponse.CS = m.Groups["Heure"].Value;
				}
				if(matches.Count > 3)
				{
					m = matches[3];
					Reponse.LL = m.Groups["Heure"].Value;
				}
				if(matches.Count > 5)
				{
					m = matches[5];
					Reponse.CL = m.Groups["Heure"].Value;
				}
			}

			//Recupération de la région
			Regex rRegion = new Regex(Patterns[3]);
			matches = rRegion.Matches(TexteHTML);
			if(matches.Count > 0)
			{
				Match m = matches[0];
				Reponse.Region = m.Groups["Région"].Value;
			}

			return Reponse;

		}

	}
}
