' Reads rows of the NORLELIA_ChangedTenders table through shared functions. Each function builds
' one SELECT of the same seven columns, runs it on a fresh connection from
' Settings.RmsConnectionString and returns a typed table, a typed data set or a single typed row.
' Filters arrive as SqlParameter objects whose names, without the leading '@', are used as column
' names. They become WHERE conditions joined with AND, and the same objects are then added to the
' command, so values travel as parameters while column names come from the parameter names. The
' Like variants compare string values with LIKE and other values with '=', and the Sort variants
' append the caller's text after ORDER BY. Every function rethrows ThreadAbortException unchanged
' and wraps any other failure in an ApplicationException that keeps the original as its inner
' exception.
Partial Friend NotInheritable Class clsDbNORLELIA_ChangedTenders

    ''' <summary>
    ''' Returns the first row matching every parameter with '=', or Nothing when no row matches;
    ''' calling it with no arguments reads the whole table and returns its first row.
    ''' </summary>
    Friend Shared Function GetDataRow(ParamArray aspParams() As SqlClient.SqlParameter) As clsDrNORLELIA_ChangedTenders

        Dim rtnData As clsDrNORLELIA_ChangedTenders = Nothing

        Try

            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
                "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            ' A ParamArray called with no arguments gives an empty array, so the loop is skipped;
            ' an explicit Nothing fails here and the error reaches the outer catch.
            For Each objParam As SqlClient.SqlParameter In aspParams

                ' The name doubles as the SQL placeholder, so a name without '@' could not be
                ' bound; throwing here happens before any connection is opened, and the outer
                ' catch wraps this exception like any other.
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                Else
                    ' Trim strips the '@' to get the column name, so a parameter named "@TenderId"
                    ' adds the condition "[TenderId] = @TenderId"; the parameter name must
                    ' therefore match a column of the table.
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If

            Next objParam

            ' With no conditions the statement stays unfiltered; with "@TenderId" and
            ' "@BatchNumber" it ends in " WHERE [TenderId] = @TenderId AND [BatchNumber] =
            ' @BatchNumber", so a row must satisfy all parameters.
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Each call opens its own connection and the Using block disposes it, which also
            ' closes it when an exception leaves the block early.
            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()
                Using objCommand As New SqlClient.SqlCommand(strSql, objConnection)
                    ' A query running longer than 15 seconds raises a timeout error, which the
                    ' outer catch wraps.
                    objCommand.CommandTimeout = 15
                    ' The caller's parameter objects supply the values for the placeholders
                    ' written into the WHERE text above, so every name used there has a matching
                    ' value.
                    objCommand.Parameters.AddRange(aspParams)
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        Using objDataTable As New clsDtNORLELIA_ChangedTenders
                            objAdapter.Fill(objDataTable)
                            ' The query has no ORDER BY, so which row comes first among several
                            ' matches is not fixed. The cast expects clsDtNORLELIA_ChangedTenders to
                            ' hold rows of type clsDrNORLELIA_ChangedTenders; otherwise the cast
                            ' fails and the error is wrapped below.
                            If objDataTable.Rows.Count > 0 Then rtnData = CType(objDataTable.Rows(0), clsDrNORLELIA_ChangedTenders)
                        End Using
                    End Using
                End Using
                ' Reached only when the query succeeds; on failure the end of the Using block
                ' closes the connection instead.
                objConnection.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so it is not turned into an
            ' ApplicationException by the catch below.
            Throw

        Catch ex As Exception
            ' Any other failure, including the missing '@' check, a timeout or a failed cast, is
            ' wrapped with the table name while the original stays available as InnerException.
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataRow: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)

        End Try

        ' Stays Nothing when the filter matched no row, so callers must test for Nothing before
        ' using the result.
        Return rtnData

    End Function

    ''' <summary>
    ''' Works like GetDataRow, except that string-valued parameters are matched with LIKE so the
    ''' caller can pass patterns.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ParamArray aspParams() As SqlClient.SqlParameter) As clsDrNORLELIA_ChangedTenders

        Dim rtnData As clsDrNORLELIA_ChangedTenders = Nothing

        Try

            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
                "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            For Each objParam As SqlClient.SqlParameter In aspParams

                ' The name check comes first, so a string parameter without '@' still throws
                ' instead of reaching the LIKE branch.
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ElseIf TypeOf objParam.Value Is String Then
                    ' Only a value whose runtime type is String takes this branch; "%abc%" finds
                    ' any value containing "abc", and a value without wildcards acts much like an
                    ' equality test.
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    ' Numbers, dates and DBNull.Value are not String, so they fall through to '=';
                    ' under standard NULL comparison a DBNull value here matches no row.
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If

            Next objParam

            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()
                Using objCommand As New SqlClient.SqlCommand(strSql, objConnection)
                    objCommand.CommandTimeout = 15
                    objCommand.Parameters.AddRange(aspParams)
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        Using objDataTable As New clsDtNORLELIA_ChangedTenders
                            objAdapter.Fill(objDataTable)
                            ' With no ORDER BY, the row returned among several LIKE matches is not
                            ' fixed.
                            If objDataTable.Rows.Count > 0 Then rtnData = CType(objDataTable.Rows(0), clsDrNORLELIA_ChangedTenders)
                        End Using
                    End Using
                End Using
                objConnection.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataRow: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)

        End Try

        Return rtnData

    End Function

    ''' <summary>
    ''' Parameterless overload: returns every row of the table in whatever order the server yields,
    ''' because the statement has neither WHERE nor ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtNORLELIA_ChangedTenders

        Dim objDataTable As clsDtNORLELIA_ChangedTenders

        Try

            Dim strSql As String = _
                "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()
                Using objCommand As New SqlClient.SqlCommand(strSql, objConnection)
                    objCommand.CommandTimeout = 15
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        ' The table is created inside the Try, so when the query fails nothing is
                        ' returned and the caller receives the wrapped exception instead.
                        objDataTable = New clsDtNORLELIA_ChangedTenders
                        objAdapter.Fill(objDataTable)
                    End Using
                End Using
                objConnection.Close()
            End Using

            ' Returned even when empty; zero rows give an empty typed table, not Nothing.
            Return objDataTable

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns every row sorted by the caller's ORDER BY text.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtNORLELIA_ChangedTenders

        Dim objDataTable As clsDtNORLELIA_ChangedTenders

        Try

            ' strOrderBy is appended as written, so it must be a valid SQL sort list such as
            ' "[Updated] DESC, [ID]"; an empty string leaves a bare "ORDER BY" that the server
            ' rejects, and that error is wrapped below.
            Dim strSql As String = _
                "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]" &
                " ORDER BY " & strOrderBy

            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()
                Using objCommand As New SqlClient.SqlCommand(strSql, objConnection)
                    objCommand.CommandTimeout = 15
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        objDataTable = New clsDtNORLELIA_ChangedTenders
                        objAdapter.Fill(objDataTable)
                    End Using
                End Using
                objConnection.Close()
            End Using

            Return objDataTable

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' A call with no arguments resolves to the parameterless overload above, because Visual Basic
    ''' prefers it over expanding a ParamArray to an empty array; this overload runs only with at
    ''' least one parameter or an explicit array.
    ''' </summary>
    Friend Shared Function GetDataTable(ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNORLELIA_ChangedTenders

        Dim objDataTable As clsDtNORLELIA_ChangedTenders

        Try

            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
                "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            For Each objParam As SqlClient.SqlParameter In aspParams

                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                Else
                    ' Every parameter becomes an equality condition here, whatever the type of its
                    ' value.
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If

            Next objParam

            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()
                Using objCommand As New SqlClient.SqlCommand(strSql, objConnection)
                    objCommand.CommandTimeout = 15
                    objCommand.Parameters.AddRange(aspParams)
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        objDataTable = New clsDtNORLELIA_ChangedTenders
                        ' Fill adds the rows of the filtered query to the new typed table; when no
                        ' row matches, the table comes back empty.
                        objAdapter.Fill(objDataTable)
                    End Using
                End Using
                objConnection.Close()
            End Using

            Return objDataTable

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Combines the equality filter with the caller's sort text, so matching rows come back in a
    ''' fixed order.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNORLELIA_ChangedTenders

        Dim objDataTable As clsDtNORLELIA_ChangedTenders

        Try

            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
                "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            For Each objParam As SqlClient.SqlParameter In aspParams

                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                Else
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If

            Next objParam

            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' The sort clause is appended after the WHERE text because SQL requires ORDER BY to
            ' follow WHERE; with no parameters the statement is the full table sorted.
            strSql &= " ORDER BY " & strOrderBy

            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()
                Using objCommand As New SqlClient.SqlCommand(strSql, objConnection)
                    objCommand.CommandTimeout = 15
                    objCommand.Parameters.AddRange(aspParams)
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        objDataTable = New clsDtNORLELIA_ChangedTenders
                        objAdapter.Fill(objDataTable)
                    End Using
                End Using
                objConnection.Close()
            End Using

            Return objDataTable

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns every row matching all parameters, using LIKE for string values and '=' for others,
    ''' in whatever order the server yields.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNORLELIA_ChangedTenders

        Dim objDataTable As clsDtNORLELIA_ChangedTenders

        Try

            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
                "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            For Each objParam As SqlClient.SqlParameter In aspParams

                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ElseIf TypeOf objParam.Value Is String Then
                    ' Wildcards are part of the value the caller supplies; this text adds none, so
                    ' the caller must put '%' or '_' in the value to get a partial match.
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If

            Next objParam

            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()
                Using objCommand As New SqlClient.SqlCommand(strSql, objConnection)
                    objCommand.CommandTimeout = 15
                    objCommand.Parameters.AddRange(aspParams)
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        objDataTable = New clsDtNORLELIA_ChangedTenders
                        ' Fill adds every matching row to the new table, which comes back empty
                        ' rather than Nothing when nothing matches.
                        objAdapter.Fill(objDataTable)
                    End Using
                End Using
                objConnection.Close()
            End Using

            Return objDataTable

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Same filter as GetDataTableLike, with the caller's ORDER BY text appended after the WHERE
    ''' text.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNORLELIA_ChangedTenders

        Dim objDataTable As clsDtNORLELIA_ChangedTenders

        Try

            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
                "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            For Each objParam As SqlClient.SqlParameter In aspParams

                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ElseIf TypeOf objParam.Value Is String Then
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If

            Next objParam

            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Appended after the WHERE text as written, for the same reason as in
            ' GetDataTableSort; an empty strOrderBy makes the statement invalid.
            strSql &= " ORDER BY " & strOrderBy

            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()
                Using objCommand As New SqlClient.SqlCommand(strSql, objConnection)
                    objCommand.CommandTimeout = 15
                    objCommand.Parameters.AddRange(aspParams)
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        objDataTable = New clsDtNORLELIA_ChangedTenders
                        ' The typed table is filled only after the statement, its conditions and
                        ' the sort clause are complete.
                        objAdapter.Fill(objDataTable)
                    End Using
                End Using
                objConnection.Close()
            End Using

            Return objDataTable

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Fills the typed data set with the whole table under the name "NORLELIA_ChangedTenders".
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsNORLELIA_ChangedTenders

        Dim objDataSet As clsDsNORLELIA_ChangedTenders

        Try

            Dim strSql As String = _
                "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            ' The data set variants use the same connection, timeout and error handling as the
            ' table variants; only the object being filled differs.
            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()
                Using objCommand As New SqlClient.SqlCommand(strSql, objConnection)
                    objCommand.CommandTimeout = 15
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        objDataSet = New clsDsNORLELIA_ChangedTenders
                        ' The rows are filled under this table name, so they land in the data
                        ' set's table of that name; if the data set has no such table, Fill
                        ' creates one.
                        objAdapter.Fill(objDataSet, "NORLELIA_ChangedTenders")
                    End Using
                End Using
                objConnection.Close()
            End Using

            Return objDataSet

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns a typed data set holding every row sorted by the caller's text.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsNORLELIA_ChangedTenders

        Dim objDataSet As clsDsNORLELIA_ChangedTenders

        Try

            ' strOrderBy is appended as written, as in GetDataTableSort, so it must be a valid
            ' sort list for this table's columns.
            Dim strSql As String = _
                "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]" & _
                " ORDER BY " & strOrderBy

            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()
                Using objCommand As New SqlClient.SqlCommand(strSql, objConnection)
                    objCommand.CommandTimeout = 15
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        objDataSet = New clsDsNORLELIA_ChangedTenders
                        ' The same table name as in GetDataSet, so sorted and unsorted results end
                        ' up in the same table of the data set.
                        objAdapter.Fill(objDataSet, "NORLELIA_ChangedTenders")
                    End Using
                End Using
                objConnection.Close()
            End Using

            Return objDataSet

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' A call with no arguments picks the parameterless GetDataSet; this overload applies an
    ''' equality filter built from the parameter names, as in GetDataRow.
    ''' </summary>
    Friend Shared Function GetDataSet(ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNORLELIA_ChangedTenders

        Dim objDataSet As clsDsNORLELIA_ChangedTenders

        Try

            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
                "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            For Each objParam As SqlClient.SqlParameter In aspParams

                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                Else
                    ' Uses '=' for every value, including strings, so no LIKE patterns are applied
                    ' in this overload.
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If

            Next objParam

            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()
                Using objCommand As New SqlClient.SqlCommand(strSql, objConnection)
                    objCommand.CommandTimeout = 15
                    objCommand.Parameters.AddRange(aspParams)
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        objDataSet = New clsDsNORLELIA_ChangedTenders
                        ' Only the filtered rows are placed in the named table, which stays empty
                        ' when nothing matches.
                        objAdapter.Fill(objDataSet, "NORLELIA_ChangedTenders")
                    End Using
                End Using
                objConnection.Close()
            End Using

            Return objDataSet

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wraps the failure with the table name while keeping the original error as
            ' InnerException, as the other functions do.
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)

        End Try

    End Function

End Class
