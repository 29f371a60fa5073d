Imports System.Data.SqlClient
Imports System.Security.Cryptography
Namespace SolleVel.BusinessClasses
''' <summary>
''' Customer accounts: sign-in, details, passwords, admin search and the ERP customer record.
''' </summary>
Public Class Customers
    Inherits BaseClasses.DataLayer

    ''' <summary>
    ''' The account's fields, named as the cart's Bill* fields without the prefix.
    ''' </summary>
    Public Class CustomerDetails
        ''' <summary>
        ''' The fields have no constructor or checks, so any field a reader does not set stays at
        ''' its type's default.
        ''' </summary>
        Public UserID As String
        ''' <summary>
        ''' Only InsertCustomerDetails sends this hash. ReturnCustomerDetails never fills it, and
        ''' AddDetailParameters leaves it out, so an update cannot change it.
        ''' </summary>
        Public Password As Byte()
        Public FirstName As String
        Public LastName As String
        Public AddressLine1 As String
        Public AddressLine2 As String
        Public City As String
        Public CountryID As Integer
        Public StateProvinceID As String
        Public PostalCode As String
        Public Email As String
        Public Phone As String
        ''' <summary>
        ''' With this initializer ERPCustID is "" rather than Nothing when no reader sets it. That
        ''' happens, for example, with the empty details that ReturnERPCustomerDetails returns when
        ''' the ERP has no record.
        ''' </summary>
        Public ERPCustID As String = String.Empty
        Public ApprovedDealer As Boolean
        Public CompanyID As String
        Public MASCustomerID As String
        Public MASCustomerKey As Integer
    End Class

    ''' <summary>
    ''' An unknown customer, such as 0 for an anonymous cart, gives empty details.
    ''' </summary>
    Public Function ReturnCustomerDetails(ByVal customerID As Integer) As CustomerDetails
        Try
            Dim myHashTable As Hashtable = GetFirstRowAsHashTable(RunStoredProcedure("spwcCustomerReturnCustomerDetails", "CustomerID", customerID))
            Dim myDetails As New CustomerDetails
            myDetails.UserID = WebHelpers.SafeCastString(myHashTable("UserID"))
            myDetails.FirstName = WebHelpers.SafeCastString(myHashTable("FirstName"))
            myDetails.LastName = WebHelpers.SafeCastString(myHashTable("LastName"))
            myDetails.AddressLine1 = WebHelpers.SafeCastString(myHashTable("AddressLine1"))
            myDetails.AddressLine2 = WebHelpers.SafeCastString(myHashTable("AddressLine2"))
            myDetails.City = WebHelpers.SafeCastString(myHashTable("City"))
            myDetails.CountryID = WebHelpers.SafeCastInteger(myHashTable("CountryID"))
            ' The stored integer is kept as text, e.g. 12 becomes "12". AddDetailParameters turns
            ' it back into an integer with SafeCastInteger before sending it, and CompanyID makes
            ' the same round trip.
            myDetails.StateProvinceID = WebHelpers.SafeCastInteger(myHashTable("StateProvinceID")).ToString
            myDetails.PostalCode = WebHelpers.SafeCastString(myHashTable("PostalCode"))
            myDetails.Email = WebHelpers.SafeCastString(myHashTable("Email"))
            myDetails.Phone = WebHelpers.SafeCastString(myHashTable("Phone"))
            myDetails.ERPCustID = WebHelpers.SafeCastString(myHashTable("ERPCustID"))
            myDetails.ApprovedDealer = WebHelpers.SafeCastBoolean(myHashTable("ApprovedDealer"))
            myDetails.CompanyID = WebHelpers.SafeCastInteger(myHashTable("CompanyID")).ToString
            myDetails.MASCustomerID = WebHelpers.SafeCastString(myHashTable("MASCustomerID"))
            myDetails.MASCustomerKey = WebHelpers.SafeCastInteger(myHashTable("MASCustomerKey"))
            Return myDetails
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Used by both UpdateCustomerDetails and InsertCustomerDetails, after CreateCommand and that
    ''' method's own key parameters have been added. UserID and Password are not among these
    ''' parameters, so an update cannot change them; passwords change only through
    ''' UpdateCustomerPassword.
    ''' </summary>
    Private Sub AddDetailParameters(ByVal details As CustomerDetails)
        AddParameter("FirstName", details.FirstName)
        AddParameter("LastName", details.LastName)
        AddParameter("AddressLine1", details.AddressLine1)
        AddParameter("AddressLine2", details.AddressLine2)
        AddParameter("City", details.City)
        AddParameter("CountryID", details.CountryID)
        AddParameter("StateProvinceID", WebHelpers.SafeCastInteger(details.StateProvinceID))
        AddParameter("PostalCode", details.PostalCode)
        AddParameter("Email", details.Email)
        AddParameter("Phone", details.Phone)
        AddParameter("ERPCustID", details.ERPCustID)
        AddParameter("ApprovedDealer", details.ApprovedDealer)
        AddParameter("CompanyID", WebHelpers.SafeCastInteger(details.CompanyID))
        AddParameter("MASCustomerID", details.MASCustomerID)
        AddParameter("MASCustomerKey", details.MASCustomerKey)
    End Sub

    ''' <summary>
    ''' Returns -2 when another account has the e-mail, -3 when another account has the
    ''' CompanyID/ERPCustID pair, else 0.
    ''' </summary>
    Public Function UpdateCustomerDetails(ByVal customerID As Integer, ByVal details As CustomerDetails) As Integer
        Try
            CreateCommand("spwcCustomerUpdateCustomerDetails")
            AddParameter("CustomerID", customerID)
            AddDetailParameters(details)
            ' The result is the stored procedure's return value, not a row, so the -2/-3 codes
            ' reach the caller as plain integers. The caller must check them itself; no exception
            ' is raised for a duplicate.
            Return CInt(RunCommand(OutputType.ReturnValue))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the new customer ID, or -1 user ID taken, -2 e-mail taken, -3 ERPCustID taken in
    ''' that company.
    ''' </summary>
    Public Function InsertCustomerDetails(ByVal userID As String, ByVal details As CustomerDetails) As Integer
        Try
            CreateCommand("spwcCustomerInsertCustomerDetails")
            AddParameter("UserID", userID)
            ' The user ID comes from the userID argument, and details.UserID is not sent at all.
            ' The password is sent as the byte array already in details.
            AddParameter("Password", details.Password)
            AddDetailParameters(details)
            ' A positive result is the new customer's ID and a negative one is one of the
            ' duplicate codes, so the sign alone tells success from refusal.
            Return CInt(RunCommand(OutputType.ReturnValue))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads the customer's record from the ERP and maps it as the cart maps the ERP's address.
    ''' No record leaves every field empty.
    ''' </summary>
    Public Function ReturnERPCustomerDetails(ByVal erpCustID As String) As CustomerDetails
        Try
            Dim myDetails As New CustomerDetails
            Dim dsCustomer As DataSet = New ERPHelper().ReturnPMIWS().ReturnERPCustomerInfo(erpCustID)
            ' When there are no tables or no rows, the new, unfilled details are returned. Every
            ' string is Nothing except ERPCustID (""), CountryID is 0 and ApprovedDealer is False.
            If dsCustomer.Tables.Count = 0 OrElse dsCustomer.Tables(0).Rows.Count = 0 Then
                Return myDetails
            End If
            Dim row As DataRow = dsCustomer.Tables(0).Rows(0)
            Dim company As String = WebHelpers.SafeCastString(row("dfltBillAddrName")).Trim
            ' This ShoppingCart instance is used only for its lookups, which turn the ERP's state
            ' and country text into the site's IDs.
            Dim cart As New ShoppingCart
            ' The company name is split at its first space, since InStr gives the space's 1-based
            ' position. For "Acme Racing Supply", InStr is 5, so FirstName is "Acme" and LastName
            ' is the right 18 - 5 = 13 characters, "Racing Supply". With no space InStr is 0,
            ' FirstName is "" and LastName is the whole name.
            myDetails.FirstName = Left(company, InStr(company, " ")).Trim
            myDetails.LastName = Right(company, company.Length - InStr(company, " ")).Trim
            myDetails.AddressLine1 = WebHelpers.SafeCastString(row("dfltBillAddrLine1")).Trim
            myDetails.AddressLine2 = (WebHelpers.SafeCastString(row("dfltBillAddrLine2")).Trim & " " & _
                                      WebHelpers.SafeCastString(row("dfltBillAddrLine3")).Trim & " " & _
                                      WebHelpers.SafeCastString(row("dfltBillAddrLine4")).Trim & " " & _
                                      WebHelpers.SafeCastString(row("dfltBillAddrLine5"))).Trim
            myDetails.City = WebHelpers.SafeCastString(row("dfltBillCity"))
            myDetails.StateProvinceID = cart.ReturnStateProvinceID(WebHelpers.SafeCastString(row("dfltBillState"))).ToString
            myDetails.CountryID = cart.ReturnCountryID(WebHelpers.SafeCastString(row("dfltBillCountry")))
            myDetails.PostalCode = WebHelpers.SafeCastString(row("dfltBillPostalCode"))
            myDetails.Phone = WebHelpers.SafeCastString(row("dfltBillPhone"))
            ' The ID comes from the argument, not from the ERP row, so it is set exactly as the
            ' caller wrote it.
            myDetails.ERPCustID = erpCustID
            myDetails.ApprovedDealer = WebHelpers.SafeCastBoolean(row("ApprovedDealer"))
            Return myDetails
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' An empty filter matches every customer.
    ''' </summary>
    Public Function FindCustomer(ByVal firstName As String, ByVal lastName As String, ByVal phone As String, _
    ByVal postalCode As String, ByVal email As String, ByVal erpCustID As String, ByVal webUserID As String) As DataSet
        Try
            CreateCommand("spwcCustomerFindCustomer")
            AddParameter("FirstName", firstName)
            AddParameter("LastName", lastName)
            AddParameter("Phone", phone)
            AddParameter("PostalCode", postalCode)
            AddParameter("Email", email)
            AddParameter("ERPCustID", erpCustID)
            ' The site's user ID filter is sent under the parameter name UserID.
            AddParameter("UserID", webUserID)
            ' The reader is turned into a DataSet here, so the caller gets no open reader to
            ' close.
            Return ConvertDataReaderToDataSet(CType(RunCommand(OutputType.ReturnReader), SqlDataReader))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ReturnUserIDFromCustomer(ByVal customerID As Integer) As String
        Try
            CreateCommand("spwcCustomerReturnUserIDFromCustomer")
            AddParameter("CustomerID", customerID)
            Return WebHelpers.SafeCastString(RunCommand(OutputType.ScalerValue))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The password arrives as its SHA-1 hash.
    ''' </summary>
    Public Sub UpdateCustomerPassword(ByVal customerID As Integer, ByVal password As Byte())
        Try
            CreateCommand("spwcCustomerUpdateCustomerPassword")
            AddParameter("CustomerID", customerID)
            AddParameter("Password", password)
            RunCommand(OutputType.IgnoreRows)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns the customer ID for the user ID and password hash, or 0.
    ''' </summary>
    Public Function ReturnCustomerID(ByVal userID As String, ByVal password As Byte()) As Integer
        Try
            CreateCommand("spwcCustomerReturnCustomerID")
            AddParameter("UserID", userID)
            AddParameter("Password", password)
            ' A password set by EmailForgottenPassword is stored as the SHA-1 hash of its
            ' Encoding.Unicode bytes. Sign-in must hash the typed text the same way to get a
            ' match, and any other encoding or hash returns 0.
            Return CInt(RunCommand(OutputType.ReturnValue))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Passwords are kept only as hashes, so the account found by e-mail gets a new password,
    ''' which is mailed with its user ID. False when no account has the e-mail.
    ''' </summary>
    Public Function EmailForgottenPassword(ByVal email As String) As Boolean
        Try
            Dim myHashTable As Hashtable = GetFirstRowAsHashTable(RunStoredProcedure("spwcCustomerReturnCustomerByEmail", "Email", email))
            ' When no account has the e-mail, the CustomerID value from the row does not convert
            ' to an ID, so customerID is 0 and no password is changed.
            Dim customerID As Integer = WebHelpers.SafeCastInteger(myHashTable("CustomerID"))
            If customerID = 0 Then
                Return False
            End If
            ' The "N" format gives 32 hex digits without hyphens. The first 8 make the new
            ' password, e.g. "3f9a0c1b", always lowercase letters and digits.
            Dim newPassword As String = Guid.NewGuid.ToString("N").Substring(0, 8)
            ' The new hash is saved before the mail is sent. If SendSMTPMail throws, the old
            ' password no longer works and the exception reaches the caller without the new
            ' password ever being delivered.
            UpdateCustomerPassword(customerID, SHA1.Create().ComputeHash(System.Text.Encoding.Unicode.GetBytes(newPassword)))
            ' The body carries the new password in plain text, which is the only place it exists
            ' outside the stored hash.
            WebHelpers.SendSMTPMail("orders@redline-parts.example", email, "", "Redline Parts Account Information", _
                                    "UserID: " & WebHelpers.SafeCastString(myHashTable("UserID")) & vbCrLf & "Password: " & newPassword)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
End Namespace
