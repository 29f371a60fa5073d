<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.RingSearch" Title="Ring Search" %>
<asp:Content ContentPlaceHolderID="head" runat="server">
<script type="text/javascript">function Tip(text) { var e = window.event; if (e) { (e.target || e.srcElement).title = text; } }</script>
</asp:Content>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<form id="frmRingSearch" runat="server">
<asp:Panel ID="pnlSearchKits" runat="server">
<h2>Ring Sets</h2>
Bore: <asp:TextBox ID="txtRingSetBoreSize" runat="server" Text="Enter Bore" />
<asp:RadioButton ID="radRingSetUnitIn" runat="server" GroupName="RingSetUnit" Text="in" Checked="true" />
<asp:RadioButton ID="radRingSetUnitMM" runat="server" GroupName="RingSetUnit" Text="mm" />
<asp:ImageButton ID="btnSearchKits" runat="server" ImageUrl="/Images/search.gif" AlternateText="Search" />
</asp:Panel>
<asp:Panel ID="pnlSearchSingles" runat="server">
<h2>Single Rings</h2>
<asp:DropDownList ID="ddlSingleRingType" runat="server">
<asp:ListItem Value="0" Text="-- Select Ring Type --" />
<asp:ListItem Value="56" Text="Top" />
<asp:ListItem Value="57" Text="Second" />
<asp:ListItem Value="58" Text="Oil" />
</asp:DropDownList>
Bore: <asp:TextBox ID="txtSingleRingBoreSize" runat="server" Text="Enter Bore" />
<asp:RadioButton ID="radSingleRingUnitIn" runat="server" GroupName="SingleRingUnit" Text="in" Checked="true" />
<asp:RadioButton ID="radSingleRingUnitMM" runat="server" GroupName="SingleRingUnit" Text="mm" />
<asp:ImageButton ID="btnSearchSingles" runat="server" ImageUrl="/Images/search.gif" AlternateText="Search" />
</asp:Panel>
<asp:Label ID="lblError" runat="server" />
<asp:Panel ID="pnlRingKitSearch" runat="server">
<asp:Repeater ID="repRingKitGrid" runat="server" OnItemDataBound="RingDatabinder">
<HeaderTemplate><table><tr><th>Part Number</th><th>Bore</th><th>Top Width</th><th>Top Type</th><th>Second Width</th><th>Second Type</th><th>Oil Width</th><th>Oil Type</th></tr></HeaderTemplate>
<ItemTemplate><tr id="GridRow" runat="server"><td><asp:Literal ID="litItemIdentifier" runat="server" /></td><td><asp:Literal ID="litBoreSize" runat="server" /></td><td><asp:Literal ID="litTopWidth" runat="server" /></td><td runat="server"><asp:Literal ID="litRINGKITTOPTYPE" runat="server" /></td><td><asp:Literal ID="litSecondWidth" runat="server" /></td><td runat="server"><asp:Literal ID="litRINGKITSECTYPE" runat="server" /></td><td><asp:Literal ID="litOilWidth" runat="server" /></td><td runat="server"><asp:Literal ID="litRINGKITOILTYPE" runat="server" /></td></tr></ItemTemplate>
<FooterTemplate></table></FooterTemplate>
</asp:Repeater>
</asp:Panel>
<asp:Panel ID="pnlRingSingleSearch" runat="server">
<asp:Repeater ID="repRingSingleGrid" runat="server" OnItemDataBound="RingDatabinder">
<HeaderTemplate><table><tr><th>Part Number</th><th>Bore</th><th>Top Width</th><th>Top Type</th><th>Second Width</th><th>Second Type</th><th>Oil Width</th><th>Oil Type</th></tr></HeaderTemplate>
<ItemTemplate><tr id="GridRow" runat="server"><td><asp:Literal ID="litItemIdentifier" runat="server" /></td><td><asp:Literal ID="litBoreSize" runat="server" /></td><td><asp:Literal ID="litTopWidth" runat="server" /></td><td runat="server"><asp:Literal ID="litRINGKITTOPTYPE" runat="server" /></td><td><asp:Literal ID="litSecondWidth" runat="server" /></td><td runat="server"><asp:Literal ID="litRINGKITSECTYPE" runat="server" /></td><td><asp:Literal ID="litOilWidth" runat="server" /></td><td runat="server"><asp:Literal ID="litRINGKITOILTYPE" runat="server" /></td></tr></ItemTemplate>
<FooterTemplate></table></FooterTemplate>
</asp:Repeater>
</asp:Panel>
</form>
</asp:Content>
