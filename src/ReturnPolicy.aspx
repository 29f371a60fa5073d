<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.ReturnPolicy" Title="Return Policy" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Return Policy</h1>
</asp:Content>
