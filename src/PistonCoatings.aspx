<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.PistonCoatings" Title="Piston Coatings" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Piston Coatings</h1>
</asp:Content>
