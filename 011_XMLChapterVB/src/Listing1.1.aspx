<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing11" %>
<html>
<head><title>Listing1.1</title></head>
<body>
  <form id="Form1" runat="server">
    <table><asp:PlaceHolder id="phNews" runat="server" /></table>
  </form>
</body>
</html>
