<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.OrderShelfStock" EnableEventValidation="false" Title="Shelf Piston Order Form" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Shelf Piston Order Form</h1>
<form id="frmOrderCustomPistons" runat="server">
<asp:Label ID="MyError" runat="server" EnableViewState="false" />
<asp:Panel ID="pnlSubmit" runat="server">
<table>
<tr><td>Dealer Account #:</td><td><asp:TextBox ID="txtDealerAcctNo" runat="server" ReadOnly="true" /></td></tr>
<tr><td><b>Billing Account #:</b></td><td><asp:TextBox ID="txtBillAcctNo" runat="server" BackColor="#DEF4FC" />
<asp:RequiredFieldValidator ID="rfvBillAcctNo" runat="server" ControlToValidate="txtBillAcctNo" Text="*" /></td></tr>
<tr><td>Shipping Account #:</td><td><asp:TextBox ID="txtShipAcctNo" runat="server" /></td></tr>
<tr><td><b>Company Name:</b></td><td><asp:TextBox ID="txtCompanyName" runat="server" BackColor="#DEF4FC" />
<asp:RequiredFieldValidator ID="rfvCompanyName" runat="server" ControlToValidate="txtCompanyName" Text="*" /></td></tr>
<tr><td><b>Contact Name:</b></td><td><asp:TextBox ID="txtContactName" runat="server" BackColor="#DEF4FC" />
<asp:RequiredFieldValidator ID="rfvContactName" runat="server" ControlToValidate="txtContactName" Text="*" /></td></tr>
<tr><td>PO#:</td><td><asp:TextBox ID="txtPONumber" runat="server" /></td></tr>
<tr><td><b>Phone #:</b></td><td><asp:TextBox ID="txtPhoneNo" runat="server" BackColor="#DEF4FC" />
<asp:RequiredFieldValidator ID="rfvPhoneNo" runat="server" ControlToValidate="txtPhoneNo" Text="*" /></td></tr>
<tr><td>FAX #:</td><td><asp:TextBox ID="txtFaxNo" runat="server" /></td></tr>
<tr><td><b>Email:</b></td><td><asp:TextBox ID="txtEmail" runat="server" BackColor="#DEF4FC" />
<asp:RequiredFieldValidator ID="rfvEmail" runat="server" ControlToValidate="txtEmail" Text="*" /></td></tr>
<tr><td><b>Billing Terms:</b></td><td><asp:DropDownList ID="ddlBillTerms" runat="server" BackColor="#DEF4FC"><asp:ListItem Value="">--Select--</asp:ListItem><asp:ListItem>Open Account</asp:ListItem><asp:ListItem>Credit Card</asp:ListItem><asp:ListItem>Company Check</asp:ListItem></asp:DropDownList>
<asp:RequiredFieldValidator ID="rfvBillTerms" runat="server" ControlToValidate="ddlBillTerms" Text="*" /></td></tr>
</table>
<h2>Order Items</h2>
<table>
<tr><th>Quantity</th><th>Indiv/Set</th><th>Part#</th><th>Comments</th></tr>
<tr><td><asp:TextBox ID="txtQty1" runat="server" Columns="4" /></td>
<td><asp:RadioButton ID="radIndiv1" runat="server" GroupName="Type1" Text="Individual" />
<asp:RadioButton ID="radSet1" runat="server" GroupName="Type1" Text="Set" /></td>
<td><asp:TextBox ID="txtPartNo1" runat="server" /></td><td><asp:TextBox ID="txtComment1" runat="server" /></td></tr>
<tr><td><asp:TextBox ID="txtQty2" runat="server" Columns="4" /></td>
<td><asp:RadioButton ID="radIndiv2" runat="server" GroupName="Type2" Text="Individual" />
<asp:RadioButton ID="radSet2" runat="server" GroupName="Type2" Text="Set" /></td>
<td><asp:TextBox ID="txtPartNo2" runat="server" /></td><td><asp:TextBox ID="txtComment2" runat="server" /></td></tr>
<tr><td><asp:TextBox ID="txtQty3" runat="server" Columns="4" /></td>
<td><asp:RadioButton ID="radIndiv3" runat="server" GroupName="Type3" Text="Individual" />
<asp:RadioButton ID="radSet3" runat="server" GroupName="Type3" Text="Set" /></td>
<td><asp:TextBox ID="txtPartNo3" runat="server" /></td><td><asp:TextBox ID="txtComment3" runat="server" /></td></tr>
<tr><td><asp:TextBox ID="txtQty4" runat="server" Columns="4" /></td>
<td><asp:RadioButton ID="radIndiv4" runat="server" GroupName="Type4" Text="Individual" />
<asp:RadioButton ID="radSet4" runat="server" GroupName="Type4" Text="Set" /></td>
<td><asp:TextBox ID="txtPartNo4" runat="server" /></td><td><asp:TextBox ID="txtComment4" runat="server" /></td></tr>
<tr><td><asp:TextBox ID="txtQty5" runat="server" Columns="4" /></td>
<td><asp:RadioButton ID="radIndiv5" runat="server" GroupName="Type5" Text="Individual" />
<asp:RadioButton ID="radSet5" runat="server" GroupName="Type5" Text="Set" /></td>
<td><asp:TextBox ID="txtPartNo5" runat="server" /></td><td><asp:TextBox ID="txtComment5" runat="server" /></td></tr>
<tr><td><asp:TextBox ID="txtQty6" runat="server" Columns="4" /></td>
<td><asp:RadioButton ID="radIndiv6" runat="server" GroupName="Type6" Text="Individual" />
<asp:RadioButton ID="radSet6" runat="server" GroupName="Type6" Text="Set" /></td>
<td><asp:TextBox ID="txtPartNo6" runat="server" /></td><td><asp:TextBox ID="txtComment6" runat="server" /></td></tr>
<tr><td><asp:TextBox ID="txtQty7" runat="server" Columns="4" /></td>
<td><asp:RadioButton ID="radIndiv7" runat="server" GroupName="Type7" Text="Individual" />
<asp:RadioButton ID="radSet7" runat="server" GroupName="Type7" Text="Set" /></td>
<td><asp:TextBox ID="txtPartNo7" runat="server" /></td><td><asp:TextBox ID="txtComment7" runat="server" /></td></tr>
<tr><td><asp:TextBox ID="txtQty8" runat="server" Columns="4" /></td>
<td><asp:RadioButton ID="radIndiv8" runat="server" GroupName="Type8" Text="Individual" />
<asp:RadioButton ID="radSet8" runat="server" GroupName="Type8" Text="Set" /></td>
<td><asp:TextBox ID="txtPartNo8" runat="server" /></td><td><asp:TextBox ID="txtComment8" runat="server" /></td></tr>
<tr><td><asp:TextBox ID="txtQty9" runat="server" Columns="4" /></td>
<td><asp:RadioButton ID="radIndiv9" runat="server" GroupName="Type9" Text="Individual" />
<asp:RadioButton ID="radSet9" runat="server" GroupName="Type9" Text="Set" /></td>
<td><asp:TextBox ID="txtPartNo9" runat="server" /></td><td><asp:TextBox ID="txtComment9" runat="server" /></td></tr>
<tr><td><asp:TextBox ID="txtQty10" runat="server" Columns="4" /></td>
<td><asp:RadioButton ID="radIndiv10" runat="server" GroupName="Type10" Text="Individual" />
<asp:RadioButton ID="radSet10" runat="server" GroupName="Type10" Text="Set" /></td>
<td><asp:TextBox ID="txtPartNo10" runat="server" /></td><td><asp:TextBox ID="txtComment10" runat="server" /></td></tr>
</table>
<h2>Shipping</h2>
<table>
<tr><td>Ship Type:</td><td><asp:RadioButton ID="radShipAccountAddress" runat="server" GroupName="ShipType" Checked="true" Text="Use Default Address On My Account" />
<asp:RadioButton ID="radShipDropShip" runat="server" GroupName="ShipType" Text="Drop Ship To Address Below" /></td></tr>
<tr><td>Ship Name:</td><td><asp:TextBox ID="txtShipName" runat="server" /></td></tr>
<tr><td>Ship Address:</td><td><asp:TextBox ID="txtShipAddress" runat="server" /></td></tr>
<tr><td>Ship City:</td><td><asp:TextBox ID="txtShipCity" runat="server" /></td></tr>
<tr><td>Ship State:</td><td><asp:TextBox ID="txtShipState" runat="server" /></td></tr>
<tr><td>Ship Zip:</td><td><asp:TextBox ID="txtShipZip" runat="server" /></td></tr>
<tr><td>Ship Method:</td><td><asp:DropDownList ID="ddlShipMethod" runat="server"><asp:ListItem>UPS Ground</asp:ListItem><asp:ListItem>UPS 3 Day Select</asp:ListItem><asp:ListItem>UPS 2nd Day Air</asp:ListItem><asp:ListItem>UPS Next Day Air</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>Ship Instructions:</td><td><asp:TextBox ID="txtShipInstructions" runat="server" TextMode="MultiLine" /></td></tr>
<tr><td>Confirmation Required:</td><td><asp:RadioButton ID="radShipConfirmYes" runat="server" GroupName="ShipConfirm" Text="Yes" />
<asp:RadioButton ID="radShipConfirmNo" runat="server" GroupName="ShipConfirm" Checked="true" Text="No" />
<asp:DropDownList ID="ddlShipConfirmType" runat="server"><asp:ListItem>Email</asp:ListItem><asp:ListItem>Phone</asp:ListItem><asp:ListItem>Fax</asp:ListItem></asp:DropDownList></td></tr>
</table>
<asp:Button ID="btnSubmit" runat="server" Text="Submit" />
</asp:Panel>
<asp:Panel ID="pnlThankYou" runat="server" Visible="false"><p>Thank You. Your Order Form Has Been Sent.</p></asp:Panel>
</form>
</asp:Content>
