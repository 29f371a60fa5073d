<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.PowersportsIndex" Title="Powersports Index" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Powersports Index</h1>
</asp:Content>
