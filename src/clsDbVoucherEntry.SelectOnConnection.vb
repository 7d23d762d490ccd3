' Reads rows of the VoucherEntry table over a SqlConnection supplied by the caller, returning a
' single typed row, a typed table or a typed dataset. Every query selects the same ten columns and
' is run through a SqlDataAdapter with a 15-second command timeout. The parameter-driven overloads
' build the WHERE clause from the parameter names themselves, so each SqlParameter both names a
' column and carries its value. The sorted overloads first pass the caller's ORDER BY text through
' CheckOrderBy. Every failure except a thread abort is rethrown as an ApplicationException that
' wraps the original exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbVoucherEntry

#Region "Single row retrieval"
    ''' <summary>
    ''' Returns the first row the unfiltered query yields, or Nothing when the table is empty. With
    ''' no ORDER BY, the server decides which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrVoucherEntry

        Dim drReturn As clsDrVoucherEntry = Nothing

        Try

            Dim strSql As String

            ' This column list is repeated verbatim in every query below, so adding or renaming a
            ' column means editing each copy to keep the typed table's columns in step.
            strSql = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], " & _
                "[DBTimeStamp], [TransactionNumber], [voucheronlineID] " & _
                "FROM [VoucherEntry]"

            Using scCommand As New SqlCommand(strSql, scConnection)
                ' Fifteen seconds, rather than the SqlCommand default of thirty, so a blocked or
                ' slow read fails sooner and surfaces through the wrapping catch below.
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtVoucherEntry As New clsDtVoucherEntry

                        ' SqlDataAdapter.Fill opens the connection if it is closed and closes it
                        ' again afterwards, but leaves an already open connection open, so callers
                        ' may pass either state.
                        sdaAdapter.Fill(dtVoucherEntry)

                        ' An empty result leaves drReturn as Nothing, and callers must test for
                        ' that instead of expecting an exception.
                        If (dtVoucherEntry.Rows.Count > 0) Then
                            drReturn = CType(dtVoucherEntry.Rows(0), clsDrVoucherEntry)
                        End If

                    End Using
                End Using
            End Using

        Catch thrException As Threading.ThreadAbortException
            ' Rethrown untouched so a thread abort is not disguised as a data error by the general
            ' catch that follows.
            Throw
        Catch exError As Exception
            ' Wraps any other failure with the method and table name while keeping the original as
            ' InnerException; this includes the ApplicationException thrown for a bad parameter
            ' name, which ends up wrapped twice.
            Throw New ApplicationException("clsDbVoucherEntry.GetDataRow: " & _
                "Error retrieving data from table ""VoucherEntry"": " & _
                exError.Message, exError)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Filters by equality on one column per parameter, combined with AND, and returns the first
    ''' matching row or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDrVoucherEntry

        Dim drReturn As clsDrVoucherEntry = Nothing

        Try

            Dim alstrWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String

            strSql = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], " & _
                "[DBTimeStamp], [TransactionNumber], [voucheronlineID] " & _
                "FROM [VoucherEntry]"

            ' Each parameter name doubles as the column name, so "@StoreID" filters on [StoreID];
            ' apart from the leading '@', names are not checked against the column list.
            For Each spParam In aspParams

                ' The '@' is required because the same name is used as the SQL placeholder;
                ' without it the generated clause would not refer to a bound parameter.
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If

                ' Trim removes '@' from both ends, so "@StoreID" produces "[StoreID] = @StoreID".
                alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                    spParam.ParameterName)

            Next

            ' With zero parameters no WHERE is added, and the query behaves like the unfiltered
            ' overload.
            If (alstrWhere.Count > 0) Then
                strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The parameters are bound under the same names used in the clause, which is what
                ' ties each value to its placeholder.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtVoucherEntry As New clsDtVoucherEntry

                        sdaAdapter.Fill(dtVoucherEntry)

                        ' Several rows may match, but only the first is returned; with no ORDER BY
                        ' the server chooses it.
                        If (dtVoucherEntry.Rows.Count > 0) Then
                            drReturn = CType(dtVoucherEntry.Rows(0), clsDrVoucherEntry)
                        End If

                    End Using
                End Using
            End Using

        Catch thrException As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataRow: " & _
                "Error retrieving data from table ""VoucherEntry"": " & _
                exError.Message, exError)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Same as the parameter overload of GetDataRow, except that string-valued parameters compare
    ''' with LIKE, so the caller supplies any % or _ wildcards inside the value.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDrVoucherEntry

        Dim drReturn As clsDrVoucherEntry = Nothing

        Try

            Dim alstrWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String

            strSql = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], " & _
                "[DBTimeStamp], [TransactionNumber], [voucheronlineID] " & _
                "FROM [VoucherEntry]"

            For Each spParam In aspParams

                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If

                ' Example: @VoucherID with value "AB%" gives "[VoucherID] LIKE @VoucherID", while
                ' @StoreID with value 3 still gives "[StoreID] = @StoreID".
                If (TypeOf spParam.Value Is String) Then
                    alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                        spParam.ParameterName)
                Else
                    alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                        spParam.ParameterName)
                End If

            Next

            If (alstrWhere.Count > 0) Then
                strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtVoucherEntry As New clsDtVoucherEntry

                        sdaAdapter.Fill(dtVoucherEntry)

                        If (dtVoucherEntry.Rows.Count > 0) Then
                            drReturn = CType(dtVoucherEntry.Rows(0), clsDrVoucherEntry)
                        End If

                    End Using
                End Using
            End Using

        Catch thrException As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataRow: " & _
                "Error retrieving data from table ""VoucherEntry"": " & _
                exError.Message, exError)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Looks up one row by [ID]; the ID is always sent as a parameter and never concatenated into
    ''' the SQL.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
     ByVal intID As Int32) As clsDrVoucherEntry

        Dim drReturn As clsDrVoucherEntry = Nothing

        Try

            Dim strSql As String

            strSql = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], " & _
                "[DBTimeStamp], [TransactionNumber], [voucheronlineID] " & _
                "FROM [VoucherEntry] " & _
                "WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as an
                ' int.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtVoucherEntry As New clsDtVoucherEntry

                        sdaAdapter.Fill(dtVoucherEntry)

                        If (dtVoucherEntry.Rows.Count > 0) Then
                            drReturn = CType(dtVoucherEntry.Rows(0), clsDrVoucherEntry)
                        End If

                    End Using
                End Using
            End Using

        Catch thrException As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataRow: " & _
                "Error retrieving data from table ""VoucherEntry"": " & _
                exError.Message, exError)
        End Try

        Return drReturn

    End Function
#End Region

#Region "Multiple row retrieval"
    ''' <summary>
    ''' Returns every row of VoucherEntry in a new typed table; an empty table yields zero rows, not
    ''' Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtVoucherEntry

        Try

            Dim strSql As String

            strSql = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], " & _
                "[DBTimeStamp], [TransactionNumber], [voucheronlineID] " & _
                "FROM [VoucherEntry]"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' The result is assigned through the function name; if Fill throws, control
                    ' goes to the catch, and the caller gets the wrapped exception instead of a
                    ' partly filled table.
                    GetDataTable = New clsDtVoucherEntry

                    sdaAdapter.Fill(GetDataTable)
                End Using
            End Using

        Catch thrException As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: " & _
                "Error retrieving data from table ""VoucherEntry"": " & _
                exError.Message, exError)
        End Try

    End Function
    ''' <summary>
    ''' Returns all rows ordered by the caller's ORDER BY text, which is inserted into the SQL
    ''' verbatim once CheckOrderBy accepts it.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection) As clsDtVoucherEntry

        Try

            Dim strSql As String

            ' Validated before the SQL is built, because this text cannot be sent as a parameter.
            CheckOrderBy(strOrderBy)

            strSql = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], " & _
                "[DBTimeStamp], [TransactionNumber], [voucheronlineID] " & _
                "FROM [VoucherEntry] " & _
                "ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataTableSort = New clsDtVoucherEntry

                    sdaAdapter.Fill(GetDataTableSort)
                End Using
            End Using

        Catch thrException As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: " & _
                "Error retrieving data from table ""VoucherEntry"": " & _
                exError.Message, exError)
        End Try

    End Function
    ''' <summary>
    ''' Table form of the equality filter: returns every row matching all parameters, or the whole
    ''' table when none are given.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucherEntry

        Try

            Dim alstrWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String

            strSql = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], " & _
                "[DBTimeStamp], [TransactionNumber], [voucheronlineID] " & _
                "FROM [VoucherEntry]"

            For Each spParam In aspParams

                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If

                ' Example: @StoreID and @VoucherID produce "WHERE [StoreID] = @StoreID AND
                ' [VoucherID] = @VoucherID".
                alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                    spParam.ParameterName)

            Next

            If (alstrWhere.Count > 0) Then
                strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataTable = New clsDtVoucherEntry

                    sdaAdapter.Fill(GetDataTable)
                End Using
            End Using

        Catch thrException As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: " & _
                "Error retrieving data from table ""VoucherEntry"": " & _
                exError.Message, exError)
        End Try

    End Function
    ''' <summary>
    ''' Combines the equality filter with validated ordering; the ORDER BY clause must come after
    ''' the WHERE clause, which is why it is appended last.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucherEntry

        Try

            Dim alstrWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String

            strSql = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], " & _
                "[DBTimeStamp], [TransactionNumber], [voucheronlineID] " & _
                "FROM [VoucherEntry]"

            For Each spParam In aspParams

                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If

                alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                    spParam.ParameterName)

            Next

            If (alstrWhere.Count > 0) Then
                strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
            End If

            ' Checked only after the WHERE clause is built, but still before any command is
            ' created, so an invalid sort never reaches the server.
            CheckOrderBy(strOrderBy)
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataTableSort = New clsDtVoucherEntry

                    sdaAdapter.Fill(GetDataTableSort)
                End Using
            End Using

        Catch thrException As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: " & _
                "Error retrieving data from table ""VoucherEntry"": " & _
                exError.Message, exError)
        End Try

    End Function
    ''' <summary>
    ''' Table form of the LIKE filter: string values use LIKE and all other values use equality,
    ''' joined with AND.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucherEntry

        Try

            Dim alstrWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String

            strSql = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], " & _
                "[DBTimeStamp], [TransactionNumber], [voucheronlineID] " & _
                "FROM [VoucherEntry]"

            For Each spParam In aspParams

                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If

                If (TypeOf spParam.Value Is String) Then
                    alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                        spParam.ParameterName)
                Else
                    alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                        spParam.ParameterName)
                End If

            Next

            If (alstrWhere.Count > 0) Then
                strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataTableLike = New clsDtVoucherEntry

                    sdaAdapter.Fill(GetDataTableLike)
                End Using
            End Using

        Catch thrException As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: " & _
                "Error retrieving data from table ""VoucherEntry"": " & _
                exError.Message, exError)
        End Try

    End Function
    ''' <summary>
    ''' LIKE filtering plus validated ordering, for example "[Date] DESC" to list matching vouchers
    ''' newest first.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucherEntry

        Try

            Dim alstrWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String

            strSql = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], " & _
                "[DBTimeStamp], [TransactionNumber], [voucheronlineID] " & _
                "FROM [VoucherEntry]"

            For Each spParam In aspParams

                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If

                If (TypeOf spParam.Value Is String) Then
                    alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                        spParam.ParameterName)
                Else
                    alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                        spParam.ParameterName)
                End If

            Next

            If (alstrWhere.Count > 0) Then
                strSql &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
            End If

            ' Same ordering rule as the other sorted overloads: validation first, then ORDER BY
            ' appended after any WHERE.
            CheckOrderBy(strOrderBy)
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataTableLikeSort = New clsDtVoucherEntry

                    sdaAdapter.Fill(GetDataTableLikeSort)
                End Using
            End Using

        Catch thrException As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: " & _
                "Error retrieving data from table ""VoucherEntry"": " & _
                exError.Message, exError)
        End Try

    End Function
    ''' <summary>
    ''' Returns the rows whose [ID] equals intID as a table, which is empty when nothing matches.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
     ByVal intID As Int32) As clsDtVoucherEntry

        Try

            Dim strSql As String

            strSql = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], " & _
                "[DBTimeStamp], [TransactionNumber], [voucheronlineID] " & _
                "FROM [VoucherEntry] " & _
                "WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataTable = New clsDtVoucherEntry

                    sdaAdapter.Fill(GetDataTable)
                End Using
            End Using

        Catch thrException As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: " & _
                "Error retrieving data from table ""VoucherEntry"": " & _
                exError.Message, exError)
        End Try

    End Function
    ''' <summary>
    ''' The ID filter and the sort are both applied; CheckOrderBy runs before the SQL string is
    ''' assembled.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Int32) As clsDtVoucherEntry

        Try

            Dim strSql As String

            CheckOrderBy(strOrderBy)

            strSql = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], " & _
                "[DBTimeStamp], [TransactionNumber], [voucheronlineID] " & _
                "FROM [VoucherEntry] " & _
                "WHERE [ID] = @ID " & _
                "ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataTableSort = New clsDtVoucherEntry

                    sdaAdapter.Fill(GetDataTableSort)
                End Using
            End Using

        Catch thrException As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: " & _
                "Error retrieving data from table ""VoucherEntry"": " & _
                exError.Message, exError)
        End Try

    End Function

    ' Accepts only column names, optionally bracketed or qualified, each with an optional ASC or DESC.
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)

        ' One sort item is a plain identifier or a bracketed name of any characters except
        ' brackets, optionally dotted, as in "VoucherEntry.[Date]", followed by an optional
        ' direction.
        Const strItem As String = "(\[[^\[\]]+\]|[A-Za-z_]\w*)(\.(\[[^\[\]]+\]|[A-Za-z_]\w*))*(\s+(ASC|DESC))?"

        ' Anchored at both ends with comma-separated repeats, so "Amount DESC, [Date]" passes
        ' while text with a semicolon, parentheses or quotes fails. If() turns Nothing into an
        ' empty string, which also fails.
        If (Not Regex.IsMatch(If(strOrderBy, ""), "^\s*" & strItem & "(\s*,\s*" & strItem & ")*\s*$", _
         RegexOptions.IgnoreCase)) Then
            ' Raised inside the caller's Try, so the caller wraps it a second time with its own
            ' method-name prefix.
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If

    End Sub
#End Region

#Region "Full type dataset retrieval (for use in batches)"
    ''' <summary>
    ''' Fills the typed dataset with every VoucherEntry row, for callers that work with whole
    ''' datasets rather than single tables.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsVoucherEntry

        Try

            Dim strSql As String

            strSql = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], " & _
                "[DBTimeStamp], [TransactionNumber], [voucheronlineID] " & _
                "FROM [VoucherEntry]"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    GetDataSet = New clsDsVoucherEntry

                    ' The table name "VoucherEntry" makes the adapter load the rows into the
                    ' dataset's table of that name instead of a default one named "Table".
                    sdaAdapter.Fill(GetDataSet, "VoucherEntry")
                End Using
            End Using

        Catch thrException As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataSet: " & _
                "Error retrieving data from table ""VoucherEntry"": " & _
                exError.Message, exError)
        End Try

    End Function

#End Region

End Class
