' Fills the dgCatalogLinks list from OnlineCatalog.ReturnOnlineCatalogLinks on Load, filtered by
' TabTypeID and TabIndex, and sets its column count from RepeatColumns. The host page must set all
' three properties before this control's Load event, because Page_Load reads them only once, at
' that point.
Imports ZenmeVo.SolleVel.BusinessClasses

Namespace SolleVel.UserControls
Public Class PSCatalogLinks
    Inherits BaseClasses.UserControl


#Region "Variables"
    ''' <summary>
    ''' These backing fields stay at 0 unless the host sets the matching property.
    ''' </summary>
    Private holdTabTypeID As Integer
    Private holdTabIndex As Integer
    Private holdRepeatColumns As Integer
#End Region

#Region "Page Events"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim oc As New OnlineCatalog
            Dim piColumns As Integer

            ' Nothing is rendered from this source until DataBind runs below.
            dgCatalogLinks.DataSource = oc.ReturnOnlineCatalogLinks(Me.TabTypeID, Me.TabIndex)

            piColumns = Me.RepeatColumns
            ' A value of zero or less, including the unset default, falls back to two columns, so
            ' 0 gives 2 and 3 stays 3.
            If piColumns < 1 Then piColumns = 2
            dgCatalogLinks.RepeatColumns = piColumns

            dgCatalogLinks.DataBind()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Methods"

    Public Property TabTypeID() As Integer
        Get
            Return holdTabTypeID
        End Get
        Set(ByVal value As Integer)
            holdTabTypeID = value
        End Set
    End Property

    Public Property TabIndex() As Integer
        Get
            Return holdTabIndex
        End Get
        Set(ByVal value As Integer)
            holdTabIndex = value
        End Set
    End Property

    Public Property RepeatColumns() As Integer
        Get
            Return holdRepeatColumns
        End Get
        Set(ByVal value As Integer)
            holdRepeatColumns = value
        End Set
    End Property

#End Region
End Class
End Namespace
