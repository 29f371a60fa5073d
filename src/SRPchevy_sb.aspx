<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.SRPchevy_sb" Title="SRP Chevy SB" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>SRP Chevy SB</h1>
</asp:Content>
