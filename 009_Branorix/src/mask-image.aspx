<%@ Page AutoEventWireup="false" Inherits="Branorix.MaskImage" %>
