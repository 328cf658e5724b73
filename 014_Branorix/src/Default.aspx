<%@ Page %>
<%@ Register TagPrefix="bx" Namespace="Branorix" Assembly="Branorix" %>
<%@ Register TagPrefix="uc" TagName="Box" Src="Box.ascx" %>
<html>
<head><title>StandardSpinBox</title></head>
<body>
  <form id="Form1" runat="server">
    Quantity: <bx:StandardSpinBox id="Spin1" runat="server" MinimumValue="0" MaximumValue="10" Increment="3" />
    <uc:Box id="Box1" runat="server" />
    <asp:Button id="Submit" runat="server" Text="Submit" />
  </form>
</body>
</html>
