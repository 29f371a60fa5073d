Imports System.Security.Cryptography
Imports ZenmeVo.SolleVel.BusinessClasses

Namespace SolleVel.WebPages
''' <summary>
''' Account-creation page. On the first request, Page_Load fills the country and state lists.
''' Changing the country rebuilds the state list. The create button checks the form, hashes the
''' password, inserts the customer and signs the new user in when the insert succeeds. In admin mode
''' the page also shows and copies the ERP ID, MAS ID and approved-dealer fields. An import button
''' there can fill the form from an existing ERP customer record.
''' </summary>
Public Class MyNewAccountDetail
    Inherits BaseClasses.WebPage

    ''' <summary>
    ''' Runs on every request, so the admin-mode control changes are reapplied on each postback. The
    ''' lists are filled only on the first request, so later postbacks keep the user's choices from
    ''' view state.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If (WebHelpers.AdminMode) Then
            'The following lines were only turned on because the design of this page does not
            'allow a clearing of all the required field validators, so the only way to make this
            'page work on the Internal web site, is to turn off the require field validators
            'the will cause the current page to be validated using the validation that happens on the
            'client side script.
            rfvBillFirstName.EnableClientScript = False
            rfvBillLastName.EnableClientScript = False
            rfvBillAddr1.EnableClientScript = False
            rfvBillCity.EnableClientScript = False
            rfvBillPostalCode.EnableClientScript = False
            rfvBillStateProvince.EnableClientScript = False
            rfvBillPhone.EnableClientScript = False
            rfvBillEmail.EnableClientScript = False
            rfvUserName.EnableClientScript = False
            rfvPassword.EnableClientScript = False
            rfvConfirmPW.EnableClientScript = False

            plcHiddenCustomerInfo.Visible = True 'show the customer info controls that are hidden on Internal
            ' Each hidden field holds the rendered client ID of a text box, so client script can
            ' find the email, user ID and password boxes by the IDs they actually get in the page.
            ClientScript.RegisterHiddenField("hdntxtBillEmail", txtBillEmail.ClientID)
            ClientScript.RegisterHiddenField("hdntxtUserID", txtUserID.ClientID)
            ClientScript.RegisterHiddenField("hdntxtPassword", txtPassword.ClientID)
            ClientScript.RegisterHiddenField("hdntxtConfirmPW", txtConfirmPW.ClientID)
        End If

        ' Filling the lists again on a postback would wipe the chosen country and state before the
        ' click handlers read them.
        If Page.IsPostBack = False Then
            AddDealerCountries()

            ' AddDealerCountries selects country "1", so the state list is first built for country
            ' 1 to match that selection.
            FillBillStateProv(1)
        End If
    End Sub

    'Inserts the customer details to the database
    Private Function InsertCustomerDetails() As Integer
        ' Copies the form into a CustomerDetails record and passes it to
        ' Customers.InsertCustomerDetails. btnCreateAccount_Click treats 0, -1, -2 and -3 as
        ' failures and any other returned value as the new customer's key.
        Dim AddCustomerRef As Customers
        Dim CustomerDetails As Customers.CustomerDetails
        Try

            'Hash the password
            Dim SHAHash As SHA1 = SHA1.Create()
            ' The password is encoded as UTF-16 (Encoding.Unicode) before hashing. The stored
            ' 20-byte SHA-1 digest will only match a later check that hashes the same text with
            ' the same encoding.
            Dim hashPW As Byte() = SHAHash.ComputeHash(System.Text.Encoding.Unicode.GetBytes(txtPassword.Text))

            AddCustomerRef = New Customers
            CustomerDetails = New Customers.CustomerDetails

            CustomerDetails.UserID = txtUserID.Text
            CustomerDetails.Password = hashPW
            CustomerDetails.FirstName = txtBillFirstName.Text
            CustomerDetails.LastName = txtBillLastName.Text
            CustomerDetails.AddressLine1 = txtBillAddr1.Text
            CustomerDetails.AddressLine2 = txtBillAddr2.Text
            CustomerDetails.City = txtBillCity.Text
            CustomerDetails.CountryID = WebHelpers.SafeCastInteger(ddlBillCountryID.SelectedValue)
            CustomerDetails.StateProvinceID = cmbBillStateProvince.SelectedValue
            CustomerDetails.PostalCode = txtBillPostalCode.Text
            CustomerDetails.Email = txtBillEmail.Text
            CustomerDetails.Phone = txtBillPhone.Text
            ' Only admin users can set the ERP customer ID and approved-dealer flag. Public
            ' sign-ups always get an empty ERP ID and ApprovedDealer = False, whatever those
            ' controls contain.
            If WebHelpers.AdminMode Then
                CustomerDetails.ERPCustID = txtERPCustID.Text
                CustomerDetails.ApprovedDealer = chkApprovedDealer.Checked
            Else
                CustomerDetails.ERPCustID = String.Empty
                CustomerDetails.ApprovedDealer = False
            End If
            CustomerDetails.CompanyID = ddlCompanyID.SelectedValue

            'below added for MAS source of truth
            If WebHelpers.AdminMode Then
                ' The MAS customer ID follows the same admin-only rule. MASCustomerKey is always 0
                ' for a record created here.
                CustomerDetails.MASCustomerID = txtMASCustID.Text
            Else
                CustomerDetails.MASCustomerID = String.Empty
            End If
            CustomerDetails.MASCustomerKey = 0

            ' The user ID is passed both as its own argument and inside CustomerDetails. Whatever
            ' integer the insert returns is handed straight back to the caller.
            Return AddCustomerRef.InsertCustomerDetails(txtUserID.Text, CustomerDetails)
        Catch ex As Exception

            Throw ex
        End Try
    End Function

    'Adds countries to the dropdown list AT TIME OF CREATING A NEW ACCOUNT
    Private Sub AddDealerCountries()
        ' Admin users get the full country list from the database. Everyone else gets a fixed
        ' list: a "0" placeholder, USA as "1" and Canada as "2". The create-button checks reject
        ' the "0" placeholder.
        Try
            If WebHelpers.AdminMode = True Then
                Dim myDropdownLists As New DropdownLists

                ' The reader is turned into a DataSet before binding. The binding reads the
                ' "CountryName" and "CountryID" columns from it.
                Dim Countries As DataSet = myDropdownLists.ConvertDataReaderToDataSet(myDropdownLists.ReturnCountryList)

                ddlBillCountryID.DataTextField = "CountryName"
                ddlBillCountryID.DataValueField = "CountryID"
                ddlBillCountryID.DataSource = Countries
                ddlBillCountryID.DataBind()
            Else
                ddlBillCountryID.Items.Add(New System.Web.UI.WebControls.ListItem("---Select Country---", "0"))
                ddlBillCountryID.Items.Add(New System.Web.UI.WebControls.ListItem("USA", "1"))
                ddlBillCountryID.Items.Add(New System.Web.UI.WebControls.ListItem("Canada", "2"))
            End If

            ' Needs an item with value "1" in the list. Setting SelectedValue to a value the list
            ' lacks raises an exception, which the Catch throws again.
            ddlBillCountryID.SelectedValue = "1"


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Fills the State/Province dropdown lists according to the country selected AT TIME OF CREATING THE ACCOUNT
    Private Sub FillBillStateProv(ByVal countryID As Integer)
        ' Clearing first makes each call rebuild the list for the given country. It is called on
        ' first load with 1, on each country change, and after an ERP import. Country 1 gives US
        ' states and territories, 2 gives Canadian provinces, and any other value gives a single
        ' "Not Applicable" item.
        cmbBillStateProvince.Items.Clear()
        If countryID = 1 Then
            ' The "0" placeholder counts as missing in the create checks. The other item values
            ' are the IDs stored in StateProvinceID, not list positions, and they are not in
            ' alphabetical order: Guam is 65 and Puerto Rico is 66. Keep each value with its name
            ' when editing this list.
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("---Select State---", "0"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Alabama", "1"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Alaska", "2"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Arizona", "3"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Arkansas", "4"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("California", "5"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Colorado", "6"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Connecticut", "7"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Delaware", "8"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("District of Columbia", "51"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Florida", "9"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Georgia", "10"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Guam", "65"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Hawaii", "11"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Idaho", "12"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Illinois", "13"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Indiana", "14"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Iowa", "15"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Kansas", "16"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Kentucky", "17"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Louisiana", "18"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Maine", "19"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Maryland", "20"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Massachusetts", "21"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Michigan", "22"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Minnesota", "23"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Mississippi", "24"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Missouri", "25"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Montana", "26"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Nebraska", "27"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Nevada", "28"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("New Hampshire", "29"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("New Jersey", "30"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("New Mexico", "31"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("New York", "32"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("North Carolina", "33"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("North Dakota", "34"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Ohio", "35"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Oklahoma", "36"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Oregon", "37"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Pennsylvania", "38"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Puerto Rico", "66"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Rhode Island", "39"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("South Carolina", "40"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("South Dakota", "41"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Tennessee", "42"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Texas", "43"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Utah", "44"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Vermont", "45"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Virgin Islands", "67"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Virginia", "46"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Washington", "47"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("West Virginia", "48"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Wisconsin", "49"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Wyoming", "50"))

            ' For non-admin users a US address needs a postal code. This turns the required
            ' validator's client script back on and tints the box. In admin mode the client script
            ' stays off, as Page_Load left it.
            If WebHelpers.AdminMode = False Then
                rfvBillPostalCode.EnableClientScript = True
                txtBillPostalCode.BackColor = Drawing.ColorTranslator.FromHtml("#DEF4FC")
            End If
        ElseIf countryID = 2 Then
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("---Select Province---", "0"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Alberta", "52"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("British Columbia", "53"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Manitoba", "54"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("New Brunswick", "55"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Newfoundland", "56"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Northwest Territories", "57"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Nova Scotia", "58"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Nunavut", "59"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Ontario", "60"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Prince Edward Island", "61"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Québec", "62"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Saskatchewan", "63"))
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("Yukon", "64"))

            ' Canadian addresses get the same postal-code handling as US ones, and admin mode
            ' again leaves client script off.
            If WebHelpers.AdminMode = False Then
                rfvBillPostalCode.EnableClientScript = True
                txtBillPostalCode.BackColor = Drawing.ColorTranslator.FromHtml("#DEF4FC")
            End If
        Else
            ' Any country other than 1 or 2 gets only the "69" item. For those countries the
            ' postal-code validator is switched off and hidden, and the box goes back to a white
            ' background.
            cmbBillStateProvince.Items.Add(New System.Web.UI.WebControls.ListItem("---Not Applicable---", "69"))
            rfvBillPostalCode.EnableClientScript = False
            txtBillPostalCode.BackColor = Drawing.ColorTranslator.FromHtml("#FFFFFF")
            rfvBillPostalCode.Visible = False
        End If
    End Sub

    'Creates your new account
    Private Sub btnCreateAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateAccount.Click
        ' Holds the integer returned by InsertCustomerDetails, which decides between signing in
        ' and showing an error.
        Dim Results As Integer
        Try
            ' Each failed check writes to MyError.Text, and a later check overwrites an earlier
            ' message, so only the last failing rule's text is shown. For countries 1 and 2, a
            ' state of "69" or an empty postal code fails. For any other country value from the
            ' admin list, "69" with an empty postal code passes.
            If txtBillFirstName.Text.Length = 0 Or txtBillLastName.Text.Length = 0 Or txtBillAddr1.Text.Length = 0 Or txtBillCity.Text.Length = 0 Or ddlBillCountryID.SelectedValue = "0" Or ((ddlBillCountryID.SelectedValue = "1" Or ddlBillCountryID.SelectedValue = "2") And cmbBillStateProvince.SelectedValue = "69") Or cmbBillStateProvince.SelectedValue = "0" Or ((ddlBillCountryID.SelectedValue = "1" Or ddlBillCountryID.SelectedValue = "2") And txtBillPostalCode.Text.Length = 0) Or txtUserID.Text.Length = 0 Or txtBillEmail.Text.Length = 0 Or txtUserID.Text.Length = 0 Or txtBillPhone.Text.Length = 0 Then
                MyError.Text = "All items with bold text need to be entered."
            End If

            ' Both password boxes must hold at least 5 characters and match exactly. Example:
            ' "abcd" in both boxes fails here, then the check at 224 replaces this message with
            ' the length message.
            If Len(txtPassword.Text) < 5 Or Len(txtConfirmPW.Text) < 5 Or txtPassword.Text <> txtConfirmPW.Text Then
                MyError.Text = "Passwords Do Not Match Or They Are Not Long Enough."
            End If
            ' The comparison is case-sensitive, so user ID "Smith" with password "smith" passes
            ' this check.
            If txtPassword.Text = txtUserID.Text Then
                MyError.Text = "Passwords Cannot Be The Same As Your User Name"
            End If
            If txtPassword.Text.Length < 5 Then
                MyError.Text = "Passwords Must Be At Least 5 Characters Long."
            End If

            ' The insert runs only when no check above has set a message.
            If MyError.Text = "" Then
                Results = InsertCustomerDetails()

                ' Every value other than 0, -1, -2 and -3 counts as success. That value, the
                ' customer key, becomes the forms-authentication user name in a session-only
                ' cookie (persist = False), and the user is sent to MyAccount.aspx.
                If Len(Results) <> 0 And Results <> 0 And Results <> -1 And Results <> -2 And Results <> -3 Then
                    ' if this is successful the variable results will hold a value for the CustomerKey
                    System.Web.Security.FormsAuthentication.SetAuthCookie(CStr(Results), False)

                    Response.Redirect("MyAccount.aspx")

                Else

                    ' Maps the insert's failure codes to messages: -1 means the user ID is taken,
                    ' -2 the email is taken, -3 the ERP ID is taken within the company. Any other
                    ' failure code, such as 0, gets the generic message.
                    If Results = -1 Then
                        MyError.Text = "The UserID You Picked Already Exists, Please Try Another."
                    ElseIf Results = -2 Then
                        MyError.Text = "An Account With This Email Address Already Exists<br> Use the Recover Password Feature To Obtain Login Information."
                    ElseIf Results = -3 Then
                        MyError.Text = "That ERPCustID already exists in this company, Please Try Another."
                    Else
                        MyError.Text = "There Was An Error Creating The Account, Please Try Again."
                    End If
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills the form from the ERP customer whose ID is typed in txtERPCustID, using
    ''' Customers.ReturnERPCustomerDetails. It copies name, address, country, state, postal code and
    ''' phone, and uses the ERP ID as the user ID. Email and password are not filled, so they must
    ''' still be typed before creating the account.
    ''' </summary>
    Private Sub btnImportERP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportERP.Click
        Try
            If txtERPCustID.Text.Length > 0 Then
                Dim myCustomers As New Customers
                Dim myCustomerDetails As Customers.CustomerDetails

                myCustomerDetails = myCustomers.ReturnERPCustomerDetails(txtERPCustID.Text)
                txtBillFirstName.Text = myCustomerDetails.FirstName
                txtBillLastName.Text = myCustomerDetails.LastName
                txtBillAddr1.Text = myCustomerDetails.AddressLine1
                txtBillAddr2.Text = myCustomerDetails.AddressLine2
                txtBillCity.Text = myCustomerDetails.City
                'sets the selection for the country id dropdown list
                Try
                    ' The empty Catch means an ERP country ID missing from the dropdown leaves the
                    ' current selection in place instead of stopping the import.
                    ddlBillCountryID.SelectedValue = myCustomerDetails.CountryID.ToString
                Catch ex As Exception

                End Try

                ' The state list is rebuilt for the ERP record's country before the state is
                ' selected, because the state value must exist in the rebuilt list.
                FillBillStateProv(myCustomerDetails.CountryID)
                ' sets the selection for the state/province dropdown list 
                Try
                    ' A state ID missing from the rebuilt list is ignored the same way, leaving
                    ' the placeholder or "Not Applicable" item selected.
                    cmbBillStateProvince.SelectedValue = myCustomerDetails.StateProvinceID
                Catch ex As Exception

                End Try

                txtBillPostalCode.Text = myCustomerDetails.PostalCode
                txtBillPhone.Text = myCustomerDetails.Phone
                ' Copies the ERP ID into the user ID box, so an imported account's login name
                ' starts out as its ERP customer ID.
                txtUserID.Text = txtERPCustID.Text

            Else
                ' Reached only when the ERP ID box is empty. The form is left unchanged.
                MyError.Text = "You Must Enter The ERP CustomerID."
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Private Sub ddlBillCountryID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlBillCountryID.SelectedIndexChanged
        ' Every list item value is numeric, so CInt succeeds. Rebuilding the state list resets the
        ' state choice to its first item and updates the postal-code requirement for the new
        ' country.
        FillBillStateProv(CInt(ddlBillCountryID.SelectedValue))
    End Sub

End Class
End Namespace
