' Shows one product's detail page, driven by the ItemID, ModelID, ModelYear and AppID query
' values. On first load, Page_Load gets the item's ERP price and passes it to the product lookup.
' It adds a message row to empty attribute, application and BOM tables, binds the result to
' MyList, and binds related products to MyRelatedDataList. As MyList binds, MyList_ItemDataBound
' chooses for each row which unit placeholder shows, based on SetQuantity and the left and right
' stock columns. A missing product, or any failure in the lookup, shows pnlInvalidProduct.
Imports ZenmeVo.SolleVel.BusinessClasses

Namespace SolleVel.WebPages
Public Class ProductDetail
    Inherits SolleVel.BaseClasses.WebPage

    Protected WithEvents litDescription As System.Web.UI.WebControls.Literal
    Protected WithEvents litKeywords As System.Web.UI.WebControls.Literal
    Protected WithEvents lblGridError As System.Web.UI.WebControls.Label
    Protected WithEvents pnlInvalidProduct As System.Web.UI.WebControls.Panel
    Protected WithEvents MyList As System.Web.UI.WebControls.DataGrid
    Protected WithEvents pnlRelatedItems As System.Web.UI.WebControls.Panel
    Protected WithEvents MyRelatedDataList As System.Web.UI.WebControls.DataList

    ''' <summary>
    ''' All work happens on the first request only; on postback nothing is queried or rebound here.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Me.Page.IsPostBack = False Then
            'hide related products grid if there are no related products

            'To display the price in the price area...
            Dim odsProducts As DataSet
            Dim bllERPHelper As New ZenmeVo.SolleVel.BusinessClasses.ERPHelper
            
                'set the page title to the first 25 characters of the ITEMID of the part
                Try
                ' Request(...) also searches form, cookie and server values, unlike the
                ' QueryString read below, and this ID is not trimmed. Any error is swallowed, so
                ' the page keeps its default title.
                Me.Page.Title = Server.HtmlEncode(Left(Request("ItemID"), 25)) & " Product Detail Information - Fabrikam Performance"
                Catch ex As Exception

            End Try
            Try
                Dim bllProduct As New BusinessClasses.Products
                ' The ID is trimmed before being cut to 25 characters, so " ABC " becomes "ABC".
                ' The same value feeds the price, detail, related-product and meta-tag steps.
                Dim strItemID As String = Left(WebHelpers.SafeCastString(Request.QueryString("ItemID")).Trim, 25)
                Dim intModelID As Integer = WebHelpers.SafeCastInteger(Request.QueryString("ModelID"))
                Dim intModelYear As Integer = WebHelpers.SafeCastInteger(Request.QueryString("ModelYear"))
                Dim intAppID As Integer = WebHelpers.SafeCastInteger(Request.QueryString("AppID"))

                Dim dblItempriceUnit As Double
                ' The ERP price is fetched first because ReturnProductDetail takes it as an
                ' argument.
                dblItempriceUnit = bllERPHelper.ReturnItemPrice(strItemID)

                odsProducts = bllProduct.ReturnProductDetail(strItemID, intAppID, dblItempriceUnit)

                ' A message row is added only when the product exists but has no attributes. A
                ' found item with 0 attribute rows shows one "Specs" row, while an unknown item
                ' leaves the table empty. And evaluates both sides, so both tables must exist, or
                ' the outer Catch runs.
                If odsProducts.Tables("tblProductAttributes").Rows.Count = 0 And odsProducts.Tables("tblProducts").Rows.Count > 0 Then
                    Dim drAttributes As DataRow
                    drAttributes = odsProducts.Tables("tblProductAttributes").NewRow()
                    drAttributes.Item("ItemID") = strItemID
                    drAttributes.Item("AttrName") = "Specs"
                    drAttributes.Item("AttrValue") = "There are no specifications entered for this item."
                    odsProducts.Tables("tblProductAttributes").Rows.Add(drAttributes)
                End If

                ' The same rule applies to applications, with the message placed in FormattedLink.
                If odsProducts.Tables("tblProductApplications").Rows.Count = 0 And odsProducts.Tables("tblProducts").Rows.Count > 0 Then
                    Dim drApplications As DataRow
                    drApplications = odsProducts.Tables("tblProductApplications").NewRow()
                    drApplications.Item("ItemID") = strItemID
                    drApplications.Item("FormattedLink") = "There are no applications for this item."
                    odsProducts.Tables("tblProductApplications").Rows.Add(drApplications)
                End If

                ' The same rule applies to BOM items, with the message placed in the BOMItemID
                ' column.
                If odsProducts.Tables("tblProductBOMItems").Rows.Count = 0 And odsProducts.Tables("tblProducts").Rows.Count > 0 Then
                    Dim drBOMItems As DataRow
                    drBOMItems = odsProducts.Tables("tblProductBOMItems").NewRow()
                    drBOMItems.Item("ItemID") = strItemID
                    drBOMItems.Item("BOMItemID") = "Item contents are not available for this item."
                    odsProducts.Tables("tblProductBOMItems").Rows.Add(drBOMItems)
                End If


                ' Binding raises MyList_ItemDataBound once per row, which sets the tabs and unit
                ' placeholders.
                Me.MyList.DataSource = odsProducts
                Me.MyList.DataBind()
                Me.MyList.Visible = True


                'Related data list
                Dim odsRelatedProducts As DataSet
                odsRelatedProducts = bllProduct.ReturnRelatedProducts(strItemID, intModelYear, intModelID)
                ' The related panel needs related rows and a real product. For example, related
                ' rows found for an unknown item still leave the panel hidden. Tables(0) must
                ' exist, or the outer Catch runs.
                If odsRelatedProducts.Tables(0).Rows.Count > 0 And odsProducts.Tables("tblProducts").Rows.Count > 0 Then
                    Me.MyRelatedDataList.DataSource = odsRelatedProducts
                    Me.MyRelatedDataList.DataBind()
                    Me.pnlRelatedItems.Visible = True
                Else
                    Me.pnlRelatedItems.Visible = False
                End If

                ' With no product row the invalid-product panel shows, though MyList above has
                ' still been bound and made visible.
                If odsProducts.Tables("tblProducts").Rows.Count = 0 Then
                    Me.pnlInvalidProduct.Visible = True
                Else
                    Me.pnlInvalidProduct.Visible = False
                End If

                Try
                    ' Encoding and then replacing single quotes keeps the ID inside the
                    ' single-quoted content attributes. A failure here only leaves the meta
                    ' literals unset and does not affect the rest of the page.
                    Dim strEncodedItemID As String = Server.HtmlEncode(strItemID).Replace("'", "&#39;")
                    litDescription.Text = "<meta name='Description' content='Fabrikam Performance product detail information for " & strEncodedItemID & " allows you to see installation instructions, parts included and additional specifications out all of our products.' />"
                    litKeywords.Text = "<meta name='Keywords' content='Fabrikam Performance, Product Details, " & strEncodedItemID & ", Specs, Specifications, Attributes, Installation, Items Included, Applications' />"
                Catch ex As Exception

                End Try

            Catch ex As Exception
                ' Any failure in lookup or binding, including a missing table, shows the
                ' invalid-product panel. Controls already changed before the failure keep those
                ' changes.
                Me.pnlInvalidProduct.Visible = True
            End Try
        End If
        

    End Sub

    ''' <summary>
    ''' Returns True only when a set holds more than one piece: 2 gives True, while 1 or 0 gives
    ''' False. An integer comparison cannot throw, so the Catch branch does not change the result.
    ''' </summary>
    Public Shared Function ShowUnitOption(ByVal setQuantity As Integer) As Boolean

        Try
            If setQuantity > 1 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Hides the product grid; if called after Page_Load, it overrides the Visible = True set
    ''' there.
    ''' </summary>
    Public Sub HideProductGrid()

        MyList.Visible = False

    End Sub

    Private Sub MyList_ItemDataBound(sender As Object, e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles MyList.ItemDataBound
        ' Only data rows are handled; header, footer and other item types are left unchanged.
        If e.Item.ItemType = System.Web.UI.WebControls.ListItemType.Item Or e.Item.ItemType = System.Web.UI.WebControls.ListItemType.AlternatingItem Then
            e.Item.FindControl("AttributeTabs").Visible = True

            ' And does not short-circuit, so SetQuantity, StockL and StockR must all exist in the
            ' row. A set quantity over 1 with both stock columns null shows the set unit; over 1
            ' with both present shows the left/right unit.
            If WebHelpers.SafeCastInteger(DirectCast(e.Item.DataItem, System.Data.DataRowView)("SetQuantity")) > 1 And DirectCast(e.Item.DataItem, System.Data.DataRowView)("StockL") Is DBNull.Value And DirectCast(e.Item.DataItem, System.Data.DataRowView)("StockR") Is DBNull.Value Then
                e.Item.FindControl("plcProductSetUnitID").Visible = True
                e.Item.FindControl("plcProductLRUnitID").Visible = False
            ElseIf WebHelpers.SafeCastInteger(DirectCast(e.Item.DataItem, System.Data.DataRowView)("SetQuantity")) > 1 And DirectCast(e.Item.DataItem, System.Data.DataRowView)("StockL") IsNot DBNull.Value And DirectCast(e.Item.DataItem, System.Data.DataRowView)("StockR") IsNot DBNull.Value Then
                e.Item.FindControl("plcProductLRUnitID").Visible = True
                e.Item.FindControl("plcProductSetUnitID").Visible = False
            Else
                ' Otherwise both placeholders hide, for example with SetQuantity 4 and only StockL
                ' filled, or with any SetQuantity of 1.
                e.Item.FindControl("plcProductSetUnitID").Visible = False
                e.Item.FindControl("plcProductLRUnitID").Visible = False
            End If

        End If


    End Sub
End Class
End Namespace
