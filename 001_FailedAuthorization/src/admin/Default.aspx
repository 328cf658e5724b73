<%@ Page %>
<html>
<head><title>Admin page</title></head>
<body><p>Admin page</p></body>
</html>
