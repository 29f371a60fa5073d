<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.WristPinSearch" Title="Wrist Pin Search" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<form id="frmPinSearch" runat="server">
<asp:Panel ID="pnlSearchPins" runat="server">
<h2>Wrist Pins</h2>
Pin Diameter: <asp:TextBox ID="txtPinDiameter" runat="server" Text="Enter Pin Diameter" />
<asp:RadioButton ID="radPinDiaUnitIn" runat="server" GroupName="PinDiaUnit" Text="in" Checked="true" />
<asp:RadioButton ID="radPinDiaUnitMM" runat="server" GroupName="PinDiaUnit" Text="mm" />
<asp:ImageButton ID="btnSearchPins" runat="server" ImageUrl="/Images/search.gif" AlternateText="Search" />
</asp:Panel>
<asp:Label ID="lblError" runat="server" />
<asp:Panel ID="pnlPinSearch" runat="server">
<asp:Repeater ID="repPinGrid" runat="server" OnItemDataBound="PinDatabinder">
<HeaderTemplate><table><tr><th>Part Number</th><th>Diameter</th><th>Length</th><th>Wall Thickness</th><th>Material</th></tr></HeaderTemplate>
<ItemTemplate><tr id="GridRow" runat="server"><td><asp:Literal ID="litItemIdentifier" runat="server" /></td><td><asp:Literal ID="litPinDiameter" runat="server" /></td><td><asp:Literal ID="litPinLength" runat="server" /></td><td><asp:Literal ID="litWallThickness" runat="server" /></td><td><asp:Literal ID="litMaterial" runat="server" /></td></tr></ItemTemplate>
<FooterTemplate></table></FooterTemplate>
</asp:Repeater>
</asp:Panel>
<asp:Label ID="lblRetainingClipError" runat="server" />
<asp:Panel ID="pnlRetainingClipSearch" runat="server">
<asp:Repeater ID="repRetainingClipGrid" runat="server" OnItemDataBound="RetainingClipDatabinder">
<HeaderTemplate><table><tr><th>Part Number</th><th>Pin Diameter</th><th>Type</th><th>Wire Diameter</th></tr></HeaderTemplate>
<ItemTemplate><tr id="GridRow" runat="server"><td><asp:Literal ID="litItemIdentifier" runat="server" /></td><td><asp:Literal ID="litPinDiameter" runat="server" /></td><td><asp:Literal ID="litClipType" runat="server" /></td><td><asp:Literal ID="litWireDiameter" runat="server" /></td></tr></ItemTemplate>
<FooterTemplate></table></FooterTemplate>
</asp:Repeater>
</asp:Panel>
</form>
</asp:Content>
