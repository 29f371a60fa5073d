<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.AboutUs" Title="About Us" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>About Us</h1>
<form id="form1" runat="server">
<asp:HyperLink ID="Europe" runat="server" />
<asp:HyperLink ID="HyperLink1" runat="server" />
</form>
</asp:Content>
