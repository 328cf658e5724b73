<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing3" %>
<html>
<head><title>Listing3</title></head>
<body>
  <form id="Form1" runat="server">
    <asp:DataList id="dlNews" runat="server">
      <ItemTemplate><a href="<%# DataBinder.Eval(Container.DataItem, "url") %>"><%# DataBinder.Eval(Container.DataItem, "headline_text") %></a></ItemTemplate>
    </asp:DataList>
    <asp:Label id="lblError" runat="server" />
  </form>
</body>
</html>
