<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing19" %>
<html>
<head><title>Listing19</title></head>
<body>
  <form id="Form1" runat="server">
    <asp:TextBox id="txtXml" runat="server" TextMode="MultiLine" Rows="12" Columns="80" />
  </form>
</body>
</html>
