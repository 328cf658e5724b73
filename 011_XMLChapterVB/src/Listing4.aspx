<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing4" %>
<html>
<head><title>Listing4</title></head>
<body>
  <form id="Form1" runat="server">
    <asp:Label id="lblOutput" runat="server" />
  </form>
</body>
</html>
