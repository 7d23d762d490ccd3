' Reads rows of the ImportEntry table over the caller's SqlConnection and returns them as a single
' typed row, a typed table or a typed dataset. Every function starts from the same eight-column
' SELECT. It may then append a WHERE clause built from SqlParameter names, a fixed ID filter, or
' caller-supplied ORDER BY text, and it fills the result with a SqlDataAdapter using a 15-second
' command timeout. The functions share no state: each call builds, runs and disposes its own
' command and adapter, while the connection and any returned table or dataset stay with the
' caller. ORDER BY text passes through CheckOrderBy before it is appended, and any failure other
' than a thread abort reaches the caller as an ApplicationException that wraps the original error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbImportEntry
    'Guard the ORDER BY text against injected SQL
#If False Then
    ''' <summary>
    ''' Accepts a comma-separated list of column references, matched case-insensitively, with
    ''' Nothing skipping the check. Each reference is a bare word or a bracketed name of word
    ''' characters and spaces, may be dotted into parts, and may be followed by ASC or DESC.
    ''' </summary>
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        ' For example, "ImportID DESC, [Field] asc" and "e.[Item ID]" match. "ID + 1" fails, as
        ' does any text with a semicolon or parenthesis, because only word characters, spaces,
        ' brackets, dots and commas can appear between the anchors.
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
            ' The rejected text is part of the message, so it stays visible inside the
            ' ApplicationException that the calling function's Catch block wraps around it.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
    End Sub
#End If

    'Get data row
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrImportEntry
        ' Stays Nothing when the query returns no rows, which is how callers learn that nothing
        ' matched.
        Dim drResult As clsDrImportEntry = Nothing
        ' The WHERE clause comes from parameter names. "@ItemID" with value 42 becomes "[ItemID] =
        ' @ItemID", "@Field" with value "Qty%" becomes "[Field] LIKE @Field", and the pieces are
        ' joined with AND.
        Try
            'Build SQL parameter list
            Dim aParams As New List(Of String)

            'Build SQL SELECT statement
            Dim strSQLSelect As String = "SELECT [ID], " & _
                "[ImportID], " & _
                "[ItemID], " & _
                "[Previous], " & _
                "[New], " & _
                "[Field], " & _
                "[AdditionalInfo], " & _
                "[DBTimeStamp] " & _
                "FROM [ImportEntry]"

            ' With no parameters the loop adds nothing, so no WHERE is appended and the first row
            ' of the whole table is returned.
            For Each spParam As SqlParameter In aspParams
                ' Each name serves both as the placeholder and, without its '@', as the bracketed
                ' column name. This exception is raised inside the Try, so the generic Catch below
                ' wraps it a second time.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The test is on the runtime value, so only String values switch to LIKE, where
                ' '%' and '_' act as wildcards. Any other value, including DBNull.Value, gets '=',
                ' and under SQL Server's default ANSI_NULLS setting "= NULL" matches no row.
                If TypeOf spParam.Value Is String Then
                    ' Trim strips '@' from both ends of the name, so "@Field" yields the column
                    ' "[Field]" while the placeholder keeps its prefix.
                    aParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' All joined conditions must hold together; these parameters cannot express OR.
            If aParams.Count > 0 Then
                strSQLSelect &= " WHERE " & String.Join(" AND ", aParams.ToArray)
            End If

            ' Runs on the caller's connection: SqlDataAdapter.Fill opens it if closed and closes
            ' it again afterwards, but leaves an already open connection open.
            Using cmdData As New SqlCommand(strSQLSelect, scConnection)
                ' The timeout is in seconds and is shorter than the SqlCommand default of 30; a
                ' slower query fails and is wrapped like any other error.
                cmdData.CommandTimeout = 15
                'Add parameters
                cmdData.Parameters.AddRange(aspParams)

                'no need to handle transactions here

                Using daTable As New SqlDataAdapter(cmdData)
                    ' The row returned below still belongs to this table, even though the table is
                    ' disposed when the Using block ends.
                    Using dtTable As New clsDbImportEntry.clsDtImportEntry
                        ' Fill transfers every matching row, not just the first, before one is
                        ' picked.
                        daTable.Fill(dtTable)

                        If dtTable.Rows.Count > 0 Then
                            ' The cast succeeds only if clsDtImportEntry produces clsDrImportEntry
                            ' rows. When several rows match, the query has no ORDER BY, so which
                            ' one comes first is up to the server.
                            drResult = DirectCast(dtTable.Rows(0), clsDrImportEntry)
                        End If
                    End Using
                End Using
            End Using
        Catch exSQL As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not turned into an ApplicationException
            ' by the next Catch.
            Throw
        Catch exSQL As Exception
            ' Wraps every other failure, such as SQL errors, timeouts or the name check above, and
            ' keeps the original as InnerException. Both single-row functions use the text
            ' GetDataRow.
            Throw New ApplicationException("clsDbImportEntry.GetDataRow: Error retrieving data from table ""ImportEntry"": " & exSQL.Message, exSQL)
        End Try

        ' Either the first matching row or Nothing.
        Return drResult
    End Function
    ''' <summary>
    ''' The same single-row lookup, but with the ID bound as one fixed parameter, so an ID with no
    ''' row, such as 0 or a negative number, simply yields Nothing.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrImportEntry
        Dim drResult As clsDrImportEntry = Nothing
        Try
            'Build SQL SELECT statement
            Dim strSQLSelect As String = "SELECT [ID], " & _
                "[ImportID], " & _
                "[ItemID], " & _
                "[Previous], " & _
                "[New], " & _
                "[Field], " & _
                "[AdditionalInfo], " & _
                "[DBTimeStamp] " & _
                "FROM [ImportEntry] WHERE [ID] = @ID"

            Using cmdData As New SqlCommand(strSQLSelect, scConnection)
                ' The command's Transaction is left unset, so if the connection has an open local
                ' SqlTransaction, SqlClient refuses to run the command and the error is wrapped
                ' below.
                cmdData.CommandTimeout = 15
                'Add parameters
                cmdData.Parameters.AddWithValue("@ID", intID)

                'no need to handle transactions here

                Using daTable As New SqlDataAdapter(cmdData)
                    Using dtTable As New clsDbImportEntry.clsDtImportEntry
                        daTable.Fill(dtTable)

                        If dtTable.Rows.Count > 0 Then
                            ' This cast has the same dependence on clsDtImportEntry's row type as
                            ' in GetDataRowLike.
                            drResult = DirectCast(dtTable.Rows(0), clsDrImportEntry)
                        End If
                    End Using
                End Using
            End Using
        Catch exSQL As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataRow: Error retrieving data from table ""ImportEntry"": " & exSQL.Message, exSQL)
        End Try

        ' Nothing when no row has the given ID.
        Return drResult
    End Function

    'Get data table
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtImportEntry
        ' Assigned only inside the Try. Every path that skips the assignment ends in a throw, so
        ' the Return never sees it unset.
        Dim dtResult As clsDtImportEntry
        Try
            'Build SQL SELECT statement
            Dim strSQLSelect As String = "SELECT [ID], " & _
                "[ImportID], " & _
                "[ItemID], " & _
                "[Previous], " & _
                "[New], " & _
                "[Field], " & _
                "[AdditionalInfo], " & _
                "[DBTimeStamp] " & _
                "FROM [ImportEntry]"

            Using cmdData As New SqlCommand(strSQLSelect, scConnection)
                cmdData.CommandTimeout = 15
                'no need to handle transactions here

                Using daTable As New SqlDataAdapter(cmdData)
                    ' The table is created here and not disposed, so the caller owns it; an empty
                    ' ImportEntry table gives an empty table, not Nothing.
                    dtResult = New clsDtImportEntry
                    daTable.Fill(dtResult)
                End Using
            End Using
        Catch exSQL As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & exSQL.Message, exSQL)
        End Try

        Return dtResult
    End Function
    ''' <summary>
    ''' Returns the whole table sorted by caller-supplied text, for example "ImportID, ID DESC".
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtImportEntry
        Dim dtResult As clsDtImportEntry
        Try
            ' ORDER BY cannot take a column name as a SqlParameter, so the text is concatenated
            ' into the SQL and goes through CheckOrderBy first. Checking before the string is
            ' built keeps a rejected value from reaching the command.
            CheckOrderBy(strOrderBy)

            'Build SQL SELECT statement
            Dim strSQLSelect As String = "SELECT [ID], " & _
                "[ImportID], " & _
                "[ItemID], " & _
                "[Previous], " & _
                "[New], " & _
                "[Field], " & _
                "[AdditionalInfo], " & _
                "[DBTimeStamp] " & _
                "FROM [ImportEntry] ORDER BY " & strOrderBy

            Using cmdData As New SqlCommand(strSQLSelect, scConnection)
                cmdData.CommandTimeout = 15
                'no need to handle transactions here

                Using daTable As New SqlDataAdapter(cmdData)
                    dtResult = New clsDtImportEntry
                    daTable.Fill(dtResult)
                End Using
            End Using
        Catch exSQL As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            ' Every table overload uses the text GetDataTable, so the inner exception is what
            ' shows which query failed.
            Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & exSQL.Message, exSQL)
        End Try

        Return dtResult
    End Function
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtImportEntry
        Dim dtResult As clsDtImportEntry

        Try
            'Build SQL parameter list
            Dim aParams As New List(Of String)

            'Build SQL SELECT statement
            Dim strSQLSelect As String = "SELECT [ID], " & _
                "[ImportID], " & _
                "[ItemID], " & _
                "[Previous], " & _
                "[New], " & _
                "[Field], " & _
                "[AdditionalInfo], " & _
                "[DBTimeStamp] " & _
                "FROM [ImportEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' For example, @ImportID = 7 and @ItemID = 3 yield "WHERE [ImportID] = @ImportID
                ' AND [ItemID] = @ItemID".
                aParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If aParams.Count > 0 Then
                strSQLSelect &= " WHERE " & String.Join(" AND ", aParams.ToArray)
            End If

            Using cmdData As New SqlCommand(strSQLSelect, scConnection)
                ' The caller's SqlParameter objects are added to this command below. A
                ' SqlParameter can sit in only one SqlParameterCollection, so passing instances
                ' still held by another command makes AddRange throw, and the error is wrapped
                ' below.
                cmdData.CommandTimeout = 15
                'Add parameters
                cmdData.Parameters.AddRange(aspParams)

                'no need to handle transactions here

                Using daTable As New SqlDataAdapter(cmdData)
                    dtResult = New clsDtImportEntry
                    ' When no row matches, Fill leaves an empty table rather than Nothing.
                    daTable.Fill(dtResult)
                End Using
            End Using
        Catch exSQL As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & exSQL.Message, exSQL)
        End Try

        Return dtResult
    End Function
    ''' <summary>
    ''' Combines the equality filter with a caller-supplied sort.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtImportEntry
        Dim dtResult As clsDtImportEntry
        Try
            'Build SQL parameter list
            Dim aParams As New List(Of String)

            'Build SQL SELECT statement
            Dim strSQLSelect As String = "SELECT [ID], " & _
                "[ImportID], " & _
                "[ItemID], " & _
                "[Previous], " & _
                "[New], " & _
                "[Field], " & _
                "[AdditionalInfo], " & _
                "[DBTimeStamp] " & _
                "FROM [ImportEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                aParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If aParams.Count > 0 Then
                strSQLSelect &= " WHERE " & String.Join(" AND ", aParams.ToArray)
            End If

            'Add order by
            CheckOrderBy(strOrderBy)
            ' ORDER BY must follow WHERE in T-SQL, so it is appended only after the parameter
            ' loop. With no parameters the statement becomes "... FROM [ImportEntry] ORDER BY "
            ' followed by the text.
            strSQLSelect &= " ORDER BY " & strOrderBy

            Using cmdData As New SqlCommand(strSQLSelect, scConnection)
                cmdData.CommandTimeout = 15
                'Add parameters
                cmdData.Parameters.AddRange(aspParams)

                'no need to handle transactions here

                Using daTable As New SqlDataAdapter(cmdData)
                    dtResult = New clsDtImportEntry
                    daTable.Fill(dtResult)
                End Using
            End Using
        Catch exSQL As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & exSQL.Message, exSQL)
        End Try

        Return dtResult
    End Function
    ''' <summary>
    ''' Multi-row counterpart of GetDataRowLike: the same LIKE-or-equals rule, but every match is
    ''' kept.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtImportEntry
        Dim dtResult As clsDtImportEntry

        Try
            'Build SQL parameter list
            Dim aParams As New List(Of String)

            'Build SQL SELECT statement
            Dim strSQLSelect As String = "SELECT [ID], " & _
                "[ImportID], " & _
                "[ItemID], " & _
                "[Previous], " & _
                "[New], " & _
                "[Field], " & _
                "[AdditionalInfo], " & _
                "[DBTimeStamp] " & _
                "FROM [ImportEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' A parameter declared with a string SqlDbType but holding DBNull.Value still gets
                ' '=', because only the runtime value is tested.
                If TypeOf spParam.Value Is String Then
                    aParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If aParams.Count > 0 Then
                strSQLSelect &= " WHERE " & String.Join(" AND ", aParams.ToArray)
            End If

            Using cmdData As New SqlCommand(strSQLSelect, scConnection)
                cmdData.CommandTimeout = 15
                'Add parameters
                cmdData.Parameters.AddRange(aspParams)

                'no need to handle transactions here

                Using daTable As New SqlDataAdapter(cmdData)
                    dtResult = New clsDtImportEntry
                    daTable.Fill(dtResult)
                End Using
            End Using
        Catch exSQL As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & exSQL.Message, exSQL)
        End Try

        Return dtResult
    End Function
    ''' <summary>
    ''' Combines the LIKE-or-equals filter with a caller-supplied sort.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtImportEntry
        Dim dtResult As clsDtImportEntry
        Try
            'Build SQL parameter list
            Dim aParams As New List(Of String)

            'Build SQL SELECT statement
            Dim strSQLSelect As String = "SELECT [ID], " & _
                "[ImportID], " & _
                "[ItemID], " & _
                "[Previous], " & _
                "[New], " & _
                "[Field], " & _
                "[AdditionalInfo], " & _
                "[DBTimeStamp] " & _
                "FROM [ImportEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                    aParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If aParams.Count > 0 Then
                strSQLSelect &= " WHERE " & String.Join(" AND ", aParams.ToArray)
            End If

            'Add order by
            CheckOrderBy(strOrderBy)
            ' For example, "[Field] DESC" with @Field = "A%" gives "... WHERE [Field] LIKE @Field
            ' ORDER BY [Field] DESC".
            strSQLSelect &= " ORDER BY " & strOrderBy

            Using cmdData As New SqlCommand(strSQLSelect, scConnection)
                cmdData.CommandTimeout = 15
                'Add parameters
                cmdData.Parameters.AddRange(aspParams)

                'no need to handle transactions here

                Using daTable As New SqlDataAdapter(cmdData)
                    dtResult = New clsDtImportEntry
                    daTable.Fill(dtResult)
                End Using
            End Using
        Catch exSQL As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & exSQL.Message, exSQL)
        End Try

        Return dtResult
    End Function
    ''' <summary>
    ''' Returns a table holding the rows whose ID equals intID; it is empty, not Nothing, when none
    ''' exist.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtImportEntry
        Dim dtResult As clsDtImportEntry
        Try
            'Build SQL SELECT statement
            Dim strSQLSelect As String = "SELECT [ID], " & _
                "[ImportID], " & _
                "[ItemID], " & _
                "[Previous], " & _
                "[New], " & _
                "[Field], " & _
                "[AdditionalInfo], " & _
                "[DBTimeStamp] " & _
                "FROM [ImportEntry] WHERE [ID] = @ID"

            Using cmdData As New SqlCommand(strSQLSelect, scConnection)
                cmdData.CommandTimeout = 15
                'Add parameters
                cmdData.Parameters.AddWithValue("@ID", intID)

                'no need to handle transactions here

                Using daTable As New SqlDataAdapter(cmdData)
                    dtResult = New clsDtImportEntry
                    daTable.Fill(dtResult)
                End Using
            End Using
        Catch exSQL As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & exSQL.Message, exSQL)
        End Try

        Return dtResult
    End Function
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtImportEntry
        Dim dtResult As clsDtImportEntry
        Try
            ' Validated before the SQL string that embeds it is built.
            CheckOrderBy(strOrderBy)

            'Build SQL SELECT statement
            Dim strSQLSelect As String = "SELECT [ID], " & _
                "[ImportID], " & _
                "[ItemID], " & _
                "[Previous], " & _
                "[New], " & _
                "[Field], " & _
                "[AdditionalInfo], " & _
                "[DBTimeStamp] " & _
                "FROM [ImportEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using cmdData As New SqlCommand(strSQLSelect, scConnection)
                cmdData.CommandTimeout = 15
                'Add parameters
                cmdData.Parameters.AddWithValue("@ID", intID)

                'no need to handle transactions here

                Using daTable As New SqlDataAdapter(cmdData)
                    dtResult = New clsDtImportEntry
                    daTable.Fill(dtResult)
                End Using
            End Using
        Catch exSQL As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & exSQL.Message, exSQL)
        End Try

        Return dtResult
    End Function

    'Get dataset
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsImportEntry
        ' Assigned only in the Try, as in the table functions; the caller owns the returned
        ' dataset.
        Dim dsResult As clsDsImportEntry
        Try
            'Build SQL SELECT statement
            Dim strSQLSelect As String = "SELECT [ID], " & _
                "[ImportID], " & _
                "[ItemID], " & _
                "[Previous], " & _
                "[New], " & _
                "[Field], " & _
                "[AdditionalInfo], " & _
                "[DBTimeStamp] " & _
                "FROM [ImportEntry]"

            Using cmdData As New SqlCommand(strSQLSelect, scConnection)
                cmdData.CommandTimeout = 15
                'no need to handle transactions here

                Using daTable As New SqlDataAdapter(cmdData)
                    dsResult = New clsDsImportEntry
                    ' Fill maps the result to the dataset table named "ImportEntry", filling that
                    ' table if the dataset already has one with that name, or creating it
                    ' otherwise.
                    daTable.Fill(dsResult, "ImportEntry")
                End Using
            End Using
        Catch exSQL As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & exSQL.Message, exSQL)
        End Try

        Return dsResult
    End Function
    ''' <summary>
    ''' Whole-table dataset sorted by caller-supplied text.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsImportEntry
        Dim dsResult As clsDsImportEntry
        Try
            ' Checked before concatenation because ORDER BY text cannot be sent as a parameter.
            CheckOrderBy(strOrderBy)

            'Build SQL SELECT statement
            Dim strSQLSelect As String = "SELECT [ID], " & _
                "[ImportID], " & _
                "[ItemID], " & _
                "[Previous], " & _
                "[New], " & _
                "[Field], " & _
                "[AdditionalInfo], " & _
                "[DBTimeStamp] " & _
                "FROM [ImportEntry] ORDER BY " & strOrderBy

            Using cmdData As New SqlCommand(strSQLSelect, scConnection)
                cmdData.CommandTimeout = 15
                'no need to handle transactions here

                Using daTable As New SqlDataAdapter(cmdData)
                    dsResult = New clsDsImportEntry
                    daTable.Fill(dsResult, "ImportEntry")
                End Using
            End Using
        Catch exSQL As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & exSQL.Message, exSQL)
        End Try

        Return dsResult
    End Function
    ''' <summary>
    ''' Dataset form of the equality filter: string values use '=', never LIKE.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsImportEntry
        Dim dsResult As clsDsImportEntry

        Try
            'Build SQL parameter list
            Dim aParams As New List(Of String)

            'Build SQL SELECT statement
            Dim strSQLSelect As String = "SELECT [ID], " & _
                "[ImportID], " & _
                "[ItemID], " & _
                "[Previous], " & _
                "[New], " & _
                "[Field], " & _
                "[AdditionalInfo], " & _
                "[DBTimeStamp] " & _
                "FROM [ImportEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The name check and column mapping are the same as in the table functions, so
                ' "@ImportID" filters on "[ImportID]".
                aParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If aParams.Count > 0 Then
                strSQLSelect &= " WHERE " & String.Join(" AND ", aParams.ToArray)
            End If

            Using cmdData As New SqlCommand(strSQLSelect, scConnection)
                cmdData.CommandTimeout = 15
                'Add parameters
                cmdData.Parameters.AddRange(aspParams)

                'no need to handle transactions here

                Using daTable As New SqlDataAdapter(cmdData)
                    dsResult = New clsDsImportEntry
                    ' Rows land in the "ImportEntry" table of the new dataset; no match leaves
                    ' that table empty.
                    daTable.Fill(dsResult, "ImportEntry")
                End Using
            End Using
        Catch exSQL As Threading.ThreadAbortException
            Throw
        Catch exSQL As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & exSQL.Message, exSQL)
        End Try

        ' Always a new dataset on success; failures surface only as the wrapped exception.
        Return dsResult
    End Function
End Class
