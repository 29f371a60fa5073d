<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.MyAccount" Title="My Account" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>My Account</h1>
<form id="CheckoutMyAccount" runat="server">
<asp:Label ID="MyError" runat="server" />
<ul>
<li><a href="MyAccountDetail.aspx">Account Details</a></li>
<li><a href="ChangePasswordPage.aspx">Change Password</a></li>
<li><a href="MyOrders.aspx">My Orders</a></li>
<li><a href="OrderCustoms.aspx">Custom Piston Order Form</a></li>
<li><a href="OrderShelfStock.aspx">Shelf Piston Order Form</a></li>
<li><a href="ForgottenPassword.aspx">Forgotten Password</a></li>
<li><a href="SignIn.aspx">Sign In</a></li>
<li><asp:LinkButton ID="lnkSignOut" runat="server" Text="Sign Out" /></li>
</ul>
</form>
</asp:Content>
