<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.MoldMaking" Title="Mold Making" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Mold Making</h1>
</asp:Content>
