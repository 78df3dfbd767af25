<%@ WebService Language="C#" Class="meteo.MeteoInfo" %>
