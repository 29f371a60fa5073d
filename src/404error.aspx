<%@ Page Language="VB" Inherits="ZenmeVo.SolleVel.WebPages._404Error" %>
<!DOCTYPE html>
<html>
<head><title>Page Not Found</title></head>
<body>
<h1>Page Not Found</h1>
<p><a href="/Default.aspx">Home</a></p>
</body>
</html>
