' Reads rows of the PIC_OrderHistory table over a SqlConnection supplied by the caller, and
' returns them as a single typed row, a typed table or a typed data set. Every method selects the
' same nine columns. A method may narrow them with a fixed ID match or with a WHERE clause built
' from SqlParameter names, using equality or, in the Like variants, LIKE for string values. The
' Sort variants may append an ORDER BY that CheckOrderBy has vetted first. All queries run through
' a SqlDataAdapter with a 15-second command timeout, and no state is kept between calls. Every
' failure except a thread abort comes back as an ApplicationException that wraps the original.
Partial Friend NotInheritable Class clsDbPIC_OrderHistory

    '''<summary>
    ''' Retrieve a single row of data, from table PIC_OrderHistory
    '''</summary>
    Friend Shared Function GetDataRow( _
    ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDrPIC_OrderHistory
        ' Stays Nothing when the query returns no rows, so callers must test for Nothing; a miss
        ' does not raise an exception.
        Dim drWritable As clsDrPIC_OrderHistory = Nothing

        Try
            ' This query has no WHERE and no ORDER BY, so this overload returns whichever row the
            ' server sends first from the whole table. SQL does not fix which row that is.
            Dim strSql As String = "" & _
                "SELECT " & _
                "[ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] " & _
                "FROM [PIC_OrderHistory]" & _
                ""
            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                ' CommandTimeout is in seconds. A query that runs past 15 s raises a SqlException,
                ' which the general catch below wraps.
                cmdSelect.CommandTimeout = 15
                Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    Using dtReadOnly As New clsDtPIC_OrderHistory
                        ' If scConnection is closed, Fill opens it and closes it again afterwards.
                        ' An already open connection is left open, so the caller keeps control of
                        ' the connection's state.
                        adpSelect.Fill(dtReadOnly)
                        If dtReadOnly.Rows.Count > 0 Then
                            ' Only the first row is kept and any further rows are ignored. The
                            ' cast presumes the typed table produces rows of the typed row class.
                            drWritable = DirectCast(dtReadOnly.Rows(0), clsDrPIC_OrderHistory)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This handler comes before the general Exception handler because the first matching
            ' Catch wins. A thread abort therefore passes up unchanged and is not turned into an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' Any other failure, such as a connection that cannot open or a SQL error, is rethrown
            ' as an ApplicationException. Its text names the method and table, and the original is
            ' kept as InnerException.
            Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataRow: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
        End Try

        Return drWritable
    End Function

    '''<summary>
    ''' Retrieve a single row of data, from table PIC_OrderHistory
    '''</summary>
    Friend Shared Function GetDataRow( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDrPIC_OrderHistory
        Dim drWritable As clsDrPIC_OrderHistory = Nothing

        Try
            ' Collects one condition per parameter. The conditions are joined with AND further
            ' down.
            Dim lstrBuilder As New List(Of String)
            Dim strSql As String = "" & _
                "SELECT " & _
                "[ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] " & _
                "FROM [PIC_OrderHistory]" & _
                ""

            ' build SQL equality expressions from parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' A parameter name must start with '@'. Once the '@' is removed, it must also
                ' equal a column name of PIC_OrderHistory, because the same name serves both as
                ' the bracketed column and as the placeholder.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name, so "@OrderID" yields "[OrderID] =
                ' @OrderID".
                lstrBuilder.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With an empty ParamArray no WHERE is added, and the query then behaves like the
            ' parameterless overload. Example: @OrderID and @Status give " WHERE [OrderID] =
            ' @OrderID AND [Status] = @Status".
            If lstrBuilder.Count > 0 Then strSql &= " WHERE " & Join(lstrBuilder.ToArray, " AND ")

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached to this command. ADO.NET
                ' refuses a parameter that already sits in another command's collection, and that
                ' ArgumentException would come back wrapped.
                cmdSelect.Parameters.AddRange(aspParams)
                Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    Using dtReadOnly As New clsDtPIC_OrderHistory
                        adpSelect.Fill(dtReadOnly)
                        If dtReadOnly.Rows.Count > 0 Then
                            ' Even when several rows meet every condition, only the first one
                            ' returned is handed back.
                            drWritable = DirectCast(dtReadOnly.Rows(0), clsDrPIC_OrderHistory)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataRow: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
        End Try

        Return drWritable
    End Function

    '''<summary>
    ''' Retrieve a single row of data, from table PIC_OrderHistory
    ''' Similar to GetDataRow(scConnection, aspParams), but
    ''' uses a "LIKE" SQL expression for string params, and
    ''' an "=" SQL expression for other types.
    '''</summary>
    Friend Shared Overloads Function GetDataRowLike( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDrPIC_OrderHistory
        Dim drWritable As clsDrPIC_OrderHistory = Nothing

        Try
            Dim lstrBuilder As New List(Of String)
            Dim strSql As String = "" & _
                "SELECT " & _
                "[ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] " & _
                "FROM [PIC_OrderHistory]" & _
                ""

            ' build SQL expressions from parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' A value counts as text only when it is a .NET String at call time. Nothing,
                ' DBNull.Value, numbers and dates all take the "=" branch.
                If TypeOf spParam.Value Is String Then
                    ' No wildcards are added here, so the caller must put % or _ into the value
                    ' itself. For example, @Status set to "Open%" gives "[Status] LIKE @Status"
                    ' and matches values that begin with Open.
                    lstrBuilder.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstrBuilder.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Mixed conditions are joined the same way. For example, @Status "Open%" and @ItemID 7
            ' give " WHERE [Status] LIKE @Status AND [ItemID] = @ItemID".
            If lstrBuilder.Count > 0 Then strSql &= " WHERE " & Join(lstrBuilder.ToArray, " AND ")

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    Using dtReadOnly As New clsDtPIC_OrderHistory
                        adpSelect.Fill(dtReadOnly)
                        If dtReadOnly.Rows.Count > 0 Then
                            drWritable = DirectCast(dtReadOnly.Rows(0), clsDrPIC_OrderHistory)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataRow: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
        End Try

        Return drWritable
    End Function

    '''<summary>
    ''' Retrieve a single row of data, from table PIC_OrderHistory
    '''</summary>
    Friend Shared Function GetDataRow( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal intID As Integer _
    ) As clsDrPIC_OrderHistory
        Dim drWritable As clsDrPIC_OrderHistory = Nothing

        Try
            ' The ID is matched through the @ID parameter and is never spliced into the SQL text.
            Dim strSql As String = "" & _
                "SELECT " & _
                "[ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] " & _
                "FROM [PIC_OrderHistory] " & _
                "WHERE [ID] = @ID" & _
                ""
            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    Using dtReadOnly As New clsDtPIC_OrderHistory
                        adpSelect.Fill(dtReadOnly)
                        If dtReadOnly.Rows.Count > 0 Then
                            ' If no row has this ID, Nothing is returned. If several rows share
                            ' it, only the first is kept.
                            drWritable = DirectCast(dtReadOnly.Rows(0), clsDrPIC_OrderHistory)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataRow: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
        End Try

        Return drWritable
    End Function

    '''<summary>
    ''' Retrieve all data from table PIC_OrderHistory
    '''</summary>
    Friend Shared Overloads Function GetDataTable( _
    ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDtPIC_OrderHistory
        ' Declared without a value. It is assigned before Fill, and every failure leaves the
        ' method by a throw, so the Return below only ever sees a table that has been filled.
        Dim dtWritable As clsDtPIC_OrderHistory

        Try
            Dim strSql As String = "" & _
                "SELECT " & _
                "[ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] " & _
                "FROM [PIC_OrderHistory]" & _
                ""
            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    ' Unlike in GetDataRow, the table is not wrapped in Using, because it is
                    ' handed to the caller.
                    dtWritable = New clsDtPIC_OrderHistory
                    ' When no rows exist, Fill leaves the table empty, so callers get an empty
                    ' table rather than Nothing.
                    adpSelect.Fill(dtWritable)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
        End Try

        Return dtWritable
    End Function

    '''<summary>
    ''' Retrieve all data from table PIC_OrderHistory, sorted by the given expression and direction
    '''</summary>
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDtPIC_OrderHistory
        Dim dtWritable As clsDtPIC_OrderHistory

        Try
            ' Vetted before any SQL is built. A rejected expression raises inside this Try, so it
            ' comes back wrapped a second time under this method's message.
            CheckOrderBy(strOrderBy)
            Dim strSql As String = "" & _
                "SELECT " & _
                "[ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] " & _
                "FROM [PIC_OrderHistory]" & _
                ""
            ' Text that is only whitespace passes CheckOrderBy and is skipped here. For example,
            ' "[DateOut] DESC" gives "... FROM [PIC_OrderHistory] ORDER BY [DateOut] DESC".
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy
            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    dtWritable = New clsDtPIC_OrderHistory
                    adpSelect.Fill(dtWritable)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
        End Try

        Return dtWritable
    End Function

    '''<summary>
    ''' Retrieve some rows of data, from table PIC_OrderHistory
    '''</summary>
    Friend Shared Overloads Function GetDataTable( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtPIC_OrderHistory
        Dim dtWritable As clsDtPIC_OrderHistory

        Try
            Dim lstrBuilder As New List(Of String)
            Dim strSql As String = "" & _
                "SELECT " & _
                "[ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] " & _
                "FROM [PIC_OrderHistory]" & _
                ""

            ' build SQL equality expressions from parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstrBuilder.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With no parameters this returns every row, as the parameterless GetDataTable does.
            If lstrBuilder.Count > 0 Then strSql &= " WHERE " & Join(lstrBuilder.ToArray, " AND ")

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    dtWritable = New clsDtPIC_OrderHistory
                    ' Loads every row that meets all the equality conditions. Zero matches yield
                    ' an empty table.
                    adpSelect.Fill(dtWritable)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
        End Try

        Return dtWritable
    End Function

    '''<summary>
    ''' Retrieve some rows of data, from table PIC_OrderHistory
    ''' sorted by the given SQL ORDER BY expression
    '''</summary>
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtPIC_OrderHistory
        Dim dtWritable As clsDtPIC_OrderHistory

        Try
            Dim lstrBuilder As New List(Of String)
            Dim strSql As String = "" & _
                "SELECT " & _
                "[ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] " & _
                "FROM [PIC_OrderHistory]" & _
                ""

            ' build SQL expressions from parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstrBuilder.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' In SQL, ORDER BY must follow WHERE, so the sort is appended only after the
            ' conditions are in place.
            If lstrBuilder.Count > 0 Then strSql &= " WHERE " & Join(lstrBuilder.ToArray, " AND ")
            ' Checked after the parameter loop, so a name without its '@' is reported before a bad
            ' ORDER BY. For example, @UserID with "[Added]" gives "... WHERE [UserID] = @UserID
            ' ORDER BY [Added]".
            CheckOrderBy(strOrderBy)
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    dtWritable = New clsDtPIC_OrderHistory
                    adpSelect.Fill(dtWritable)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
        End Try

        Return dtWritable
    End Function

    '''<summary>
    ''' Retrieve some rows of data, from table PIC_OrderHistory
    ''' Similar to GetDataTable(scConnection, aspParams), but
    ''' uses a "LIKE" SQL expression for string params.
    '''</summary>
    Friend Shared Overloads Function GetDataTableLike( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtPIC_OrderHistory
        Dim dtWritable As clsDtPIC_OrderHistory

        Try
            Dim lstrBuilder As New List(Of String)
            Dim strSql As String = "" & _
                "SELECT " & _
                "[ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] " & _
                "FROM [PIC_OrderHistory]" & _
                ""

            ' build SQL expressions from parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Non-string values such as an Integer ItemID still get an exact "=" match. Only
                ' String values switch to LIKE.
                If TypeOf spParam.Value Is String Then
                    lstrBuilder.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstrBuilder.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' An empty ParamArray leaves out the WHERE and returns the whole table.
            If lstrBuilder.Count > 0 Then strSql &= " WHERE " & Join(lstrBuilder.ToArray, " AND ")

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    dtWritable = New clsDtPIC_OrderHistory
                    adpSelect.Fill(dtWritable)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
        End Try

        Return dtWritable
    End Function

    '''<summary>
    ''' Retrieve some rows of data, from table PIC_OrderHistory
    ''' sorted by the given SQL ORDER BY expression
    ''' Similar to GetDataTableSort(strOrderBy, scConnection, aspParams), but
    ''' uses a "LIKE" SQL expression for string params.
    '''</summary>
    Friend Shared Overloads Function GetDataTableLikeSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtPIC_OrderHistory
        Dim dtWritable As clsDtPIC_OrderHistory

        Try
            Dim lstrBuilder As New List(Of String)
            Dim strSql As String = "" & _
                "SELECT " & _
                "[ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] " & _
                "FROM [PIC_OrderHistory]" & _
                ""

            ' build SQL expressions from parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Uses the same LIKE-or-equals choice per parameter as GetDataTableLike.
                If TypeOf spParam.Value Is String Then
                    lstrBuilder.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstrBuilder.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstrBuilder.Count > 0 Then strSql &= " WHERE " & Join(lstrBuilder.ToArray, " AND ")
            CheckOrderBy(strOrderBy)
            ' Combines both rules. For example, @Status "C%" with "[ID] DESC" gives "... WHERE
            ' [Status] LIKE @Status ORDER BY [ID] DESC".
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    dtWritable = New clsDtPIC_OrderHistory
                    adpSelect.Fill(dtWritable)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
        End Try

        Return dtWritable
    End Function

    '''<summary>
    ''' Retrieve some rows of data, from table PIC_OrderHistory
    '''</summary>
    Friend Shared Overloads Function GetDataTable( _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal intID As Integer _
    ) As clsDtPIC_OrderHistory
        Dim dtWritable As clsDtPIC_OrderHistory

        Try
            ' Uses the same fixed ID filter as the single-row overload, but every row with that ID
            ' is kept in the returned table.
            Dim strSql As String = "" & _
                "SELECT " & _
                "[ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] " & _
                "FROM [PIC_OrderHistory] " & _
                "WHERE [ID] = @ID" & _
                ""
            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    dtWritable = New clsDtPIC_OrderHistory
                    adpSelect.Fill(dtWritable)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
        End Try

        Return dtWritable
    End Function

    '''<summary>
    ''' Retrieve some rows of data, from table PIC_OrderHistory
    ''' sorted by the given SQL ORDER BY expression
    '''</summary>
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal intID As Integer _
    ) As clsDtPIC_OrderHistory
        Dim dtWritable As clsDtPIC_OrderHistory

        Try
            CheckOrderBy(strOrderBy)
            Dim strSql As String = "" & _
                "SELECT " & _
                "[ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] " & _
                "FROM [PIC_OrderHistory] " & _
                "WHERE [ID] = @ID" & _
                ""
            ' The sort is appended after the fixed WHERE. It only changes the result when more
            ' than one row carries the ID.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy
            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                ' @ID is added after the SQL text is complete. Its name must match the placeholder
                ' in the fixed WHERE clause.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    dtWritable = New clsDtPIC_OrderHistory
                    adpSelect.Fill(dtWritable)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
        End Try

        Return dtWritable
    End Function

    '''<summary>
    ''' Retrieve all data from table PIC_OrderHistory
    '''</summary>
    Friend Shared Function GetDataSet( _
    ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDsPIC_OrderHistory
        Dim dsWritable As clsDsPIC_OrderHistory

        Try
            ' Selects the whole table without a filter or sort, like the parameterless
            ' GetDataTable.
            Dim strSql As String = "" & _
                "SELECT " & _
                "[ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] " & _
                "FROM [PIC_OrderHistory]" & _
                ""
            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    dsWritable = New clsDsPIC_OrderHistory
                    ' Fill with a table name writes into the data set's table called
                    ' PIC_OrderHistory and adds that table if the data set lacks it. The typed
                    ' data set's own table is only filled if it bears exactly that name.
                    adpSelect.Fill(dsWritable, "PIC_OrderHistory")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
        End Try

        Return dsWritable
    End Function

    '''<summary>
    ''' Reject ORDER BY expressions that hold anything but column names, commas and sort directions
    '''</summary>
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        ' Only letters, digits, underscores, brackets, whitespace, commas and dots may appear,
        ' e.g. "[DateOut] DESC, [ID]"; parentheses, quotes and operators are refused. Nothing and
        ' an empty string pass this check, and the callers then leave ORDER BY out.
        If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
            ' Callers run CheckOrderBy inside their Try blocks, so this exception is caught there
            ' and wrapped again. Matching ignores case, and dotted names such as "dbo.[Status]
            ' asc" pass. Text made only of whitespace also passes. By contrast, "ID; DROP" fails
            ' on the semicolon, and "LEN([Status])" fails on its parentheses.
            Throw New ApplicationException("Invalid ORDER BY expression: " & strOrderBy)
        End If
    End Sub

End Class
