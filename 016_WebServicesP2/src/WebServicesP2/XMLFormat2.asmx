<%@ WebService Language="C#" Class="WebServicesP2.XMLFormat2" %>
