<%@ Page AutoEventWireup="false" Inherits="MasterPages.MasterPageControlDynamic" %>
<%@ Register TagPrefix="sams" Namespace="SAMS.PageTemplates" Assembly="SAMS.PageTemplates" %>
<html>
<head><title>WebForm2</title></head>
<body>
  <form id="Form1" runat="server">
    <sams:MasterPageControlDynamic id="tctl3" runat="server">
      <p>Content of a layout that MasterPageControlDynamic built at run time.</p>
    </sams:MasterPageControlDynamic>
  </form>
</body>
</html>
