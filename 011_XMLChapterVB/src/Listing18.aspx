<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing18" %>
<html>
<head><title>Listing18</title></head>
<body>
  <form id="Form1" runat="server">
    <asp:Label id="lblOutput" runat="server" />
  </form>
</body>
</html>
