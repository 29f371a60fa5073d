<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.SportCompactIndex" Title="Sport Compact Index" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Sport Compact Index</h1>
</asp:Content>
