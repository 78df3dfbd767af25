<%@ Page Language="C#" Inherits="WebServicesP2.Sessions.Client.UseSession" %>
<html>
<body>
<form runat="server">
<asp:Label id="Label1" runat="server">Valeur lue dans la session du service :</asp:Label>
<asp:Label id="lblSession" runat="server" />
</form>
</body>
</html>
