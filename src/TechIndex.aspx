<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.TechIndex" Title="Tech Index" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Tech Index</h1>
</asp:Content>
