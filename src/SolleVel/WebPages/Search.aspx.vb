' Serves a ring search page where a visitor enters a bore size and searches either complete ring
' sets or single rings of a chosen type, with matches shown in one of two repeaters. On the first
' request, values saved through WebHelpers prefill the unit radios, bore boxes and ring type list,
' and then a silent search runs. The two image buttons run the same search with error messages
' turned on. SearchRings queries the catalog, binds the repeater for the type and toggles both
' panels and the label, while RingDatabinder fills each row from its data row.
Imports System.Web.UI.WebControls
Imports ZenmeVo.SolleVel.BaseClasses

Namespace SolleVel.WebPages
Public Class RingSearch
    Inherits WebPage

    ''' <summary>
    ''' Restoring happens only on the first request, and the search runs with showError False, so
    ''' missing saved values hide all results instead of showing a message. The onfocus script that
    ''' clears the 'Enter Bore' placeholder is attached on every request.
    ''' </summary>
    Private Sub Page_PreLoad(sender As Object, e As EventArgs) Handles Me.PreLoad
        Try
            If Me.Page.IsPostBack = False Then
                Dim boresize As Double = WebHelpers.ValueRingSearchBoreSize
                Dim ringtype As Integer = WebHelpers.ValueRingSearchRingType
                Dim unittype As Integer = WebHelpers.ValueRingSearchUnit
                ' A unit of 1 selects inches and 2 selects millimetres in both forms; any other
                ' value leaves the radios as the markup set them.
                If unittype > 0 Then
                    If unittype = 1 Then
                        radRingSetUnitIn.Checked = True
                        radSingleRingUnitIn.Checked = True
                    ElseIf unittype = 2 Then
                        radRingSetUnitMM.Checked = True
                        radSingleRingUnitMM.Checked = True
                    End If
                End If
                If boresize > 0.0 Then
                    txtRingSetBoreSize.Text = boresize.ToString
                    txtSingleRingBoreSize.Text = boresize.ToString
                End If
                ' Only types above 4 go into the single-ring list, because 4 is the value
                ' btnSearchKits passes for ring sets.
                If ringtype > 4 Then
                    ddlSingleRingType.SelectedValue = ringtype.ToString
                End If
                ' A saved type of 4 shows the ring set grid, and any other positive type shows the
                ' single ring grid.
                SearchRings(WebHelpers.ValueRingSearchRingType, WebHelpers.ValueRingSearchBoreSize, False)
            End If
            txtRingSetBoreSize.Attributes.Add("onfocus", "if(this.value == 'Enter Bore'){this.value=''}")
            txtSingleRingBoreSize.Attributes.Add("onfocus", "if(this.value == 'Enter Bore'){this.value=''}")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' For each data row, alternating items get the altrowbgcolor class, and each column value is
    ''' copied into the Literal named "lit" plus the column name, when the template has one. Square
    ''' brackets are stripped from every value.
    ''' </summary>
    Protected Sub RingDatabinder(sender As Object, e As RepeaterItemEventArgs)
        Try
            Dim ctlField As System.Web.UI.Control
            Dim tipText As String
            If (e.Item.ItemType = ListItemType.Item) Or (e.Item.ItemType = ListItemType.AlternatingItem) Then
                'Shaded Rows
                If (e.Item.ItemType = ListItemType.AlternatingItem) Then
                    ctlField = e.Item.FindControl("GridRow")
                    Try
                        If ctlField IsNot Nothing Then
                            CType(e.Item.FindControl("GridRow"), System.Web.UI.HtmlControls.HtmlTableRow).Attributes.Add("class", "altrowbgcolor")
                        End If
                    Catch ex As Exception

                    End Try
                End If
                ' The loop walks every column of the bound table. A column with no matching
                ' literal is skipped, and a failing cast for one column is swallowed by the empty
                ' Catch so the other columns still fill.
                For Each dc As DataColumn In CType(e.Item.DataItem, System.Data.DataRowView).DataView.Table.Columns
                    ctlField = e.Item.FindControl("lit" & dc.ColumnName)
                    Try
                        If ctlField IsNot Nothing Then
                            Dim rawContent As String = CType(e.Item.DataItem, System.Data.DataRowView).Item(dc.ColumnName).ToString.Replace("[", "").Replace("]", "")
                            ' The three type columns also get a mouseover tooltip on their parent
                            ' cell, taken from the matching DESC column, and an empty description
                            ' becomes "Please see catalog." If the parent is not an HtmlTableCell,
                            ' the cast fails and this column's text is never set.
                            ' JavaScriptStringEncode escapes quotes so a description cannot break
                            ' the Tip('...') call.
                            If ctlField.ID = "litRINGKITTOPTYPE" Or ctlField.ID = "litRINGKITSECTYPE" Or ctlField.ID = "litRINGKITOILTYPE" Then
                                If ctlField.ID = "litRINGKITTOPTYPE" Then
                                    tipText = CType(e.Item.DataItem, System.Data.DataRowView).Item("RINGKITTOPTYPEDESC").ToString
                                ElseIf ctlField.ID = "litRINGKITSECTYPE" Then
                                    tipText = CType(e.Item.DataItem, System.Data.DataRowView).Item("RINGKITSECTYPEDESC").ToString
                                ElseIf ctlField.ID = "litRINGKITOILTYPE" Then
                                    tipText = CType(e.Item.DataItem, System.Data.DataRowView).Item("RINGKITOILTYPEDESC").ToString
                                Else
                                    tipText = ""
                                End If
                                If tipText = "" Then tipText = "Please see catalog."
                                CType(ctlField.Parent, System.Web.UI.HtmlControls.HtmlTableCell).Attributes.Add("onmouseover", "Tip('" & HttpUtility.JavaScriptStringEncode(tipText) & "')")
                            End If
                            If (dc.ColumnName = "ItemIdentifier") Then
                                ' For example, "[AB*12]" becomes "AB*12" and is linked to
                                ' /Products/AB12.aspx, with asterisks removed only from the URL.
                                CType(ctlField, System.Web.UI.WebControls.Literal).Text = "<a class='linkproduct' href='/Products/" & rawContent.Replace("*", "") & ".aspx'>" & rawContent & "</a>"
                            Else
                                CType(ctlField, System.Web.UI.WebControls.Literal).Text = rawContent
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Next dc
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Protected Sub btnSearchSingles_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btnSearchSingles.Click
        Try
            ' The ring type comes from the dropdown value and the bore text goes through
            ' SafeCastDecimal, then Double, before the shared search.
            SearchRings(WebHelpers.SafeCastInteger(ddlSingleRingType.SelectedValue), Convert.ToDouble(WebHelpers.SafeCastDecimal(txtSingleRingBoreSize.Text)), True)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Protected Sub btnSearchKits_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btnSearchKits.Click
        Try
            ' The fixed type 4 selects the ring set branch in SearchRings.
            SearchRings(4, Convert.ToDouble(WebHelpers.SafeCastDecimal(txtRingSetBoreSize.Text)), True)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The catalog is queried only when both arguments are positive. A type of 4 binds
    ''' repRingKitGrid, and any other type binds repRingSingleGrid, with a heading for types 56, 57
    ''' and 58. Another positive type leaves lblError with whatever text it already had.
    ''' </summary>
    Private Sub SearchRings(ringType As Integer, boreSize As Double, showError As Boolean)
        Try
            If boreSize > 0 And ringType > 0 Then
                Dim objOnlineCatalog As ZenmeVo.SolleVel.BusinessClasses.OnlineCatalog = New ZenmeVo.SolleVel.BusinessClasses.OnlineCatalog
                Dim searchResults As DataSet = objOnlineCatalog.ReturnOnlineCatalogRings(ringType, boreSize)
                If ringType = 4 Then
                    ' This assumes the returned DataSet has at least one table, and an empty first
                    ' table takes the no-results message.
                    If searchResults.Tables(0).Rows.Count > 0 Then
                        repRingKitGrid.DataSource = searchResults
                        repRingKitGrid.DataBind()
                        lblError.Text = "Ring sets matching your criteria are shown below.<br>"
                        lblError.Visible = True
                        pnlRingKitSearch.Visible = True
                        pnlRingSingleSearch.Visible = False
                    Else
                        DisplayError("No rings found based on the critera entered, please adjust criteria and try searching again.")
                    End If
                Else
                    If searchResults.Tables(0).Rows.Count > 0 Then
                        repRingSingleGrid.DataSource = searchResults
                        repRingSingleGrid.DataBind()
                        If ringType = 56 Then
                            lblError.Text = "Top rings matching your criteria are shown below.<br>"
                        ElseIf ringType = 57 Then
                            lblError.Text = "Second rings matching your criteria are shown below.<br>"
                        ElseIf ringType = 58 Then
                            lblError.Text = "Oil rings matching your criteria are shown below.<br>"
                        End If
                        lblError.Visible = True
                        pnlRingKitSearch.Visible = False
                        pnlRingSingleSearch.Visible = True
                    Else
                        DisplayError("No rings found based on the critera entered, please adjust criteria and try searching again.")
                    End If
                End If
            Else
                ' For example, type 56 with bore 0 gives the bore message. Type -1 with bore 3.5
                ' matches neither zero check, so it falls through to the generic message.
                If showError Then
                    If ringType = 0 Then
                        DisplayError("Please select a valid ring type and try searching again.")
                    ElseIf boreSize = 0 Then
                        DisplayError("Please select a valid bore size and try searching again.")
                    Else
                        DisplayError("No rings found based on the critera entered, please adjust criteria and try searching again.")
                    End If
                Else
                    lblError.Visible = False
                    pnlRingSingleSearch.Visible = False
                    pnlRingKitSearch.Visible = False
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Every failure path comes here, so a message always hides both result panels.
    ''' </summary>
    Private Sub DisplayError(errorMessage As String)
        Try
            lblError.Text = errorMessage
            lblError.Visible = True
            pnlRingKitSearch.Visible = False
            pnlRingSingleSearch.Visible = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class

''' <summary>
''' This page and each class after it declares no members, so all behaviour comes from
''' BaseClasses.WebPage.
''' </summary>
Public Class SportCompactIndex
    Inherits BaseClasses.WebPage

End Class

Public Class SRPchevy_bb
    Inherits BaseClasses.WebPage

End Class

Public Class SRPchevy_sb
    Inherits BaseClasses.WebPage

End Class

Public Class SRPFord
    Inherits BaseClasses.WebPage

End Class

Public Class SRPHondaAcura
    Inherits BaseClasses.WebPage

End Class

Public Class Index
    Inherits BaseClasses.WebPage

End Class

Public Class SRPMopar
    Inherits BaseClasses.WebPage

End Class

Public Class SRPPontiac
    Inherits BaseClasses.WebPage

End Class

Public Class SRPPROAutomotive
    Inherits BaseClasses.WebPage

End Class

Public Class SRPPROSportCompact
    Inherits BaseClasses.WebPage

End Class

End Namespace
