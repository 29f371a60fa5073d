<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.ContactUs" Title="Contact Us" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Contact Us</h1>
</asp:Content>
