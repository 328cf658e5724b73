<%@ Page AutoEventWireup="false" Inherits="MasterPages._default" %>
<%@ Register TagPrefix="sams" Namespace="SAMS.PageTemplates" Assembly="SAMS.PageTemplates" %>
<html>
<head><title>default</title></head>
<body>
  <form id="Form1" runat="server">
    <sams:MasterPageControl id="tctl0" runat="server">
      <h1>Page templates</h1>
      <ul>
        <li><a href="WebForm1.aspx">A page inside MasterPageControl</a></li>
        <li><a href="WebForm2.aspx">MasterPageControlDynamic builds the layout at run time</a></li>
        <li><a href="WebForm3.aspx">The layout given by templates in the page</a></li>
        <li><a href="UsingMasterPage.aspx">A MasterPage with Content regions</a></li>
      </ul>
    </sams:MasterPageControl>
  </form>
</body>
</html>
