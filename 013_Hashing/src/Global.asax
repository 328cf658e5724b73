<%@ Application Inherits="Hashing.Global" %>
