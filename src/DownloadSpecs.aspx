<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.DownloadSpecs" Title="Download Specs" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Download Specs</h1>
<asp:HyperLink ID="DownloadSpecs2" runat="server" />
</asp:Content>
