' Loads rows of the NetDisplayChannel table into the typed table clsDtNetDisplayChannel: the whole
' table, rows matching caller-supplied parameters, or one ID, optionally sorted. The filtering
' methods turn each SqlParameter's name into a bracketed column test and join the tests with AND,
' so parameter names must match column names; the Like variants compare string values with LIKE
' instead of =. ORDER BY text cannot be sent as a parameter, so every sorting method runs it
' through CheckOrderBy before appending it. Each call opens its own connection from
' Settings.RmsConnectionString, fills through a SqlDataAdapter, and wraps any failure except a
' thread abort in an ApplicationException.
Partial Friend NotInheritable Class clsDbNetDisplayChannel

    ''' <summary>
    ''' Guards the ORDER BY text, which is joined into the SQL as-is, by accepting only a
    ''' comma-separated list of column names. Each name may have a table prefix, square brackets and
    ''' ASC or DESC. Anything else throws before any query is built.
    ''' </summary>
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        ' One sort item: an optional table prefix such as "[t]." or "t.", a word-character name
        ' with optional brackets, then optional whitespace and ASC or DESC. For example "[Name]
        ' DESC" and "NetDisplayChannel.ID" each match one item.
        Dim strColumn As String = "(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?"
        ' The ^ and $ anchors force the whole string to be column items separated by commas, so
        ' "Name DESC, ID" passes but "LEN(Name)" or "Name;" fails. Appending "" turns Nothing into
        ' an empty string, and the empty string fails because at least one item is required.
        ' IgnoreCase lets "asc" and "desc" through as well.
        If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "^\s*" & strColumn & "(\s*,\s*" & strColumn & ")*\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If
    End Sub

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrNetDisplayChannel

        ' Stays Nothing when the query returns no rows, so callers must check for Nothing rather
        ' than expect an exception.
        GetDataRow = Nothing

        Try
            'Selection criteria...
            Dim aWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

            'Build parameterized WHERE clause...
            For Each arg As SqlClient.SqlParameter In aspParams
                ' Each parameter name doubles as the column name and as the placeholder in the SQL
                ' text, so it must be written as "@Column" for both uses to line up.
                If arg.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & arg.ParameterName)
                End If
                ' "@ShowCurrentItem" becomes "[ShowCurrentItem] = @ShowCurrentItem". Trim removes
                ' @ from both ends of the name, and the bracketed result must be a real column or
                ' SQL Server rejects the query.
                aWhere.Add("[" & arg.ParameterName.Trim("@"c) & "] = " & arg.ParameterName)
            Next
            'Add WHERE clause to SELECT statement...
            If aWhere.Count > 0 Then strSelect &= " WHERE " & Join(aWhere.ToArray, " AND ")

            'Fill data table...
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSelect, cn)
                    ' Fifteen seconds replaces the SqlCommand default of thirty. A slower query
                    ' raises a SqlException, which the outer Catch wraps.
                    cm.CommandTimeout = 15
                    'Populate parameter collection...
                    cm.Parameters.AddRange(aspParams)
                    'Execute SQL command...
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Using dt As New clsDtNetDisplayChannel
                            ' Fill maps result columns onto the typed table's columns by name, in
                            ' the order given in the SELECT list.
                            da.Fill(dt)
                            ' Only the first row is used, and nothing orders it. When several rows
                            ' match, which one comes back is up to the server.
                            If dt.Rows.Count > 0 Then
                                ' The cast succeeds only if the typed table creates rows of this
                                ' type. An InvalidCastException would be wrapped by the Catch like
                                ' any other error.
                                Return DirectCast(dt.Rows(0), clsDrNetDisplayChannel)
                            End If
                        End Using
                    End Using
                End Using
                ' Runs only when no row was found, because the Return above leaves the block
                ' early. The Using still closes the connection on every path.
                cn.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort is not hidden inside the ApplicationException
            ' built below.
            Throw
        Catch eEx As Exception
            ' Rethrow to calling function...
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataRow: Error retrieving data from table ""NetDisplayChannel"": " & eEx.Message, eEx)
        End Try

    End Function

    ''' <summary>
    ''' Works like the ParamArray GetDataRow, except that string values are matched with LIKE. The
    ''' caller therefore controls wildcards, e.g. "Lobby%" finds the first name starting with Lobby.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrNetDisplayChannel

        GetDataRowLike = Nothing

        Try
            'Selection criteria...
            Dim aWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

            'Build parameterized WHERE clause...
            For Each arg As SqlClient.SqlParameter In aspParams
                If arg.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & arg.ParameterName)
                End If
                ' The choice depends on the runtime type of Value. A Nothing or DBNull value is
                ' not a String, so it gets "=" rather than LIKE.
                If TypeOf arg.Value Is String Then
                    ' A string with no % or _ still works through LIKE and acts much like
                    ' equality. Wildcard characters in the value are treated as patterns, not
                    ' literals.
                    aWhere.Add("[" & arg.ParameterName.Trim("@"c) & "] LIKE " & arg.ParameterName)
                Else
                    aWhere.Add("[" & arg.ParameterName.Trim("@"c) & "] = " & arg.ParameterName)
                End If
            Next
            'Add WHERE clause to SELECT statement...
            If aWhere.Count > 0 Then strSelect &= " WHERE " & Join(aWhere.ToArray, " AND ")

            'Fill data table...
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSelect, cn)
                    cm.CommandTimeout = 15
                    'Populate parameter collection...
                    cm.Parameters.AddRange(aspParams)
                    'Execute SQL command...
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Using dt As New clsDtNetDisplayChannel
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                Return DirectCast(dt.Rows(0), clsDrNetDisplayChannel)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Rethrow to calling function...
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataRow: Error retrieving data from table ""NetDisplayChannel"": " & eEx.Message, eEx)
        End Try

    End Function

    ''' <summary>
    ''' Fetches the row with the given ID, or Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrNetDisplayChannel

        GetDataRow = Nothing

        Try
            'define final select statement for filling data table...
            Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel] WHERE [ID] = @ID"

            'Fill data table...
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSelect, cn)
                    cm.CommandTimeout = 15
                    ' AddWithValue infers an int parameter from the Integer argument, so @ID is
                    ' compared with [ID] as a number.
                    cm.Parameters.AddWithValue("@ID", intID)
                    'Execute SQL command...
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Using dt As New clsDtNetDisplayChannel
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                Return DirectCast(dt.Rows(0), clsDrNetDisplayChannel)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Rethrow to calling function...
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataRow: Error retrieving data from table ""NetDisplayChannel"": " & eEx.Message, eEx)
        End Try

    End Function

    ''' <summary>
    ''' Returns every row of NetDisplayChannel in whatever order the server produces.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtNetDisplayChannel

        GetDataTable = Nothing

        Try
            'define final select statement for filling data table...
            Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

            'Fill data table...
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSelect, cn)
                    cm.CommandTimeout = 15
                    'Execute SQL command...
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        ' Not wrapped in Using because the table is handed back. The caller owns
                        ' it and disposes it.
                        Dim dt As New clsDtNetDisplayChannel
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Rethrow to calling function...
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & eEx.Message, eEx)
        End Try

    End Function

    ''' <summary>
    ''' Returns all rows ordered by strOrderBy, e.g. "Name ASC, ID DESC".
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtNetDisplayChannel

        GetDataTableSort = Nothing

        Try
            ' Validation runs before the connection opens. An invalid sort string therefore costs
            ' no database round trip, and its exception is wrapped by the Catch below.
            CheckOrderBy(strOrderBy)
            Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel] ORDER BY " & strOrderBy

            'Fill data table...
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSelect, cn)
                    cm.CommandTimeout = 15
                    'Execute SQL command...
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Dim dt As New clsDtNetDisplayChannel
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using
        Catch eEx As Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Rethrow to calling function...
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & eEx.Message, eEx)
        End Try

    End Function

    ''' <summary>
    ''' Returns every row that equals all supplied parameters, built the same way as the ParamArray
    ''' GetDataRow. Zero parameters returns the whole table, and no match returns an empty table
    ''' rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNetDisplayChannel

        GetDataTable = Nothing

        Try
            'Selection criteria...
            Dim aWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

            'Build parameterized WHERE clause...
            For Each arg As SqlClient.SqlParameter In aspParams
                If arg.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & arg.ParameterName)
                End If
                ' Two parameters "@Name" and "@ID" yield WHERE [Name] = @Name AND [ID] = @ID, so a
                ' row must satisfy every condition.
                aWhere.Add("[" & arg.ParameterName.Trim("@"c) & "] = " & arg.ParameterName)
            Next
            'Add WHERE clause to SELECT statement...
            If aWhere.Count > 0 Then strSelect &= " WHERE " & Join(aWhere.ToArray, " AND ")

            'Fill data table...
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSelect, cn)
                    cm.CommandTimeout = 15
                    'Populate parameter collection...
                    cm.Parameters.AddRange(aspParams)
                    'Execute SQL command...
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Dim dt As New clsDtNetDisplayChannel
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Rethrow to calling function...
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & eEx.Message, eEx)
        End Try

    End Function

    ''' <summary>
    ''' Combines equality filtering with sorting: the WHERE clause is built first and the checked
    ''' ORDER BY follows it, as SQL requires.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNetDisplayChannel

        GetDataTableSort = Nothing

        Try
            'Selection criteria...
            Dim aWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

            'Build parameterized WHERE clause...
            For Each arg As SqlClient.SqlParameter In aspParams
                If arg.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & arg.ParameterName)
                End If
                aWhere.Add("[" & arg.ParameterName.Trim("@"c) & "] = " & arg.ParameterName)
            Next
            'Add WHERE clause to SELECT statement...
            If aWhere.Count > 0 Then strSelect &= " WHERE " & Join(aWhere.ToArray, " AND ")

            ' The check runs after the WHERE text is built but still before any connection is
            ' opened.
            CheckOrderBy(strOrderBy)
            ' Must come after the WHERE clause. ORDER BY is the last clause of the statement.
            strSelect &= " ORDER BY " & strOrderBy

            'Fill data table...
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSelect, cn)
                    cm.CommandTimeout = 15
                    'Populate parameter collection...
                    cm.Parameters.AddRange(aspParams)
                    'Execute SQL command...
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Dim dt As New clsDtNetDisplayChannel
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Rethrow to calling function...
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & eEx.Message, eEx)
        End Try

    End Function

    ''' <summary>
    ''' Returns all matching rows, using LIKE for string parameter values and = for the rest.
    ''' Strings without wildcards behave close to equality.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNetDisplayChannel

        GetDataTableLike = Nothing

        Try
            'Selection criteria...
            Dim aWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

            'Build parameterized WHERE clause...
            For Each arg As SqlClient.SqlParameter In aspParams
                If arg.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & arg.ParameterName)
                End If
                If TypeOf arg.Value Is String Then
                    ' "@Name" with value "%Hall%" becomes "[Name] LIKE @Name", which matches any
                    ' name containing Hall.
                    aWhere.Add("[" & arg.ParameterName.Trim("@"c) & "] LIKE " & arg.ParameterName)
                Else
                    aWhere.Add("[" & arg.ParameterName.Trim("@"c) & "] = " & arg.ParameterName)
                End If
            Next
            'Add WHERE clause to SELECT statement...
            If aWhere.Count > 0 Then strSelect &= " WHERE " & Join(aWhere.ToArray, " AND ")

            'Fill data table...
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSelect, cn)
                    cm.CommandTimeout = 15
                    'Populate parameter collection...
                    cm.Parameters.AddRange(aspParams)
                    'Execute SQL command...
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Dim dt As New clsDtNetDisplayChannel
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Rethrow to calling function...
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & eEx.Message, eEx)
        End Try

    End Function

    ''' <summary>
    ''' The LIKE filtering of GetDataTableLike followed by a validated ORDER BY, so matching rows
    ''' come back in the caller's chosen order.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNetDisplayChannel

        GetDataTableLikeSort = Nothing

        Try
            'Selection criteria...
            Dim aWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

            'Build parameterized WHERE clause...
            For Each arg As SqlClient.SqlParameter In aspParams
                If arg.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & arg.ParameterName)
                End If
                If TypeOf arg.Value Is String Then
                    aWhere.Add("[" & arg.ParameterName.Trim("@"c) & "] LIKE " & arg.ParameterName)
                Else
                    aWhere.Add("[" & arg.ParameterName.Trim("@"c) & "] = " & arg.ParameterName)
                End If
            Next
            'Add WHERE clause to SELECT statement...
            If aWhere.Count > 0 Then strSelect &= " WHERE " & Join(aWhere.ToArray, " AND ")

            ' A bad sort string throws here, after the filter text is assembled and before the
            ' database is touched.
            CheckOrderBy(strOrderBy)
            strSelect &= " ORDER BY " & strOrderBy

            'Fill data table...
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSelect, cn)
                    cm.CommandTimeout = 15
                    'Populate parameter collection...
                    cm.Parameters.AddRange(aspParams)
                    'Execute SQL command...
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Dim dt As New clsDtNetDisplayChannel
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Rethrow to calling function...
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & eEx.Message, eEx)
        End Try

    End Function

    ''' <summary>
    ''' Returns the rows whose ID equals intID as a table instead of a single row. The table is
    ''' empty, not Nothing, when no ID matches.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtNetDisplayChannel

        GetDataTable = Nothing

        Try
            'define final select statement for filling data table...
            Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel] WHERE [ID] = @ID"

            'Fill data table...
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSelect, cn)
                    cm.CommandTimeout = 15
                    ' @ID is bound as a typed int parameter, while the sort text in the overload
                    ' below has to be concatenated.
                    cm.Parameters.AddWithValue("@ID", intID)
                    'Execute SQL command...
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Dim dt As New clsDtNetDisplayChannel
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Rethrow to calling function...
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & eEx.Message, eEx)
        End Try

    End Function

    ''' <summary>
    ''' Filters by ID and then applies the checked ORDER BY. The sort has an effect only if more
    ''' than one row shares the ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtNetDisplayChannel

        GetDataTableSort = Nothing

        Try
            ' Checked before being appended to the fixed SELECT text, because the sort string is
            ' concatenated rather than bound like @ID.
            CheckOrderBy(strOrderBy)
            'define final select statement for filling data table...
            Dim strSelect As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel] WHERE [ID] = @ID ORDER BY " & strOrderBy

            'Fill data table...
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSelect, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddWithValue("@ID", intID)
                    'Execute SQL command...
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        ' The filled table goes back to the caller, so it is not placed in a Using
                        ' block.
                        Dim dt As New clsDtNetDisplayChannel
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using

        Catch eEx As Threading.ThreadAbortException
            Throw
        Catch eEx As Exception
            ' Rethrow to calling function...
            Throw New ApplicationException("clsDbNetDisplayChannel.GetDataTable: Error retrieving data from table ""NetDisplayChannel"": " & eEx.Message, eEx)
        End Try

    End Function

End Class
