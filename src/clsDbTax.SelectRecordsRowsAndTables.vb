' Reads rows of the Tax table through SqlClient and returns them as the typed clsDsTax dataset,
' the clsDtTax table or a single clsDrTax row. Each method builds a SELECT over the same fixed
' column list and optionally appends a WHERE or ORDER BY clause. It then runs the text through a
' SqlCommand with a 15-second timeout and lets a SqlDataAdapter fill the typed container.
' Filtering methods turn each SqlParameter's name into a column name, so the caller decides which
' columns are matched by how it names the parameters. Failures come back as an
' ApplicationException that wraps the original error, except thread aborts, which pass through
' unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTax
    ''' <summary>
    ''' Gets multiple row/s based on search criteria provided
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTax
        ' The whole body sits in one Try, so errors from building the SQL, running the query and
        ' filling the dataset all surface through the same wrapping catch below.
        Try
            ' Collects one condition per parameter; they are joined with AND afterwards, so every
            ' supplied parameter must match for a row to be returned.
            Dim lstrWhereParams As New List(Of String)
            Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

            ' An empty or omitted ParamArray leaves the list empty, so no WHERE clause is added
            ' and every row of Tax is returned.
            For Each objParam As SqlParameter In aspParams
                ' The column name is taken from the parameter name, so "@Code" targets [Code]. A
                ' name without '@' would not match the placeholder in the SQL text. This throw
                ' happens inside the Try and reaches the caller wrapped by the generic catch.
                If Not objParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' String values are compared with LIKE and all other value types with "=". No
                ' wildcards are added here, so a value such as "Sales%" must already carry its own
                ' % or _ characters to match more than exact text.
                If TypeOf objParam.Value Is String Then
                    ' Trim("@"c) strips every leading and trailing '@'. For a parameter
                    ' "@Description" holding "Sales%", this adds "[Description] LIKE
                    ' @Description".
                    lstrWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    ' For an Integer parameter "@HQID", this adds "[HQID] = @HQID".
                    lstrWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next
            ' Two parameters, "@HQID" (Integer) and "@Code" (String), produce " WHERE [HQID] =
            ' @HQID AND [Code] LIKE @Code" after the FROM clause.
            If lstrWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(lstrWhereParams.ToArray, " AND ")
            ' No transaction is passed to this command. If the connection has a pending local
            ' transaction, SqlClient refuses to execute it, so this method only suits connections
            ' without one.
            Using scmdTemp As New SqlCommand(strSQL, scConnection)
                scmdTemp.CommandTimeout = 15
                ' The caller's own parameter objects are attached. ADO.NET lets a SqlParameter
                ' belong to only one command's collection, so callers must pass fresh parameter
                ' objects for each call.
                scmdTemp.Parameters.AddRange(aspParams)

                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    Dim ds As New clsDsTax
                    ' Fill opens the connection if it is closed and restores its previous state
                    ' afterwards. Rows are loaded into a table named "Tax" inside the typed
                    ' dataset.
                    sdaTemp.Fill(ds, "Tax")

                    ' The dataset is created outside any Using block, so the caller owns it and is
                    ' responsible for disposing it.
                    Return ds
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            ' Rethrowing a thread abort as-is keeps it from being wrapped into an
            ' ApplicationException by the catch below.
            Throw
        Catch exc As Exception
            ' The original exception is kept as InnerException, so the SqlException details,
            ' including timeouts after 15 seconds, remain available to the caller.
            Throw New System.ApplicationException("clsDbTax.GetRecord: Error retrieving data from table ""Tax"": " & exc.Message, exc)
        End Try
    End Function

    ''' <summary>
    ''' Returns a data row object filled with the value of the first row, NULL when the table is empty
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrTax
        ' Stays Nothing unless a row is found, which is what callers receive for an empty table.
        Dim drTemp As clsDrTax = Nothing

        Try
            ' There is no ORDER BY, so the server decides which row comes first. Callers should
            ' not rely on getting a particular record when the table holds more than one.
            Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"
            ' Unlike GetRecordLike, the command is enlisted in the caller's transaction, which may
            ' be Nothing when the connection has none pending.
            Using scmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                scmdTemp.CommandTimeout = 15

                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    Using dt As New clsDtTax
                        sdaTemp.Fill(dt)
                        ' The cast relies on clsDtTax producing clsDrTax rows. If the types did
                        ' not match, the InvalidCastException would reach the caller wrapped by
                        ' the catch below.
                        If dt.Rows.Count > 0 Then drTemp = DirectCast(dt.Rows(0), clsDrTax)
                    End Using
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New System.ApplicationException("clsDbTax.GetDataRow: Error retrieving data from table ""Tax"": " & exc.Message, exc)
        End Try

        ' The return sits after the Try so that both the found and not-found paths leave through
        ' one point.
        Return drTemp
    End Function

    ''' <summary>
    ''' Returns a data row object filled with the value of the first row, NULL when the table is empty
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrTax
        ' The overload picks this version whenever extra SqlParameter arguments follow the
        ' transaction. With none, the other two-argument GetDataRow is chosen instead.
        Dim drTemp As clsDrTax = Nothing

        Try
            Dim lstrWhereParams As New List(Of String)
            Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

            ' Every parameter becomes an equality test, whatever its value type. A string value is
            ' therefore matched exactly and never treated as a LIKE pattern.
            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' Example: "@ID" with value 5 adds "[ID] = @ID". Passing both "@HQID" and "@Code"
                ' requires both columns to match.
                lstrWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next
            ' With no parameters the query is unfiltered, and the method behaves like the
            ' parameterless GetDataRow above.
            If lstrWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(lstrWhereParams.ToArray, " AND ")

            Using scmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                scmdTemp.CommandTimeout = 15
                ' These parameters must not already belong to another command, because their
                ' ownership moves to this command's collection.
                scmdTemp.Parameters.AddRange(aspParams)

                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    Using dt As New clsDtTax
                        sdaTemp.Fill(dt)
                        ' Only the first matching row is kept. Any further matches are discarded
                        ' with the table, and which one comes first is up to the server.
                        If dt.Rows.Count > 0 Then drTemp = DirectCast(dt.Rows(0), clsDrTax)
                    End Using
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New System.ApplicationException("clsDbTax.GetDataRow: Error retrieving data from table ""Tax"": " & exc.Message, exc)
        End Try

        Return drTemp
    End Function
    ''' <summary>
    ''' Returns a data row object filled with the value of the first row, NULL when the table is empty
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrTax
        ' Returns the first row that satisfies the same string-LIKE, other-value-equals rules as
        ' GetRecordLike, but inside the caller's transaction.
        Dim drTemp As clsDrTax = Nothing

        Try
            Dim lstrWhereParams As New List(Of String)
            Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' A parameter "@Description" with value "%Tax" matches any description ending in
                ' "Tax". The same parameter with an Integer value would require equality instead.
                If TypeOf objParam.Value Is String Then
                    lstrWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    lstrWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next
            ' Conditions are combined with AND, so adding a parameter can only narrow the set of
            ' rows that can come first.
            If lstrWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(lstrWhereParams.ToArray, " AND ")

            Using scmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                scmdTemp.CommandTimeout = 15
                scmdTemp.Parameters.AddRange(aspParams)

                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    Using dt As New clsDtTax
                        sdaTemp.Fill(dt)
                        ' An empty result leaves drTemp as Nothing, so callers must check for
                        ' Nothing before reading any column.
                        If dt.Rows.Count > 0 Then drTemp = DirectCast(dt.Rows(0), clsDrTax)
                    End Using
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New System.ApplicationException("clsDbTax.GetDataRow: Error retrieving data from table ""Tax"": " & exc.Message, exc)
        End Try

        Return drTemp
    End Function

    ''' <summary>
    ''' Returns a data row object filled with values of the row matching the given ID, NULL when no match is found
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrTax
        ' Stays Nothing when no row has the given ID, which is how callers detect a missing
        ' record.
        Dim drTemp As clsDrTax = Nothing

        Try
            ' The filter is fixed on [ID], so at most the first row with that ID is returned.
            Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax] WHERE [ID] = @ID"
            Using scmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                scmdTemp.CommandTimeout = 15
                ' AddWithValue infers the SQL integer type from the Integer argument, and a new
                ' parameter object is created for each call.
                scmdTemp.Parameters.AddWithValue("@ID", intID)

                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    Using dt As New clsDtTax
                        sdaTemp.Fill(dt)
                        ' If the ID is not present in Tax, the table stays empty and the method
                        ' returns Nothing rather than throwing.
                        If dt.Rows.Count > 0 Then drTemp = DirectCast(dt.Rows(0), clsDrTax)
                    End Using
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New System.ApplicationException("clsDbTax.GetDataRow: Error retrieving data from table ""Tax"": " & exc.Message, exc)
        End Try

        Return drTemp
    End Function

    ''' <summary>
    ''' Gets all table rows and returns the results in a DataTable object
    ''' </summary>
    Friend Shared Function GetDataTable(scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtTax
        Try
            ' Selects every row with no filter and no ordering, so row order in the returned table
            ' is up to the server.
            Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"
            Using scmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                scmdTemp.CommandTimeout = 15

                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    ' Not wrapped in Using: the filled table is handed to the caller, who owns it
                    ' from then on.
                    Dim dt As New clsDtTax
                    sdaTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New System.ApplicationException("clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " & exc.Message, exc)
        End Try
    End Function

    ''' <summary>
    ''' Gets all table rows sorted by given clause (default) and returns the results in a DataTable object
    ''' </summary>
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtTax
        Try
            ' strOrderBy is appended as raw text after ORDER BY, not bound as a parameter. It must
            ' be a valid ORDER BY expression over the selected columns, such as "[Code], [ID]
            ' DESC", or the query fails and the error comes back wrapped.
            Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax] ORDER BY " & strOrderBy
            Using scmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                scmdTemp.CommandTimeout = 15

                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    ' Rows arrive already sorted by the server, and Fill adds them to the table in
                    ' that order.
                    Dim dt As New clsDtTax
                    sdaTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New System.ApplicationException("clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " & exc.Message, exc)
        End Try
    End Function

    ''' <summary>
    ''' Gets multiple rows and returns the result set in a DataTable.
    ''' </summary>
    ''' <param name="aspParams">Zero or more parameter objects.</param>
    Friend Shared Function GetDataTable(scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtTax
        Try
            Dim lstrWhereParams As New List(Of String)
            ' Filtering follows the equality-only rules of the parameterised GetDataRow, but every
            ' matching row is kept instead of just the first.
            Dim strSQL As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

            ' An empty or omitted ParamArray skips this loop, so the result matches the unfiltered
            ' GetDataTable overload.
            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' Example: "@HQID" with value 0 adds "[HQID] = @HQID", so only rows whose HQID is
                ' 0 are returned.
                lstrWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next
            If lstrWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(lstrWhereParams.ToArray, " AND ")

            Using scmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                scmdTemp.CommandTimeout = 15
                scmdTemp.Parameters.AddRange(aspParams)

                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    Dim dt As New clsDtTax
                    sdaTemp.Fill(dt)
                    ' An empty table, rather than Nothing, is returned when no rows match, so
                    ' callers can test Rows.Count without a null check.
                    Return dt
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New System.ApplicationException("clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " & exc.Message, exc)
        End Try
    End Function

End Class
