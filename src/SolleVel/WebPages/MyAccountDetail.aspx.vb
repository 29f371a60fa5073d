Imports System.Web.UI
Imports ZenmeVo.SolleVel.BaseClasses
Imports ZenmeVo.SolleVel.BusinessClasses
Imports System.Web.UI.WebControls
Imports System.Drawing

Namespace SolleVel.WebPages

Partial Public Class CustomerDetailsPage
    Inherits WebPage


    ''' <summary>
    ''' Runs the first load of the page only. Postbacks keep the values the user typed, so
    ''' FillCustomerDetails must not overwrite them. In admin mode the browser-side checks of the
    ''' required-field validators are turned off, so the form posts without client validation. The
    ''' plcHiddenCustomerInfo placeholder is also shown.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            If Page.IsPostBack = False Then
                FillCustomerDetails()
                If WebHelpers.AdminMode = True Then
                    rfvBillFirstName.EnableClientScript = False
                    rfvBillLastName.EnableClientScript = False
                    rfvBillAddr1.EnableClientScript = False
                    rfvBillCity.EnableClientScript = False
                    rfvBillPostalCode.EnableClientScript = False
                    rfvBillStateProvince.EnableClientScript = False
                    rfvBillPhone.EnableClientScript = False
                    rfvBillEmail.EnableClientScript = False
                    plcHiddenCustomerInfo.Visible = True
                End If
            End If
        Catch ex As Exception
            ' The bare Throw rethrows the same exception unchanged, so this handler has no effect
            ' on how errors travel.
            Throw
        End Try
    End Sub



    ''' <summary>
    ''' Checks the required fields on the server, saves through UpdateCustomerDetails, and maps its
    ''' return code to a message. Only when that code is not -2 or -3 does it copy the saved
    ''' customer details onto the cart named by the cart cookie.
    ''' </summary>
    Private Sub btnSaveDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveDetails.Click
        Try
            Dim Cart As New BusinessClasses.ShoppingCart
            ' Country 1 or 2 requires a real state and a postal code. Other countries accept the
            ' "69" item and an empty postal code. Any country rejects the "0" placeholder. For
            ' example, country "2", province "60" and postal "" fails, while country "5", state
            ' "69" and postal "" passes. VB's Or and And evaluate every operand here.
            If txtBillFirstName.Text = "" Or txtBillLastName.Text = "" Or txtBillAddr1.Text = "" Or txtBillCity.Text = "" Or ddlBillCountryID.SelectedValue = "0" Or ((ddlBillCountryID.SelectedValue = "1" Or ddlBillCountryID.SelectedValue = "2") And cmbBillStateProvince.SelectedValue = "69") Or cmbBillStateProvince.SelectedValue = "0" Or ((ddlBillCountryID.SelectedValue = "1" Or ddlBillCountryID.SelectedValue = "2") And txtBillPostalCode.Text.Length = 0) Or txtBillEmail.Text = "" Or txtBillPhone.Text = "" Then
                MyError.Text = "All items with bold text need to be entered."
            End If


            ' An empty MyError is the only signal that the check above found nothing missing,
            ' because nothing else in this handler sets the label before this point.
            If MyError.Text = "" Then
                ' Only -2 and -3 are treated as failures, judging by the messages. Any other
                ' return value, including zero, is reported as a successful save.
                Dim updateResults As Integer = UpdateCustomerDetails()
                If updateResults = -2 Then
                    MyError.Text = "An Account With This Email Address Already Exists.<br> Use the Recover Password Feature To Obtain Login Information."
                ElseIf updateResults = -3 Then
                    ' The same -3 result is shown to admins as a duplicate CompanyID/ERPCustID
                    ' pair. Other users get a generic failure, since they cannot change those
                    ' fields.
                    If WebHelpers.AdminMode = True Then
                        MyError.Text = "An Account With This CompanyID/ERPCustID Combination Already Exists.<br> Please Enter Another Company or ERPCustID."
                    Else
                        MyError.Text = "ERROR: Account Information Not Able To Be Saved at this time.<br> Please Contact Tech Support."
                    End If
                Else
                    ' Runs after the customer row is saved, so the cart picks up the updated
                    ' details, such as the address.
                    Cart.UpdateCartDetailsFromCustomer(WebHelpers.ReturnCartIdFromCookie(True), WebHelpers.ValueUserIdentity(), True)

                    MyError.Text = "Customer Details Have Been Saved."
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub



    ''' <summary>
    ''' The order of steps matters. The country list must exist before a country is selected.
    ''' FillBillStateProv must rebuild the state list before a state is selected. CheckReadOnly runs
    ''' last because it locks fields according to the text and selections just filled in.
    ''' </summary>
    Private Sub FillCustomerDetails()
        Try
            Dim CustomerID As Integer = WebHelpers.ValueUserIdentity()
            ' A customer ID of zero or less raises "Invalid Customer Logged In", which escapes
            ' through Page_Load and stops the page.
            If CustomerID > 0 Then
                Dim Cust As New Customers
                Dim CustDetails As Customers.CustomerDetails = Cust.ReturnCustomerDetails(CustomerID)

                txtBillFirstName.Text = CustDetails.FirstName
                txtBillLastName.Text = CustDetails.LastName
                txtBillAddr1.Text = CustDetails.AddressLine1
                txtBillAddr2.Text = CustDetails.AddressLine2
                txtBillCity.Text = CustDetails.City

                ' Dealers and admins get the full country list. Everyone else gets only the
                ' placeholder, USA and Canada.
                AddDealerCountries(CustDetails.ApprovedDealer)
                Try
                    ' Selecting a value that is not in the list throws. The empty catch then keeps
                    ' the current selection. For example, a non-dealer stored with country 3 stays
                    ' on "---Select Country---".
                    ddlBillCountryID.SelectedValue = CustDetails.CountryID.ToString
                Catch ex As Exception

                End Try

                ' The state list is built from the stored country ID, not from the dropdown. So
                ' even when the country selection above failed, the list matches the stored
                ' country.
                FillBillStateProv(CustDetails.CountryID)
                Try
                    ' Same as above: a stored state that is not in the rebuilt list leaves the
                    ' first item selected.
                    cmbBillStateProvince.SelectedValue = CustDetails.StateProvinceID
                Catch ex As Exception

                End Try


                txtBillPostalCode.Text = CustDetails.PostalCode
                txtBillEmail.Text = CustDetails.Email
                txtBillPhone.Text = CustDetails.Phone
                ' The ERP, MAS and company fields are filled for every user, whether or not they
                ' are shown.
                txtERPCustID.Text = CustDetails.ERPCustID
                txtMASCustID.Text = CustDetails.MASCustomerID
                chkApprovedDealer.Checked = CustDetails.ApprovedDealer

                Try
                    ddlCompanyID.SelectedValue = CustDetails.CompanyID
                Catch ex As Exception

                End Try

                ' Receives the stored dealer flag, so approved dealers cannot edit fields that
                ' already hold data.
                CheckReadOnly(CustDetails.ApprovedDealer)
            Else
                Throw New Exception("Invalid Customer Logged In")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Clears the list and refills it for the country. Country 1 gets states and country 2 gets
    ''' provinces, each behind a "0" placeholder. Any other ID gets the single "69" item. The list
    ''' is shown alphabetically, but the values are not in sequence; District of Columbia is 51 and
    ''' Guam is 65. The postal validator's browser check and the postal box's background follow the
    ''' same choice.
    ''' </summary>
    Private Sub FillBillStateProv(ByVal countryID As Integer)
        cmbBillStateProvince.Items.Clear()
        If countryID = 1 Then
            cmbBillStateProvince.Items.Add(New ListItem("---Select State---", "0"))
            cmbBillStateProvince.Items.Add(New ListItem("Alabama", "1"))
            cmbBillStateProvince.Items.Add(New ListItem("Alaska", "2"))
            cmbBillStateProvince.Items.Add(New ListItem("Arizona", "3"))
            cmbBillStateProvince.Items.Add(New ListItem("Arkansas", "4"))
            cmbBillStateProvince.Items.Add(New ListItem("California", "5"))
            cmbBillStateProvince.Items.Add(New ListItem("Colorado", "6"))
            cmbBillStateProvince.Items.Add(New ListItem("Connecticut", "7"))
            cmbBillStateProvince.Items.Add(New ListItem("Delaware", "8"))
            cmbBillStateProvince.Items.Add(New ListItem("District of Columbia", "51"))
            cmbBillStateProvince.Items.Add(New ListItem("Florida", "9"))
            cmbBillStateProvince.Items.Add(New ListItem("Georgia", "10"))
            cmbBillStateProvince.Items.Add(New ListItem("Guam", "65"))
            cmbBillStateProvince.Items.Add(New ListItem("Hawaii", "11"))
            cmbBillStateProvince.Items.Add(New ListItem("Idaho", "12"))
            cmbBillStateProvince.Items.Add(New ListItem("Illinois", "13"))
            cmbBillStateProvince.Items.Add(New ListItem("Indiana", "14"))
            cmbBillStateProvince.Items.Add(New ListItem("Iowa", "15"))
            cmbBillStateProvince.Items.Add(New ListItem("Kansas", "16"))
            cmbBillStateProvince.Items.Add(New ListItem("Kentucky", "17"))
            cmbBillStateProvince.Items.Add(New ListItem("Louisiana", "18"))
            cmbBillStateProvince.Items.Add(New ListItem("Maine", "19"))
            cmbBillStateProvince.Items.Add(New ListItem("Maryland", "20"))
            cmbBillStateProvince.Items.Add(New ListItem("Massachusetts", "21"))
            cmbBillStateProvince.Items.Add(New ListItem("Michigan", "22"))
            cmbBillStateProvince.Items.Add(New ListItem("Minnesota", "23"))
            cmbBillStateProvince.Items.Add(New ListItem("Mississippi", "24"))
            cmbBillStateProvince.Items.Add(New ListItem("Missouri", "25"))
            cmbBillStateProvince.Items.Add(New ListItem("Montana", "26"))
            cmbBillStateProvince.Items.Add(New ListItem("Nebraska", "27"))
            cmbBillStateProvince.Items.Add(New ListItem("Nevada", "28"))
            cmbBillStateProvince.Items.Add(New ListItem("New Hampshire", "29"))
            cmbBillStateProvince.Items.Add(New ListItem("New Jersey", "30"))
            cmbBillStateProvince.Items.Add(New ListItem("New Mexico", "31"))
            cmbBillStateProvince.Items.Add(New ListItem("New York", "32"))
            cmbBillStateProvince.Items.Add(New ListItem("North Carolina", "33"))
            cmbBillStateProvince.Items.Add(New ListItem("North Dakota", "34"))
            cmbBillStateProvince.Items.Add(New ListItem("Ohio", "35"))
            cmbBillStateProvince.Items.Add(New ListItem("Oklahoma", "36"))
            cmbBillStateProvince.Items.Add(New ListItem("Oregon", "37"))
            cmbBillStateProvince.Items.Add(New ListItem("Pennsylvania", "38"))
            cmbBillStateProvince.Items.Add(New ListItem("Puerto Rico", "66"))
            cmbBillStateProvince.Items.Add(New ListItem("Rhode Island", "39"))
            cmbBillStateProvince.Items.Add(New ListItem("South Carolina", "40"))
            cmbBillStateProvince.Items.Add(New ListItem("South Dakota", "41"))
            cmbBillStateProvince.Items.Add(New ListItem("Tennessee", "42"))
            cmbBillStateProvince.Items.Add(New ListItem("Texas", "43"))
            cmbBillStateProvince.Items.Add(New ListItem("Utah", "44"))
            cmbBillStateProvince.Items.Add(New ListItem("Vermont", "45"))
            cmbBillStateProvince.Items.Add(New ListItem("Virgin Islands", "67"))
            cmbBillStateProvince.Items.Add(New ListItem("Virginia", "46"))
            cmbBillStateProvince.Items.Add(New ListItem("Washington", "47"))
            cmbBillStateProvince.Items.Add(New ListItem("West Virginia", "48"))
            cmbBillStateProvince.Items.Add(New ListItem("Wisconsin", "49"))
            cmbBillStateProvince.Items.Add(New ListItem("Wyoming", "50"))


            ' Both the US and Canadian branches make the postal code required in the browser. This
            ' matches the server check in btnSaveDetails.
            rfvBillPostalCode.EnableClientScript = True
            txtBillPostalCode.BackColor = ColorTranslator.FromHtml("#DEF4FC")

        ElseIf countryID = 2 Then
            'Canada
            cmbBillStateProvince.Items.Add(New ListItem("---Select Province---", "0"))
            cmbBillStateProvince.Items.Add(New ListItem("Alberta", "52"))
            cmbBillStateProvince.Items.Add(New ListItem("British Columbia", "53"))
            cmbBillStateProvince.Items.Add(New ListItem("Manitoba", "54"))
            cmbBillStateProvince.Items.Add(New ListItem("New Brunswick", "55"))
            cmbBillStateProvince.Items.Add(New ListItem("Newfoundland", "56"))
            cmbBillStateProvince.Items.Add(New ListItem("Northwest Territories", "57"))
            cmbBillStateProvince.Items.Add(New ListItem("Nova Scotia", "58"))
            cmbBillStateProvince.Items.Add(New ListItem("Nunavut", "59"))
            cmbBillStateProvince.Items.Add(New ListItem("Ontario", "60"))
            cmbBillStateProvince.Items.Add(New ListItem("Prince Edward Island", "61"))
            cmbBillStateProvince.Items.Add(New ListItem("Québec", "62"))
            cmbBillStateProvince.Items.Add(New ListItem("Saskatchewan", "63"))
            cmbBillStateProvince.Items.Add(New ListItem("Yukon", "64"))

            rfvBillPostalCode.EnableClientScript = True
            txtBillPostalCode.BackColor = ColorTranslator.FromHtml("#DEF4FC")


        Else
            ' "69" is the only choice here. btnSaveDetails accepts it for any country other than 1
            ' and 2, and it also skips the postal code for those countries. The validator is
            ' hidden in this branch, and nothing else in this method makes it visible again.
            cmbBillStateProvince.Items.Add(New ListItem("---Not Applicable---", "69"))
            rfvBillPostalCode.EnableClientScript = False
            txtBillPostalCode.BackColor = ColorTranslator.FromHtml("#FFFFFF")
            rfvBillPostalCode.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Builds a new CustomerDetails from the current form values and saves it for the signed-in
    ''' customer. It returns the status code from Customers.UpdateCustomerDetails, which
    ''' btnSaveDetails interprets.
    ''' </summary>
    Private Function UpdateCustomerDetails() As Integer
        Try
            Dim CustomerID As Integer = WebHelpers.ValueUserIdentity()
            Dim Cust As New Customers
            Dim CustDetails As New Customers.CustomerDetails

            CustDetails.FirstName = txtBillFirstName.Text
            CustDetails.LastName = txtBillLastName.Text
            CustDetails.AddressLine1 = txtBillAddr1.Text
            CustDetails.AddressLine2 = txtBillAddr2.Text
            CustDetails.City = txtBillCity.Text
            CustDetails.CountryID = WebHelpers.SafeCastInteger(ddlBillCountryID.SelectedValue)
            CustDetails.StateProvinceID = cmbBillStateProvince.SelectedValue
            CustDetails.PostalCode = txtBillPostalCode.Text
            CustDetails.Email = txtBillEmail.Text
            CustDetails.Phone = txtBillPhone.Text
            CustDetails.ERPCustID = txtERPCustID.Text
            CustDetails.ApprovedDealer = chkApprovedDealer.Checked
            CustDetails.CompanyID = ddlCompanyID.SelectedValue
            CustDetails.MASCustomerID = txtMASCustID.Text
            ' This page always sends the MAS key as 0, whatever is stored.
            CustDetails.MASCustomerKey = 0

            Return Cust.UpdateCustomerDetails(CustomerID, CustDetails)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fills the form from the ERP record for the ID typed in. It only overwrites the name,
    ''' address, country, state, postal code and phone. Email, the dealer flag and the company stay
    ''' as they were. Nothing is saved until btnSaveDetails runs.
    ''' </summary>
    Private Sub btnImportERP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnImportERP.Click
        Try
            If txtERPCustID.Text.Length > 0 Then
                Dim Cust As New Customers
                Dim CustDetails As Customers.CustomerDetails = Cust.ReturnERPCustomerDetails(txtERPCustID.Text)
                txtBillFirstName.Text = CustDetails.FirstName
                txtBillLastName.Text = CustDetails.LastName
                txtBillAddr1.Text = CustDetails.AddressLine1
                txtBillAddr2.Text = CustDetails.AddressLine2
                txtBillCity.Text = CustDetails.City
                Try
                    ' The country list is not rebuilt here, so an ERP country that is not in the
                    ' list leaves the current selection. The state list below still follows the
                    ' ERP country.
                    ddlBillCountryID.SelectedValue = CustDetails.CountryID.ToString
                Catch ex As Exception

                End Try
                FillBillStateProv(CustDetails.CountryID)
                Try
                    cmbBillStateProvince.SelectedValue = CustDetails.StateProvinceID
                Catch ex As Exception

                End Try
                txtBillPostalCode.Text = CustDetails.PostalCode
                txtBillPhone.Text = CustDetails.Phone

                ' In VB, comparing a string to Nothing with = is also true for "". So blank names
                ' from the ERP count as no data. The fields above have already been overwritten
                ' with those blanks.
                If CustDetails.FirstName = Nothing And CustDetails.LastName = Nothing Then
                    MyError.Text = "No Data Was Returned, Check The CustID Entered."
                End If

                ' Uses the ERP record's dealer flag, not the checkbox, to decide whether the
                ' imported fields are locked.
                CheckReadOnly(CustDetails.ApprovedDealer)
            Else
                MyError.Text = "You Must Enter The ERP CustomerID."
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Dealers and admins see every country from the database. The postal code is not required in
    ''' the browser for them, because many countries need none. Other users are limited to USA and
    ''' Canada, where the postal code is required.
    ''' </summary>
    Private Sub AddDealerCountries(ByVal approvedDealer As Boolean)
        Try

            If approvedDealer Or WebHelpers.AdminMode = True Then

                Dim dl As DropdownLists
                dl = New DropdownLists
                ' Converts the reader into a DataSet first, then binds it, with CountryName as the
                ' text and CountryID as the value.
                Dim Countries As DataSet = dl.ConvertDataReaderToDataSet(dl.ReturnCountryList)

                Me.ddlBillCountryID.DataTextField = "CountryName"
                Me.ddlBillCountryID.DataValueField = "CountryID"
                Me.ddlBillCountryID.DataSource = Countries
                Me.ddlBillCountryID.DataBind()
                rfvBillPostalCode.EnableClientScript = False
                txtBillPostalCode.BackColor = ColorTranslator.FromHtml("#FFFFFF")

            Else
                ddlBillCountryID.Items.Add(New ListItem("---Select Country---", "0"))
                ddlBillCountryID.Items.Add(New ListItem("USA", "1"))
                ddlBillCountryID.Items.Add(New ListItem("Canada", "2"))
                rfvBillPostalCode.EnableClientScript = True
                txtBillPostalCode.BackColor = ColorTranslator.FromHtml("#DEF4FC")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' For approved dealers, each field that already has a value is disabled. Blank fields stay
    ''' editable so missing data can still be entered. For everyone else, every field is unlocked
    ''' again, which undoes an earlier lock when the dealer flag changes.
    ''' </summary>
    Private Sub CheckReadOnly(ByVal approvedDealer As Boolean)
        If approvedDealer Then
            If txtBillFirstName.Text.Length > 0 Then
                txtBillFirstName.ReadOnly = True
                txtBillFirstName.Enabled = False
            End If
            If txtBillLastName.Text.Length > 0 Then
                txtBillLastName.ReadOnly = True
                txtBillLastName.Enabled = False
            End If
            If txtBillAddr1.Text.Length > 0 Then
                txtBillAddr1.ReadOnly = True
                txtBillAddr1.Enabled = False
            End If
            If txtBillAddr2.Text.Length > 0 Then
                txtBillAddr2.ReadOnly = True
                txtBillAddr2.Enabled = False
            End If
            If txtBillCity.Text.Length > 0 Then
                txtBillCity.ReadOnly = True
                txtBillCity.Enabled = False
            End If
            ' The "0" placeholder means nothing is chosen, so the list stays editable. The "69"
            ' Not Applicable item is not "0", so it is locked.
            If cmbBillStateProvince.SelectedValue <> "0" Then
                cmbBillStateProvince.Enabled = False
            End If
            If ddlBillCountryID.SelectedValue <> "0" Then
                ddlBillCountryID.Enabled = False
            End If
            ' The postal code is locked when it has a value or when the country ID is above 2. For
            ' example, a dealer in country "7" with an empty postal code cannot type one. CInt
            ' converts the "0" placeholder to 0, which does not trigger the lock.
            If txtBillPostalCode.Text.Length > 0 Or CInt(ddlBillCountryID.SelectedValue) > 2 Then
                txtBillPostalCode.ReadOnly = True
                txtBillPostalCode.Enabled = False
            End If
            If txtBillPhone.Text.Length > 0 Then
                txtBillPhone.ReadOnly = True
                txtBillPhone.Enabled = False
            End If
        Else
            txtBillFirstName.ReadOnly = False
            txtBillFirstName.Enabled = True
            txtBillLastName.ReadOnly = False
            txtBillLastName.Enabled = True
            txtBillAddr1.ReadOnly = False
            txtBillAddr1.Enabled = True
            txtBillAddr2.ReadOnly = False
            txtBillAddr2.Enabled = True
            txtBillCity.ReadOnly = False
            txtBillCity.Enabled = True
            cmbBillStateProvince.Enabled = True
            ddlBillCountryID.Enabled = True
            txtBillPostalCode.ReadOnly = False
            txtBillPostalCode.Enabled = True
            txtBillPhone.ReadOnly = False
            txtBillPhone.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the state list for the newly chosen country, which resets the selection to its
    ''' first item. Picking Canada shows the "0" placeholder, so saving fails until a province is
    ''' chosen.
    ''' </summary>
    Private Sub ddlBillCountryID_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlBillCountryID.SelectedIndexChanged
        FillBillStateProv(CInt(ddlBillCountryID.SelectedValue))
    End Sub
End Class
End Namespace
