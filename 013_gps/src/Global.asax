<%@ Application Inherits="gps.Global" %>
