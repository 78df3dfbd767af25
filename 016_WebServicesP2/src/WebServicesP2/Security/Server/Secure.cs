using System.ComponentModel;
using System.Web;
using System.Web.Services;

namespace WebServicesP2.Security.Server {
	public class Secure : System.Web.Services.WebService
	{
		public Secure()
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

        [WebMethod()]
        public string WhoAreYou()
        {
            // Returns the name from the forms cookie; before Authenticate succeeds the identity
            // has no name.
            return HttpContext.Current.User.Identity.Name;
        }

        [WebMethod()]
        public void Authenticate(string UserName, string Password)
        {
            // Only this exact pair issues a persistent forms cookie; any other input returns
            // without error, so callers cannot tell success from failure.
            if (UserName == "USER_PLACEHOLDER" && Password == "PASSWORD_PLACEHOLDER")
                System.Web.Security.FormsAuthentication.SetAuthCookie(UserName, true);

        }

        
    }
}
