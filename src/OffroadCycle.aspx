<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.OffroadCycle" Title="Offroad Cycle" %>
<%@ Register Src="~/SolleVel/UserControls/PSCatalogLinks.ascx" TagPrefix="uc" TagName="PSCatalogLinks" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Offroad Cycle</h1>
<uc:PSCatalogLinks ID="GasGasCatalogLinks" runat="server" TabTypeID="5" TabIndex="1" />
<uc:PSCatalogLinks ID="CatalogLinks2" runat="server" TabTypeID="5" TabIndex="2" />
<uc:PSCatalogLinks ID="HusabergCatalogLinks" runat="server" TabTypeID="5" TabIndex="3" />
<uc:PSCatalogLinks ID="HusqvarnaCatalogLinks" runat="server" TabTypeID="5" TabIndex="4" />
<uc:PSCatalogLinks ID="KawasakiCatalogLinks" runat="server" TabTypeID="5" TabIndex="5" />
<uc:PSCatalogLinks ID="KTMCatalogLinks" runat="server" TabTypeID="5" TabIndex="6" />
<uc:PSCatalogLinks ID="SuzukiCatalogLinks" runat="server" TabTypeID="5" TabIndex="7" />
<uc:PSCatalogLinks ID="YamahaCatalogLinks" runat="server" TabTypeID="5" TabIndex="8" />
</asp:Content>
