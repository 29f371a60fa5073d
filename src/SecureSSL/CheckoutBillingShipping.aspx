<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.CheckoutBillingShipping" Title="Checkout: Billing And Shipping" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Billing And Shipping</h1>
<form id="CheckoutBillShipForm" runat="server">
<asp:Label ID="MyError" runat="server" EnableViewState="false" ForeColor="Red" />
<asp:Panel ID="pnlCustomPO" runat="server">
PO Number: <asp:TextBox ID="txtPONumber" runat="server" MaxLength="50" />
</asp:Panel>
<h2>Billing Information</h2>
<asp:Panel ID="pnlBillFavAddr" runat="server">
<asp:DropDownList ID="ddlBillFavAddr" runat="server" AutoPostBack="true" />
</asp:Panel>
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
</table>
<h2>Shipping Information</h2>
<input type="checkbox" id="chkShipToBilling" runat="server" onclick="PopulateShipping();" /> Ship Items To My Billing Address
<asp:Panel ID="pnlShipFavAddr" runat="server">
<asp:DropDownList ID="ddlShipFavAddr" runat="server" AutoPostBack="true" />
</asp:Panel>
<table>
<tr><td><b>First Name:</b></td><td><asp:TextBox ID="txtShipFirstName" runat="server" />
<asp:RequiredFieldValidator ID="rfvShipFirstName" runat="server" ControlToValidate="txtShipFirstName" Text="*" /></td></tr>
<tr><td><b>Last Name:</b></td><td><asp:TextBox ID="txtShipLastName" runat="server" />
<asp:RequiredFieldValidator ID="rfvShipLastName" runat="server" ControlToValidate="txtShipLastName" Text="*" /></td></tr>
<tr><td><b>Address:</b></td><td><asp:TextBox ID="txtShipAddr1" runat="server" />
<asp:RequiredFieldValidator ID="rfvShipAddr1" runat="server" ControlToValidate="txtShipAddr1" Text="*" /></td></tr>
<tr><td>Address 2:</td><td><asp:TextBox ID="txtShipAddr2" runat="server" /></td></tr>
<tr><td><b>City:</b></td><td><asp:TextBox ID="txtShipCity" runat="server" />
<asp:RequiredFieldValidator ID="rfvShipCity" runat="server" ControlToValidate="txtShipCity" Text="*" /></td></tr>
<tr><td><b>Country:</b></td><td><asp:DropDownList ID="ddlShipCountryID" runat="server" AutoPostBack="true" /></td></tr>
<tr><td><b>State/Province:</b></td><td><asp:DropDownList ID="cmbShipStateProvince" runat="server" />
<asp:RegularExpressionValidator ID="rfvShipStateProvince" runat="server" ControlToValidate="cmbShipStateProvince" ValidationExpression="[1-9][0-9]*" Text="*" /></td></tr>
<tr><td><b>Postal Code:</b></td><td><asp:TextBox ID="txtShipPostalCode" runat="server" />
<asp:RequiredFieldValidator ID="rfvShipPostalCode" runat="server" ControlToValidate="txtShipPostalCode" Text="*" /></td></tr>
<tr><td><b>Email:</b></td><td><asp:TextBox ID="txtShipEmail" runat="server" />
<asp:RequiredFieldValidator ID="rfvShipEmail" runat="server" ControlToValidate="txtShipEmail" Text="*" /></td></tr>
<tr><td><b>Phone:</b></td><td><asp:TextBox ID="txtShipPhone" runat="server" />
<asp:RequiredFieldValidator ID="rfvShipPhone" runat="server" ControlToValidate="txtShipPhone" Text="*" /></td></tr>
</table>
<asp:ImageButton ID="btnContinueCheckout" runat="server" ImageUrl="/Images/continue.gif" AlternateText="Continue Checkout" />
<asp:TextBox ID="CheckoutCode" runat="server" style="display:none" />
<asp:TextBox ID="DealerCheckout" runat="server" style="display:none" />
<asp:TextBox ID="MASCustID" runat="server" style="display:none" />
<asp:TextBox ID="MASCreditLimitUsed" runat="server" style="display:none" />
<asp:TextBox ID="MASShipMethKey" runat="server" style="display:none" />
<asp:TextBox ID="MASPmtTermsKey" runat="server" style="display:none" />
<asp:TextBox ID="TaxExempt" runat="server" style="display:none" />
<asp:TextBox ID="FreeUpgradeShipping" runat="server" style="display:none" />
</form>
</asp:Content>
