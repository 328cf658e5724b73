<%@ Page AutoEventWireup="false" Inherits="MasterPages.MasterPageControlTemplated" %>
<%@ Register TagPrefix="site" TagName="Header" Src="HeaderTemplate.ascx" %>
<%@ Register TagPrefix="site" TagName="Menu" Src="MenuTemplate.ascx" %>
<%@ Register TagPrefix="site" TagName="Footer" Src="FooterTemplate.ascx" %>
<html>
<head><title>WebForm3</title></head>
<body>
  <form id="Form1" runat="server">
    <table>
      <tr><td colspan="2"><site:Header id="Header" runat="server" /></td></tr>
      <tr>
        <td><site:Menu id="Menu" runat="server" /></td>
        <td><p>Content of a layout given by the templates in this page.</p></td>
      </tr>
      <tr><td colspan="2"><site:Footer id="Footer" runat="server" /></td></tr>
    </table>
  </form>
</body>
</html>
