Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbOrderHistory

#Region "    Public Methods - Read Methods"

    ''' <summary>
    ''' Gets a OrderHistory datarow, using "LIKE" for string comparisons (you can use wildcards).
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="aspParams"></param>
    ''' <returns></returns>
    ''' <remarks>Any string parameters passed in must be the internal database column names!
    ''' When passing parameters, the parameter name must exactly match the database 
    ''' column name (including the leading @). Optional parameters must be supplied during
    ''' any call, then disregarded.</remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                     ByVal stTransaction As SqlTransaction, _
                                     ByVal ParamArray aspParams() As SqlParameter) _
                                     As clsDrOrderHistory
        ' Builds a WHERE clause from aspParams, with LIKE for string values and = for the rest,
        ' then returns the first matching row. Like every method here, it leaves the connection to
        ' the caller: Fill opens a closed connection and closes it again, and leaves an open one
        ' open. If the connection has a pending local transaction, stTransaction must be that
        ' transaction or SqlCommand refuses to run.
        Dim strSql As String
        Dim lstParameters As New List(Of String)
        Dim scCommand As SqlCommand
        Dim sdaAdaptor As SqlDataAdapter
        Dim dtResults As clsDtOrderHistory

        Try
            ' build sql statement and SqlParameter array
            strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], " _
            & "[CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

            ' Check datatypes and construct filter string
            For Each spParam As SqlParameter In aspParams
                ' Parameter name must start with "@", else user is relying on default ordinals
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This check sits inside the outer Try, so its ApplicationException reaches
                    ' the caller wrapped by the handler below, as the InnerException. It runs
                    ' before any SQL is sent.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                ' Only values whose runtime type is String get LIKE, so % and _ inside them act as
                ' wildcards; numbers, dates and DBNull take the = branch below. For example
                ' "@Comment" set to "Refund%" becomes "[Comment] LIKE @Comment" and matches every
                ' comment starting with Refund.
                lstParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                ' A DBNull value lands here too, and under the default ANSI_NULLS setting "= NULL"
                ' matches no row, so a null filter returns nothing rather than the rows whose
                ' column is NULL.
                lstParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' append where clause
            If lstParameters.Count > 0 Then
            ' With no parameters the list stays empty and no WHERE is added, so every row is read.
            ' Two parameters, @StoreID = 3 and @Comment = "A%", give " WHERE [StoreID] = @StoreID
            ' AND [Comment] LIKE @Comment".
            strSql &= " WHERE " & Join(lstParameters.ToArray(), " AND ")
            End If

            ' pass in parent transaction if one is supplied
            scCommand = New SqlCommand(strSql, scConnection, stTransaction)

            Try
                ' 15 seconds instead of SqlCommand's default of 30. A longer query fails with a
                ' timeout SqlException, which is wrapped below.
                scCommand.CommandTimeout = 15    ' seconds
                ' These are the caller's own SqlParameter instances, and a SqlParameter can belong
                ' to only one SqlParameterCollection at a time. The names in the WHERE clause
                ' above come from these same objects, so text and parameters always agree.
                scCommand.Parameters.AddRange(aspParams)

                ' use a SqlDataAdaptor to perform the query with a typed dataTable
                sdaAdaptor = New SqlDataAdapter(scCommand)

                Try
                    dtResults = New clsDtOrderHistory

                    Try
                        ' Fill maps the result columns onto the typed table's columns by name, so
                        ' the SELECT list and the typed table share column names.
                        sdaAdaptor.Fill(dtResults)
                        If dtResults.Rows.Count > 0 Then
                            ' Only the first row is kept. With wildcard filters several rows can
                            ' match, and without ORDER BY the server decides which comes first.
                            ' When nothing matches, the return variable is never assigned and the
                            ' function returns Nothing.
                            GetDataRowLike = CType(dtResults.Rows(0), clsDrOrderHistory)
                        End If
                    Finally
                        ' end using
                        If Not (dtResults Is Nothing) Then
                            dtResults.Dispose()
                        End If
                    End Try
                Finally
                    ' end using
                    If Not (sdaAdaptor Is Nothing) Then
                        sdaAdaptor.Dispose()
                    End If
                End Try
            Finally
                ' end using
                If Not (scCommand Is Nothing) Then
                    scCommand.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            ' The abort is passed on unwrapped so callers still see a ThreadAbortException; the
            ' runtime re-raises it at the end of any catch block anyway.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped with the table name and kept as InnerException. That
            ' includes SQL errors, timeouts, bad column names and the '@' check above.
            Throw New ApplicationException("clsDbOrderHistory.GetDataRow" _
            & ": Error retrieving data from table ""OrderHistory"": " _
            & ex.Message, ex)
        End Try
    End Function    ' GetDataRowLike

    ''' <summary>
    ''' Gets one OrderHistory datarow.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="intID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                        ByVal intID As Integer) _
                                        As clsDrOrderHistory
        ' Reads by primary filter [ID] = @ID. If no row has that ID, the return variable is never
        ' assigned and Nothing is returned.
        Dim strSql As String
        Dim scCommand As SqlCommand
        Dim sdaAdaptor As SqlDataAdapter
        Dim dtResults As clsDtOrderHistory

        Try
            ' build sql statement and SqlParameter array
            strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], " _
                & "[CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory] WHERE [ID] = @ID"

            ' pass in parent transaction if one is supplied
            scCommand = New SqlCommand(strSql, scConnection, stTransaction)

            Try
                scCommand.CommandTimeout = 15 ' seconds
                ' AddWithValue infers SqlDbType.Int from the Integer argument, so the comparison
                ' with [ID] is made as an integer.
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' use a SqlDataAdaptor to perform the query with a typed dataTable
                sdaAdaptor = New SqlDataAdapter(scCommand)

                Try
                    dtResults = New clsDtOrderHistory

                    Try
                        sdaAdaptor.Fill(dtResults)
                        If dtResults.Rows.Count > 0 Then
                            ' Reached only when the ID matched. Otherwise the function falls
                            ' through and returns Nothing.
                            GetDataRow = CType(dtResults.Rows(0), clsDrOrderHistory)
                        End If
                    Finally
                        ' end using
                        If Not (dtResults Is Nothing) Then
                            dtResults.Dispose()
                        End If
                    End Try
                Finally
                    ' end using
                    If Not (sdaAdaptor Is Nothing) Then
                        sdaAdaptor.Dispose()
                    End If
                End Try
            Finally
                ' end using
                If Not (scCommand Is Nothing) Then
                    scCommand.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderHistory.GetDataRow" _
            & ": Error retrieving data from table ""OrderHistory"": " _
            & ex.Message, ex)
        End Try
    End Function    ' GetDataRow


    ''' <summary>
    ''' Get a typed table of all OrderHistory rows.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction) _
                                        As clsDtOrderHistory
        ' Returns every OrderHistory row, unfiltered and in no stated order. An empty table gives
        ' an empty clsDtOrderHistory, not Nothing.
        Dim strSql As String
        Dim scCommand As SqlCommand
        Dim sdaAdaptor As SqlDataAdapter

        Try
            ' build sql statement and SqlParameter array
            strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], " _
                & "[CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

            ' pass in parent transaction if one is supplied
            scCommand = New SqlCommand(strSql, scConnection, stTransaction)

            Try
                scCommand.CommandTimeout = 15 ' seconds

                ' use a SqlDataAdaptor to perform the query with a typed dataTable
                sdaAdaptor = New SqlDataAdapter(scCommand)

                Try
                    ' The return variable is the table being filled. If Fill throws, the exception
                    ' is wrapped below, so the caller never receives a partly filled table.
                    GetDataTable = New clsDtOrderHistory

                    sdaAdaptor.Fill(GetDataTable)
                Finally
                    ' end using
                    If Not (sdaAdaptor Is Nothing) Then
                        sdaAdaptor.Dispose()
                    End If
                End Try
            Finally
                ' end using
                If Not (scCommand Is Nothing) Then
                    scCommand.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderHistory.GetDataTable" _
            & ": Error retrieving data from table ""OrderHistory"": " _
            & ex.Message, ex)
        End Try
    End Function    ' GetDataTable

    ''' <summary>
    ''' Return a typed datatable with all the rows, sorted according to the provided ORDER BY string.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <remarks>The string provided must be the internal database column name, optionally followed by 
    ''' ASC or DESC. Error checking is minimal.</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction) _
                                        As clsDtOrderHistory
        ' Returns every row sorted by strOrderBy. The text is spliced into the SQL as given, so it
        ' must be valid T-SQL sort syntax over OrderHistory columns.
        Dim strSql As String
        Dim scCommand As SqlCommand
        Dim sdaAdaptor As SqlDataAdapter

        Try
            ' build sql statement and SqlParameter array
            strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], " _
                & "[CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"
            ' strOrderBy is appended exactly as given: "[Date] DESC" gives "... FROM
            ' [OrderHistory] ORDER BY [Date] DESC". An empty string or Nothing leaves a bare ORDER
            ' BY, which the server rejects as a syntax error, and that reaches the caller as the
            ' wrapped ApplicationException.
            strSql &= " ORDER BY " & strOrderBy

            ' pass in parent transaction if one is supplied
            scCommand = New SqlCommand(strSql, scConnection, stTransaction)

            Try
                scCommand.CommandTimeout = 15 ' seconds

                ' use a SqlDataAdaptor to perform the query with a typed dataTable
                sdaAdaptor = New SqlDataAdapter(scCommand)

                Try
                    GetDataTableSort = New clsDtOrderHistory

                    sdaAdaptor.Fill(GetDataTableSort)
                Finally
                    ' end using
                    If Not (sdaAdaptor Is Nothing) Then
                        sdaAdaptor.Dispose()
                    End If
                End Try
            Finally
                ' end using
                If Not (scCommand Is Nothing) Then
                    scCommand.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderHistory.GetDataTable" _
            & ": Error retrieving data from table ""OrderHistory"": " _
            & ex.Message, ex)
        End Try
    End Function    ' GetDataTableSort

    ''' <summary>
    ''' Gets OrderHistory datatable, using exact comparisons (no wildcards).
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="aspParams"></param>
    ''' <returns></returns>
    ''' <remarks>Any string parameters passed in must be the internal database column names!
    ''' When passing parameters, the parameter name must exactly match the database 
    ''' column name (including the leading @). Optional parameters must be supplied during
    ''' any call, then disregarded.</remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                        ByVal ParamArray aspParams() As SqlParameter) _
                                        As clsDtOrderHistory
        ' Exact-match filter over aspParams, joined with AND. With no parameters it returns every
        ' row, the same as the two-argument overload.
        Dim strSql As String
        Dim lstParameters As New List(Of String)
        Dim scCommand As SqlCommand
        Dim sdaAdaptor As SqlDataAdapter

        Try
            ' build sql statement and SqlParameter array
            strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], " _
            & "[CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

            ' Check datatypes and construct filter string
            For Each spParam As SqlParameter In aspParams
                ' Parameter name must start with "@", else user is relying on default ordinals
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Unlike the Like methods, string values also use =, so % and _ are matched
                ' literally. Trim("@"c) strips every leading and trailing @, so "@BatchNumber"
                ' names the column [BatchNumber].
                lstParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' append where clause
            If lstParameters.Count > 0 Then
            strSql &= " WHERE " & Join(lstParameters.ToArray(), " AND ")
            End If

            ' pass in parent transaction if one is supplied
            scCommand = New SqlCommand(strSql, scConnection, stTransaction)

            Try
                scCommand.CommandTimeout = 15    ' seconds
                scCommand.Parameters.AddRange(aspParams)

                ' use a SqlDataAdaptor to perform the query with a typed dataTable
                sdaAdaptor = New SqlDataAdapter(scCommand)

                Try
                    GetDataTable = New clsDtOrderHistory

                    sdaAdaptor.Fill(GetDataTable)
                Finally
                    ' end using
                    If Not (sdaAdaptor Is Nothing) Then
                        sdaAdaptor.Dispose()
                    End If
                End Try
            Finally
                ' end using
                If Not (scCommand Is Nothing) Then
                    scCommand.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderHistory.GetDataTable" _
            & ": Error retrieving data from table ""OrderHistory"": " _
            & ex.Message, ex)
        End Try
    End Function    ' GetDataTable

    ''' <summary>
    ''' Gets OrderHistory datatable, using exact comparisons (no wildcards), sorted according to the
    ''' supplied ORDER BY string.
    ''' </summary>
    ''' <param name="strOrderBy">String to be appended to the SQL select after "ORDER BY"</param>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="aspParams"></param>
    ''' <returns></returns>
    ''' <remarks>Any string parameters passed in must be the internal database column names!
    ''' When passing parameters, the parameter name must exactly match the database 
    ''' column name (including the leading @). Optional parameters must be supplied during
    ''' any call, then disregarded.
    ''' SORTING NOTE: The columns to be sorted by must be specified by their database
    ''' column name(s), appended with the keyword "ASC" or "DESC".</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction, _
                                            ByVal ParamArray aspParams() As SqlParameter) _
                                        As clsDtOrderHistory
        ' Exact-match filter followed by strOrderBy. The WHERE clause is built first because SQL
        ' requires ORDER BY to come last.
        Dim strSql As String
        Dim lstParameters As New List(Of String)
        Dim scCommand As SqlCommand
        Dim sdaAdaptor As SqlDataAdapter

        Try
            ' build sql statement and SqlParameter array
            strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], " _
            & "[CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

            ' Check datatypes and construct filter string
            For Each spParam As SqlParameter In aspParams
                ' Parameter name must start with "@", else user is relying on default ordinals
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' append where clause
            If lstParameters.Count > 0 Then
            strSql &= " WHERE " & Join(lstParameters.ToArray(), " AND ")
        End If

        ' ORDER BY has to follow the WHERE clause, so this append stays after the filter is built.
        ' For example, @StoreID with "[Date] DESC" gives "... WHERE [StoreID] = @StoreID ORDER BY
        ' [Date] DESC".
        strSql &= " ORDER BY " & strOrderBy

        ' Pass in parent transaction if one is supplied.
        scCommand = New SqlCommand(strSql, scConnection, stTransaction)

        Try
            scCommand.CommandTimeout = 15    ' seconds
            scCommand.Parameters.AddRange(aspParams)

            ' use a SqlDataAdaptor to perform the query with a typed dataTable
            sdaAdaptor = New SqlDataAdapter(scCommand)

            Try
                GetDataTableSort = New clsDtOrderHistory

                sdaAdaptor.Fill(GetDataTableSort)
            Finally
                ' end using
                If Not (sdaAdaptor Is Nothing) Then
                    sdaAdaptor.Dispose()
                End If
            End Try
        Finally
            ' end using
            If Not (scCommand Is Nothing) Then
                scCommand.Dispose()
            End If
        End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderHistory.GetDataTable" _
            & ": Error retrieving data from table ""OrderHistory"": " _
            & ex.Message, ex)
        End Try
    End Function    ' GetDataTableSort

    ''' <summary>
    ''' Gets OrderHistory datatable, using "LIKE" for string comparisons (you can use wildcards).
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="aspParams"></param>
    ''' <returns></returns>
    ''' <remarks>Any string parameters passed in must be the internal database column names!
    ''' When passing parameters, the parameter name must exactly match the database 
    ''' column name (including the leading @). Optional parameters must be supplied during
    ''' any call, then disregarded.</remarks>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction, _
                                            ByVal ParamArray aspParams() As SqlParameter) _
                                            As clsDtOrderHistory
        ' Wildcard filter returning all matches instead of only the first. String values use LIKE
        ' and everything else uses =.
        Dim strSql As String
        Dim lstParameters As New List(Of String)
        Dim scCommand As SqlCommand
        Dim sdaAdaptor As SqlDataAdapter

        Try
            ' build sql statement and SqlParameter array
            strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], " _
            & "[CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

            ' Check datatypes and construct filter string
            For Each spParam As SqlParameter In aspParams
                ' Parameter name must start with "@", else user is relying on default ordinals
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Same rule as in GetDataRowLike: only String values get LIKE, so a wildcard in a
                ' non-string value is never interpreted.
                If TypeOf spParam.Value Is String Then
                lstParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                lstParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' append where clause
            If lstParameters.Count > 0 Then
            strSql &= " WHERE " & Join(lstParameters.ToArray(), " AND ")
        End If

        ' Pass in parent transaction if one is supplied.
        scCommand = New SqlCommand(strSql, scConnection, stTransaction)

        Try
            scCommand.CommandTimeout = 15    ' seconds
            scCommand.Parameters.AddRange(aspParams)

            ' use a SqlDataAdaptor to perform the query with a typed dataTable
            sdaAdaptor = New SqlDataAdapter(scCommand)

            Try
                GetDataTableLike = New clsDtOrderHistory

                sdaAdaptor.Fill(GetDataTableLike)
            Finally
                ' end using
                If Not (sdaAdaptor Is Nothing) Then
                    sdaAdaptor.Dispose()
                End If
            End Try
        Finally
            ' end using
            If Not (scCommand Is Nothing) Then
                scCommand.Dispose()
            End If
        End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderHistory.GetDataTable" _
            & ": Error retrieving data from table ""OrderHistory"": " _
            & ex.Message, ex)
        End Try
    End Function    ' GetDataTableLike

    ''' <summary>
    ''' Gets OrderHistory datatable, using "LIKE" for string comparisons (you can use wildcards), sorted according 
    ''' to the supplied ORDER BY string.
    ''' </summary>
    ''' <param name="strOrderBy">String to be appended to the SQL select after "ORDER BY"</param>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="aspParams"></param>
    ''' <returns></returns>
    ''' <remarks>Any string parameters passed in must be the internal database column names!
    ''' When passing parameters, the parameter name must exactly match the database 
    ''' column name (including the leading @). Optional parameters must be supplied during
    ''' any call, then disregarded.
    ''' SORTING NOTE: The columns to be sorted by must be specified by their database
    ''' column name(s), appended with the keyword "ASC" or "DESC".</remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
                                                ByVal scConnection As SqlConnection, _
                                                ByVal stTransaction As SqlTransaction, _
                                                ByVal ParamArray aspParams() As SqlParameter) _
                                            As clsDtOrderHistory
        ' Wildcard filter plus sort. It combines the LIKE rules of GetDataTableLike with the
        ' verbatim ORDER BY of GetDataTableSort.
        Dim strSql As String
        Dim lstParameters As New List(Of String)
        Dim scCommand As SqlCommand
        Dim sdaAdaptor As SqlDataAdapter

        Try
            ' build sql statement and SqlParameter array
            strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], " _
            & "[CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

            ' Check datatypes and construct filter string
            For Each spParam As SqlParameter In aspParams
                ' Parameter name must start with "@", else user is relying on default ordinals
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' String values use LIKE and all others use =, exactly as in GetDataTableLike.
                If TypeOf spParam.Value Is String Then
                lstParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                lstParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' append where clause
            If lstParameters.Count > 0 Then
            strSql &= " WHERE " & Join(lstParameters.ToArray(), " AND ")
        End If

        ' Same ordering rule as in GetDataTableSort: the sort text goes after the WHERE clause.
        ' "[Date] ASC" with @Comment = "X%" gives "... WHERE [Comment] LIKE @Comment ORDER BY
        ' [Date] ASC".
        strSql &= " ORDER BY " & strOrderBy

        ' Pass in parent transaction if one is supplied.
        scCommand = New SqlCommand(strSql, scConnection, stTransaction)

        Try
            scCommand.CommandTimeout = 15    ' seconds
            scCommand.Parameters.AddRange(aspParams)

            ' use a SqlDataAdaptor to perform the query with a typed dataTable
            sdaAdaptor = New SqlDataAdapter(scCommand)

            Try
                GetDataTableLikeSort = New clsDtOrderHistory

                sdaAdaptor.Fill(GetDataTableLikeSort)
            Finally
                ' end using
                If Not (sdaAdaptor Is Nothing) Then
                    sdaAdaptor.Dispose()
                End If
            End Try
        Finally
            ' end using
            If Not (scCommand Is Nothing) Then
                scCommand.Dispose()
            End If
        End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderHistory.GetDataTable" _
            & ": Error retrieving data from table ""OrderHistory"": " _
            & ex.Message, ex)
        End Try
    End Function    ' GetDataTableLikeSort

    ''' <summary>
    ''' Gets OrderHistory datatable containing one row
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="intID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                        ByVal intID As Integer) _
                                        As clsDtOrderHistory
        ' Same ID filter as GetDataRow, but returns the table. When no row has this ID, the result
        ' is an empty table rather than Nothing.
        Dim strSql As String
        Dim scCommand As SqlCommand
        Dim sdaAdaptor As SqlDataAdapter

        Try
            ' build sql statement and SqlParameter array
            strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], " _
            & "[CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory] WHERE [ID] = @ID"

            ' Pass in parent transaction if one is supplied.
            scCommand = New SqlCommand(strSql, scConnection, stTransaction)

            Try
                scCommand.CommandTimeout = 15    ' seconds
                ' The parameter name "@ID" must match the placeholder in the SQL text above.
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' use a SqlDataAdaptor to perform the query with a typed dataTable
                sdaAdaptor = New SqlDataAdapter(scCommand)

                Try
                    GetDataTable = New clsDtOrderHistory

                    sdaAdaptor.Fill(GetDataTable)
                Finally
                    ' end using
                    If Not (sdaAdaptor Is Nothing) Then
                        sdaAdaptor.Dispose()
                    End If
                End Try
            Finally
                ' end using
                If Not (scCommand Is Nothing) Then
                    scCommand.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderHistory.GetDataTable" _
            & ": Error retrieving data from table ""OrderHistory"": " _
            & ex.Message, ex)
        End Try
    End Function    ' GetDataTable

    ''' <summary>
    ''' Gets OrderHistory datatable containing one row
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="intID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction, _
                                            ByVal intID As Integer) _
                                        As clsDtOrderHistory
        ' ID filter with a caller-supplied ORDER BY appended after the WHERE clause. The same
        ' empty-string rule as the other sort methods applies.
        Dim strSql As String
        Dim scCommand As SqlCommand
        Dim sdaAdaptor As SqlDataAdapter

        Try
            ' build sql statement and SqlParameter array
            strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], " _
            & "[CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory] WHERE [ID] = @ID"

            ' sort order
            strSql &= " ORDER BY " & strOrderBy

            ' pass in parent transaction if one is supplied
            scCommand = New SqlCommand(strSql, scConnection, stTransaction)

            Try
                scCommand.CommandTimeout = 15    ' seconds
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' use a SqlDataAdaptor to perform the query with a typed dataTable
                sdaAdaptor = New SqlDataAdapter(scCommand)

                Try
                    GetDataTableSort = New clsDtOrderHistory

                    sdaAdaptor.Fill(GetDataTableSort)
                Finally
                    ' end using
                    If Not (sdaAdaptor Is Nothing) Then
                        sdaAdaptor.Dispose()
                    End If
                End Try
            Finally
                ' end using
                If Not (scCommand Is Nothing) Then
                    scCommand.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderHistory.GetDataTable" _
            & ": Error retrieving data from table ""OrderHistory"": " _
            & ex.Message, ex)
        End Try
    End Function    ' GetDataTableSort

#End Region

#Region "    Public Methods - Read Methods (DataSet)"

    ''' <summary>
    ''' Gets an OrderHistory DataSet, which contains one table
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <returns></returns>
    ''' <remarks>Purpose is to allow the datatable to be used within XmlDataSource controls.</remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                                                     ByVal stTransaction As SqlTransaction) As clsDsOrderHistory
        ' Returns every row inside a typed data set rather than a bare table. The rows are filled
        ' into its "OrderHistory" table.
        Dim strSql As String
        Dim scCommand As SqlCommand
        Dim sdaAdaptor As SqlDataAdapter

        Try
            ' build sql statement and SqlParameter array
            strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], " _
                & "[CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

            ' pass in parent transaction if one is supplied
            scCommand = New SqlCommand(strSql, scConnection, stTransaction)

            Try
                scCommand.CommandTimeout = 15 ' seconds

                ' use a SqlDataAdaptor to perform the query with a typed dataTable
                sdaAdaptor = New SqlDataAdapter(scCommand)

                Try
                    GetDataSet = New clsDsOrderHistory

                    ' The source table name "OrderHistory" sends the rows into the data set's
                    ' table of that name. If the data set has no such table, Fill adds a new one
                    ' with that name.
                    sdaAdaptor.Fill(GetDataSet, "OrderHistory")
                Finally
                    ' end using
                    If Not (sdaAdaptor Is Nothing) Then
                        sdaAdaptor.Dispose()
                    End If
                End Try
            Finally
                ' end using
                If Not (scCommand Is Nothing) Then
                    scCommand.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderHistory.GetDataSet" _
            & ": Error retrieving data from table ""OrderHistory"": " _
            & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets a OrderHistory DataSet, which contains one table sorted according to the provided ORDER BY string.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <returns></returns>
    ''' <remarks>Purpose is to allow the datatable to be used within XmlDataSource controls.
    ''' The string provided must be the internal database column name, optionally followed by 
    ''' ASC or DESC. Error checking is minimal.</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction) As clsDsOrderHistory
        ' Sorted variant of GetDataSet. strOrderBy is appended verbatim after ORDER BY, and empty
        ' text is rejected by the server.
        Dim strSql As String
        Dim scCommand As SqlCommand
        Dim sdaAdaptor As SqlDataAdapter

        Try
            ' build sql statement and SqlParameter array
            strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], " _
                 & "[CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

            strSql &= " ORDER BY " & strOrderBy

            ' pass in parent transaction if one is supplied
            scCommand = New SqlCommand(strSql, scConnection, stTransaction)

            Try
                scCommand.CommandTimeout = 15 ' seconds

                ' use a SqlDataAdaptor to perform the query with a typed dataTable
                sdaAdaptor = New SqlDataAdapter(scCommand)

                Try
                    GetDataSetSort = New clsDsOrderHistory

                    sdaAdaptor.Fill(GetDataSetSort, "OrderHistory")
                Finally
                    ' end using
                    If Not (sdaAdaptor Is Nothing) Then
                        sdaAdaptor.Dispose()
                    End If
                End Try
            Finally
                ' end using
                If Not (scCommand Is Nothing) Then
                    scCommand.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderHistory.GetDataSet" _
            & ": Error retrieving data from table ""OrderHistory"": " _
            & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets an OrderHistory DataSet, which contains one table.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="aspParams"></param>
    ''' <returns></returns>
    ''' <remarks>Purpose is to allow the datatable to be used within XmlDataSource controls.
    ''' Any string parameters passed in must be the internal database column names!
    ''' When passing parameters, the parameter name must exactly match the database 
    ''' column name (including the leading @). Optional parameters must be supplied during
    ''' any call, then disregarded.</remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                        ByVal ParamArray aspParams() As SqlParameter) _
                                        As clsDsOrderHistory
        ' Exact-match filter returned inside a typed data set. String values use =, as in
        ' GetDataTable, so wildcards are matched literally.
        Dim strSql As String
        Dim lstParameters As New List(Of String)
        Dim scCommand As SqlCommand
        Dim sdaAdaptor As SqlDataAdapter

        Try
            ' build sql statement and SqlParameter array
            strSql = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], " _
            & "[CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

            ' Check datatypes and construct filter string
            For Each spParam As SqlParameter In aspParams
                ' Parameter name must start with "@", else user is relying on default ordinals
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Same rule as in GetDataTable: every value, string or not, is compared with =.
                lstParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' append where clause
            If lstParameters.Count > 0 Then
            ' With no parameters no WHERE is added, and the data set receives every row.
            strSql &= " WHERE " & Join(lstParameters.ToArray(), " AND ")
            End If

            ' pass in parent transaction if one is supplied
            scCommand = New SqlCommand(strSql, scConnection, stTransaction)

            Try
                scCommand.CommandTimeout = 15    ' seconds
                scCommand.Parameters.AddRange(aspParams)

                ' use a SqlDataAdaptor to perform the query with a typed dataTable
                sdaAdaptor = New SqlDataAdapter(scCommand)

                Try
                    GetDataSet = New clsDsOrderHistory

                    ' The table name must stay "OrderHistory" so the rows land in the typed table
                    ' used by the other GetDataSet overloads.
                    sdaAdaptor.Fill(GetDataSet, "OrderHistory")
                Finally
                    ' end using
                    If Not (sdaAdaptor Is Nothing) Then
                        sdaAdaptor.Dispose()
                    End If
                End Try
            Finally
                ' end using
                If Not (scCommand Is Nothing) Then
                    scCommand.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderHistory.GetDataSet" _
            & ": Error retrieving data from table ""OrderHistory"": " _
            & ex.Message, ex)
        End Try
    End Function    ' GetDataSet

#End Region
End Class
