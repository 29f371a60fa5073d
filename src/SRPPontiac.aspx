<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.SRPPontiac" Title="SRP Pontiac" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>SRP Pontiac</h1>
</asp:Content>
