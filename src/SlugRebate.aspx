<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.SlugRebate" Title="Slug Rebate" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Slug Rebate</h1>
</asp:Content>
