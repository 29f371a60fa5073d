' Adds products or coupons to the visitor's shopping cart and sends the browser to
' ShoppingCart.aspx with a status message in the query string. Page_Load picks one of three paths
' from the request values: a single item or coupon, a multiple-row form, or a quote request. Each
' insert uses a cart id read from the cookie through WebHelpers. If the cart is reported invalid,
' the cookie is expired and the insert is retried once. Results are shown either by writing a
' script that opens the cart page in the parent window or by a server redirect.
Imports System.Data.SqlClient
Imports System.Web
Imports ZenmeVo.SolleVel.BusinessClasses


Public Class AddToCart
    Inherits ZenmeVo.SolleVel.BaseClasses.WebPage


    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Only the single-item path uses this helper, to look up the price before inserting.
        Dim ERPHelper As New ZenmeVo.SolleVel.BusinessClasses.ERPHelper

        Dim jsDataArray(,) As String
        Dim RowNum As Integer
        'This integer will increment +1 every time Another row is found

        Dim CartAddedErrorMessage As String = ""

        Dim ItemPrice As Double = 0

        Try

            ' This placeholder is replaced by a 9x2 array on the multiple-row path.
            ReDim jsDataArray(0, 0)


            ' Runs only when an item or coupon id is present and no quote was submitted. When both
            ' ids are given, the item wins and the coupon is ignored.
            If (WebHelpers.ValueItemID <> "" Or WebHelpers.ValueCouponID <> "") And WebHelpers.ValueQuoteSubmit = "" Then

                Dim oShoppingCart As New ShoppingCart

                Dim cartId As Integer = WebHelpers.ReturnCartIdFromCookie(True)
                Dim zResults As Integer

                If WebHelpers.ValueItemID <> "" Then
                    ItemPrice = ERPHelper.ReturnItemPrice(WebHelpers.ValueItemID)

                    ' An item priced at zero or less is not added. The result is -1, which the
                    ' user sees as "Product Not Found".
                    If ItemPrice <= 0 Then
                        zResults = -1 'Add 2 cart failed due to price
                    Else
                        zResults = oShoppingCart.InsertCartItem(cartId, WebHelpers.ValueItemID, WebHelpers.ValueQuantity, WebHelpers.ValueUnitOption)
                    End If

                    ' Setting a past expiry tells the browser to drop the cart cookie. The helper
                    ' is then asked for a cart id again, and the insert is tried once more with
                    ' that id.
                    If zResults = -2 Then
                        'Cart was Invalid
                        Context.Response.Cookies("JE_CartID").Expires = CDate("1/1/1980")
                        cartId = WebHelpers.ReturnCartIdFromCookie(True)
                        zResults = oShoppingCart.InsertCartItem(cartId, WebHelpers.ValueItemID, WebHelpers.ValueQuantity, WebHelpers.ValueUnitOption)
                    End If

                    ' Any result outside -1 to -6 counts as success; for example, 7 shows the
                    ' "added" message. Both -1 and -6 fall through to "Product Not Found".
                    If Not (zResults = -1 Or zResults = -2 Or zResults = -3 Or zResults = -4 Or zResults = -5 Or zResults = -6) Then
                        ' The '_parent' target loads the cart page into the window that contains
                        ' this page, not into this page itself.
                        Response.Write("<script>window.open('ShoppingCart.aspx?CartItemAdded=Product+Was+Added+To+Your+Cart.','_parent');</script>")

                    ElseIf zResults = -3 Then
                        Response.Write("<script>window.open('ShoppingCart.aspx?CartItemAdded=Item+Sold+In+Singles+Only.++Please+Try+Adding+The+Item+Again.','_parent');</script>")
                    ElseIf zResults = -4 Then
                        Response.Write("<script>window.open('ShoppingCart.aspx?CartItemAdded=Item+Sold+In+Left,+Right+Or+Set+Only.++Please+Try+Adding+The+Item+Again.','_parent');</script>")
                    ElseIf zResults = -5 Then
                        Response.Write("<script>window.open('ShoppingCart.aspx?CartItemAdded=Item+Sold+In+Single+Or+Set+Only.++Please+Try+Adding+The+Item+Again.','_parent');</script>")
                    ElseIf zResults = -2 Then
                        Response.Write("<script>window.open('ShoppingCart.aspx?CartItemAdded=Error+Adding+Item+To+Cart.+Please+Try+Adding+The+Item+Again.','_parent');</script>")
                    Else
                        Response.Write("<script>window.open('ShoppingCart.aspx?CartItemAdded=Product+Not+Found.+Please+Try+Adding+The+Item+Again.','_parent');</script>")
                    End If

                Else

                    zResults = oShoppingCart.InsertCartItemCoupon(cartId, WebHelpers.ValueCouponID)

                    If zResults = -2 Then
                        'Cart Was Invalid
                        Context.Response.Cookies("JE_CartID").Expires = CDate("1/1/1980")
                        cartId = WebHelpers.ReturnCartIdFromCookie(True)
                        zResults = oShoppingCart.InsertCartItemCoupon(cartId, WebHelpers.ValueCouponID)
                    End If

                    If Not (zResults = -1 Or zResults = -2) Then
                        ' Passing False lets the redirect go ahead without ending the request at
                        ' once.
                        Response.Redirect("ShoppingCart.aspx?CartItemAdded=Coupon+Was+Added+To+Your+Cart.", False)
                    ElseIf zResults = -2 Then
                        Response.Redirect("ShoppingCart.aspx?CartItemAdded=Error+Adding+Item+To+Cart.+Please+Try+Adding+The+Item+Again.", False)
                    Else
                        Response.Redirect("ShoppingCart.aspx?CartItemAdded=The+Coupon+Code+You+Entered+Is+Not+Valid.", False)
                    End If

                End If

            Else 'This is for Multiple Add To Cart.

                ' The multiple-add form must post txtMultipleAddToCart=1; otherwise control falls
                ' to the quote or error branches.
                If Request("txtMultipleAddToCart") = "1" Then
                    ReDim jsDataArray(8, 1)
                    RowNum = 0

                    Do
                        ' In VB, + binds tighter than &, so RowNum 0 reads "ItemIDText1". Nine
                        ' rows are read, fields 1 through 9, into indexes 0 to 8.
                        Dim zItemID As String = WebHelpers.SafeCastString(Request("ItemIDText" & RowNum + 1))
                        Dim zQuantity As Integer = WebHelpers.SafeCastInteger(Request("QuantityText" & RowNum + 1))

                        If zItemID.Length > 0 And zQuantity > 0 Then 'Only remember entered rows
                            ' Skipped rows leave their slot as Nothing, which the second loop uses
                            ' to pass over them. The raw request strings are stored and parsed
                            ' again later.
                            jsDataArray(RowNum, 0) = Request("ItemIDText" & RowNum + 1)
                            jsDataArray(RowNum, 1) = Request("QuantityText" & RowNum + 1)
                        End If

                        RowNum += 1

                    Loop While RowNum <= 8
                    Dim oShoppingCart As New ShoppingCart
                    Dim cartId As Integer = WebHelpers.ReturnCartIdFromCookie(True)
                    Dim zResults As Integer
                    Dim zThisItemID As String
                    Dim zThisItemQuantity As Integer

                    RowNum = 0

                    Do
                        'Iterate through the remembered rows and add them to the Cart

                        zThisItemID = jsDataArray(RowNum, 0)
                        zThisItemQuantity = WebHelpers.SafeCastInteger(jsDataArray(RowNum, 1))

                        If Not zThisItemID Is Nothing Then
                            ' Every row is inserted with unit option 2. No invalid-cart retry is
                            ' made on this path.
                            zResults = oShoppingCart.InsertCartItem(cartId, zThisItemID, zThisItemQuantity, 2)

                            ' Results -1 to -6 are listed. For example, failed items A and B
                            ' give "A,B,".
                            If zResults = -1 Or zResults = -2 Or zResults = -3 Or zResults = -4 Or zResults = -5 Or zResults = -6 Then
                                CartAddedErrorMessage = CartAddedErrorMessage & zThisItemID & ","
                            End If
                        End If
                        RowNum += 1
                    Loop While RowNum <= 8
                    ' For example, failed items A and B give "Problem Adding: A,B,", with the
                    ' trailing comma kept.
                    If CartAddedErrorMessage.Length > 0 Then
                        CartAddedErrorMessage = "Problem Adding: " & CartAddedErrorMessage
                    Else
                        CartAddedErrorMessage = "Products Were Added To Your Cart"
                    End If

                    ' The message is URL-encoded for the query string.
                    Response.Redirect("ShoppingCart.aspx?CartItemAdded=" & HttpUtility.UrlEncode(CartAddedErrorMessage), False)

                ElseIf WebHelpers.ValueQuoteSubmit <> "" And WebHelpers.ValueItemID <> "" Then
                    ' Reached when a quote was submitted with an item id. Each value goes through
                    ' ScriptUrlValue before it is placed inside the single-quoted script string.
                    Dim sScript As String = "<script>window.open('ShoppingCart.aspx?QuoteItem=" & ScriptUrlValue(WebHelpers.ValueItemID) & "&QuoteQTY=" & ScriptUrlValue(WebHelpers.ValueQuantity) & "&QuoteUnitOption=" & ScriptUrlValue(WebHelpers.ValueUnitOption) & "','_parent');</script>"
                    Response.Write(sScript)
                Else

                    ' Catch-all for requests that match no path, including a quote without an item
                    ' id.
                    Response.Write("<script>window.open('ShoppingCart.aspx?CartItemAdded=Error...+Please+Try+Adding+The+Item+Again.','_parent');</script>")

                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' URL-encodes first, then escapes for a JavaScript string, so the value can't close the quote
    ''' it sits in. Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Shared Function ScriptUrlValue(ByVal value As Object) As String
        Return HttpUtility.JavaScriptStringEncode(HttpUtility.UrlEncode(Convert.ToString(value)))
    End Function
End Class
