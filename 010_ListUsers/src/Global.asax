<%@ Application Inherits="ListUsers.Global" %>
