using System.ComponentModel;
using System.Web;
using System.Web.Services;
using System.Xml.Serialization;

namespace WebServicesP2 {
	public class XMLFormat2 : System.Web.Services.WebService
	{
		public XMLFormat2()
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

        public class Test 
        {
            /// <summary>
            /// W becomes an attribute of the Test element rather than a child element.
            /// </summary>
            [XmlAttribute()]
            public string W;
            public string X;
            /// <summary>
            /// Y is written as an element named Montant, so clients must look for that name.
            /// </summary>
            [XmlElement("Montant")] 
            public double Y;
            /// <summary>
            /// Z becomes an attribute named Liste; the resulting element looks like &lt;Test W="W"
            /// Liste="Z"&gt;&lt;X&gt;X&lt;/X&gt;&lt;Montant&gt;0&lt;/Montant&gt;&lt;/Test&gt;.
            /// </summary>
            [XmlAttribute("Liste")] 
            public string Z;
        }

        [WebMethod]
        public Test XMLFormat() 
        {
            Test t = new Test();
            t.W = "W";
            t.X = "X";
            t.Y = 0;
            t.Z = "Z";
            return t;
        }
    } 
}
