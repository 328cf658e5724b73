<%@ Control AutoEventWireup="false" Inherits="ListUsers.SignIn" %>
<table id="AnonymousControls" runat="server">
  <tr>
    <td>User name:</td>
    <td><asp:TextBox id="UsernameTextBox" runat="server" />
      <asp:RegularExpressionValidator id="UsernameValidator" runat="server" ControlToValidate="UsernameTextBox"
        ValidationExpression="[A-Za-z0-9]+" ErrorMessage="Letters and digits only" EnableClientScript="false" /></td>
  </tr>
  <tr>
    <td>Password:</td>
    <td><asp:TextBox id="PasswordTextBox" runat="server" TextMode="Password" />
      <asp:RegularExpressionValidator id="PasswordValidator" runat="server" ControlToValidate="PasswordTextBox"
        ValidationExpression="[A-Za-z0-9]+" ErrorMessage="Letters and digits only" EnableClientScript="false" /></td>
  </tr>
  <tr><td colspan="2"><asp:LinkButton id="SignInButton" runat="server" Text="Sign in" /></td></tr>
</table>
<table id="AuthenticatedControls" runat="server">
  <tr><td>Signed in as <asp:Label id="UsernameLabel" runat="server" /></td></tr>
  <tr><td><asp:LinkButton id="SignOutButton" runat="server" Text="Sign out" CausesValidation="false" /></td></tr>
</table>
