<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo._Default1" Title="Home" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Home</h1>
</asp:Content>
