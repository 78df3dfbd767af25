// Stand-in for two outside sites that can't be reached here: the weather site read by
// WebServicesP2/ScreenScrapeASMX/Meteo.cs (Locale.asp?CodeVille=...) and the bookshop read by
// BarnesAndNoble.cs (/booksearch/isbnInquiry.asp?isbn=...). It listens as an HTTP proxy (the
// callers keep their addresses; http_proxy points them here) and builds each page from villes.txt
// or livres.txt, in the HTML shapes that the callers' patterns read.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;

class Program
{
    static void Main(string[] args)
    {
        string dir = AppDomain.CurrentDomain.BaseDirectory;
        var villes = Read(Path.Combine(dir, "villes.txt"));
        var livres = Read(Path.Combine(dir, "livres.txt"));
        var listener = new HttpListener();
        listener.Prefixes.Add("http://*:" + (args.Length > 0 ? args[0] : "8099") + "/");
        listener.Start();
        while (true)
        {
            HttpListenerContext ctx = listener.GetContext();
            string page = null;
            // Like the real servers, doubled slashes are taken as one (Mono's proxy classes send "//booksearch").
            string path = ctx.Request.Url.AbsolutePath.ToLowerInvariant().Replace("//", "/");
            string[] row;
            if (path == "/locale.asp" && villes.TryGetValue(ctx.Request.QueryString["CodeVille"] ?? "", out row))
                page = WeatherPage(row);
            else if (path == "/booksearch/isbninquiry.asp")
                page = livres.TryGetValue(ctx.Request.QueryString["isbn"] ?? "", out row)
                    ? "<html><body><table><tr><td><font size=\"-1\">Sales Rank: " + row[1] + "</font></td></tr></table></body></html>"
                    : "<html><body>No book matches this ISBN.</body></html>";
            ctx.Response.StatusCode = page == null ? 404 : 200;
            ctx.Response.ContentType = "text/html; charset=utf-8";
            byte[] body = Encoding.UTF8.GetBytes(page ?? "<html><body>Page introuvable</body></html>");
            ctx.Response.OutputStream.Write(body, 0, body.Length);
            ctx.Response.Close();
        }
    }

    static System.Collections.Generic.Dictionary<string, string[]> Read(string file)
    {
        return File.ReadAllLines(file, Encoding.UTF8).Where(l => l.Length > 0 && l[0] != '#')
            .Select(l => l.Split(';')).ToDictionary(f => f[0]);
    }

    // Fields: code, region, min, max, morning and afternoon sky, then six times (sun rise, noon,
    // set; moon rise, transit, set). An empty field is left out of the page.
    static string WeatherPage(string[] f)
    {
        var html = new StringBuilder("<html><body>\n<p>Région <A HREF=\"/region.asp\">" + f[1] + "</A></p>\n");
        html.Append("<table><tr><td>Demain</td>");
        for (int i = 2; i <= 3; i++)
            if (f[i] != "") html.Append("<td><b>" + f[i] + "</b></td>");
        html.Append("</tr>\n");
        for (int i = 4; i <= 5; i++)
            if (f[i] != "") html.Append("<tr><td width=\"54\">\n<div align=\"center\">" + f[i] + "</div></td></tr>\n");
        html.Append("</table>\n<table>\n");
        for (int i = 6; i <= 11; i++)
            if (f[i] != "") html.Append("<tr><td><font size=\"-2\">" + f[i] + "</font></td></tr>\n");
        return html.Append("</table>\n</body></html>\n").ToString();
    }
}
