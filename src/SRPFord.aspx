<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.SRPFord" Title="SRP Ford" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>SRP Ford</h1>
</asp:Content>
