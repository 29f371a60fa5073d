' Stores and reads one web shopping cart through SQL Server stored procedures, and at two points
' reprices or readdresses it from outside services. Almost every method follows the same sequence
' on the inherited data layer: CreateCommand names the procedure, AddParameter adds its inputs,
' and RunCommand runs it, with an OutputType that picks a return value, a scalar, a reader or no
' result. UpdateCartDetailsFromERP reads the current cart details, fetches the dealer's addresses
' from the pmiws web service and writes them back in a single update. UpdateCartWithDealerPrices
' reads the cart items and prices each one through a WCF service. Each item then either gets its
' new price or is removed from the cart. CartDetails carries the header, address, payment and
' totals fields between ReturnCartDetails and the two procedures that update cart details.
Imports System.Data.SqlClient

Namespace SolleVel.BusinessClasses
    ''' <summary>
    ''' The command being built is held on the instance from CreateCommand until RunCommand. Some
    ''' calls that need their own command while another is being prepared or looped over go through
    ''' a second ShoppingCart instance instead of Me: ReturnCartDetails in UpdateCartDetailsFromERP,
    ''' and DeleteCartItem in UpdateCartWithDealerPrices.
    ''' </summary>
    Public Class ShoppingCart
        Inherits SolleVel.BaseClasses.DataLayer

#Region "Insert Procedures"

#Region "InsertCartID"

        ' Summary:
        '     This function inserts a Cart by running the spwcCartInsertCartID
        '     stored procedure.
        ' Returns:
        '     (int) : The CartID value for the Cart record just created
        ' Throws:
        '     Exception
        '
        ' Remarks:
        '     This method calls the following database objects:
        '       spwcCartInsertCartID
        '      
        Public Function InsertCartID() As Integer

            ' Takes no input, so each call asks the procedure for a new cart and hands back the
            ' procedure's return value as the cart ID.
            Try

                ' create an instance of the Command object
                Me.CreateCommand("spwcCartInsertCartID")
                ' execute the stored procedure and return the new ID
                Return CInt(Me.RunCommand(OutputType.ReturnValue))

            Catch ex As Exception

                ' Every method in this class catches an exception only to throw it again, so
                ' database and service failures always reach the caller.
                Throw ex

            End Try

        End Function

#End Region

#Region "InsertCartItem"

        ' Summary:
        '     This function inserts a CartItem by running the spwcCartInsertCartItem
        '     stored procedure.
        ' Parameters:
        '    cartID
        '
        Public Function InsertCartItem(ByVal cartID As Integer, ByVal itemID As String, ByVal quantity As Integer, ByVal unitOption As Integer) As Integer

            Try
                ' A quantity of 0 is stored as 1, so adding an item always adds at least one.
                ' Negative quantities are not changed here and go to the procedure as they are.
                If quantity = 0 Then quantity = 1
                ' A unit option of 0 means the caller did not choose one, and it becomes 1.
                ' UpdateCartItemQTY does not apply this default, and in ReturnItemQuote only the
                ' value 2 changes the price.
                If unitOption = 0 Then unitOption = 1   ' default unit option
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartInsertCartItem")
                ' add parameters for the stored procedure
                Me.AddParameter("CartID", cartID)
                ' ItemID is a string key here, while cart rows are updated and deleted by the
                ' integer CartItemID.
                Me.AddParameter("ItemID", itemID)
                Me.AddParameter("Quantity", quantity)
                Me.AddParameter("UnitOption", unitOption)
                ' execute the stored procedure and return the new ID
                Return CInt(Me.RunCommand(OutputType.ReturnValue))

            Catch ex As Exception

                Throw ex

            End Try

        End Function

#End Region

#Region "InsertCartItemLostSale"

        ' Summary:
        '     This function inserts a CartItem that represents an item that was
        '     scanned but doesn't exist on the database.  It runs the spwcCartInsertCartItemLostSale
        '     stored procedure.
        ' Parameters:
        '    cartID
        '
        Public Function InsertCartItemLostSale(ByVal cartID As Integer, ByVal itemID As String, ByVal quantity As Integer, ByVal itemPlacedID As String) As Integer

            ' Unlike InsertCartItem, this method does not change the quantity, so 0 or a negative
            ' value reaches the procedure as given. The itemPlacedID string goes in alongside it.
            Try

                ' create an instance of the Command object
                Me.CreateCommand("spwcCartInsertCartItemLostSale")
                ' add parameters for the stored procedure
                Me.AddParameter("CartID", cartID)
                Me.AddParameter("ItemID", itemID)
                Me.AddParameter("Quantity", quantity)
                Me.AddParameter("ItemPlacedID", itemPlacedID)
                ' execute the stored procedure and return the new ID
                Return CInt(Me.RunCommand(OutputType.ReturnValue))

            Catch ex As Exception

                Throw ex

            End Try

        End Function

#End Region

#Region "InsertCartItemCoupon"

        ' Summary:
        '     This function inserts a coupon into the cart by running the spwcCartInsertCartItemCoupon
        '     stored procedure.
        ' Parameters:
        '    cartID
        '
        Public Function InsertCartItemCoupon(ByVal cartID As Integer, ByVal couponID As String) As Integer

            ' The coupon is added as a cart line by its string ID, and the procedure's return
            ' value comes back to the caller.
            Try

                ' create an instance of the Command object
                Me.CreateCommand("spwcCartInsertCartItemCoupon")
                ' add parameters for the stored procedure
                Me.AddParameter("CartID", cartID)
                Me.AddParameter("CouponID", couponID)
                ' execute the stored procedure and return the new ID
                Return CInt(Me.RunCommand(OutputType.ReturnValue))

            Catch ex As Exception

                Throw ex

            End Try

        End Function

#End Region

#End Region

#Region "Update Procedures"

#Region "UpdateCartShipMethodID"

        ''' <summary>
        ''' Runs with IgnoreRows, so the caller gets no confirmation that a cart row matched. The
        ''' ship cost is passed in by the caller rather than calculated here.
        ''' </summary>
        Public Sub UpdateCartShipMethodID(ByVal cartID As Integer, ByVal shipMethodID As Integer, ByVal shipComplete As Boolean, ByVal shipCost As Decimal)
            Try
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartUpdateCartShipMethodID")
                ' add parameters for the stored procedure
                Me.AddParameter("CartID", cartID)
                Me.AddParameter("ShipMethodID", shipMethodID)
                Me.AddParameter("ShipComplete", shipComplete)
                Me.AddParameter("ShipCost", shipCost)
                ' execute the stored procedure
                Me.RunCommand(OutputType.IgnoreRows)

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

#End Region

#Region "UpdateCartItemPriceFromERP"
    
        ''' <summary>
        ''' Sets the single-unit price for every line of this cart that matches itemID, since the
        ''' procedure is given no CartItemID. UpdateCartWithDealerPrices calls this for each item it
        ''' can price.
        ''' </summary>
        Public Sub UpdateCartItemPriceFromERP(ByVal cartID As Integer, ByVal itemID As String, ByVal itemSingleUnitPrice As Decimal)
            Try
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartUpdateCartItemPriceFromERP")
                ' add parameters for the stored procedure
                Me.AddParameter("CartID", cartID)
                Me.AddParameter("ItemID", itemID)
                Me.AddParameter("ItemSingleUnitPrice", itemSingleUnitPrice)
                ' execute the stored procedure
                Me.RunCommand(OutputType.IgnoreRows)

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

#End Region

#Region "UpdateCartItemQTY"

        ' Summary:
        '     This procedure runs the spwcCartUpdateCartItemQTY stored procedure.
        Public Sub UpdateCartItemQTY(ByVal cartID As Integer, ByVal cartItemID As Integer, ByVal quantity As Integer, ByVal unitOption As Integer)

            Try

                ' Negative quantities are raised to 0 rather than rejected, so a quantity of -3 is
                ' saved as 0. This method does not delete the line itself. The unit option is
                ' passed through with no default.
                If quantity < 0 Then quantity = 0   ' do not allow negative quantities
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartUpdateCartItemQTY")
                ' add parameters for the stored procedure
                Me.AddParameter("CartID", cartID)
                Me.AddParameter("CartItemID", cartItemID)
                Me.AddParameter("Quantity", quantity)
                Me.AddParameter("UnitOption", unitOption)
                ' execute the stored procedure
                Me.RunCommand(OutputType.IgnoreRows)

            Catch ex As Exception

                Throw ex

            End Try

        End Sub

#End Region

#Region "UpdateCartTotals"

        ''' <summary>
        ''' Takes only the cart ID, so the procedure works the totals out from the data it already
        ''' holds for the cart.
        ''' </summary>
        Public Sub UpdateCartTotals(ByVal cartID As Integer)
            Try
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartUpdateCartTotals")
                ' add parameters for the stored procedure
                Me.AddParameter("CartID", cartID)
                ' execute the stored procedure
                Me.RunCommand(OutputType.IgnoreRows)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

#End Region

#Region "UpdateCartDetailsFromERP"

        ''' <summary>
        ''' Fills the cart's bill-to fields, and the ship-to fields when a separate ship address is
        ''' chosen, from the customer data returned by the pmiws service. It then saves them through
        ''' the same procedure that UpdateCartDetailsFromCheckout uses. A shipERPAddrID of 1 means
        ''' ship to the billing address.
        ''' </summary>
        Public Sub UpdateCartDetailsFromERP(ByVal cartID As Integer, ByVal erpCustID As String, _
                            ByVal customerID As Integer, ByVal email As String, ByVal poNumber As String, _
                            ByVal billERPAddrID As Integer, ByVal shipERPAddrID As Integer)
            Try

                ' The current cart details are read first, through a separate instance, so the
                ' Else branch below can write the cart's existing ship-to values back unchanged.
                Dim myShoppingCart As New ShoppingCart
                Dim myShoppingCartDetails As ShoppingCart.CartDetails
                myShoppingCartDetails = myShoppingCart.ReturnCartDetails(cartID)
                'To retain the existing ship-to values while updating dealer from erp

                Dim dsShipToInfo As DataSet
                Dim pmiws As New PMIWSRef.PMIWS
                Dim authentication As New PMIWSRef.AuthHeaderVB
                Dim billCompany As String
                Dim billStateProvinceID As Integer
                Dim billCountryID As Integer
                Dim shipCompany As String
                Dim shipStateProvinceID As Integer
                Dim shipCountryID As Integer
                ' define webservice authentication token
                pmiws.Credentials = System.Net.CredentialCache.DefaultCredentials
                ' The service user name and password come from WebHelpers and are sent in the SOAP
                ' auth header. Windows default credentials are also set on the proxy.
                authentication.Username = Me.WebHelpers.ReturnPMIWebServiceUN()
                authentication.Password = Me.WebHelpers.ReturnPMIWebServicePW()
                pmiws.AuthHeaderVBValue = authentication

                ' The value 1 is sent to the service as 0, so no separate ship address is asked
                ' for in that case. Only row 0 of table 0 in the result is read below, so an empty
                ' result raises an exception that reaches the caller.
                dsShipToInfo = pmiws.ReturnERPCustomerInfoNew(erpCustID, billERPAddrID, Me.WebHelpers.SafeCastInteger(IIf(shipERPAddrID = 1, 0, shipERPAddrID)))
                ' The default bill and ship address names are later split into first and last
                ' names.
                billCompany = Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltBillAddrName"))
                shipCompany = Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltShipAddrName"))

                ' These lookups each create and run their own command on Me, so they are all done
                ' before the update command is created below.
                billStateProvinceID = ReturnStateProvinceID(Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltBillState")))
                shipStateProvinceID = ReturnStateProvinceID(Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltShipState")))
                billCountryID = ReturnCountryID(Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltBillCountry")))
                shipCountryID = ReturnCountryID(Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltShipCountry")))

                ' create an instance of the Command object
                Me.CreateCommand("spwcCartUpdateCartDetailsFromCheckout")
                ' add parameters for the stored procedure

                Me.AddParameter("CartID", cartID)
                Me.AddParameter("CustomerID", customerID)
                Me.AddParameter("BillERPAddrID", billERPAddrID)
                Me.AddParameter("BillEmail", email)
                ' InStr gives the 1-based position of the first space, or 0 when there is none.
                ' For "Acme Supply Co", InStr is 5 and Left(…, 5).Trim gives "Acme". With no
                ' space, Left(…, 0) gives an empty first name.
                Me.AddParameter("BillFirstName", Left(billCompany, InStr(billCompany, " ")).Trim)
                ' Takes everything after the first space. For "Acme Supply Co", the length is 14
                ' and 14 - 5 = 9, so this gives "Supply Co". With no space, Right takes the whole
                ' length, so the full name becomes the last name.
                Me.AddParameter("BillLastName", Right(billCompany, billCompany.Length - InStr(billCompany, " ")).Trim)
                Me.AddParameter("BillAddressLine1", Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltBillAddrLine1")).Trim)
                Me.AddParameter("BillAddressLine2", (Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltBillAddrLine2")).Trim & " " & _
                                Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltBillAddrLine3")).Trim & " " & _
                                Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltBillAddrLine4")).Trim & " " & _
                                Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltBillAddrLine5"))).Trim)
                Me.AddParameter("BillCity", Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltBillCity")))
                Me.AddParameter("BillStateProvinceID", billStateProvinceID)
                Me.AddParameter("BillPostalCode", Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltBillPostalCode")))
                Me.AddParameter("BillCountryID", billCountryID)
                ' The county is always set to 0 for addresses loaded from the ERP service.
                Me.AddParameter("BillCountyID", 0)
                Me.AddParameter("BillPhone", Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltBillPhone")))

                ' The ship-to fields come from the service only when a separate ship address is
                ' chosen. Otherwise they are copied from the cart's current values.
                If Not shipERPAddrID = 1 Then
                    'If shipping address isn't billing address
                    Me.AddParameter("ShipERPAddrID", shipERPAddrID)
                    Me.AddParameter("ShipEmail", email)
                    Me.AddParameter("ShipFirstName", Left(shipCompany, InStr(shipCompany, " ")).Trim)
                    Me.AddParameter("ShipLastName", Right(shipCompany, shipCompany.Length - InStr(shipCompany, " ")).Trim)
                    Me.AddParameter("ShipAddressLine1", Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltShipAddrLine1")).Trim)
                    Me.AddParameter("ShipAddressLine2", (Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltShipAddrLine2")).Trim & " " & _
                        Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltShipAddrLine3")).Trim & " " & _
                        Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltShipAddrLine4")).Trim & " " & _
                        Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltShipAddrLine5"))).Trim)
                    Me.AddParameter("ShipCity", Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltShipCity")))
                    Me.AddParameter("ShipStateProvinceID", shipStateProvinceID)
                    Me.AddParameter("ShipPostalCode", Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltShipPostalCode")))
                    Me.AddParameter("ShipCountryID", shipCountryID)
                    Me.AddParameter("ShipCountyID", 0)
                    Me.AddParameter("ShipPhone", Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("dfltShipPhone")))
                Else
                    ' if the billing and shipping addresses are the same get the email address, name, and get the address info from the existing Cart Details
                    'don't want to mess up verification of billing email address so cart is still tied to user account if this is set to a new billing location
                    Me.AddParameter("ShipERPAddrID", shipERPAddrID)
                    ' The ship email is kept from the cart and not replaced with the new bill
                    ' email, so the cart's link to its account is unchanged when the billing
                    ' location changes.
                    Me.AddParameter("ShipEmail", myShoppingCartDetails.ShipEmail)
                    Me.AddParameter("ShipFirstName", myShoppingCartDetails.ShipFirstName)
                    Me.AddParameter("ShipLastName", myShoppingCartDetails.ShipLastName)
                    Me.AddParameter("ShipAddressLine1", myShoppingCartDetails.ShipAddressLine1)
                    Me.AddParameter("ShipAddressLine2", myShoppingCartDetails.ShipAddressLine2)
                    Me.AddParameter("ShipCity", myShoppingCartDetails.ShipCity)
                    Me.AddParameter("ShipStateProvinceID", myShoppingCartDetails.ShipStateProvinceID)
                    Me.AddParameter("ShipPostalCode", myShoppingCartDetails.ShipPostalCode)
                    Me.AddParameter("ShipCountryID", myShoppingCartDetails.ShipCountryID)
                    Me.AddParameter("ShipCountyID", 0)
                    Me.AddParameter("ShipPhone", myShoppingCartDetails.ShipPhone)
                End If

                ' These values are passed on as strings taken straight from the service row.
                ' UpdateCartDetailsFromCheckout passes integers to the same parameters.
                Me.AddParameter("MASCreditLimitUsed", Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("CreditLimitUsed")))
                Me.AddParameter("MASPmtTermsKey", Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("PmtTermsKey")))
                Me.AddParameter("MASShipMethKey", Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("ShipMethKey")))
                Me.AddParameter("TaxExempt", Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("TaxExempt")))
                Me.AddParameter("FreeUpgradeShipping", Me.WebHelpers.SafeCastString(dsShipToInfo.Tables(0).Rows(0)("FreeUpgradeShipping")))
                Me.AddParameter("PONumber", poNumber)
                ' execute the stored procedure
                Me.RunCommand(OutputType.IgnoreRows)

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

#End Region

#Region "UpdateCartDetailsFromCheckout"

        ''' <summary>
        ''' Writes every field that the shared details procedure accepts from the given CartDetails,
        ''' so any field the caller leaves unset is sent with its default value (0 or Nothing).
        ''' </summary>
        Public Sub UpdateCartDetailsFromCheckout(ByVal cartID As Integer, ByVal myCartShippingDetails As ShoppingCart.CartDetails)
            Try
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartUpdateCartDetailsFromCheckout")
                ' add parameters for the stored procedure

                Me.AddParameter("CartID", cartID)
                Me.AddParameter("CustomerID", myCartShippingDetails.CustomerID)
                Me.AddParameter("BillERPAddrID", myCartShippingDetails.BillERPAddrID)
                Me.AddParameter("BillEmail", myCartShippingDetails.BillEmail)
                Me.AddParameter("BillFirstName", myCartShippingDetails.BillFirstName)
                Me.AddParameter("BillLastName", myCartShippingDetails.BillLastName)
                Me.AddParameter("BillAddressLine1", myCartShippingDetails.BillAddressLine1)
                Me.AddParameter("BillAddressLine2", myCartShippingDetails.BillAddressLine2)
                Me.AddParameter("BillCity", myCartShippingDetails.BillCity)
                Me.AddParameter("BillCountryID", myCartShippingDetails.BillCountryID)
                Me.AddParameter("BillStateProvinceID", myCartShippingDetails.BillStateProvinceID)
                Me.AddParameter("BillPostalCode", myCartShippingDetails.BillPostalCode)
                Me.AddParameter("BillCountyID", myCartShippingDetails.BillCountyID)
                Me.AddParameter("BillPhone", myCartShippingDetails.BillPhone)
                Me.AddParameter("ShipERPAddrID", myCartShippingDetails.ShipERPAddrID)
                Me.AddParameter("ShipEmail", myCartShippingDetails.ShipEmail)
                Me.AddParameter("ShipFirstName", myCartShippingDetails.ShipFirstName)
                Me.AddParameter("ShipLastName", myCartShippingDetails.ShipLastName)
                Me.AddParameter("ShipAddressLine1", myCartShippingDetails.ShipAddressLine1)
                Me.AddParameter("ShipAddressLine2", myCartShippingDetails.ShipAddressLine2)
                Me.AddParameter("ShipCity", myCartShippingDetails.ShipCity)
                Me.AddParameter("ShipCountryID", myCartShippingDetails.ShipCountryID)
                Me.AddParameter("ShipStateProvinceID", myCartShippingDetails.ShipStateProvinceID)
                Me.AddParameter("ShipPostalCode", myCartShippingDetails.ShipPostalCode)
                Me.AddParameter("ShipCountyID", myCartShippingDetails.ShipCountyID)
                Me.AddParameter("ShipPhone", myCartShippingDetails.ShipPhone)
                Me.AddParameter("MASCreditLimitUsed", myCartShippingDetails.MASCreditLimitUsed)
                Me.AddParameter("MASPmtTermsKey", myCartShippingDetails.MASPmtTermsKey)
                Me.AddParameter("MASShipMethKey", myCartShippingDetails.MASShipMethKey)
                Me.AddParameter("TaxExempt", myCartShippingDetails.TaxExempt)
                Me.AddParameter("PONumber", myCartShippingDetails.PONumber)
                Me.AddParameter("FreeUpgradeShipping", myCartShippingDetails.FreeUpgradeShipping)
                ' execute the stored procedure
                Me.RunCommand(OutputType.IgnoreRows)

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

#End Region

#Region "UpdateCartDetailsFromCustomer"

        ''' <summary>
        ''' overwriteCartData is passed to the procedure unchanged. Whether existing cart values win
        ''' over the customer's values is decided there, not here.
        ''' </summary>
        Public Sub UpdateCartDetailsFromCustomer(ByVal cartID As Integer, ByVal customerID As Integer, ByVal overwriteCartData As Boolean)
            Try
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartUpdateCartDetailsFromCustomer")
                ' add parameters for the stored procedure

                Me.AddParameter("CartID", cartID)
                Me.AddParameter("CustomerID", customerID)
                Me.AddParameter("OverwriteCartData", overwriteCartData)
                ' execute the stored procedure
                Me.RunCommand(OutputType.IgnoreRows)

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

#End Region

#Region "UpdateCartCheckoutStepID"

        ''' <summary>
        ''' The saved step ID is the value that ReturnCartCheckoutStepID later reads back.
        ''' </summary>
        Public Sub UpdateCartCheckoutStepID(ByVal cartID As Integer, ByVal checkoutStepID As Integer)
            Try
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartUpdateCartCheckoutStepID")
                ' add parameters for the stored procedure
                Me.AddParameter("CartID", cartID)
                Me.AddParameter("CheckoutStepID", checkoutStepID)
                ' execute the stored procedure
                Me.RunCommand(OutputType.IgnoreRows)

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

#End Region

#Region "UpdateCartWithDealerPrices"

        ' We are adding in all items w/o a price in the case of Lost Sales.  There may be others later?
        Public Sub UpdateCartWithDealerPrices(ByVal cartID As Integer, ByVal customerID As Integer, ByVal updateAll As Boolean)
            ' Fixed customer key used for pricing when the customer has neither an external
            ' customer ID nor a stored key.
            Dim myDefaultMASCustomerKey As Integer = 188502
            Dim myMASCustomerKey As Integer
            Dim myUnitPrice As Decimal = 0
            Dim myOrderItemID As Integer
            Dim wsMasterService As MAS500wcf.IMas500Service
            wsMasterService = Nothing
            ' The service address comes from the MAS500ServiceURL app setting, and the channel is
            ' created before the Try block. A missing setting therefore fails before the Finally
            ' block has a channel to abort.
            Dim endpointAddress As New System.ServiceModel.EndpointAddress(System.Configuration.ConfigurationManager.AppSettings("MAS500ServiceURL"))
            wsMasterService = System.ServiceModel.ChannelFactory(Of MAS500wcf.IMas500Service).CreateChannel(New System.ServiceModel.BasicHttpBinding, endpointAddress)

            Dim dsPriceInfo As DataSet
            Dim myMASItemKey As Integer = 0
            Dim myUnitMeasKey As Integer = 0
            Dim dsCartItems = New System.Data.DataSet

            Try

                ' The same user name is passed with every service call in this method.
                Dim myMas500User As String = "WPC"
                Dim htMasItemKeyDictionary As New Hashtable
                ' Get the customer's MAS Customer Key
                Dim myShoppingCart As New ShoppingCart
                Dim myCustomers As New Customers, myCustomerDetails As Customers.CustomerDetails
                ' Customer details are read once. The three branches below choose the pricing
                ' customer key from them.
                myCustomerDetails = myCustomers.ReturnCustomerDetails(customerID)

                ' Both the ID and the key must be missing to use the default key. For example, an
                ' empty MASCustomerID with a key of 0 gives the default key, while an ID of "ABC"
                ' with a key of 0 asks the service for the key.
                If String.IsNullOrEmpty(myCustomerDetails.MASCustomerID) And myCustomerDetails.MASCustomerKey = 0 Then
                    ' no MAS customer is known, so use the default MAS customer key
                    myMASCustomerKey = myDefaultMASCustomerKey
                ElseIf myCustomerDetails.MASCustomerKey = 0 Then
                    ' MASCustomerKey in dbo.dealer is 0, but we know MASCustomerID is Valid
                    myMASCustomerKey = wsMasterService.GetCustomerKeyByID(myCustomerDetails.MASCustomerID, myMas500User)
                    ' update dbo.Customer
                    myCustomerDetails.MASCustomerKey = myMASCustomerKey
                    ' The key returned by the service is saved on the customer record, so later
                    ' calls for the same customer take the last branch and skip this service call.
                    myCustomers.UpdateCustomerDetails(customerID, myCustomerDetails)
                Else
                    ' If the MASCustomerKey exists in dbo.Customer use it
                    myMASCustomerKey = myCustomerDetails.MASCustomerKey
                End If

                ' The reader is read fully into a DataSet before the loop, so the price updates on
                ' Me below do not run while the reader is still open.
                Dim dsAllItems As DataSet = Me.ConvertDataReaderToDataSet(Me.ReturnCartItems(cartID))
                ' Clone copies only the schema, so dsCartItems starts with the same columns and no
                ' rows.
                dsCartItems = dsAllItems.Clone

                For Each dr As DataRow In dsAllItems.Tables(0).Rows
                    ' When updateAll is False, only rows whose Price is 0 or more are repriced,
                    ' and rows with a negative price are left alone.
                    If updateAll Or WebHelpers.SafeCastDecimal(dr("Price")) >= 0 Then
                        dsCartItems.Tables(0).ImportRow(dr)
                    End If
                Next

                If dsCartItems.Tables(0).Rows.Count > 0 Then
                    Dim myMASPriceClass As Integer = 22   ' 22 is the PriceClassID associated with the Dealer LIST price in MAS500
                    ' The date is taken once, so every item in one call is priced as of the same
                    ' moment.
                    Dim mySystemDate As Date = DateTime.Now
                    Dim myMasPriceCode As Integer = 0
                    For Each dr As DataRow In dsCartItems.Tables(0).Rows
                        ' Both keys are reset on each pass, so an item with no item info is priced
                        ' with keys of 0 and does not reuse the previous item's keys.
                        myMASItemKey = 0
                        myUnitMeasKey = 0
                        ' Item info is looked up with the trimmed ItemID, the fixed price class
                        ' and the line's quantity.
                        dsPriceInfo = wsMasterService.GetItemInfo(myMas500User, WebHelpers.SafeCastString(dr("ItemID")).Trim, myMASPriceClass, WebHelpers.SafeCastInteger(dr("Quantity")))

                        If dsPriceInfo.Tables("ItemInfo").Rows.Count > 0 Then
                            myUnitMeasKey = Convert.ToInt32(dsPriceInfo.Tables("ItemInfo").Rows(0)("SalesUnitMeasKey"))
                            myMASItemKey = Convert.ToInt32(dsPriceInfo.Tables("ItemInfo").Rows(0)("ItemKey"))
                        End If

                        ' myMasPriceCode is passed with the price class, item key, customer key,
                        ' unit of measure key, quantity, user and date. The price is accepted only
                        ' when this code is still 0 after the call.
                        myUnitPrice = wsMasterService.ReturnObvoRiaPricingCalcs(myMASPriceClass, myMASItemKey, myMASCustomerKey, _
                                                                                  myUnitMeasKey, WebHelpers.SafeCastInteger(dr("Quantity")), _
                                                                                  myMas500User, mySystemDate, myMasPriceCode)

                        ' A price is kept only when it is above 0 and the code is 0. A price of 0,
                        ' or any other code, removes the line.
                        If myUnitPrice > 0 AndAlso myMasPriceCode = 0 Then
                            Me.UpdateCartItemPriceFromERP(cartID, WebHelpers.SafeCastString(dr("ItemID")).Trim, myUnitPrice)
                        Else
                            ' The line is removed by its OrderItemID through the second cart
                            ' instance, and the loop continues with the remaining rows.
                            myOrderItemID = WebHelpers.SafeCastInteger(dr("OrderItemID"))
                            ' MAS500 can't find a single price for the customer, so remove it from the cart.
                            myShoppingCart.DeleteCartItem(cartID, myOrderItemID)
                        End If
                    Next
                End If

            Catch ex As Exception
                Throw ex
            Finally
                ' The Finally block always aborts the channel instead of closing it, whether
                ' pricing succeeded or failed.
                CType(wsMasterService, System.ServiceModel.ICommunicationObject).Abort()
            End Try

        End Sub

#End Region

#End Region

#Region "Delete Procedures"

#Region "DeleteCart"

        ''' <summary>
        ''' Removes the cart by ID through a single procedure call. The caller gets no result back.
        ''' </summary>
        Public Sub DeleteCart(ByVal cartID As Integer)
            Try
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartDeleteCart")
                ' add parameters for the stored procedure
                Me.AddParameter("CartID", cartID)
                ' execute the stored procedure
                Me.RunCommand(OutputType.IgnoreRows)

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

#End Region

#Region "DeleteCartItem"
        ' Summary:
        '     This procedure runs the spwcCartDeleteCartItem stored procedure.
        Public Sub DeleteCartItem(ByVal cartID As Integer, ByVal cartItemID As Integer)

            ' Deletes a single line by cart ID and line ID. UpdateCartWithDealerPrices calls this
            ' to drop items it cannot price.
            Try
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartDeleteCartItem")
                ' add parameters for the stored procedure
                Me.AddParameter("CartID", cartID)
                Me.AddParameter("CartItemID", cartItemID)
                ' execute the stored procedure
                Me.RunCommand(OutputType.IgnoreRows)

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

#End Region

#End Region

#Region "Return Procedures"

#Region "ReturnCartDetails"

        ''' <summary>
        ''' Builds CartDetails from the first row returned for the cart. CustomerID, BillCountyID,
        ''' ShipCountyID, ShipMethodID and ShipTrackingNumber are not set here and keep their
        ''' default values.
        ''' </summary>
        Public Function ReturnCartDetails(ByVal cartID As Integer) As CartDetails
            Try
                Dim myHashTable As Hashtable
                ' Only the first result row is read, and it is read as a Hashtable keyed by column
                ' name.
                myHashTable = GetFirstRowAsHashTable(Me.RunStoredProcedure("spwcCartReturnCartDetails", "CartID", cartID))
                Dim myCartDetails As New CartDetails
                myCartDetails.BillFirstName = WebHelpers.SafeCastString(myHashTable("BillFirstName"))
                myCartDetails.BillLastName = WebHelpers.SafeCastString(myHashTable("BillLastName"))

                myCartDetails.BillAddressLine1 = WebHelpers.SafeCastString(myHashTable("BillAddressLine1"))
                myCartDetails.BillAddressLine2 = WebHelpers.SafeCastString(myHashTable("BillAddressLine2"))
                myCartDetails.BillCity = WebHelpers.SafeCastString(myHashTable("BillCity"))
                myCartDetails.BillStateProvinceAbbr = WebHelpers.SafeCastString(myHashTable("BillStateProvinceAbbr"))
                myCartDetails.BillCountryID = WebHelpers.SafeCastInteger(myHashTable("BillCountryID"))
                myCartDetails.BillCountryName = WebHelpers.SafeCastString(myHashTable("BillCountryName"))
                myCartDetails.BillCountyName = WebHelpers.SafeCastString(myHashTable("BillCountyName"))
                ' The state or province ID is read as an integer and then stored as a string,
                ' because the CartDetails fields for it are strings.
                myCartDetails.BillStateProvinceID = WebHelpers.SafeCastInteger(myHashTable("BillStateProvinceID")).ToString
                myCartDetails.BillPostalCode = WebHelpers.SafeCastString(myHashTable("BillPostalCode"))
                myCartDetails.BillPhone = WebHelpers.SafeCastString(myHashTable("BillPhone"))
                myCartDetails.BillEmail = WebHelpers.SafeCastString(myHashTable("BillEmail"))
                myCartDetails.BillERPAddrID = WebHelpers.SafeCastInteger(myHashTable("BillERPAddrID"))

                ' Ship To Info

                myCartDetails.ShipFirstName = WebHelpers.SafeCastString(myHashTable("ShipFirstName"))
                myCartDetails.ShipLastName = WebHelpers.SafeCastString(myHashTable("ShipLastName"))

                myCartDetails.ShipAddressLine1 = WebHelpers.SafeCastString(myHashTable("ShipAddressLine1"))
                myCartDetails.ShipAddressLine2 = WebHelpers.SafeCastString(myHashTable("ShipAddressLine2"))
                myCartDetails.ShipCity = WebHelpers.SafeCastString(myHashTable("ShipCity"))
                myCartDetails.ShipStateProvinceAbbr = WebHelpers.SafeCastString(myHashTable("ShipStateProvinceAbbr"))
                myCartDetails.ShipCountryName = WebHelpers.SafeCastString(myHashTable("ShipCountryName"))
                myCartDetails.ShipCountryID = WebHelpers.SafeCastInteger(myHashTable("ShipCountryID"))

                myCartDetails.ShipCountyName = WebHelpers.SafeCastString(myHashTable("ShipCountyName"))
                myCartDetails.ShipStateProvinceID = WebHelpers.SafeCastInteger(myHashTable("ShipStateProvinceID")).ToString
                myCartDetails.ShipPostalCode = WebHelpers.SafeCastString(myHashTable("ShipPostalCode"))
                myCartDetails.ShipPhone = WebHelpers.SafeCastString(myHashTable("ShipPhone"))
                myCartDetails.ShipEmail = WebHelpers.SafeCastString(myHashTable("ShipEmail"))
                myCartDetails.ShipERPAddrID = WebHelpers.SafeCastInteger(myHashTable("ShipERPAddrID"))

                ' Ship Method

                myCartDetails.ShipMethodDesc = WebHelpers.SafeCastString((myHashTable("ShipmentMethodDesc")))
                myCartDetails.ShipMethodCode = WebHelpers.SafeCastString((myHashTable("ShipmentMethodCode")))

                ' Payment Info
                myCartDetails.PaymentMethodDesc = WebHelpers.SafeCastString(myHashTable("PaymentMethodDesc"))
                ' The credit limit, payment terms and ship method keys are read as integers.
                myCartDetails.MASCreditLimitUsed = WebHelpers.SafeCastInteger(myHashTable("MASCreditLimitUsed"))
                myCartDetails.MASPmtTermsKey = WebHelpers.SafeCastInteger(myHashTable("MASPmtTermsKey"))

                myCartDetails.MASShipMethKey = WebHelpers.SafeCastInteger(myHashTable("MASShipMethKey"))
                myCartDetails.PaymentMethodID = WebHelpers.SafeCastInteger(myHashTable("PaymentMethodID"))

                ' Sales Totals
                myCartDetails.SubTotal = WebHelpers.SafeCastDecimal(myHashTable("SubTotal"))
                myCartDetails.Discount = WebHelpers.SafeCastDecimal(myHashTable("Discount"))

                myCartDetails.TaxAmount = WebHelpers.SafeCastDecimal(myHashTable("TaxAmount"))
                myCartDetails.GSTTaxAmount = WebHelpers.SafeCastDecimal(myHashTable("GSTTaxAmount"))
                myCartDetails.PSTTaxAmount = WebHelpers.SafeCastDecimal(myHashTable("PSTTaxAmount"))
                myCartDetails.HSTTaxAmount = WebHelpers.SafeCastDecimal(myHashTable("HSTTaxAmount"))

                myCartDetails.ShipCost = WebHelpers.SafeCastDecimal(myHashTable("ShipCost"))

                myCartDetails.GrandTotal = WebHelpers.SafeCastDecimal(myHashTable("GrandTotal"))

                myCartDetails.TaxExempt = WebHelpers.SafeCastInteger(myHashTable("TaxExempt"))

                myCartDetails.PONumber = WebHelpers.SafeCastString(myHashTable("PONumber"))

                myCartDetails.FreeUpgradeShipping = WebHelpers.SafeCastInteger(myHashTable("FreeUpgradeShipping"))
                myCartDetails.ShipComplete = WebHelpers.SafeCastInteger(myHashTable("ShipComplete"))

                Return myCartDetails
            Catch ex As Exception
                Throw ex
            End Try
        End Function

#End Region

#Region "ReturnCartItems"

        ''' <summary>
        ''' Returns an open SqlDataReader, which the caller must read and close.
        ''' UpdateCartWithDealerPrices first copies it into a DataSet.
        ''' </summary>
        Public Function ReturnCartItems(ByVal cartID As Integer) As SqlDataReader

            Try
                Return Me.RunStoredProcedure("spwcCartReturnCartItems", "CartID", cartID)
            Catch ex As Exception
                Throw ex
            End Try

        End Function

#End Region

#Region "ReturnCartItemCount"

        ''' <summary>
        ''' The item count is the procedure's return value, not a row count worked out here.
        ''' </summary>
        Public Function ReturnCartItemCount(ByVal cartID As Integer) As Integer

            Try
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartReturnCartItemsCount")
                ' add parameters for the stored procedure
                Me.AddParameter("CartID", cartID)
                Return CInt(Me.RunCommand(OutputType.ReturnValue))
            Catch ex As Exception
                Throw ex
            End Try

        End Function

#End Region

#Region "ReturnCartValidity"

        ''' <summary>
        ''' The validity code is the procedure's integer return value. This method does not
        ''' interpret it.
        ''' </summary>
        Public Function ReturnCartValidity(ByVal cartID As Integer) As Integer

            Try
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartReturnCartValidity")
                ' add parameters for the stored procedure
                Me.AddParameter("CartID", cartID)
                Return CInt(Me.RunCommand(OutputType.ReturnValue))
            Catch ex As Exception
                Throw ex
            End Try

        End Function

#End Region

#Region "ReturnCartItemsWRTQ"

        ''' <summary>
        ''' The reader is copied into a DataSet by WebHelpers, so the caller gets disconnected data
        ''' rather than an open reader.
        ''' </summary>
        Public Function ReturnCartItemsWRTQ(ByVal cartID As Integer) As DataSet

            Try
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartReturnCartItemsWRTQ")
                ' add parameters for the stored procedure
                Me.AddParameter("CartID", cartID)
                Return Me.WebHelpers.ConvertDataReaderToDataSet(Me.RunCommand(OutputType.ReturnReader))
            Catch ex As Exception
                Throw ex
            End Try

        End Function

#End Region

#Region "ReturnCartEstShipDate"

        ''' <summary>
        ''' Takes no cart ID, so the estimated ship date does not depend on any one cart. The scalar
        ''' result is converted to a string with CStr.
        ''' </summary>
        Public Function ReturnCartEstShipDate() As String

            Try
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartReturnShippingEstShipDate")
                Return CStr(Me.RunCommand(OutputType.ScalerValue))
            Catch ex As Exception
                Throw ex
            End Try

        End Function

#End Region

#Region "ReturnCartCheckoutStepID"

        Public Function ReturnCartCheckoutStepID(ByVal cartID As Integer) As Integer

            Try
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartReturnCartCheckoutStepID")
                ' add parameters for the stored procedure
                Me.AddParameter("CartID", cartID)
                Return CInt(Me.RunCommand(OutputType.ReturnValue))
            Catch ex As Exception
                Throw ex
            End Try

        End Function

#End Region

#Region "ReturnShippingCostGrid"
    
        ''' <summary>
        ''' Returns an open reader, which the caller must read and close. includeWP is passed to the
        ''' procedure unchanged.
        ''' </summary>
        Public Function ReturnShippingCostGrid(ByVal cartID As Integer, ByVal includeWP As Boolean) As SqlDataReader    

            Try
                Me.CreateCommand("spwcCartReturnShippingCostGrid")
                Me.AddParameter("CartID", cartID)
                Me.AddParameter("IncludeWP", includeWP)
                Return Me.RunCommand(OutputType.ReturnReader)
            Catch ex As Exception
                Throw ex
            End Try

        End Function

#End Region

#Region "ReturnItemQuote"

        ''' <summary>
        ''' Returns the quote rows for one item. For approved dealers, the price comes from the
        ''' pmiws pricing calculation. For anyone else, the price sent to the quote procedure stays
        ''' 0.
        ''' </summary>
        Public Function ReturnItemQuote(ByVal cartID As Integer, ByVal erpCustID As String, ByVal approvedDealer As Boolean, _
                                        ByVal itemID As String, ByVal qty As Integer, Optional ByVal unitOption As Integer = 0) As DataSet
            Try
                Dim itemPrice As Decimal = 0

                ' The pricing inputs from spwcCartReturnItemQuoteCalcs go to the pmiws service,
                ' and its output rows set itemPrice.
                If approvedDealer = True Then

                    ' get the ERP's updated item list price
                    Dim itemCalcsDataTableOutput As DataSet
                    Dim authentication As New PMIWSRef.AuthHeaderVB
                    Dim pmiws As New PMIWSRef.PMIWS
                    pmiws.Credentials = System.Net.CredentialCache.DefaultCredentials
                    authentication.Username = Me.WebHelpers.ReturnPMIWebServiceUN()
                    authentication.Password = Me.WebHelpers.ReturnPMIWebServicePW()
                    pmiws.AuthHeaderVBValue = authentication

                    ' create an instance of the Command object
                    Me.CreateCommand("spwcCartReturnItemQuoteCalcs")

                    ' add parameters for the stored procedure
                    Me.AddParameter("ItemID", itemID)
                    Me.AddParameter("ItemQty", qty)
                    Me.AddParameter("UnitOption", unitOption)

                    Dim itemCalcsDataTable As DataSet = Me.WebHelpers.ConvertDataReaderToDataSet(Me.RunCommand(OutputType.ReturnReader))
                    itemCalcsDataTableOutput = pmiws.ReturnObvoRiaPricingCalcs(erpCustID, itemCalcsDataTable)

                    ' Each row sets itemPrice again, so when several rows come back, the last row
                    ' decides the price.
                    For Each dr As DataRow In itemCalcsDataTableOutput.Tables(0).Rows

                        ' the item discount takes into account the quantity discount
                        itemPrice = Me.WebHelpers.SafeCastDecimal(Math.Floor((Math.Floor((WebHelpers.SafeCastDecimal(dr("SingleListPrice")) * 100) * Val(WebHelpers.SafeCastDecimal(dr("ProductMultiplier")))) + (WebHelpers.SafeCastDecimal(dr("UPCharge")) * 100)) * Val(WebHelpers.SafeCastDecimal(dr("FlatRateDiscountPct"))))) - (WebHelpers.SafeCastDecimal(dr("QTYDiscount")) * 100)

                        ' Set pricing applies only when unitOption is 2 and the single price
                        ' differs from the set price. Continuing the example, a SetQuantity of 4
                        ' gives 4 × 532 / 100 = 21.28.
                        If WebHelpers.SafeCastDecimal(dr("SinglePrice")) <> WebHelpers.SafeCastDecimal(dr("SetPrice")) And unitOption = 2 Then
                            itemPrice = WebHelpers.SafeCastDecimal(dr("SetQuantity")) * itemPrice / 100
                        Else
                            ' Otherwise the cents are turned back into a unit price, so 532
                            ' becomes 5.32.
                            itemPrice = itemPrice / 100
                        End If
                    Next
                End If
                ' create an instance of the Command object
                Me.CreateCommand("spwcCartReturnItemQuote")

                ' add parameters for the stored procedure
                Me.AddParameter("ItemID", itemID)
                Me.AddParameter("ItemPrice", itemPrice)
                Me.AddParameter("ItemQty", qty)
                Me.AddParameter("UnitOption", unitOption)

                Return Me.WebHelpers.ConvertDataReaderToDataSet(Me.RunCommand(OutputType.ReturnReader))
            Catch ex As Exception

                Throw ex

            End Try
        End Function

#End Region

#Region "ReturnStateProvinceID"
    
        ''' <summary>
        ''' Turns a state or province abbreviation into its ID using the procedure's return value.
        ''' UpdateCartDetailsFromERP uses it for both the bill and ship states.
        ''' </summary>
        Public Function ReturnStateProvinceID(ByVal abbr As String) As Integer

            Try

                ' create an instance of the Command object
                Me.CreateCommand("spwcReturnStateProvinceID")

                ' add parameters for the stored procedure
                Me.AddParameter("Abbr", abbr)

                Return CInt(Me.RunCommand(OutputType.ReturnValue))

            Catch ex As Exception

                Throw ex

            End Try

        End Function

#End Region

#Region "ReturnCountryID"

        ''' <summary>
        ''' Turns a country abbreviation into its ID using the procedure's return value, the same
        ''' way ReturnStateProvinceID does for states.
        ''' </summary>
        Public Function ReturnCountryID(ByVal abbr As String) As Integer

            Try

                ' create an instance of the Command object
                Me.CreateCommand("spwcReturnCountryID")

                ' add parameters for the stored procedure
                Me.AddParameter("Abbr", abbr)

                Return CInt(Me.RunCommand(OutputType.ReturnValue))

            Catch ex As Exception

                Throw ex

            End Try

        End Function

#End Region

#End Region

#Region "Class Definitions"

        ''' <summary>
        ''' Plain holder with public fields and no logic. ReturnCartDetails fills it,
        ''' UpdateCartDetailsFromCheckout writes it out, and UpdateCartDetailsFromERP copies its
        ''' ship-to fields.
        ''' </summary>
        Public Class CartDetails
            Public CustomerID As Integer

            ' Payment Method
            Public PaymentMethodID As Integer
            Public PaymentMethodDesc As String

            ' for creating the sales order
            Public MASPmtTermsKey As Integer
            Public MASShipMethKey As Integer
            Public MASCreditLimitUsed As Integer
            Public PONumber As String

            ' Bill To Company/Address
            Public BillERPAddrID As Integer
            Public BillEmail As String
            Public BillFirstName As String
            Public BillLastName As String
            Public BillAddressLine1 As String
            Public BillAddressLine2 As String
            Public BillCity As String
            ''' <summary>
            ''' The state and province IDs are strings, while the country and county IDs are
            ''' integers.
            ''' </summary>
            Public BillStateProvinceID As String
            Public BillStateProvinceAbbr As String
            Public BillPostalCode As String
            Public BillCountryID As Integer
            Public BillCountryName As String
            Public BillCountyID As Integer
            Public BillCountyName As String
            Public BillPhone As String

            ' Ship To Company/Address
            Public ShipERPAddrID As Integer
            Public ShipEmail As String
            Public ShipFirstName As String
            Public ShipLastName As String
            Public ShipAddressLine1 As String
            Public ShipAddressLine2 As String
            Public ShipCity As String
            Public ShipStateProvinceID As String
            Public ShipStateProvinceAbbr As String
            Public ShipPostalCode As String
            Public ShipCountryID As Integer
            Public ShipCountryName As String
            Public ShipCountyID As Integer
            Public ShipCountyName As String
            Public ShipPhone As String

            ' Ship Method

            Public ShipMethodID As Integer
            Public ShipMethodDesc As String
            Public ShipMethodCode As String

            ' Cart Totals
            Public SubTotal As Decimal
            Public Discount As Decimal
            Public ShipCost As Decimal
            Public TaxAmount As Decimal
            Public GSTTaxAmount As Decimal
            Public PSTTaxAmount As Decimal
            Public HSTTaxAmount As Decimal
            Public GrandTotal As Decimal
            Public TaxExempt As Integer
            ''' <summary>
            ''' TaxExempt, FreeUpgradeShipping and ShipComplete are held as integers here.
            ''' UpdateCartShipMethodID takes shipComplete as a Boolean.
            ''' </summary>
            Public FreeUpgradeShipping As Integer
            Public ShipComplete As Integer

            ''' <summary>
            ''' No method in this class sets or reads this field.
            ''' </summary>
            Public ShipTrackingNumber As String
        End Class

#End Region

    End Class
End Namespace
