<%@ Control AutoEventWireup="false" Inherits="MasterPages.FooterTemplate" %>
<div class="footer">Page templates example site</div>
