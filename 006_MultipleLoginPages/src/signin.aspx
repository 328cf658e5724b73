<%@ Page AutoEventWireup="false" Inherits="MultipleLoginPages.signin" %>
<html>
<head><title>Sign in</title></head>
<body>
  <form id="Form1" runat="server">
    User name: <asp:TextBox id="UsernameTextBox" runat="server" />
    Password: <asp:TextBox id="PasswordTextBox" runat="server" TextMode="Password" />
    <asp:Button id="SignInButton" runat="server" Text="Sign in" />
  </form>
</body>
</html>
