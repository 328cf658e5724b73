<%@ Control AutoEventWireup="false" Inherits="MasterPages.MenuTemplate" %>
<ul class="menu">
  <li><a href="default.aspx">Home</a></li>
  <li><a href="WebForm1.aspx">Template control</a></li>
  <li><a href="WebForm2.aspx">Template built at run time</a></li>
  <li><a href="WebForm3.aspx">Templates in the page</a></li>
  <li><a href="UsingMasterPage.aspx">Master page</a></li>
</ul>
