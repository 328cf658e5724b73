<%@ Control %>
<%@ Register TagPrefix="bx" Namespace="Branorix" Assembly="Branorix" %>
In a user control: <bx:StandardSpinBox id="Spin1" runat="server" MinimumValue="0" MaximumValue="10" Increment="3" />
