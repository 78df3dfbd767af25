using System.ComponentModel;
using System.Web;
using System.Web.Services;

namespace WebServicesP2.Sessions.Server 
{
	public class SessionState : System.Web.Services.WebService
	{
		public SessionState()
		{
			//CODEGEN: This call is required by the ASP.NET Web Services Designer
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

        /// <summary>
        /// EnableSession must be true on each method, or Session is not available and the value is
        /// not kept between calls.
        /// </summary>
        [WebMethod(EnableSession=true)]
        public void SetSession(string key, string item)
        {
            Session[key] = item;
        }
        
        [WebMethod(EnableSession=true)]
        public string GetSession(string key)
        {
            string strSession = "";

            try {
                // A missing key gives null here, so ToString throws and the caller receives
                // "Erreur." instead of an exception.
                strSession = Session[key].ToString();
            }
            catch {
                strSession = "Erreur.";
            }
            return strSession;
        }
						
	}
}
