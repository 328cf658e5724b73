<%@ Application Inherits="CookielessAuthentication.Global" %>
