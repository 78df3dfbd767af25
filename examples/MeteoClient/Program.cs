// Example for the C# proxies of 005 (GPS) and 006 (weather): given a town name, prints the towns
// that the GPS service knows, the town's GPS data, and its weather and map size from the weather
// service. Needs the web host (web/start.sh).
using System;
using Meteo_Tracker_CSharp.gps;
using Meteo_Tracker_CSharp.meteo;

class Program
{
    static void Main(string[] args)
    {
        GPSInfo gps = new GPSInfo();
        Console.WriteLine("Villes : " + string.Join(", ", Array.ConvertAll(gps.ListeVilles(), v => v.ToString())));
        GPSCenter town = gps.DonneesGPSVille(args.Length > 0 ? args[0] : "Paris");
        Console.WriteLine(town.FormattedData);
        if (town.Coord == null) return;
        MeteoCenter weather = new MeteoInfo().WeatherInfo(town.Coord.Longitude, town.Coord.Latitude, true);
        Console.WriteLine(weather.FormattedData);
        Console.WriteLine("Carte : " + Convert.FromBase64String(weather.WeatherMap).Length + " octets");
    }
}
