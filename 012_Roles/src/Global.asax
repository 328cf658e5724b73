<%@ Application Inherits="Roles.Global" %>
