/*
 * Hooks the ASP.NET application and session lifecycle events. Every handler here is empty, so
 * requests and sessions start and end without any extra work from this class.
 */
using System;
using System.Web;
using System.Web.SessionState;

namespace meteo
{
    public class Global : System.Web.HttpApplication
    {
        protected void Application_Start(object sender, EventArgs e) { }
        protected void Session_Start(object sender, EventArgs e) { }
        protected void Application_BeginRequest(object sender, EventArgs e) { }
        protected void Application_EndRequest(object sender, EventArgs e) { }
        protected void Session_End(object sender, EventArgs e) { }
        protected void Application_End(object sender, EventArgs e) { }
    }

}
