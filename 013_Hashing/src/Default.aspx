<%@ Page AutoEventWireup="false" Inherits="Hashing._Default" %>
<html>
<head><title>Hashing</title></head>
<body>
  <form id="Form1" runat="server">
    Password: <asp:TextBox id="PasswordTextBox" runat="server" />
    <asp:Button id="GenerateHashes" runat="server" Text="Generate hashes" />
    <p><asp:Label id="MD5Label" runat="server" /></p>
    <p><asp:Label id="SHA1Label" runat="server" /></p>
  </form>
</body>
</html>
