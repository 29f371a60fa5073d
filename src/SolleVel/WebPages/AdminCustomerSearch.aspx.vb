' Admin-only customer lookup that runs in a pop-up window: staff enter any of seven criteria,
' matching customers are bound to a grid, and choosing a row sends that customer's user ID back to
' the window that opened this one and closes the pop-up. Page_Load runs before the click handlers
' on a postback, so its admin check gates both the search and the selection.
Imports ZenmeVo.SolleVel
Imports ZenmeVo.SolleVel.BusinessClasses

Namespace SolleVel.WebPages

    Public Class AdminCustomerSearch
        Inherits ZenmeVo.SolleVel.BaseClasses.WebPage

        Protected WithEvents frmCustomerSearch As Global.System.Web.UI.HtmlControls.HtmlForm

        Protected WithEvents MyError As Global.System.Web.UI.WebControls.Label

        Protected WithEvents txtERPCustID As Global.System.Web.UI.WebControls.TextBox

        Protected WithEvents txtWebUserID As Global.System.Web.UI.WebControls.TextBox

        Protected WithEvents txtFirstName As Global.System.Web.UI.WebControls.TextBox

        Protected WithEvents txtLastName As Global.System.Web.UI.WebControls.TextBox

        Protected WithEvents txtPhoneNo As Global.System.Web.UI.WebControls.TextBox

        Protected WithEvents txtPostalCode As Global.System.Web.UI.WebControls.TextBox

        Protected WithEvents txtEmail As Global.System.Web.UI.WebControls.TextBox

        Protected WithEvents btnSearch As Global.System.Web.UI.WebControls.Button

        Protected WithEvents dgFindUsers As Global.System.Web.UI.WebControls.DataGrid

        Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            'Kick out those that are not logged in as an admin
            If Not WebHelpers.AdminMode Then
                ' Redirecting ends the request here, so non-admins never reach the search or
                ' selection handlers.
                Response.Redirect("/Default.aspx")
            End If

        End Sub

        Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click

            Dim txtFirstNameValue As String = txtFirstName.Text
            Dim txtLastNameValue As String = txtLastName.Text
            Dim txtPhoneNoValue As String = txtPhoneNo.Text
            Dim txtPostalCodeValue As String = txtPostalCode.Text
            Dim txtEmailValue As String = txtEmail.Text
            Dim txtERPCustIDValue As String = txtERPCustID.Text
            Dim txtWebUserIDValue As String = txtWebUserID.Text

            Try

                ' Lengths are tested before trimming, so a box holding only spaces counts as
                ' criteria; for example "  " passes this check but reaches FindCustomer as an
                ' empty string.
                If txtFirstNameValue.Length > 0 Or txtLastNameValue.Length > 0 Or txtPhoneNoValue.Length > 0 _
                    Or txtPostalCodeValue.Length > 0 Or txtEmailValue.Length > 0 Or txtERPCustIDValue.Length > 0 Or txtWebUserIDValue.Length > 0 Then
                    Dim oCust As Customers = New Customers
                    ' Every criterion is passed on each search, with empty strings for blank
                    ' boxes, so FindCustomer gets the full set in a fixed order.
                    dgFindUsers.DataSource = oCust.FindCustomer(txtFirstNameValue.Trim, txtLastNameValue.Trim, txtPhoneNoValue.Trim, txtPostalCodeValue.Trim, txtEmailValue.Trim, txtERPCustIDValue.Trim, txtWebUserIDValue.Trim)
                    dgFindUsers.DataBind()
                    ' Counting the grid's items after binding tells whether the query returned any
                    ' rows.
                    If dgFindUsers.Items.Count = 0 Then
                        MyError.Text = "No Records Found"
                    Else
                        MyError.Text = ""
                    End If
                Else
                    MyError.Text = "Criteria Must Be Entered"
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Takes the row the admin picked in the results grid and passes that customer's user ID to
        ''' the opener window.
        ''' </summary>
        Public Sub SelectCustomer(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)

            Dim script As String = ""
            Dim sUserID As String
            Dim detail As Customers.CustomerDetails
            Dim oCust As Customers
            Dim customerId As Integer

            Try

                'Create the customers business object
                oCust = New Customers()

                'Access the customer ID
                customerId = WebHelpers.SafeCastInteger(Me.dgFindUsers.DataKeys(e.Item.ItemIndex))

                'Find customer row with ID
                detail = oCust.ReturnCustomerDetails(customerId)

                sUserID = detail.UserID

                'Encode the user ID so it stays a javascript string literal
                sUserID = System.Web.HttpUtility.JavaScriptStringEncode(sUserID)

                'Pass the userid to the parent opener window
                script = script + "<script language=javascript>"

                ' The opener's field is addressed by its generated client ID, so renaming the
                ' opener's controls or containers would stop this assignment from finding it.
                script = script + "  window.opener.aspnetForm.ctl00_ContentPlaceHolder_userid.value = '" & sUserID & "';"

                ' This field is reached by its name attribute, and a fixed value is placed in it.
                script = script + "  window.opener.aspnetForm.ctl00$ContentPlaceHolder$password.value = '<ADMIN_PASSWORD_PLACEHOLDER>';"

                script = script + "  window.close();"
                script = script + "</script>"

                ' The script goes straight into the response, so the browser runs it on arrival.
                Response.Write(script)


            Catch ex As Exception

                Throw ex

            End Try


        End Sub

    End Class

End Namespace
