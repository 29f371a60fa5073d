' Lets a logged-in dealer fill in a shelf piston order and sends it as a plain-text email. On
' load, the logged-in customer is looked up, and the dealer account box is filled with that
' customer's ERP id or a fixed "Unverified Account" marker. On submit, the required customer
' fields are checked, and the header, a fixed-width table built from ten numbered item rows, and
' the shipping and confirmation details are joined into one string. That string is mailed over
' SMTP. Because ASP.NET runs Page_Load before the click handler on every postback, the dealer
' account text read at submit is the value set on that same request.
Imports System.Web.UI.WebControls

Namespace SolleVel.WebPages
Public Class OrderShelfStock
    Inherits ZenmeVo.SolleVel.BaseClasses.WebPage

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim intCustID As Integer
            Dim objCustomer As ZenmeVo.SolleVel.BusinessClasses.Customers
            Dim objCustomerDetails As ZenmeVo.SolleVel.BusinessClasses.Customers.CustomerDetails

            ' A value of zero or less is treated as no logged-in user, so no customer lookup is
            ' attempted.
            intCustID = WebHelpers.ValueUserIdentity()
            If intCustID > 0 Then
                objCustomer = New ZenmeVo.SolleVel.BusinessClasses.Customers
                objCustomerDetails = objCustomer.ReturnCustomerDetails(intCustID)

                ' Only approved dealers see their ERP id; everyone else gets the marker text,
                ' which is what the order email then reports as the dealer account.
                If objCustomerDetails.ApprovedDealer = True Then
                    txtDealerAcctNo.Text = objCustomerDetails.ERPCustID
                Else
                    txtDealerAcctNo.Text = "Unverified Account"
                End If

            Else
                ' The dealer account box is left untouched here, but the form can still be
                ' submitted.
                MyError.Text = "Invalid Login"
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Protected Sub btnSubmit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Dim objEmail As BusinessClasses.Email

        Dim strOrderEmail As String
        Dim intItemCount As Integer
        Dim strQuantity As String
        Dim strPartNo As String
        Dim strComment As String
        Dim strType As String

        Try
            objEmail = New ZenmeVo.SolleVel.BusinessClasses.Email

            'check customer information - billing account #, company name, contact name, phone, email and billing terms
            If txtBillAcctNo.Text.Length > 0 And txtCompanyName.Text.Length > 0 And _
               txtContactName.Text.Length > 0 And txtPhoneNo.Text.Length > 0 And txtEmail.Text.Length > 0 And _
               ddlBillTerms.SelectedValue <> "" Then

                'order type - fill out order items - pn#, qty - check for set or individual piston(s)


                'shipping information asking if ship to account address or drop ship address


                '*****************Beginning of order form*****************
                strOrderEmail = ""
                strOrderEmail &= "Dealer Account #: " & txtDealerAcctNo.Text & vbCrLf
                strOrderEmail &= "Billing Account #: " & txtBillAcctNo.Text & vbCrLf
                strOrderEmail &= "Shipping Account #: " & txtShipAcctNo.Text & vbCrLf
                strOrderEmail &= "Company Name: " & txtCompanyName.Text & vbCrLf
                strOrderEmail &= "Contact Name: " & txtContactName.Text & vbCrLf
                strOrderEmail &= "PO#: " & txtPONumber.Text & vbCrLf
                strOrderEmail &= "Phone #: " & txtPhoneNo.Text & vbCrLf
                strOrderEmail &= "FAX #: " & txtFaxNo.Text & vbCrLf
                strOrderEmail &= "Email: " & txtEmail.Text & vbCrLf
                strOrderEmail &= "Billing Terms: " & ddlBillTerms.SelectedValue & vbCrLf & vbCrLf
                strOrderEmail &= "** Order Items**" & vbCrLf
                strOrderEmail &= "-------------------------------------------------------------------------------------" & vbCrLf
                ' The column widths are 10, 20, 20 and 10. PadRight only pads and never truncates,
                ' so a quantity of "5" becomes "5" plus nine spaces. A 25-character part number
                ' would push the Comments column five characters right.
                strOrderEmail &= "Quantity".PadRight(10) & "Indiv/Set".PadRight(20) & "Part#".PadRight(20) & "Comments".PadRight(10) & vbCrLf
                strOrderEmail &= "-------------------------------------------------------------------------------------" & vbCrLf
                ' Rows are found by name suffix, so txtQty1 through txtQty10, and the matching
                ' part, comment and radio controls, must all exist. A missing one makes the cast
                ' or .Text fail, which lands in the catch below.
                For intItemCount = 1 To 10
                    strQuantity = CType(Form.FindControl("txtQty" & intItemCount.ToString), TextBox).Text
                    strPartNo = CType(Form.FindControl("txtPartNo" & intItemCount.ToString), TextBox).Text
                    strComment = CType(Form.FindControl("txtComment" & intItemCount.ToString), TextBox).Text
                    ' A row with neither radio checked gets an empty type, which pads to 20 spaces
                    ' in the table.
                    If CType(Form.FindControl("radIndiv" & intItemCount.ToString), RadioButton).Checked = True Then
                        strType = "Individual"
                    ElseIf CType(Form.FindControl("radSet" & intItemCount.ToString), RadioButton).Checked Then
                        strType = "Set"
                    Else
                        strType = ""
                    End If
                    ' A row is skipped only when all four values are blank; filling in just a
                    ' comment still prints that row.
                    If strQuantity = "" And strPartNo = "" And strComment = "" And strType = "" Then

                    Else
                        strOrderEmail &= strQuantity.PadRight(10) & strType.PadRight(20) & strPartNo.PadRight(20) & strComment.PadRight(10) & vbCrLf
                    End If
                Next
                strOrderEmail &= vbCrLf & vbCrLf
                ' The address fields below are written whatever ship type is chosen, so the
                ' receiver must use the Ship Type line to know whether they apply.
                If radShipDropShip.Checked = True Then
                    strOrderEmail &= "Ship Type: Drop Ship To Address Below" & vbCrLf
                Else
                    strOrderEmail &= "Ship Type: Use Default Address On My Account" & vbCrLf
                End If
                strOrderEmail &= "Ship Name: " & txtShipName.Text & vbCrLf 'can be blank
                strOrderEmail &= "Ship Address: " & txtShipAddress.Text & vbCrLf
                strOrderEmail &= "Ship City: " & txtShipCity.Text & vbCrLf
                strOrderEmail &= "Ship State: " & txtShipState.Text & vbCrLf
                strOrderEmail &= "Ship Zip: " & txtShipZip.Text & vbCrLf
                strOrderEmail &= "Ship Method: " & ddlShipMethod.SelectedValue & vbCrLf
                strOrderEmail &= "Ship Instructions: " & txtShipInstructions.Text & vbCrLf
                ' The confirmation method is included only when confirmation is requested.
                If radShipConfirmYes.Checked = True Then
                    strOrderEmail &= "Confirmation Required: Yes" & vbCrLf
                    strOrderEmail &= "Confirmation Method: " & ddlShipConfirmType.SelectedValue & vbCrLf
                Else
                    strOrderEmail &= "Confirmation Required: No" & vbCrLf
                End If

                '*****************End of order form******************

                objEmail.SendSMTPMail("sales@brandhouse.example", "orders@pistonshop.example", "", _
                                      "Shelf Piston Order Form", strOrderEmail)
                ' Reached only if SendSMTPMail returns without throwing, so the thank-you panel
                ' means the send call completed.
                pnlSubmit.Visible = False
                pnlThankYou.Visible = True
            Else
                ' The message contains an HTML break, so the label must render its text as markup
                ' for it to show as intended.
                MyError.Text = "Please fill in all fields highlighted in blue and try submitting again.<br><br>"
            End If

        Catch ex As Exception
            ' Any failure while building or sending leaves both panels as they were, so the filled
            ' form stays on screen for another try.
            MyError.Text = "Error has occurred, please try submitting again."
        End Try
    End Sub
End Class
End Namespace
