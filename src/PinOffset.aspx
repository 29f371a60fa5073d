<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.PinOffset" Title="Pin Offset" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Pin Offset</h1>
</asp:Content>
