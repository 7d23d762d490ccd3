' Reads rows from the PriceRounding table with ADO.NET and returns them either as one
' clsDrPriceRounding row or as a whole clsDtPriceRounding table. Every method selects the same
' nine columns, opens its own connection from modDeclarations.Settings.RmsConnectionString, runs
' one command with a 15-second timeout, and fills a fresh typed table through a SqlDataAdapter.
' The overloads differ only in how they build the WHERE and ORDER BY text: no filter, an ID
' filter, column filters built from parameter names joined with AND (equality or LIKE), and an
' optional caller-supplied sort that is checked against a pattern first. Any failure other than a
' thread abort is rethrown as an ApplicationException that names the method and table and keeps
' the original as its inner exception.
Partial Friend NotInheritable Class clsDbPriceRounding


    ''' <summary>
    ''' Unfiltered single-row read: it fills a table with every row and keeps only the first one, or
    ''' returns Nothing when the table is empty. With no ORDER BY, SQL Server does not guarantee row
    ''' order, so when there are several rows the server decides which one comes back.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrPriceRounding
        Dim drToReturn As clsDrPriceRounding = Nothing
        Dim sSQL As String
        sSQL = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"

        Try
            Using cnMain As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnMain.Open()
                Using cmMain As New SqlClient.SqlCommand(sSQL, cnMain)
                    ' The timeout is in seconds. A query that runs longer raises a SqlException,
                    ' which the general Catch below wraps.
                    cmMain.CommandTimeout = 15
                    Using daMain As New SqlClient.SqlDataAdapter(cmMain)
                        Using dtMain As New clsDtPriceRounding
                            daMain.Fill(dtMain)
                            ' Rows(0) is read only after this count check, so an empty result
                            ' returns Nothing instead of throwing an index error.
                            If dtMain.Rows.Count > 0 Then
                                drToReturn = dtMain.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                cnMain.Close()
            End Using
            Return drToReturn
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so it is not wrapped in ApplicationException
            ' like every other error.
            Throw
        Catch ex As Exception
            ' The message names this method and table and adds the inner message. The original
            ' exception is kept as InnerException for the full stack and error details.
            Throw New ApplicationException("clsDbPriceRounding.GetDataRow: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Single-row read filtered by column values. Each parameter's name, minus the '@', is used as
    ''' the column name, so callers must name parameters after PriceRounding columns.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrPriceRounding
        Dim drToReturn As clsDrPriceRounding = Nothing
        Dim slParams As New List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim sSQL As String
        sSQL = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
        For Each spParam In aspParams
            ' The check runs before any connection is opened, so one badly named parameter aborts
            ' the whole call with an unwrapped ApplicationException, because this happens outside
            ' the Try.
            If Not spParam.ParameterName.StartsWith("@") Then
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            Else
                ' Example: parameters @HQID and @PriceFrom produce "[HQID] = @HQID" and
                ' "[PriceFrom] = @PriceFrom". Trim removes '@' from both ends of the name, so only
                ' the bracketed column part loses the sign, while the placeholder keeps it.
                slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
        Next
        ' With the two parameters above, the result is " WHERE [HQID] = @HQID AND [PriceFrom] =
        ' @PriceFrom". An empty ParamArray adds no WHERE, so the call behaves like the
        ' parameterless overload.
        If slParams.Count > 0 Then sSQL &= " WHERE " & Join(slParams.ToArray, " AND ")

        Try
            Using cnMain As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnMain.Open()
                Using cmMain As New SqlClient.SqlCommand(sSQL, cnMain)
                    cmMain.CommandTimeout = 15
                    ' The same SqlParameter objects are attached to the command. Their names must
                    ' match the placeholders written into the WHERE text above.
                    cmMain.Parameters.AddRange(aspParams)
                    Using daMain As New SqlClient.SqlDataAdapter(cmMain)
                        Using dtMain As New clsDtPriceRounding
                            daMain.Fill(dtMain)
                            If dtMain.Rows.Count > 0 Then
                                drToReturn = dtMain.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                cnMain.Close()
            End Using
            Return drToReturn
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataRow: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same as the filtered GetDataRow, except that String values are compared with LIKE. Callers
    ''' can therefore put SQL wildcards (% and _) in the value to match a pattern and get the first
    ''' matching row.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrPriceRounding
        Dim drToReturn As clsDrPriceRounding = Nothing
        Dim slParams As New List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim sSQL As String
        sSQL = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
        For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            Else
                ' The type test looks at Value, not at DbType. A String value such as "A%"
                ' produces "[Col] LIKE @Col". Any other value, including Nothing or DBNull.Value,
                ' takes the equality branch.
                If TypeOf spParam.Value Is String Then
                    slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            End If
        Next
        ' Conditions of both kinds are joined with AND, so every filter must match for a row to
        ' qualify.
        If slParams.Count > 0 Then sSQL &= " WHERE " & Join(slParams.ToArray, " AND ")

        Try
            Using cnMain As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnMain.Open()
                Using cmMain As New SqlClient.SqlCommand(sSQL, cnMain)
                    cmMain.CommandTimeout = 15
                    cmMain.Parameters.AddRange(aspParams)
                    Using daMain As New SqlClient.SqlDataAdapter(cmMain)
                        Using dtMain As New clsDtPriceRounding
                            daMain.Fill(dtMain)
                            If dtMain.Rows.Count > 0 Then
                                drToReturn = dtMain.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                cnMain.Close()
            End Using
            Return drToReturn
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataRow: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Single-row read by primary-key value. The ID is passed as a parameter, not concatenated into
    ''' the SQL. The method returns Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrPriceRounding
        Dim drToReturn As clsDrPriceRounding = Nothing
        Dim sSQL As String
        sSQL = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding] WHERE [ID] = @ID"

        Try
            Using cnMain As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnMain.Open()
                Using cmMain As New SqlClient.SqlCommand(sSQL, cnMain)
                    cmMain.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    cmMain.Parameters.AddWithValue("@ID", intID)
                    Using daMain As New SqlClient.SqlDataAdapter(cmMain)
                        Using dtMain As New clsDtPriceRounding
                            daMain.Fill(dtMain)
                            If dtMain.Rows.Count > 0 Then
                                ' Only the first row is kept if more than one row has this ID.
                                drToReturn = dtMain.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                cnMain.Close()
            End Using
            Return drToReturn
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataRow: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns every row in PriceRounding. When the table has no rows, the result is an empty
    ''' clsDtPriceRounding, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtPriceRounding
        Dim dtToReturn As clsDtPriceRounding
        Dim sSQL As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"

        Try
            Using cnMain As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnMain.Open()
                Using cmMain As New SqlClient.SqlCommand(sSQL, cnMain)
                    cmMain.CommandTimeout = 15
                    Using daMain As New SqlClient.SqlDataAdapter(cmMain)
                        ' The table is created inside the adapter's Using block but is not
                        ' disposed here. The caller receives it filled and owns it.
                        dtToReturn = New clsDtPriceRounding
                        daMain.Fill(dtToReturn)
                    End Using
                End Using
                cnMain.Close()
            End Using
            Return dtToReturn
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns every row ordered by the caller's ORDER BY text. That text is concatenated into the
    ''' SQL, not parameterised, so the pattern check below decides what is accepted.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtPriceRounding
        Dim dtToReturn As clsDtPriceRounding
        ' The string is built before validation, but nothing runs until the check inside the Try
        ' has passed.
        Dim sSQL As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding] ORDER BY " & strOrderBy

        Try
            ' The pattern accepts one or more comma-separated column names, bare or in brackets,
            ' optionally dot-qualified, each optionally followed by ASC or DESC, in any letter
            ' case. For example, "PriceFrom, [PriceTo] DESC" passes, while "PriceFrom(1)" or an
            ' empty string fails. Because the check is inside the Try, a rejected value or Nothing
            ' (which makes IsMatch throw) reaches the caller wrapped in the GetDataTable
            ' ApplicationException.
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            Using cnMain As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnMain.Open()
                Using cmMain As New SqlClient.SqlCommand(sSQL, cnMain)
                    cmMain.CommandTimeout = 15
                    Using daMain As New SqlClient.SqlDataAdapter(cmMain)
                        dtToReturn = New clsDtPriceRounding
                        daMain.Fill(dtToReturn)
                    End Using
                End Using
                cnMain.Close()
            End Using
            Return dtToReturn
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns all rows matching every equality filter built from the parameter names. With no
    ''' parameters it returns the whole table, just as the parameterless overload does.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPriceRounding
        Dim dtToReturn As clsDtPriceRounding
        Dim slParams As New List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim sSQL As String
        sSQL = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
        For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            Else
                ' Example: a single parameter @UseEndsInRule adds "[UseEndsInRule] =
                ' @UseEndsInRule" to the list.
                slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
        Next
        If slParams.Count > 0 Then sSQL &= " WHERE " & Join(slParams.ToArray, " AND ")

        Try
            Using cnMain As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnMain.Open()
                Using cmMain As New SqlClient.SqlCommand(sSQL, cnMain)
                    cmMain.CommandTimeout = 15
                    cmMain.Parameters.AddRange(aspParams)
                    Using daMain As New SqlClient.SqlDataAdapter(cmMain)
                        dtToReturn = New clsDtPriceRounding
                        ' A filter that matches nothing leaves the table empty but still returns
                        ' it.
                        daMain.Fill(dtToReturn)
                    End Using
                End Using
                cnMain.Close()
            End Using
            Return dtToReturn
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines equality filters with a validated sort. The WHERE clause must come before ORDER BY
    ''' in the SQL, so the sort text is appended last.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPriceRounding
        Dim dtToReturn As clsDtPriceRounding
        Dim slParams As New List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim sSQL As String
        sSQL = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
        For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
                ' This name check runs outside the Try, so its exception is not wrapped. The ORDER
                ' BY check, by contrast, runs inside the Try and is wrapped.
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            Else
                slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
        Next
        If slParams.Count > 0 Then sSQL &= " WHERE " & Join(slParams.ToArray, " AND ")
        ' Example: strOrderBy "PriceFrom" with parameter @HQID gives "... WHERE [HQID] = @HQID
        ' ORDER BY PriceFrom".
        sSQL &= " ORDER BY " & strOrderBy

        Try
            ' The same column-list pattern as the single-argument GetDataTableSort. It is checked
            ' before the connection opens, so an invalid sort never reaches the server.
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            Using cnMain As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnMain.Open()
                Using cmMain As New SqlClient.SqlCommand(sSQL, cnMain)
                    cmMain.CommandTimeout = 15
                    cmMain.Parameters.AddRange(aspParams)
                    Using daMain As New SqlClient.SqlDataAdapter(cmMain)
                        dtToReturn = New clsDtPriceRounding
                        daMain.Fill(dtToReturn)
                    End Using
                End Using
                cnMain.Close()
            End Using
            Return dtToReturn
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Table version of GetDataRowLike: String values become LIKE conditions and all other values
    ''' become equality, all joined with AND. Every matching row is returned, not just the first.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPriceRounding
        Dim dtToReturn As clsDtPriceRounding
        Dim slParams As New List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim sSQL As String
        sSQL = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
        For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            Else
                If TypeOf spParam.Value Is String Then
                    ' LIKE on a value with no wildcard matches the same rows as equality in most
                    ' cases, so plain strings still work as exact filters.
                    slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            End If
        Next
        ' With no parameters, no WHERE is added and the whole table comes back.
        If slParams.Count > 0 Then sSQL &= " WHERE " & Join(slParams.ToArray, " AND ")

        Try
            Using cnMain As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnMain.Open()
                Using cmMain As New SqlClient.SqlCommand(sSQL, cnMain)
                    cmMain.CommandTimeout = 15
                    cmMain.Parameters.AddRange(aspParams)
                    Using daMain As New SqlClient.SqlDataAdapter(cmMain)
                        dtToReturn = New clsDtPriceRounding
                        daMain.Fill(dtToReturn)
                    End Using
                End Using
                cnMain.Close()
            End Using
            Return dtToReturn
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' LIKE/equality filtering plus a validated ORDER BY. The parameters and sort text follow the
    ''' same rules as GetDataTableLike and GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPriceRounding
        Dim dtToReturn As clsDtPriceRounding
        Dim slParams As New List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim sSQL As String
        sSQL = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
        For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            Else
                If TypeOf spParam.Value Is String Then
                    ' The choice between LIKE and equality is made per parameter, so one call can
                    ' mix both. For example, a String @EndsIn and a numeric @HQID give "[EndsIn]
                    ' LIKE @EndsIn AND [HQID] = @HQID".
                    slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            End If
        Next
        If slParams.Count > 0 Then sSQL &= " WHERE " & Join(slParams.ToArray, " AND ")
        ' The ORDER BY is appended after the WHERE clause. It is validated just below, before any
        ' database call.
        sSQL &= " ORDER BY " & strOrderBy

        Try
            ' This applies the same pattern as the other sort methods. Expressions, function
            ' calls, or anything after a semicolon is rejected with an ApplicationException.
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            Using cnMain As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnMain.Open()
                Using cmMain As New SqlClient.SqlCommand(sSQL, cnMain)
                    cmMain.CommandTimeout = 15
                    cmMain.Parameters.AddRange(aspParams)
                    Using daMain As New SqlClient.SqlDataAdapter(cmMain)
                        dtToReturn = New clsDtPriceRounding
                        daMain.Fill(dtToReturn)
                    End Using
                End Using
                cnMain.Close()
            End Using
            Return dtToReturn
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Table version of the ID lookup. It returns an empty table, not Nothing, when no row has that
    ''' ID, and every matching row otherwise.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtPriceRounding
        Dim dtToReturn As clsDtPriceRounding
        Dim sSQL As String
        sSQL = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding] WHERE [ID] = @ID"

        Try
            Using cnMain As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnMain.Open()
                Using cmMain As New SqlClient.SqlCommand(sSQL, cnMain)
                    cmMain.CommandTimeout = 15
                    ' @ID is sent as an int parameter, matching the placeholder in the WHERE text.
                    cmMain.Parameters.AddWithValue("@ID", intID)
                    Using daMain As New SqlClient.SqlDataAdapter(cmMain)
                        dtToReturn = New clsDtPriceRounding
                        daMain.Fill(dtToReturn)
                    End Using
                End Using
                cnMain.Close()
            End Using
            Return dtToReturn
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & ex.Message, ex)
        End Try

    End Function

End Class
