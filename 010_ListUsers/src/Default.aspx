<%@ Page AutoEventWireup="false" Inherits="ListUsers._default" %>
<%@ Register TagPrefix="uc" TagName="SignIn" Src="SignIn.ascx" %>
<html>
<head><title>ListUsers</title></head>
<body>
  <form id="Form1" runat="server">
    <uc:SignIn id="SignIn1" runat="server" />
    <p>Anonymous visitors: <asp:Label id="AnonymousUsersLabel" runat="server" /></p>
    <p>Signed-in users:</p>
    <asp:BulletedList id="SignedInUsersList" runat="server" />
  </form>
</body>
</html>
