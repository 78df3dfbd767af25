<%@ Application Inherits="meteo.Global" %>
