<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing5" %>
<html>
<head><title>Listing5</title></head>
<body>
  <form id="Form1" runat="server">
    <asp:Label id="lblOutput" runat="server" />
  </form>
</body>
</html>
