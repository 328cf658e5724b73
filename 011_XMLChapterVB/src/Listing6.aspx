<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing6" ValidateRequest="false" %>
