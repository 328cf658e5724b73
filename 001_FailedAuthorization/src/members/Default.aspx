<%@ Page %>
<html>
<head><title>Members page</title></head>
<body><p>Members page</p></body>
</html>
