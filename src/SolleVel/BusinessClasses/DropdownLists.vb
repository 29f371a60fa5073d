Imports System.Data.SqlClient
Namespace SolleVel.BusinessClasses
''' <summary>
''' Lists for the pages' drop-downs.
''' </summary>
Public Class DropdownLists
    Inherits BaseClasses.DataLayer

    ''' <summary>
    ''' Every country, with the columns CountryID and CountryName. The caller closes the reader.
    ''' </summary>
    Public Function ReturnCountryList() As SqlDataReader
        Try
            Return RunStoredProcedure("spwcReturnCountryList")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
End Namespace
