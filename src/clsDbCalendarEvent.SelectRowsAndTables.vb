Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCalendarEvent

#Region " Methods "

    ' **********************************************************************************
    '   GetDataRow
    '
    '   Selects the first record from a table and returns it in a DataRow.
    '
    ' **********************************************************************************
    Friend Shared Function GetDataRow() As clsDrCalendarEvent
        ' This stays Nothing when the table is empty, so callers must test the result for Nothing
        ' before using it.
        Dim drReturn As clsDrCalendarEvent = Nothing

        Try
            ' There is no ORDER BY here, so SQL Server returns rows in no defined order and the
            ' row taken as the first can differ between calls. The whole table is still read into
            ' dt, even though only Rows(0) is kept.
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"

            ' Open connection.
            Using SqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()

                ' Create SqlCommand.
                Using SqlCommand As New SqlClient.SqlCommand(strSql, SqlConnection)
                    ' The timeout is fifteen seconds, half the SqlCommand default of 30. A timeout
                    ' raises SqlException, which the catch below wraps.
                    SqlCommand.CommandTimeout = 15

                    ' Create DataAdapter.
                    Using SqlDataAdapter As New SqlClient.SqlDataAdapter(SqlCommand)

                        ' Create DataTable.
                        Using dt As New clsDtCalendarEvent()

                            ' Fill DataTable.
                            SqlDataAdapter.Fill(dt)

                            ' Populate DataRow.
                            If dt.Rows.Count > 0 Then drReturn = CType(dt.Rows(0), clsDrCalendarEvent)
                        End Using
                    End Using
                End Using
                SqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so it keeps its type instead of being wrapped
            ' as ApplicationException like every other failure.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, so callers can still inspect the
            ' SqlException number. Only the message text gains the method and table prefix.
            Throw New ApplicationException("clsDbCalendarEvent.GetDataRow: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try

        ' Return results.
        Return drReturn
    End Function

    ' **********************************************************************************
    '   GetDataRow
    '
    '   Selects a single record from a table based on the passed parameters and
    '       returns the results in a DataRow.
    '
    ' **********************************************************************************
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlParameter()) As clsDrCalendarEvent
        ' The result is Nothing when no row matches the filters. If several rows match, only the
        ' first returned is kept, and that row is in no defined order.
        Dim drReturn As clsDrCalendarEvent = Nothing

        Try
            ' With no parameters the WHERE clause is skipped, and this behaves like the
            ' parameterless overload. Each SqlParameter is attached to this call's command, and a
            ' parameter can belong to only one SqlParameterCollection. Callers must therefore pass
            ' new SqlParameter objects on each call rather than reuse them.
            Dim alsParams As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"

            ' Iterate through filter parameters to validate the leading
            '   '@' symbol and build the WHERE clause of the SQL string.
            For Each spParam As SqlParameter In aspParams
                ' The parameter name doubles as the column name, so it must start with '@' and
                ' match a column of CalendarEvent. An unknown name makes SQL Server report an
                ' invalid column, which the catch wraps.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes '@' from both ends, so "@StoreID" becomes "[StoreID] = @StoreID".
                ' Several parameters are joined with AND, so a row must satisfy every filter.
                alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Add WHERE clause to SQL string.
            If alsParams.Count > 0 Then strSql &= " WHERE " & Join(alsParams.ToArray, " AND ")

            ' Open connection.
            Using SqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()

                ' Create SqlCommand.
                Using SqlCommand As New SqlClient.SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15

                    ' Add Parameters.
                    SqlCommand.Parameters.AddRange(aspParams)

                    ' Create DataAdapter.
                    Using SqlDataAdapter As New SqlClient.SqlDataAdapter(SqlCommand)

                        ' Create DataTable.
                        Using dt As New clsDtCalendarEvent()

                            ' Fill DataTable.
                            SqlDataAdapter.Fill(dt)

                            ' Populate DataRow.
                            If dt.Rows.Count > 0 Then drReturn = CType(dt.Rows(0), clsDrCalendarEvent)
                        End Using
                    End Using
                End Using
                SqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataRow: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try

        ' Return results.
        Return drReturn
    End Function

    ' **********************************************************************************
    '   GetDataRowLike
    '
    '   Selects a single record from a table based on the passed parameters and
    '       returns the results in a DataRow.
    '   This function is different from GetDataRow because it will use a SQL LIKE
    '       search for any parameters with string values.
    ' **********************************************************************************
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As SqlParameter()) As clsDrCalendarEvent
        ' The result is Nothing when no row matches. As with GetDataRow, only the first of several
        ' matches is kept, in no defined order.
        Dim drReturn As clsDrCalendarEvent = Nothing

        Try
            Dim alsParams As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"

            ' Iterate through filter parameters to validate the leading
            '   '@' symbol and build the WHERE clause of the SQL string.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only String values use LIKE, so callers supply their own wildcards, for example
                ' "%lunch%". A string without '%' or '_' acts much like equality. Any other value
                ' type, including DBNull, uses "=", and "= NULL" matches no rows under default
                ' ANSI_NULLS.
                If TypeOf (spParam.Value) Is String Then
                    alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Add WHERE clause to SQL string.
            If alsParams.Count > 0 Then strSql &= " WHERE " & Join(alsParams.ToArray, " AND ")

            ' Open connection.
            Using SqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()

                ' Create SqlCommand.
                Using SqlCommand As New SqlClient.SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15

                    ' Add Parameters.
                    SqlCommand.Parameters.AddRange(aspParams)

                    ' Create DataAdapter.
                    Using SqlDataAdapter As New SqlClient.SqlDataAdapter(SqlCommand)

                        ' Create DataTable.
                        Using dt As New clsDtCalendarEvent()

                            ' Fill DataTable.
                            SqlDataAdapter.Fill(dt)

                            ' Populate DataRow.
                            If dt.Rows.Count > 0 Then drReturn = CType(dt.Rows(0), clsDrCalendarEvent)
                        End Using
                    End Using
                End Using
                SqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataRow: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try

        ' Return results.
        Return drReturn
    End Function

    ' **********************************************************************************
    '   GetDataRow
    '
    '   Selects a single record from the table based on the primary keys passed as
    '       parameters and returns a DataRow.
    '
    ' **********************************************************************************
    Friend Shared Function GetDataRow(ByVal intID As Int32) As clsDrCalendarEvent
        Dim drReturn As clsDrCalendarEvent = Nothing

        Try
            ' This filters on [ID] only. An ID with no record returns Nothing rather than
            ' throwing.
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] WHERE [ID] = @ID"

            ' Open connection.
            Using SqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()

                ' Create SqlCommand.
                Using SqlCommand As New SqlClient.SqlCommand(strSql, SqlConnection)
                    ' @ID is added below from an Int32, so AddWithValue sends it as an int
                    ' parameter.
                    SqlCommand.CommandTimeout = 15

                    ' Add Parameters.
                    SqlCommand.Parameters.AddWithValue("@ID", intID)

                    ' Create DataAdapter.
                    Using SqlDataAdapter As New SqlClient.SqlDataAdapter(SqlCommand)

                        ' Create DataTable.
                        Using dt As New clsDtCalendarEvent()

                            ' Fill DataTable.
                            SqlDataAdapter.Fill(dt)

                            ' Populate DataRow.
                            If dt.Rows.Count > 0 Then drReturn = CType(dt.Rows(0), clsDrCalendarEvent)
                        End Using
                    End Using
                End Using
                SqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataRow: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try

        ' Return results.
        Return drReturn
    End Function

    ' **********************************************************************************
    '   GetDataTable
    '
    '   Selects all records from a table and returns them in a DataTable.
    '
    ' **********************************************************************************
    Friend Shared Function GetDataTable() As clsDtCalendarEvent
        ' This is assigned only inside the Try. Every failure path throws, so the Return below is
        ' reached only with a filled table.
        Dim dtReturn As clsDtCalendarEvent

        Try
            ' Every row of CalendarEvent is loaded into memory in one call. An empty table gives
            ' an empty DataTable, never Nothing.
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"

            ' Open connection.
            Using SqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()

                ' Create SqlCommand.
                Using SqlCommand As New SqlClient.SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15

                    ' Create DataAdapter.
                    Using SqlDataAdapter As New SqlClient.SqlDataAdapter(SqlCommand)

                        ' Create DataTable.
                        dtReturn = New clsDtCalendarEvent()

                        ' Fill DataTable.
                        SqlDataAdapter.Fill(dtReturn)
                    End Using
                End Using
                SqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try

        ' Return results.
        Return dtReturn
    End Function
    ''' <summary>
    ''' strOrderBy is appended verbatim after ORDER BY, so it must be valid T-SQL sort text such as
    ''' "[DateTime] DESC". An empty string produces a syntax error that surfaces as
    ''' ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtCalendarEvent
        Dim dtReturn As clsDtCalendarEvent

        Try
            ' There is no WHERE clause here, so every row is returned in the requested order.
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] ORDER BY " & strOrderBy

            ' Open connection.
            Using SqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()

                ' Create SqlCommand.
                Using SqlCommand As New SqlClient.SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15

                    ' Create DataAdapter.
                    Using SqlDataAdapter As New SqlClient.SqlDataAdapter(SqlCommand)

                        ' Create DataTable.
                        dtReturn = New clsDtCalendarEvent()

                        ' Fill DataTable.
                        SqlDataAdapter.Fill(dtReturn)
                    End Using
                End Using
                SqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try

        ' Return results.
        Return dtReturn
    End Function

    ' **********************************************************************************
    '   GetDataTable
    '
    '   Selects all records from a table based on the passed parameters and returns
    '       the results in a DataTable.
    '
    ' **********************************************************************************
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams As SqlParameter()) As clsDtCalendarEvent
        ' This returns an empty table, not Nothing, when no row matches. An empty ParamArray
        ' returns every row.
        Dim dtReturn As clsDtCalendarEvent

        Try
            Dim alsParams As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"

            ' Iterate through filter parameters to validate the leading
            '   '@' symbol and build the WHERE clause of the SQL string.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Add WHERE clause to SQL string.
            If alsParams.Count > 0 Then strSql &= " WHERE " & Join(alsParams.ToArray, " AND ")

            ' Open connection.
            Using SqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()

                ' Create SqlCommand.
                Using SqlCommand As New SqlClient.SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15

                    ' Add Parameters.
                    SqlCommand.Parameters.AddRange(aspParams)

                    ' Create DataAdapter.
                    Using SqlDataAdapter As New SqlClient.SqlDataAdapter(SqlCommand)

                        ' Create DataTable.
                        dtReturn = New clsDtCalendarEvent()

                        ' Fill DataTable.
                        SqlDataAdapter.Fill(dtReturn)
                    End Using
                End Using
                SqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try

        ' Return results.
        Return dtReturn
    End Function
    ''' <summary>
    ''' The filter rules are the same as in GetDataTable. ORDER BY is appended after the WHERE
    ''' clause because SQL Server requires that clause order. strOrderBy carries the same
    ''' precondition as in the single-argument GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDtCalendarEvent
        Dim dtReturn As clsDtCalendarEvent

        Try
            Dim alsParams As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"

            ' Iterate through filter parameters to validate the leading
            '   '@' symbol and build the WHERE clause of the SQL string.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Add WHERE clause to SQL string.
            If alsParams.Count > 0 Then strSql &= " WHERE " & Join(alsParams.ToArray, " AND ")

            ' Add ORDER BY clause to SQL string.
            strSql &= " ORDER BY " & strOrderBy

            ' Open connection.
            Using SqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()

                ' Create SqlCommand.
                Using SqlCommand As New SqlClient.SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15

                    ' Add Parameters.
                    SqlCommand.Parameters.AddRange(aspParams)

                    ' Create DataAdapter.
                    Using SqlDataAdapter As New SqlClient.SqlDataAdapter(SqlCommand)

                        ' Create DataTable.
                        dtReturn = New clsDtCalendarEvent()

                        ' Fill DataTable.
                        SqlDataAdapter.Fill(dtReturn)
                    End Using
                End Using
                SqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try

        ' Return results.
        Return dtReturn
    End Function

    ' **********************************************************************************
    '   GetDataTableLike
    '
    '   Selects all records from a table based on the passed parameters and returns
    '       the results in a DataTable.
    '   This function is different from GetDataTable because it will use a SQL LIKE
    '       search for any parameters with string values.
    '
    ' **********************************************************************************
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams As SqlParameter()) As clsDtCalendarEvent
        ' The LIKE rule is the same as in GetDataRowLike, but every matching row is returned. An
        ' empty ParamArray returns all rows.
        Dim dtReturn As clsDtCalendarEvent

        Try
            Dim alsParams As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"

            ' Iterate through filter parameters to validate the leading
            '   '@' symbol and build the WHERE clause of the SQL string.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only a value that is already a String selects LIKE. Numbers and dates passed as
                ' text also use LIKE and are compared after SQL Server converts the column.
                If TypeOf (spParam.Value) Is String Then
                    alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Add WHERE clause to SQL string.
            If alsParams.Count > 0 Then strSql &= " WHERE " & Join(alsParams.ToArray, " AND ")

            ' Open connection.
            Using SqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()

                ' Create SqlCommand.
                Using SqlCommand As New SqlClient.SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15

                    ' Add Parameters.
                    SqlCommand.Parameters.AddRange(aspParams)

                    ' Create DataAdapter.
                    Using SqlDataAdapter As New SqlClient.SqlDataAdapter(SqlCommand)

                        ' Create DataTable.
                        dtReturn = New clsDtCalendarEvent()

                        ' Fill DataTable.
                        SqlDataAdapter.Fill(dtReturn)
                    End Using
                End Using
                SqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try

        ' Return results.
        Return dtReturn
    End Function
    ''' <summary>
    ''' This combines the LIKE filter with strOrderBy, which carries the same precondition as in
    ''' GetDataTableSort. ORDER BY is added last, after any WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDtCalendarEvent
        Dim dtReturn As clsDtCalendarEvent

        Try
            Dim alsParams As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"

            ' Iterate through filter parameters to validate the leading
            '   '@' symbol and build the WHERE clause of the SQL string.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf (spParam.Value) Is String Then
                    alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Add WHERE clause to SQL string.
            If alsParams.Count > 0 Then strSql &= " WHERE " & Join(alsParams.ToArray, " AND ")

            ' Add ORDER BY clause to SQL string.
            strSql &= " ORDER BY " & strOrderBy

            ' Open connection.
            Using SqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()

                ' Create SqlCommand.
                Using SqlCommand As New SqlClient.SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15

                    ' Add Parameters.
                    SqlCommand.Parameters.AddRange(aspParams)

                    ' Create DataAdapter.
                    Using SqlDataAdapter As New SqlClient.SqlDataAdapter(SqlCommand)

                        ' Create DataTable.
                        dtReturn = New clsDtCalendarEvent()

                        ' Fill DataTable.
                        SqlDataAdapter.Fill(dtReturn)
                    End Using
                End Using
                SqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try

        ' Return results.
        Return dtReturn
    End Function

    ' **********************************************************************************
    '   GetDataTable
    '
    '   Selects a single record from the table based on the passed primary key ID
    '       parameters. The results are returned in a DataTable.
    '
    ' **********************************************************************************
    Friend Shared Function GetDataTable(ByVal intID As Int32) As clsDtCalendarEvent
        ' This returns a table with zero rows when the ID is not found, unlike GetDataRow(intID),
        ' which returns Nothing.
        Dim dtReturn As clsDtCalendarEvent

        Try
            ' The query is the same as in GetDataRow(intID), but all matching rows are kept in the
            ' table instead of only Rows(0).
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] WHERE [ID] = @ID"

            ' Open connection.
            Using SqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()

                ' Create SqlCommand.
                Using SqlCommand As New SqlClient.SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15

                    ' Add Parameters.
                    SqlCommand.Parameters.AddWithValue("@ID", intID)

                    ' Create DataAdapter.
                    Using SqlDataAdapter As New SqlClient.SqlDataAdapter(SqlCommand)

                        ' Create DataTable.
                        dtReturn = New clsDtCalendarEvent()

                        ' Fill DataTable.
                        SqlDataAdapter.Fill(dtReturn)
                    End Using
                End Using
                SqlConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try

        ' Return results.
        Return dtReturn
    End Function

#End Region


End Class
