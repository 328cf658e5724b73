<%@ Page AutoEventWireup="false" Inherits="SignInControl._default" %>
<%@ Register TagPrefix="uc" TagName="SignIn" Src="sign_in.ascx" %>
<html>
<head><title>SignInControl</title></head>
<body>
  <form id="Form1" runat="server">
    <uc:SignIn id="SignIn1" runat="server" />
  </form>
</body>
</html>
