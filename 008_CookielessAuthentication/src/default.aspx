<%@ Page AutoEventWireup="false" Inherits="CookielessAuthentication._default" %>
<%@ Register TagPrefix="uc" TagName="SignIn" Src="SignIn.ascx" %>
<%@ Register TagPrefix="lwt" Namespace="LinkWithTicketControl" Assembly="LinkWithTicketControl" %>
<html>
<head><title>CookielessAuthentication</title></head>
<body>
  <form id="Form1" runat="server">
    <uc:SignIn id="SignIn1" runat="server" />
    <p><lwt:LinkWithTicket id="LinkWithTicket1" runat="server" NavigateUrl="default.aspx?page=2">Page 2</lwt:LinkWithTicket></p>
    <p><a href="default.aspx?page=3">Page 3</a> <a href="http://localhost/">Server root</a></p>
  </form>
</body>
</html>
