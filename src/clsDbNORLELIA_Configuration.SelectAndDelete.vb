Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_Configuration

#Region "SELECT"

#Region "GetDataSet"

    ''' <summary>
    ''' Returns a populated strongly typed DataSet with data from NORLELIA_Configuration table
    ''' </summary>
    ''' <param name="scConnection">An open SQLConnection</param>
    ''' <param name="stTransaction">SQLTransaction</param>
    ''' <returns>clsDsNORLELIA_Configuration</returns>
    ''' <remarks>A cleanup sub should be run with the retuned DataSet to strip it of extra properties</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsNORLELIA_Configuration

        ' strOrderBy is appended as written after ORDER BY, so it must be valid SQL such as
        ' "[RegisterID] DESC". An empty value leaves a dangling ORDER BY and the query fails
        ' with a wrapped error.
        Const strMETHOD_NAME As String = "clsDbNORLELIA_Configuration.GetDataSet"

        Try

        ' Set up sql statement
        Dim strSqlStmt As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration] ORDER BY " & strOrderBy

        ' Set up SqlCommand
        Using cmdSelect As New SqlCommand(strSqlStmt, scConnection, stTransaction)
            ' The timeout is 15 seconds rather than the default 30, and a timeout surfaces as
            ' the wrapped ApplicationException below.
            cmdSelect.CommandTimeout = 15

            ' Set up SqlDataAdapter
            Using dapSelect As New SqlDataAdapter(cmdSelect)
                Dim clsDataSet As New clsDsNORLELIA_Configuration
                ' Rows go into the DataSet's table with this name. With a different name, Fill
                ' would create a separate untyped table instead.
                dapSelect.Fill(clsDataSet, "NORLELIA_Configuration")
                ' Returning inside the Using blocks still disposes the adapter and command.
                ' The filled DataSet stays usable after they are disposed.
                Return clsDataSet
            End Using
        End Using

        Catch ex As Threading.ThreadAbortException
        ' The abort is rethrown unchanged so that it is not turned into an
        ' ApplicationException.
        Throw
    Catch ex As Exception
        ' The original exception is kept as the inner exception, and the message prefix names
        ' the method and the table.
        Throw New ApplicationException(strMETHOD_NAME & ": " & "Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
    End Try

    End Function

    ''' <summary>
    ''' Returns a populated strongly typed DataSet with data from NORLELIA_Configuration table
    ''' </summary>
    ''' <param name="scConnection">An open SQLConnection</param>
    ''' <param name="stTransaction">SQLTransaction</param>
    ''' <param name="aspParams">List of SQLParameters to filter data by with values to search for</param>
    ''' <returns>clsDsNORLELIA_Configuration</returns>
    ''' <remarks>A cleanup sub should be run with the retuned DataSet to strip it of extra properties</remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Configuration

        ' Each parameter adds one equality condition. Only the parameter names go into the
        ' statement text; their values are sent to the server separately.
        Const strMETHOD_NAME As String = "clsDbNORLELIA_Configuration.GetDataSet"

        Try

        ' Parse pareameters into SELECT statement
        Dim alstrParameters As New List(Of String)
        Dim strSqlStmt As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
        For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            ' Trim removes every leading and trailing "@", so "@RegisterID" becomes
            ' "[RegisterID] = @RegisterID". The column name must equal the parameter name
            ' without it.
            alstrParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        Next
        ' Conditions are joined with AND, so a row must match every parameter. With no
        ' parameters there is no WHERE and all rows are returned.
        If alstrParameters.Count > 0 Then strSqlStmt &= " WHERE " & Join(alstrParameters.ToArray(), " AND ")

        ' Set up SqlCommand
        Using cmdSelect As New SqlCommand(strSqlStmt, scConnection, stTransaction)
            cmdSelect.CommandTimeout = 15
            ' A SqlParameter belongs to one parameter collection once added, so these same
            ' instances cannot later be added to another command. Build new parameters for
            ' each call.
            cmdSelect.Parameters.AddRange(aspParams)

            ' Set up SqlDataAdapter
            Using dapSelect As New SqlDataAdapter(cmdSelect)
                Dim clsDataSet As New clsDsNORLELIA_Configuration
                dapSelect.Fill(clsDataSet, "NORLELIA_Configuration")
                Return clsDataSet
            End Using
        End Using

        Catch ex As Threading.ThreadAbortException
        Throw
    Catch ex As Exception
        Throw New ApplicationException(strMETHOD_NAME & ": " & "Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
    End Try

    End Function

    ''' <summary>
    ''' Returns a populated strongly typed DataSet with data from NORLELIA_Configuration table
    ''' </summary>
    ''' <param name="scConnection">An open SQLConnection</param>
    ''' <param name="stTransaction">SQLTransaction</param>
    ''' <param name="aspParams">List of SQLParameters to filter data by with values to search for</param>
    ''' <returns>clsDsNORLELIA_Configuration</returns>
    ''' <remarks>A cleanup sub should be run with the retuned DataSet to strip it of extra properties</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Configuration

        Const strMETHOD_NAME As String = "clsDbNORLELIA_Configuration.GetDataSet"

        Try

        ' Parse pareameters into SELECT statement
        Dim alstrParameters As New List(Of String)
        Dim strSqlStmt As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
        For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            alstrParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        Next
        If alstrParameters.Count > 0 Then strSqlStmt &= " WHERE " & Join(alstrParameters.ToArray(), " AND ")
        ' ORDER BY has to follow the WHERE clause, so it is appended only after the
        ' conditions. strOrderBy is inserted as written.
        strSqlStmt &= " ORDER BY " & strOrderBy

        ' Set up SqlCommand
        Using cmdSelect As New SqlCommand(strSqlStmt, scConnection, stTransaction)
            cmdSelect.CommandTimeout = 15
            cmdSelect.Parameters.AddRange(aspParams)

            ' Set up SqlDataAdapter
            Using dapSelect As New SqlDataAdapter(cmdSelect)
                Dim clsDataSet As New clsDsNORLELIA_Configuration
                dapSelect.Fill(clsDataSet, "NORLELIA_Configuration")
                Return clsDataSet
            End Using
        End Using

        Catch ex As Threading.ThreadAbortException
        Throw
    Catch ex As Exception
        Throw New ApplicationException(strMETHOD_NAME & ": " & "Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
    End Try

    End Function

#End Region

#Region "GetDataSetLike"

    ''' <summary>
    ''' Returns a populated strongly typed DataSet with data from NORLELIA_Configuration table
    ''' </summary>
    ''' <param name="scConnection">An open SQLConnection</param>
    ''' <param name="stTransaction">SQLTransaction</param>
    ''' <param name="aspParams">List of SQLParameters to filter data by with values to search for</param>
    ''' <returns>clsDsNORLELIA_Configuration</returns>
    ''' <remarks>A cleanup sub should be run with the retuned DataSet to strip it of extra properties</remarks>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Configuration

        ' This works like GetDataSet, except that string values are matched with LIKE.
        Const strMETHOD_NAME As String = "clsDbNORLELIA_Configuration.GetDataSet"

        Try

        ' Parse pareameters into SELECT statement
        Dim alstrParameters As New List(Of String)
        Dim strSqlStmt As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
        For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            If TypeOf spParam.Value Is String Then
                ' String values are compared with LIKE, so the caller supplies any wildcards.
                ' For example, "REG%" matches every value starting with REG, and a value
                ' without wildcard characters matches only that text. Values of other types
                ' fall back to =.
                alstrParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
                alstrParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
        Next
        If alstrParameters.Count > 0 Then strSqlStmt &= " WHERE " & Join(alstrParameters.ToArray(), " AND ")

        ' Set up SqlCommand
        Using cmdSelect As New SqlCommand(strSqlStmt, scConnection, stTransaction)
            cmdSelect.CommandTimeout = 15
            cmdSelect.Parameters.AddRange(aspParams)

            ' Set up SqlDataAdapter
            Using dapSelect As New SqlDataAdapter(cmdSelect)
                Dim clsDataSet As New clsDsNORLELIA_Configuration
                dapSelect.Fill(clsDataSet, "NORLELIA_Configuration")
                Return clsDataSet
            End Using
        End Using

        Catch ex As Threading.ThreadAbortException
        Throw
    Catch ex As Exception
        Throw New ApplicationException(strMETHOD_NAME & ": " & "Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
    End Try

    End Function

    ''' <summary>
    ''' Returns a populated strongly typed DataSet with data from NORLELIA_Configuration table
    ''' </summary>
    ''' <param name="scConnection">An open SQLConnection</param>
    ''' <param name="stTransaction">SQLTransaction</param>
    ''' <param name="aspParams">List of SQLParameters to filter data by with values to search for</param>
    ''' <returns>clsDsNORLELIA_Configuration</returns>
    ''' <remarks>A cleanup sub should be run with the retuned DataSet to strip it of extra properties</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Configuration

        ' This combines the LIKE matching of GetDataSetLike with the caller-supplied ORDER BY.
        Const strMETHOD_NAME As String = "clsDbNORLELIA_Configuration.GetDataSet"

        Try

        ' Parse pareameters into SELECT statement
        Dim alstrParameters As New List(Of String)
        Dim strSqlStmt As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
        For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            If TypeOf spParam.Value Is String Then
                alstrParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
                alstrParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
        Next
        If alstrParameters.Count > 0 Then strSqlStmt &= " WHERE " & Join(alstrParameters.ToArray(), " AND ")
        strSqlStmt &= " ORDER BY " & strOrderBy

        ' Set up SqlCommand
        Using cmdSelect As New SqlCommand(strSqlStmt, scConnection, stTransaction)
            cmdSelect.CommandTimeout = 15
            cmdSelect.Parameters.AddRange(aspParams)

            ' Set up SqlDataAdapter
            Using dapSelect As New SqlDataAdapter(cmdSelect)
                Dim clsDataSet As New clsDsNORLELIA_Configuration
                dapSelect.Fill(clsDataSet, "NORLELIA_Configuration")
                Return clsDataSet
            End Using
        End Using

        Catch ex As Threading.ThreadAbortException
        Throw
    Catch ex As Exception
        Throw New ApplicationException(strMETHOD_NAME & ": " & "Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
    End Try

    End Function

#End Region

#Region "GetRecord functions"

    ''' <summary>
    ''' Returns a populated strongly typed DataSet with data from NORLELIA_Configuration table
    ''' </summary>
    ''' <param name="scConnection">An open SQLConnection</param>
    ''' <param name="stTransaction">SQLTransaction</param>
    ''' <returns>clsDsNORLELIA_Configuration</returns>
    ''' <remarks>A cleanup sub should be run with the retuned DataSet to strip it of extra properties</remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsNORLELIA_Configuration

        ' With no filter this returns every row of the table. Nothing restricts the result to
        ' a single record.
        Const strMETHOD_NAME As String = "clsDbNORLELIA_Configuration.GetRecord"

        Try

        ' Set up sql statement
        Dim strSqlStmt As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"

        ' Set up SqlCommand
        Using cmdSelect As New SqlCommand(strSqlStmt, scConnection, stTransaction)
            cmdSelect.CommandTimeout = 15

            ' Set up SqlDataAdapter
            Using dapSelect As New SqlDataAdapter(cmdSelect)
                Dim clsDataSet As New clsDsNORLELIA_Configuration
                dapSelect.Fill(clsDataSet, "NORLELIA_Configuration")
                Return clsDataSet
            End Using
        End Using

        Catch ex As Threading.ThreadAbortException
        Throw
    Catch ex As Exception
        Throw New ApplicationException(strMETHOD_NAME & ": " & "Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
    End Try

    End Function

    ''' <summary>
    ''' Returns a populated strongly typed DataSet with data from NORLELIA_Configuration table
    ''' </summary>
    ''' <param name="scConnection">An open SQLConnection</param>
    ''' <param name="stTransaction">SQLTransaction</param>
    ''' <param name="aspParams">List of SQLParameters to filter data by with values to search for</param>
    ''' <returns>clsDsNORLELIA_Configuration</returns>
    ''' <remarks>A cleanup sub should be run with the retuned DataSet to strip it of extra properties</remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Configuration

        Const strMETHOD_NAME As String = "clsDbNORLELIA_Configuration.GetRecord"

        Try

        ' Parse pareameters into SELECT statement
        Dim alstrParameters As New List(Of String)
        Dim strSqlStmt As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
        For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            alstrParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        Next
        If alstrParameters.Count > 0 Then strSqlStmt &= " WHERE " & Join(alstrParameters.ToArray(), " AND ")

        ' Set up SqlCommand
        Using cmdSelect As New SqlCommand(strSqlStmt, scConnection, stTransaction)
            cmdSelect.CommandTimeout = 15
            cmdSelect.Parameters.AddRange(aspParams)

            ' Set up SqlDataAdapter
            Using dapSelect As New SqlDataAdapter(cmdSelect)
                Dim clsDataSet As New clsDsNORLELIA_Configuration
                dapSelect.Fill(clsDataSet, "NORLELIA_Configuration")
                Return clsDataSet
            End Using
        End Using

        Catch ex As Threading.ThreadAbortException
        Throw
    Catch ex As Exception
        Throw New ApplicationException(strMETHOD_NAME & ": " & "Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
    End Try

    End Function

    ''' <summary>
    ''' Returns a populated strongly typed DataSet with data from NORLELIA_Configuration table
    ''' </summary>
    ''' <param name="scConnection">An open SQLConnection</param>
    ''' <param name="stTransaction">SQLTransaction</param>
    ''' <param name="aspParams">List of SQLParameters to filter data by with values to search for</param>
    ''' <returns>clsDsNORLELIA_Configuration</returns>
    ''' <remarks>A cleanup sub should be run with the retuned DataSet to strip it of extra properties</remarks>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Configuration

        ' String values are matched with LIKE as in GetDataSetLike, so several rows can come
        ' back.
        Const strMETHOD_NAME As String = "clsDbNORLELIA_Configuration.GetRecord"

        Try

        ' Parse pareameters into SELECT statement
        Dim alstrParameters As New List(Of String)
        Dim strSqlStmt As String = "SELECT [RegisterID], [MOTS], [PCR], [AVS], [CV2], [TouchScreen], [APR], [MCR], [CCSCNP], [Printer1], [Printer2], [EComm] FROM [NORLELIA_Configuration]"
        For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            If TypeOf spParam.Value Is String Then
                alstrParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
                alstrParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
        Next
        If alstrParameters.Count > 0 Then strSqlStmt &= " WHERE " & Join(alstrParameters.ToArray(), " AND ")

        ' Set up SqlCommand
        Using cmdSelect As New SqlCommand(strSqlStmt, scConnection, stTransaction)
            cmdSelect.CommandTimeout = 15
            cmdSelect.Parameters.AddRange(aspParams)

            ' Set up SqlDataAdapter
            Using dapSelect As New SqlDataAdapter(cmdSelect)
                Dim clsDataSet As New clsDsNORLELIA_Configuration
                dapSelect.Fill(clsDataSet, "NORLELIA_Configuration")
                Return clsDataSet
            End Using
        End Using

        Catch ex As Threading.ThreadAbortException
        Throw
    Catch ex As Exception
        Throw New ApplicationException(strMETHOD_NAME & ": " & "Error retrieving data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
    End Try

    End Function

#End Region

#End Region

#Region "DELETE"

    ''' <summary>
    ''' Delete all records
    ''' </summary>
    ''' <remarks>Deletes ALL records in table</remarks>
    Friend Shared Overloads Sub Delete()

        Const strMETHOD_NAME As String = "clsDbNORLELIA_Configuration.Delete"

        Try

        ' Set up sql statement
        Dim strSqlStmt As String = "DELETE FROM [NORLELIA_Configuration]"

        ' Set up SqlCommand
        Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
            ' This overload opens its own connection from the RMS connection string setting.
            ' The delete therefore commits on its own and never takes part in a caller's
            ' transaction.
            scConnection.Open()
            Using cmdDelete As New SqlCommand(strSqlStmt, scConnection)
                cmdDelete.CommandTimeout = 15
                ' An empty table is not an error; the affected row count is ignored.
                cmdDelete.ExecuteNonQuery()
            End Using
            scConnection.Close()
        End Using

        Catch ex As Threading.ThreadAbortException
        Throw
    Catch ex As Exception
        Throw New ApplicationException(strMETHOD_NAME & ": " & "Error deleting data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
    End Try

    End Sub

    ''' <summary>
    ''' Delete all records
    ''' </summary>
    ''' <remarks>Deletes ALL records in table</remarks>
    Friend Shared Overloads Sub Delete(ByVal scConnection As SqlConnection)

        Const strMETHOD_NAME As String = "clsDbNORLELIA_Configuration.Delete"

        Try

        ' Set up sql statement
        Dim strSqlStmt As String = "DELETE FROM [NORLELIA_Configuration]"

        ' Set up SqlCommand
        Using cmdDelete As New SqlCommand(strSqlStmt, scConnection)
            cmdDelete.CommandTimeout = 15
            ' The connection must already be open. If a transaction is pending on it,
            ' SqlClient rejects a command that is not given that transaction; use the overload
            ' that takes stTransaction instead.
            cmdDelete.ExecuteNonQuery()
        End Using

        Catch ex As Threading.ThreadAbortException
        Throw
    Catch ex As Exception
        Throw New ApplicationException(strMETHOD_NAME & ": " & "Error deleting data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
    End Try

    End Sub

    ''' <summary>
    ''' Delete all records
    ''' </summary>
    ''' <remarks>Deletes ALL records in table</remarks>
    Friend Shared Overloads Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)

        Const strMETHOD_NAME As String = "clsDbNORLELIA_Configuration.Delete"

        Try

        ' Set up sql statement
        Dim strSqlStmt As String = "DELETE FROM [NORLELIA_Configuration]"

        ' Set up SqlCommand
        Using cmdDelete As New SqlCommand(strSqlStmt, scConnection, stTransaction)
            cmdDelete.CommandTimeout = 15
            ' The delete runs inside stTransaction, so it is undone if the caller rolls back.
            cmdDelete.ExecuteNonQuery()
        End Using

        Catch ex As Threading.ThreadAbortException
        Throw
    Catch ex As Exception
        Throw New ApplicationException(strMETHOD_NAME & ": " & "Error deleting data from table ""NORLELIA_Configuration"": " & ex.Message, ex)
    End Try

    End Sub

#End Region

#Region "LookupDataRowFromTable"

    ''' <summary>
    ''' Return a single data row from a table using passed parameters for filtering
    ''' </summary>
    ''' <param name="dtTable">clsDtNORLELIA_Configuration datatable to filter</param>
    ''' <param name="aspParams">List of SqlParameters to filter datatable by</param>
    ''' <returns>clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration</returns>
    ''' <remarks>
    ''' A DataTable is post-filtered with code.
    ''' Only supports filtering by = operator
    ''' </remarks>
    Friend Overloads Shared Function LookupDataRowFromTable(ByVal dtTable As clsDbNORLELIA_Configuration.clsDtNORLELIA_Configuration, ByVal ParamArray aspParams() As SqlParameter) As clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration

        Const strMETHOD_NAME As String = "clsDbNORLELIA_Configuration.LookupDataRowFromTable"

        Dim drMatches() As clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration
        Dim alstrSelect As New List(Of String)

        Try

            For Each spParam As SqlParameter In aspParams

                ' The field name is the parameter name minus exactly its first character, so
                ' "@RegisterID" filters the RegisterID column.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ' Values are written into a DataTable filter expression rather than sent
                    ' as parameters, so single quotes are doubled. For example, "O'Neil"
                    ' becomes 'O''Neil'.
                    alstrSelect.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, String).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    ' Concatenation yields 'True' or 'False', and the expression converts that
                    ' text to the column's type for the comparison.
                    alstrSelect.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, Boolean) & "'")
                ElseIf TypeOf spParam.Value Is DateTime Then
                    ' Invariant culture keeps the date text the same on every machine,
                    ' whatever the regional settings.
                    alstrSelect.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' The invariant number format writes a dot as the decimal separator, so
                    ' 2.5 stays "2.5" rather than "2,5". Strings never reach this branch
                    ' because they are handled first.
                    alstrSelect.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    ' DBNull values end up here and produce this message. A Nothing value also
                    ' ends up here, fails on GetType, and is wrapped by the outer catch.
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If

            Next

            'Perform the select and return the data row
            drMatches = CType(dtTable.Select(String.Join(" AND ", alstrSelect.ToArray())), clsDbNORLELIA_Configuration.clsDrNORLELIA_Configuration())
            ' With no parameters the filter string is empty and Select returns every row, so
            ' the first row comes back. Only the first match is returned even when several
            ' rows qualify. No match gives Nothing.
            If drMatches Is Nothing OrElse drMatches.Length = 0 Then Return Nothing Else Return drMatches(0)

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException(strMETHOD_NAME & ": " & "Error filtering data in table ""NORLELIA_Configuration"": " & ex.Message, ex)
        End Try

    End Function

#End Region

End Class
