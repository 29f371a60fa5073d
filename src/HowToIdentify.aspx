<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.HowToIdentify" Title="How To Identify" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>How To Identify</h1>
</asp:Content>
