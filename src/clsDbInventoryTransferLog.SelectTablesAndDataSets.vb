' Reads rows of the InventoryTransferLog table through SqlClient and returns them as a
' clsDtInventoryTransferLog typed table or a clsDsInventoryTransferLog typed dataset. Every
' function selects the same fixed list of fifteen columns. They differ only in how the WHERE
' clause is built (none, a single ID, exact matches, or LIKE for string values) and in whether
' caller text is appended as an ORDER BY. Each call opens its own connection from
' Settings.RmsConnectionString, runs one command with a 15-second timeout, fills a new object and
' releases everything through nested Using blocks, so calls share no state. Any failure other than
' a thread abort reaches the caller as an ApplicationException that wraps the original error.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbInventoryTransferLog
#Region " CRUD "

#Region " SELECT "

    ''' <summary>
    ''' Select records from the "InventoryTransferLog" table and return data in a typed datatable.
    ''' </summary>
    ''' <param name="strOrderBy">order by clause</param>
    ''' <param name="aspParams">List of SqlParameter</param>
    ''' <returns>clsDtInventoryTransferLog</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtInventoryTransferLog
        ' Filters by exact equality on each supplied parameter and sorts by caller text. Each
        ' parameter name also serves as the column name, so a parameter must be named "@" followed
        ' by the column it filters.
        Try
            '>>fixed parameters
            Dim lstWhere As New List(Of String)
            Dim sqlParam As SqlParameter
            '>>SQL statement
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"
            '>>build SQL with any and all parameters
            For Each sqlParam In aspParams
                ' This check runs inside the Try, so the exception thrown here is caught by the
                ' generic handler below and wrapped again. The caller therefore sees this text
                ' after the table-level prefix.
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                Else
                    ' Trim removes '@' from both ends of the name, so "@StoreID" yields "[StoreID]
                    ' = @StoreID". Only the column part comes from the name; the value stays a
                    ' bound parameter.
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@") & "] = " & sqlParam.ParameterName)
                End If
            Next
            ' With parameters @StoreID and @ItemID the clause becomes " WHERE [StoreID] = @StoreID
            ' AND [ItemID] = @ItemID". An empty ParamArray adds no WHERE, so every row is
            ' returned, still sorted.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' The sort text is inserted verbatim after any WHERE, for example "DateTransferred
            ' DESC, ID". An empty or Nothing value leaves " ORDER BY " with nothing after it,
            ' which the server rejects, and that error ends up wrapped by the generic catch.
            strSQL &= " ORDER BY " & strOrderBy
            '>>execute
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened explicitly before Fill. The adapter therefore uses it
                ' as is, and the Using block around it closes it.
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    '>>set timeout & params
                    sqlCommand.CommandTimeout = 15
                    ' The same SqlParameter objects used to build the clause are attached here, so
                    ' every "@name" written into the SQL has a matching entry with the caller's
                    ' value and type.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        Dim dt As New clsDtInventoryTransferLog
                        ' Fill loads the result rows into the typed table. A filter that matches
                        ' nothing gives an empty table, not Nothing.
                        sqlDataAdapter.Fill(dt)
                        ' Returning from inside the Using blocks disposes the adapter, the command
                        ' and then the connection as control leaves them.
                        Return dt
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch exSql As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so that it is not hidden inside an
            ' ApplicationException.
            Throw

        Catch ex As Exception
            ' All other errors are wrapped with a method and table prefix plus the original
            ' message, and the original exception is kept as InnerException for diagnosis.
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Select records from the "InventoryTransferLog" table and return data in a typed datatable.
    ''' </summary>
    ''' <param name="aspParams">List of SqlParameter</param>
    ''' <returns>clsDtInventoryTransferLog</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtInventoryTransferLog
        ' Behaves like the sorted equality search, but string values are matched with LIKE and no
        ' ORDER BY is added, so the row order is whatever the server returns.
        Try
            '>>fixed parameters
            Dim lstWhere As New List(Of String)
            Dim sqlParam As SqlParameter
            '>>SQL statement
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"
            '>>build SQL with any and all parameters
            For Each sqlParam In aspParams
                ' This check is inside the Try, so its exception is wrapped by the generic handler
                ' below before it reaches the caller.
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ElseIf TypeOf sqlParam.Value Is String Then
                    ' The choice between LIKE and "=" depends on the runtime type of Value. For
                    ' example, @BatchNumber with Value "A%" yields "[BatchNumber] LIKE
                    ' @BatchNumber" and matches batches that start with A. The code adds no
                    ' wildcards itself, so a string with no wildcards matches much like equality.
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@") & "] LIKE " & sqlParam.ParameterName)
                Else
                    ' Every non-string value, such as an Integer @StoreID or a Date, is compared
                    ' with "=". Mixing both kinds in one call gives clauses like "[BatchNumber]
                    ' LIKE @BatchNumber AND [StoreID] = @StoreID".
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@") & "] = " & sqlParam.ParameterName)
                End If
            Next
            ' The parts are joined with AND, so a row must satisfy every parameter. With no
            ' parameters there is no WHERE and every row is returned.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            '>>execute
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    '>>set timeout & params
                    sqlCommand.CommandTimeout = 15
                    ' The parameters are attached after the SQL text is complete. Their names must
                    ' match the placeholders written by the loop, which holds because both come
                    ' from the same ParameterName.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        Dim dt As New clsDtInventoryTransferLog
                        sqlDataAdapter.Fill(dt)
                        Return dt
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch exSql As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Select records from the "InventoryTransferLog" table and return data in a typed datatable.
    ''' </summary>
    ''' <param name="strOrderBy">order by clause</param>
    ''' <param name="aspParams">List of SqlParameters</param>
    ''' <returns>clsDtInventoryTransferLog</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtInventoryTransferLog
        ' Combines the LIKE-for-strings filter with caller-supplied sorting. Equality and LIKE
        ' clauses are built exactly as in the unsorted LIKE search, and the sort text is then
        ' appended.
        Try
            '>>fixed parameters
            Dim lstWhere As New List(Of String)
            Dim sqlParam As SqlParameter
            '>>SQL statement
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"
            '>>build SQL with any and all parameters
            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ElseIf TypeOf sqlParam.Value Is String Then
                    ' Only values that are actually String objects take this branch. For example,
                    ' a numeric ID passed as the string "12" would use LIKE against that column
                    ' instead of "=".
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@") & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@") & "] = " & sqlParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' ORDER BY must follow the WHERE, so it is appended only after the filter is complete.
            ' Example result: "... WHERE [BatchNumber] LIKE @BatchNumber ORDER BY
            ' DateTransferred".
            strSQL &= " ORDER BY " & strOrderBy
            '>>execute
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    '>>set timeout & params
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        Dim dt As New clsDtInventoryTransferLog
                        sqlDataAdapter.Fill(dt)
                        ' The filled table is returned before the Using blocks end, and leaving
                        ' them disposes the adapter, command and connection.
                        Return dt
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch exSql As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Select a record from the "InventoryTransferLog" table and return data in a typed datatable.
    ''' </summary>
    ''' <param name="intID">ID</param>
    ''' <returns>clsDtInventoryTransferLog</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtInventoryTransferLog
        ' Fetches rows whose ID equals intID through a fixed, fully parameterised statement. No
        ' match yields an empty table, and if several rows share the ID, all of them are returned.
        Try
            '>>SQL statement
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog] WHERE [ID] = @ID"
            '>>execute
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    '>>set timeout & params
                    sqlCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int. For example, intID = 42 runs "... WHERE [ID] = @ID" with @ID =
                    ' 42.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        Dim dt As New clsDtInventoryTransferLog
                        ' The rows land directly in the typed table's columns, which line up with
                        ' the fixed select list.
                        sqlDataAdapter.Fill(dt)
                        Return dt
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch exSql As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Select a record from the "InventoryTransferLog" table and return data in a typed datatable.
    ''' </summary>
    ''' <param name="strOrderBy">order by clause</param>
    ''' <param name="intID">ID</param>
    ''' <returns>clsDtInventoryTransferLog</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtInventoryTransferLog
        ' Same ID lookup as GetDataTable but with caller sort text appended. Overload resolution
        ' picks this version over the ParamArray one whenever the second argument is an Integer
        ' rather than SqlParameter objects.
        Try
            '>>SQL statement
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog] WHERE [ID] = @ID ORDER BY " & strOrderBy
            '>>execute
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    '>>set timeout & params
                    sqlCommand.CommandTimeout = 15
                    ' Only @ID is bound; the sort text is already part of the statement, so it has
                    ' no parameter of its own.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        Dim dt As New clsDtInventoryTransferLog
                        sqlDataAdapter.Fill(dt)
                        Return dt
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch exSql As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Select all records from the "InventoryTransferLog" table and return data in a typed dataset.
    ''' </summary>
    ''' <returns>clsDsInventoryTransferLog</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSet() As clsDsInventoryTransferLog
        ' Returns every row of the table in a new typed dataset. A call with no arguments binds to
        ' this overload instead of the ParamArray version, which would also return every row in
        ' that case.
        Try
            '>>SQL statement
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"
            '>>execute
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    '>>set timeout & params
                    sqlCommand.CommandTimeout = 15
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsInventoryTransferLog
                        ' The rows go into the dataset table named "InventoryTransferLog"; Fill
                        ' creates a table of that name if the dataset has none.
                        sqlDataAdapter.Fill(ds, "InventoryTransferLog")
                        Return ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch exSql As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Errors are wrapped with a dataset-specific prefix, and the original exception is
            ' kept as InnerException.
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Select all records from the "InventoryTransferLog" table and return data in a typed dataset.
    ''' </summary>
    ''' <param name="strOrderBy">order by clause</param>
    ''' <returns>clsDsInventoryTransferLog</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsInventoryTransferLog
        ' Returns every row in a typed dataset, ordered by the caller's text, which is appended
        ' directly to the unfiltered SELECT.
        Try
            '>>SQL statement
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog] ORDER BY " & strOrderBy
            '>>execute
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    '>>set timeout & params
                    sqlCommand.CommandTimeout = 15
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsInventoryTransferLog
                        ' The table name given to Fill decides which dataset table receives the
                        ' rows, so it has to match the table name used in the typed dataset.
                        sqlDataAdapter.Fill(ds, "InventoryTransferLog")
                        Return ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch exSql As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Select records from the "InventoryTransferLog" table and return data in a typed dataset.
    ''' </summary>
    ''' <param name="aspParams">List of SqlParameter</param>
    ''' <returns>clsDsInventoryTransferLog</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsInventoryTransferLog
        ' Exact-match search that returns a typed dataset: each "@Column" parameter becomes
        ' "[Column] = @Column" and the conditions are joined with AND.
        Try
            '>>fixed parameters
            Dim lstWhere As New List(Of String)
            Dim sqlParam As SqlParameter
            '>>SQL statement
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"
            '>>build SQL with any and all parameters
            For Each sqlParam In aspParams
                ' A name without a leading '@' fails here before any connection is opened. The
                ' generic catch then wraps that exception with the dataset prefix.
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                Else
                    ' For example, "@CashierID" with value 7 yields "[CashierID] = @CashierID",
                    ' which selects rows whose CashierID is 7.
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@") & "] = " & sqlParam.ParameterName)
                End If
            Next
            ' An empty ParamArray leaves the statement unfiltered, so the result matches the
            ' parameterless overload.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            '>>execute
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    '>>set timeout & params
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsInventoryTransferLog
                        ' The rows are added to the "InventoryTransferLog" table of the new
                        ' dataset, which is then returned with that single filled table.
                        sqlDataAdapter.Fill(ds, "InventoryTransferLog")
                        Return ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch exSql As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Select records from the "InventoryTransferLog" table and return data in a typed dataset.
    ''' </summary>
    ''' <param name="strOrderBy">order by clause</param>
    ''' <param name="aspParams">List of SqlParameter</param>
    ''' <returns>clsDsInventoryTransferLog</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsInventoryTransferLog
        ' Exact-match search with caller sorting that returns a typed dataset. The clause is built
        ' as in the unsorted version, and the sort text follows the WHERE.
        Try
            '>>fixed parameters
            Dim lstWhere As New List(Of String)
            Dim sqlParam As SqlParameter
            '>>SQL statement
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"
            '>>build SQL with any and all parameters
            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@") & "] = " & sqlParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' The sort text is appended even when no parameters were given, so the result is then
            ' every row in the requested order.
            strSQL &= " ORDER BY " & strOrderBy
            '>>execute
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    '>>set timeout & params
                    sqlCommand.CommandTimeout = 15
                    ' Adding the parameters to the command supplies the values for the
                    ' placeholders built above; a name that appears in the SQL but is not supplied
                    ' here would cause a server error.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsInventoryTransferLog
                        sqlDataAdapter.Fill(ds, "InventoryTransferLog")
                        Return ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch exSql As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Select records from the "InventoryTransferLog" table and return data in a typed dataset.
    ''' </summary>
    ''' <param name="aspParams">List of SqlParameter</param>
    ''' <returns>clsDsInventoryTransferLog</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsInventoryTransferLog
        ' Dataset version of the LIKE search: string values produce LIKE conditions, other values
        ' produce "=", and no ORDER BY is added.
        Try
            '>>fixed parameters
            Dim lstWhere As New List(Of String)
            Dim sqlParam As SqlParameter
            '>>SQL statement
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"
            '>>build SQL with any and all parameters
            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ElseIf TypeOf sqlParam.Value Is String Then
                    ' The caller supplies any % or _ wildcards inside the string value, because
                    ' the clause itself only references the parameter.
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@") & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@") & "] = " & sqlParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            '>>execute
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
                    '>>set timeout & params
                    sqlCommand.CommandTimeout = 15
                    ' All parameters are bound whichever operator was chosen, because the operator
                    ' choice changes only the SQL text.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsInventoryTransferLog
                        ' The rows fill the dataset table named "InventoryTransferLog"; a filter
                        ' that matches nothing leaves that table empty.
                        sqlDataAdapter.Fill(ds, "InventoryTransferLog")
                        Return ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch exSql As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Errors other than a thread abort are wrapped here, keeping the original exception as
            ' InnerException.
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#End Region

End Class
