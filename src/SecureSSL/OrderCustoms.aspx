<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.OrderCustoms" Title="Custom Piston Order Form" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Custom Piston Order Form</h1>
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
<tr><td><b>Salesperson:</b></td><td><asp:DropDownList ID="ddlSalesPerson" runat="server" BackColor="#DEF4FC"><asp:ListItem Value="">--Select--</asp:ListItem><asp:ListItem Value="orders@pistonshop.example">Order Desk</asp:ListItem><asp:ListItem Value="sales@brandhouse.example">Sales</asp:ListItem></asp:DropDownList>
<asp:RequiredFieldValidator ID="rfvSalesPerson" runat="server" ControlToValidate="ddlSalesPerson" Text="*" /></td></tr>
</table>
<h2>Piston</h2>
<table>
<tr><td><b>Part/Reference #:</b></td><td><asp:TextBox ID="txtPartNo" runat="server" BackColor="#DEF4FC" />
<asp:RequiredFieldValidator ID="rfvPartNo" runat="server" ControlToValidate="txtPartNo" Text="*" /></td></tr>
<tr><td><b>Bore Size:</b></td><td><asp:TextBox ID="txtBoreSize" runat="server" BackColor="#DEF4FC" />
<asp:RequiredFieldValidator ID="rfvBoreSize" runat="server" ControlToValidate="txtBoreSize" Text="*" /></td></tr>
<tr><td><b>Compression Distance:</b></td><td><asp:TextBox ID="txtCompDistance" runat="server" BackColor="#DEF4FC" />
<asp:RequiredFieldValidator ID="rfvCompDistance" runat="server" ControlToValidate="txtCompDistance" Text="*" /></td></tr>
<tr><td>Include Rings:</td><td><asp:RadioButton ID="radRingsYes" runat="server" GroupName="Rings" Text="Yes" />
<asp:RadioButton ID="radRingsNo" runat="server" GroupName="Rings" Checked="true" Text="No" /></td></tr>
<tr><td>Ring Part #:</td><td><asp:TextBox ID="txtRingPartNo" runat="server" /></td></tr>
<tr><td>Include Wrist Pins:</td><td><asp:RadioButton ID="radWristPinsYes" runat="server" GroupName="WristPins" Text="Yes" />
<asp:RadioButton ID="radWristPinsNo" runat="server" GroupName="WristPins" Checked="true" Text="No" /></td></tr>
<tr><td>Wrist Pin Part #:</td><td><asp:TextBox ID="txtWristPinPartNo" runat="server" /></td></tr>
<tr><td>Change #1:</td><td><asp:TextBox ID="txtChange1" runat="server" /></td></tr>
<tr><td>Change #2:</td><td><asp:TextBox ID="txtChange2" runat="server" /></td></tr>
<tr><td>Change #3:</td><td><asp:TextBox ID="txtChange3" runat="server" /></td></tr>
<tr><td>Change #4:</td><td><asp:TextBox ID="txtChange4" runat="server" /></td></tr>
<tr><td>Change #5:</td><td><asp:TextBox ID="txtChange5" runat="server" /></td></tr>
<tr><td>Instructions:</td><td><asp:TextBox ID="txtInstructions" runat="server" TextMode="MultiLine" /></td></tr>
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
