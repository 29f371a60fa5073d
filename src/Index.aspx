<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.Index" Title="Index" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Index</h1>
</asp:Content>
