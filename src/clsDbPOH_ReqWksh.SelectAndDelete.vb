' Reads rows of the POH_ReqWksh table into the typed dataset clsDsPOH_ReqWksh, deletes rows by ID,
' and searches an already loaded table in memory. The parameter-driven selects all build their
' WHERE clause the same way: each SqlParameter's name, minus its '@', is taken as the column name,
' and the same parameter objects are then bound to the command. The Like variants switch string
' values to LIKE, and the Sort variants append a caller-supplied ORDER BY. Every database method
' wraps failures in an ApplicationException that names the method and table, but rethrows
' ThreadAbortException untouched.
Imports System.Globalization

Partial Friend NotInheritable Class clsDbPOH_ReqWksh
    ''' <summary>
    ''' Returns the rows that equal every supplied parameter, combined with AND, inside the caller's
    ''' connection and transaction; with no parameters the query has no WHERE and returns the whole
    ''' table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOH_ReqWksh
        Try
            Dim lstFields As New List(Of String)
            Dim strataSQL As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            Dim spParam As SqlClient.SqlParameter
            For Each spParam In aspParams
                ' Each name must start with '@' because the same string serves as the SQL
                ' placeholder and, once stripped, as the column name; a missing '@' would produce
                ' a placeholder that does not match the bound parameter.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' For a parameter named "@BatchID" this adds "[BatchID] = @BatchID"; Trim removes
                ' '@' from both ends of the name.
                lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With "@BatchID" and "@UserID" the query ends in " WHERE [BatchID] = @BatchID AND
            ' [UserID] = @UserID"; an empty list leaves the SELECT unfiltered.
            If lstFields.Count > 0 Then strataSQL &= " WHERE " & Join(lstFields.ToArray, " AND ")
            Using strataCommand As New SqlClient.SqlCommand(strataSQL, scConnection, stTransaction)
                ' Fifteen seconds, after which the command fails and the error is wrapped below.
                strataCommand.CommandTimeout = 15
                ' The parameter objects are bound as given, so their values and types decide how
                ' the placeholders built above are compared.
                strataCommand.Parameters.AddRange(aspParams)

                Using strataAdapter As New SqlClient.SqlDataAdapter(strataCommand)
                    ' Fill creates or loads the table named "POH_ReqWksh" in the new dataset; no
                    ' matching rows gives an empty table, not Nothing.
                    GetDataSet = New clsDsPOH_ReqWksh
                    strataAdapter.Fill(GetDataSet, "POH_ReqWksh")
                End Using
            End Using
        Catch eX As Threading.ThreadAbortException
            ' Rethrown as is, so a thread abort is not disguised as a data error by the general
            ' handler below.
            Throw
        Catch eX As Exception
            ' The inner exception keeps the original SqlException or validation error for callers
            ' that need details.
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & eX.Message, eX)
        End Try
    End Function
    ''' <summary>
    ''' Same filtering as GetDataSet, with strOrderBy placed after the WHERE clause as raw SQL text,
    ''' so it must be a valid ORDER BY list such as "[BatchID], [ID] DESC".
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOH_ReqWksh
        Try
            Dim lstFields As New List(Of String)
            Dim strataSQL As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            Dim spParam As SqlClient.SqlParameter
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstFields.Count > 0 Then strataSQL &= " WHERE " & Join(lstFields.ToArray, " AND ")
            ' Appended unchanged and unparameterized; an empty strOrderBy leaves a bare " ORDER BY
            ' " and the query fails.
            strataSQL &= " ORDER BY " & strOrderBy
            Using strataCommand As New SqlClient.SqlCommand(strataSQL, scConnection, stTransaction)
                strataCommand.CommandTimeout = 15
                strataCommand.Parameters.AddRange(aspParams)

                Using strataAdapter As New SqlClient.SqlDataAdapter(strataCommand)
                    GetDataSetSort = New clsDsPOH_ReqWksh
                    strataAdapter.Fill(GetDataSetSort, "POH_ReqWksh")
                End Using
            End Using
        Catch eX As Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & eX.Message, eX)
        End Try
    End Function

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOH_ReqWksh
        Try
            Dim lstFields As New List(Of String)
            Dim strataSQL As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            Dim spParam As SqlClient.SqlParameter
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Support 'like' operator
                If TypeOf spParam.Value Is String Then
                    ' A string without wildcards still behaves as an equality test, so one call
                    ' can mix exact and pattern matches.
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values such as an Integer BatchID keep the equality test, since
                    ' LIKE is a text comparison.
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstFields.Count > 0 Then strataSQL &= " WHERE " & Join(lstFields.ToArray, " AND ")
            Using strataCommand As New SqlClient.SqlCommand(strataSQL, scConnection, stTransaction)
                strataCommand.CommandTimeout = 15
                strataCommand.Parameters.AddRange(aspParams)

                Using strataAdapter As New SqlClient.SqlDataAdapter(strataCommand)
                    GetDataSetLike = New clsDsPOH_ReqWksh
                    strataAdapter.Fill(GetDataSetLike, "POH_ReqWksh")
                End Using
            End Using
        Catch eX As Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & eX.Message, eX)
        End Try
    End Function
    ''' <summary>
    ''' Combines the LIKE filtering of GetDataSetLike with the raw ORDER BY text of GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOH_ReqWksh
        Try
            Dim lstFields As New List(Of String)
            Dim strataSQL As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            Dim spParam As SqlClient.SqlParameter
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Support 'like' operator
                If TypeOf spParam.Value Is String Then
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstFields.Count > 0 Then strataSQL &= " WHERE " & Join(lstFields.ToArray, " AND ")
            ' The ORDER BY goes after the WHERE clause, as SQL syntax requires.
            strataSQL &= " ORDER BY " & strOrderBy
            Using strataCommand As New SqlClient.SqlCommand(strataSQL, scConnection, stTransaction)
                strataCommand.CommandTimeout = 15
                strataCommand.Parameters.AddRange(aspParams)

                Using strataAdapter As New SqlClient.SqlDataAdapter(strataCommand)
                    GetDataSetLikeSort = New clsDsPOH_ReqWksh
                    strataAdapter.Fill(GetDataSetLikeSort, "POH_ReqWksh")
                End Using
            End Using
        Catch eX As Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & eX.Message, eX)
        End Try
    End Function
    ''' <summary>
    ''' Fetches by primary-key style ID; the dataset holds the rows whose ID equals intID, or an
    ''' empty table if none.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsPOH_ReqWksh
        Try
            Dim strataSQL As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] WHERE [ID] = @ID"
            Using strataCommand As New SqlClient.SqlCommand(strataSQL, scConnection, stTransaction)
                strataCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                strataCommand.Parameters.AddWithValue("@ID", intID)
                Using strataAdapter As New SqlClient.SqlDataAdapter(strataCommand)
                    GetDataSet = New clsDsPOH_ReqWksh
                    strataAdapter.Fill(GetDataSet, "POH_ReqWksh")
                End Using
            End Using
        Catch eX As Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & eX.Message, eX)
        End Try
    End Function
    ''' <summary>
    ''' Runs the same query as the ID overload of GetDataSet; only the method name in the error
    ''' message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsPOH_ReqWksh
        Try
            Dim strataSQL As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] WHERE [ID] = @ID"
            Using strataCommand As New SqlClient.SqlCommand(strataSQL, scConnection, stTransaction)
                strataCommand.CommandTimeout = 15
                strataCommand.Parameters.AddWithValue("@ID", intID)
                Using strataAdapter As New SqlClient.SqlDataAdapter(strataCommand)
                    GetRecord = New clsDsPOH_ReqWksh
                    strataAdapter.Fill(GetRecord, "POH_ReqWksh")
                End Using
            End Using
        Catch eX As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetRecord: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same SQL built from the parameters as GetDataSet; the returned dataset may hold more than
    ''' one row if several match.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOH_ReqWksh
        Try
            Dim lstFields As New List(Of String)
            Dim strataSQL As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            Dim spParam As SqlClient.SqlParameter
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstFields.Count > 0 Then strataSQL &= " WHERE " & Join(lstFields.ToArray, " AND ")
            Using strataCommand As New SqlClient.SqlCommand(strataSQL, scConnection, stTransaction)
                strataCommand.CommandTimeout = 15
                strataCommand.Parameters.AddRange(aspParams)
                Using strataAdapter As New SqlClient.SqlDataAdapter(strataCommand)
                    GetRecord = New clsDsPOH_ReqWksh
                    strataAdapter.Fill(GetRecord, "POH_ReqWksh")
                End Using
            End Using
        Catch eX As Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetRecord: Error retrieving data from table ""POH_ReqWksh"": " & eX.Message, eX)
        End Try
    End Function
    ''' <summary>
    ''' Same LIKE rules as GetDataSetLike: string values are patterns, other values must be equal.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOH_ReqWksh
        Try
            Dim lstFields As New List(Of String)
            Dim strataSQL As String = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            Dim spParam As SqlClient.SqlParameter
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Support 'like' operator
                If TypeOf spParam.Value Is String Then
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstFields.Count > 0 Then strataSQL &= " WHERE " & Join(lstFields.ToArray, " AND ")
            Using strataCommand As New SqlClient.SqlCommand(strataSQL, scConnection, stTransaction)
                strataCommand.CommandTimeout = 15
                strataCommand.Parameters.AddRange(aspParams)
                Using strataAdapter As New SqlClient.SqlDataAdapter(strataCommand)
                    GetRecordLike = New clsDsPOH_ReqWksh
                    strataAdapter.Fill(GetRecordLike, "POH_ReqWksh")
                End Using
            End Using
        Catch eX As Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetRecord: Error retrieving data from table ""POH_ReqWksh"": " & eX.Message, eX)
        End Try
    End Function
    ''' <summary>
    ''' Opens its own connection from the application's RMS connection string, so the delete runs
    ''' outside any caller transaction and commits on its own.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)
        Try
            Dim strataSQL As String = "DELETE FROM [POH_ReqWksh] WHERE [ID] = @ID"
            ' The Using block disposes the connection even when the delete throws, so no
            ' connection is left open.
            Using strataConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                strataConnection.Open()
                Using strataCommand As New SqlClient.SqlCommand(strataSQL, strataConnection)
                    strataCommand.CommandTimeout = 15
                    strataCommand.Parameters.AddWithValue("@ID", intID)
                    ' The affected-row count is ignored; an ID that does not exist deletes nothing
                    ' and raises no error.
                    strataCommand.ExecuteNonQuery()
                End Using
                ' Closes explicitly before the Using block also disposes it.
                strataConnection.Close()
            End Using
        Catch eX As Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.Delete: Error deleting data from table ""POH_ReqWksh"": " & eX.Message, eX)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the caller's connection, which must already be open; ExecuteNonQuery does not open it.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer)
        Try
            Dim strataSQL As String = "DELETE FROM [POH_ReqWksh] WHERE [ID] = @ID"

            Using strataCommand As New SqlClient.SqlCommand(strataSQL, scConnection)
                strataCommand.CommandTimeout = 15
                strataCommand.Parameters.AddWithValue("@ID", intID)
                ' If the connection has a pending local transaction, SqlCommand refuses to run
                ' without it, and the transaction overload below must be used instead.
                strataCommand.ExecuteNonQuery()
            End Using
        Catch eX As Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.Delete: Error deleting data from table ""POH_ReqWksh"": " & eX.Message, eX)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes within the caller's transaction, so the row stays until that transaction commits and
    ''' comes back if it rolls back.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer)
        Try
            Dim strataSQL As String = "DELETE FROM [POH_ReqWksh] WHERE [ID] = @ID"

            Using strataCommand As New SqlClient.SqlCommand(strataSQL, scConnection, stTransaction)
                strataCommand.CommandTimeout = 15
                strataCommand.Parameters.AddWithValue("@ID", intID)
                strataCommand.ExecuteNonQuery()
            End Using
        Catch eX As Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.Delete: Error deleting data from table ""POH_ReqWksh"": " & eX.Message, eX)
        End Try
    End Sub
    ' HELPERS
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDbPOH_ReqWksh.clsDtPOH_ReqWksh, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbPOH_ReqWksh.clsDrPOH_ReqWksh
        ' Finds the first row of an already filled table whose columns equal all the parameter
        ' values, using a DataTable.Select filter rather than SQL; returns Nothing when no row
        ' matches.
        Dim lstFilter As New List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim dmFound As clsDbPOH_ReqWksh.clsDrPOH_ReqWksh()
        Try
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                    ' Select filters take literal values, so single quotes are doubled: "O'Neil"
                    ' becomes 'O''Neil'.
                    lstFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, String).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    ' Concatenating the Boolean gives 'True' or 'False', the text form the filter
                    ' can compare to a Boolean column.
                    lstFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CBool(spParam.Value) & "'")
                ElseIf TypeOf spParam.Value Is Date Then
                    ' Dates are wrapped in # and formatted with the invariant culture, so the
                    ' literal reads the same whatever the current culture.
                    lstFilter.Add(String.Format(CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' Invariant formatting keeps '.' as the decimal separator, so a Quantity of
                    ' 2.5 becomes "Quantity = 2.5" even under a culture that uses a comma.
                    lstFilter.Add(String.Format(CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    ' Any other value type, DBNull included, is rejected instead of being put into
                    ' the filter in an unknown form.
                    Throw New ApplicationException("Cannot select by data type '" & _
                     spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next
            ' The conditions are joined with AND; with no parameters the filter is empty and every
            ' row matches, so the first row of the table is returned.
            dmFound = CType(dtTable.Select(String.Join(" AND ", lstFilter.ToArray)), clsDbPOH_ReqWksh.clsDrPOH_ReqWksh())
            ' No match returns Nothing instead of throwing, so callers must check before using the
            ' row.
            If dmFound Is Nothing OrElse dmFound.Length = 0 Then Return Nothing
            Return dmFound(0)
        Catch eX As Threading.ThreadAbortException
            Throw
        Catch eX As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.LookupDataRowFromTable: Error filtering data in table ""POH_ReqWksh"": " & eX.Message, eX)
        End Try
    End Function

End Class
