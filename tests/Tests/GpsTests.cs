/*
 * Calls the GPS proxy against the running host and checks the town list, one town's record and
 * formatted text, the answers for unknown and empty names, and the lookup by longitude and
 * latitude, which falls back to the nearest town.
 */
using System.Linq;
using Meteo_Tracker_CSharp.gps;
using Xunit;

// Through the GPS proxy of 005, against the running host (/GPS) and its Data/GPS.xml.
public class GpsTests
{
    readonly GPSInfo gps = new GPSInfo();

    [Fact]
    public void ListeVillesReturnsTheTowns()
    {
        // Assert.Equal compares the two sequences element by element, so the towns must also come
        // back in this order.
        Assert.Equal(new[] { "Paris", "Lyon", "Marseille", "Toulouse", "Bordeaux", "Lille", "Strasbourg", "Nantes" },
            gps.ListeVilles().Select(v => v.ToString()));
    }

    [Fact]
    public void DonneesGPSVilleFindsAKnownTown()
    {
        GPSCenter town = gps.DonneesGPSVille("Lyon");
        Assert.Equal("Rhône", town.Departement);
        Assert.Equal("Auvergne-Rhône-Alpes", town.Region);
        Assert.Equal("69001", town.Coord.ZipCode);
        Assert.Equal(4.8357, town.Coord.Longitude);
        Assert.Equal(45.764, town.Coord.Latitude);
        Assert.Equal("69001 Lyon\nLongitude : 4.8357\nLatitude : 45.764\nDépartement : Rhône\nRégion : Auvergne-Rhône-Alpes\n", town.FormattedData);
    }

    [Fact]
    public void DonneesGPSVilleAnswersUnknownAndEmptyNames()
    {
        Assert.Equal("La ville Atlantis n'est pas répertoriée dans notre base.\n", gps.DonneesGPSVille("Atlantis").FormattedData);
        // An empty name gets its own message, which lacks the trailing newline of the unknown-town
        // message.
        Assert.Equal("La ville n'a pas été précisée.", gps.DonneesGPSVille("").FormattedData);
    }

    [Fact]
    public void DonneesGPSLonLatFindsTheTownOrTheNearest()
    {
        // A listed town's exact coordinates return that town.
        Assert.Equal("Strasbourg", gps.DonneesGPSLonLat(7.7521, 48.5734).Ville);
        // Between Paris and Lyon, nearer Lyon.
        GPSCenter near = gps.DonneesGPSLonLat(4.2, 46.5);
        Assert.Equal("Lyon", near.Ville);
        // The answer carries the nearest town's own latitude, not the 46.5 that was asked for.
        Assert.Equal(45.764, near.Coord.Latitude);
        // A whole-number point is not an exact match either.
        Assert.Equal("Marseille", gps.DonneesGPSLonLat(5, 43).Ville);
    }
}
