// Example for the ExempleSecurite.Secure proxy of 016: prints WhoAreYou, signs in through the
// service's Authenticate (which the proxy lacks) with the user name and password given as
// arguments, sharing the proxy's cookies, and prints WhoAreYou again. Needs the web host.
using System;
using System.IO;
using System.Net;
using System.Security;
using System.Text;
using WebServicesP2.ExempleSecurite;

class Program
{
    static void Main(string[] args)
    {
        Secure secure = new Secure();
        secure.CookieContainer = new CookieContainer();
        Console.WriteLine("WhoAreYou: " + secure.WhoAreYou());

        HttpWebRequest request = (HttpWebRequest)WebRequest.Create(secure.Url);
        request.Method = "POST";
        request.ContentType = "text/xml; charset=utf-8";
        request.Headers.Add("SOAPAction", "\"http://tempuri.org/Authenticate\"");
        request.CookieContainer = secure.CookieContainer;
        byte[] body = Encoding.UTF8.GetBytes(
            "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body>"
            + "<Authenticate xmlns=\"http://tempuri.org/\"><UserName>" + SecurityElement.Escape(args[0]) + "</UserName><Password>"
            + SecurityElement.Escape(args[1]) + "</Password></Authenticate></soap:Body></soap:Envelope>");
        using (Stream s = request.GetRequestStream()) s.Write(body, 0, body.Length);
        request.GetResponse().Close();

        Console.WriteLine("WhoAreYou: " + secure.WhoAreYou());
    }
}
