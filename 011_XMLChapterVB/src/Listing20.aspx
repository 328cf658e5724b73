<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing20" %>
<html>
<head><title>Listing20</title></head>
<body>
  <form id="Form1" runat="server">
    <asp:TextBox id="txtXml" runat="server" TextMode="MultiLine" Rows="20" Columns="80" />
  </form>
</body>
</html>
