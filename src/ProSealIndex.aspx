<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.ProSealIndex" Title="ProSeal Index" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>ProSeal Index</h1>
</asp:Content>
