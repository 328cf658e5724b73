<%@ Page %>
<%@ Register TagPrefix="bx" Namespace="Branorix" Assembly="Branorix" %>
<html>
<head><title>MaskEdit</title></head>
<body>
  <form id="Form1" runat="server">
    Phone: <bx:MaskEdit id="Phone" runat="server" Mask="(nnn) nnn-nnnn" Columns="14" />
    <asp:Button id="Submit" runat="server" Text="Submit" />
  </form>
</body>
</html>
