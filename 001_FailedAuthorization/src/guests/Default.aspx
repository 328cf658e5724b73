<%@ Page %>
<html>
<head><title>Guests page</title></head>
<body><p>Guests page</p></body>
</html>
