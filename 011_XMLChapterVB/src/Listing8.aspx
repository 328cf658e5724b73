<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing8" %>
<html>
<head><title>Listing8</title></head>
<body>
  <form id="Form1" runat="server">
    <asp:Label id="lblOutput" runat="server" />
  </form>
</body>
</html>
