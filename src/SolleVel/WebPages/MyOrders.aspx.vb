' Shows the orders returned for the current user identity in a grid, and turns each row's shipment
' value into a carrier tracking link. Page_Load binds the grid, and DataBind raises ItemDataBound
' once per row, where cell 3 (tracking) and cell 2 (status) are rewritten. An empty result shows a
' message and hides the grid.
Imports System.Drawing
Imports System.Web.UI.WebControls
Imports ZenmeVo.SolleVel.BusinessClasses

Namespace SolleVel.WebPages
Public Class MyOrders
    Inherits ZenmeVo.SolleVel.BaseClasses.WebPage

#Region "components section"
    Protected WithEvents MyError As System.Web.UI.WebControls.Label
    Protected WithEvents frmOrderList As System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents DetailsPanel As System.Web.UI.WebControls.Panel
    Protected WithEvents MyList As System.Web.UI.WebControls.DataGrid
#End Region


    ''' <summary>
    ''' There is no IsPostBack check, so the grid is rebound on every request.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim ordObj As New Orders
            Me.MyList.DataSource = ordObj.ReturnCustomerOrders(WebHelpers.ValueUserIdentity())
            MyList.DataBind()
            ' Items counts only bound data rows, so an empty result gives zero.
            If MyList.Items.Count = 0 Then
                MyError.Text = "You have no orders to display."
                MyList.Visible = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub MyList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles MyList.ItemDataBound
        ' Header, footer and separator rows are skipped, so only data rows are rewritten.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            ' InStr is 1-based and matches "1Z" anywhere, so "1Z999" gives 1 and becomes a UPS
            ' link; this test runs before the numeric one.
            If InStr(WebHelpers.SafeCastString(e.Item.Cells(3).Text), "1Z") > 0 Then
                e.Item.Cells(3).Text = "<a href='http://wwwapps.ups.com/etracking/tracking.cgi?TypeOfInquiryNumber=T&InquiryNumber=" & e.Item.Cells(3).Text & "' target='_blank'>Track Package</a>"
                If e.Item.Cells(2).Text = "Processing Order" Then
                    e.Item.Cells(2).Text = "Processing Order<br>Partial Backorder"
                End If
            ElseIf IsNumeric(WebHelpers.SafeCastString(e.Item.Cells(3).Text).Trim) Then
                e.Item.Cells(3).Text = "<a href='http://www.fedex.com/Tracking?action=track&language=english&last_action=alttrack&ascend_header=1&cntry_code=us&initial=x&mps=y&tracknumbers=" & e.Item.Cells(3).Text & "' target='_blank'>Track Package</a>"
                If e.Item.Cells(2).Text = "Processing Order" Then
                    e.Item.Cells(2).Text = "Processing Order<br>Partial Backorder"
                End If
            ElseIf e.Item.Cells(2).Text = "Canceled" Then
                e.Item.Cells(3).Text = "N/A"
            ElseIf e.Item.Cells(2).Text = "Shipped" Then
                e.Item.Cells(3).Text = "Contact Us For #"
            Else
                e.Item.Cells(3).Text = e.Item.Cells(3).Text
            End If
        End If
    End Sub
End Class
End Namespace
