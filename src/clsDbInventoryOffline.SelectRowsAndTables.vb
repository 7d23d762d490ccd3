Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbInventoryOffline

#Region "Methods - Retrieve"

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''   A data access method to populate a single row.
    ''' </summary>
    ''' <returns>
    '''   A structure containing the data to populate the row.
    ''' </returns>
    ''' <exception type="ApplicationException">
    '''   If any database errors occur.
    ''' </exception>
    '''-----------------------------------------------------------------------
    Friend Shared Function GetDataRow() As clsDrInventoryOffline

        ' Stays Nothing when the table is empty, so callers must test for Nothing before use.
        Dim drData As clsDrInventoryOffline = Nothing

        ' With no WHERE or ORDER BY this takes whichever row SQL Server returns first. That order
        ' is not defined, so this cannot pick a particular adjustment.
        Try

            'SQL statement.
            Const strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            'Create a connection.
            Using cnDb As SqlConnection = New SqlConnection(Settings.RmsConnectionString)

                'Open the connection.
                cnDb.Open()

                'Create a command.
                Using cmdDb As SqlCommand = New SqlCommand(strSql, cnDb)

                    'Set the command properties:
                    'Set the time-out for the query.
                    cmdDb.CommandTimeout = 15

                    'Create a data adapter.
                    Using daDb As SqlDataAdapter = New SqlDataAdapter(cmdDb)

                        'Create a data table.
                        Using dtData As New clsDtInventoryOffline

                            'Fill the data table.
                            daDb.Fill(dtData)

                            'Get the data row.
                            If dtData.Rows.Count > 0 Then drData = DirectCast(dtData.Rows(0), clsDrInventoryOffline)

                        End Using

                    End Using

                End Using

                'Close the connection.
                cnDb.Close()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' ThreadAbortException is rethrown unchanged so outer handlers see the abort itself,
            ' not an ApplicationException wrapping it.
            Throw

        Catch ex As Exception

            ' Every other failure is wrapped here, including a failed connection and the 15-second
            ' command timeout. The original stays in InnerException and its message is appended.
            Throw New ApplicationException("clsDbInventoryOffline.GetDataRow: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)

        End Try

        'Return the data.
        Return drData

    End Function

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''   A data access method to populate a single row.
    ''' </summary>
    ''' <param name="aspParams">
    '''   An array of parameters to filter the data rows by.
    ''' </param>
    ''' <returns>
    '''   A structure containing the data to populate the row.
    ''' </returns>
    ''' <exception type="ApplicationException">
    '''   If any database errors occur.
    ''' </exception>
    '''-----------------------------------------------------------------------
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrInventoryOffline

        ' Nothing is returned when no row meets every condition. If several do, only the first is
        ' kept, in no defined order.
        Dim drData As clsDrInventoryOffline = Nothing

        ' The ApplicationException for a bad parameter name is raised inside this Try. It is
        ' caught below and comes back wrapped a second time.
        Try

            'Create a list of the WHERE clause conditions.
            Dim arParams As New List(Of String)

            'SQL statement.
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            ' Each parameter name doubles as the column name, so "@StoreID" becomes "[StoreID] =
            ' @StoreID". The name must match a column of InventoryOffline exactly, and an unknown
            ' column fails only when SQL Server runs the query. An empty array adds no WHERE
            ' clause and matches every row. The same SqlParameter objects are then added to this
            ' command, and SqlClient lets a parameter sit in only one collection at a time, so
            ' build new ones for each call.
            For Each spParam As SqlParameter In aspParams

                ' The leading '@' is required because the same name is written into the SQL as the
                ' placeholder. Without it the condition would compare the column with an
                ' identifier, not with the parameter value.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' Trim strips '@' from both ends, so "@ItemID" yields column "ItemID". Conditions
                ' are joined with AND, so a row must meet all of them. A DBNull value gives "=
                ' @Name", which matches no rows under default ANSI_NULLS.
                arParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            'Add the WHERE clause (if provided).
            If arParams.Count > 0 Then strSql &= " WHERE " & Join(arParams.ToArray, " AND ")

            'Create a connection.
            Using cnDb As SqlConnection = New SqlConnection(Settings.RmsConnectionString)

                'Open the connection.
                cnDb.Open()

                'Create a command.
                Using cmdDb As SqlCommand = New SqlCommand(strSql, cnDb)

                    'Set the command properties:
                    'Set the time-out for the query.
                    cmdDb.CommandTimeout = 15

                    'Add the parameters (if any).
                    cmdDb.Parameters.AddRange(aspParams)

                    'Create a data adapter.
                    Using daDb As SqlDataAdapter = New SqlDataAdapter(cmdDb)

                        'Create a data table.
                        Using dtData As New clsDtInventoryOffline

                            'Fill the data table.
                            daDb.Fill(dtData)

                            'Get the data row.
                            If dtData.Rows.Count > 0 Then drData = DirectCast(dtData.Rows(0), clsDrInventoryOffline)

                        End Using

                    End Using

                End Using

                'Close the connection.
                cnDb.Close()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' The abort passes through unwrapped, as in the other retrieval methods.
            Throw

        Catch ex As Exception

            ' Filter errors, SQL errors and timeouts all surface as ApplicationException with the
            ' cause in InnerException.
            Throw New ApplicationException("clsDbInventoryOffline.GetDataRow: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)

        End Try

        'Return the data.
        Return drData

    End Function

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''   A data access method to populate a single row. Any string parameters 
    '''   supplied will use the T-SQL LIKE keyword to match the data. If you 
    '''   want to match exactly use the GetDataRow() method.
    ''' </summary>
    ''' <param name="aspParams">
    '''   An array of parameters to filter the data rows by.
    ''' </param>
    ''' <returns>
    '''   A structure containing the data to populate the row.
    ''' </returns>
    ''' <exception type="ApplicationException">
    '''   If any database errors occur.
    ''' </exception>
    '''-----------------------------------------------------------------------
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrInventoryOffline

        ' Nothing when nothing matches. With several matches only the first is kept, in no defined
        ' order.
        Dim drData As clsDrInventoryOffline = Nothing

        Try

            'Create a list of the WHERE clause conditions.
            Dim arParams As New List(Of String)

            'SQL statement.
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            ' Each parameter adds one condition, and all are joined with AND. An empty array
            ' returns the first row of the whole table.
            For Each spParam As SqlParameter In aspParams

                ' Checked before any SQL is built, so a misnamed parameter never reaches the
                ' server.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' The test is on Value, not on SqlDbType. A text parameter whose Value is Nothing
                ' or DBNull falls to "=", and that matches no rows under default ANSI_NULLS.
                If TypeOf (spParam.Value) Is String Then
                    ' The caller supplies the wildcards. "@Comment" set to "%damaged%" matches any
                    ' comment containing "damaged". The characters %, _ and [ in the value act as
                    ' LIKE wildcards, so literal ones must be escaped by the caller.
                    arParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates and other non-string values are always compared exactly.
                    arParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            'Add the WHERE clause (if provided).
            If arParams.Count > 0 Then strSql &= " WHERE " & Join(arParams.ToArray, " AND ")

            'Create a connection.
            Using cnDb As SqlConnection = New SqlConnection(Settings.RmsConnectionString)

                'Open the connection.
                cnDb.Open()

                'Create a command.
                Using cmdDb As SqlCommand = New SqlCommand(strSql, cnDb)

                    'Set the command properties:
                    'Set the time-out for the query.
                    cmdDb.CommandTimeout = 15

                    'Add the parameters (if any).
                    cmdDb.Parameters.AddRange(aspParams)

                    'Create a data adapter.
                    Using daDb As SqlDataAdapter = New SqlDataAdapter(cmdDb)

                        'Create a data table.
                        Using dtData As New clsDtInventoryOffline

                            'Fill the data table.
                            daDb.Fill(dtData)

                            'Get the data row.
                            If dtData.Rows.Count > 0 Then drData = DirectCast(dtData.Rows(0), clsDrInventoryOffline)

                        End Using

                    End Using

                End Using

                'Close the connection.
                cnDb.Close()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' The abort is rethrown as is.
            Throw

        Catch ex As Exception

            ' All other failures are wrapped, with the original kept in InnerException.
            Throw New ApplicationException("clsDbInventoryOffline.GetDataRow: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)

        End Try

        'Return the data.
        Return drData

    End Function

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''   A data access method to populate a single row.
    ''' </summary>
    ''' <param name="intID">
    '''   The value to match for the [ID] column.
    ''' </param>
    ''' <returns>
    '''   A structure containing the data to populate the row.
    ''' </returns>
    ''' <exception type="ApplicationException">
    '''   If any database errors occur.
    ''' </exception>
    '''-----------------------------------------------------------------------
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrInventoryOffline

        ' Nothing when no row has this ID. If more than one does, only the first is returned.
        Dim drData As clsDrInventoryOffline = Nothing

        ' The ID goes through a parameter, and AddWithValue infers int from the Integer argument.
        Try

            'SQL statement.
            Const strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] WHERE [ID] = @ID"

            'Create a connection.
            Using cnDb As SqlConnection = New SqlConnection(Settings.RmsConnectionString)

                'Open the connection.
                cnDb.Open()

                'Create a command.
                Using cmdDb As SqlCommand = New SqlCommand(strSql, cnDb)

                    'Set the command properties:
                    'Set the time-out for the query.
                    cmdDb.CommandTimeout = 15

                    'Add the primary key(s) for the WHERE clause.
                    cmdDb.Parameters.AddWithValue("@ID", intID)

                    'Create a data adapter.
                    Using daDb As SqlDataAdapter = New SqlDataAdapter(cmdDb)

                        'Create a data table.
                        Using dtData As New clsDtInventoryOffline

                            'Fill the data table.
                            daDb.Fill(dtData)

                            'Get the data row.
                            If dtData.Rows.Count > 0 Then drData = DirectCast(dtData.Rows(0), clsDrInventoryOffline)

                        End Using

                    End Using

                End Using

                'Close the connection.
                cnDb.Close()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' The abort is rethrown as is.
            Throw

        Catch ex As Exception

            ' Failures are wrapped with the cause in InnerException.
            Throw New ApplicationException("clsDbInventoryOffline.GetDataRow: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)

        End Try

        'Return the data.
        Return drData

    End Function

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''   A data access method to populate a table.
    ''' </summary>
    ''' <returns>
    '''   A table containing the data rows.
    ''' </returns>
    ''' <exception type="ApplicationException">
    '''   If any database errors occur.
    ''' </exception>
    '''-----------------------------------------------------------------------
    Friend Shared Function GetDataTable() As clsDtInventoryOffline

        ' Every path either assigns dtData before Fill or throws, so Return never sees it
        ' unassigned.
        Dim dtData As clsDtInventoryOffline

        ' An empty table, not Nothing, is returned when InventoryOffline has no rows. The returned
        ' table is not disposed here, so the caller owns it.
        Try

            'SQL statement.
            Const strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            'Create a connection.
            Using cnDb As SqlConnection = New SqlConnection(Settings.RmsConnectionString)

                'Open the connection.
                cnDb.Open()

                'Create a command.
                Using cmdDb As SqlCommand = New SqlCommand(strSql, cnDb)

                    'Set the command properties:
                    'Set the time-out for the query.
                    cmdDb.CommandTimeout = 15

                    'Create a data adapter.
                    Using daDb As SqlDataAdapter = New SqlDataAdapter(cmdDb)

                        'Create a data table.
                        dtData = New clsDtInventoryOffline

                        'Fill the data table.
                        daDb.Fill(dtData)

                    End Using

                End Using

                'Close the connection.
                cnDb.Close()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' The abort is rethrown as is.
            Throw

        Catch ex As Exception

            ' Failures are wrapped with the cause in InnerException.
            Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)

        End Try

        'Return the data.
        Return dtData

    End Function

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''   A data access method to populate a table.
    ''' </summary>
    ''' <param name="strOrderBy">
    '''   The column names, and directives (e.g. asc/desc), to sort the data by.
    ''' </param>
    ''' <returns>
    '''   A table containing the data rows.
    ''' </returns>
    ''' <exception type="ApplicationException">
    '''   If any database errors occur.
    ''' </exception>
    '''-----------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtInventoryOffline

        ' Assigned or thrown on every path, so the Return below always has a table.
        Dim dtData As clsDtInventoryOffline

        ' IsSafeOrderBy runs before the connection opens, so a rejected sort string costs no
        ' database call. It then ends as a wrapped ApplicationException.
        Try

            'Check the sort order.
            If Not IsSafeOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            'SQL statement.
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] ORDER BY " & strOrderBy

            'Create a connection.
            Using cnDb As SqlConnection = New SqlConnection(Settings.RmsConnectionString)

                'Open the connection.
                cnDb.Open()

                'Create a command.
                Using cmdDb As SqlCommand = New SqlCommand(strSql, cnDb)

                    'Set the command properties:
                    'Set the time-out for the query.
                    cmdDb.CommandTimeout = 15

                    'Create a data adapter.
                    Using daDb As SqlDataAdapter = New SqlDataAdapter(cmdDb)

                        'Create a data table.
                        dtData = New clsDtInventoryOffline

                        'Fill the data table.
                        daDb.Fill(dtData)

                    End Using

                End Using

                'Close the connection.
                cnDb.Close()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' The abort is rethrown as is.
            Throw

        Catch ex As Exception

            ' A rejected sort order reaches the caller wrapped, with the "Invalid sort order"
            ' message appended.
            Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)

        End Try

        'Return the data.
        Return dtData

    End Function

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''   A data access method to populate a table.
    ''' </summary>
    ''' <param name="aspParams">
    '''   An array of parameters to filter the data rows by.
    ''' </param>
    ''' <returns>
    '''   A table containing the data rows.
    ''' </returns>
    ''' <exception type="ApplicationException">
    '''   If any database errors occur.
    ''' </exception>
    '''-----------------------------------------------------------------------
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtInventoryOffline

        ' Assigned before Fill or the method throws, so it is never returned unassigned.
        Dim dtData As clsDtInventoryOffline

        ' An empty table is returned when nothing matches, never Nothing.
        Try

            'Create a list of the WHERE clause conditions.
            Dim arParams As New List(Of String)

            'SQL statement.
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            ' One exact condition per parameter, joined with AND. With no parameters every row is
            ' returned.
            For Each spParam As SqlParameter In aspParams

                ' The '@' is required because the name is written into the SQL as both column and
                ' placeholder.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' "@ReasonCodeID" becomes "[ReasonCodeID] = @ReasonCodeID". A DBNull value matches
                ' no rows under default ANSI_NULLS.
                arParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            'Add the WHERE clause (if provided).
            If arParams.Count > 0 Then strSql &= " WHERE " & Join(arParams.ToArray, " AND ")

            'Create a connection.
            Using cnDb As SqlConnection = New SqlConnection(Settings.RmsConnectionString)

                'Open the connection.
                cnDb.Open()

                'Create a command.
                Using cmdDb As SqlCommand = New SqlCommand(strSql, cnDb)

                    'Set the command properties:
                    'Set the time-out for the query.
                    cmdDb.CommandTimeout = 15

                    'Add the parameters (if any).
                    cmdDb.Parameters.AddRange(aspParams)

                    'Create a data adapter.
                    Using daDb As SqlDataAdapter = New SqlDataAdapter(cmdDb)

                        'Create a data table.
                        dtData = New clsDtInventoryOffline

                        'Fill the data table.
                        daDb.Fill(dtData)

                    End Using

                End Using

                'Close the connection.
                cnDb.Close()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' The abort is rethrown as is.
            Throw

        Catch ex As Exception

            ' Failures are wrapped with the cause in InnerException.
            Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)

        End Try

        'Return the data.
        Return dtData

    End Function

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''   A data access method to populate a table.
    ''' </summary>
    ''' <param name="strOrderBy">
    '''   The column names, and directives (e.g. asc/desc), to sort the data by.
    ''' </param>
    ''' <param name="aspParams">
    '''   An array of parameters to filter the data rows by.
    ''' </param>
    ''' <returns>
    '''   A table containing the data rows.
    ''' </returns>
    ''' <exception type="ApplicationException">
    '''   If any database errors occur.
    ''' </exception>
    '''-----------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtInventoryOffline

        ' Assigned before Fill or the method throws.
        Dim dtData As clsDtInventoryOffline

        ' Both checks run before connecting, so invalid input never opens a connection.
        Try

            'Create a list of the WHERE clause conditions.
            Dim arParams As New List(Of String)

            'SQL statement.
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            ' The WHERE clause is built first because T-SQL requires it before ORDER BY.
            For Each spParam As SqlParameter In aspParams

                ' Parameter names are checked before the sort string, so a bad name is reported
                ' first.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' Exact match only. String values are not treated as patterns here.
                arParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            'Add the WHERE clause (if provided).
            If arParams.Count > 0 Then strSql &= " WHERE " & Join(arParams.ToArray, " AND ")

            'Check the sort order.
            If Not IsSafeOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            'Add the ORDER BY clause.
            strSql &= " ORDER BY " & strOrderBy

            'Create a connection.
            Using cnDb As SqlConnection = New SqlConnection(Settings.RmsConnectionString)

                'Open the connection.
                cnDb.Open()

                'Create a command.
                Using cmdDb As SqlCommand = New SqlCommand(strSql, cnDb)

                    'Set the command properties:
                    'Set the time-out for the query.
                    cmdDb.CommandTimeout = 15

                    'Add the parameters (if any).
                    cmdDb.Parameters.AddRange(aspParams)

                    'Create a data adapter.
                    Using daDb As SqlDataAdapter = New SqlDataAdapter(cmdDb)

                        'Create a data table.
                        dtData = New clsDtInventoryOffline

                        'Fill the data table.
                        daDb.Fill(dtData)

                    End Using

                End Using

                'Close the connection.
                cnDb.Close()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' The abort is rethrown as is.
            Throw

        Catch ex As Exception

            ' Failures are wrapped with the cause in InnerException.
            Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)

        End Try

        'Return the data.
        Return dtData

    End Function

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''   A data access method to populate a table. Any string parameters 
    '''   supplied will use the T-SQL LIKE keyword to match the data. If you 
    '''   want to match exactly use the GetDataTable() method.
    ''' </summary>
    ''' <param name="aspParams">
    '''   An array of parameters to filter the data rows by.
    ''' </param>
    ''' <returns>
    '''   A table containing the data rows.
    ''' </returns>
    ''' <exception type="ApplicationException">
    '''   If any database errors occur.
    ''' </exception>
    '''-----------------------------------------------------------------------
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtInventoryOffline

        ' Assigned before Fill or the method throws, and an empty table is returned when nothing
        ' matches.
        Dim dtData As clsDtInventoryOffline

        ' Errors thrown here are wrapped by the general handler below.
        Try

            'Create a list of the WHERE clause conditions.
            Dim arParams As New List(Of String)

            'SQL statement.
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            ' Conditions are joined with AND. With an empty array every row is returned.
            For Each spParam As SqlParameter In aspParams

                ' Checked before any SQL is built.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' Only a String Value switches to LIKE. Nothing or DBNull falls to "=" and then
                ' matches no rows.
                If TypeOf (spParam.Value) Is String Then
                    ' The wildcards come from the value: "SUP%" on a string column matches values
                    ' beginning with "SUP".
                    arParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values are compared exactly.
                    arParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            'Add the WHERE clause (if provided).
            If arParams.Count > 0 Then strSql &= " WHERE " & Join(arParams.ToArray, " AND ")

            'Create a connection.
            Using cnDb As SqlConnection = New SqlConnection(Settings.RmsConnectionString)

                'Open the connection.
                cnDb.Open()

                'Create a command.
                Using cmdDb As SqlCommand = New SqlCommand(strSql, cnDb)

                    'Set the command properties:
                    'Set the time-out for the query.
                    cmdDb.CommandTimeout = 15

                    'Add the parameters (if any).
                    cmdDb.Parameters.AddRange(aspParams)

                    'Create a data adapter.
                    Using daDb As SqlDataAdapter = New SqlDataAdapter(cmdDb)

                        'Create a data table.
                        dtData = New clsDtInventoryOffline

                        'Fill the data table.
                        daDb.Fill(dtData)

                    End Using

                End Using

                'Close the connection.
                cnDb.Close()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' The abort is rethrown as is.
            Throw

        Catch ex As Exception

            ' Failures are wrapped with the cause in InnerException.
            Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)

        End Try

        'Return the data.
        Return dtData

    End Function

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''   A data access method to populate a table. Any string parameters 
    '''   supplied will use the T-SQL LIKE keyword to match the data. If you 
    '''   want to match exactly use the GetDataTable() method.
    ''' </summary>
    ''' <param name="strOrderBy">
    '''   The column names, and directives (e.g. asc/desc), to sort the data by.
    ''' </param>
    ''' <param name="aspParams">
    '''   An array of parameters to filter the data rows by.
    ''' </param>
    ''' <returns>
    '''   A table containing the data rows.
    ''' </returns>
    ''' <exception type="ApplicationException">
    '''   If any database errors occur.
    ''' </exception>
    '''-----------------------------------------------------------------------
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtInventoryOffline

        ' Assigned before Fill or the method throws.
        Dim dtData As clsDtInventoryOffline

        ' Both checks run before the connection opens.
        Try

            'Create a list of the WHERE clause conditions.
            Dim arParams As New List(Of String)

            'SQL statement.
            Dim strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

            ' The WHERE clause is built before the ORDER BY is appended, the order T-SQL requires.
            For Each spParam As SqlParameter In aspParams

                ' Checked before the sort string, so a bad parameter name is reported first.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' LIKE applies only when Value is a String. Other values, DBNull included, use
                ' "=".
                If TypeOf (spParam.Value) Is String Then
                    ' The caller's value supplies the pattern, and %, _ and [ act as wildcards.
                    arParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values are compared exactly.
                    arParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            'Add the WHERE clause (if provided).
            If arParams.Count > 0 Then strSql &= " WHERE " & Join(arParams.ToArray, " AND ")

            'Check the sort order.
            If Not IsSafeOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            'Add the ORDER BY clause.
            strSql &= " ORDER BY " & strOrderBy

            'Create a connection.
            Using cnDb As SqlConnection = New SqlConnection(Settings.RmsConnectionString)

                'Open the connection.
                cnDb.Open()

                'Create a command.
                Using cmdDb As SqlCommand = New SqlCommand(strSql, cnDb)

                    'Set the command properties:
                    'Set the time-out for the query.
                    cmdDb.CommandTimeout = 15

                    'Add the parameters (if any).
                    cmdDb.Parameters.AddRange(aspParams)

                    'Create a data adapter.
                    Using daDb As SqlDataAdapter = New SqlDataAdapter(cmdDb)

                        'Create a data table.
                        dtData = New clsDtInventoryOffline

                        'Fill the data table.
                        daDb.Fill(dtData)

                    End Using

                End Using

                'Close the connection.
                cnDb.Close()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' The abort is rethrown as is.
            Throw

        Catch ex As Exception

            ' Failures are wrapped with the cause in InnerException.
            Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)

        End Try

        'Return the data.
        Return dtData

    End Function

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''   A data access method to populate a table.
    ''' </summary>
    ''' <param name="intID">
    '''   Used to limit the results to rows with a matching [ID] column 
    '''   value.
    ''' </param>
    ''' <returns>
    '''   A table containing the data rows.
    ''' </returns>
    ''' <exception type="ApplicationException">
    '''   If any database errors occur.
    ''' </exception>
    '''-----------------------------------------------------------------------
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtInventoryOffline

        ' Zero or more rows come back. A missing ID gives an empty table, not Nothing.
        Dim dtData As clsDtInventoryOffline

        ' The ID is passed as an int parameter, so this query text never changes between calls.
        Try

            'SQL statement.
            Const strSql As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] WHERE [ID] = @ID"

            'Create a connection.
            Using cnDb As SqlConnection = New SqlConnection(Settings.RmsConnectionString)

                'Open the connection.
                cnDb.Open()

                'Create a command.
                Using cmdDb As SqlCommand = New SqlCommand(strSql, cnDb)

                    'Set the command properties:
                    'Set the time-out for the query.
                    cmdDb.CommandTimeout = 15

                    'Add the parameters.
                    cmdDb.Parameters.AddWithValue("@ID", intID)

                    'Create a data adapter.
                    Using daDb As SqlDataAdapter = New SqlDataAdapter(cmdDb)

                        'Create a data table.
                        dtData = New clsDtInventoryOffline

                        'Fill the data table.
                        daDb.Fill(dtData)

                    End Using

                End Using

                'Close the connection.
                cnDb.Close()

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' The abort is rethrown as is.
            Throw

        Catch ex As Exception

            ' Failures are wrapped with the cause in InnerException.
            Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)

        End Try

        'Return the data.
        Return dtData

    End Function

#End Region

    '''-----------------------------------------------------------------------
    ''' <summary>
    '''   Checks that a sort order only holds column names and ASC/DESC 
    '''   directives, separated by commas.
    ''' </summary>
    '''-----------------------------------------------------------------------
    Private Shared Function IsSafeOrderBy(ByVal strOrderBy As String) As Boolean

        ' Accepts a comma-separated list of names, each optionally in brackets and optionally
        ' followed by ASC or DESC in any case. "[Date] DESC, ID" passes, while "dbo.ID", "Quantity
        ' * 2" and "NEWID()" fail. Nothing and "" both fail, because at least one name of \w
        ' characters (letters, digits, underscore) is required. Names are not checked against the
        ' table, so an unknown column fails only when SQL Server runs the query.
        Return strOrderBy IsNot Nothing AndAlso Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase)

    End Function

End Class
