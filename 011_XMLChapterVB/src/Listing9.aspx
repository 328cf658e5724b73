<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing9" %>
<html>
<head><title>Listing9</title></head>
<body>
  <form id="Form1" runat="server">
    <table><asp:PlaceHolder id="phNews" runat="server" /></table>
  </form>
</body>
</html>
