<%@ Page AutoEventWireup="false" Inherits="Roles._default" %>
<%@ Register TagPrefix="uc" TagName="SignIn" Src="SignIn.ascx" %>
<html>
<head><title>Roles</title></head>
<body>
  <form id="Form1" runat="server">
    <uc:SignIn id="SignIn1" runat="server" />
    <p><a href="moderators/Default.aspx">Moderators' page</a></p>
  </form>
</body>
</html>
