<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.OnroadCycle" Title="Onroad Cycle" %>
<%@ Register Src="~/SolleVel/UserControls/PSCatalogLinks.ascx" TagPrefix="uc" TagName="PSCatalogLinks" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Onroad Cycle</h1>
<uc:PSCatalogLinks ID="ApriliaCatalogLinks" runat="server" TabTypeID="4" TabIndex="1" />
<uc:PSCatalogLinks ID="DucatiCatalogLinks" runat="server" TabTypeID="4" TabIndex="2" />
<uc:PSCatalogLinks ID="HondaCatalogLinks" runat="server" TabTypeID="4" TabIndex="3" />
<uc:PSCatalogLinks ID="KawasakiCatalogLinks" runat="server" TabTypeID="4" TabIndex="4" />
<uc:PSCatalogLinks ID="SuzukiCatalogLinks" runat="server" TabTypeID="4" TabIndex="5" />
<uc:PSCatalogLinks ID="TriumphCatalogLinks" runat="server" TabTypeID="4" TabIndex="6" />
<uc:PSCatalogLinks ID="VictoryCatalogLinks" runat="server" TabTypeID="4" TabIndex="7" />
<uc:PSCatalogLinks ID="YamahaCatalogLinks" runat="server" TabTypeID="4" TabIndex="8" />
</asp:Content>
