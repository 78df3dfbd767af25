<%@ WebService Language="C#" Class="WebServicesP2.Sessions.Server.SessionState" %>
