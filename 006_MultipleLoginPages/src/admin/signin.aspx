<%@ Page %>
<html>
<head><title>Admin sign-in page</title></head>
<body><p>Admin sign-in page</p></body>
</html>
