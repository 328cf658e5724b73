<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing12" %>
<html>
<head><title>Listing1.2</title></head>
<body>
  <form id="Form1" runat="server">
    <asp:DataGrid id="dgNews" runat="server" />
  </form>
</body>
</html>
