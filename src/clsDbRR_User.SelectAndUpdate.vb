' Builds and runs SQL statements against the [RR_User] table. The update runs on a connection and
' transaction the caller supplies. Each read opens its own connection from
' Settings.RmsConnectionString and fills a new clsDtRR_User table. Filters arrive as SqlParameter
' objects whose names, minus the '@', double as column names, so each one becomes a "[Column] =
' @Column" fragment (or LIKE for string values in the Like variants), joined with AND. Single-row
' reads return the first filled row cast to clsDrRR_User, or Nothing when no row comes back, while
' table reads return the whole filled table. Every method rethrows ThreadAbortException unchanged
' and wraps any other error in an ApplicationException that keeps the original as InnerException.
Partial Friend NotInheritable Class clsDbRR_User

#Region "Update Method"

    ''' <summary>
    ''' Updates a record in the [RR_User] table.
    ''' </summary>
    ''' <param name="intID">The [ID] to match.  [ID] is normally the primary key column of the [RR_User] table.</param>
    ''' <param name="aspParams">One or more SqlParameter parameters, which contain the column names and column values to update.</param>
    ''' <remarks>This method uses parameterized queries to help prevent Sql Injection.</remarks>
    Friend Shared Sub Update(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        ' Collects one "[Column] = @Column" fragment per parameter for the SET list. With an empty
        ' aspParams the list stays empty and the SET clause has no assignments. The server rejects
        ' that statement, and the error reaches the caller as the wrapped ApplicationException
        ' below.
        Dim lstParams As New List(Of String)
        Dim strSql As String
        'Build list of parameters
        Try
            ' Column names come from the parameter names themselves. For example, @Name = "Ann"
            ' and @Inactive = True with intID 7 give UPDATE [RR_User] SET [Name] = @Name,
            ' [Inactive] = @Inactive WHERE [ID] = @ID.
            For Each sp As SqlClient.SqlParameter In aspParams
                ' The check runs before any SQL is sent. The ApplicationException thrown here is
                ' still inside the Try, so the general Catch wraps it a second time.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' TrimStart removes only leading '@' characters to form the bracketed column name,
                ' while the untouched name stays in the text as the placeholder.
                lstParams.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next
            'Form SQL
            strSql = "UPDATE [RR_User] SET " & String.Join(", ", lstParams.ToArray) & " WHERE [ID] = @ID"
            'Execute SQL
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                ' The timeout is in seconds. The command uses the caller's connection and
                ' transaction, so the caller must have opened the connection, and the caller
                ' decides whether the change is committed or rolled back.
                cmd.CommandTimeout = 15
                ' @ID is always bound to intID, so at most the rows whose [ID] equals intID
                ' change. When none match, ExecuteNonQuery affects zero rows and no error is
                ' raised, because its row count is not checked.
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's own parameter objects are attached to this command. ADO.NET lets a
                ' SqlParameter belong to only one parameter collection, so passing the same
                ' objects to a later call raises an error, which is wrapped like any other.
                cmd.Parameters.AddRange(aspParams)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as is. This Catch must stay ahead of the general
            ' one because Catch clauses are tested in order.
            Throw
        Catch ex As Exception
            ' Any other failure, including the missing-'@' check above, is wrapped with the
            ' original kept as InnerException, so the server's message and stack survive.
            Throw New ApplicationException("clsDbRR_User.Update: " & _
                "Error updating record in table ""RR_User"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region "GetDataRow"

    ''' <summary>
    ''' Gets a single record from the [RR_User] table.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrRR_User
        ' Stays Nothing unless a row is read, which is how an empty table is reported to the
        ' caller.
        Dim drExisting As clsDrRR_User = Nothing
        Dim strSql As String
        'Form SQL
        strSql = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[Number], " & _
                    "[StoreID], " & _
                    "[Password], " & _
                    "[Name], " & _
                    "[Telephone], " & _
                    "[EmailID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[Privileges], " & _
                    "[Inactive] " & _
                "FROM [RR_User]"
        'Execute SQL
        Try
            ' Each read opens its own connection rather than taking one from the caller, so it
            ' never takes part in a caller's transaction.
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Using dt As New clsDtRR_User
                            ' Fill loads every row of the table even though only the first is
                            ' kept. The connection stays open across Fill because it was already
                            ' open when Fill was called.
                            da.Fill(dt)
                            ' With no ORDER BY the server decides which row comes first, so this
                            ' overload returns an arbitrary row when several exist. The cast
                            ' relies on clsDtRR_User producing clsDrRR_User rows.
                            If dt.Rows.Count > 0 Then drExisting = CType(dt.Rows(0), clsDrRR_User)
                        End Using
                    End Using
                End Using
                ' The Using block would close the connection anyway, and it does so on the
                ' exception path that skips this line.
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.GetDataRow: " & _
                "Error retrieving data from table ""RR_User"": " & ex.Message, ex)
        End Try
        Return drExisting
    End Function

    ''' <summary>
    ''' Gets a single record from the [RR_User] table.
    ''' </summary>
    ''' <param name="aspParams">One or more SqlParameter parameters to use as a filter.</param>
    ''' <remarks>This method uses parameterized queries to help prevent Sql Injection.</remarks>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrRR_User
        ' When called with no parameters, no WHERE is added and this behaves like the
        ' parameterless overload.
        Dim drExisting As clsDrRR_User = Nothing
        ' Gathers the equality fragments that are ANDed into the WHERE clause.
        Dim lstParams As New List(Of String)
        Dim strSql As String
        'Form SQL
        strSql = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[Number], " & _
                    "[StoreID], " & _
                    "[Password], " & _
                    "[Name], " & _
                    "[Telephone], " & _
                    "[EmailID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[Privileges], " & _
                    "[Inactive] " & _
                "FROM [RR_User]"
        'Build list of parameters
        Try
            ' Same naming rule as Update: each parameter name, minus '@', is the column to match.
            ' For example, @Number = "12" and @Deleted = False give WHERE [Number] = @Number AND
            ' [Deleted] = @Deleted.
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name, unlike the TrimStart used in
                ' Update.
                lstParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            'Complete SQL
            If lstParams.Count > 0 Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            'Execute SQL
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    ' Parameters are bound by name, so the placeholder text built above matches
                    ' each ParameterName exactly because it is that same string.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Using dt As New clsDtRR_User
                            da.Fill(dt)
                            ' Only the first matching row is returned. Further matches are loaded
                            ' but dropped, and their order is up to the server.
                            If dt.Rows.Count > 0 Then drExisting = CType(dt.Rows(0), clsDrRR_User)
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.GetDataRow: " & _
                "Error retrieving data from table ""RR_User"": " & ex.Message, ex)
        End Try
        Return drExisting
    End Function

    ''' <summary>
    ''' Gets a single record from the [RR_User] table, where the string parameters "contain" instad of "equal" the supplied values.
    ''' </summary>
    ''' <param name="aspParams">One or more SqlParameter parameters to use as a filter.</param>
    ''' <remarks>This method uses parameterized queries to help prevent Sql Injection.</remarks>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrRR_User
        Dim drExisting As clsDrRR_User = Nothing
        Dim lstParams As New List(Of String)
        Dim strSql As String
        'Form SQL
        strSql = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[Number], " & _
                    "[StoreID], " & _
                    "[Password], " & _
                    "[Name], " & _
                    "[Telephone], " & _
                    "[EmailID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[Privileges], " & _
                    "[Inactive] " & _
                "FROM [RR_User]"
        'Build list of parameters
        Try
            ' Strings get LIKE and every other value gets '=', so any wildcards must be in the
            ' value itself. For example, @Name = "%ann%" yields [Name] LIKE @Name and matches any
            ' Name containing "ann", while "ann" alone matches only that whole text.
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The test looks at the runtime type of Value, not at the column type. A Nothing
                ' or DBNull value is not a String, so it takes the '=' branch, and under the
                ' server's default null handling that matches no row.
                If TypeOf sp.Value Is String Then
                    lstParams.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            'Complete SQL
            If lstParams.Count > 0 Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            'Execute SQL
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Using dt As New clsDtRR_User
                            da.Fill(dt)
                            ' As in the equality overload, the first of possibly several matching
                            ' rows is returned, in whatever order the server produced.
                            If dt.Rows.Count > 0 Then drExisting = CType(dt.Rows(0), clsDrRR_User)
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.GetDataRow: " & _
                "Error retrieving data from table ""RR_User"": " & ex.Message, ex)
        End Try
        Return drExisting
    End Function

    ''' <summary>
    ''' Gets a single record from the [RR_User] table.
    ''' </summary>
    ''' <param name="intID">The [ID] to match.  [ID] is normally the primary key column of the [RR_User] table.</param>
    Friend Shared Function GetDataRow(intID As Integer) As clsDrRR_User
        ' Stays Nothing when no row has the requested [ID].
        Dim drExisting As clsDrRR_User = Nothing
        Dim strSql As String
        'Form SQL
        strSql = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[Number], " & _
                    "[StoreID], " & _
                    "[Password], " & _
                    "[Name], " & _
                    "[Telephone], " & _
                    "[EmailID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[Privileges], " & _
                    "[Inactive] " & _
                "FROM [RR_User] " & _
                "WHERE [ID] = @ID"
        'Execute SQL
        Try
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, which gives the
                    ' same Int parameter that Update declares explicitly.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Using dt As New clsDtRR_User
                            da.Fill(dt)
                            ' Rows(0) is the row whose [ID] equals intID. If the table holds more
                            ' than one such row, the first one returned is kept.
                            If dt.Rows.Count > 0 Then drExisting = CType(dt.Rows(0), clsDrRR_User)
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.GetDataRow: " & _
                "Error retrieving data from table ""RR_User"": " & ex.Message, ex)
        End Try
        Return drExisting
    End Function

#End Region

#Region "GetDataTable"

    ''' <summary>
    ''' Gets a DataTable containing all records in the [RR_User] table.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtRR_User
        ' Assigned only inside the Try. Every failure path throws, so the Return below never sees
        ' it unassigned.
        Dim dt As clsDtRR_User
        Dim strSql As String
        'Form SQL
        strSql = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[Number], " & _
                    "[StoreID], " & _
                    "[Password], " & _
                    "[Name], " & _
                    "[Telephone], " & _
                    "[EmailID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[Privileges], " & _
                    "[Inactive] " & _
                "FROM [RR_User]"
        'Execute SQL
        Try
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        dt = New clsDtRR_User
                        ' Fill adds every row of the table. An empty table yields a table with no
                        ' rows, not Nothing.
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.GetDataTable: " & _
                "Error retrieving data from table ""RR_User"": " & ex.Message, ex)
        End Try
        ' The filled table is handed to the caller, who then owns it and its disposal; the row
        ' methods above dispose their table themselves.
        Return dt
    End Function

    ''' <summary>
    ''' Gets a DataTable containing all records in the [RR_User] table, sorted.
    ''' </summary>
    ''' <param name="strOrderBy">An SQL "Order By" clause.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtRR_User
        Dim dt As clsDtRR_User
        ' strOrderBy is appended verbatim after ORDER BY, so it must be a complete sort list such
        ' as "[Name], [Number] DESC". An empty string leaves a bare ORDER BY, which the server
        ' rejects, and that surfaces as the wrapped exception.
        Dim strSql As String
        'Form SQL
        strSql = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[Number], " & _
                    "[StoreID], " & _
                    "[Password], " & _
                    "[Name], " & _
                    "[Telephone], " & _
                    "[EmailID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[Privileges], " & _
                    "[Inactive] " & _
                "FROM [RR_User] " & _
                "ORDER BY " & strOrderBy
        'Execute SQL
        Try
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        dt = New clsDtRR_User
                        ' Rows arrive in the order the server sorted them, and the DataTable keeps
                        ' that order.
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.GetDataTable: " & _
                "Error retrieving data from table ""RR_User"": " & ex.Message, ex)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Gets a DataTable containing filtered records in the [RR_User] table.
    ''' </summary>
    ''' <param name="aspParams">One or more SqlParameter parameters to use as a filter.</param>
    ''' <remarks>This method uses parameterized queries to help prevent Sql Injection.</remarks>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_User
        ' Holds the equality fragments; each parameter adds exactly one condition.
        Dim lstParams As New List(Of String)
        Dim dt As clsDtRR_User
        Dim strSql As String
        'Form SQL
        strSql = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[Number], " & _
                    "[StoreID], " & _
                    "[Password], " & _
                    "[Name], " & _
                    "[Telephone], " & _
                    "[EmailID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[Privileges], " & _
                    "[Inactive] " & _
                "FROM [RR_User]"
        'Build list of parameters
        Try
            ' For example, @StoreID = 3 and @Deleted = False produce WHERE [StoreID] = @StoreID
            ' AND [Deleted] = @Deleted, returning every row that matches both.
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                lstParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            'Complete SQL
            If lstParams.Count > 0 Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            'Execute SQL
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    ' When aspParams is empty, AddRange adds nothing, and the command is the same
                    ' as the one GetDataTable() runs.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        dt = New clsDtRR_User
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.GetDataTable: " & _
                "Error retrieving data from table ""RR_User"": " & ex.Message, ex)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Gets a DataTable containing filtered records in the [RR_User] table.
    ''' </summary>
    ''' <param name="strOrderBy">An SQL "Order By" clause.</param>
    ''' <param name="aspParams">One or more SqlParameter parameters to use as a filter.</param>
    ''' <remarks>This method uses parameterized queries to help prevent Sql Injection.</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_User
        Dim lstParams As New List(Of String)
        Dim dt As clsDtRR_User
        Dim strSql As String
        'Form SQL
        strSql = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[Number], " & _
                    "[StoreID], " & _
                    "[Password], " & _
                    "[Name], " & _
                    "[Telephone], " & _
                    "[EmailID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[Privileges], " & _
                    "[Inactive] " & _
                "FROM [RR_User]"
        'Build list of parameters
        Try
            ' Builds the same equality filter as GetDataTable(aspParams), before the sort is
            ' appended.
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                lstParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            'Complete SQL
            If lstParams.Count > 0 Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            ' ORDER BY is appended after the optional WHERE because SQL requires it last. For
            ' example, "[Name]" with @StoreID = 3 gives WHERE [StoreID] = @StoreID ORDER BY
            ' [Name].
            strSql &= " ORDER BY " & strOrderBy
            'Execute SQL
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        dt = New clsDtRR_User
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.GetDataTable: " & _
                "Error retrieving data from table ""RR_User"": " & ex.Message, ex)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Gets a DataTable containing filtered records in the [RR_User] table.
    ''' </summary>
    ''' <param name="aspParams">One or more SqlParameter parameters to use as a filter.</param>
    ''' <remarks>This method uses parameterized queries to help prevent Sql Injection.</remarks>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_User
        Dim lstParams As New List(Of String)
        Dim dt As clsDtRR_User
        Dim strSql As String
        'Form SQL
        strSql = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[Number], " & _
                    "[StoreID], " & _
                    "[Password], " & _
                    "[Name], " & _
                    "[Telephone], " & _
                    "[EmailID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[Privileges], " & _
                    "[Inactive] " & _
                "FROM [RR_User]"
        'Build list of parameters
        Try
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Mixed filters combine: @Name = "A%" and @StoreID = 3 give [Name] LIKE @Name AND
                ' [StoreID] = @StoreID, so only string values become pattern matches.
                If TypeOf sp.Value Is String Then
                    lstParams.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            'Complete SQL
            If lstParams.Count > 0 Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            'Execute SQL
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        dt = New clsDtRR_User
                        ' All matching rows are returned, not just the first as in GetDataRowLike.
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.GetDataTable: " & _
                "Error retrieving data from table ""RR_User"": " & ex.Message, ex)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Gets a DataTable containing filtered records in the [RR_User] table.
    ''' </summary>
    ''' <param name="strOrderBy">An SQL "Order By" clause.</param>
    ''' <param name="aspParams">One or more SqlParameter parameters to use as a filter.</param>
    ''' <remarks>This method uses parameterized queries to help prevent Sql Injection.</remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_User
        Dim lstParams As New List(Of String)
        Dim dt As clsDtRR_User
        Dim strSql As String
        'Form SQL
        strSql = "SELECT " & _
                    "[ID], " & _
                    "[HQID], " & _
                    "[Number], " & _
                    "[StoreID], " & _
                    "[Password], " & _
                    "[Name], " & _
                    "[Telephone], " & _
                    "[EmailID], " & _
                    "[Deleted], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[Privileges], " & _
                    "[Inactive] " & _
                "FROM [RR_User]"
        'Build list of parameters
        Try
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The LIKE-or-equals choice is made per parameter from the runtime type of its
                ' Value, as in GetDataTableLike.
                If TypeOf sp.Value Is String Then
                    lstParams.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            'Complete SQL
            If lstParams.Count > 0 Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            ' Sorting is applied after filtering. For example, "[Name] DESC" with @Name = "%ann%"
            ' gives WHERE [Name] LIKE @Name ORDER BY [Name] DESC.
            strSql &= " ORDER BY " & strOrderBy
            'Execute SQL
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        dt = New clsDtRR_User
                        ' The table keeps the server's sorted order, and the caller owns the
                        ' returned table.
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_User.GetDataTable: " & _
                "Error retrieving data from table ""RR_User"": " & ex.Message, ex)
        End Try
        Return dt
    End Function

#End Region

End Class
