<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.LegalTerms" Title="Legal Terms" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Legal Terms</h1>
</asp:Content>
