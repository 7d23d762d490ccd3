' Reads rows of the NORLELIA_BudgetPeriod table from SQL Server and returns them as one typed row,
' a typed data table or a typed data set. Every query selects the same six columns. Optional
' SqlParameter arguments become an AND-joined WHERE clause whose column names come from the
' parameter names, and the Like variants compare string values with LIKE instead of =. Sort
' variants append an ORDER BY whose text must first pass CheckOrderBy. Each query method opens its
' own connection, runs one command with a 15-second timeout, fills a new result, and wraps any
' failure except a thread abort in an ApplicationException.
Partial Friend NotInheritable Class clsDbNORLELIA_BudgetPeriod

    ''' <summary>
    ''' Returns a populated data row, or NOTHING if not found.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrNORLELIA_BudgetPeriod
        ' Stays Nothing when the query returns no rows, and that is the not-found value handed
        ' back at the end.
        Dim drResult As clsDrNORLELIA_BudgetPeriod = Nothing

        Try
            'Declarations
            Dim lstWhereParams As New List(Of String)()
            ' These six names are also the only column names CheckOrderBy accepts for sorting in
            ' the other methods.
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            'Form where clause
            For Each objParam As SqlClient.SqlParameter In aspParams
                ' Each parameter name doubles as a column name. "@BGID" produces "[BGID] ..."
                ' bound to @BGID, so the name without '@' must be a column of NORLELIA_BudgetPeriod
                ' or the server rejects the query. Trim removes '@' from both ends of the name.
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' A String value gets LIKE, so % and _ act as wildcards; for example @EFTType =
                ' "A%" matches every EFTType that begins with A. Numbers, dates and every other
                ' value type keep exact equality.
                If TypeOf (objParam.Value) Is String Then
                    lstWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    lstWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next objParam
            ' For example, @BGID = 7 and @EFTType = "A%" give "... WHERE [BGID] = @BGID AND
            ' [EFTType] LIKE @EFTType". With no parameters no WHERE is added, so the first row of
            ' the whole table comes back.
            If lstWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereParams.ToArray(), " AND ")

            'Open connection
            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' Opening inside the Try means connection failures surface to the caller as the
                ' wrapped ApplicationException, like query errors.
                objConnection.Open()

                'Run command
                Using objCommand As New SqlClient.SqlCommand(strSQL, objConnection)
                    ' The value is in seconds; a query that runs longer raises a SqlException,
                    ' which the catch below wraps like any other failure.
                    objCommand.CommandTimeout = 15
                    ' The same objects that named the columns now supply the values. A
                    ' SqlParameter can belong to only one parameter collection at a time, so
                    ' callers should build new parameter objects for each call rather than pass
                    ' ones already used.
                    objCommand.Parameters.AddRange(aspParams)

                    'Run the query 
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        Using dtlOutput As New clsDtNORLELIA_BudgetPeriod()
                            ' The connection is already open, so Fill runs the query on it and
                            ' leaves it open for the explicit Close below.
                            objAdapter.Fill(dtlOutput)
                            If dtlOutput.Rows.Count > 0 Then
                                ' No ORDER BY is sent, so when several rows match, the server
                                ' decides which comes first and any one of them may be returned.
                                ' The cast relies on clsDtNORLELIA_BudgetPeriod creating rows of type
                                ' clsDrNORLELIA_BudgetPeriod; a failed cast is wrapped by the catch
                                ' below.
                                drResult = DirectCast(dtlOutput.Rows(0), clsDrNORLELIA_BudgetPeriod)
                            End If
                        End Using
                    End Using

                End Using

                'Close connection
                objConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Rethrowing unchanged keeps a thread abort from being turned into an
            ' ApplicationException by the general handler that follows.
            Throw
        Catch ex As Exception
            ' Every other failure, including the missing-'@' exception thrown inside the loop,
            ' ends up here, so callers get a prefixed message with the original exception kept as
            ' InnerException.
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataRow: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try

        ' Reached only when nothing was thrown; Nothing here means no row matched.
        Return drResult
    End Function

    ''' <summary>
    ''' Returns the entire table
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtNORLELIA_BudgetPeriod

        ' Assigned only inside the adapter block; any failure before that point throws, so the
        ' return below never sees an unset variable.
        Dim dtlResults As clsDtNORLELIA_BudgetPeriod

        Try
            ' No WHERE and no ORDER BY, so every row is read in whatever order the server returns
            ' them.
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            'Open connection
            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()

                'Run command
                Using objCommand As New SqlClient.SqlCommand(strSQL, objConnection)
                    objCommand.CommandTimeout = 15

                    'Run the query 
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        ' A new table is created on every call, so callers never share one result
                        ' object.
                        dtlResults = New clsDtNORLELIA_BudgetPeriod()
                        ' An empty database table gives an empty result table, not Nothing.
                        objAdapter.Fill(dtlResults)
                    End Using

                End Using

                'Close connection
                objConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try

        Return dtlResults
    End Function

    ''' <summary>
    ''' Returns the entire table, with sort
    ''' </summary>
    Friend Shared Function GetDataTableSort(strOrderBy As String) As clsDtNORLELIA_BudgetPeriod

        Dim dtlResults As clsDtNORLELIA_BudgetPeriod

        Try
            ' CheckOrderBy runs before any connection is made, so a rejected sort string throws
            ' without touching the database; being inside the Try, it reaches the caller wrapped
            ' by the catch below. For example "BudgetPeriod DESC" produces "... FROM
            ' [NORLELIA_BudgetPeriod] ORDER BY BudgetPeriod DESC".
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod] ORDER BY " & CheckOrderBy(strOrderBy)

            'Open connection
            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()

                'Run command
                Using objCommand As New SqlClient.SqlCommand(strSQL, objConnection)
                    objCommand.CommandTimeout = 15

                    'Run the query 
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        dtlResults = New clsDtNORLELIA_BudgetPeriod()
                        ' Rows arrive in the ORDER BY order and keep that order in the table's
                        ' Rows collection.
                        objAdapter.Fill(dtlResults)
                    End Using

                End Using

                'Close connection
                objConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try

        Return dtlResults
    End Function

    ''' <summary>
    ''' Returns a populated data table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNORLELIA_BudgetPeriod

        Dim dtlResults As clsDtNORLELIA_BudgetPeriod

        Try
            'Declarations
            Dim lstWhereParams As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            'Form where clause
            For Each objParam As SqlClient.SqlParameter In aspParams
                ' Same naming rule as in GetDataRowLike: the part after '@' must be one of the
                ' selected columns. A name such as "BGID" without '@' is rejected here, before any
                ' connection opens.
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' Every condition uses =, even for strings, so a % or _ inside a string value is
                ' compared literally; GetDataTableLike is the variant that treats them as
                ' wildcards.
                lstWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next objParam
            ' For example, @BGID = 7 and @BudgetPeriod = 3 give "... WHERE [BGID] = @BGID AND
            ' [BudgetPeriod] = @BudgetPeriod". With no parameters every row is returned, as in the
            ' parameterless GetDataTable.
            If lstWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereParams.ToArray(), " AND ")

            'Open connection
            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()

                'Run command
                Using objCommand As New SqlClient.SqlCommand(strSQL, objConnection)
                    objCommand.CommandTimeout = 15
                    ' Column names were built from these same parameters, so each placeholder in
                    ' the WHERE text has a matching value here.
                    objCommand.Parameters.AddRange(aspParams)

                    'Run the query 
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        dtlResults = New clsDtNORLELIA_BudgetPeriod()
                        ' Zero matches give an empty table, never Nothing.
                        objAdapter.Fill(dtlResults)
                    End Using

                End Using

                'Close connection
                objConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try

        Return dtlResults
    End Function

    ''' <summary>
    ''' Returns a populated data table, sorted.
    ''' </summary>
    Friend Shared Function GetDataTableSort(strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNORLELIA_BudgetPeriod

        Dim dtlResults As clsDtNORLELIA_BudgetPeriod

        Try
            'Declarations
            Dim lstWhereParams As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            'Form where clause
            For Each objParam As SqlClient.SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' Exact equality for every value type, as in the unsorted GetDataTable overload.
                lstWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next objParam
            If lstWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereParams.ToArray(), " AND ")
            ' ORDER BY has to follow the WHERE clause in SQL, so it is appended only after the
            ' conditions are joined; for example "... WHERE [BGID] = @BGID ORDER BY LastUpdated
            ' DESC".
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            'Open connection
            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()

                'Run command
                Using objCommand As New SqlClient.SqlCommand(strSQL, objConnection)
                    objCommand.CommandTimeout = 15
                    ' Parameters are attached after the text is final; the sort text itself holds
                    ' no placeholders and needs no value.
                    objCommand.Parameters.AddRange(aspParams)

                    'Run the query 
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        dtlResults = New clsDtNORLELIA_BudgetPeriod()
                        objAdapter.Fill(dtlResults)
                    End Using

                End Using

                'Close connection
                objConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try

        Return dtlResults
    End Function


    ''' <summary>
    ''' Returns a populated data table, matching string values with LIKE.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNORLELIA_BudgetPeriod

        Dim dtlResults As clsDtNORLELIA_BudgetPeriod

        Try
            'Declarations
            Dim lstWhereParams As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            'Form where clause
            For Each objParam As SqlClient.SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' TypeOf on a Nothing value is False, so a parameter whose Value is Nothing takes
                ' the = branch rather than LIKE.
                If TypeOf (objParam.Value) Is String Then
                    lstWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    lstWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next objParam
            ' Mixed example: @EFTType = "B%" and @BGID = 4 give "... WHERE [EFTType] LIKE @EFTType
            ' AND [BGID] = @BGID". The order of the conditions follows the order of the arguments.
            If lstWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereParams.ToArray(), " AND ")

            'Open connection
            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()

                'Run command
                Using objCommand As New SqlClient.SqlCommand(strSQL, objConnection)
                    objCommand.CommandTimeout = 15
                    ' The pattern text travels as a parameter value, so the wildcards are read by
                    ' LIKE on the server, not spliced into the SQL string.
                    objCommand.Parameters.AddRange(aspParams)

                    'Run the query 
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        dtlResults = New clsDtNORLELIA_BudgetPeriod()
                        objAdapter.Fill(dtlResults)
                    End Using

                End Using

                'Close connection
                objConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try

        Return dtlResults
    End Function

    ''' <summary>
    ''' Returns a populated data table, sorted, matching string values with LIKE.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNORLELIA_BudgetPeriod

        Dim dtlResults As clsDtNORLELIA_BudgetPeriod

        Try
            'Declarations
            Dim lstWhereParams As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            'Form where clause
            For Each objParam As SqlClient.SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' Same LIKE-for-strings rule as GetDataTableLike; only the ORDER BY step below
                ' differs.
                If TypeOf (objParam.Value) Is String Then
                    lstWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    lstWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next objParam
            If lstWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereParams.ToArray(), " AND ")
            ' Checked after the WHERE is built but still before the connection opens, so a bad
            ' sort string costs no database round trip.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            'Open connection
            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()

                'Run command
                Using objCommand As New SqlClient.SqlCommand(strSQL, objConnection)
                    objCommand.CommandTimeout = 15
                    objCommand.Parameters.AddRange(aspParams)

                    'Run the query 
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        dtlResults = New clsDtNORLELIA_BudgetPeriod()
                        ' Rows keep the requested sort order inside the returned table.
                        objAdapter.Fill(dtlResults)
                    End Using

                End Using

                'Close connection
                objConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try

        Return dtlResults
    End Function

    ''' <summary>
    ''' Returns the entire table
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsNORLELIA_BudgetPeriod

        Dim dsResults As clsDsNORLELIA_BudgetPeriod

        Try
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            'Open connection
            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()

                'Run command
                Using objCommand As New SqlClient.SqlCommand(strSQL, objConnection)
                    objCommand.CommandTimeout = 15

                    'Run the query 
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        ' A new data set is created on every call, so each caller gets its own
                        ' result.
                        dsResults = New clsDsNORLELIA_BudgetPeriod()
                        ' The source table name sends the rows into the data set's table named
                        ' "NORLELIA_BudgetPeriod". Without it the adapter would use its default name
                        ' "Table" and add a separate table instead.
                        objAdapter.Fill(dsResults, "NORLELIA_BudgetPeriod")
                    End Using

                End Using

                'Close connection
                objConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The prefix names GetDataSet, which lets callers tell data-set failures apart from
            ' the table and row methods.
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try

        Return dsResults
    End Function

    ''' <summary>
    ''' Returns the entire table, with sort
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String) As clsDsNORLELIA_BudgetPeriod

        Dim dsResults As clsDsNORLELIA_BudgetPeriod

        Try
            ' Same CheckOrderBy validation and wrapping as GetDataTableSort, applied before the
            ' connection opens.
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod] ORDER BY " & CheckOrderBy(strOrderBy)

            'Open connection
            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()

                'Run command
                Using objCommand As New SqlClient.SqlCommand(strSQL, objConnection)
                    objCommand.CommandTimeout = 15

                    'Run the query 
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        dsResults = New clsDsNORLELIA_BudgetPeriod()
                        ' The table name sends the rows into the data set's NORLELIA_BudgetPeriod
                        ' table, as in GetDataSet.
                        objAdapter.Fill(dsResults, "NORLELIA_BudgetPeriod")
                    End Using

                End Using

                'Close connection
                objConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try

        Return dsResults
    End Function

    ''' <summary>
    ''' Returns a populated data set.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNORLELIA_BudgetPeriod

        Dim dsResults As clsDsNORLELIA_BudgetPeriod

        Try
            'Declarations
            Dim lstWhereParams As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            'Form where clause
            For Each objParam As SqlClient.SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' Exact equality for every value, as in the parameterised GetDataTable; this
                ' overload has no LIKE matching.
                lstWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next objParam
            ' With no parameters the data set receives the whole table, matching the parameterless
            ' GetDataSet.
            If lstWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereParams.ToArray(), " AND ")

            'Open connection
            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()

                'Run command
                Using objCommand As New SqlClient.SqlCommand(strSQL, objConnection)
                    objCommand.CommandTimeout = 15
                    objCommand.Parameters.AddRange(aspParams)

                    'Run the query 
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        dsResults = New clsDsNORLELIA_BudgetPeriod()
                        ' Rows go into the named table of the data set rather than into a new
                        ' default-named table.
                        objAdapter.Fill(dsResults, "NORLELIA_BudgetPeriod")
                    End Using

                End Using

                'Close connection
                objConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try

        Return dsResults
    End Function

    ''' <summary>
    ''' Returns a populated data set, sorted.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNORLELIA_BudgetPeriod

        Dim dsResults As clsDsNORLELIA_BudgetPeriod

        Try
            'Declarations
            Dim lstWhereParams As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            'Form where clause
            For Each objParam As SqlClient.SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                lstWhereParams.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next objParam
            If lstWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereParams.ToArray(), " AND ")
            ' The WHERE text is complete at this point, so ORDER BY can be appended after it.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            'Open connection
            Using objConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                objConnection.Open()

                'Run command
                Using objCommand As New SqlClient.SqlCommand(strSQL, objConnection)
                    objCommand.CommandTimeout = 15
                    objCommand.Parameters.AddRange(aspParams)

                    'Run the query 
                    Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                        dsResults = New clsDsNORLELIA_BudgetPeriod()
                        ' Filtered and sorted rows land in the data set's NORLELIA_BudgetPeriod
                        ' table in ORDER BY order.
                        objAdapter.Fill(dsResults, "NORLELIA_BudgetPeriod")
                    End Using

                End Using

                'Close connection
                objConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try

        Return dsResults
    End Function

    ''' <summary>
    ''' Accepts only a list of the table's columns, each optionally followed by ASC or DESC.
    ''' </summary>
    Private Shared Function CheckOrderBy(strOrderBy As String) As String
        ' One list item: optional spaces, a column name with optional brackets, optional ASC or
        ' DESC preceded by at least one space, then optional spaces. For example "BGID DESC" and "
        ' [LastUpdated] asc" each match a single item.
        Const strColumn As String = "\s*\[?(ID|EFTType|BGID|BudgetPeriod|LastUpdated|DBTimeStamp)\]?(\s+(ASC|DESC))?\s*"
        ' The ^ and $ anchors force the whole string to match: one item, then any number of
        ' comma-led items. "BGID DESC, [BudgetPeriod]" passes; "BGID;" and "BGIDDESC" fail, since
        ' no other characters are allowed and ASC or DESC needs a space before it. IgnoreCase also
        ' accepts "bgid Desc".
        Dim objPattern As New Text.RegularExpressions.Regex("^" & strColumn & "(," & strColumn & ")*$", Text.RegularExpressions.RegexOptions.IgnoreCase)
        ' Nothing and the empty string are both rejected, because at least one column name is
        ' required; callers wrap this exception in their own catch.
        If strOrderBy Is Nothing OrElse Not objPattern.IsMatch(strOrderBy) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        ' Returned unchanged, so the caller's brackets, letter case and spacing reach the SQL
        ' exactly as written.
        Return strOrderBy
    End Function

End Class
