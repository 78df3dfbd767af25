using System.ComponentModel;
using System.Web;
using System.Web.Services;
using System.Xml.Serialization;

namespace WebServicesP2 
{
	public class XMLFormat1 : System.Web.Services.WebService
	{
		public XMLFormat1()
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
        /// With no serialization attributes, every public field is written as a child element named
        /// after the field, for example &lt;W&gt;W&lt;/W&gt; and &lt;Y&gt;0&lt;/Y&gt;.
        /// </summary>
        public class Test 
        {
            public string W;
            public string X;
            public double Y;
            public string Z;
        }

        /// <summary>
        /// Returns fixed values so its XML can be compared with XMLFormat2, which shapes the same
        /// fields differently.
        /// </summary>
        [WebMethod]
        public Test XMLStd() {
            Test t = new Test();
            t.W = "W";
            t.X = "X";
            t.Y = 0;
            t.Z = "Z";
            return t;
        }
    } 
}
