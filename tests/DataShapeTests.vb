Imports System.Data.SqlClient
Imports System.Security.Cryptography

''' <summary>
''' Request and answer shapes the cart core does not cover, through the site's own classes on the
''' SQL Server stand-in: parameters left out, bit and scalar answers, errors.
''' </summary>
Public Class DataShapeTests

    Private Shared Function Hash(password As String) As Byte()
        Return SHA1.Create().ComputeHash(Text.Encoding.Unicode.GetBytes(password))
    End Function

    <Fact>
    Public Sub LeftOutParametersTakeTheirDefaultsAndBitsComeBack()
        Dim customers As New Customers
        Dim details As New Customers.CustomerDetails
        Dim userID = "shape" & Guid.NewGuid.ToString("N").Substring(0, 8)
        details.Password = Hash("secret")
        details.FirstName = "Sam"
        details.LastName = "Shape"
        details.Email = userID & "@shape.example"
        details.ApprovedDealer = True
        ' AddressLine1, City, Phone ... are Nothing: the parameters are left out.
        Dim customerID = customers.InsertCustomerDetails(userID, details)
        Assert.True(customerID > 0)
        Dim stored = customers.ReturnCustomerDetails(customerID)
        Assert.True(stored.ApprovedDealer)
        Assert.Equal("", stored.City)
        Assert.Equal(userID, customers.ReturnUserIDFromCustomer(customerID))
    End Sub

    <Fact>
    Public Sub DatabaseErrorReachesTheCallerAsSqlException()
        Dim details As New Customers.CustomerDetails
        details.Email = Guid.NewGuid.ToString("N") & "@shape.example"
        ' No user id: the table refuses the row.
        Dim customers As New Customers
        Assert.Throws(Of SqlException)(Sub() customers.InsertCustomerDetails(Nothing, details))
    End Sub

End Class
