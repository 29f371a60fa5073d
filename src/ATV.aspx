<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.ATV" Title="ATV" %>
<%@ Register Src="~/SolleVel/UserControls/PSCatalogLinks.ascx" TagPrefix="uc" TagName="PSCatalogLinks" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>ATV</h1>
<uc:PSCatalogLinks ID="ArcticCatCatalogLinks" runat="server" TabTypeID="6" TabIndex="1" />
<uc:PSCatalogLinks ID="BombardierCatalogLinks" runat="server" TabTypeID="6" TabIndex="2" />
<uc:PSCatalogLinks ID="HondaCatalogLinks" runat="server" TabTypeID="6" TabIndex="3" />
<uc:PSCatalogLinks ID="JohnDeereCatalogLinks" runat="server" TabTypeID="6" TabIndex="4" />
<uc:PSCatalogLinks ID="KawasakiCatalogLinks" runat="server" TabTypeID="6" TabIndex="5" />
<uc:PSCatalogLinks ID="KTMCatalogLinks" runat="server" TabTypeID="6" TabIndex="6" />
<uc:PSCatalogLinks ID="PolarisCatalogLinks" runat="server" TabTypeID="6" TabIndex="7" />
<uc:PSCatalogLinks ID="SuzukiCatalogLinks" runat="server" TabTypeID="6" TabIndex="8" />
<uc:PSCatalogLinks ID="YamahaCatalogLinks" runat="server" TabTypeID="6" TabIndex="9" />
</asp:Content>
