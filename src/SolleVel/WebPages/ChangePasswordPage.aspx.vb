Imports System.Text
Namespace SolleVel.WebPages
Partial Public Class ChangePasswordPage
    Inherits BaseClasses.WebPage

    ''' <summary>
    ''' Filling the user name only on the first request means postbacks keep whatever the text box
    ''' then holds, which the save handler relies on.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If Not Page.IsPostBack Then
                FillUserName()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub FillUserName()
        Try
            ' The signed-in identity is turned into a login name; the save handler later compares
            ' the password against it and uses it to look up the old password.
            Dim intUserID As Integer = WebHelpers.ValueUserIdentity()
            Dim oCustomer As New BusinessClasses.Customers
            txtUserID.Text = oCustomer.ReturnUserIDFromCustomer(intUserID)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub btnSavePassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavePassword.Click
        Try
            'Check Password length
            If txtPassword.Text.Length > 4 And txtConfirmPW.Text.Length > 4 And txtPassword.Text = txtConfirmPW.Text Then
                'Password is valid
                'Encrypt The Password
                Dim sha As System.Security.Cryptography.SHA1
                sha = System.Security.Cryptography.SHA1.Create()


                ' This exact, case-sensitive check runs only after the length and match tests
                ' pass.
                If txtPassword.Text = txtUserID.Text Then
                    MyError.Text = "Passwords Cannot Be The Same As Your User Name"
                    Exit Sub
                End If

                Dim data() As Byte
                ' Hashes the UTF-16 bytes of the new password, so "abcde" gives 10 input bytes and
                ' a 20-byte SHA-1 result.
                data = sha.ComputeHash(Encoding.Unicode.GetBytes(txtPassword.Text))

                Dim oCustomer As New BusinessClasses.Customers
                Dim intUserID As Integer

                intUserID = oCustomer.ReturnCustomerID(txtUserID.Text, sha.ComputeHash(Encoding.Unicode.GetBytes(txtOldPassword.Text)))

                ' The update runs only when the user name and old password hash resolve to the
                ' signed-in customer.
                If intUserID = WebHelpers.ValueUserIdentity() Then
                    'Update Password In Account
                    oCustomer.UpdateCustomerPassword(intUserID, data)
                    MyError.Text = "Your Password Has Been Changed."
                Else
                    MyError.Text = "Old Password Is Not Valid."
                End If
            Else
                ' Length must exceed 4, so a four-character password lands here.
                MyError.Text = "Passwords Do Not Match Or They Are Not Long Enough."
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
End Namespace
