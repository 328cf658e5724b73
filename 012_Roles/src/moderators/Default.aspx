<%@ Page %>
<html>
<head><title>Moderators</title></head>
<body><p>Moderators only.</p></body>
</html>
