<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing14" %>
<html>
<head><title>Listing1.4</title></head>
<body>
  <form id="Form1" runat="server">
    <p>With the namespace:<br /><asp:Label id="lblLocalNS" runat="server" /></p>
    <p>Without the namespace:<br /><asp:Label id="lblNoNamespace" runat="server" /></p>
  </form>
</body>
</html>
