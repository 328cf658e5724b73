<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.ConfigReaderTest" %>
<html>
<head><title>Listing1.6</title></head>
<body>
  <form id="Form1" runat="server">
    <asp:Button id="btnSubmit" runat="server" Text="Read the configuration" />
    <p><asp:Label id="lblOutput" runat="server" /></p>
  </form>
</body>
</html>
