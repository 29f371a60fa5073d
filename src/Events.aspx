<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.Events" Title="Events" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Events</h1>
</asp:Content>
