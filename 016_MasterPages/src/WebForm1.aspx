<%@ Page AutoEventWireup="false" Inherits="MasterPages.WebForm1" %>
<%@ Register TagPrefix="sams" Namespace="SAMS.PageTemplates" Assembly="SAMS.PageTemplates" %>
<html>
<head><title>WebForm1</title></head>
<body>
  <form id="Form1" runat="server">
    <sams:MasterPageControl id="tctl1" runat="server">
      <asp:Table id="Table1" runat="server">
        <asp:TableRow><asp:TableCell>Content laid into the template by MasterPageControl.</asp:TableCell></asp:TableRow>
      </asp:Table>
      <p>Subscribe to the newsletter: <asp:TextBox id="email" runat="server" /> <asp:Button id="btnSubscribe" runat="server" Text="Subscribe" /></p>
    </sams:MasterPageControl>
  </form>
</body>
</html>
