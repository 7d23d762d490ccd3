' Reads rows of the TouchScreenKeyboard table from the database named by
' modDeclarations.Settings.RmsConnectionString and returns them as a single
' clsDrTouchScreenKeyboard row, a clsDtTouchScreenKeyboard table or a clsDsTouchScreenKeyboard
' data set. Each getter builds its own SELECT over the same four columns, opens a fresh
' connection, fills a new container through a SqlDataAdapter and releases the command, adapter and
' connection before returning, so calls share no connection or command state. Filters come either
' from an integer ID or from caller-built SqlParameters whose names, minus the '@', become column
' names joined with AND; the Like variants use LIKE for string values. Sort variants splice
' caller-supplied ORDER BY text into the statement after CheckOrderBy has run. Every failure other
' than a thread abort is rethrown as an ApplicationException that carries the original exception
' as InnerException.
Partial Friend NotInheritable Class clsDbTouchScreenKeyboard

#Region "Public Shared Functions - Database Getters"
    ''' <summary>
    ''' Returns the first row matching all the given parameters, or Nothing when nothing matches.
    ''' With no parameters there is no WHERE clause, so the first row of the whole table comes back.
    ''' No ORDER BY is added, so which of several matching rows counts as first is up to the server.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDrTouchScreenKeyboard
        Dim drRow As clsDrTouchScreenKeyboard = Nothing
        Try
            ' Collects one condition per parameter. The conditions are AND-ed below, so a row must
            ' satisfy every one of them.
            Dim lstWhere As New List(Of String)
            ' The column list is fixed, and any WHERE clause is appended to this text below.
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[Name], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [TouchScreenKeyboard]"

            For Each sqlParam As SqlClient.SqlParameter In aspParams
                ' The column name is derived from the parameter name, so a name without the
                ' leading '@' is rejected before any SQL is sent.
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' String values are matched with LIKE, so the caller puts wildcards in the value.
                ' For example, @Name = "Num%" gives [Name] LIKE @Name and matches names that start
                ' with Num. Any non-String value, such as an Integer ID, uses =.
                If TypeOf sqlParam.Value Is String Then
                    ' Trim("@"c) strips '@' from both ends of the name, so "@Name" yields the
                    ' column [Name]. Only the name enters the SQL text; the value travels as a
                    ' parameter.
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If
            Next
            ' With an empty ParamArray no WHERE is appended. For example, @ID = 3 and @Name = "K%"
            ' give WHERE [ID] = @ID AND [Name] LIKE @Name.
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            ' Opens a new connection on every call. The nested Using blocks dispose the command,
            ' adapter and connection even when Fill throws.
            Using SqlConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, SqlConnection)
                    ' Allows fifteen seconds instead of SqlCommand's default of 30 before a slow
                    ' query raises a timeout, which the Catch below wraps.
                    SqlCommand.CommandTimeout = 15
                    ' Attaches the caller's own SqlParameter objects, so their names must match
                    ' the placeholders written into the WHERE text above.
                    SqlCommand.Parameters.AddRange(aspParams)
                    Using da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SqlCommand)
                        ' The cast below relies on this typed table producing
                        ' clsDrTouchScreenKeyboard rows.
                        Using dt As New clsDtTouchScreenKeyboard
                            ' The connection is already open, so Fill leaves it open for the
                            ' explicit Close below.
                            da.Fill(dt)
                            ' Keeps only the first row. drRow stays Nothing when Fill returned no
                            ' rows.
                            If dt.Rows.Count > 0 Then drRow = DirectCast(dt.Rows(0), clsDrTouchScreenKeyboard)
                        End Using
                    End Using
                End Using
                ' Closes the connection explicitly on the success path; disposal at End Using also
                ' closes it when an exception is thrown.
                SqlConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            ' Rethrows a thread abort unchanged, so callers see it as a ThreadAbortException
            ' instead of a wrapped ApplicationException.
            Throw
        Catch ex As Exception
            ' Wraps every other failure with the table name, including the missing-'@'
            ' ApplicationException thrown inside this Try. The original exception stays available
            ' as InnerException.
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataRow: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        ' Nothing here means no row matched; every error leaves the method through the Catch
        ' instead.
        Return drRow
    End Function
    ''' <summary>
    ''' Looks up a row by ID and returns Nothing when no row has that ID. If several rows shared the
    ''' ID, only the first would be returned.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrTouchScreenKeyboard
        Dim drRow As clsDrTouchScreenKeyboard = Nothing
        Try
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[Name], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [TouchScreenKeyboard] " & _
                "WHERE [ID] = @ID"
            Using SqlConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    ' AddWithValue infers SqlDbType.Int from the Integer argument. The ID is sent
                    ' as a parameter and is never concatenated into the SQL.
                    SqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SqlCommand)
                        Using dt As New clsDtTouchScreenKeyboard
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then drRow = DirectCast(dt.Rows(0), clsDrTouchScreenKeyboard)
                        End Using
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataRow: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        Return drRow
    End Function

    ''' <summary>
    ''' Returns every row of the table, unfiltered and in no guaranteed order. An empty table gives
    ''' an empty clsDtTouchScreenKeyboard, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtTouchScreenKeyboard
        Dim dt As clsDtTouchScreenKeyboard
        Try
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[Name], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [TouchScreenKeyboard]"
            Using SqlConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    Using da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SqlCommand)
                        ' Creates the table inside the adapter block and hands it to the caller,
                        ' so unlike the table in GetDataRowLike it is not disposed here.
                        dt = New clsDtTouchScreenKeyboard
                        da.Fill(dt)
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        ' dt is assigned before Fill runs, and any exception leaves through the Catch, so this
        ' line always returns the filled table.
        Return dt
    End Function
    ''' <summary>
    ''' Works like GetDataTable() but appends the caller's ORDER BY text verbatim, e.g. "[Name] ASC,
    ''' [ID] DESC".
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtTouchScreenKeyboard
        Dim dt As clsDtTouchScreenKeyboard
        Try
            ' The sort text is concatenated rather than parameterized, so CheckOrderBy runs before
            ' the text is placed into the statement. An exception from CheckOrderBy is wrapped by
            ' the Catch like any other.
            CheckOrderBy(strOrderBy)
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[Name], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [TouchScreenKeyboard] " & _
                "ORDER BY " & strOrderBy
            Using SqlConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    Using da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SqlCommand)
                        dt = New clsDtTouchScreenKeyboard
                        da.Fill(dt)
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Filters by equality only. Unlike GetDataTableLike, string values are compared with =, so a
    ''' '%' in a value is matched literally rather than as a wildcard.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtTouchScreenKeyboard
        Dim dt As clsDtTouchScreenKeyboard
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[Name], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [TouchScreenKeyboard]"

            For Each sqlParam As SqlClient.SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' Uses the same name-to-column mapping as the Like variants but without the type
                ' test: "@LastUpdated" becomes [LastUpdated] = @LastUpdated.
                lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                ' No parameters means no WHERE clause, so the whole table is returned.
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using SqlConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddRange(aspParams)
                    Using da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SqlCommand)
                        ' On success a new typed table is returned, empty when no row matches.
                        dt = New clsDtTouchScreenKeyboard
                        da.Fill(dt)
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        Return dt
    End Function
    ''' <summary>
    ''' Combines the equality filter with a sort. WHERE must precede ORDER BY in the statement, so
    ''' the sort text is appended only after the conditions are joined.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtTouchScreenKeyboard
        Dim dt As clsDtTouchScreenKeyboard
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[Name], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [TouchScreenKeyboard]"

            For Each sqlParam As SqlClient.SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' Runs after the loop, so a bad parameter name is reported before a bad sort clause.
            CheckOrderBy(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            Using SqlConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddRange(aspParams)
                    Using da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SqlCommand)
                        dt = New clsDtTouchScreenKeyboard
                        da.Fill(dt)
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Returns all matching rows as a table, using the same LIKE-for-strings rule as
    ''' GetDataRowLike. No match gives an empty table.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtTouchScreenKeyboard
        Dim dt As clsDtTouchScreenKeyboard
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[Name], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [TouchScreenKeyboard]"

            For Each sqlParam As SqlClient.SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' The choice follows the runtime type of Value, not SqlDbType. A parameter
                ' declared as NVarChar whose Value is still Nothing therefore gets = instead of
                ' LIKE.
                If TypeOf sqlParam.Value Is String Then
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using SqlConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddRange(aspParams)
                    Using da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SqlCommand)
                        dt = New clsDtTouchScreenKeyboard
                        da.Fill(dt)
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        Return dt
    End Function
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtTouchScreenKeyboard
        Dim dt As clsDtTouchScreenKeyboard
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[Name], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [TouchScreenKeyboard]"

            For Each sqlParam As SqlClient.SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                If TypeOf sqlParam.Value Is String Then
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            CheckOrderBy(strOrderBy)
            ' ORDER BY follows the joined WHERE clause. With no parameters the statement is just
            ' the SELECT plus the sort.
            strSQL &= " ORDER BY " & strOrderBy

            Using SqlConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddRange(aspParams)
                    Using da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SqlCommand)
                        dt = New clsDtTouchScreenKeyboard
                        da.Fill(dt)
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Returns the rows with the given ID as a table. The table has zero rows when the ID does not
    ''' exist, so callers should test Rows.Count rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtTouchScreenKeyboard
        Dim dt As clsDtTouchScreenKeyboard
        Try
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[Name], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [TouchScreenKeyboard] " & _
                "WHERE [ID] = @ID"
            Using SqlConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SqlCommand)
                        dt = New clsDtTouchScreenKeyboard
                        da.Fill(dt)
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        Return dt
    End Function
    ''' <summary>
    ''' Builds an ID-filtered table with an ORDER BY. The order matters only when several rows share
    ''' the ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtTouchScreenKeyboard
        Dim dt As clsDtTouchScreenKeyboard
        Try
            ' Checked before the sort text is built into the fixed WHERE/ORDER BY statement.
            CheckOrderBy(strOrderBy)
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[Name], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [TouchScreenKeyboard] " & _
                "WHERE [ID] = @ID " & _
                "ORDER BY " & strOrderBy
            Using SqlConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SqlCommand)
                        dt = New clsDtTouchScreenKeyboard
                        da.Fill(dt)
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Loads the whole table into a new clsDsTouchScreenKeyboard data set rather than into a
    ''' standalone table.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsTouchScreenKeyboard
        Dim ds As clsDsTouchScreenKeyboard
        Try
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[Name], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [TouchScreenKeyboard]"
            Using SqlConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    Using da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SqlCommand)
                        ds = New clsDsTouchScreenKeyboard
                        ' Rows go into the data set's DataTable named TouchScreenKeyboard, and
                        ' Fill creates a table by that name if the data set has none. The name
                        ' must match the typed table for its schema to apply.
                        da.Fill(ds, "TouchScreenKeyboard")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataSet: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        Return ds
    End Function
    ''' <summary>
    ''' Data set variant of GetDataTableSort: the ORDER BY text is checked first and then appended
    ''' verbatim.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTouchScreenKeyboard
        Dim ds As clsDsTouchScreenKeyboard
        Try
            CheckOrderBy(strOrderBy)
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[Name], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [TouchScreenKeyboard] " & _
                "ORDER BY " & strOrderBy
            Using SqlConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    Using da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SqlCommand)
                        ds = New clsDsTouchScreenKeyboard
                        da.Fill(ds, "TouchScreenKeyboard")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataSet: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        Return ds
    End Function

#If False Then
    ''' <summary>
    ''' Accepts an empty or blank string, or a comma-separated list of column names. Each name is
    ''' plain (\w+) or bracketed ([Last Updated]), may be dotted (t.[Name]) and may be followed by
    ''' ASC or DESC in any case. Nothing is tested as an empty string.
    ''' </summary>
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        ' For example, "Name DESC, [Last Updated]" matches, while "Name DESC --" or "Name; x"
        ' fails. The anchored pattern allows only word characters, spaces inside brackets, dots,
        ' commas, whitespace and ASC/DESC.
        If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
            ' The rejected text goes into the message, so the offending clause shows up in the
            ' exception.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
    End Sub
#End If

#End Region

End Class
