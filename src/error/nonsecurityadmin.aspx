<%@ Page Language="C#" %>
<!DOCTYPE html>
<html>
<head><title>Access Denied</title></head>
<body>
    <h2>Access Denied</h2>
    <p>This page is for security administrators who hold the role it needs.</p>
</body>
</html>
