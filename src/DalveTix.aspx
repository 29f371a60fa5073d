<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.DalveTix" Title="DalveTix" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>DalveTix</h1>
<form id="frmLeftRight" runat="server"></form>
</asp:Content>
