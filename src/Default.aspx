<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo._Default1" Title="Home" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Home</h1>
<form action="/Search.aspx" method="post">
<h2>Ring Search</h2>
Bore: <input type="text" name="BoreSize" />
<select name="RingType"><option value="4">Ring Set</option><option value="56">Top</option><option value="57">Second</option><option value="58">Oil</option></select>
<select name="Unit"><option value="1">in</option><option value="2">mm</option></select>
<input type="submit" value="Search" />
</form>
<form action="/WristPinSearch.aspx" method="post">
<h2>Wrist Pin Search</h2>
Pin Diameter: <input type="text" name="PinDiameter" />
<select name="Unit"><option value="1">in</option><option value="2">mm</option></select>
<input type="submit" value="Search" />
</form>
</asp:Content>
