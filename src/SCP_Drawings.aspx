<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.SCP_Drawings" Title="SCP Drawings" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>SCP Drawings</h1>
</asp:Content>
