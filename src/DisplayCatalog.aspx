<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.DisplayCatalog" %>
<asp:Content ContentPlaceHolderID="head" runat="server">
<asp:Literal ID="litDescription" runat="server" />
<asp:Literal ID="litKeywords" runat="server" />
</asp:Content>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<form id="frmPSCatalogSelect" runat="server">
<asp:Literal ID="litBanner" runat="server" />
<asp:PlaceHolder ID="plcAutoMenu" runat="server" Visible="false"><asp:Literal ID="litAutoTabStart" runat="server" /><a href="/Index.aspx">Index</a><asp:Literal ID="litAutoTabEnd" runat="server" /></asp:PlaceHolder>
<asp:PlaceHolder ID="plcSportCompactMenu" runat="server" Visible="false"><asp:Literal ID="litSportCompactTabStart" runat="server" /><a href="/SportCompactIndex.aspx">Sport Compact Index</a><asp:Literal ID="litSportCompactTabEnd" runat="server" /></asp:PlaceHolder>
<asp:PlaceHolder ID="plcSportCompactEUMenu" runat="server" Visible="false"><asp:Literal ID="litSportCompactEUTabStart" runat="server" /><a href="/SportCompactIndex.aspx">Sport Compact Index</a><asp:Literal ID="litSportCompactEUTabEnd" runat="server" /></asp:PlaceHolder>
<asp:PlaceHolder ID="plcSportStreetMenu" runat="server" Visible="false"><asp:Literal ID="litSportStreetTabStart" runat="server" /><a href="/PowersportsIndex.aspx">Powersports Index</a> | <a href="/OnroadCycle.aspx">Onroad Cycle</a><asp:Literal ID="litSportStreetTabEnd" runat="server" /></asp:PlaceHolder>
<asp:PlaceHolder ID="plcSportOffroadMenu" runat="server" Visible="false"><asp:Literal ID="litSportOffroadTabStart" runat="server" /><a href="/PowersportsIndex.aspx">Powersports Index</a> | <a href="/OffroadCycle.aspx">Offroad Cycle</a><asp:Literal ID="litSportOffroadTabEnd" runat="server" /></asp:PlaceHolder>
<asp:PlaceHolder ID="plcSportATVMenu" runat="server" Visible="false"><asp:Literal ID="litSportATVTabStart" runat="server" /><a href="/PowersportsIndex.aspx">Powersports Index</a> | <a href="/ATV.aspx">ATV</a><asp:Literal ID="litSportATVTabEnd" runat="server" /></asp:PlaceHolder>
<asp:PlaceHolder ID="plcSportWaterSnowMenu" runat="server" Visible="false"><asp:Literal ID="litSportWaterSnowTabStart" runat="server" /><a href="/PowersportsIndex.aspx">Powersports Index</a> | <a href="/WaterSnow.aspx">Water Snow</a><asp:Literal ID="litSportWaterSnowTabEnd" runat="server" /></asp:PlaceHolder>
<asp:PlaceHolder ID="plcSportHarleyMenu" runat="server" Visible="false"><asp:Literal ID="litSportHarleyTabStart" runat="server" /><a href="/PowersportsIndex.aspx">Powersports Index</a> | <a href="/HarleyDavidson.aspx">Harley Davidson</a><asp:Literal ID="litSportHarleyTabEnd" runat="server" /></asp:PlaceHolder>
<asp:PlaceHolder ID="plcSRPMenu" runat="server" Visible="false"><asp:Literal ID="litSRPTabStart" runat="server" /><a href="/SRPchevy_sb.aspx">SRP Chevy SB</a> | <a href="/SRPchevy_bb.aspx">SRP Chevy BB</a> | <a href="/SRPFord.aspx">SRP Ford</a> | <a href="/SRPHondaAcura.aspx">SRP Honda Acura</a> | <a href="/SRPMopar.aspx">SRP Mopar</a> | <a href="/SRPPontiac.aspx">SRP Pontiac</a><asp:Literal ID="litSRPTabEnd" runat="server" /></asp:PlaceHolder>
<asp:PlaceHolder ID="plcSRPPROMenu" runat="server" Visible="false"><asp:Literal ID="litSRPPROTabStart" runat="server" /><a href="/SRPPROAutomotive.aspx">SRP PRO Automotive</a> | <a href="/SRPPROSportCompact.aspx">SRP PRO Sport Compact</a><asp:Literal ID="litSRPPROTabEnd" runat="server" /></asp:PlaceHolder>
<asp:Image ID="imgTabImage" runat="server" />
<asp:PlaceHolder ID="plcPSCatalogList" runat="server" Visible="false">
<asp:DropDownList ID="ddlCatalogList" runat="server" AutoPostBack="true" DataTextField="LinkText" DataValueField="LinkURL" />
</asp:PlaceHolder>
<asp:PlaceHolder ID="plcCatalogLinks" runat="server" Visible="false">
<asp:DataList ID="dgCatalogLinks" runat="server" RepeatColumns="2">
<ItemTemplate><a href='<%# Eval("LinkURL") %>'><%# Eval("LinkText") %></a></ItemTemplate>
</asp:DataList>
</asp:PlaceHolder>
<h1><asp:Literal ID="litGroupName" runat="server" /></h1>
<p><asp:Literal ID="litGroupDescription" runat="server" /></p>
<asp:Image ID="imgGroupImage" runat="server" ImageUrl="/Images/Catalogs/no-je.jpg" />
<asp:Label ID="lblGridTypeID" runat="server" Visible="false" />
<asp:DataList ID="ParentData" runat="server">
<ItemTemplate>
<h2><%# Eval("GroupName") %></h2>
<p><%# Eval("GroupDescription") %></p>
<asp:PlaceHolder ID="plcGeneralGrid" runat="server" Visible="false"><asp:Repeater ID="repGeneralGrid" runat="server" OnItemDataBound="repCatalogGrid_ItemDataBound" DataSource='<%# CType(Container.DataItem, DataRowView).Row.GetChildRows("CatalogGrid") %>'>
<HeaderTemplate><table><tr><th>Part Number</th><th>Bore</th><th>Stroke</th><th>Rod Length</th><th>Comp. Height</th><th>Block Height</th><th>Comp. Ratio</th><th>Ring Set</th><th>Wrist Pin</th><th>Circlip</th><th>Gasket</th></tr></HeaderTemplate>
<ItemTemplate><tr id="GridRow" runat="server"><td><asp:Literal ID="litItemIdentifier" runat="server" /></td><td><asp:Literal ID="litBore" runat="server" /></td><td><asp:Literal ID="litStroke" runat="server" /></td><td><asp:Literal ID="litRodLength" runat="server" /></td><td><asp:Literal ID="litCompressionHeight" runat="server" /></td><td><asp:Literal ID="litBlockHeight" runat="server" /></td><td><asp:Literal ID="litCompressionRatio" runat="server" /></td><td><asp:Literal ID="litRingSetPartNo" runat="server" /></td><td><asp:Literal ID="litWristPinPartNo" runat="server" /></td><td><asp:Literal ID="litCirclipPartNo" runat="server" /></td><td><asp:Literal ID="litGasketPartNo" runat="server" /></td></tr></ItemTemplate>
<FooterTemplate></table></FooterTemplate>
</asp:Repeater></asp:PlaceHolder>
<asp:PlaceHolder ID="plcMoparTopFuelBlownGrid" runat="server" Visible="false"><asp:Repeater ID="repMoparTopFuelBlownGrid" runat="server" OnItemDataBound="repCatalogGrid_ItemDataBound" DataSource='<%# CType(Container.DataItem, DataRowView).Row.GetChildRows("CatalogGrid") %>'>
<HeaderTemplate><table><tr><th>Part Number</th><th>Bore</th><th>Stroke</th><th>Rod Length</th><th>Comp. Height</th><th>Block Height</th><th>Ring Set</th><th>Wrist Pin</th><th>Sleeve</th></tr></HeaderTemplate>
<ItemTemplate><tr id="GridRow" runat="server"><td><asp:Literal ID="litItemIdentifier" runat="server" /></td><td><asp:Literal ID="litBore" runat="server" /></td><td><asp:Literal ID="litStroke" runat="server" /></td><td><asp:Literal ID="litRodLength" runat="server" /></td><td><asp:Literal ID="litCompressionHeight" runat="server" /></td><td><asp:Literal ID="litBlockHeight" runat="server" /></td><td><asp:Literal ID="litRingSetPartNo" runat="server" /></td><td><asp:Literal ID="litWristPinPartNo" runat="server" /></td><td><asp:Literal ID="litSleevePartNo" runat="server" /></td></tr></ItemTemplate>
<FooterTemplate></table></FooterTemplate>
</asp:Repeater></asp:PlaceHolder>
<asp:PlaceHolder ID="plcNHRAAutoGrid" runat="server" Visible="false"><asp:Repeater ID="repNHRAAutoGrid" runat="server" OnItemDataBound="repCatalogGrid_ItemDataBound" DataSource='<%# CType(Container.DataItem, DataRowView).Row.GetChildRows("CatalogGrid") %>'>
<HeaderTemplate><table><tr><th>Part Number</th><th>Bore</th><th>Stroke</th><th>Rod Length</th><th>Comp. Height</th><th>Block Height</th><th>Comp. Ratio</th><th>Ring Set</th><th>Wrist Pin</th><th>Circlip</th></tr></HeaderTemplate>
<ItemTemplate><tr id="GridRow" runat="server"><td><asp:Literal ID="litItemIdentifier" runat="server" /></td><td><asp:Literal ID="litBore" runat="server" /></td><td><asp:Literal ID="litStroke" runat="server" /></td><td><asp:Literal ID="litRodLength" runat="server" /></td><td><asp:Literal ID="litCompressionHeight" runat="server" /></td><td><asp:Literal ID="litBlockHeight" runat="server" /></td><td><asp:Literal ID="litCompressionRatio" runat="server" /></td><td><asp:Literal ID="litRingSetPartNo" runat="server" /></td><td><asp:Literal ID="litWristPinPartNo" runat="server" /></td><td><asp:Literal ID="litCirclipPartNo" runat="server" /></td></tr></ItemTemplate>
<FooterTemplate></table></FooterTemplate>
</asp:Repeater></asp:PlaceHolder>
<asp:PlaceHolder ID="plcPorscheGrid" runat="server" Visible="false"><asp:Repeater ID="repPorscheGrid" runat="server" OnItemDataBound="repCatalogGrid_ItemDataBound" DataSource='<%# CType(Container.DataItem, DataRowView).Row.GetChildRows("CatalogGrid") %>'>
<HeaderTemplate><table><tr><th>Part Number</th><th>Bore</th><th>Stroke</th><th>Rod Length</th><th>Comp. Height</th><th>Comp. Ratio</th><th>Wrist Pin</th><th>Sleeve</th><th>Gasket</th></tr></HeaderTemplate>
<ItemTemplate><tr id="GridRow" runat="server"><td><asp:Literal ID="litItemIdentifier" runat="server" /></td><td><asp:Literal ID="litBore" runat="server" /></td><td><asp:Literal ID="litStroke" runat="server" /></td><td><asp:Literal ID="litRodLength" runat="server" /></td><td><asp:Literal ID="litCompressionHeight" runat="server" /></td><td><asp:Literal ID="litCompressionRatio" runat="server" /></td><td><asp:Literal ID="litWristPinPartNo" runat="server" /></td><td><asp:Literal ID="litSleevePartNo" runat="server" /></td><td><asp:Literal ID="litGasketPartNo" runat="server" /></td></tr></ItemTemplate>
<FooterTemplate></table></FooterTemplate>
</asp:Repeater></asp:PlaceHolder>
<asp:PlaceHolder ID="plcSportCompact" runat="server" Visible="false"><asp:Repeater ID="repSportCompactGrid" runat="server" OnItemDataBound="repCatalogGrid_ItemDataBound" DataSource='<%# CType(Container.DataItem, DataRowView).Row.GetChildRows("CatalogGrid") %>'>
<HeaderTemplate><table><tr><th>Part Number</th><th>Bore</th><th>Stroke</th><th>Rod Length</th><th>Comp. Height</th><th>Block Height</th><th>Comp. Ratio</th><th>Ring Set</th><th>Wrist Pin</th></tr></HeaderTemplate>
<ItemTemplate><tr id="GridRow" runat="server"><td><asp:Literal ID="litItemIdentifier" runat="server" /></td><td><asp:Literal ID="litBore" runat="server" /></td><td><asp:Literal ID="litStroke" runat="server" /></td><td><asp:Literal ID="litRodLength" runat="server" /></td><td><asp:Literal ID="litCompressionHeight" runat="server" /></td><td><asp:Literal ID="litBlockHeight" runat="server" /></td><td><asp:Literal ID="litCompressionRatio" runat="server" /></td><td><asp:Literal ID="litRingSetPartNo" runat="server" /></td><td><asp:Literal ID="litWristPinPartNo" runat="server" /></td></tr></ItemTemplate>
<FooterTemplate></table></FooterTemplate>
</asp:Repeater></asp:PlaceHolder>
<asp:PlaceHolder ID="plcPowersports" runat="server" Visible="false"><asp:Repeater ID="repPowersportsGrid" runat="server" OnItemDataBound="repCatalogGrid_ItemDataBound" DataSource='<%# CType(Container.DataItem, DataRowView).Row.GetChildRows("CatalogGrid") %>'>
<HeaderTemplate><table><tr><th>Part Number</th><th>Bore</th><th>Stroke</th><th>Comp. Ratio</th><th>Ring Set</th><th>Wrist Pin</th><th>Circlip</th><th>Gasket</th></tr></HeaderTemplate>
<ItemTemplate><tr id="GridRow" runat="server"><td><asp:Literal ID="litItemIdentifier" runat="server" /></td><td><asp:Literal ID="litBore" runat="server" /></td><td><asp:Literal ID="litStroke" runat="server" /></td><td><asp:Literal ID="litCompressionRatio" runat="server" /></td><td><asp:Literal ID="litRingSetPartNo" runat="server" /></td><td><asp:Literal ID="litWristPinPartNo" runat="server" /></td><td><asp:Literal ID="litCirclipPartNo" runat="server" /></td><td><asp:Literal ID="litGasketPartNo" runat="server" /></td></tr></ItemTemplate>
<FooterTemplate></table></FooterTemplate>
</asp:Repeater></asp:PlaceHolder>
<asp:PlaceHolder ID="plcToolbox" runat="server" Visible="false">
<h3>Tools</h3>
<asp:PlaceHolder ID="plcToolRow1" runat="server" Visible="false"><div><%# Eval("ToolText1") %></div></asp:PlaceHolder>
<asp:PlaceHolder ID="plcToolRow2" runat="server" Visible="false"><div><%# Eval("ToolText2") %></div></asp:PlaceHolder>
<asp:PlaceHolder ID="plcToolRow3" runat="server" Visible="false"><div><%# Eval("ToolText3") %></div></asp:PlaceHolder>
</asp:PlaceHolder>
</ItemTemplate>
</asp:DataList>
</form>
</asp:Content>
