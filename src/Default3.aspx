<%@ Page Language="VB" Inherits="ZenmeVo._Default3" %>
<!DOCTYPE html>
<html>
<head><title>Home</title></head>
<body><form id="form1" runat="server"></form></body>
</html>
