/*
 * Checks the WebServicesP2 services on the running host: two XML shapes of the same fields, the
 * weather page scraper, sign-in through cookies, session state and the bookshop sales rank. Soap
 * posts a hand-built SOAP 1.1 envelope and returns the method's result element; Child reads one of
 * its children in the service namespace.
 */
using System.IO;
using System.Net;
using System.Text;
using System.Xml;
using Xunit;

// Against the running host (/WebServicesP2); the outside sites are the stand-in behind http_proxy.
public class WebServicesP2Tests
{
    const string Root = "http://localhost/WebServicesP2/";

    // Posts a SOAP request and returns the element holding the method's result.
    static XmlElement Soap(string service, string method, string parameters, CookieContainer cookies = null)
    {
        HttpWebRequest request = (HttpWebRequest)WebRequest.Create(Root + service);
        request.Method = "POST";
        request.ContentType = "text/xml; charset=utf-8";
        // SOAP 1.1 requires the SOAPAction header, quoted, naming the method's action URI in the
        // tempuri.org namespace.
        request.Headers.Add("SOAPAction", "\"http://tempuri.org/" + method + "\"");
        // A null container sends no cookies; passing a proxy's container shares the session cookie
        // between this request and the proxy's own calls.
        request.CookieContainer = cookies;
        // parameters is inserted as raw XML, so callers must pass well-formed, already escaped
        // child elements.
        byte[] body = Encoding.UTF8.GetBytes("<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body><"
            + method + " xmlns=\"http://tempuri.org/\">" + parameters + "</" + method + "></soap:Body></soap:Envelope>");
        using (Stream s = request.GetRequestStream()) s.Write(body, 0, body.Length);
        XmlDocument doc = new XmlDocument();
        // GetResponse throws a WebException on an error status such as the 500 that carries a SOAP
        // fault, so a failed call fails the test here.
        using (WebResponse response = request.GetResponse()) doc.Load(response.GetResponseStream());
        XmlNamespaceManager ns = new XmlNamespaceManager(doc.NameTable);
        ns.AddNamespace("t", "http://tempuri.org/");
        // ASP.NET names the result element after the method plus "Result"; if it is missing,
        // SelectSingleNode returns null and the cast passes that null on.
        return (XmlElement)doc.SelectSingleNode("//t:" + method + "Result", ns);
    }

    /// <summary>
    /// The indexer takes the first child with that local name in the tempuri.org namespace; if
    /// there is none it returns null and InnerText throws.
    /// </summary>
    static string Child(XmlElement e, string name) { return e[name, "http://tempuri.org/"].InnerText; }

    [Fact]
    public void XMLStdAndXMLFormatShapeTheSameFields()
    {
        XmlElement std = Soap("XMLFormat1.asmx", "XMLStd", "");
        // Y comes back as 0, while W, X and Z each hold their own name.
        Assert.Equal(new[] { "W", "X", "0", "Z" }, new[] { Child(std, "W"), Child(std, "X"), Child(std, "Y"), Child(std, "Z") });
        // No attributes: XMLStd writes every field as an element.
        Assert.Equal(0, std.Attributes.Count);

        XmlElement format = Soap("XMLFormat2.asmx", "XMLFormat", "");
        // XMLFormat reshapes the same fields: W becomes an attribute, Z an attribute named Liste,
        // Y an element named Montant, and W is no longer an element.
        Assert.Equal("W", format.GetAttribute("W"));
        Assert.Equal("Z", format.GetAttribute("Liste"));
        Assert.Equal("X", Child(format, "X"));
        Assert.Equal("0", Child(format, "Montant"));
        Assert.Null(format["W", "http://tempuri.org/"]);
    }

    [Fact]
    public void GetMeteoReadsAKnownCitysPage()
    {
        // This code has a full page, so every field is found and Message stays empty.
        XmlElement m = Soap("ScreenScrapeASMX/Meteo.asmx", "GetMeteo", "<Ville>13055</Ville>");
        Assert.Equal("Provence-Alpes-Côte d'Azur", Child(m, "Region"));
        Assert.Equal("6°C 13°C Ensoleillé Ensoleillé", Child(m, "MIN") + " " + Child(m, "MAX") + " " + Child(m, "NebAM") + " " + Child(m, "NebPM"));
        Assert.Equal("07h59 17h00 09h41 19h36", Child(m, "LS") + " " + Child(m, "CS") + " " + Child(m, "LL") + " " + Child(m, "CL"));
        Assert.Equal("", Child(m, "Message"));

        // A page with one temperature, one sky and three times: what it lacks stays "n.c".
        m = Soap("ScreenScrapeASMX/Meteo.asmx", "GetMeteo", "<Ville>31555</Ville>");
        Assert.Equal("4°C n.c Pluie n.c", Child(m, "MIN") + " " + Child(m, "MAX") + " " + Child(m, "NebAM") + " " + Child(m, "NebPM"));
        Assert.Equal("08h20 16h58 n.c n.c", Child(m, "LS") + " " + Child(m, "CS") + " " + Child(m, "LL") + " " + Child(m, "CL"));
    }

    [Fact]
    public void GetMeteoReportsAnUnknownCity()
    {
        // The site has no row for 00000 and answers 404; Message carries that status and every
        // field stays n.c.
        XmlElement m = Soap("ScreenScrapeASMX/Meteo.asmx", "GetMeteo", "<Ville>00000</Ville>");
        Assert.Contains("404", Child(m, "Message"));
        Assert.Equal("n.c", Child(m, "Region"));
        Assert.Equal("n.c", Child(m, "MIN"));
    }

    [Theory]
    [InlineData("USER_PLACEHOLDER", "PASSWORD_PLACEHOLDER", "USER_PLACEHOLDER")]
    [InlineData("USER_PLACEHOLDER", "wrong", "")]
    public void WhoAreYouNamesOnlyAnAuthenticatedUser(string user, string password, string expected)
    {
        // Each case starts with a new, empty container, so no earlier sign-in carries over.
        WebServicesP2.ExempleSecurite.Secure secure = new WebServicesP2.ExempleSecurite.Secure { CookieContainer = new CookieContainer() };
        // Before sign-in WhoAreYou gives an empty name or null; ?? "" treats both alike.
        Assert.Equal("", secure.WhoAreYou() ?? "");
        // Authenticate is posted by hand with the proxy's container, so the session cookie it sets
        // is sent by the next WhoAreYou.
        Soap("Security/Server/Secure.asmx", "Authenticate", "<UserName>" + user + "</UserName><Password>" + password + "</Password>", secure.CookieContainer);
        // With the wrong password the name stays empty.
        Assert.Equal(expected, secure.WhoAreYou() ?? "");
    }

    [Fact]
    public void SessionStateKeepsValuesPerSession()
    {
        WebServicesP2.ExempleSession.SessionState session = new WebServicesP2.ExempleSession.SessionState { CookieContainer = new CookieContainer() };
        session.SetSession("clé", "valeur");
        Assert.Equal("valeur", session.GetSession("clé"));
        // A key that was never set gives "Erreur." rather than null.
        Assert.Equal("Erreur.", session.GetSession("jamais"));
        WebServicesP2.ExempleSession.SessionState other = new WebServicesP2.ExempleSession.SessionState { CookieContainer = new CookieContainer() };
        // A second proxy with its own empty container gets a new session, so the first session's
        // key is unknown to it.
        Assert.Equal("Erreur.", other.GetSession("clé"));
    }

    [Fact]
    public void UseSessionShowsTheStoredValueOnEachVisit()
    {
        CookieContainer cookies = new CookieContainer();
        // Both visits share one container: the first receives the session cookie, the second sends
        // it back, and exactly one cookie remains, so the session is reused rather than replaced.
        for (int visit = 0; visit < 2; visit++)
        {
            HttpWebRequest request = (HttpWebRequest)WebRequest.Create(Root + "Sessions/Client/UseSession.aspx");
            request.CookieContainer = cookies;
            using (WebResponse response = request.GetResponse())
                Assert.Contains("<span id=\"lblSession\">Techniques avancées et futur des Web Services</span>",
                    new StreamReader(response.GetResponseStream()).ReadToEnd());
            Assert.Equal(1, cookies.Count);
        }
    }

    [Fact]
    public void GetBookDetailsReadsTheSalesRank()
    {
        // The rank comes back as text, thousands comma included; for an ISBN with no match the
        // page has no rank, so Rank is null.
        Assert.Equal("4,210", new BarnesAndNoble().GetBookDetails("0596003765").Rank);
        Assert.Null(new BarnesAndNoble().GetBookDetails("0000000000").Rank);
    }
}
