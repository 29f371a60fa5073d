<%@ Control Language="VB" Inherits="ZenmeVo.SolleVel.UserControls.PSCatalogLinks" %>
<asp:DataList ID="dgCatalogLinks" runat="server">
<ItemTemplate><a href='<%# Eval("LinkURL") %>'><%# Eval("LinkText") %></a></ItemTemplate>
</asp:DataList>
