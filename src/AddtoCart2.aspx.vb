' Gives the page a shared web method that returns the ids of active products whose ItemID begins
' with a typed prefix.
Imports System.Web.Services
Imports System.Data.SqlClient
Imports System.Configuration

Public Class AddtoCart2
    Inherits System.Web.UI.Page

    Protected WithEvents Buy As Global.System.Web.UI.HtmlControls.HtmlForm

    Protected WithEvents ItemIDText As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents btnSearch As Global.System.Web.UI.WebControls.ImageButton

    ''' <summary>
    ''' Being Shared and marked WebMethod, it can be called from client script without a full page
    ''' postback.
    ''' </summary>
    <WebMethod> _
    Public Shared Function GetItems(prefix As String) As String()
        Dim itemIDs As New List(Of String)()
        Using conn As New SqlConnection()
            conn.ConnectionString = ConfigurationManager.ConnectionStrings("constr").ConnectionString
            Using cmd As New SqlCommand()
                ' The prefix is sent as a parameter and joined to '%' in SQL, so an empty prefix
                ' matches every active product. Any % or _ inside the prefix still acts as a LIKE
                ' wildcard.
                cmd.CommandText = "select P.ItemID from tblProducts as P where Status = 'A' and ItemID like @SearchText + '%'"
                cmd.Parameters.AddWithValue("@SearchText", prefix)
                cmd.Connection = conn
                conn.Open()
                Using sdr As SqlDataReader = cmd.ExecuteReader()
                    While sdr.Read()
                        itemIDs.Add(sdr("ItemID").ToString())
                    End While
                End Using
                conn.Close()
            End Using
        End Using
        Return itemIDs.ToArray()
    End Function

End Class
