<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.FAQ" Title="FAQ" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>FAQ</h1>
</asp:Content>
