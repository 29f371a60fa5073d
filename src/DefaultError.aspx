<%@ Page Language="VB" Inherits="ZenmeVo.SolleVel.WebPages.DefaultError" %>
<!DOCTYPE html>
<html>
<head><title>Error</title></head>
<body>
<h1>Error</h1>
<p><a href="/Default.aspx">Home</a></p>
</body>
</html>
