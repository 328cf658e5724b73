<%@ Application Inherits="FailedAuthorization.Global" %>
