Imports System.Web.Security
Imports System.Web.UI.WebControls
Imports System.Security.Cryptography
Imports System.Text

Namespace SolleVel.WebPages

    Partial Public Class SignIn
        Inherits BaseClasses.WebPage

        ''' <summary>
        ''' Signs customers in: the first load calls WebHelpers.SSLForce, and the search panel is
        ''' shown only in admin mode. On login, the password is hashed with SHA-1 and the user id
        ''' and hash are passed to ReturnCustomerID, whose result decides whether a
        ''' forms-authentication ticket is issued.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
            If Not Page.IsPostBack Then
                WebHelpers.SSLForce()
            End If
            ' If in admin mode then display the UserId selector
            If WebHelpers.AdminMode Then
                pnlSearch.Visible = True
            Else
                pnlSearch.Visible = False
            End If
        End Sub


        Private Sub LoginBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoginBtn.Click

            Try
                ' Comparing trimmed text with "" is true only for non-blank input, so
                ' whitespace-only fields get the prompt below.
                If Trim(userid.Text) > "" And Trim(password.Text) > "" Then
                    Dim hasher As SHA1 = SHA1.Create()
                    ' The untrimmed password is hashed as UTF-16 bytes, so stored hashes must be
                    ' made the same way to match.
                    Dim hashbyte As Byte() = hasher.ComputeHash(Encoding.Unicode.GetBytes(password.Text))
                    Dim CustomerId As Integer
                    Dim Customer As New BusinessClasses.Customers
                    CustomerId = Customer.ReturnCustomerID(userid.Text, hashbyte)
                    ' Any nonzero id counts as success; zero means no match.
                    If CustomerId Then
                        ' The id becomes the authenticated user name, and False gives a
                        ' session-only cookie.
                        FormsAuthentication.RedirectFromLoginPage(CustomerId, False)
                    Else
                        Message.Text = "** Incorrect Username Or Password! **"
                    End If
                ElseIf Trim(userid.Text) = "" Or Trim(password.Text) = "" Then
                    Message.Text = "** Enter Your UserID And Password **"
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        Private Sub CreateAccount_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CreateAccount.Click
            Response.Redirect("MyNewAccountDetail.aspx")
        End Sub

    End Class
End Namespace
