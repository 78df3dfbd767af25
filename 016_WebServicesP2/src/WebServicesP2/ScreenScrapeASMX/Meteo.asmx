<%@ WebService Language="C#" Class="WebServicesP2.ScreenScrapeASMX.Meteo" %>
