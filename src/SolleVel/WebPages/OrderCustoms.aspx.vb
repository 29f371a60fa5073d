' Loads the logged-in customer's dealer account number into the order form, then turns a submitted
' custom piston order into a plain-text email. Page_Load looks up the customer by the current user
' identity and fills txtDealerAcctNo. btnSubmit_Click checks the required fields, builds a "Label:
' value" line for each field, and passes the text to BusinessClasses.Email. Page_Load also runs on
' postback before the click handler, so the dealer account text is set again before the email
' reads it.
Namespace SolleVel.WebPages ' The web page objects permit access to page controls on this class
Public Class OrderCustoms
    Inherits SolleVel.BaseClasses.WebPage

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' A number of zero or less counts as not logged in, and the customer lookup is
            ' skipped.
            Dim intCustNo As Integer = WebHelpers.ValueUserIdentity()

            If intCustNo > 0 Then
                Dim oCustomer As New BusinessClasses.Customers
                Dim cDetail As BusinessClasses.Customers.CustomerDetails = oCustomer.ReturnCustomerDetails(intCustNo)

                ' Only approved dealers see their ERP customer id. Other customers get placeholder
                ' text, and that text is what the email later reports as "Dealer Account #".
                If cDetail.ApprovedDealer = True Then
                    txtDealerAcctNo.Text = cDetail.ERPCustID
                Else
                    txtDealerAcctNo.Text = "Unverified Account"
                End If
            Else
                MyError.Text = "Invalid Login"
            End If

        Catch ex As Exception
            ' Errors from the customer lookup are not shown in MyError. They leave the page
            ' through the rethrow.
            Throw ex
        End Try

    End Sub


    Protected Sub btnSubmit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSubmit.Click

        Try
            Dim emSendEmail As New BusinessClasses.Email

            ' Ten inputs are required, and each is checked for non-empty text or a non-blank
            ' selection. Shipping account, PO, fax, part numbers, changes and shipping fields are
            ' optional. For example, a blank fax number still passes, while a blank bore size
            ' sends the user to the error branch.
            If txtBillAcctNo.Text.Length > 0 _
              And txtCompanyName.Text.Length > 0 _
              And txtContactName.Text.Length > 0 _
              And txtPhoneNo.Text.Length > 0 _
              And txtEmail.Text.Length > 0 _
              And Not ddlBillTerms.SelectedValue = "" _
              And Not ddlSalesPerson.SelectedValue = "" _
              And txtPartNo.Text.Length > 0 _
              And txtBoreSize.Text.Length > 0 _
              And txtCompDistance.Text.Length > 0 Then


                ' Each field becomes one line ending in vbNewLine, in the order written below.
                Dim eMessage As String = ""

                eMessage = eMessage & "Dealer Account #: " & txtDealerAcctNo.Text & vbNewLine
                eMessage = eMessage & "Billing Account #: " & txtBillAcctNo.Text & vbNewLine
                eMessage = eMessage & "Shipping Account #: " & txtShipAcctNo.Text & vbNewLine
                eMessage = eMessage & "Company Name: " & txtCompanyName.Text & vbNewLine
                eMessage = eMessage & "Contact Name: " & txtContactName.Text & vbNewLine
                eMessage = eMessage & "PO#: " & txtPONumber.Text & vbNewLine
                eMessage = eMessage & "Phone #: " & txtPhoneNo.Text & vbNewLine
                eMessage = eMessage & "FAX #: " & txtFaxNo.Text & vbNewLine
                eMessage = eMessage & "Email: " & txtEmail.Text & vbNewLine
                eMessage = eMessage & "Billing Terms: " & ddlBillTerms.SelectedValue & vbNewLine
                eMessage = eMessage & "Salesperson: " & ddlSalesPerson.SelectedValue & vbNewLine
                eMessage = eMessage & "Part/Reference #: " & txtPartNo.Text & vbNewLine
                eMessage = eMessage & "Bore Size: " & txtBoreSize.Text & vbNewLine
                eMessage = eMessage & "Compression Distance: " & txtCompDistance.Text & vbNewLine
                ' The ring part number goes into the message only when "Yes" is selected. If "No"
                ' is selected, any typed part number is dropped.
                If radRingsYes.Checked = True Then
                    eMessage = eMessage & "Include Rings: Yes" & vbNewLine
                    eMessage = eMessage & "Ring Part #: " & txtRingPartNo.Text & vbNewLine
                Else
                    eMessage = eMessage & "Include Rings: No" & vbNewLine
                End If
                If radWristPinsYes.Checked = True Then
                    eMessage = eMessage & "Include Wrist Pins: Yes" & vbNewLine
                    eMessage = eMessage & "Wrist Pin Part#: " & txtWristPinPartNo.Text & vbNewLine
                Else
                    eMessage = eMessage & "Include Wrist Pins: No" & vbNewLine
                End If
                eMessage = eMessage & "Change #1: " & txtChange1.Text & vbNewLine
                eMessage = eMessage & "Change #2: " & txtChange2.Text & vbNewLine
                eMessage = eMessage & "Change #3: " & txtChange3.Text & vbNewLine
                eMessage = eMessage & "Change #4: " & txtChange4.Text & vbNewLine
                eMessage = eMessage & "Change #5: " & txtChange5.Text & vbNewLine
                ' The ship type only changes the label. The ship name, address, city, state and
                ' zip lines are added after it in both cases.
                If radShipDropShip.Checked = True Then
                    eMessage = eMessage & "Ship Type: Drop Ship To Address Below" & vbNewLine
                Else
                    eMessage = eMessage & "Ship Type: Use Default Address On My Account" & vbNewLine
                End If
                eMessage = eMessage & "Ship Name: " & txtShipName.Text & vbNewLine
                eMessage = eMessage & "Ship Address: " & txtShipAddress.Text & vbNewLine
                eMessage = eMessage & "Ship City: " & txtShipCity.Text & vbNewLine
                eMessage = eMessage & "Ship State: " & txtShipState.Text & vbNewLine
                eMessage = eMessage & "Ship Zip: " & txtShipZip.Text & vbNewLine
                eMessage = eMessage & "Ship Method: " & ddlShipMethod.SelectedValue & vbNewLine
                eMessage = eMessage & "Ship Instructions: " & txtShipInstructions.Text & vbNewLine
                ' The confirmation method is reported only when confirmation is required.
                If radShipConfirmYes.Checked = True Then
                    eMessage = eMessage & "Confirmation Required: Yes" & vbNewLine
                    eMessage = eMessage & "Confirmation Method: " & ddlShipConfirmType.SelectedValue & vbNewLine
                Else
                    eMessage = eMessage & "Confirmation Required: No" & vbNewLine
                End If

                ' The arguments are a fixed sender address, the salesperson dropdown's selected
                ' value, an empty third argument, the subject and the built message.
                emSendEmail.SendSMTPMail("Orders@northwind-parts.example", ddlSalesPerson.SelectedValue, "", "Northwind Shelf Change Shelf Piston Order Form", eMessage)
                ' The panels swap only if the send returns without throwing.
                pnlSubmit.Visible = False
                pnlThankYou.Visible = True

            Else
                MyError.Text = "Please fill in all fields highlighted in blue and try submitting again.<br><br>"
            End If


        Catch ex As Exception
            ' Any failure, including a failed send, shows this message and leaves the form panel
            ' visible, so the user can resubmit the same entries.
            MyError.Text = "Error has occurred, please try submitting again."
        End Try

    End Sub


End Class

End Namespace
