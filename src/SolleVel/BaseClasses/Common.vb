' Common gathers the helpers that ASP.NET pages share: lenient type casts, typed reads of the
' current request's query string and form fields, application settings, HTTP/HTTPS redirects, cart
' cookie handling and checkout-step checks. Every request-based member reads HttpContext.Current,
' so it only works while a request is being served. Failed reads, such as a missing field or
' unparsable text, fall back to 0, False or "" instead of throwing, so callers cannot tell a
' missing value from a real zero. Cart and checkout members call BusinessClasses.ShoppingCart and,
' when a check fails, redirect to the shopping cart page with the message in the CartItemAdded
' query parameter.
Imports System.Web

Namespace SolleVel.BaseClasses

    Public Class Common

        Public Const Invalid As String = "0"
        Public Const NestedData As String = "NestedData"
        ''' <summary>
        ''' These are the form field names that ValueQuantity, ValueItemID and ValueCouponID read,
        ''' so page inputs must carry exactly these names for the values to be found.
        ''' </summary>
        Public Const NameQuantity As String = "QuantityText"
        Public Const NameItemID As String = "ItemIDText"
        Public Const NameCouponID As String = "CouponIDText"

        ''' <summary>
        ''' CType on an Object follows VB conversion rules: the string "12.5" gives 12.5, Nothing
        ''' gives 0, and text like "abc" or a DBNull throws, which the catch turns into 0.
        ''' </summary>
        Public Function SafeCastDecimal(ByVal field As Object) As Decimal
            Try
                Return CType(field, Decimal)
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Fractional input is rounded with banker's rounding, so "2.5" gives 2 and "3.5" gives 4;
        ''' text that overflows Integer, such as "3000000000", throws and yields 0.
        ''' </summary>
        Public Function SafeCastInteger(ByVal field As Object) As Integer
            Try
                Return CType(field, Integer)
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' True, False and numeric text convert (nonzero is True). Nothing and text that cannot
        ''' convert, such as "yes", both give False.
        ''' </summary>
        Public Function SafeCastBoolean(ByVal field As Object) As Boolean
            Try
                Return CType(field, Boolean)
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Nothing is checked first because CType(Nothing, String) would return Nothing rather than
        ''' "". Any other value that cannot convert is caught and also gives "".
        ''' </summary>
        Public Function SafeCastString(ByVal field As Object) As String
            Try
                If field Is Nothing Then
                    Return ""
                Else
                    Return CType(field, String)
                End If
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Query string values are trimmed; an absent key gives "" through QueryStringAsString's
        ''' catch.
        ''' </summary>
        Public ReadOnly Property ValueParentItemID() As String
            Get
                Return QueryStringAsString("ParentItemID")
            End Get
        End Property

        Public ReadOnly Property ValueQuoteItem() As String
            Get
                Return QueryStringAsString("QuoteItem")
            End Get
        End Property

        Public ReadOnly Property ValueQuoteQTY() As Integer
            Get
                Return QueryStringAsInteger("QuoteQTY")
            End Get
        End Property

        ''' <summary>
        ''' A missing, unparsable or explicit 0 value all read as 0 here, so each is replaced by 1
        ''' and callers never receive 0.
        ''' </summary>
        Public ReadOnly Property ValueQuoteUnitOption() As Integer
            Get
                Dim unitOption As Integer = QueryStringAsInteger("QuoteUnitOption")
                If unitOption = 0 Then
                    unitOption = 1 ' 1 = Each
                End If

                Return unitOption
            End Get
        End Property

        ''' <summary>
        ''' The form field named by NameQuantity is parsed as an Integer, so "4" gives 4 and an
        ''' empty or missing field gives 0.
        ''' </summary>
        Public ReadOnly Property ValueQuantity() As Integer
            Get
                Return FormAsInteger(NameQuantity)
            End Get
        End Property

        ''' <summary>
        ''' Same defaulting as ValueQuoteUnitOption, but read from the posted form instead of the
        ''' query string.
        ''' </summary>
        Public ReadOnly Property ValueUnitOption() As Integer
            Get
                Dim unitOption As Integer = FormAsInteger("UnitOption")
                If unitOption = 0 Then
                    unitOption = 1 ' 1 = Each
                End If

                Return unitOption
            End Get
        End Property

        ''' <summary>
        ''' CDbl conversion means "0.75" gives 0.75 and a blank field gives 0, so a zero diameter
        ''' also stands for "not supplied".
        ''' </summary>
        Public ReadOnly Property ValuePinDiameter() As Double
            Get
                Return FormAsDouble("PinDiameter")
            End Get
        End Property

        ''' <summary>
        ''' ValuePinSearchUnit and ValueRingSearchUnit both read the same "Unit" form field, so on
        ''' any post they return the same number.
        ''' </summary>
        Public ReadOnly Property ValuePinSearchUnit() As Integer
            Get
                Return FormAsInteger("Unit")
            End Get
        End Property

        Public ReadOnly Property ValueRingSearchUnit() As Integer
            Get
                Return FormAsInteger("Unit")
            End Get
        End Property

        Public ReadOnly Property ValueRingSearchBoreSize() As Double
            Get
                Return FormAsDouble("BoreSize")
            End Get
        End Property

        Public ReadOnly Property ValueRingSearchRingType() As Integer
            Get
                Return FormAsInteger("RingType")
            End Get
        End Property

        ''' <summary>
        ''' The search and catalog IDs come from the query string; a missing or non-numeric value
        ''' gives 0, so 0 cannot be told apart from "no filter given".
        ''' </summary>
        Public ReadOnly Property ValueSearchModelYear() As Integer
            Get
                Return QueryStringAsInteger("ModelYear")
            End Get
        End Property

        Public ReadOnly Property ValueSearchBusSegID() As Integer
            Get
                Return QueryStringAsInteger("BusSegID")
            End Get
        End Property

        Public ReadOnly Property ValueSearchModelID() As Integer
            Get
                Return QueryStringAsInteger("ModelID")
            End Get
        End Property

        Public ReadOnly Property ValueSearchMakeID() As Integer
            Get
                Return QueryStringAsInteger("MakeID")
            End Get
        End Property

        Public ReadOnly Property ValueCatalogID() As Integer
            Get
                Return QueryStringAsInteger("CatalogID")
            End Get
        End Property

        Public ReadOnly Property ValueItemID() As String
            Get
                Return FormAsString(NameItemID)
            End Get
        End Property

        Public ReadOnly Property ValueCouponID() As String
            Get
                Return FormAsString(NameCouponID)
            End Get
        End Property

        ''' <summary>
        ''' An image input named bQuote posts its click coordinates as bQuote.x and bQuote.y, so a
        ''' non-empty result means that button submitted the form.
        ''' </summary>
        Public ReadOnly Property ValueQuoteSubmit() As String
            Get
                Return FormAsString("bQuote.x")
            End Get
        End Property

        ''' <summary>
        ''' A missing key gives Nothing, which CInt turns into 0; "abc" throws and is caught as 0;
        ''' "7.6" rounds to 8.
        ''' </summary>
        Private Function QueryStringAsInteger(ByVal name As String) As Integer
            Try
                Return CInt(HttpContext.Current.Request.QueryString(name))
            Catch
                Return 0
            End Try
        End Function

        Private Function QueryStringAsDouble(ByVal name As String) As Double
            Try
                Return CDbl(HttpContext.Current.Request.QueryString(name))
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' A missing key returns Nothing, and calling Trim on it throws a NullReferenceException,
        ''' which the catch turns into "".
        ''' </summary>
        Private Function QueryStringAsString(ByVal name As String) As String
            Try
                Return HttpContext.Current.Request.QueryString(name).Trim()
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' The Form readers mirror the QueryString readers, with the same 0 and "" fallbacks, but
        ''' read posted fields.
        ''' </summary>
        Private Function FormAsInteger(ByVal name As String) As Integer
            Try
                Return CInt(HttpContext.Current.Request.Form(name))
            Catch
                Return 0
            End Try
        End Function

        Private Function FormAsDouble(ByVal name As String) As Double
            Try
                Return CDbl(HttpContext.Current.Request.Form(name))
            Catch
                Return 0
            End Try
        End Function

        Private Function FormAsString(ByVal name As String) As String
            Try
                Return HttpContext.Current.Request.Form(name).Trim()
            Catch
                Return ""
            End Try
        End Function

#Region " Demand Pull Transportation Company Facilities "

        ' New Berlin, WI (NB)
        Public ReadOnly Property valueMKLocation() As String
            Get
                ' ConfigurationManager.AppSettings returns Nothing for an absent key, so each of
                ' these setting properties can return Nothing rather than "".
                Return System.Configuration.ConfigurationManager.AppSettings("MKLoc")
            End Get
        End Property

        ' Olive Branch, MS (PK = Piston Kit, MS)
        Public ReadOnly Property valuePKLocation() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("PKLoc")
            End Get
        End Property

#End Region

        ''' <summary>
        ''' The connection string is read from appSettings, not from the connectionStrings section,
        ''' so the key must exist there.
        ''' </summary>
        Public ReadOnly Property ConnectionString() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("ConnectionString")
            End Get
        End Property

        ''' <summary>
        ''' Admin mode is on when the client address equals one of the fixed addresses listed or
        ''' when DebugMode is True. Because Or does not short-circuit, every comparison and
        ''' DebugMode are evaluated on each call. If any part throws, such as an unparsable
        ''' DebugMode setting, the catch returns False.
        ''' </summary>
        Public ReadOnly Property AdminMode() As Boolean
            Get
                Try
                    ' If Server Variable = IP ... OR Debug Mode ... Then Return TRUE ...

                    If HttpContext.Current.Request.UserHostAddress.ToString() = "203.0.113.14" Or _
                       HttpContext.Current.Request.UserHostAddress.ToString() = "203.0.113.13" Or _
                       HttpContext.Current.Request.UserHostAddress.ToString() = "203.0.113.166" Or _
                       HttpContext.Current.Request.UserHostAddress.ToString() = "203.0.113.106" Or _
                       HttpContext.Current.Request.UserHostAddress.ToString() = "203.0.113.34" Or _
                       HttpContext.Current.Request.UserHostAddress.ToString() = "203.0.113.98" _
                           Or DebugMode = True Then
                        Return True
                    End If

                    Return False

                Catch ex As Exception
                    Return False
                End Try
            End Get
        End Property

        ' Test / Dev Switch
        Public ReadOnly Property DebugMode() As Boolean
            Get
                ' CBool accepts "True" and "False" in any case and numeric text such as "1". Other
                ' text throws here without a catch, so callers without their own Try, such as
                ' WebRootPrefix, will pass the exception on.
                Return CBool(System.Configuration.ConfigurationManager.AppSettings("DebugMode"))
            End Get
        End Property

        Public ReadOnly Property MASCollectShippingKeys() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("MASCollectShippingKeys")
            End Get
        End Property

        Public ReadOnly Property UPSCollectShippingKeys() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("UPSCollectShippingKeys")
            End Get
        End Property

        Public ReadOnly Property FedExCollectShippingKeys() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("FedExCollectShippingKeys")
            End Get
        End Property

        Public ReadOnly Property MASCompanyCheckKeys() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("MASCompanyCheckKeys")
            End Get
        End Property

        Public ReadOnly Property UPSRatesNServiceURL() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("UPSRatesNServiceURL")
            End Get
        End Property
        Public ReadOnly Property UPSRatesNServiceUN() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("UPSRatesNServiceUN")
            End Get
        End Property
        Public ReadOnly Property UPSRatesNServicePW() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("UPSRatesNServicePW")
            End Get
        End Property
        Public ReadOnly Property UPSShipFromZipUS() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("UPSShipFromZipUS")
            End Get
        End Property
        ''' <summary>
        ''' These settings return raw setting text, so numeric-looking values such as DropShipCharge
        ''' and ShipSurchargePct must be parsed by the caller.
        ''' </summary>
        Public ReadOnly Property DropShipCharge() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("DropshipCharge")
            End Get
        End Property
        Public ReadOnly Property UPSShipFromZipCN() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("UPSShipFromZipCN")
            End Get
        End Property
        Public ReadOnly Property ShipSurchargePct() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("ShipSurchargePct")
            End Get
        End Property
        Public ReadOnly Property UPSRatesNServiceLC() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("UPSRatesNServiceLC")
            End Get
        End Property

        ''' <summary>
        ''' The search tab settings come back as raw strings with no parsing or defaults applied.
        ''' </summary>
        Public ReadOnly Property SearchTabPistonKits() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("SearchTabPistonKits")
            End Get
        End Property

        Public ReadOnly Property SearchTabSinglePistons() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("SearchTabSinglePistons")
            End Get
        End Property

        Public ReadOnly Property SearchTabClutchComponents() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("SearchTabClutchComponents")
            End Get
        End Property

        Public ReadOnly Property SearchTabCranksRods() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("SearchTabCranksRods")
            End Get
        End Property

        Public ReadOnly Property SearchTabCamsValves() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("SearchTabCamsValves")
            End Get
        End Property

        Public ReadOnly Property SearchTabMiscItems() As String
            Get
                Return System.Configuration.ConfigurationManager.AppSettings("SearchTabMiscItems")
            End Get
        End Property

#Region " Web Root Prefix for Transferring Pages from 1 Server to Another (In Our Case, To Test The Rewrite Module) "

        Public ReadOnly Property WebRootPrefix() As String
            Get
                If (DebugMode = True) Then

                    Return "http://" & HttpContext.Current.Request.ServerVariables("SERVER_NAME") & "/JE_Web"

                End If

                Return ""
            End Get
        End Property

#End Region

#Region " Force SSL or Redirect Back to HTTP "

        Public Sub SSLForce()
            Try
                If HttpContext.Current.Request.ServerVariables("SERVER_PORT") = "80" Then

                    If DebugMode Then

                        ' Do Nothing ...

                    Else

                        HttpContext.Current.Response.Redirect("https://" & HttpContext.Current.Request.ServerVariables("SERVER_NAME") & HttpContext.Current.Request.ServerVariables("URL") & "?" & HttpContext.Current.Request.ServerVariables("Query_String"))

                    End If

                End If

            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Any port other than 80, whether 443 or a custom one, triggers the redirect. The rebuilt
        ''' URL carries no port, so it lands on the default HTTP port, and DebugMode is not
        ''' consulted here.
        ''' </summary>
        Public Sub SSLRelease()
            Try

                If HttpContext.Current.Request.ServerVariables("SERVER_PORT") <> "80" Then

                    HttpContext.Current.Response.Redirect("http://" & HttpContext.Current.Request.ServerVariables("SERVER_NAME") & HttpContext.Current.Request.ServerVariables("URL") & "?" & HttpContext.Current.Request.ServerVariables("Query_String"))

                End If

            Catch ex As Exception

            End Try
        End Sub

#End Region

        ' Used for Relative AND Absolute URL's when using the Response.Redirect() Method ...
        Public Function wwwBasePath() As String
            Try
                If DebugMode Then
                    Return "http://" & HttpContext.Current.Request.ServerVariables("SERVER_NAME") & ":8080"
                Else
                    Return "http://" & HttpContext.Current.Request.ServerVariables("SERVER_NAME") & ""
                End If

            Catch ex As Exception
                Return "/"
            End Try
        End Function
        ''' <summary>
        ''' The message travels in the CartItemAdded query parameter with + for spaces, which the
        ''' cart page decodes from the query string.
        ''' </summary>
        Public Sub CheckoutErrorRedirect()
            Try
                HttpContext.Current.Response.Redirect("/ShoppingCart.aspx?CartItemAdded=Error+Verifying+User+Login.+Please+Login+Again")
            Catch
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' A blank name and the names "0", "-1" and "-2" are treated as not logged in and trigger
        ''' the redirect. If execution continued past it, the function would end without a Return
        ''' and give Integer's default of 0. A name of "15" returns 15, while a non-numeric name
        ''' makes CInt throw, and that exception is rethrown to the caller.
        ''' </summary>
        Public Function ValueUserIdentity() As Integer
            Try

                If HttpContext.Current.User.Identity.Name = "" Or
                   HttpContext.Current.User.Identity.Name = "0" Or
                   HttpContext.Current.User.Identity.Name = "-1" Or
                   HttpContext.Current.User.Identity.Name = "-2" Then

                    CheckoutErrorRedirect()

                Else

                    Return CInt(HttpContext.Current.User.Identity.Name)

                End If

            Catch
                Throw
            End Try

        End Function

        ''' <summary>
        ''' There are three paths. An existing numeric cookie is returned only if
        ''' ShoppingCart.ReturnCartValidity reports it above 0. A non-numeric or invalid cookie
        ''' either redirects or gives 0. With no cookie, a new cart is created and its ID is stored.
        ''' Passing showCartErrorMessage = False makes every failure return 0 instead of
        ''' redirecting, for callers that must not leave the page.
        ''' </summary>
        Public Function ReturnCartIdFromCookie(Optional ByVal showCartErrorMessage As Boolean = True) As Integer
            Dim context As HttpContext = HttpContext.Current

            Try
                If Not context.Request.Cookies("JE_CartID") Is Nothing Then
                    If IsNumeric(context.Request.Cookies("JE_CartID").Value) Then

                        Dim cart As New BusinessClasses.ShoppingCart
                        ' SafeCastInteger turns cookie text that passes IsNumeric but cannot
                        ' convert, for example because it overflows, into 0 before the validity
                        ' lookup.
                        If cart.ReturnCartValidity(SafeCastInteger(context.Request.Cookies("JE_CartID").Value)) > 0 Then
                            Return CInt(context.Request.Cookies("JE_CartID").Value)
                        Else
                            If showCartErrorMessage Then
                                HttpContext.Current.Response.Redirect("/ShoppingCart.aspx?CartItemAdded=Invalid+Cart+ID")
                            Else
                                Return 0
                            End If
                        End If
                    Else
                        If showCartErrorMessage Then
                            HttpContext.Current.Response.Redirect("/ShoppingCart.aspx?CartItemAdded=Invalid+Cart+ID")
                        Else
                            Return 0
                        End If
                    End If
                Else
                    ' With no cart cookie yet, a new cart row is created, and its ID becomes the
                    ' cookie value.
                    Dim cart As New BusinessClasses.ShoppingCart
                    Dim cartId As Integer = cart.InsertCartID()

                    If cartId > 0 Then
                        context.Response.Cookies("JE_CartID").Value = cartId.ToString()
                        ' The expiry is 30 days from the server's local time, so the browser keeps
                        ' the cart across sessions.
                        context.Response.Cookies("JE_CartID").Expires = Now.AddDays(30)
                        ' ASP.NET shows a cookie set on the response in the request's cookies too; Mono does not.
                        context.Request.Cookies.Set(context.Response.Cookies("JE_CartID"))

                        ' If We Cannot Create A Cookie, Then The Browser Is Probably Rejecting Cookies ...

                        If context.Request.Cookies("JE_CartID") Is Nothing Then
                            If showCartErrorMessage Then
                                HttpContext.Current.Response.Redirect("/ShoppingCart.aspx?CartItemAdded=Cookies+Are+Disabled")
                            Else
                                Return 0
                            End If
                        End If

                        ' The new cart ID is returned directly, without the validity lookup that
                        ' an existing cookie goes through.
                        Return cartId
                    Else
                        If showCartErrorMessage Then
                            HttpContext.Current.Response.Redirect("/ShoppingCart.aspx?CartItemAdded=Could+Not+Create+Cart")
                        Else
                            Return 0
                        End If
                    End If
                End If

            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' The getter accepts the cookie only when it is numeric once hyphens are removed. For
        ''' example, "12-34-5" checks as "12345" and is returned unchanged, while "ab-1" or an empty
        ''' value gives "". The setter writes a response cookie that lasts 30 days.
        ''' </summary>
        Public Property CIISSearchCookie() As String
            Get
                Dim context As HttpContext = HttpContext.Current
                Try
                    If Not context.Request.Cookies("JE_CIISID") Is Nothing Then
                        If (IsNumeric(Replace(context.Request.Cookies("JE_CIISID").Value, "-", ""))) Then

                            Return context.Request.Cookies("JE_CIISID").Value
                        Else
                            Return ""
                        End If
                    Else
                        Return ""
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Get
            Set(ByVal Value As String)
                Dim context As HttpContext = HttpContext.Current

                Try
                    context.Response.Cookies("JE_CIISID").Value = Value
                    context.Response.Cookies("JE_CIISID").Expires = Now.AddDays(30)
                Catch ex As Exception
                    Throw ex
                End Try
            End Set
        End Property

        ''' <summary>
        ''' The check passes when the stored step is at or past previousStep. With previousStep = 2
        ''' (CheckoutSteps.Shipping), a stored 1 redirects back to the cart, while a stored 2 or 3
        ''' lets the page proceed.
        ''' </summary>
        Public Sub VerifyCheckoutStep(ByVal cartID As Integer, ByVal previousStep As Integer)
            Try
                Dim cart As New BusinessClasses.ShoppingCart
                Dim checkoutStepID As Integer = cart.ReturnCartCheckoutStepID(cartID)

                If checkoutStepID = previousStep Then
                    ' We Are Currently In The Scheduled Checkout Step ... Okay ...
                ElseIf checkoutStepID > previousStep Then
                    ' We Have Already Past The Scheduled Checkout Step ... Okay ...
                Else
                    HttpContext.Current.Response.Redirect("/ShoppingCart.aspx?CartItemAdded=Begin+checkout+from+shopping+cart.+Your+card+has+NOT+been+charged")
                End If

            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' The lengths are compared first, so arrays of different size return False without a byte
        ''' loop. Two empty arrays return True, and a Nothing array throws a NullReferenceException,
        ''' which is rethrown.
        ''' </summary>
        Public Function CompareByteArray(ByVal array1() As Byte, ByVal array2() As Byte) As Boolean
            Try
                If array1.Length <> array2.Length Then
                    Return False
                End If

                Dim n As Integer
                For n = 0 To array1.Length - 1
                    If array1(n) <> array2(n) Then
                        Return False
                    End If
                Next n

                Return True

            Catch ex As Exception
                Throw
            End Try
        End Function

        ''' <summary>
        ''' When the trimmed recipient ends with a fixed seven-character marker, the method exits
        ''' before BusinessClasses.Email is created, so no send is attempted. A Nothing emailTo
        ''' makes Trim throw, and that exception is rethrown.
        ''' </summary>
        Public Sub SendSMTPMail(ByVal emailFrom As String, ByVal emailTo As String, ByVal emailCC As String, ByVal emailSubject As String, ByVal emailBody As String)
            Try

                ' Stop SMTP Failure Delay If Empty .. etc ...

                If (Right(emailTo.Trim(), 7) = "TALRIVIK") Then
                    Exit Sub
                End If

                Dim objEmail As New BusinessClasses.Email

                objEmail.SendSMTPMail(emailFrom, emailTo, emailCC, emailSubject, emailBody)

            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' The key is opened read-only under HKEY_LOCAL_MACHINE. OpenSubKey returns Nothing when
        ''' the key is absent, so GetValue then throws; a missing value gives Nothing through CStr.
        ''' Using closes the key on every path.
        ''' </summary>
        Public Function ReturnPMIWebServiceUN() As String
            Try
                Using registryKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\JE_Web", False)

                    Return CStr(registryKey.GetValue("PMIWebServiceUN"))
                End Using
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Function ReturnPMIWebServicePW() As String
            Try
                Using registryKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\JE_Web", False)

                    Return CStr(registryKey.GetValue("PMIWebServicePW"))
                End Using
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' One DataColumn is made per schema row, named by ColumnName and typed by DataType. A
        ''' result with duplicate column names, as some joins produce, makes Columns.Add throw; that
        ''' exception is rethrown after Finally closes the reader.
        ''' </summary>
        Public Function ConvertDataReaderToDataSet(ByVal reader As System.Data.SqlClient.SqlDataReader) As System.Data.DataSet
            Try
                Dim resultSet As New DataSet()
                Dim schemaTable As Data.DataTable = reader.GetSchemaTable()
                Dim table As New Data.DataTable()

                Dim i As Integer
                Dim columnName As String
                Dim schemaRow, newRow As Data.DataRow
                Dim column As Data.DataColumn
                For i = 0 To schemaTable.Rows.Count - 1
                    schemaRow = schemaTable.Rows(i)
                    columnName = CType(schemaRow("ColumnName"), String)
                    column = New Data.DataColumn(columnName, CType(schemaRow("DataType"), Type))
                    table.Columns.Add(column)
                Next

                resultSet.Tables.Add(table)

                ' Only the current result set is copied, and values are placed by ordinal, so
                ' schema order and field order must match. The reader is closed at the end.
                Do While reader.Read()
                    newRow = table.NewRow()

                    For i = 0 To reader.FieldCount - 1
                        newRow(i) = reader.GetValue(i)
                    Next

                    table.Rows.Add(newRow)
                Loop

                Return resultSet
            Catch ex As Exception
                Throw ex
            Finally
                reader.Close()
            End Try
        End Function

        ''' <summary>
        ''' VerifyCheckoutStep compares these values with &gt; and =, so later steps must keep
        ''' higher numbers.
        ''' </summary>
        Public Enum CheckoutSteps
            BillingShippingInfo = 1
            Shipping = 2
        End Enum

        ''' <summary>
        ''' These are service code strings. Some values repeat across the two sets: "13" is both
        ''' UPSNextDay and UPS2DayCN, and "02" is both UPS2Day and UPS3DayCN. So a code alone does
        ''' not identify the method without knowing which set applies.
        ''' </summary>
        Public Class UPSShipMethods
            Public Const UPSNextDay As String = "13"
            Public Const UPS2Day As String = "02"
            Public Const UPS3Day As String = "12"
            Public Const UPSGrnd As String = "03"
            Public Const UPSNextDayCN As String = "01"
            Public Const UPS2DayCN As String = "13"
            Public Const UPS3DayCN As String = "02"
            Public Const UPSGrndCN As String = "11"
            Public Const UPSExpress As String = "07"
            Public Const UPSExpedite As String = "08"
        End Class

    End Class

End Namespace
