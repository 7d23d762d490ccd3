' Reads rows of the InventoryOffline table through ADO.NET SqlClient, either into the typed data
' set clsDsInventoryOffline or as a single typed row. Every method runs one SELECT of the same ten
' columns on the caller's connection, and SqlDataAdapter.Fill executes it with a 15-second command
' timeout. The filtering overloads turn each SqlParameter's name into a column test and join the
' tests with AND. The Like variants use LIKE for string values, and the Sort variants append the
' caller's ORDER BY text. Failures other than thread aborts come back as an ApplicationException
' that wraps the original error, and since the methods share no state they may be called in any
' order.
Partial Friend NotInheritable Class clsDbInventoryOffline

#Region " Methods - Get Data "

    ''' <summary>
    ''' Returns all records from the "InventoryOffline" table.
    ''' </summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <returns>clsDsInventoryOffline</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As _
     clsDsInventoryOffline

        ' Returns every row of the table. strOrderBy is pasted in as raw text after ORDER BY, so
        ' it must be a valid expression over these columns, such as "[StoreID], [Date] DESC". An
        ' empty string leaves a bare ORDER BY, which SQL Server rejects, and that error comes back
        ' wrapped below.
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], " & _
             "[Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] ORDER BY " & _
             strOrderBy

            ' The connection is used as passed. Fill opens it if it is closed and closes it again
            ' afterwards, but leaves an already open connection open. No transaction is set on
            ' this command, so a connection with a pending local transaction makes the command
            ' fail.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' The timeout is in seconds. A slower query raises a SqlException, which the
                ' handler below wraps.
                scCommand.CommandTimeout = 15

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsInventoryOffline
                    ' Fill maps the result to the table named InventoryOffline in the data set.
                    sdaDataAdapter.Fill(dsDataSet, "InventoryOffline")

                    ' Returning inside the Using blocks still disposes the adapter and the
                    ' command. The data set itself is not disposed and belongs to the caller.
                    Return dsDataSet
                End Using
            End Using

        Catch Threx As Threading.ThreadAbortException
            ' A thread abort is rethrown with its type intact, so the general handler below never
            ' turns it into an ApplicationException.
            Throw

        Catch ex As Exception
            ' Any other failure, including SQL errors and timeouts, becomes an
            ' ApplicationException. Its message carries the original text, and its InnerException
            ' keeps the original error for callers that need the details.
            Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: " & _
             "Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
        End Try

    End Function ' GetDataSetSort


    ''' <summary>
    ''' Returns records from the "InventoryOffline" table which match the specified criteria.
    ''' </summary>
    ''' <param name="aspParams">An array of "ColumnName = @ColumnName" expressions
    ''' used to filter the selection.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <returns>clsDsInventoryOffline</returns>
    ''' <remarks>Always use parameters to avoid SQL injection. Never
    ''' concatenate expression strings.</remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsInventoryOffline

        Try
            ' Collects one condition per parameter. The count of conditions decides below whether
            ' a WHERE clause is added at all.
            Dim lstExpressions As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " & _
             "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            ' Generate WHERE clause: "ColumnName = @ParameterName" (optionally with " AND ")
            For Each spParameter As SqlClient.SqlParameter In aspParams

                ' The column name is derived from the parameter name, so each name must be "@"
                ' followed by a column of the table. This exception is raised inside the Try, so
                ' the handler below wraps it again, giving a message that starts with the method
                ' prefix and ends with this text.
                If Not spParameter.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. " & _
                 "Parameter: " & spParameter.ParameterName)

                ' A parameter named "@StoreID" yields "[StoreID] = @StoreID". Trim strips every
                ' leading and trailing '@', so "@@ItemID" also becomes "[ItemID]". The bracketed
                ' name must match a real column, or SQL Server reports an invalid column name.
                lstExpressions.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                 "] = " & spParameter.ParameterName)
            Next

            ' With two parameters, "@StoreID" and "@ItemID", the query ends in " WHERE [StoreID] =
            ' @StoreID AND [ItemID] = @ItemID". With no parameters, no WHERE is added and every
            ' row is returned. Conditions keep the order in which the parameters were passed.
            If lstExpressions.Count > 0 Then strSql &= " WHERE " & _
             Join(lstExpressions.ToArray(), " AND ")

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The caller's SqlParameter objects are attached to this command, so their values
                ' bind to the names used in the WHERE text. A SqlParameter can belong to only one
                ' parameter collection at a time, so each call needs parameter objects that are
                ' not already attached to another command.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsInventoryOffline
                    ' A filter that matches nothing still returns the data set, with an empty
                    ' InventoryOffline table.
                    sdaDataAdapter.Fill(dsDataSet, "InventoryOffline")

                    Return dsDataSet
                End Using
            End Using

        Catch Threx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: " & _
             "Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
        End Try

    End Function ' GetDataSet


    ''' <summary>
    ''' Returns records from the "InventoryOffline" table which match the specified criteria.
    ''' </summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression.</param>
    ''' <param name="aspParams">An array of "ColumnName = @ColumnName" expressions
    ''' used to filter the selection.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <returns>clsDsInventoryOffline</returns>
    ''' <remarks>Always use parameters to avoid SQL injection. Never
    ''' concatenate expression strings.</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsInventoryOffline

        ' Filters the same way as GetDataSet with parameters, then adds the caller's sort text
        ' last.
        Try
            Dim lstExpressions As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " & _
             "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            ' Generate WHERE clause: "ColumnName = @ParameterName" (optionally with " AND ")
            For Each spParameter As SqlClient.SqlParameter In aspParams

                ' Same rule as the other filtering methods: each name must start with "@", or the
                ' wrapped exception reports the offending name.
                If Not spParameter.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. " & _
                 "Parameter: " & spParameter.ParameterName)

                ' The column name comes from the parameter name with its '@' characters removed.
                lstExpressions.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                 "] = " & spParameter.ParameterName)
            Next

            If lstExpressions.Count > 0 Then strSql &= " WHERE " & _
             Join(lstExpressions.ToArray(), " AND ")

            ' ORDER BY must follow the WHERE clause, so it is appended only after the conditions
            ' are built. For example, strOrderBy "[Date] DESC" with one "@StoreID" parameter gives
            ' "... WHERE [StoreID] = @StoreID ORDER BY [Date] DESC".
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' Parameters are bound only after the SQL text is complete, because their names
                ' must match the placeholders built above.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsInventoryOffline
                    sdaDataAdapter.Fill(dsDataSet, "InventoryOffline")

                    Return dsDataSet
                End Using
            End Using

        Catch Threx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: " & _
             "Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
        End Try

    End Function ' GetDataSetSort


    ''' <summary>
    ''' Returns records from the "InventoryOffline" table which match the specified criteria.
    ''' </summary>
    ''' <param name="aspParams">An array of "ColumnName = @ColumnName" expressions
    ''' used to filter the selection.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <returns>clsDsInventoryOffline</returns>
    ''' <remarks>Always use parameters to avoid SQL injection. Never
    ''' concatenate expression strings.</remarks>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsInventoryOffline

        Try
            Dim lstExpressions As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " & _
             "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            ' Generate WHERE clause: "ColumnName LIKE @ParameterName" (optionally with " AND ")
            For Each spParameter As SqlClient.SqlParameter In aspParams

                ' A name without the "@" prefix stops the whole call before any SQL runs.
                If Not spParameter.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. " & _
                 "Parameter: " & spParameter.ParameterName)

                ' Only a String value gets LIKE, so any wildcards come from the value itself. A
                ' Comment value of "%damaged%" gives "[Comment] LIKE @Comment" and matches any
                ' comment containing that text. A string with no wildcard behaves like an equality
                ' test.
                If TypeOf (spParameter.Value) Is String Then
                    lstExpressions.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParameter.ParameterName)
                Else
                    ' Numbers, dates and any other non-string value, DBNull.Value included, are
                    ' compared with "=", as in "[Quantity] = @Quantity".
                    lstExpressions.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                     "] = " & spParameter.ParameterName)
                End If
            Next

            ' Mixed input such as "@Comment" = "a%" and "@StoreID" = 3 yields " WHERE [Comment]
            ' LIKE @Comment AND [StoreID] = @StoreID".
            If lstExpressions.Count > 0 Then strSql &= " WHERE " & _
             Join(lstExpressions.ToArray(), " AND ")

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsInventoryOffline
                    sdaDataAdapter.Fill(dsDataSet, "InventoryOffline")

                    Return dsDataSet
                End Using
            End Using

        Catch Threx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: " & _
             "Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
        End Try

    End Function ' GetDataSetLike


    ''' <summary>
    ''' Returns records from the "InventoryOffline" table which match the specified criteria.
    ''' </summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression.</param>
    ''' <param name="aspParams">An array of "ColumnName = @ColumnName" expressions
    ''' used to filter the selection.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <returns>clsDsInventoryOffline</returns>
    ''' <remarks>Always use parameters to avoid SQL injection. Never
    ''' concatenate expression strings.</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() _
     As SqlClient.SqlParameter) As clsDsInventoryOffline

        ' Combines the LIKE-or-equals filtering of GetDataSetLike with the appended sort of
        ' GetDataSetSort.
        Try
            Dim lstExpressions As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " & _
             "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            ' Generate WHERE clause: "ColumnName LIKE @ParameterName" (optionally with " AND ")
            For Each spParameter As SqlClient.SqlParameter In aspParams

                If Not spParameter.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. " & _
                 "Parameter: " & spParameter.ParameterName)

                ' The test looks at the runtime type of Value, not at the parameter's declared
                ' SqlDbType.
                If TypeOf (spParameter.Value) Is String Then
                    lstExpressions.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParameter.ParameterName)
                Else
                    ' Non-string values keep exact matching even in this Like variant.
                    lstExpressions.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                     "] = " & spParameter.ParameterName)
                End If
            Next

            If lstExpressions.Count > 0 Then strSql &= " WHERE " & _
             Join(lstExpressions.ToArray(), " AND ")

            ' Appended after the WHERE clause. With no parameters, the query is the full table
            ' sorted by strOrderBy, the same as the first GetDataSetSort overload.
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsInventoryOffline
                    ' The rows come back in strOrderBy order inside the InventoryOffline table of
                    ' the returned data set.
                    sdaDataAdapter.Fill(dsDataSet, "InventoryOffline")

                    Return dsDataSet
                End Using
            End Using

        Catch Threx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: " & _
             "Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
        End Try

    End Function ' GetDataSetLikeSort


    ''' <summary>
    ''' Returns the record from the "InventoryOffline" table which matches the specified index fields.
    ''' </summary>
    ''' <param name="intID">ID.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <returns>clsDsInventoryOffline</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) _
     As clsDsInventoryOffline

        Try
            ' Filters on ID only. The result is a data set holding the matching rows, and it is
            ' empty when no row has this ID.
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " & _
             "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] " & _
             "WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type Int from the Integer argument, so no explicit
                ' type is set.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsInventoryOffline
                    sdaDataAdapter.Fill(dsDataSet, "InventoryOffline")

                    Return dsDataSet
                End Using
            End Using

        Catch Threx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: " & _
             "Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
        End Try

    End Function ' GetDataSet


    ''' <summary>
    ''' Returns the record from the "InventoryOffline" table which matches the specified index fields.
    ''' </summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression.</param>
    ''' <param name="intID">ID.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <returns>clsDsInventoryOffline</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer) As clsDsInventoryOffline

        Try
            ' Uses the same ID filter as GetDataSet with an ID. The ORDER BY only changes the
            ' result when more than one row has this ID.
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " & _
             "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] " & _
             "WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The single placeholder @ID is bound here, while strOrderBy stays part of the SQL
                ' text.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsInventoryOffline
                    sdaDataAdapter.Fill(dsDataSet, "InventoryOffline")

                    Return dsDataSet
                End Using
            End Using

        Catch Threx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: " & _
             "Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
        End Try

    End Function ' GetDataSetSort


    ''' <summary>
    ''' Retrieve (load into data set) the record from the
    ''' "InventoryOffline" table which matches the specified index fields.
    ''' </summary>
    ''' <param name="intID">ID.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <returns>clsDsInventoryOffline</returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) _
     As clsDsInventoryOffline

        Try
            ' Same query and result as GetDataSet with an ID. Only the method name in the error
            ' message differs.
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " & _
             "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] " & _
             "WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The ID value is passed as a parameter and not as part of the SQL text.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsInventoryOffline
                    sdaDataAdapter.Fill(dsDataSet, "InventoryOffline")

                    Return dsDataSet
                End Using
            End Using

        Catch Threx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The message prefix names GetRecord, so logged failures show which entry point was
            ' used.
            Throw New ApplicationException("clsDbInventoryOffline.GetRecord: " & _
             "Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
        End Try

    End Function ' GetRecord


    ''' <summary>
    ''' Retrieves (loads into data set) the record(s) from the "InventoryOffline" table which match the specified criteria.
    ''' </summary>
    ''' <param name="aspParams">An array of "ColumnName = @ColumnName" expressions
    ''' used to filter the selection.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <returns>clsDsInventoryOffline</returns>
    ''' <remarks>Always use parameters to avoid SQL injection. Never
    ''' concatenate expression strings.</remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsInventoryOffline

        Try
            ' Builds the same equality filter as GetDataSet with parameters. The two differ only
            ' in the method name reported on failure.
            Dim lstExpressions As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " & _
             "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            ' Generate WHERE clause: "ColumnName = @ParameterName" (optionally with " AND ")
            For Each spParameter As SqlClient.SqlParameter In aspParams

                ' Checked before any SQL is built, so a bad name stops the call without touching
                ' the database.
                If Not spParameter.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. " & _
                 "Parameter: " & spParameter.ParameterName)

                ' "@PurchaseOrderID", for example, becomes "[PurchaseOrderID] = @PurchaseOrderID".
                lstExpressions.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                 "] = " & spParameter.ParameterName)
            Next

            ' With no parameters, this returns the whole table, not a single record.
            If lstExpressions.Count > 0 Then strSql &= " WHERE " & _
             Join(lstExpressions.ToArray(), " AND ")

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsInventoryOffline
                    sdaDataAdapter.Fill(dsDataSet, "InventoryOffline")

                    Return dsDataSet
                End Using
            End Using

        Catch Threx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetRecord: " & _
             "Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
        End Try

    End Function ' GetRecord


    ''' <summary>
    ''' Retrieves (loads into data set) the record(s) from the "InventoryOffline" table which match the specified criteria.
    ''' </summary>
    ''' <param name="aspParams">An array of "ColumnName LIKE @ColumnName" expressions
    ''' used to filter the selection.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <returns>clsDsInventoryOffline</returns>
    ''' <remarks>Always use parameters to avoid SQL injection. Never
    ''' concatenate expression strings.</remarks>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsInventoryOffline

        Try
            ' Builds the same LIKE-or-equals filter as GetDataSetLike, without a sort.
            Dim lstExpressions As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " & _
             "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            ' Generate WHERE clause: "ColumnName LIKE @ParameterName" (optionally with " AND ")
            For Each spParameter As SqlClient.SqlParameter In aspParams

                If Not spParameter.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. " & _
                 "Parameter: " & spParameter.ParameterName)

                ' A string value such as "12%" for "@Comment" becomes "[Comment] LIKE @Comment".
                If TypeOf (spParameter.Value) Is String Then
                    lstExpressions.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParameter.ParameterName)
                Else
                    ' Any non-string value is matched exactly.
                    lstExpressions.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                     "] = " & spParameter.ParameterName)
                End If
            Next

            If lstExpressions.Count > 0 Then strSql &= " WHERE " & _
             Join(lstExpressions.ToArray(), " AND ")

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The parameter values supply both the LIKE patterns and the exact-match values.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsInventoryOffline
                    sdaDataAdapter.Fill(dsDataSet, "InventoryOffline")

                    Return dsDataSet
                End Using
            End Using

        Catch Threx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetRecord: " & _
             "Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
        End Try

    End Function ' GetRecordLike


    ''' <summary>
    ''' Retrieves the first (only) row from the "InventoryOffline" database table.
    ''' </summary>
    ''' <returns>clsDrInventoryOffline</returns>
    ''' <remarks>Primarily intended for "stored procedure" tables which are guaranteed to
    ''' contain at most one row.</remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction) As clsDbInventoryOffline.clsDrInventoryOffline

        ' Stays Nothing unless the query returns at least one row, so callers must check for
        ' Nothing.
        Dim drDataRow As clsDbInventoryOffline.clsDrInventoryOffline = Nothing

        Try
            ' There is no WHERE or ORDER BY. If the table holds more than one row, the first one
            ' is whichever row the server returns first.
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " & _
             "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            ' Passing the transaction enlists the command in it. This is required when the
            ' connection has a pending local transaction, and Nothing may be passed when it has
            ' none.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' Filled into a standalone typed table rather than a data set, since only one
                    ' row is wanted.
                    Using dtDataTable As New clsDbInventoryOffline.clsDtInventoryOffline

                        ' Fill without a table name loads the result straight into this table.
                        sdaDataAdapter.Fill(dtDataTable)

                        ' Only Rows(0) is kept, and any further rows are ignored.
                        If dtDataTable.Rows.Count > 0 Then drDataRow = dtDataTable.Rows(0)
                    End Using
                End Using
            End Using

        Catch Threx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryOffline.GetDataRow: " & _
             "Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
        End Try

        ' Returned after the Try, so the empty case falls through to Nothing without a second
        ' Return.
        Return drDataRow

    End Function ' GetDataRow


    ''' <summary>
    ''' Retrieves the first row from the "InventoryOffline" database table.
    ''' </summary>
    ''' <param name="aspParams">"ColumnName = @ColumnName" params.</param>
    ''' <returns>clsDrInventoryOffline</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
     As clsDbInventoryOffline.clsDrInventoryOffline

        ' Nothing is returned when no row matches the filter.
        Dim drDataRow As clsDbInventoryOffline.clsDrInventoryOffline = Nothing

        Try
            ' Builds the equality filter of GetDataSet with parameters, runs it inside the given
            ' transaction and keeps only the first matching row.
            Dim lstExpressions As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], " & _
             "[Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            ' Generate WHERE clause: "ColumnName = @ParameterName" (optionally with " AND ")
            For Each spParameter As SqlClient.SqlParameter In aspParams

                ' A bad name is wrapped below with the GetDataRow prefix.
                If Not spParameter.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. " & _
                 "Parameter: " & spParameter.ParameterName)

                ' "@ID" becomes "[ID] = @ID", so passing only an ID parameter fetches that single
                ' row within the transaction.
                lstExpressions.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                 "] = " & spParameter.ParameterName)
            Next

            ' With no parameters, this behaves like the other GetDataRow overload and takes the
            ' first row of the whole table.
            If lstExpressions.Count > 0 Then strSql &= " WHERE " & _
             Join(lstExpressions.ToArray(), " AND ")

            ' Both the transaction and the parameters must be set on the command before Fill runs
            ' it.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' These parameter objects are attached to this command, so fresh ones are needed
                ' for each call.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtDataTable As New clsDbInventoryOffline.clsDtInventoryOffline

                        sdaDataAdapter.Fill(dtDataTable)

                        ' Several matches still yield one row, and no match yields Nothing.
                        If dtDataTable.Rows.Count > 0 Then drDataRow = dtDataTable.Rows(0)
                    End Using
                End Using
            End Using

        Catch Threx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrapped like the other methods, with a message naming GetDataRow.
            Throw New ApplicationException("clsDbInventoryOffline.GetDataRow: " & _
             "Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
        End Try

        Return drDataRow

    End Function ' GetDataRow

#End Region ' Methods - Get Data


End Class ' clsDbInventoryOffline
