<%@ Page AutoEventWireup="false" Inherits="CustomAuthentication._default" %>
<%@ Register TagPrefix="uc" TagName="SignIn" Src="SignIn.ascx" %>
<html>
<head><title>CustomAuthentication</title></head>
<body>
  <form id="Form1" runat="server">
    <uc:SignIn id="SignIn1" runat="server" />
  </form>
</body>
</html>
