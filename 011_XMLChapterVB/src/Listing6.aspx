<%@ Page AutoEventWireup="false" Inherits="XMLChapterVB.Listing6" %>
