<%@ Control Language="VB" Inherits="ZenmeVo.SolleVel.WebPages.ForgottenPassword" %>
<form id="frmForgottenPW" runat="server">
<asp:Label ID="MyError" runat="server" EnableViewState="false" />
<p><b>Email Address:</b> <asp:TextBox ID="txtEmail" runat="server" />
<asp:RequiredFieldValidator ID="txtEmailValidator" runat="server" ControlToValidate="txtEmail" Text="*" /></p>
<asp:ImageButton ID="btnEmailPW" runat="server" ImageUrl="/Images/sendpassword.gif" AlternateText="Send Password" />
</form>
