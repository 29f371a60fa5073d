Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Namespace SolleVel.BaseClasses
    ''' <summary>
    ''' Each instance holds one connection and one command. Every Create call replaces both, so a
    ''' command must be built, given its parameters and run before the next Create call.
    ''' </summary>
    Public Class DataLayer
        Protected Const BadTransaction As Integer = -1

        ''' <summary>
        ''' Selects which private helper RunCommand uses. Only ReturnReader leaves the connection
        ''' open, and it stays open until the returned reader is closed.
        ''' </summary>
        Protected Enum OutputType
            IgnoreRows = 0
            ReturnValue = 1
            ReturnReader = 2
            RowsAffected = 3
            ScalerValue = 4
        End Enum
        Protected WebHelpers As New Common
        Private connection As SqlConnection
        Private command As SqlCommand

        'Creates a command to run a given stored procedure
        Protected Sub CreateCommand(ByVal spName As String)
            ' The connection is not opened here. It is opened only when the command runs.
            CreateConnection()
            command = New SqlCommand(spName, connection)
            command.CommandType = CommandType.StoredProcedure
        End Sub
        'Creates a command to run a given SQL statement
        Protected Sub CreateSQLCommand(ByVal sqlString As String)
            CreateConnection()
            command = New SqlCommand(sqlString, connection)
            command.CommandType = CommandType.Text
        End Sub

        'Creates an int parameter and adds it to command
        Protected Sub AddParameter(ByVal name As String, ByVal value As Integer)
            ' The "@" is added here, so callers pass bare names. Passing "@id" would send "@@id".
            ' Every overload needs CreateCommand or CreateSQLCommand to have run first, or command
            ' is Nothing.
            Dim parameter As New SqlParameter("@" & name, SqlDbType.Int)
            parameter.Direction = ParameterDirection.Input
            parameter.Value = value
            command.Parameters.Add(parameter)
        End Sub
        'Creates an Binary parameter and adds it to command
        Protected Sub AddParameter(ByVal name As String, ByVal value As Byte())
            Dim parameter As New SqlParameter("@" & name, SqlDbType.Binary)
            parameter.Direction = ParameterDirection.Input
            parameter.Value = value
            command.Parameters.Add(parameter)
        End Sub

        Protected Sub AddParameter(ByVal name As String, ByVal value As Boolean)
            Dim parameter As New SqlParameter("@" & name, SqlDbType.Bit)
            parameter.Direction = ParameterDirection.Input
            parameter.Value = value
            command.Parameters.Add(parameter)

        End Sub

        ''' <summary>
        ''' Doubles are sent as SQL decimal, not float.
        ''' </summary>
        Protected Sub AddParameter(ByVal name As String, ByVal value As Double)
            'Creates an Double parameter and adds it to command
            Dim parameter As New SqlParameter("@" & name, SqlDbType.Decimal)
            parameter.Direction = ParameterDirection.Input
            parameter.Value = value
            command.Parameters.Add(parameter)
        End Sub
        ''' <summary>
        ''' Decimals are sent as SQL money, which keeps four decimal places.
        ''' </summary>
        Protected Sub AddParameter(ByVal name As String, ByVal value As Decimal)
            'Creates an Decimal parameter and adds it to command
            Dim parameter As New SqlParameter("@" & name, SqlDbType.Money)
            parameter.Direction = ParameterDirection.Input
            parameter.Value = value
            command.Parameters.Add(parameter)
        End Sub
        'Creates a string parameter and adds it to command
        Protected Sub AddParameter(ByVal name As String, ByVal value As String)
            ' A Nothing value is not sent as SQL NULL. ADO.NET omits the parameter, so the
            ' procedure falls back to its default or fails.
            Dim parameter As New SqlParameter("@" & name, SqlDbType.VarChar)
            parameter.Direction = ParameterDirection.Input
            parameter.Value = value
            command.Parameters.Add(parameter)
        End Sub

        'Runs a given stored procedure with the specified parameters
        Protected Function RunStoredProcedure(ByVal spName As String) As SqlDataReader
            ' All RunStoredProcedure overloads open the connection and return a reader opened with
            ' CloseConnection. The caller must close the reader to release the connection.
            CreateCommand(spName)
            Return GetReader()
        End Function
        Protected Function RunStoredProcedure(ByVal spName As String, ByVal parameterName As String, ByVal parameterValue As Integer) As SqlDataReader
            CreateCommand(spName)
            AddParameter(parameterName, parameterValue)
            Return GetReader()
        End Function

        Protected Function RunStoredProcedure(ByVal spName As String, ByVal parameterName As String, ByVal parameterValue As Long) As SqlDataReader
            CreateCommand(spName)
            ' CDec routes a Long to the Decimal overload, which sends money. The Integer overload
            ' could not hold values above 2,147,483,647.
            AddParameter(parameterName, CDec(parameterValue))
            Return GetReader()
        End Function
        Protected Function RunStoredProcedure(ByVal spName As String, ByVal parameterName As String, ByVal parameterValue As String) As SqlDataReader
            CreateCommand(spName)
            AddParameter(parameterName, parameterValue)
            Return GetReader()
        End Function
        Protected Function RunStoredProcedure(ByVal spName As String, ByVal parameterName As String, ByVal parameterValue As Integer, ByVal parameterName2 As String, ByVal parameterValue2 As String) As SqlDataReader
            CreateCommand(spName)
            AddParameter(parameterName, parameterValue)
            AddParameter(parameterName2, parameterValue2)
            Return GetReader()
        End Function
        Protected Function RunStoredProcedure(ByVal spName As String, ByVal parameterName As String, ByVal parameterValue As Integer, ByVal parameterName2 As String, ByVal parameterValue2 As Integer) As SqlDataReader
            CreateCommand(spName)
            AddParameter(parameterName, parameterValue)
            AddParameter(parameterName2, parameterValue2)
            Return GetReader()
        End Function
        Protected Function RunStoredProcedure(ByVal spName As String, ByVal parameterName As String, ByVal parameterValue As Integer, ByVal parameterName2 As String, ByVal parameterValue2 As Integer, ByVal parameterName3 As String, ByVal parameterValue3 As Integer) As SqlDataReader
            CreateCommand(spName)
            AddParameter(parameterName, parameterValue)
            AddParameter(parameterName2, parameterValue2)
            AddParameter(parameterName3, parameterValue3)
            Return GetReader()
        End Function

        'takes 2 string parameters
        Protected Function RunStoredProcedure(ByVal spName As String, ByVal parameterName As String, ByVal parameterValue As String, ByVal parameterName2 As String, ByVal parameterValue2 As String) As SqlDataReader
            CreateCommand(spName)
            AddParameter(parameterName, parameterValue)
            AddParameter(parameterName2, parameterValue2)
            Return GetReader()
        End Function

        'Returns a value representing the output of a given stored procedure
        Protected Function RunCommand(ByVal desiredOutput As OutputType) As Object
            ' A command must already exist. For IgnoreRows the result is Nothing.
            Dim output As Object = Nothing
            Select Case desiredOutput
                Case OutputType.IgnoreRows
                    Me.RunNonQuery()
                Case OutputType.ReturnValue
                    output = Me.GetReturnValue()
                Case OutputType.RowsAffected
                    output = Me.GetRowsAffected()
                Case OutputType.ScalerValue
                    output = Me.GetScaler()
                Case OutputType.ReturnReader
                    output = Me.GetReader()
            End Select

            Return output
        End Function

        'returns a dataset with two linked tables from two sql commands
        Protected Function GetNestedData(ByVal parentTable As String, ByVal parentSql As String, ByVal childTable As String, ByVal childSql As String, ByVal commonColumn As String, ByVal relationship As String) As DataSet

            ' Fill opens and closes a closed connection by itself, so no Open is needed. The
            ' parent values in commonColumn must be unique, and every child value must match a
            ' parent row, or Relations.Add throws. Relation names must be distinct.
            CreateConnection()

            Dim dataSet As New DataSet

            'create a data adapter to get the parent
            Dim parentAdapter As New SqlDataAdapter(parentSql, connection)
            parentAdapter.Fill(dataSet, parentTable)

            'create a data adapter to get the children
            Dim childAdapter As New SqlDataAdapter(childSql, connection)
            childAdapter.Fill(dataSet, childTable)

            'relate the tables
            dataSet.Relations.Add(relationship, dataSet.Tables(parentTable).Columns(commonColumn), dataSet.Tables(childTable).Columns(commonColumn))

            connection.Close()
            Return dataSet


        End Function

        'returns a dataset with a parent table and four linked child tables from five sql commands
        Protected Function GetNestedData(ByVal parentTable As String, ByVal parentSql As String, ByVal childTable As String, ByVal childSql As String, ByVal childTable2 As String, ByVal childSql2 As String, ByVal childTable3 As String, ByVal childSql3 As String, ByVal childTable4 As String, ByVal childSql4 As String, ByVal commonColumn As String, ByVal relationship As String, ByVal relationship2 As String, ByVal relationship3 As String, ByVal relationship4 As String) As DataSet

            ' All four children relate to the parent through the same commonColumn. The same
            ' uniqueness and matching rules apply to each relation.
            CreateConnection()

            Dim dataSet As New DataSet

            'create a data adapter to get the parent
            Dim parentAdapter As New SqlDataAdapter(parentSql, connection)
            parentAdapter.Fill(dataSet, parentTable)

            'create a data adapter to get the children
            Dim childAdapter As New SqlDataAdapter(childSql, connection)
            childAdapter.Fill(dataSet, childTable)
            Dim childAdapter2 As New SqlDataAdapter(childSql2, connection)
            childAdapter2.Fill(dataSet, childTable2)
            Dim childAdapter3 As New SqlDataAdapter(childSql3, connection)
            childAdapter3.Fill(dataSet, childTable3)
            Dim childAdapter4 As New SqlDataAdapter(childSql4, connection)
            childAdapter4.Fill(dataSet, childTable4)

            'relate the tables
            dataSet.Relations.Add(relationship, dataSet.Tables(parentTable).Columns(commonColumn), dataSet.Tables(childTable).Columns(commonColumn))
            dataSet.Relations.Add(relationship2, dataSet.Tables(parentTable).Columns(commonColumn), dataSet.Tables(childTable2).Columns(commonColumn))
            dataSet.Relations.Add(relationship3, dataSet.Tables(parentTable).Columns(commonColumn), dataSet.Tables(childTable3).Columns(commonColumn))
            dataSet.Relations.Add(relationship4, dataSet.Tables(parentTable).Columns(commonColumn), dataSet.Tables(childTable4).Columns(commonColumn))

            connection.Close()
            Return dataSet


        End Function

        'Creates a dataset from the given DataReader
        Public Function ConvertDataReaderToDataSet(ByVal reader As SqlDataReader) As DataSet
            Dim dataSet As DataSet = Nothing
            Try
                dataSet = New DataSet
                ' Columns are taken from the reader's schema. Duplicate column names make
                ' Columns.Add throw.
                Dim schemaTable As DataTable = reader.GetSchemaTable()
                Dim dataTable As New DataTable

                'For each field in the table...
                For i As Integer = 0 To schemaTable.Rows.Count - 1
                    'Get the field name...
                    Dim dataRow As DataRow = schemaTable.Rows(i)
                    Dim columnName As String = CStr(dataRow("ColumnName"))
                    'Get the field type...
                    Dim column As New DataColumn(columnName, CType(dataRow("DataType"), Type))
                    'Add the field as a column in the data table...
                    dataTable.Columns.Add(column)
                Next

                'Add the newly created datatable to the DataSet...
                dataSet.Tables.Add(dataTable)

                'For each record...
                Do While (reader.Read())
                    'Create a new row from the reader...
                    Dim dataRow As DataRow = dataTable.NewRow()
                    'For each field in the record...
                    For i As Integer = 0 To reader.FieldCount - 1
                        'Get the field value and add it to the row...
                        dataRow(i) = reader.GetValue(i)
                    Next
                    'Add the row to the datatable
                    dataTable.Rows.Add(dataRow)
                Loop

                'Return the dataset
                Return dataSet
            Catch
                ' Any error while reading the schema or the rows reaches the caller.
                Throw
            Finally
                'Make sure the reader is closed
                reader.Close()
                If Not connection Is Nothing Then
                    connection.Close()
                End If
            End Try
        End Function

        'Creates a HashTable from the first row of data...
        Protected Function GetFirstRowAsHashTable(ByVal data As SqlDataReader) As Hashtable
            Dim hashTable As New Hashtable
            Try
                ' With no rows an empty Hashtable is returned. Errors, duplicate column names among
                ' them, reach the caller.
                If data.Read() Then 'Get the first row..
                    'For each field in the row
                    For i As Integer = 0 To data.FieldCount - 1
                        'Add the field value with the datafield as a key
                        hashTable.Add(data.GetName(i), data.GetValue(i))
                    Next
                End If
                Return hashTable
            Catch ex As Exception
                Throw
            Finally
                'Make sure to close the data reader...
                data.Close()
                connection.Close()
            End Try
        End Function


        ''' <summary>
        ''' The connection string is read on every call, so a change applies from the next command.
        ''' </summary>
        Private Sub CreateConnection()
            'Creates and returns a Data Connection
            connection = New SqlConnection(WebHelpers.ConnectionString)
        End Sub
        'Opens the connection and returns a reader over the command's results
        Private Function GetReader() As SqlDataReader
            connection.Open()
            ' With CloseConnection, closing the reader also closes the connection.
            Try
                Return command.ExecuteReader(CommandBehavior.CloseConnection)
            Catch
                connection.Close()
                Throw
            End Try
        End Function

        'Gets the number of affected rows from a stored procedure
        Private Function GetRowsAffected() As Integer
            ' ExecuteNonQuery gives -1 for statements other than INSERT, UPDATE and DELETE, and
            ' when the procedure sets NOCOUNT ON.
            Dim rtnValue As Integer
            connection.Open()
            Try
                rtnValue = command.ExecuteNonQuery
            Finally
                connection.Close()
            End Try
            Return rtnValue
        End Function
        'adds a returnValue param then runs the command
        Private Function GetReturnValue() As Long
            ' With ReturnValue direction the parameter name does not matter. The procedure's int
            ' return is widened to Long.
            command.Parameters.Add("returnValue", SqlDbType.Int)
            command.Parameters("returnValue").Direction = ParameterDirection.ReturnValue
            connection.Open()
            Try
                command.ExecuteNonQuery()
            Finally
                connection.Close()
            End Try
            Return CLng(command.Parameters("returnValue").Value)
        End Function

        ''' <summary>
        ''' Custom function created to return a single Output value from a stored procedure
        ''' </summary>
        Private Function GetSingleOutputParam(ByVal parameterName As String) As String
            command.Parameters.Add(parameterName, SqlDbType.VarChar)
            command.Parameters(parameterName).Direction = ParameterDirection.Output

            connection.Open()
            Try
                command.ExecuteNonQuery()
            Finally
                connection.Close()
            End Try
            Return CStr(command.Parameters(parameterName).Value)
        End Function

        'Gets the first value returned by a stored procedure
        Private Function GetScaler() As Object
            Dim rtnValue As Object
            connection.Open()
            ' Returns the first column of the first row. The result is Nothing when there are no
            ' rows and DBNull when that value is NULL.
            Try
                rtnValue = command.ExecuteScalar
            Finally
                connection.Close()
            End Try
            Return rtnValue
        End Function

        'Runs a stored procedure that doens't return values
        Private Sub RunNonQuery()
            connection.Open()
            Try
                command.ExecuteNonQuery()
            Finally
                connection.Close()
            End Try
        End Sub


    End Class
End Namespace
