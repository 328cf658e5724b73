<%@ Page %>
<html>
<head><title>Not authorized</title></head>
<body><p>You are signed in, but not allowed to open that page.</p></body>
</html>
