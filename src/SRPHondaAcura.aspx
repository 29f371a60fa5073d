<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.SRPHondaAcura" Title="SRP Honda Acura" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>SRP Honda Acura</h1>
</asp:Content>
