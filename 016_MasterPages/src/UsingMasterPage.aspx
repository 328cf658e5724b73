<%@ Page AutoEventWireup="false" Inherits="MasterPages.UsingMasterPage" %>
<%@ Register TagPrefix="sams" Namespace="SAMS.PageTemplates" Assembly="SAMS.PageTemplates" %>
<html>
<head><title>UsingMasterPage</title></head>
<body>
  <form id="Form1" runat="server">
    <sams:Content id="MenuContent" runat="server">
      <p><a href="default.aspx">Back to the start</a></p>
    </sams:Content>
    <sams:Content id="PageContent" runat="server">
      <p>Content laid into the regions of the master page.</p>
      <p>Subscribe to the newsletter: <asp:TextBox id="email" runat="server" /> <asp:Button id="btnSubscribe" runat="server" Text="Subscribe" /></p>
    </sams:Content>
  </form>
</body>
</html>
