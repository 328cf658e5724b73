<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing2" %>
<html>
<head><title>Listing2</title></head>
<body>
  <form id="Form1" runat="server">
    <asp:Label id="lblNews" runat="server" />
  </form>
</body>
</html>
