Imports System.Data.SqlClient

''' <summary>
''' The cart core through BusinessClasses.ShoppingCart, on the SQL Server stand-in and PostgreSQL.
''' </summary>
Public Class CartCoreTests

    Private Shared Function Lines(cart As ShoppingCart, cartID As Integer) As DataTable
        Return cart.ConvertDataReaderToDataSet(cart.ReturnCartItems(cartID)).Tables(0)
    End Function

    <Fact>
    Public Sub CartLivesFromCreationToDeletion()
        Dim cart As New ShoppingCart
        Dim cartID = cart.InsertCartID()
        Assert.True(cartID > 0)
        Assert.Equal(1, cart.ReturnCartValidity(cartID))

        Dim pistonLine = cart.InsertCartItem(cartID, "PS-4030", 2, 1)
        Assert.True(pistonLine > 0)
        Assert.True(cart.InsertCartItem(cartID, "GK-4000", 1, 0) > 0)
        Assert.Equal(2, cart.ReturnCartItemCount(cartID))
        Dim items = Lines(cart, cartID)
        Assert.Equal({"GK-4000", "PS-4030"}, items.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ItemID")).Trim).OrderBy(Function(s) s).ToArray())

        cart.UpdateCartItemQTY(cartID, pistonLine, 3, 1)
        Assert.Equal(3, CInt(Lines(cart, cartID).Select("ItemID = 'PS-4030'")(0)("Quantity")))

        cart.UpdateCartTotals(cartID)
        Assert.Equal(3D * 89D + 24.95D, cart.ReturnCartDetails(cartID).SubTotal)

        cart.UpdateCartCheckoutStepID(cartID, 2)
        Assert.Equal(2, cart.ReturnCartCheckoutStepID(cartID))

        cart.DeleteCartItem(cartID, pistonLine)
        Assert.Equal(1, cart.ReturnCartItemCount(cartID))

        cart.DeleteCart(cartID)
        Assert.Equal(0, cart.ReturnCartValidity(cartID))
        Assert.Equal(-2, cart.InsertCartItem(cartID, "GK-4000", 1, 1))
    End Sub

    <Theory>
    <InlineData("NO-SUCH-ITEM", 1, -1)>
    <InlineData("PK-3800", 1, -6)>
    <InlineData("GK-4000", 3, -3)>
    <InlineData("RA-1550L", 1, -4)>
    <InlineData("PS-4030", 3, -5)>
    Public Sub InsertCartItemRefusesWithTheCodeAddToCartReads(itemID As String, unitOption As Integer, code As Integer)
        Dim cart As New ShoppingCart
        Dim cartID = cart.InsertCartID()
        Assert.Equal(code, cart.InsertCartItem(cartID, itemID, 1, unitOption))
        Assert.Equal(0, cart.ReturnCartItemCount(cartID))
    End Sub

    <Fact>
    Public Sub ParameterizedTextFindsActiveItemsByPrefix()
        Assert.Equal({"PS-4030"}, AddtoCart2.GetItems("PS-40"))
        Assert.Empty(AddtoCart2.GetItems("PK-38"))
    End Sub

End Class
