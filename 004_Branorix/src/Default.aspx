<%@ Page %>
<%@ Register TagPrefix="bx" Namespace="Branorix" Assembly="Branorix" %>
<html>
<head><title>GACSpinBox</title></head>
<body>
  <form id="Form1" runat="server">
    <bx:GACSpinBox id="Spin1" runat="server" Caption="Quantity: " MinimumValue="0" MaximumValue="10" Increment="3" />
    <asp:Button id="Submit" runat="server" Text="Submit" />
  </form>
</body>
</html>
