Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports ZenmeVo.SolleVel.BusinessClasses

Namespace SolleVel.WebPages
Partial Public Class WristPinSearch
    Inherits ZenmeVo.SolleVel.BaseClasses.WebPage


    ''' <summary>
    ''' On the first request only, reads the unit and diameter from WebHelpers into the form and
    ''' runs both searches silently; postbacks skip this and rely on the button handler.
    ''' </summary>
    Private Sub Page_PreLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreLoad
        Try

            'On page load, search if required

            If Me.Page.IsPostBack = False Then
                Dim pinSize As Double = WebHelpers.ValuePinDiameter
                Dim unit As Integer = WebHelpers.ValuePinSearchUnit

                ' A unit of 1 checks inches and 2 checks millimetres; any other value leaves the
                ' radio buttons untouched.
                If unit > 0 Then
                    If unit = 1 Then
                        radPinDiaUnitIn.Checked = True
                    ElseIf unit = 2 Then
                        radPinDiaUnitMM.Checked = True
                    End If
                End If

                ' A diameter of 0 or less leaves the box unfilled, and the searches below then
                ' hide their panels instead of showing errors.
                If pinSize > 0 Then
                    txtPinDiameter.Text = pinSize.ToString
                End If
                ' Both searches receive the same diameter; the clip search runs even when no pins
                ' are found.
                SearchPins(pinSize, False)
                SearchRetainingClips(pinSize, False)

            End If

            ' Client-side script clears the placeholder text Enter Pin Diameter when the box gains
            ' focus; it is added on every request, including postbacks.
            txtPinDiameter.Attributes.Add("onfocus", "if(this.value == 'Enter Pin Diameter'){this.value=''}")

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills each pin row: for every column of the bound table, a Literal named lit plus the column
    ''' name receives the value with square brackets removed.
    ''' </summary>
    Protected Sub PinDatabinder(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs)

        Try

            ' Header, footer and separator items carry no data row and are skipped.
            If (e.Item.ItemType = ListItemType.Item) _
            Or (e.Item.ItemType = ListItemType.AlternatingItem) _
            Then
                ' Alternating rows get the altrowbgcolor class on their GridRow table row; a
                ' missing or non-row control is ignored.
                If e.Item.ItemType = ListItemType.AlternatingItem Then
                    Dim myTableRow As Control = e.Item.FindControl("GridRow")
                    Try
                        If myTableRow IsNot Nothing Then
                            CType(e.Item.FindControl("GridRow"), System.Web.UI.HtmlControls.HtmlTableRow).Attributes.Add("class", "altrowbgcolor")
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' Columns without a matching Literal are skipped, and any failure for one column
                ' is swallowed so the rest of the row still binds.
                For Each column As DataColumn In CType(e.Item.DataItem, System.Data.DataRowView).DataView.Table.Columns
                    Dim myControl As Control = e.Item.FindControl("lit" & column.ColumnName)
                    Try
                        If Not myControl Is Nothing Then
                            Dim strValue As String = CType(e.Item.DataItem, System.Data.DataRowView)(column.ColumnName).ToString.Replace("[", "").Replace("]", "")
                            If column.ColumnName = "ItemIdentifier" Then
                                ' ItemIdentifier becomes a product link: a value of [AB*12] shows
                                ' as AB*12 and links to /Products/AB12.aspx.
                                CType(myControl, System.Web.UI.WebControls.Literal).Text = "<a class='linkproduct' href='/Products/" & strValue.Replace("*", "") & ".aspx'>" & strValue & "</a>"
                            Else
                                CType(myControl, System.Web.UI.WebControls.Literal).Text = strValue
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Next


            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same binding rules as PinDatabinder, applied to retaining-clip rows.
    ''' </summary>
    Protected Sub RetainingClipDatabinder(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs)

        Try

            If (e.Item.ItemType = ListItemType.Item) _
            Or (e.Item.ItemType = ListItemType.AlternatingItem) _
            Then
                If e.Item.ItemType = ListItemType.AlternatingItem Then
                    Dim myTableRow As Control = e.Item.FindControl("GridRow")
                    Try
                        If myTableRow IsNot Nothing Then
                            CType(e.Item.FindControl("GridRow"), System.Web.UI.HtmlControls.HtmlTableRow).Attributes.Add("class", "altrowbgcolor")
                        End If
                    Catch ex As Exception

                    End Try
                End If

                For Each column As DataColumn In CType(e.Item.DataItem, System.Data.DataRowView).DataView.Table.Columns
                    Dim myControl As Control = e.Item.FindControl("lit" & column.ColumnName)
                    Try
                        If Not myControl Is Nothing Then
                            Dim strValue As String = CType(e.Item.DataItem, System.Data.DataRowView)(column.ColumnName).ToString.Replace("[", "").Replace("]", "")
                            If column.ColumnName = "ItemIdentifier" Then
                                CType(myControl, System.Web.UI.WebControls.Literal).Text = "<a class='linkproduct' href='/Products/" & strValue.Replace("*", "") & ".aspx'>" & strValue & "</a>"
                            Else
                                CType(myControl, System.Web.UI.WebControls.Literal).Text = strValue
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Next


            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Protected Sub btnSearchPins_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnSearchPins.Click

        Try
            ' Passes showError True so an empty or non-positive diameter produces a message
            ' instead of silently hiding results.
            SearchPins(WebHelpers.SafeCastDecimal(txtPinDiameter.Text), True)
            SearchRetainingClips(WebHelpers.SafeCastDecimal(txtPinDiameter.Text), True)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Shows matching pins or a message; a positive diameter queries the catalog, otherwise
    ''' showError chooses between a message and hiding the label and panel.
    ''' </summary>
    Private Sub SearchPins(ByVal pinDiameter As Double, ByVal showError As Boolean)

        Try
            If pinDiameter > 0 Then

                Dim objOnlineCatalog As OnlineCatalog = New OnlineCatalog()
                Dim dsPins As DataSet = objOnlineCatalog.ReturnOnlineCatalogPins(pinDiameter)

                ' Only the first table of the returned set is checked for rows; with none, the
                ' no-pins message replaces the grid.
                If dsPins.Tables(0).Rows.Count > 0 Then
                    repPinGrid.DataSource = dsPins
                    repPinGrid.DataBind()
                    ' The label doubles as a heading when results exist, so a success message is
                    ' set alongside the visible panel.
                    lblError.Text = "Piston pins matching your criteria are shown below.<br>"
                    lblError.Visible = True
                    pnlPinSearch.Visible = True
                Else
                    DisplayError("No piston pins found based on the critera entered, please adjust criteria and try searching again.")
                End If
            Else
                If showError Then
                    ' Exactly 0 gets the select-a-valid-diameter prompt, while a negative diameter
                    ' gets the no-pins message.
                    If pinDiameter = 0 Then
                        DisplayError("Please select a valid pin diameter and try searching again.")
                    Else
                        DisplayError("No pins found based on the critera entered, please adjust criteria and try searching again.")
                    End If
                Else
                    ' Silent mode, used on first load, hides both label and panel so an empty page
                    ' shows no message.
                    lblError.Visible = False
                    pnlPinSearch.Visible = False
                End If

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors SearchPins for retaining clips, using its own label, panel and repeater so each
    ''' result area shows or hides independently.
    ''' </summary>
    Private Sub SearchRetainingClips(ByVal pinDiameter As Double, ByVal showError As Boolean)

        Try

            If pinDiameter > 0 Then

                Dim objOnlineCatalog As OnlineCatalog = New OnlineCatalog()
                Dim dsRetainingClips As DataSet = objOnlineCatalog.ReturnOnlineCatalogClips(pinDiameter)

                ' With no clip rows the clip message is shown and only the clip panel is hidden;
                ' the pin results are unaffected.
                If dsRetainingClips.Tables(0).Rows.Count > 0 Then
                    repRetainingClipGrid.DataSource = dsRetainingClips
                    repRetainingClipGrid.DataBind()
                    lblRetainingClipError.Text = "Retaining clips matching your criteria are shown below.<br>"
                    lblRetainingClipError.Visible = True
                    pnlRetainingClipSearch.Visible = True
                Else
                    DisplayClipError("No retaining clips found based on the critera entered, please adjust criteria and try searching again.")
                End If

            Else

                If showError Then
                    If pinDiameter = 0 Then
                        DisplayClipError("Please select a valid pin diameter and try searching again.")
                    Else
                        DisplayClipError("No retaining clips found based on the critera entered, please adjust criteria and try searching again.")
                    End If
                Else
                    lblRetainingClipError.Visible = False
                    pnlRetainingClipSearch.Visible = False
                End If

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Shows the message and hides the pin panel, so results from an earlier search are not left on
    ''' screen.
    ''' </summary>
    Private Sub DisplayError(ByVal errorMessage As String)

        Try
            lblError.Text = errorMessage
            lblError.Visible = True
            pnlPinSearch.Visible = False
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Clip counterpart of DisplayError, touching only the clip label and panel.
    ''' </summary>
    Private Sub DisplayClipError(ByVal errorMessage As String)

        Try
            lblRetainingClipError.Text = errorMessage
            lblRetainingClipError.Visible = True
            pnlRetainingClipSearch.Visible = False
        Catch ex As Exception
            Throw ex
        End Try

    End Sub


End Class
End Namespace
