<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.ConfigFileReaderTest" %>
<html>
<head><title>Listing1.7</title></head>
<body>
  <form id="Form1" runat="server">
    <asp:Button id="btnSubmit" runat="server" Text="Read the configuration" />
    <p><asp:Label id="lblOutput" runat="server" /></p>
  </form>
</body>
</html>
