' Reads rows of the SupplierList table over a connection supplied by the caller and returns them
' as the typed row, table or dataset types clsDrSupplierList, clsDtSupplierList and
' clsDsSupplierList. Each method builds one SELECT of the same nine columns. It may add a WHERE
' clause, built from SqlParameters or from an ID, and an ORDER BY that is checked against a
' pattern first. It then runs the query through a SqlDataAdapter with a 15-second command timeout.
' The command and adapter are disposed in nested Finally blocks. Failures reach the caller as an
' ApplicationException that wraps the original error, except ThreadAbortException, which passes
' through unwrapped.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplierList

#Region "Class Methods"

    ' Return a single datarow
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrSupplierList

        ' Returns the first row of an unfiltered SELECT, or Nothing when the table is empty.
        ' Without an ORDER BY, the server decides which row comes first.
        Dim strSQL As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter
        Dim dtSupplierList As clsDtSupplierList

        ' Preset so that an empty result leaves Nothing as the return value.
        GetDataRow = Nothing

        Try

            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

            ' No transaction is attached to the command, so the call fails if the connection has a
            ' pending local transaction.
            scCommand = New SqlCommand(strSQL, scConnection)
            Try

                ' Timeout in seconds for this query; every method here uses the same value.
                scCommand.CommandTimeout = 15

                sdaAdapter = New SqlDataAdapter(scCommand)
                Try

                    dtSupplierList = New clsDtSupplierList
                    Try

                        ' Fill opens the connection if it is closed and closes it again
                        ' afterwards. A connection that is already open is left open, so the
                        ' caller keeps ownership of it. Result columns are matched by name to the
                        ' typed table's columns.
                        sdaAdapter.Fill(dtSupplierList)
                        If dtSupplierList.Rows.Count > 0 Then
                            ' Only row 0 is kept; any further matching rows are dropped along with
                            ' the working table.
                            GetDataRow = CType(dtSupplierList.Rows(0), clsDrSupplierList)
                        End If

                    Finally
                        If Not (dtSupplierList Is Nothing) Then
                            CType(dtSupplierList, IDisposable).Dispose()
                        End If
                    End Try

                Finally
                    If Not (sdaAdapter Is Nothing) Then
                        CType(sdaAdapter, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not (scCommand Is Nothing) Then
                    CType(scCommand, IDisposable).Dispose()
                End If
            End Try

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' Rethrown as is, so a thread abort is not hidden inside an ApplicationException.
            Throw

        Catch ex As Exception

            ' Any other failure, whether from the connection, the SQL or the cast, is wrapped with
            ' the table name and the original message. The original exception stays available as
            ' InnerException.
            Throw New System.ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

    End Function

    ' Return a single datarow
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrSupplierList

        ' Returns the first row that matches every supplied parameter, combined with AND, or
        ' Nothing when none match. The name of each parameter, minus its '@', is used as the
        ' column name. For example, @SupplierID = 7 and @ItemID = 12 yield WHERE [SupplierID] =
        ' @SupplierID AND [ItemID] = @ItemID. With no parameters the query is unfiltered, as in
        ' the overload above.
        Dim arlParams As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter
        Dim dtSupplierList As clsDtSupplierList

        GetDataRow = Nothing
        Try

            arlParams = New List(Of String)
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

            ' Create the "where" clause
            For Each spParam In aspParams

                ' The name must begin with '@' because it is used verbatim as the SQL placeholder.
                ' This exception is raised inside the outer Try, so the caller receives it wrapped
                ' in a second ApplicationException.
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' Trim removes '@' from both ends of the name, so '@Cost' becomes the column
                    ' [Cost]. The name is not checked against the nine selected columns, so an
                    ' unknown column fails only when the server runs the query.
                    arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            ' Leaving out WHERE when the list is empty keeps the statement valid for an empty
            ' ParamArray.
            If arlParams.Count > 0 Then
                strSQL &= " WHERE " & Join(arlParams.ToArray, " AND ")
            End If

            scCommand = New SqlCommand(strSQL, scConnection)
            Try

                scCommand.CommandTimeout = 15

                ' The same SqlParameter objects supply the values for the placeholders built
                ' above, so the names in the text and in the collection agree.
                scCommand.Parameters.AddRange(aspParams)

                sdaAdapter = New SqlDataAdapter(scCommand)
                Try

                    dtSupplierList = New clsDtSupplierList
                    Try

                        sdaAdapter.Fill(dtSupplierList)
                        If dtSupplierList.Rows.Count > 0 Then
                            GetDataRow = CType(dtSupplierList.Rows(0), clsDrSupplierList)
                        End If

                    Finally
                        If Not (dtSupplierList Is Nothing) Then
                            CType(dtSupplierList, IDisposable).Dispose()
                        End If
                    End Try

                Finally
                    If Not (sdaAdapter Is Nothing) Then
                        CType(sdaAdapter, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not (scCommand Is Nothing) Then
                    CType(scCommand, IDisposable).Dispose()
                End If
            End Try

        Catch exThreadAbort As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

    End Function

    ' Return a single datarow
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrSupplierList

        ' Works like the parameter overload of GetDataRow, except that string-valued parameters
        ' are compared with LIKE, so wildcards inside the value take effect. For example,
        ' @ReorderNumber = "AB%" yields [ReorderNumber] LIKE @ReorderNumber and matches values
        ' starting with AB. Non-string values, including integers and DBNull, keep the = test.
        Dim spParam As SqlParameter
        Dim arlParams As List(Of String)
        Dim strSQL As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter
        Dim dtSupplierList As clsDtSupplierList

        GetDataRowLike = Nothing
        Try

            arlParams = New List(Of String)
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

            ' Create the "where" clause
            For Each spParam In aspParams

                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' The test is on the runtime type of Value, not on the parameter's SqlDbType.
                    ' A string value passed for a numeric column therefore still produces LIKE.
                    If TypeOf spParam.Value Is String Then
                        arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If

            Next

            If arlParams.Count > 0 Then
                strSQL &= " WHERE " & Join(arlParams.ToArray, " AND ")
            End If

            scCommand = New SqlCommand(strSQL, scConnection)
            Try

                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                sdaAdapter = New SqlDataAdapter(scCommand)
                Try

                    dtSupplierList = New clsDtSupplierList
                    Try

                        sdaAdapter.Fill(dtSupplierList)
                        If dtSupplierList.Rows.Count > 0 Then
                            ' Only the first match is returned. A broad pattern such as '%' can
                            ' match many rows, and all the others are discarded.
                            GetDataRowLike = CType(dtSupplierList.Rows(0), clsDrSupplierList)
                        End If

                    Finally
                        If Not (dtSupplierList Is Nothing) Then
                            CType(dtSupplierList, IDisposable).Dispose()
                        End If
                    End Try

                Finally
                    If Not (sdaAdapter Is Nothing) Then
                        CType(sdaAdapter, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not (scCommand Is Nothing) Then
                    CType(scCommand, IDisposable).Dispose()
                End If
            End Try

        Catch exThreadAbort As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

    End Function

    ' Return a single datarow
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrSupplierList

        ' Fetches the row whose [ID] equals intID, or Nothing when no such row exists.
        Dim strSQL As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter
        Dim dtSupplierList As clsDtSupplierList

        GetDataRow = Nothing

        Try

            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]" & " WHERE [ID] = @ID"

            scCommand = New SqlCommand(strSQL, scConnection)
            Try

                scCommand.CommandTimeout = 15

                ' AddWithValue infers an integer SQL type from intID, so the value is sent as a
                ' typed parameter rather than placed into the SQL text.
                scCommand.Parameters.AddWithValue("@ID", intID)

                sdaAdapter = New SqlDataAdapter(scCommand)
                Try

                    dtSupplierList = New clsDtSupplierList
                    Try

                        sdaAdapter.Fill(dtSupplierList)
                        If dtSupplierList.Rows.Count > 0 Then
                            GetDataRow = CType(dtSupplierList.Rows(0), clsDrSupplierList)
                        End If

                    Finally
                        If Not (dtSupplierList Is Nothing) Then
                            CType(dtSupplierList, IDisposable).Dispose()
                        End If
                    End Try

                Finally
                    If Not (sdaAdapter Is Nothing) Then
                        CType(sdaAdapter, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not (scCommand Is Nothing) Then
                    CType(scCommand, IDisposable).Dispose()
                End If
            End Try

        Catch exThreadAbort As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

    End Function

    ' Return the complete DataTable
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtSupplierList

        ' Returns every row of SupplierList in a new clsDtSupplierList, which may be empty. Unlike
        ' the GetDataRow methods, this method does not dispose the table, so the caller owns it.
        Dim strSQL As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

            scCommand = New SqlCommand(strSQL, scConnection)
            Try

                scCommand.CommandTimeout = 15

                sdaAdapter = New SqlDataAdapter(scCommand)
                Try

                    ' The table is created inside the adapter's Try, so a Fill failure still
                    ' disposes the adapter and the command. The partly filled table is then never
                    ' returned, because the exception propagates instead.
                    GetDataTable = New clsDtSupplierList
                    sdaAdapter.Fill(GetDataTable)

                Finally
                    If Not (sdaAdapter Is Nothing) Then
                        CType(sdaAdapter, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not (scCommand Is Nothing) Then
                    CType(scCommand, IDisposable).Dispose()
                End If
            End Try

        Catch exThreadAbort As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

    End Function

    ' Return the complete DataTable with sort syntax
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtSupplierList

        ' Returns all rows ordered by strOrderBy. An ORDER BY cannot be passed as a SqlParameter,
        ' so the text is appended to the SQL and must be checked before use.
        Dim strSQL As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            ' Only comma-separated column names, bracketed or dotted, each with an optional ASC or
            ' DESC, pass. So "[Cost] DESC, [ID]" is accepted, while quotes, parentheses, ';', '-'
            ' or further keywords are rejected. An empty string fails the pattern, and Nothing
            ' makes IsMatch throw; the caller receives either failure
            ' wrapped in an ApplicationException.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New System.ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' The checked expression is concatenated after FROM. For "ItemID ASC" the statement
            ' ends with ORDER BY ItemID ASC. The pattern does not check that the column exists, so
            ' an unknown name fails only at the server.
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList] ORDER BY " & strOrderBy

            scCommand = New SqlCommand(strSQL, scConnection)
            Try

                scCommand.CommandTimeout = 15

                sdaAdapter = New SqlDataAdapter(scCommand)
                Try

                    GetDataTableSort = New clsDtSupplierList
                    sdaAdapter.Fill(GetDataTableSort)

                Finally
                    If Not (sdaAdapter Is Nothing) Then
                        CType(sdaAdapter, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not (scCommand Is Nothing) Then
                    CType(scCommand, IDisposable).Dispose()
                End If
            End Try

        Catch exThreadAbort As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

    End Function

    ' Return the complete DataTable
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplierList

        ' Returns every row that matches all parameters, joined with AND and compared with =, in a
        ' new table owned by the caller. An empty ParamArray returns the whole table.
        Dim arlParams As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            arlParams = New List(Of String)
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

            ' Create the "where" clause
            For Each spParam In aspParams

                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            If arlParams.Count > 0 Then
                strSQL &= " WHERE " & Join(arlParams.ToArray, " AND ")
            End If

            scCommand = New SqlCommand(strSQL, scConnection)
            Try

                scCommand.CommandTimeout = 15

                ' The parameters must be attached before Fill runs the command, because the text
                ' refers to each of them by name.
                scCommand.Parameters.AddRange(aspParams)

                sdaAdapter = New SqlDataAdapter(scCommand)
                Try

                    GetDataTable = New clsDtSupplierList
                    sdaAdapter.Fill(GetDataTable)

                Finally
                    If Not (sdaAdapter Is Nothing) Then
                        CType(sdaAdapter, IDisposable).Dispose()
                    End If
                End Try

            Finally
                If Not (scCommand Is Nothing) Then
                    CType(scCommand, IDisposable).Dispose()
                End If
            End Try

        Catch exThreadAbort As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

    End Function

    ' Return the complete DataTable with sort syntax
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplierList

        ' Combines the parameter filter of GetDataTable with the sort check of GetDataTableSort.
        ' The WHERE clause is built first, so a bad parameter name is reported before a bad sort
        ' expression. ORDER BY is appended after WHERE, as SQL requires.
        Dim arlParams As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            arlParams = New List(Of String)
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

            ' Create the "where" clause
            For Each spParam In aspParams

                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            If arlParams.Count > 0 Then
                strSQL &= " WHERE " & Join(arlParams.ToArray, " AND ")
            End If

            ' Uses the same pattern as the unfiltered GetDataTableSort. It runs before the command
            ' is created, so a rejected expression never reaches the server.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New System.ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' For @SupplierID and "[Cost] DESC", the text ends with WHERE [SupplierID] =
            ' @SupplierID ORDER BY [Cost] DESC.
            strSQL &= " ORDER BY " & strOrderBy

            scCommand = New SqlCommand(strSQL, scConnection)
            Try

                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                sdaAdapter = New SqlDataAdapter(scCommand)
                Try

                    GetDataTableSort = New clsDtSupplierList
                    sdaAdapter.Fill(GetDataTableSort)

                Finally
                    If Not (sdaAdapter Is Nothing) Then
                        CType(sdaAdapter, IDisposable).Dispose()
                    End If
                End Try

            Finally
                If Not (scCommand Is Nothing) Then
                    CType(scCommand, IDisposable).Dispose()
                End If
            End Try

        Catch exThreadAbort As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

    End Function

    ' Return the complete DataTable
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplierList

        ' Table counterpart of GetDataRowLike. String values use LIKE and other values use =, and
        ' every matching row is returned rather than only the first.
        Dim spParam As SqlParameter
        Dim arlParams As List(Of String)
        Dim strSQL As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            arlParams = New List(Of String)
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

            ' Create the "where" clause
            For Each spParam In aspParams

                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    If TypeOf spParam.Value Is String Then
                        arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If

            Next

            If arlParams.Count > 0 Then
                strSQL &= " WHERE " & Join(arlParams.ToArray, " AND ")
            End If

            scCommand = New SqlCommand(strSQL, scConnection)
            Try

                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                sdaAdapter = New SqlDataAdapter(scCommand)
                Try

                    GetDataTableLike = New clsDtSupplierList
                    sdaAdapter.Fill(GetDataTableLike)

                Finally
                    If Not (sdaAdapter Is Nothing) Then
                        CType(sdaAdapter, IDisposable).Dispose()
                    End If
                End Try

            Finally
                If Not (scCommand Is Nothing) Then
                    CType(scCommand, IDisposable).Dispose()
                End If
            End Try

        Catch exThreadAbort As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

    End Function

    ' Return the complete DataTable with sort syntax
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplierList

        ' Applies the LIKE-or-= filter of GetDataTableLike and then the checked ORDER BY. For
        ' @ItemID = "12%" and "ID DESC", the text ends with WHERE [ItemID] LIKE @ItemID ORDER BY
        ' ID DESC.
        Dim spParam As SqlParameter
        Dim arlParams As List(Of String)
        Dim strSQL As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            arlParams = New List(Of String)
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

            ' Create the "where" clause
            For Each spParam In aspParams

                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    If TypeOf spParam.Value Is String Then
                        arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If

            Next

            If arlParams.Count > 0 Then
                strSQL &= " WHERE " & Join(arlParams.ToArray, " AND ")
            End If

            ' Checked after the WHERE text is built but before any command exists, so an invalid
            ' expression stops the call without a round trip to the server.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New System.ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            strSQL &= " ORDER BY " & strOrderBy

            scCommand = New SqlCommand(strSQL, scConnection)
            Try

                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                sdaAdapter = New SqlDataAdapter(scCommand)
                Try

                    GetDataTableLikeSort = New clsDtSupplierList
                    sdaAdapter.Fill(GetDataTableLikeSort)

                Finally
                    If Not (sdaAdapter Is Nothing) Then
                        CType(sdaAdapter, IDisposable).Dispose()
                    End If
                End Try

            Finally
                If Not (scCommand Is Nothing) Then
                    CType(scCommand, IDisposable).Dispose()
                End If
            End Try

        Catch exThreadAbort As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

    End Function

    ' Return the complete DataTable
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtSupplierList

        ' Returns every row with [ID] = intID in a new table, which is empty when there is none.
        ' Unlike GetDataRow with an ID, the result is a whole table owned by the caller.
        Dim strSQL As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]" & " WHERE [ID] = @ID"


            scCommand = New SqlCommand(strSQL, scConnection)
            Try

                scCommand.CommandTimeout = 15

                ' The name @ID must match the placeholder in strSQL; renaming one requires
                ' renaming the other.
                scCommand.Parameters.AddWithValue("@ID", intID)


                sdaAdapter = New SqlDataAdapter(scCommand)
                Try

                    GetDataTable = New clsDtSupplierList
                    sdaAdapter.Fill(GetDataTable)

                Finally
                    If Not (sdaAdapter Is Nothing) Then
                        CType(sdaAdapter, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not (scCommand Is Nothing) Then
                    CType(scCommand, IDisposable).Dispose()
                End If
            End Try

        Catch exThreadAbort As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

    End Function

    ' Return the complete DataTable with sort syntax
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtSupplierList

        ' Filters by ID like the overload above and orders the result by strOrderBy. The check
        ' runs before the SQL is built, so an invalid expression never becomes part of the
        ' statement.
        Dim strSQL As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New System.ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' WHERE is concatenated before ORDER BY; reversing them would produce an invalid
            ' statement.
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]" & " WHERE [ID] = @ID" & " ORDER BY " & strOrderBy


            scCommand = New SqlCommand(strSQL, scConnection)
            Try

                scCommand.CommandTimeout = 15

                ' Bound after the command is created and before Fill executes it, which is the
                ' only point where the @ID placeholder gets its value.
                scCommand.Parameters.AddWithValue("@ID", intID)


                sdaAdapter = New SqlDataAdapter(scCommand)
                Try

                    GetDataTableSort = New clsDtSupplierList
                    sdaAdapter.Fill(GetDataTableSort)

                Finally
                    If Not (sdaAdapter Is Nothing) Then
                        CType(sdaAdapter, IDisposable).Dispose()
                    End If
                End Try
            Finally
                If Not (scCommand Is Nothing) Then
                    CType(scCommand, IDisposable).Dispose()
                End If
            End Try

        Catch exThreadAbort As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

    End Function

    ' Return the complete DataSet
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsSupplierList

        ' Returns every row inside a new clsDsSupplierList rather than as a bare table, and the
        ' caller owns the dataset.
        Dim strSQL As String
        Dim scCommand As SqlCommand
        Dim sdaAdapter As SqlDataAdapter

        Try

            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

            scCommand = New SqlCommand(strSQL, scConnection)
            Try

                scCommand.CommandTimeout = 15

                sdaAdapter = New SqlDataAdapter(scCommand)
                Try

                    GetDataSet = New clsDsSupplierList
                    ' The source table name "SupplierList" makes Fill load the rows into the
                    ' dataset's table of that name, creating one if the dataset has none. A plain
                    ' Fill(dataset) would put the rows into a table named "Table" instead.
                    sdaAdapter.Fill(GetDataSet, "SupplierList")

                Finally
                    If Not (sdaAdapter Is Nothing) Then
                        CType(sdaAdapter, IDisposable).Dispose()
                    End If
                End Try

            Finally
                If Not (scCommand Is Nothing) Then
                    CType(scCommand, IDisposable).Dispose()
                End If
            End Try

        Catch exThreadAbort As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

    End Function

#End Region

End Class
