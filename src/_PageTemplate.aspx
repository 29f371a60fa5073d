<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages._PageTemplate" Title="Page Template" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Page Template</h1>
</asp:Content>
