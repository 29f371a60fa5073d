Imports ZenmeVo.SolleVel.BusinessClasses.Customers

Namespace SolleVel.WebPages
Partial Class ForgottenPassword
    Inherits ZenmeVo.SolleVel.BaseClasses.UserControl

    ''' <summary>
    ''' Empty load handler.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Blank or whitespace-only input does nothing; otherwise the trimmed address goes to the
    ''' customer class, and its result picks the message.
    ''' </summary>
    Private Sub btnEmailPW_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEmailPW.Click

        'Call component to see if account exists and if so, 
        If txtEmail.Text.Trim.Length > 0 Then

            Try
                'Create customer Business class
                Dim oCustomer As New ZenmeVo.SolleVel.BusinessClasses.Customers
                ' True means an account with that address was found; False shows the not-found
                ' message in the same label.
                If oCustomer.EmailForgottenPassword(txtEmail.Text.Trim) = True Then
                    'Account found
                    MyError.Text = "Your Password Will Be Sent Shortly."

                Else
                    MyError.Text = "Email Address Not Found."
                End If

            Catch ex As Exception
                Throw ex
            End Try
        End If
    End Sub

End Class
End Namespace
