<%@ Page AutoEventWireup="false" %>
<!DOCTYPE html>
<html>
<head><title>Unauthorized</title></head>
<body>
    <h2>Unauthorized</h2>
    <p>You have no right to open that page.</p>
</body>
</html>
