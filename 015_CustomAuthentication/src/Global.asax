<%@ Application Inherits="CustomAuthentication.Global" %>
