<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.SRPPROSportCompact" Title="SRP PRO Sport Compact" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>SRP PRO Sport Compact</h1>
</asp:Content>
