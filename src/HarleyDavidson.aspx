<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.HarleyDavidson" Title="Harley Davidson" %>
<%@ Register Src="~/SolleVel/UserControls/PSCatalogLinks.ascx" TagPrefix="uc" TagName="PSCatalogLinks" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Harley Davidson</h1>
<uc:PSCatalogLinks ID="HarleyDavidsonCatalogLinks" runat="server" TabTypeID="8" TabIndex="1" />
</asp:Content>
