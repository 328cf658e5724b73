<%@ Control AutoEventWireup="false" Inherits="MasterPages.HeaderTemplate" %>
<div class="header">
  <asp:Image id="Image1" runat="server" ImageUrl="~/images/logo.gif" AlternateText="Site logo" />
  <asp:AdRotator id="AdRotator1" runat="server" AdvertisementFile="~/ads.xml" />
</div>
