<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.PistonTerminology" Title="Piston Terminology" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Piston Terminology</h1>
</asp:Content>
