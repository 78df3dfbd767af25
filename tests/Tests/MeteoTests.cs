/*
 * Runs WeatherInfo through the weather proxy at a station and away from one, checking values,
 * formatted text and the map, then checks the service's MeteoCenter formatting directly on an
 * object whose fields are mostly empty. HostHandlesOn counts the web host's open descriptors on a
 * file through Linux's /proc, to show the data file is released after reading.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using Meteo_Tracker_CSharp.meteo;
using Xunit;

// WeatherInfo through the weather proxy of 006, against the running host (/Meteo).
public class MeteoTests
{
    readonly MeteoInfo meteo = new MeteoInfo();

    // How many handles the web host (web/run/fastcgi.pid) holds open on a file of that name.
    static int HostHandlesOn(string file)
    {
        // The path climbs three folders from the test binaries to the web directory; Trim drops a
        // trailing newline that would otherwise break the /proc path.
        string pid = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../web/run/fastcgi.pid")).Trim();
        // ls -l lists each descriptor as a link "n -> target", so a line for an open file ends
        // with that file's full path.
        Process ls = Process.Start(new ProcessStartInfo("ls", "-l /proc/" + pid + "/fd") { UseShellExecute = false, RedirectStandardOutput = true });
        string fds = ls.StandardOutput.ReadToEnd();
        // The output is read to the end before waiting, so a full pipe cannot stall ls.
        ls.WaitForExit();
        // Matching on "/" plus the name keeps a file whose name only ends with the same letters,
        // such as OldMeteo.xml, from counting.
        return fds.Split('\n').Count(l => l.EndsWith("/" + file));
    }

    [Fact]
    public void WeatherInfoAtAStationReturnsItsValuesAndMap()
    {
        // These are a station's own coordinates, and true asks for the map.
        MeteoCenter w = meteo.WeatherInfo(2.3522, 48.8566, true);
        Assert.Equal("3°C", w.TemperatureMin);
        Assert.Equal("Nuageux", w.NebulositePM);
        Assert.Equal("16h54", w.CoucherSoleil);
        Assert.StartsWith("Matin\n    Température : 3°C\n    Temps : Brouillard\n\nAprès-midi\n", w.FormattedData);
        Assert.EndsWith("Lune\n    Lever : 10h12\n    Coucher : 19h58\n", w.FormattedData);
        Assert.StartsWith("<b>Matin</b><table border=0>", w.FormattedHTMLData);
        byte[] map = Convert.FromBase64String(w.WeatherMap);
        // 0xFF 0xD8 are the first two bytes of every JPEG file, so the decoded map is a JPEG
        // image.
        Assert.Equal(new byte[] { 0xFF, 0xD8 }, new[] { map[0], map[1] });
        // The data file is closed once it is read.
        Assert.Equal(0, HostHandlesOn("Meteo.xml"));
    }

    [Fact]
    public void WeatherInfoElsewhereReturnsTheNearestStationWithoutMap()
    {
        // No station sits at -1.2, 47.0, so the nearest one answers with its own longitude,
        // -1.5536, and false leaves WeatherMap null.
        MeteoCenter w = meteo.WeatherInfo(-1.2, 47.0, false);
        Assert.Equal(-1.5536, w.Longitude);
        Assert.Equal("Averses", w.NebulositeAM);
        Assert.Null(w.WeatherMap);
    }
}

// The formatting rules of the service's MeteoCenter.
public class MeteoCenterFormatTests
{
    static meteo.Common.MeteoCenter Center()
    {
        // Only TemperatureMax (afternoon) and CoucherLune (moon) are filled, so only those two
        // sections may appear in the output.
        return new meteo.Common.MeteoCenter
        {
            TemperatureMin = "", NebulositeAM = "", TemperatureMax = "9°C", NebulositePM = "",
            TemperatureApparente = "", Humidite = "", Vent = "", Visib = "", PointRosee = "", Pression = "",
            LeverSoleil = "", CoucherSoleil = "", LeverLune = "", CoucherLune = "20h01",
        };
    }

    [Fact]
    public void EmptySectionsAreLeftOutWithTheirSeparator()
    {
        meteo.Common.MeteoCenter c = Center();
        Assert.Equal("Après-midi\n    Température : 9°C\n\nLune\n    Coucher : 20h01\n", c.fncFormattedData());
        // In HTML, each section's table is followed by <br> when another section comes next, but
        // not after the last one.
        Assert.Equal("<b>Après-midi</b><table border=0><td width='15px'></td><td></td><tr><td></td><td>Température : 9°C</td></tr></table><br>"
            + "<b>Lune</b><table border=0><td width='15px'></td><td></td><tr><td></td><td>Coucher : 20h01</td></tr></table>", c.fncFormattedHTMLData());
    }

    [Fact]
    public void OneMeasureKeepsTheMeasuresSection()
    {
        meteo.Common.MeteoCenter c = Center();
        // Setting a single measure, Vent, is enough to bring back the measures section, with a
        // blank line on each side in the text form.
        c.Vent = "N 5 km/h";
        Assert.Equal("Après-midi\n    Température : 9°C\n\nVent : N 5 km/h\n\nLune\n    Coucher : 20h01\n", c.fncFormattedData());
        Assert.Contains("</table><br>\nVent : N 5 km/h<br><br><b>Lune</b>", c.fncFormattedHTMLData());
    }
}
