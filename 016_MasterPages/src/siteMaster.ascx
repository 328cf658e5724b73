<%@ Control AutoEventWireup="false" Inherits="MasterPages.siteMaster" %>
<%@ Register TagPrefix="site" TagName="Header" Src="HeaderTemplate.ascx" %>
<%@ Register TagPrefix="site" TagName="Menu" Src="MenuTemplate.ascx" %>
<%@ Register TagPrefix="site" TagName="Footer" Src="FooterTemplate.ascx" %>
<table>
  <tr><td colspan="2"><site:Header id="Header" runat="server" /></td></tr>
  <tr>
    <td><site:Menu id="Menu" runat="server" /><asp:PlaceHolder id="MenuContent" runat="server" /></td>
    <td><asp:PlaceHolder id="PageContent" runat="server" /></td>
  </tr>
  <tr><td colspan="2"><site:Footer id="Footer" runat="server" /></td></tr>
</table>
