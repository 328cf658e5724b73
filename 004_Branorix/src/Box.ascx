<%@ Control %>
<%@ Register TagPrefix="bx" Namespace="Branorix" Assembly="Branorix" %>
<bx:GACSpinBox id="Spin1" runat="server" Caption="In a user control: " MinimumValue="0" MaximumValue="10" Increment="3" />
