<%@ Application Inherits="XMLChapterVB.Global" %>
