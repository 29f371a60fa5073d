<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo._default" Title="Default" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Default</h1>
<form id="form1" runat="server"></form>
</asp:Content>
