<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.WaterSnow" Title="Water Snow" %>
<%@ Register Src="~/SolleVel/UserControls/PSCatalogLinks.ascx" TagPrefix="uc" TagName="PSCatalogLinks" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Water Snow</h1>
<uc:PSCatalogLinks ID="KawasakiCatalogLinks" runat="server" TabTypeID="7" TabIndex="1" />
<uc:PSCatalogLinks ID="SeaDooCatalogLinks" runat="server" TabTypeID="7" TabIndex="2" />
<uc:PSCatalogLinks ID="YamahaCatalogLinks" runat="server" TabTypeID="7" TabIndex="3" />
<uc:PSCatalogLinks ID="SkiDooCatalogLinks" runat="server" TabTypeID="7" TabIndex="4" />
</asp:Content>
