<%@ Application Inherits="PersistentCookies.Global" %>
