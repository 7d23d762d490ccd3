' Reads rows of the [TimeCard] table into a typed data table or typed data set through shared
' functions that differ only in filtering, comparison and sorting. Each function builds one SELECT
' over the same nine columns. It adds a WHERE clause built from the names of the SqlParameter
' objects passed in: equality tests, or LIKE for string values in the Like variants. A
' caller-supplied ORDER BY is appended only after it matches a column-list pattern, and the query
' then runs on a fresh connection from modDeclarations.Settings.RmsConnectionString with a
' 15-second timeout. No state is kept between calls, and any failure except a thread abort reaches
' the caller as an ApplicationException wrapping the original.
Partial Friend NotInheritable Class clsDbTimeCard

#Region " Get Data Table Methods "

    ''' <summary>
    ''' Returns every row, sorted by strOrderBy, as a new typed table. For example, "[TimeIn] DESC"
    ''' produces SELECT ... FROM [TimeCard] ORDER BY [TimeIn] DESC.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String) _
     As clsDbTimeCard.clsDtTimeCard
        Try
            ' The sort text goes straight into the SQL instead of travelling as a parameter, so it
            ' must match this pattern. The pattern accepts comma-separated identifiers, each
            ' either word characters or a bracketed name that may contain spaces, optionally
            ' dotted as in [TimeCard].[Hours], and optionally followed by ASC or DESC in any case.
            ' "CashierID, [TimeIn] desc" passes; "Hours + 1" fails on the plus sign. A Nothing
            ' value skips the check.
            If strOrderBy IsNot Nothing AndAlso _
             Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                ' Thrown inside the Try, so the caller gets this wrapped by the general catch
                ' below, with the retrieval prefix added and this exception as InnerException.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' Stays Nothing until the adapter fills it. When the method returns normally this
            ' always holds a new table, and the table is empty rather than Nothing when no row
            ' comes back.
            Dim dtTimeCard As clsDtTimeCard = Nothing
            'Construct SQL Query.
            Dim strSQL As String = "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[CashierID], " & _
             "[RegisterID], " & _
             "[TimeIn], " & _
             "[TimeOut], " & _
             "[Hours], " & _
             "[DBTimeStamp], " & _
             "[CashierProfile] " & _
             "FROM [TimeCard] ORDER BY " & strOrderBy
            'Instantiate connection.
            Using cnConnection As New SqlClient.SqlConnection( _
             modDeclarations.Settings.RmsConnectionString)
                ' Opened before Fill, so the adapter uses the connection as it is and leaves it
                ' open. The explicit Close and the end of the Using block are what release it.
                cnConnection.Open()
                'Instantiate command.
                Using cmCommand As New SqlClient.SqlCommand( _
                 strSQL, cnConnection)
                    ' Fifteen seconds replaces the provider's default of thirty. A query that runs
                    ' longer raises a timeout SqlException, which the general catch wraps.
                    cmCommand.CommandTimeout = 15
                    'Instantiate data adapater.
                    Using daDataAdapter As New SqlClient.SqlDataAdapter( _
                     cmCommand)
                        'Instantiate data table.
                        dtTimeCard = New clsDtTimeCard()
                        'Fill data table.
                        daDataAdapter.Fill(dtTimeCard)
                    End Using 'SqlClient.SqlDataAdapter
                End Using 'SqlClient.SqlCommand
                'Close connection.
                cnConnection.Close()
            End Using 'SqlClient.SqlConnection
            'Return data table.
            Return dtTimeCard
        Catch thrd As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged, so the general handler below never turns it
            ' into an ApplicationException.
            Throw
        Catch ex As Exception
            ' Wraps every other failure: connection errors, SQL errors and the sort-pattern
            ' rejection above. The table name and the original message are added, and the original
            ' is kept as InnerException.
            Throw New ApplicationException( _
             "clsDbTimeCard.GetDataTable: " & _
             "Error retrieving data " & _
             "from table ""TimeCard""" & _
             ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the rows whose columns equal the given parameter values, one equality test per
    ''' parameter, joined with AND. With no parameters the whole table comes back.
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
     As clsDbTimeCard.clsDtTimeCard
        Try
            Dim dtTimeCard As clsDtTimeCard = Nothing
            'Construct WHERE clause based on 
            '  parameters passed to this method.
            Dim lstWhere As New List(Of String)
            'Construct and declare sql statement.
            Dim strSQL As String = "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[CashierID], " & _
             "[RegisterID], " & _
             "[TimeIn], " & _
             "[TimeOut], " & _
             "[Hours], " & _
             "[DBTimeStamp], " & _
             "[CashierProfile] " & _
             "FROM [TimeCard]"
            ' Each parameter name also serves as the column name, so callers must name parameters
            ' after TimeCard columns. A name such as @Foo becomes [Foo] = @Foo, which refers to a
            ' column the SELECT's table may not have.
            For Each Parameter As SqlClient.SqlParameter In aspParams
                ' Checked while the SQL is being built, before any connection opens. A name
                ' without @ stops the call here instead of producing a clause that no bound
                ' parameter satisfies.
                If Not Parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     Parameter.ParameterName)
                End If
                ' Trim strips @ from both ends of the name, so @CashierID becomes [CashierID] =
                ' @CashierID. Only the name goes into the SQL text; the value stays in the
                ' parameter.
                lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & _
                 "] = " & Parameter.ParameterName)
            Next 'Parameter
            ' An empty ParamArray leaves the list empty, so no WHERE is added and every row is
            ' selected.
            If lstWhere.Count > 0 Then
                ' Two parameters, @CashierID and @StoreID, give WHERE [CashierID] = @CashierID AND
                ' [StoreID] = @StoreID, in the order the caller passed them.
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            'Instantiate connection.
            Using cnConnection As New SqlClient.SqlConnection( _
             modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()
                'Instantiate command.
                Using cmCommand As New SqlClient.SqlCommand( _
                 strSQL, cnConnection)
                    cmCommand.CommandTimeout = 15
                    ' Binds the same objects whose names were used in the WHERE clause. A
                    ' SqlParameter can belong to only one command's collection, so each call needs
                    ' new parameter instances, not ones already added to another command.
                    cmCommand.Parameters.AddRange(aspParams)
                    'Instantiate data adapater.
                    Using daDataAdapter As New SqlClient.SqlDataAdapter( _
                     cmCommand)
                        'Instantiate data table.
                        dtTimeCard = New clsDtTimeCard()
                        'Fill data table.
                        daDataAdapter.Fill(dtTimeCard)
                    End Using 'SqlClient.SqlDataAdapter
                End Using 'SqlClient.SqlCommand
                'Close connection.
                cnConnection.Close()
            End Using 'SqlClient.SqlConnection
            'Return data table.
            Return dtTimeCard
        Catch thrd As Threading.ThreadAbortException
            ' Same rethrow rule as the other methods: a thread abort passes through unwrapped.
            Throw
        Catch ex As Exception
            ' Wraps both the missing-@ rejection and any database error, so callers handle a
            ' single exception type and read the cause from InnerException.
            Throw New ApplicationException( _
             "clsDbTimeCard.GetDataTable: " & _
             "Error retrieving data " & _
             "from table ""TimeCard""" & _
             ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the equality filter of GetDataTable with the checked ORDER BY of the one-argument
    ''' overload. The sort text comes first because a ParamArray must be the last parameter.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
     As clsDbTimeCard.clsDtTimeCard
        Try
            ' Uses the same identifier-list pattern as every sort method, and runs before any
            ' clause is built, so a bad sort fails before the parameter names are checked.
            If strOrderBy IsNot Nothing AndAlso _
             Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            Dim dtTimeCard As clsDtTimeCard = Nothing
            'Construct WHERE clause based on 
            '  parameters passed to this method.
            Dim lstWhere As New List(Of String)
            'Construct and declare sql statement.
            Dim strSQL As String = "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[CashierID], " & _
             "[RegisterID], " & _
             "[TimeIn], " & _
             "[TimeOut], " & _
             "[Hours], " & _
             "[DBTimeStamp], " & _
             "[CashierProfile] " & _
             "FROM [TimeCard]"
            ' Builds one equality condition per parameter exactly as GetDataTable does. The first
            ' name without a leading @ stops the loop.
            For Each Parameter As SqlClient.SqlParameter In aspParams
                If Not Parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     Parameter.ParameterName)
                End If
                ' For @RegisterID this adds [RegisterID] = @RegisterID; the bracketed column name
                ' is the parameter name minus its @ characters.
                lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & _
                 "] = " & Parameter.ParameterName)
            Next 'Parameter
            ' Without parameters the WHERE is skipped, and the statement goes straight from FROM
            ' [TimeCard] to ORDER BY.
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' ORDER BY must follow WHERE in T-SQL, so it is appended only after the filter.
            ' @CashierID with "TimeIn" yields ... WHERE [CashierID] = @CashierID ORDER BY TimeIn.
            strSQL &= " ORDER BY " & strOrderBy
            'Instantiate connection.
            Using cnConnection As New SqlClient.SqlConnection( _
             modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()
                'Instantiate command.
                Using cmCommand As New SqlClient.SqlCommand( _
                 strSQL, cnConnection)
                    cmCommand.CommandTimeout = 15
                    ' Attaches the parameters named in the WHERE clause. Only the values reach the
                    ' server as data; the sort text is already part of the statement.
                    cmCommand.Parameters.AddRange(aspParams)
                    'Instantiate data adapater.
                    Using daDataAdapter As New SqlClient.SqlDataAdapter( _
                     cmCommand)
                        'Instantiate data table.
                        dtTimeCard = New clsDtTimeCard()
                        'Fill data table.
                        daDataAdapter.Fill(dtTimeCard)
                    End Using 'SqlClient.SqlDataAdapter
                End Using 'SqlClient.SqlCommand
                'Close connection.
                cnConnection.Close()
            End Using 'SqlClient.SqlConnection
            'Return data table.
            Return dtTimeCard
        Catch thrd As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception
            ' Covers the sort-pattern and parameter-name rejections as well as database failures,
            ' keeping each original as InnerException.
            Throw New ApplicationException( _
             "clsDbTimeCard.GetDataTable: " & _
             "Error retrieving data " & _
             "from table ""TimeCard""" & _
             ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Works like GetDataTable, except that a parameter whose Value is a String is compared with
    ''' LIKE. Callers control the match through wildcards they place in the value; non-string values
    ''' still use equality.
    ''' </summary>
    Friend Shared Function GetDataTableLike( _
     ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
     As clsDbTimeCard.clsDtTimeCard
        Try
            Dim dtTimeCard As clsDtTimeCard = Nothing
            'Construct WHERE clause based on 
            '  parameters passed to this method.
            Dim lstWhere As New List(Of String)
            'Construct and declare sql statement.
            Dim strSQL As String = "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[CashierID], " & _
             "[RegisterID], " & _
             "[TimeIn], " & _
             "[TimeOut], " & _
             "[Hours], " & _
             "[DBTimeStamp], " & _
             "[CashierProfile] " & _
             "FROM [TimeCard]"
            ' Conditions are added in argument order, and each name is checked for its leading @
            ' before its operator is chosen.
            For Each Parameter As SqlClient.SqlParameter In aspParams
                ' A name missing its @ stops the call before the SQL is complete or the connection
                ' opens.
                If Not Parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     Parameter.ParameterName)
                End If
                ' The runtime type of Value chooses the operator. A String value "A%" for
                ' @CashierProfile gives [CashierProfile] LIKE @CashierProfile and matches text
                ' beginning with A. An Integer 5 for @CashierID gives [CashierID] = @CashierID.
                ' Nothing and DBNull are not Strings, so they take the equality branch.
                If TypeOf Parameter.Value Is String Then
                    ' The wildcard stays inside the parameter value, so the pattern text is never
                    ' spliced into the SQL; a String value with no wildcard matches like equality
                    ' under LIKE rules.
                    lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & _
                     "] LIKE " & Parameter.ParameterName)
                Else
                    ' Numbers, dates and other non-string values are compared exactly, as in
                    ' GetDataTable.
                    lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & _
                     "] = " & Parameter.ParameterName)
                End If
            Next 'Parameter
            ' With no parameters nothing is filtered, and all rows are returned, just as with
            ' GetDataTable.
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            'Instantiate connection.
            Using cnConnection As New SqlClient.SqlConnection( _
             modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()
                'Instantiate command.
                Using cmCommand As New SqlClient.SqlCommand( _
                 strSQL, cnConnection)
                    cmCommand.CommandTimeout = 15
                    ' Supplies the values behind both the LIKE and the equality placeholders;
                    ' fresh SqlParameter instances are needed on each call.
                    cmCommand.Parameters.AddRange(aspParams)
                    'Instantiate data adapater.
                    Using daDataAdapter As New SqlClient.SqlDataAdapter( _
                     cmCommand)
                        'Instantiate data table.
                        dtTimeCard = New clsDtTimeCard()
                        'Fill data table.
                        daDataAdapter.Fill(dtTimeCard)
                    End Using 'SqlClient.SqlDataAdapter
                End Using 'SqlClient.SqlCommand
                'Close connection.
                cnConnection.Close()
            End Using 'SqlClient.SqlConnection
            'Return data table.
            Return dtTimeCard
        Catch thrd As Threading.ThreadAbortException
            ' A thread abort is let through unchanged.
            Throw
        Catch ex As Exception
            ' Wraps name-check and database failures alike, with the original as InnerException.
            Throw New ApplicationException( _
             "clsDbTimeCard.GetDataTable: " & _
             "Error retrieving data " & _
             "from table ""TimeCard""" & _
             ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The sorted form of GetDataTableLike: String values compare with LIKE, others with equality,
    ''' and the checked sort text is appended last.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
     As clsDbTimeCard.clsDtTimeCard
        Try
            ' Validates the sort text before any clause is built, using the shared pattern; a
            ' Nothing value bypasses it.
            If strOrderBy IsNot Nothing AndAlso _
             Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            Dim dtTimeCard As clsDtTimeCard = Nothing
            'Construct WHERE clause based on 
            '  parameters passed to this method.
            Dim lstWhere As New List(Of String)
            'Construct and declare sql statement.
            Dim strSQL As String = "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[CashierID], " & _
             "[RegisterID], " & _
             "[TimeIn], " & _
             "[TimeOut], " & _
             "[Hours], " & _
             "[DBTimeStamp], " & _
             "[CashierProfile] " & _
             "FROM [TimeCard]"
            For Each Parameter As SqlClient.SqlParameter In aspParams
                If Not Parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     Parameter.ParameterName)
                End If
                ' Each operator is chosen per parameter, so one call can mix both: "Sm%" for one
                ' column and 3 for another give [x] LIKE @x AND [y] = @y.
                If TypeOf Parameter.Value Is String Then
                    lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & _
                     "] LIKE " & Parameter.ParameterName)
                Else
                    lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & _
                     "] = " & Parameter.ParameterName)
                End If
            Next 'Parameter
            ' An empty ParamArray leaves out the WHERE but keeps the ORDER BY.
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' Appended after the WHERE, as T-SQL requires; "[TimeOut] DESC" sorts the most recent
            ' TimeOut first.
            strSQL &= " ORDER BY " & strOrderBy
            'Instantiate connection.
            Using cnConnection As New SqlClient.SqlConnection( _
             modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()
                'Instantiate command.
                Using cmCommand As New SqlClient.SqlCommand( _
                 strSQL, cnConnection)
                    cmCommand.CommandTimeout = 15
                    ' Binds the parameters whose names appear in the conditions built above.
                    cmCommand.Parameters.AddRange(aspParams)
                    'Instantiate data adapater.
                    Using daDataAdapter As New SqlClient.SqlDataAdapter( _
                     cmCommand)
                        'Instantiate data table.
                        dtTimeCard = New clsDtTimeCard()
                        'Fill data table.
                        daDataAdapter.Fill(dtTimeCard)
                    End Using 'SqlClient.SqlDataAdapter
                End Using 'SqlClient.SqlCommand
                'Close connection.
                cnConnection.Close()
            End Using 'SqlClient.SqlConnection
            'Return data table.
            Return dtTimeCard
        Catch thrd As Threading.ThreadAbortException
            ' Thread aborts bypass the wrapping.
            Throw
        Catch ex As Exception
            ' Validation and database errors both arrive as one ApplicationException carrying the
            ' original.
            Throw New ApplicationException( _
             "clsDbTimeCard.GetDataTable: " & _
             "Error retrieving data " & _
             "from table ""TimeCard""" & _
             ": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region " Get Data Set Methods "

    ''' <summary>
    ''' Loads the whole table, unfiltered and unsorted, into a new typed data set. Because the Fill
    ''' below passes "TimeCard" as the source table name, the rows go to the data set's table of
    ''' that name, which the adapter creates if it is absent.
    ''' </summary>
    Friend Shared Function GetDataSet() _
     As clsDsTimeCard
        Try
            ' Nothing until Fill runs. When the method returns normally it is a new data set whose
            ' TimeCard table may be empty but is never missing.
            Dim dsTimeCard As clsDsTimeCard = Nothing
            'Construct SQL Query.
            Dim strSQL As String = "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[CashierID], " & _
             "[RegisterID], " & _
             "[TimeIn], " & _
             "[TimeOut], " & _
             "[Hours], " & _
             "[DBTimeStamp], " & _
             "[CashierProfile] " & _
             "FROM [TimeCard]"
            'Instantiate connection.
            Using cnConnection As New SqlClient.SqlConnection( _
             modDeclarations.Settings.RmsConnectionString)
                ' Opened explicitly, so the adapter leaves it open during Fill; the Using block
                ' disposes it even if Fill throws.
                cnConnection.Open()
                'Instantiate command.
                Using cmCommand As New SqlClient.SqlCommand( _
                 strSQL, cnConnection)
                    ' A fifteen-second limit, the same as every other query in this class.
                    cmCommand.CommandTimeout = 15
                    'Instantiate data adapater.
                    Using daDataAdapter As New SqlClient.SqlDataAdapter( _
                     cmCommand)
                        'Instantiate data set.
                        dsTimeCard = New clsDsTimeCard()
                        'Fill data set.
                        daDataAdapter.Fill(dsTimeCard, "TimeCard")
                    End Using 'SqlClient.SqlDataAdapter
                End Using 'SqlClient.SqlCommand
                'Close connection.
                cnConnection.Close()
            End Using 'SqlClient.SqlConnection
            'Return data set.
            Return dsTimeCard
        Catch thrd As Threading.ThreadAbortException
            ' Thread aborts are rethrown as they are.
            Throw
        Catch ex As Exception
            ' Any other failure is wrapped with the data-set prefix, and the original is kept as
            ' InnerException.
            Throw New ApplicationException( _
             "clsDbTimeCard.GetDataSet: " & _
             "Error retrieving data " & _
             "from table ""TimeCard""" & _
             ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the whole table sorted by strOrderBy, inside a typed data set under the table name
    ''' TimeCard.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String) _
     As clsDsTimeCard
        Try
            ' Checks the same identifier-list pattern as the table sort methods before the text is
            ' concatenated into the statement.
            If strOrderBy IsNot Nothing AndAlso _
             Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                ' Thrown inside the Try and then wrapped by the general catch, so callers see it
                ' as an inner exception.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' The ORDER BY is part of the initial statement because this overload has no WHERE
            ' clause to come before it.
            Dim dsTimeCard As clsDsTimeCard = Nothing
            'Construct SQL Query.
            Dim strSQL As String = "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[CashierID], " & _
             "[RegisterID], " & _
             "[TimeIn], " & _
             "[TimeOut], " & _
             "[Hours], " & _
             "[DBTimeStamp], " & _
             "[CashierProfile] " & _
             "FROM [TimeCard] ORDER BY " & strOrderBy
            'Instantiate connection.
            Using cnConnection As New SqlClient.SqlConnection( _
             modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()
                'Instantiate command.
                Using cmCommand As New SqlClient.SqlCommand( _
                 strSQL, cnConnection)
                    cmCommand.CommandTimeout = 15
                    'Instantiate data adapater.
                    Using daDataAdapter As New SqlClient.SqlDataAdapter( _
                     cmCommand)
                        'Instantiate data set.
                        dsTimeCard = New clsDsTimeCard()
                        'Fill data set.
                        daDataAdapter.Fill(dsTimeCard, "TimeCard")
                    End Using 'SqlClient.SqlDataAdapter
                End Using 'SqlClient.SqlCommand
                'Close connection.
                cnConnection.Close()
            End Using 'SqlClient.SqlConnection
            'Return data set.
            Return dsTimeCard
        Catch thrd As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTimeCard.GetDataSet: " & _
             "Error retrieving data " & _
             "from table ""TimeCard""" & _
             ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The data-set counterpart of GetDataTable: equality filters named by the parameters. A call
    ''' with no arguments binds to the parameterless GetDataSet, so this overload runs when at least
    ''' one parameter or an explicit array is given.
    ''' </summary>
    Friend Shared Function GetDataSet( _
     ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
     As clsDsTimeCard
        Try
            Dim dsTimeCard As clsDsTimeCard = Nothing
            'Construct WHERE clause based on 
            '  parameters passed to this method.
            Dim lstWhere As New List(Of String)
            'Construct and declare sql statement.
            Dim strSQL As String = "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[CashierID], " & _
             "[RegisterID], " & _
             "[TimeIn], " & _
             "[TimeOut], " & _
             "[Hours], " & _
             "[DBTimeStamp], " & _
             "[CashierProfile] " & _
             "FROM [TimeCard]"
            ' Each parameter must be named after a TimeCard column, prefixed with @.
            For Each Parameter As SqlClient.SqlParameter In aspParams
                If Not Parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     Parameter.ParameterName)
                End If
                ' Removes the @ to form the bracketed column name, so @StoreID produces [StoreID]
                ' = @StoreID.
                lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & _
                 "] = " & Parameter.ParameterName)
            Next 'Parameter
            ' An explicitly passed empty array still reaches this point and produces no WHERE,
            ' which selects all rows.
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            'Instantiate connection.
            Using cnConnection As New SqlClient.SqlConnection( _
             modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()
                'Instantiate command.
                Using cmCommand As New SqlClient.SqlCommand( _
                 strSQL, cnConnection)
                    cmCommand.CommandTimeout = 15
                    ' Attaches the caller's parameter objects; because they become owned by this
                    ' command's collection, reusing them in a later call fails.
                    cmCommand.Parameters.AddRange(aspParams)
                    'Instantiate data adapater.
                    Using daDataAdapter As New SqlClient.SqlDataAdapter( _
                     cmCommand)
                        'Instantiate data set.
                        dsTimeCard = New clsDsTimeCard()
                        'Fill data set.
                        daDataAdapter.Fill(dsTimeCard, "TimeCard")
                    End Using 'SqlClient.SqlDataAdapter
                End Using 'SqlClient.SqlCommand
                'Close connection.
                cnConnection.Close()
            End Using 'SqlClient.SqlConnection
            'Return data set.
            Return dsTimeCard
        Catch thrd As Threading.ThreadAbortException
            ' Thread aborts are not wrapped.
            Throw
        Catch ex As Exception
            ' Name-check and database failures become one ApplicationException with the cause
            ' inside.
            Throw New ApplicationException( _
             "clsDbTimeCard.GetDataSet: " & _
             "Error retrieving data " & _
             "from table ""TimeCard""" & _
             ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Equality filter plus the checked sort, filling a typed data set. The order text precedes the
    ''' ParamArray, which has to be the last parameter.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
     As clsDsTimeCard
        Try
            ' The sort text is validated first, so a bad sort is reported even when a parameter
            ' name is also wrong.
            If strOrderBy IsNot Nothing AndAlso _
             Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            Dim dsTimeCard As clsDsTimeCard = Nothing
            'Construct WHERE clause based on 
            '  parameters passed to this method.
            Dim lstWhere As New List(Of String)
            'Construct and declare sql statement.
            Dim strSQL As String = "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[CashierID], " & _
             "[RegisterID], " & _
             "[TimeIn], " & _
             "[TimeOut], " & _
             "[Hours], " & _
             "[DBTimeStamp], " & _
             "[CashierProfile] " & _
             "FROM [TimeCard]"
            ' One equality condition per parameter, in the order given.
            For Each Parameter As SqlClient.SqlParameter In aspParams
                If Not Parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     Parameter.ParameterName)
                End If
                lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & _
                 "] = " & Parameter.ParameterName)
            Next 'Parameter
            ' Without parameters, the statement runs unfiltered but still sorted.
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' Placed after WHERE; @CashierID with "StoreID, ID" gives ... WHERE [CashierID] =
            ' @CashierID ORDER BY StoreID, ID.
            strSQL &= " ORDER BY " & strOrderBy
            'Instantiate connection.
            Using cnConnection As New SqlClient.SqlConnection( _
             modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()
                'Instantiate command.
                Using cmCommand As New SqlClient.SqlCommand( _
                 strSQL, cnConnection)
                    cmCommand.CommandTimeout = 15
                    ' Binds the values used by the WHERE conditions.
                    cmCommand.Parameters.AddRange(aspParams)
                    'Instantiate data adapater.
                    Using daDataAdapter As New SqlClient.SqlDataAdapter( _
                     cmCommand)
                        'Instantiate data set.
                        dsTimeCard = New clsDsTimeCard()
                        'Fill data set.
                        daDataAdapter.Fill(dsTimeCard, "TimeCard")
                    End Using 'SqlClient.SqlDataAdapter
                End Using 'SqlClient.SqlCommand
                'Close connection.
                cnConnection.Close()
            End Using 'SqlClient.SqlConnection
            'Return data set.
            Return dsTimeCard
        Catch thrd As Threading.ThreadAbortException
            ' A thread abort passes straight through.
            Throw
        Catch ex As Exception
            ' Wraps the sort-pattern, parameter-name and database errors in the same way.
            Throw New ApplicationException( _
             "clsDbTimeCard.GetDataSet: " & _
             "Error retrieving data " & _
             "from table ""TimeCard""" & _
             ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The data-set form of GetDataTableLike: String values compare with LIKE, all others with
    ''' equality.
    ''' </summary>
    Friend Shared Function GetDataSetLike( _
     ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
     As clsDsTimeCard
        Try
            Dim dsTimeCard As clsDsTimeCard = Nothing
            'Construct WHERE clause based on 
            '  parameters passed to this method.
            Dim lstWhere As New List(Of String)
            'Construct and declare sql statement.
            Dim strSQL As String = "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[CashierID], " & _
             "[RegisterID], " & _
             "[TimeIn], " & _
             "[TimeOut], " & _
             "[Hours], " & _
             "[DBTimeStamp], " & _
             "[CashierProfile] " & _
             "FROM [TimeCard]"
            ' Checks each name and then chooses its operator from the runtime type of the value.
            For Each Parameter As SqlClient.SqlParameter In aspParams
                If Not Parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     Parameter.ParameterName)
                End If
                ' A String value such as "%5" gives a LIKE test matching text ending in 5; a
                ' Nothing value is not a String and falls to equality.
                If TypeOf Parameter.Value Is String Then
                    lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & _
                     "] LIKE " & Parameter.ParameterName)
                Else
                    lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & _
                     "] = " & Parameter.ParameterName)
                End If
            Next 'Parameter
            ' No parameters means no WHERE, and all rows are loaded.
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            'Instantiate connection.
            Using cnConnection As New SqlClient.SqlConnection( _
             modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()
                'Instantiate command.
                Using cmCommand As New SqlClient.SqlCommand( _
                 strSQL, cnConnection)
                    cmCommand.CommandTimeout = 15
                    ' Supplies both the LIKE patterns and the equality values to the server as
                    ' parameter values.
                    cmCommand.Parameters.AddRange(aspParams)
                    'Instantiate data adapater.
                    Using daDataAdapter As New SqlClient.SqlDataAdapter( _
                     cmCommand)
                        'Instantiate data set.
                        dsTimeCard = New clsDsTimeCard()
                        'Fill data set.
                        daDataAdapter.Fill(dsTimeCard, "TimeCard")
                    End Using 'SqlClient.SqlDataAdapter
                End Using 'SqlClient.SqlCommand
                'Close connection.
                cnConnection.Close()
            End Using 'SqlClient.SqlConnection
            'Return data set.
            Return dsTimeCard
        Catch thrd As Threading.ThreadAbortException
            ' Thread aborts are rethrown without wrapping.
            Throw
        Catch ex As Exception
            ' Every other error is wrapped, with the original kept as InnerException.
            Throw New ApplicationException( _
             "clsDbTimeCard.GetDataSet: " & _
             "Error retrieving data " & _
             "from table ""TimeCard""" & _
             ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The most complete variant: LIKE for String values, equality for others, then the checked
    ''' sort, with the result filled into a typed data set under the table name TimeCard.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
     As clsDsTimeCard
        Try
            ' The same identifier-list pattern as every sort method; it runs before any SQL is
            ' built.
            If strOrderBy IsNot Nothing AndAlso _
             Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            Dim dsTimeCard As clsDsTimeCard = Nothing
            'Construct WHERE clause based on 
            '  parameters passed to this method.
            Dim lstWhere As New List(Of String)
            'Construct and declare sql statement.
            Dim strSQL As String = "SELECT " & _
             "[StoreID], " & _
             "[ID], " & _
             "[CashierID], " & _
             "[RegisterID], " & _
             "[TimeIn], " & _
             "[TimeOut], " & _
             "[Hours], " & _
             "[DBTimeStamp], " & _
             "[CashierProfile] " & _
             "FROM [TimeCard]"
            ' Any parameter name without @ stops the call before the connection opens.
            For Each Parameter As SqlClient.SqlParameter In aspParams
                If Not Parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     Parameter.ParameterName)
                End If
                ' The operator is chosen per parameter from the runtime type of its value, exactly
                ' as in the other Like methods.
                If TypeOf Parameter.Value Is String Then
                    lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & _
                     "] LIKE " & Parameter.ParameterName)
                Else
                    lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & _
                     "] = " & Parameter.ParameterName)
                End If
            Next 'Parameter
            ' Adds the WHERE only when at least one condition was built.
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' Appended last, as T-SQL requires ORDER BY after WHERE; for example ... WHERE
            ' [CashierProfile] LIKE @CashierProfile ORDER BY TimeIn DESC.
            strSQL &= " ORDER BY " & strOrderBy
            'Instantiate connection.
            Using cnConnection As New SqlClient.SqlConnection( _
             modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()
                'Instantiate command.
                Using cmCommand As New SqlClient.SqlCommand( _
                 strSQL, cnConnection)
                    cmCommand.CommandTimeout = 15
                    ' Binds the parameters referenced by the conditions; new instances are needed
                    ' for each call.
                    cmCommand.Parameters.AddRange(aspParams)
                    'Instantiate data adapater.
                    Using daDataAdapter As New SqlClient.SqlDataAdapter( _
                     cmCommand)
                        'Instantiate data set.
                        dsTimeCard = New clsDsTimeCard()
                        'Fill data set.
                        daDataAdapter.Fill(dsTimeCard, "TimeCard")
                    End Using 'SqlClient.SqlDataAdapter
                End Using 'SqlClient.SqlCommand
                'Close connection.
                cnConnection.Close()
            End Using 'SqlClient.SqlConnection
            'Return data set.
            Return dsTimeCard
        Catch thrd As Threading.ThreadAbortException
            ' A thread abort escapes unchanged.
            Throw
        Catch ex As Exception
            ' Validation and database failures arrive as one ApplicationException carrying the
            ' original.
            Throw New ApplicationException( _
             "clsDbTimeCard.GetDataSet: " & _
             "Error retrieving data " & _
             "from table ""TimeCard""" & _
             ": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
