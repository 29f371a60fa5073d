<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.BaseClasses.WebPage" Title="Forgotten Password" %>
<%@ Register Src="~/SolleVel/WebPages/ForgottenPassword.ascx" TagPrefix="uc" TagName="ForgottenPassword" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Forgotten Password</h1>
<uc:ForgottenPassword ID="ForgottenPassword" runat="server" />
</asp:Content>
