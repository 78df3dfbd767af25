using System;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Net;

// Ce client est un client ASP.NET !

namespace WebServicesP2.Sessions.Client
{
	public class UseSession : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.Label lblSession;
      

		/// <summary>
		/// The service session is tied to the cookie the proxy receives, so that cookie is kept in
		/// this page's own session to reuse the same service session on later requests.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
            WebServicesP2.ExempleSession.SessionState sessionService;
            sessionService = new WebServicesP2.ExempleSession.SessionState();

            // Without a container the proxy drops the session cookie, and each call would start a
            // fresh service session.
            sessionService.CookieContainer = new CookieContainer();

            CookieCollection cookies = new CookieCollection();
            Cookie sessionCookie;
            sessionCookie = (Cookie)Session["sessionCookie"];

            
            if (sessionCookie == null)
            {
                sessionService.SetSession("Nom", "Techniques avancées et futur des Web Services");
                // Cookies are read for localhost because the proxy URL points there; a different
                // host would return no session cookie.
                cookies = sessionService.CookieContainer.GetCookies(new Uri("http://localhost"));
                Session["sessionCookie"] = cookies["ASP.NET_SessionId"];
            }
            else {
                // Putting back the stored cookie makes GetSession read the value set on the first
                // visit.
                sessionService.CookieContainer.Add(sessionCookie);
            }
            
            lblSession.Text = sessionService.GetSession("Nom");
		}

		#region Web Form Designer generated code
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		///		Required method for Designer support - do not modify
		///		the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{    
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
