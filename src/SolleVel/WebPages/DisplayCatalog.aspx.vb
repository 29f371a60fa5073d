' Builds a catalog page from one catalog record fetched by the catalog ID in WebHelpers, on the
' first request only. The record's fields fill the header, title, meta tags, banner and images,
' and pick one tab menu and, for some tab types, a list of links or a dropdown of related
' catalogs. The grid type is kept in lblGridTypeID, which must be set before ParentData is bound.
' During that binding ParentData_ItemDataBound shows the grid placeholder for that type in each
' group, and repCatalogGrid_ItemDataBound fills only the repeater inside that placeholder.
' Choosing a dropdown entry posts back and redirects to the URL held in the selected value.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports WebHelpers
Imports ZenmeVo.SolleVel.BusinessClasses

Namespace SolleVel.WebPages
    Partial Public Class DisplayCatalog
        Inherits ZenmeVo.SolleVel.BaseClasses.WebPage

        '--------------------------------------------------------------------------------
        ' 
        '     Description: Defines and maintains local variables during page_load event.
        '   Return Value: None
        '--------------------------------------------------------------------------------
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' Nothing is rebuilt on a postback, such as the one the catalog dropdown raises, which
            ' only leads to a redirect.
            If Not Me.Page.IsPostBack Then
                Try
                    Dim objOnlineCatalog As OnlineCatalog
                    Dim hshResult As Hashtable
                    Dim iTabTypeID As Integer
                    Dim iTabIndex As Integer
                    Dim sTabText As String
                    Dim sTitle As String

                    objOnlineCatalog = New OnlineCatalog()
                    ' The result is a Hashtable keyed by field name, and each key is checked with
                    ' Contains before it is read, so a missing field takes a default instead of
                    ' failing.
                    hshResult = objOnlineCatalog.ReturnOnlineCatalogInfo(WebHelpers.ValueCatalogID)

                    If hshResult.Contains("Identifier") Then
                        ' Every pipe character is stripped before display, so an identifier of
                        ' "AB|12" shows as "AB12".
                        litGroupName.Text = hshResult("Identifier").ToString.Replace("|", "")
                    End If

                    If hshResult.Contains("Description") Then
                        litGroupDescription.Text = hshResult("Description").ToString
                    End If

                    If hshResult.Contains("CatalogImage") Then
                        ' A present but empty image value gets the placeholder image; when the key
                        ' is absent the ImageUrl is left as the markup sets it.
                        If WebHelpers.SafeCastString(hshResult("CatalogImage")) <> "" Then
                            imgGroupImage.ImageUrl = hshResult("CatalogImage").ToString
                        Else
                            'This is the placeholder for any groups which don't have the pic set up yet
                            imgGroupImage.ImageUrl = "/Images/Catalogs/no-je.jpg"
                        End If
                    End If

                    If hshResult.Contains("TabText") Then
                        sTabText = hshResult("TabText").ToString
                    Else
                        ' Defaulting to an empty string lets the Length check below run without a
                        ' null test.
                        sTabText = ""
                    End If

                    If hshResult.Contains("PageTitle") Then
                        ' The visible title joins with " - " and sTitle joins with a comma for the
                        ' meta tags, so TabText "Pistons" and PageTitle "V8 302" give the title
                        ' "Pistons - V8 302" and sTitle "Pistons,V8 302".
                        If sTabText.Length > 0 Then
                            Page.Title = sTabText & " - " & hshResult("PageTitle").ToString
                            sTitle = sTabText & "," & hshResult("PageTitle").ToString
                        Else
                            Page.Title = hshResult("PageTitle").ToString
                            sTitle = hshResult("PageTitle").ToString
                        End If
                    Else
                        Page.Title = "Welcome To Contoso Performance"
                        ' An empty sTitle leaves the meta description and keywords holding only
                        ' the MetaDesc and MetaKeywords values, if any.
                        sTitle = ""
                    End If

                    If hshResult.Contains("MetaDesc") Then
                        ' The description is sTitle, a space, then MetaDesc, HTML-encoded as a
                        ' whole before it goes into the attribute.
                        litDescription.Text = "<meta name='Description' content='" & Server.HtmlEncode(sTitle & " " & hshResult("MetaDesc").ToString) & "' />"
                    Else
                        litDescription.Text = "<meta name='Description' content='" & Server.HtmlEncode(sTitle) & "' />"
                    End If

                    If hshResult.Contains("MetaKeywords") Then
                        ' Both " - " and single spaces in sTitle become commas, so "Pistons,V8
                        ' 302" becomes "Pistons,V8,302", followed by ", " and the stored keywords.
                        litKeywords.Text = "<meta name='Keywords' content='" & Server.HtmlEncode(sTitle.Replace(" - ", ",").Replace(" ", ",") & ", " & hshResult("MetaKeywords").ToString) & "' />"
                    Else
                        litKeywords.Text = "<meta name='Keywords' content='" & Server.HtmlEncode(sTitle.Replace(" - ", ",").Replace(" ", ",")) & "' />"
                    End If

                    If hshResult.Contains("GridTypeID") Then
                        ' lblGridTypeID carries the grid type to both ItemDataBound handlers, and
                        ' "0" matches none of the values 1 to 6 they check, so no grid is shown.
                        lblGridTypeID.Text = hshResult("GridTypeID").ToString
                    Else
                        lblGridTypeID.Text = "0"
                    End If

                    If hshResult.Contains("TabTypeID") Then
                        ' An absent TabTypeID becomes 0, which matches no menu branch below.
                        iTabTypeID = WebHelpers.SafeCastInteger(hshResult("TabTypeID").ToString)
                    Else
                        iTabTypeID = 0
                    End If

                    If hshResult.Contains("TabIndex") Then
                        iTabIndex = WebHelpers.SafeCastInteger(hshResult("TabIndex").ToString)
                    Else
                        iTabIndex = 0
                    End If

                    If hshResult.Contains("BannerHTML") Then
                        ' The banner is stored markup placed into a Literal as it stands.
                        litBanner.Text = WebHelpers.SafeCastString(hshResult("BannerHTML").ToString)
                    Else
                        litBanner.Text = ""
                    End If

                    If hshResult.Contains("TabImage") Then
                        ' The tab image is hidden both when the key is absent and when its value
                        ' is empty.
                        If WebHelpers.SafeCastString(hshResult("TabImage").ToString) <> "" Then
                            imgTabImage.ImageUrl = WebHelpers.SafeCastString(hshResult("TabImage").ToString)
                        Else
                            imgTabImage.Visible = False
                        End If
                    Else
                        imgTabImage.Visible = False
                    End If

                    ' Each TabTypeID from 1 to 10 shows one menu placeholder and wraps it in a div
                    ' whose id is "tsmenu" plus TabIndex, so type 4 with TabIndex 3 gives <div
                    ' id='tsmenu3'>; any other value shows no menu.
                    If iTabTypeID = 1 Then
                        plcAutoMenu.Visible = True
                        litAutoTabStart.Text = "<div id='tsmenu" & iTabIndex & "'>"
                        litAutoTabEnd.Text = "</div>"
                    ElseIf iTabTypeID = 2 Then
                        plcSportCompactMenu.Visible = True
                        litSportCompactTabStart.Text = "<div id='tsmenu" & iTabIndex & "'>"
                        litSportCompactTabEnd.Text = "</div>"
                    ElseIf iTabTypeID = 3 Then
                        plcSportCompactEUMenu.Visible = True
                        litSportCompactEUTabStart.Text = "<div id='tsmenu" & iTabIndex & "'>"
                        litSportCompactEUTabEnd.Text = "</div>"
                    ElseIf iTabTypeID = 4 Then
                        plcSportStreetMenu.Visible = True
                        litSportStreetTabStart.Text = "<div id='tsmenu" & iTabIndex & "'>"
                        litSportStreetTabEnd.Text = "</div>"
                    ElseIf iTabTypeID = 5 Then
                        plcSportOffroadMenu.Visible = True
                        litSportOffroadTabStart.Text = "<div id='tsmenu" & iTabIndex & "'>"
                        litSportOffroadTabEnd.Text = "</div>"
                    ElseIf iTabTypeID = 6 Then
                        plcSportATVMenu.Visible = True
                        litSportATVTabStart.Text = "<div id='tsmenu" & iTabIndex & "'>"
                        litSportATVTabEnd.Text = "</div>"
                    ElseIf iTabTypeID = 7 Then
                        plcSportWaterSnowMenu.Visible = True
                        litSportWaterSnowTabStart.Text = "<div id='tsmenu" & iTabIndex & "'>"
                        litSportWaterSnowTabEnd.Text = "</div>"
                    ElseIf iTabTypeID = 8 Then
                        plcSportHarleyMenu.Visible = True
                        litSportHarleyTabStart.Text = "<div id='tsmenu" & iTabIndex & "'>"
                        litSportHarleyTabEnd.Text = "</div>"
                    ElseIf iTabTypeID = 9 Then
                        plcSRPMenu.Visible = True
                        litSRPTabStart.Text = "<div id='tsmenu" & iTabIndex & "'>"
                        litSRPTabEnd.Text = "</div>"
                    ElseIf iTabTypeID = 10 Then
                        plcSRPPROMenu.Visible = True
                        litSRPPROTabStart.Text = "<div id='tsmenu" & iTabIndex & "'>"
                        litSRPPROTabEnd.Text = "</div>"
                    Else

                    End If

                    ' Types 2 and 3 show the links DataList, types 4 to 8 show the dropdown, and
                    ' every other type shows neither; both lists come from the same query on type
                    ' and index.
                    If iTabTypeID = 2 Or iTabTypeID = 3 Then 'Sport Compact   --Sport Compact Euro
                        dgCatalogLinks.DataSource = objOnlineCatalog.ReturnOnlineCatalogLinks(iTabTypeID, iTabIndex)
                        dgCatalogLinks.DataBind()
                        plcCatalogLinks.Visible = True
                    ElseIf iTabTypeID = 4 Or iTabTypeID = 5 Or iTabTypeID = 6 Or iTabTypeID = 7 Or iTabTypeID = 8 Then 'Powersports
                        ddlCatalogList.DataSource = objOnlineCatalog.ReturnOnlineCatalogLinks(iTabTypeID, iTabIndex)
                        ddlCatalogList.DataBind()
                        ' The prompt is inserted after DataBind so binding does not clear it; it
                        ' stays at index 0 with value "0", which ChangeCatalog ignores.
                        ddlCatalogList.Items.Insert(0, New ListItem("-- Select From Our Available Applications --", "0"))
                        plcPSCatalogList.Visible = True
                    End If
                    ' This binding comes last because its item handlers read lblGridTypeID, which
                    ' is set above.
                    ParentData.DataSource = objOnlineCatalog.ReturnOnlineCatalogGroups(WebHelpers.ValueCatalogID)
                    ParentData.DataBind()

                Catch ex As Exception
                    Throw ex
                End Try
            End If

        End Sub


        '--------------------------------------------------------------------------------
        ' 
        '     Description: ItemDataBound.
        '--------------------------------------------------------------------------------
        Protected Sub repCatalogGrid_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs)

            ' Fills one repeater row by matching each column of the row's DataRow to a Literal
            ' named "lit" plus the column name, formatting some columns on the way.
            Dim ctlField As Control
            Dim col As DataColumn

            Dim sValue As String

            ' The same type-to-placeholder pairs as in ParentData_ItemDataBound (1 general, 2 to 6
            ' the named grids) decide which repeater acts, so repeaters in placeholders that stay
            ' hidden leave their literals unset.
            If (lblGridTypeID.Text = "1" And DirectCast(sender, System.Web.UI.WebControls.Repeater).Parent.ID = "plcGeneralGrid") Or (lblGridTypeID.Text = "2" And DirectCast(sender, System.Web.UI.WebControls.Repeater).Parent.ID = "plcMoparTopFuelBlownGrid") Or (lblGridTypeID.Text = "3" And DirectCast(sender, System.Web.UI.WebControls.Repeater).Parent.ID = "plcNHRAAutoGrid") Or (lblGridTypeID.Text = "4" And DirectCast(sender, System.Web.UI.WebControls.Repeater).Parent.ID = "plcPorscheGrid") Or (lblGridTypeID.Text = "5" And DirectCast(sender, System.Web.UI.WebControls.Repeater).Parent.ID = "plcSportCompact") Or (lblGridTypeID.Text = "6" And DirectCast(sender, System.Web.UI.WebControls.Repeater).Parent.ID = "plcPowersports") Then
                ' Header, footer and separator items carry no data row and are skipped.
                If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                    If e.Item.ItemType = ListItemType.AlternatingItem Then
                        ' Alternating rows get the altrowbgcolor class on their GridRow, and a row
                        ' without that control is left alone.
                        ctlField = e.Item.FindControl("GridRow")
                        Try
                            If Not ctlField Is Nothing Then
                                DirectCast(e.Item.FindControl("GridRow"), System.Web.UI.HtmlControls.HtmlTableRow).Attributes.Add("class", "altrowbgcolor")
                            End If
                        Catch ex As Exception

                        End Try
                    End If

                    ' DataItem is cast to DataRow, so the repeater's source must yield DataRow
                    ' objects; a column with no matching literal is skipped.
                    For Each col In ((CType(e.Item.DataItem, System.Data.DataRow)).Table.Columns)
                        ctlField = e.Item.FindControl("lit" & col.ColumnName)

                        Try
                            If Not ctlField Is Nothing Then
                                sValue = WebHelpers.SafeCastString((CType(e.Item.DataItem, System.Data.DataRow))(col.ColumnName))

                                ' For part-number columns a value ending in "|A" becomes a product
                                ' link, so "K123|A" links to /Products/K123.aspx with the text
                                ' K123; any other value only has "|I" removed, so "K123|I" shows
                                ' as K123.
                                If col.ColumnName = "ItemIdentifier" Or col.ColumnName = "RingSetPartNo" Or col.ColumnName = "WristPinPartNo" Or col.ColumnName = "CirclipPartNo" Or col.ColumnName = "SleevePartNo" Or col.ColumnName = "GasketPartNo" Then
                                    If sValue <> "" Then
                                        If Right(sValue, 2) = "|A" Then
                                            DirectCast(ctlField, System.Web.UI.WebControls.Literal).Text = "<a class='linkproduct' href='/Products/" & sValue.Replace("|A", "") & ".aspx'>" & sValue.Replace("|A", "") & "</a>"
                                        Else
                                            DirectCast(ctlField, System.Web.UI.WebControls.Literal).Text = sValue.Replace("|I", "")
                                        End If
                                    Else
                                        DirectCast(ctlField, System.Web.UI.WebControls.Literal).Text = sValue.Replace("|I", "")
                                    End If
                                ElseIf col.ColumnName = "BlockHeight" Then
                                    ' BlockHeight always shows three decimals, so 9.5 shows as
                                    ' "9.500".
                                    DirectCast(ctlField, System.Web.UI.WebControls.Literal).Text = WebHelpers.SafeCastDecimal(sValue).ToString("F3")
                                ElseIf col.ColumnName = "Stroke" And ctlField.ClientID.ToLower.Contains("repsportcompactgrid") Then
                                    DirectCast(ctlField, System.Web.UI.WebControls.Literal).Text = WebHelpers.SafeCastDecimal(sValue).ToString("###.###")
                                ElseIf col.ColumnName = "RodLength" And ctlField.ClientID.ToLower.Contains("repsportcompactgrid") Then
                                    DirectCast(ctlField, System.Web.UI.WebControls.Literal).Text = WebHelpers.SafeCastDecimal(sValue).ToString("###.###")
                                ElseIf col.ColumnName = "CompressionHeight" And ctlField.ClientID.ToLower.Contains("repsportcompactgrid") Then
                                    DirectCast(ctlField, System.Web.UI.WebControls.Literal).Text = WebHelpers.SafeCastDecimal(sValue).ToString("###.###")
                                Else
                                    ' Every other column is shown as the raw string.
                                    DirectCast(ctlField, System.Web.UI.WebControls.Literal).Text = sValue
                                End If

                            End If
                        Catch ex As Exception

                        End Try

                    Next

                End If
            End If

        End Sub

        ''' <summary>
        ''' Runs once for each catalog group row; unlike the repeater handler, its DataItem is a
        ''' DataRowView.
        ''' </summary>
        Private Sub ParentData_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataListItemEventArgs) Handles ParentData.ItemDataBound
            If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then

                ' Only the placeholder matching the stored grid type is shown, and any other value
                ' shows none, leaving the repeater handler nothing to fill.
                If lblGridTypeID.Text = "1" Then
                    DirectCast(e.Item.FindControl("plcGeneralGrid"), PlaceHolder).Visible = True
                ElseIf lblGridTypeID.Text = "2" Then
                    DirectCast(e.Item.FindControl("plcMoparTopFuelBlownGrid"), PlaceHolder).Visible = True
                ElseIf lblGridTypeID.Text = "3" Then
                    DirectCast(e.Item.FindControl("plcNHRAAutoGrid"), PlaceHolder).Visible = True
                ElseIf lblGridTypeID.Text = "4" Then
                    DirectCast(e.Item.FindControl("plcPorscheGrid"), PlaceHolder).Visible = True
                ElseIf lblGridTypeID.Text = "5" Then
                    DirectCast(e.Item.FindControl("plcSportCompact"), PlaceHolder).Visible = True
                ElseIf lblGridTypeID.Text = "6" Then
                    DirectCast(e.Item.FindControl("plcPowersports"), PlaceHolder).Visible = True
                End If

                ' Each non-empty ToolText field shows its own tool row and the shared toolbox
                ' container, so one filled field is enough to make the toolbox visible.
                If Not WebHelpers.SafeCastString(DirectCast(e.Item.DataItem, DataRowView)("ToolText1").ToString()) = "" Then
                    DirectCast(e.Item.FindControl("plcToolbox"), PlaceHolder).Visible = True
                    DirectCast(e.Item.FindControl("plcToolRow1"), PlaceHolder).Visible = True
                End If

                If Not WebHelpers.SafeCastString(DirectCast(e.Item.DataItem, DataRowView)("ToolText2").ToString()) = "" Then
                    DirectCast(e.Item.FindControl("plcToolbox"), PlaceHolder).Visible = True
                    DirectCast(e.Item.FindControl("plcToolRow2"), PlaceHolder).Visible = True
                End If

                If Not WebHelpers.SafeCastString(DirectCast(e.Item.DataItem, DataRowView)("ToolText3").ToString()) = "" Then
                    DirectCast(e.Item.FindControl("plcToolbox"), PlaceHolder).Visible = True
                    DirectCast(e.Item.FindControl("plcToolRow3"), PlaceHolder).Visible = True
                End If

            End If
        End Sub

        Private Sub ddlCatalogList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlCatalogList.SelectedIndexChanged
            ' The dropdown's selection is acted on through ChangeCatalog.
            ChangeCatalog()
        End Sub

        Private Sub ChangeCatalog()
            Try
                ' Both an empty value and the "0" prompt item are ignored, and any other value is
                ' used as the redirect URL.
                If (ddlCatalogList.SelectedValue <> "") And (ddlCatalogList.SelectedValue <> "0") Then
                    Response.Redirect(ddlCatalogList.SelectedValue)
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        Private Sub dgCatalogLinks_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataListItemEventArgs) Handles dgCatalogLinks.ItemDataBound
            ' Indexes 2, 3, 6, 7 and so on up to 19 get the tinted colour, so rows alternate in
            ' pairs: 0 and 1 white, 2 and 3 tinted, 4 and 5 white; from index 20 on every row is
            ' white.
            Select Case e.Item.ItemIndex
                Case 2, 3, 6, 7, 10, 11, 14, 15, 18, 19
                    e.Item.BackColor = System.Drawing.ColorTranslator.FromHtml("#EEF9FD")
                Case Else
                    e.Item.BackColor = System.Drawing.ColorTranslator.FromHtml("#FFFFFF")
            End Select
        End Sub

    End Class
End Namespace
