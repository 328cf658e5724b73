<%@ Application Inherits="SignInControl.Global" %>
