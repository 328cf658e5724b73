<%@ Page AutoEventWireup="false" Inherits="PersistentCookies._default" %>
<%@ Register TagPrefix="uc" TagName="SignIn" Src="SignIn.ascx" %>
<html>
<head><title>PersistentCookies</title></head>
<body>
  <form id="Form1" runat="server">
    <uc:SignIn id="SignIn1" runat="server" />
  </form>
</body>
</html>
