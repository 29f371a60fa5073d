<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.MyNewAccountDetail" Title="New Account" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>New Account</h1>
<form id="MyAccountDetail" runat="server">
<asp:Label ID="MyError" runat="server" EnableViewState="false" />
<table>
<tr><td><b>First Name:</b></td><td><asp:TextBox ID="txtBillFirstName" runat="server" />
<asp:RequiredFieldValidator ID="rfvBillFirstName" runat="server" ControlToValidate="txtBillFirstName" Text="*" /></td></tr>
<tr><td><b>Last Name:</b></td><td><asp:TextBox ID="txtBillLastName" runat="server" />
<asp:RequiredFieldValidator ID="rfvBillLastName" runat="server" ControlToValidate="txtBillLastName" Text="*" /></td></tr>
<tr><td><b>Address:</b></td><td><asp:TextBox ID="txtBillAddr1" runat="server" />
<asp:RequiredFieldValidator ID="rfvBillAddr1" runat="server" ControlToValidate="txtBillAddr1" Text="*" /></td></tr>
<tr><td>Address 2:</td><td><asp:TextBox ID="txtBillAddr2" runat="server" /></td></tr>
<tr><td><b>City:</b></td><td><asp:TextBox ID="txtBillCity" runat="server" />
<asp:RequiredFieldValidator ID="rfvBillCity" runat="server" ControlToValidate="txtBillCity" Text="*" /></td></tr>
<tr><td><b>Country:</b></td><td><asp:DropDownList ID="ddlBillCountryID" runat="server" AutoPostBack="true" /></td></tr>
<tr><td><b>State/Province:</b></td><td><asp:DropDownList ID="cmbBillStateProvince" runat="server" />
<asp:RegularExpressionValidator ID="rfvBillStateProvince" runat="server" ControlToValidate="cmbBillStateProvince" ValidationExpression="[1-9][0-9]*" Text="*" /></td></tr>
<tr><td><b>Postal Code:</b></td><td><asp:TextBox ID="txtBillPostalCode" runat="server" />
<asp:RequiredFieldValidator ID="rfvBillPostalCode" runat="server" ControlToValidate="txtBillPostalCode" Text="*" /></td></tr>
<tr><td><b>Email:</b></td><td><asp:TextBox ID="txtBillEmail" runat="server" />
<asp:RequiredFieldValidator ID="rfvBillEmail" runat="server" ControlToValidate="txtBillEmail" Text="*" /></td></tr>
<tr><td><b>Phone:</b></td><td><asp:TextBox ID="txtBillPhone" runat="server" />
<asp:RequiredFieldValidator ID="rfvBillPhone" runat="server" ControlToValidate="txtBillPhone" Text="*" /></td></tr>
<tr><td><b>User ID:</b></td><td><asp:TextBox ID="txtUserID" runat="server" />
<asp:RequiredFieldValidator ID="rfvUserName" runat="server" ControlToValidate="txtUserID" Text="*" /></td></tr>
<tr><td><b>Password:</b></td><td><asp:TextBox ID="txtPassword" runat="server" TextMode="Password" />
<asp:RequiredFieldValidator ID="rfvPassword" runat="server" ControlToValidate="txtPassword" Text="*" /></td></tr>
<tr><td><b>Confirm Password:</b></td><td><asp:TextBox ID="txtConfirmPW" runat="server" TextMode="Password" />
<asp:RequiredFieldValidator ID="rfvConfirmPW" runat="server" ControlToValidate="txtConfirmPW" Text="*" /></td></tr>
<asp:PlaceHolder ID="plcHiddenCustomerInfo" runat="server" Visible="false">
<tr><td>Company:</td><td><asp:DropDownList ID="ddlCompanyID" runat="server"><asp:ListItem Value="1">1</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>ERP Customer ID:</td><td><asp:TextBox ID="txtERPCustID" runat="server" />
<asp:Button ID="btnImportERP" runat="server" Text="Import" CausesValidation="false" /></td></tr>
<tr><td>MAS Customer ID:</td><td><asp:TextBox ID="txtMASCustID" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblApprovedDealer" runat="server" Text="Approved Dealer:" /></td><td><asp:CheckBox ID="chkApprovedDealer" runat="server" /></td></tr>
</asp:PlaceHolder>
</table>
<asp:ImageButton ID="btnCreateAccount" runat="server" ImageUrl="/Images/createaccount.gif" AlternateText="Create Account" />
</form>
</asp:Content>
