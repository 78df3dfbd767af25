<%@ WebService Language="C#" Class="WebServicesP2.Security.Server.Secure" %>
