<%@ Page Language="VB" Inherits="ZenmeVo.SolleVel.WebPages.AdminCustomerSearch" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Customer Search</title></head>
<body>
<form id="frmCustomerSearch" runat="server">
<asp:Label ID="MyError" runat="server" />
<table>
<tr><td>ERP Customer ID:</td><td><asp:TextBox ID="txtERPCustID" runat="server" /></td></tr>
<tr><td>Web User ID:</td><td><asp:TextBox ID="txtWebUserID" runat="server" /></td></tr>
<tr><td>First Name:</td><td><asp:TextBox ID="txtFirstName" runat="server" /></td></tr>
<tr><td>Last Name:</td><td><asp:TextBox ID="txtLastName" runat="server" /></td></tr>
<tr><td>Phone:</td><td><asp:TextBox ID="txtPhoneNo" runat="server" /></td></tr>
<tr><td>Postal Code:</td><td><asp:TextBox ID="txtPostalCode" runat="server" /></td></tr>
<tr><td>Email:</td><td><asp:TextBox ID="txtEmail" runat="server" /></td></tr>
</table>
<asp:Button ID="btnSearch" runat="server" Text="Search" />
<asp:DataGrid ID="dgFindUsers" runat="server" AutoGenerateColumns="false" DataKeyField="CustomerID" OnItemCommand="SelectCustomer">
<Columns>
<asp:ButtonColumn CommandName="Select" Text="Select" />
<asp:BoundColumn HeaderText="User ID" DataField="UserID" />
<asp:BoundColumn HeaderText="First Name" DataField="FirstName" />
<asp:BoundColumn HeaderText="Last Name" DataField="LastName" />
<asp:BoundColumn HeaderText="Phone" DataField="Phone" />
<asp:BoundColumn HeaderText="Postal Code" DataField="PostalCode" />
<asp:BoundColumn HeaderText="Email" DataField="Email" />
<asp:BoundColumn HeaderText="ERP Customer ID" DataField="ERPCustID" />
</Columns>
</asp:DataGrid>
</form>
</body>
</html>
