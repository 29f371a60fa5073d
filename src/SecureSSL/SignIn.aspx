<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.SignIn" Title="Sign In" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Sign In</h1>
<form id="frmSignIn" runat="server">
<asp:Label ID="Message" runat="server" EnableViewState="false" />
<table>
<tr><td>User ID:</td><td><asp:TextBox ID="userid" runat="server" /></td></tr>
<tr><td>Password:</td><td><asp:TextBox ID="password" runat="server" TextMode="Password" /></td></tr>
</table>
<asp:ImageButton ID="LoginBtn" runat="server" ImageUrl="/Images/signin.gif" AlternateText="Sign In" />
<a href="ForgottenPassword.aspx">Forgot Your Password?</a>
<asp:Panel ID="pnlSearch" runat="server">
<a href="AdminCustomerSearch.aspx" onclick="window.open(this.href, 'AdminCustomerSearch', 'width=800,height=600,scrollbars=yes'); return false;">Customer Search</a>
</asp:Panel>
<h2>New Customers</h2>
<asp:Label ID="NewAccountMessage" runat="server" />
<asp:ImageButton ID="CreateAccount" runat="server" ImageUrl="/Images/createaccount.gif" AlternateText="Create Account" CausesValidation="false" />
</form>
</asp:Content>
