' Reads rows of the RR_AppRole table into a typed clsDsRR_AppRole dataset, deletes rows by ID, and
' looks up a row in an already loaded table. The query methods share one pattern: a fixed column
' list, an optional WHERE clause built from the caller's SqlParameter names, and a SqlDataAdapter
' that fills a new dataset under the table name "RR_AppRole". The Delete overloads differ only in
' who supplies the connection and transaction. LookupDataRowFromTable never touches the database;
' it turns the same kind of parameters into a DataTable.Select filter. Every method rethrows
' ThreadAbortException as it is and wraps any other error in an ApplicationException that keeps
' the original as its inner exception.
Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbRR_AppRole

    Friend Shared Function GetDataSet(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsRR_AppRole

        Try
            Dim lstCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"
            For Each pParam As SqlParameter In aspParams
                ' The name is used both as the SQL placeholder and, once stripped, as the column
                ' name, so a missing '@' is rejected before any SQL is built or sent.
                If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                ' Trim removes '@' from both ends of the name, so "@Code" becomes the criterion
                ' "[Code] = @Code".
                lstCriteria.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            ' Only when at least one criterion exists is WHERE appended; otherwise the bare SELECT
            ' runs unchanged.
            If lstCriteria.Count > 0 Then strSQL &= " " & "WHERE" & " " & String.Join(" " & "AND" & " ", lstCriteria.ToArray)
            Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                sqlCmd.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached to this command. SqlClient
                ' lets a parameter belong to only one collection, so the same instances cannot be
                ' passed to a second query call.
                sqlCmd.Parameters.AddRange(aspParams)
                Using sqlDA As New SqlDataAdapter(sqlCmd)
                    Dim dsTemp As New clsDsRR_AppRole()
                    ' Fill loads the rows into the dataset's "RR_AppRole" table, so the name here
                    ' must match the typed table. A table with no rows means nothing matched.
                    sqlDA.Fill(dsTemp, "RR_AppRole")
                    Return dsTemp
                End Using
            End Using
        Catch x As System.Threading.ThreadAbortException
            ' Rethrown unwrapped so a thread abort is not turned into an ordinary
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' The table name and inner message are added for the log, while ex is kept as the
            ' inner exception.
            Throw New ApplicationException("clsDbRR_AppRole.GetDataSet: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Builds the same equality WHERE clause as GetDataSet, then always appends ORDER BY followed
    ''' by strOrderBy exactly as given, for example "[Code] DESC". An empty strOrderBy leaves "ORDER
    ''' BY" with nothing after it, so the server rejects the statement and the error comes back
    ''' wrapped.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsRR_AppRole

        Try
            Dim lstCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                lstCriteria.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            If lstCriteria.Count > 0 Then strSQL &= " " & "WHERE" & " " & String.Join(" " & "AND" & " ", lstCriteria.ToArray)
            ' ORDER BY must follow the WHERE clause in SQL, which is why it is appended only after
            ' the criteria.
            strSQL &= " " & "ORDER BY" & " " & strOrderBy
            Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)
                Using sqlDA As New SqlDataAdapter(sqlCmd)
                    Dim dsTemp As New clsDsRR_AppRole()
                    sqlDA.Fill(dsTemp, "RR_AppRole")
                    Return dsTemp
                End Using
            End Using
        Catch x As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataSet: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataSetLike(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsRR_AppRole

        Try
            Dim lstCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                ' LIKE or "=" is chosen from the .NET type of Value, not from the parameter's
                ' SqlDbType, so DBNull, numbers, dates and booleans all use "=".
                If TypeOf pParam.Value Is String Then
                    lstCriteria.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
                Else
                    lstCriteria.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
                End If
            Next
            If lstCriteria.Count > 0 Then strSQL &= " " & "WHERE" & " " & String.Join(" " & "AND" & " ", lstCriteria.ToArray)
            Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)
                Using sqlDA As New SqlDataAdapter(sqlCmd)
                    Dim dsTemp As New clsDsRR_AppRole()
                    sqlDA.Fill(dsTemp, "RR_AppRole")
                    Return dsTemp
                End Using
            End Using
        Catch x As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataSet: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the LIKE rules of GetDataSetLike with the ORDER BY of GetDataSetSort. strOrderBy is
    ''' appended after the WHERE clause without any checking.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsRR_AppRole

        Try
            Dim lstCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                If TypeOf pParam.Value Is String Then
                    lstCriteria.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
                Else
                    lstCriteria.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
                End If
            Next
            If lstCriteria.Count > 0 Then strSQL &= " " & "WHERE" & " " & String.Join(" " & "AND" & " ", lstCriteria.ToArray)
            ' ORDER BY is appended even when no criteria were given, so all rows come back in the
            ' requested order.
            strSQL &= " " & "ORDER BY" & " " & strOrderBy
            Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)
                Using sqlDA As New SqlDataAdapter(sqlCmd)
                    Dim dsTemp As New clsDsRR_AppRole()
                    sqlDA.Fill(dsTemp, "RR_AppRole")
                    Return dsTemp
                End Using
            End Using
        Catch x As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataSet: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' A fixed query on ID, with no caller-built criteria. AddWithValue infers an integer SQL type
    ''' from intID. No match returns a dataset whose table is empty, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsRR_AppRole

        Try
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole] WHERE [ID] = @ID"
            Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddWithValue("@ID", intID)
                Using sqlDA As New SqlDataAdapter(sqlCmd)
                    Dim dsTemp As New clsDsRR_AppRole()
                    sqlDA.Fill(dsTemp, "RR_AppRole")
                    Return dsTemp
                End Using
            End Using
        Catch x As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetDataSet: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Runs the same ID query as GetDataSet(ID) and returns the whole dataset, not a single row.
    ''' The caller takes the first row of the "RR_AppRole" table and must handle the case where that
    ''' table is empty.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsRR_AppRole

        Try
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole] WHERE [ID] = @ID"
            Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddWithValue("@ID", intID)
                Using sqlDA As New SqlDataAdapter(sqlCmd)
                    Dim dsTemp As New clsDsRR_AppRole()
                    sqlDA.Fill(dsTemp, "RR_AppRole")
                    Return dsTemp
                End Using
            End Using
        Catch x As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetRecord: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Builds its SQL exactly as the parameter overload of GetDataSet does, equality only and
    ''' ANDed; only the error text names GetRecord.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsRR_AppRole

        Try
            Dim lstCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                lstCriteria.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            If lstCriteria.Count > 0 Then strSQL &= " " & "WHERE" & " " & String.Join(" " & "AND" & " ", lstCriteria.ToArray)
            Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)
                Using sqlDA As New SqlDataAdapter(sqlCmd)
                    Dim dsTemp As New clsDsRR_AppRole()
                    sqlDA.Fill(dsTemp, "RR_AppRole")
                    Return dsTemp
                End Using
            End Using
        Catch x As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetRecord: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Follows the same rule as GetDataSetLike: string values use LIKE with the caller's wildcards,
    ''' and all other values use "=".
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsRR_AppRole

        Try
            Dim lstCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                If TypeOf pParam.Value Is String Then
                    lstCriteria.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
                Else
                    lstCriteria.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
                End If
            Next
            If lstCriteria.Count > 0 Then strSQL &= " " & "WHERE" & " " & String.Join(" " & "AND" & " ", lstCriteria.ToArray)
            Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)
                Using sqlDA As New SqlDataAdapter(sqlCmd)
                    Dim dsTemp As New clsDsRR_AppRole()
                    sqlDA.Fill(dsTemp, "RR_AppRole")
                    Return dsTemp
                End Using
            End Using
        Catch x As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.GetRecord: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Opens its own connection from modDeclarations.Settings.RmsConnectionString, with no
    ''' transaction, so the delete commits on its own. The row count from ExecuteNonQuery is
    ''' ignored, so an ID that does not exist completes without error.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)

        Try
            Dim strSQL As String = "DELETE FROM [RR_AppRole] WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using sqlCommand As New SqlCommand(strSQL, scConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    sqlCommand.ExecuteNonQuery()
                End Using
                ' Closes the connection explicitly; disposing it at End Using would also close it.
                scConnection.Close()
            End Using
        Catch x As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.Delete: Error deleting data from table ""RR_AppRole"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the caller's connection, which must already be open because ExecuteNonQuery does not
    ''' open it. If that connection has an active local transaction, SqlClient rejects a command
    ''' without one, so use the overload that takes the transaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal intID As Integer)

        Try
            Dim strSQL As String = "DELETE FROM [RR_AppRole] WHERE [ID] = @ID"
            Using sqlCommand As New SqlCommand(strSQL, scConnection)
                sqlCommand.CommandTimeout = 15
                sqlCommand.Parameters.AddWithValue("@ID", intID)
                sqlCommand.ExecuteNonQuery()
            End Using
        Catch x As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.Delete: Error deleting data from table ""RR_AppRole"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The delete runs inside the caller's transaction and becomes permanent only when the caller
    ''' commits; a rollback restores the row.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

        Try
            Dim strSQL As String = "DELETE FROM [RR_AppRole] WHERE [ID] = @ID"
            Using sqlCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                sqlCommand.CommandTimeout = 15
                sqlCommand.Parameters.AddWithValue("@ID", intID)
                sqlCommand.ExecuteNonQuery()
            End Using
        Catch x As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.Delete: Error deleting data from table ""RR_AppRole"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a DataTable.Select filter expression from the parameters and searches rows already
    ''' loaded in dtTable, with no database call. It returns the first matching row, or Nothing when
    ''' none match. Column names come from Substring(1), which removes only the first character, and
    ''' they are not bracketed.
    ''' </summary>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtRR_AppRole, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrRR_AppRole

        Dim lstFilter As New List(Of String)
        Try
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                If TypeOf pParam.Value Is String Then
                    ' Strings are quoted, and embedded single quotes are doubled so the filter
                    ' expression still parses. For example, @Code = "O'Neil" becomes "Code =
                    ' 'O''Neil'".
                    lstFilter.Add(pParam.ParameterName.Substring(1) & " = '" & CStr(pParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf pParam.Value Is Boolean Then
                    ' Booleans are written as quoted 'True' or 'False', which the expression
                    ' parser compares against the Boolean column.
                    lstFilter.Add(pParam.ParameterName.Substring(1) & " = '" & CStr(CBool(pParam.Value)) & "'")
                ElseIf TypeOf pParam.Value Is Date Then
                    ' Dates go between # delimiters and are formatted with the invariant culture,
                    ' so the filter parses the same way whatever the current thread's culture is.
                    lstFilter.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, pParam.ParameterName.Substring(1) & " = #{0}#", pParam.Value))
                ElseIf IsNumeric(pParam.Value) Then
                    ' Numbers are formatted with the invariant culture so the decimal separator is
                    ' always '.', for example @ID = 42 becomes "ID = 42". Numeric strings never
                    ' reach here because the String branch is tested first.
                    lstFilter.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, pParam.ParameterName.Substring(1) & " = {0}", pParam.Value))
                Else
                    ' Any other type, DBNull included, is refused; the Catch below then wraps this
                    ' message again.
                    Throw New ApplicationException("Cannot select by data type '" & pParam.Value.GetType().ToString() & "' on field [" & pParam.ParameterName.Substring(1) & "]")
                End If
            Next
            ' All conditions must hold. With no parameters the filter string is empty, Select
            ' returns every row, and the first row of the table is returned.
            Dim drResults() As clsDrRR_AppRole = CType(dtTable.Select(String.Join(" AND ", lstFilter.ToArray)), clsDrRR_AppRole())
            ' A lookup with no match returns Nothing rather than throwing, so callers must test
            ' the result.
            If (drResults Is Nothing) OrElse (drResults.Length = 0) Then Return Nothing
            ' Only the first match is returned; any further matches are ignored.
            Return drResults(0)
        Catch x As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppRole.LookupDataRowFromTable: Error filtering data in table ""RR_AppRole"": " & ex.Message, ex)
        End Try

    End Function

End Class
