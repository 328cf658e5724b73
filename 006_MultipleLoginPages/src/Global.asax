<%@ Application Inherits="MultipleLoginPages.Global" %>
