<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing23" %>
<html>
<head><title>Listing23</title></head>
<body>
  <form id="Form1" runat="server">
    <asp:TextBox id="txtXml" runat="server" TextMode="MultiLine" Rows="12" Columns="80" />
    <asp:TextBox id="txtCdataXml" runat="server" TextMode="MultiLine" Rows="12" Columns="80" />
  </form>
</body>
</html>
