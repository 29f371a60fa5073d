<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages._Default" Title="Default" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Default</h1>
</asp:Content>
