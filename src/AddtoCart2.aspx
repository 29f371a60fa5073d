<%@ Page Language="VB" AutoEventWireup="false" Inherits="ZenmeVo.AddtoCart2" %>
<!DOCTYPE html>
<html>
<head>
<title>Quick Add</title>
<script>
function suggestItems(box) {
    var request = new XMLHttpRequest();
    request.open('POST', 'AddtoCart2.aspx/GetItems', true);
    request.setRequestHeader('Content-Type', 'application/json; charset=utf-8');
    request.onload = function () {
        var list = document.getElementById('ItemIDList');
        list.innerHTML = '';
        JSON.parse(request.responseText).d.forEach(function (itemID) {
            var option = document.createElement('option');
            option.value = itemID;
            list.appendChild(option);
        });
    };
    request.send(JSON.stringify({ prefix: box.value }));
}
</script>
</head>
<body>
<form id="Buy" runat="server">
<asp:TextBox ID="ItemIDText" runat="server" list="ItemIDList" autocomplete="off" onkeyup="suggestItems(this)" />
<datalist id="ItemIDList"></datalist>
<asp:ImageButton ID="btnSearch" runat="server" ImageUrl="/Images/addtocart.gif" AlternateText="Add To Cart" PostBackUrl="~/AddToCart.aspx" />
</form>
</body>
</html>
