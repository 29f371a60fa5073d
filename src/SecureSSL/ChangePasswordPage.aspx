<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.ChangePasswordPage" Title="Change Password" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Change Password</h1>
<form id="MyAccountPassword" runat="server">
<asp:Label ID="MyError" runat="server" EnableViewState="false" />
<table>
<tr><td><b>User ID:</b></td><td><asp:TextBox ID="txtUserID" runat="server" ReadOnly="true" />
<asp:RequiredFieldValidator ID="rfvUserName" runat="server" ControlToValidate="txtUserID" Text="*" /></td></tr>
<tr><td><b>Old Password:</b></td><td><asp:TextBox ID="txtOldPassword" runat="server" TextMode="Password" /></td></tr>
<tr><td><b>New Password:</b></td><td><asp:TextBox ID="txtPassword" runat="server" TextMode="Password" />
<asp:RequiredFieldValidator ID="rfvPassword" runat="server" ControlToValidate="txtPassword" Text="*" /></td></tr>
<tr><td><b>Confirm Password:</b></td><td><asp:TextBox ID="txtConfirmPW" runat="server" TextMode="Password" />
<asp:RequiredFieldValidator ID="rfvConfirmPW" runat="server" ControlToValidate="txtConfirmPW" Text="*" /></td></tr>
</table>
<asp:ImageButton ID="btnSavePassword" runat="server" ImageUrl="/Images/save.gif" AlternateText="Save Password" />
</form>
</asp:Content>
