Imports System.Data.SqlClient
Namespace SolleVel.BusinessClasses
''' <summary>
''' The online catalogs: catalog pages, their groups and grids, links, custom URLs and the
''' ring, pin and clip searches.
''' </summary>
Public Class OnlineCatalog
    Inherits BaseClasses.DataLayer

    ''' <summary>
    ''' The real page, with its query string, for a /products/ or /catalogs/ address, or "".
    ''' </summary>
    Public Function ReturnCustomURLPath(ByVal url As String) As String
        Try
            CreateCommand("spwcOnlineCatalogReturnCustomURLPath")
            AddParameter("URL", url)
            Return WebHelpers.SafeCastString(RunCommand(OutputType.ScalerValue))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ReturnOnlineCatalogInfo(ByVal catalogID As Integer) As Hashtable
        Try
            Return GetFirstRowAsHashTable(RunStoredProcedure("spwcOnlineCatalogReturnOnlineCatalogInfo", "CatalogID", catalogID))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ReturnOnlineCatalogLinks(ByVal tabTypeID As Integer, ByVal tabIndex As Integer) As DataSet
        Try
            Return ConvertDataReaderToDataSet(RunStoredProcedure("spwcOnlineCatalogReturnOnlineCatalogLinks", "TabTypeID", tabTypeID, "TabIndex", tabIndex))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The catalog's groups, each with its grid rows nested under it through the relation
    ''' "CatalogGrid" on GroupID.
    ''' </summary>
    Public Function ReturnOnlineCatalogGroups(ByVal catalogID As Integer) As DataSet
        Try
            Dim groups As DataSet = ConvertDataReaderToDataSet(RunStoredProcedure("spwcOnlineCatalogReturnOnlineCatalogGroupsParent", "CatalogID", catalogID))
            Dim grid As DataTable = ConvertDataReaderToDataSet(RunStoredProcedure("spwcOnlineCatalogReturnOnlineCatalogGroupsChild", "CatalogID", catalogID)).Tables(0)
            grid.DataSet.Tables.Remove(grid)
            grid.TableName = "CatalogGrid"
            groups.Tables.Add(grid)
            groups.Relations.Add("CatalogGrid", groups.Tables(0).Columns("GroupID"), grid.Columns("GroupID"))
            Return groups
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Ring type 4 gives ring sets; 56, 57 and 58 give top, second and oil single rings.
    ''' </summary>
    Public Function ReturnOnlineCatalogRings(ByVal ringType As Integer, ByVal boreSize As Double) As DataSet
        Try
            CreateCommand("spwcOnlineCatalogReturnOnlineCatalogRings")
            AddParameter("RingType", ringType)
            AddParameter("BoreSize", boreSize)
            Return ConvertDataReaderToDataSet(CType(RunCommand(OutputType.ReturnReader), SqlDataReader))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ReturnOnlineCatalogPins(ByVal pinDiameter As Double) As DataSet
        Try
            CreateCommand("spwcOnlineCatalogReturnOnlineCatalogPins")
            AddParameter("PinDiameter", pinDiameter)
            Return ConvertDataReaderToDataSet(CType(RunCommand(OutputType.ReturnReader), SqlDataReader))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ReturnOnlineCatalogClips(ByVal pinDiameter As Double) As DataSet
        Try
            CreateCommand("spwcOnlineCatalogReturnOnlineCatalogClips")
            AddParameter("PinDiameter", pinDiameter)
            Return ConvertDataReaderToDataSet(CType(RunCommand(OutputType.ReturnReader), SqlDataReader))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
End Namespace
