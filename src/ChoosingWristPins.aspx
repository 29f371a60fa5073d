<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.ChoosingWristPins" Title="Choosing Wrist Pins" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Choosing Wrist Pins</h1>
</asp:Content>
