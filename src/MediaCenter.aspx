<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.MediaCenter" Title="Media Center" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Media Center</h1>
</asp:Content>
