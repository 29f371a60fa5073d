<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.LatestNews" Title="Latest News" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Latest News</h1>
</asp:Content>
