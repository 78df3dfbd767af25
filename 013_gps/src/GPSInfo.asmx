<%@ WebService Language="C#" Class="gps.GPSInfo" %>
