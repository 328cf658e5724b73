<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing13" %>
<html>
<head><title>Listing1.3</title></head>
<body>
  <form id="Form1" runat="server">
    <asp:Label id="lblOutput" runat="server" />
  </form>
</body>
</html>
