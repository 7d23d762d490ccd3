' Reads rows of the Store table into typed ADO.NET containers: a whole dataset, a single row, or a
' table. Each method starts from the same fixed column list. Some add a WHERE clause built from
' the names of the caller's SqlParameter objects: an exact match, or, in the Like variants, LIKE
' for string values. The Sort variants add an ORDER BY clause that ValidateStoreOrderBy checks
' first. The command runs with a 15-second timeout, inside the caller's transaction where one is
' passed, and SqlDataAdapter.Fill loads the result. Any failure other than a thread abort reaches
' the caller as an ApplicationException that wraps the original error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading
Partial Friend NotInheritable Class clsDbStore

#Region "Public Methods"

#Region "Data Fill"
    ''' <summary>Retrieves a strongly typed DataSet containing the records matching 
    ''' the specified criteria.</summary>
    ''' <param name="scConnection">Open MS SQL Server database connection.</param>
    Friend Shared Function GetRecordLike(ByVal scConnection As _
         SqlConnection, ByVal ParamArray aspParams() As _
         SqlParameter) As clsDsStore
        ' The parameter-name checks also sit inside the Try, so a malformed name reaches the
        ' caller as an ApplicationException whose inner exception is the one thrown below.
        Try
            ' Each parameter adds one condition, and the conditions are joined with AND, so a row
            ' must satisfy every criterion supplied.
            Dim lstrWhereConditions As New List(Of String)
            ' Every method in this file repeats this column list word for word. A change to the
            ' Store columns has to be copied into each one to keep the result shapes identical.
            Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], " & _
            "[Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
            "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], " & _
            "[ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], " & _
            "[ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], " & _
            "[RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], " & _
            "[Inactive], [SyncedStoreStatus] FROM [Store]"
            ' The column name comes from the parameter name, so "@City" filters on [City]. An
            ' empty aspParams array adds no WHERE clause and returns every row. Passing Nothing
            ' for aspParams makes the loop throw, and the catch below wraps that error.
            For Each parParameter As SqlParameter In aspParams
                ' The leading '@' is required because the same name serves as the SQL placeholder
                ' and, with the '@' removed, as the column name.
                If Not parParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading " & _
                    "'@'. Parameter: " & parParameter.ParameterName)
                End If
                ' Only string values get LIKE, so % and _ in the value act as wildcards; numbers,
                ' dates, Booleans and DBNull use an exact match. Example: @City = "Lon%" gives
                ' "[City] LIKE @City", while @Inactive = True gives "[Inactive] = @Inactive".
                If TypeOf parParameter.Value Is String Then
                    ' Trim with '@' strips that character from both ends of the name, so "@Zip"
                    ' becomes the column [Zip].
                    lstrWhereConditions.Add("[" & parParameter.ParameterName.Trim( _
                    New Char() {"@"c}) & "] LIKE " & parParameter.ParameterName)
                Else
                    lstrWhereConditions.Add("[" & parParameter.ParameterName.Trim( _
                    New Char() {"@"c}) & "] = " & parParameter.ParameterName)
                End If
            Next
            ' Example: the parameters @City ("Lon%") and @Inactive (False) append " WHERE [City]
            ' LIKE @City AND [Inactive] = @Inactive".
            If lstrWhereConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(lstrWhereConditions.ToArray, " AND ")
            End If
            ' No transaction is given to this command. If the connection has a pending local
            ' transaction, SqlClient refuses to run the command, so the transaction-aware methods
            ' below must be used in that case.
            Using comm As New SqlCommand(strSQL, scConnection)
                ' The value is in seconds. A query that runs longer raises a SqlException, which
                ' the catch below wraps.
                comm.CommandTimeout = 15
                ' The same parameter objects fill the placeholders written into the WHERE text.
                ' ADO.NET lets a SqlParameter belong to only one parameter collection at a time,
                ' so each call needs its own parameter objects.
                comm.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(comm)
                    Dim ds As New clsDsStore
                    ' Rows go into the dataset table named "Store". Fill opens the connection if
                    ' it is closed and closes it again afterwards; a connection that was already
                    ' open stays open.
                    da.Fill(ds, "Store")
                    ' Returning inside the Using blocks disposes the adapter and the command
                    ' first; the dataset itself goes to the caller undisposed.
                    Return ds
                End Using
            End Using
        Catch ex As ThreadAbortException
            ' Rethrowing as is stops a thread abort from being reported as a data-access error.
            Throw
        Catch ex As Exception
            ' The original exception becomes InnerException. Its message is also appended, so a
            ' log of the outer message alone still shows the cause.
            Throw New ApplicationException("clsDbStore.GetRecord: Error retrieving data " & _
            "from table ""Store"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Retrieves the first record in the table. 
    ''' Returns Nothing if the table holds no records.</summary>
    ''' <param name="scConnection">Open MS SQL Server database connection.</param>
    ''' <param name="stTransaction">The SqlTransaction in whose scope the 
    ''' data is retrieved.</param>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal _
         stTransaction As SqlTransaction) As clsDrStore
        ' This stays Nothing when the query returns no row, which is the documented empty result.
        Dim drRow As clsDrStore = Nothing
        Try
            Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], " & _
            "[Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
            "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], " & _
            "[ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], " & _
            "[ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], " & _
            "[RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], " & _
            "[Inactive], [SyncedStoreStatus] FROM [Store]"
            ' Passing the transaction lets the read run on a connection with a pending local
            ' transaction and see that transaction's own uncommitted changes. Nothing is accepted
            ' when no transaction is pending.
            Using comm As New SqlCommand(strSQL, scConnection, stTransaction)
                comm.CommandTimeout = 15
                Using da As New SqlDataAdapter(comm)
                    ' The typed table creates its rows as clsDrStore, which is why the DirectCast
                    ' below succeeds.
                    Using dt As New clsDtStore
                        da.Fill(dt)
                        ' There is no ORDER BY, so the server decides which row comes first; when
                        ' Store holds several rows, the returned one is not fixed.
                        If dt.Rows.Count > 0 Then
                            drRow = DirectCast(dt.Rows(0), clsDrStore)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            ' The SqlException stays reachable as InnerException for callers that need its error
            ' number.
            Throw New ApplicationException("clsDbStore.GetDataRow: Error retrieving data " & _
            "from table ""Store"": " & ex.Message, ex)
        End Try
        ' This sits outside the Try, so one exit serves both the found and the not-found case; it
        ' is reached only when no exception escaped.
        Return drRow
    End Function
    ''' <summary>Retrieves the first record matching the specified criterea.
    ''' Returns Nothing if no matching record found.</summary>
    ''' <param name="scConnection">Open MS SQL Server database connection.</param>
    ''' <param name="stTransaction">The SqlTransaction in whose scope the 
    ''' data is retrieved.</param>
    ''' <param name="aspParams">SqlParameter objects that encapsulate the parameters 
    ''' for the SELECT command. You must specify parameter names as comma-seperated 
    ''' name-value pairs.</param>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal _
         stTransaction As SqlTransaction, ByVal ParamArray aspParams() As _
         SqlParameter) As clsDrStore
        ' Stays Nothing unless a matching row is found.
        Dim drRow As clsDrStore = Nothing
        Try
            Dim lstrWhereConditions As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], " & _
            "[Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
            "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], " & _
            "[ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], " & _
            "[ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], " & _
            "[RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], " & _
            "[Inactive], [SyncedStoreStatus] FROM [Store]"
            ' Every parameter becomes an equality test whatever its type, so a string value
            ' holding % matches only that literal text; GetDataRowLike treats it as a pattern
            ' instead.
            For Each parParameter As SqlParameter In aspParams
                If Not parParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading " & _
                    "'@'. Parameter: " & parParameter.ParameterName)
                End If
                ' Example: @StoreCode and @Inactive give "[StoreCode] = @StoreCode" and
                ' "[Inactive] = @Inactive", which are joined with AND below.
                lstrWhereConditions.Add("[" & parParameter.ParameterName.Trim( _
                New Char() {"@"c}) & "] = " & parParameter.ParameterName)
            Next
            ' With no parameters the WHERE clause is left out, and the result is the same as the
            ' parameterless overload: the first row of the whole table.
            If lstrWhereConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(lstrWhereConditions.ToArray, " AND ")
            End If
            Using comm As New SqlCommand(strSQL, scConnection, stTransaction)
                comm.CommandTimeout = 15
                ' Each placeholder written above must have its value here. The names are identical
                ' because both come from the same objects.
                comm.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(comm)
                    Using dt As New clsDtStore
                        da.Fill(dt)
                        ' When several rows match, only the first one the server returns is kept
                        ' and the rest are discarded.
                        If dt.Rows.Count > 0 Then
                            drRow = DirectCast(dt.Rows(0), clsDrStore)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbStore.GetDataRow: Error retrieving data " & _
            "from table ""Store"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function
    ''' <summary>Retrieves the first record matching the specified criterea.
    ''' Returns Nothing if no matching record found.</summary>
    ''' <param name="scConnection">Open MS SQL Server database connection.</param>
    ''' <param name="stTransaction">The SqlTransaction in whose scope the 
    ''' data is retrieved.</param>
    ''' <param name="aspParams">SqlParameter objects that encapsulate the parameters 
    ''' for the SELECT command. You must specify parameter names as comma-seperated 
    ''' name-value pairs.</param>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal _
         stTransaction As SqlTransaction, ByVal ParamArray aspParams() As _
         SqlParameter) As clsDrStore
        ' Stays Nothing unless a row satisfies all the conditions.
        Dim drRow As clsDrStore = Nothing
        Try
            Dim lstrWhereConditions As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], " & _
            "[Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
            "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], " & _
            "[ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], " & _
            "[ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], " & _
            "[RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], " & _
            "[Inactive], [SyncedStoreStatus] FROM [Store]"
            ' The same name-to-column rule applies as in the equality version: "@Name" filters on
            ' [Name], and a name without '@' is rejected before any SQL runs.
            For Each parParameter As SqlParameter In aspParams
                If Not parParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading " & _
                    "'@'. Parameter: " & parParameter.ParameterName)
                End If
                ' No wildcards are added here, so the caller must include them. "North" without %
                ' behaves like an exact match, and "North%" matches any value starting with North.
                If TypeOf parParameter.Value Is String Then
                    lstrWhereConditions.Add("[" & parParameter.ParameterName.Trim( _
                    New Char() {"@"c}) & "] LIKE " & parParameter.ParameterName)
                Else
                    lstrWhereConditions.Add("[" & parParameter.ParameterName.Trim( _
                    New Char() {"@"c}) & "] = " & parParameter.ParameterName)
                End If
            Next
            If lstrWhereConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(lstrWhereConditions.ToArray, " AND ")
            End If
            Using comm As New SqlCommand(strSQL, scConnection, stTransaction)
                comm.CommandTimeout = 15
                comm.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(comm)
                    Using dt As New clsDtStore
                        da.Fill(dt)
                        ' Only the first matching row is returned, so a broad pattern such as "%"
                        ' gives just one arbitrary row.
                        If dt.Rows.Count > 0 Then
                            drRow = DirectCast(dt.Rows(0), clsDrStore)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbStore.GetDataRow: Error retrieving data " & _
            "from table ""Store"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function
    ''' <summary>Retrieves all records in the table.</summary>
    ''' <param name="scConnection">Open MS SQL Server database connection.</param>
    ''' <param name="stTransaction">The SqlTransaction in whose scope the 
    ''' data is retrieved.</param>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal _
         stTransaction As SqlTransaction) As clsDtStore
        ' No criteria are applied, so the whole Store table is loaded in one Fill.
        Try
            Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], " & _
            "[Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
            "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], " & _
            "[ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], " & _
            "[ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], " & _
            "[RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], " & _
            "[Inactive], [SyncedStoreStatus] FROM [Store]"
            ' The transaction is passed for the same reason as in GetDataRow: a command on a
            ' connection with a pending local transaction must be enlisted in it.
            Using comm As New SqlCommand(strSQL, scConnection, stTransaction)
                comm.CommandTimeout = 15
                Using da As New SqlDataAdapter(comm)
                    ' When Store is empty the caller gets an empty table, not Nothing.
                    Dim dt As New clsDtStore
                    da.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbStore.GetDataTable: Error retrieving data " & _
            "from table ""Store"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Retrieves all records in the table.</summary>
    ''' <param name="scConnection">Open MS SQL Server database connection.</param>
    ''' <param name="strOrderBy">Sort order.</param>
    ''' <param name="stTransaction">The SqlTransaction in whose scope the 
    ''' data is retrieved.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal _
         scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) _
         As clsDtStore
        ' Everything below runs inside the Try, including the sort check, so an invalid sort text
        ' reaches the caller wrapped in an ApplicationException.
        Try
            ' ORDER BY cannot be passed as a SQL parameter, so the text is checked before it is
            ' concatenated. Example: "Region, Name DESC" passes and yields "... FROM [Store] ORDER
            ' BY Region, Name DESC".
            Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], " & _
            "[Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
            "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], " & _
            "[ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], " & _
            "[ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], " & _
            "[RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], " & _
            "[Inactive], [SyncedStoreStatus] FROM [Store] ORDER BY " & ValidateStoreOrderBy(strOrderBy)
            Using comm As New SqlCommand(strSQL, scConnection, stTransaction)
                comm.CommandTimeout = 15
                Using da As New SqlDataAdapter(comm)
                    Dim dt As New clsDtStore
                    da.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbStore.GetDataTable: Error retrieving data " & _
            "from table ""Store"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Retrieves all records matching the specified criteria.</summary>
    ''' <param name="scConnection">Open MS SQL Server database connection.</param>
    ''' <param name="stTransaction">The SqlTransaction in whose scope the 
    ''' data is retrieved.</param>
    ''' <param name="aspParams">SqlParameter objects that encapsulate the parameters 
    ''' for the SELECT command. You must specify parameter names as comma-seperated 
    ''' name-value pairs.</param>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal _
         stTransaction As SqlTransaction, ByVal ParamArray aspParams() As _
         SqlParameter) As clsDtStore
        ' Returns every matching row, unlike GetDataRow, which keeps only the first.
        Try
            Dim lstrWhereConditions As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], " & _
            "[Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
            "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], " & _
            "[ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], " & _
            "[ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], " & _
            "[RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], " & _
            "[Inactive], [SyncedStoreStatus] FROM [Store]"
            For Each parParameter As SqlParameter In aspParams
                If Not parParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading " & _
                    "'@'. Parameter: " & parParameter.ParameterName)
                End If
                ' Equality only, so string values are matched exactly; GetDataTableLike is the
                ' variant that applies LIKE to strings.
                lstrWhereConditions.Add("[" & parParameter.ParameterName.Trim( _
                New Char() {"@"c}) & "] = " & parParameter.ParameterName)
            Next
            ' With an empty aspParams array no WHERE is added and all rows are returned.
            If lstrWhereConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(lstrWhereConditions.ToArray, " AND ")
            End If
            Using comm As New SqlCommand(strSQL, scConnection, stTransaction)
                comm.CommandTimeout = 15
                comm.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(comm)
                    Dim dt As New clsDtStore
                    ' No matches give an empty typed table rather than Nothing.
                    da.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbStore.GetDataTable: Error retrieving data " & _
            "from table ""Store"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Retrieves all records matching the specified criteria.</summary>
    ''' <param name="scConnection">Open MS SQL Server database connection.</param>
    ''' <param name="strOrderBy">Sort order.</param>
    ''' <param name="stTransaction">The SqlTransaction in whose scope the 
    ''' data is retrieved.</param>
    ''' <param name="aspParams">SqlParameter objects that encapsulate the parameters 
    ''' for the SELECT command. You must specify parameter names as comma-seperated 
    ''' name-value pairs.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal _
         scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
         ByVal ParamArray aspParams() As SqlParameter) As clsDtStore
        ' Filters with exact matches first, then sorts.
        Try
            Dim lstrWhereConditions As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], " & _
            "[Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
            "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], " & _
            "[ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], " & _
            "[ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], " & _
            "[RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], " & _
            "[Inactive], [SyncedStoreStatus] FROM [Store]"
            For Each parParameter As SqlParameter In aspParams
                If Not parParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading " & _
                    "'@'. Parameter: " & parParameter.ParameterName)
                End If
                ' Example: @Region = "West" adds "[Region] = @Region" to the list.
                lstrWhereConditions.Add("[" & parParameter.ParameterName.Trim( _
                New Char() {"@"c}) & "] = " & parParameter.ParameterName)
            Next
            If lstrWhereConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(lstrWhereConditions.ToArray, " AND ")
            End If
            ' ORDER BY must follow WHERE in SQL, so it is appended only after the conditions.
            ' Example: "... WHERE [Region] = @Region ORDER BY Name".
            strSQL &= " ORDER BY " & ValidateStoreOrderBy(strOrderBy)
            Using comm As New SqlCommand(strSQL, scConnection, stTransaction)
                comm.CommandTimeout = 15
                ' The parameter values are attached after the text is complete; the ORDER BY part
                ' uses no parameters.
                comm.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(comm)
                    Dim dt As New clsDtStore
                    da.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbStore.GetDataTable: Error retrieving data " & _
            "from table ""Store"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Retrieves all records matching the specified criteria.</summary>
    ''' <param name="scConnection">Open MS SQL Server database connection.</param>
    ''' <param name="stTransaction">The SqlTransaction in whose scope the 
    ''' data is retrieved.</param>
    ''' <param name="aspParams">SqlParameter objects that encapsulate the parameters 
    ''' for the SELECT command. You must specify parameter names as comma-seperated 
    ''' name-value pairs.</param>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal _
         stTransaction As SqlTransaction, ByVal ParamArray aspParams() As _
         SqlParameter) As clsDtStore
        ' Like GetDataTable with criteria, except that string values are matched with LIKE.
        Try
            Dim lstrWhereConditions As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], " & _
            "[Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
            "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], " & _
            "[ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], " & _
            "[ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], " & _
            "[RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], " & _
            "[Inactive], [SyncedStoreStatus] FROM [Store]"
            For Each parParameter As SqlParameter In aspParams
                If Not parParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading " & _
                    "'@'. Parameter: " & parParameter.ParameterName)
                End If
                ' Example: @Name = "%Mall%" and @ParentStoreID = 7 give "[Name] LIKE @Name AND
                ' [ParentStoreID] = @ParentStoreID".
                If TypeOf parParameter.Value Is String Then
                    lstrWhereConditions.Add("[" & parParameter.ParameterName.Trim( _
                    New Char() {"@"c}) & "] LIKE " & parParameter.ParameterName)
                Else
                    lstrWhereConditions.Add("[" & parParameter.ParameterName.Trim( _
                    New Char() {"@"c}) & "] = " & parParameter.ParameterName)
                End If
            Next
            If lstrWhereConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(lstrWhereConditions.ToArray, " AND ")
            End If
            Using comm As New SqlCommand(strSQL, scConnection, stTransaction)
                comm.CommandTimeout = 15
                comm.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(comm)
                    Dim dt As New clsDtStore
                    da.Fill(dt)
                    ' The whole matching set is returned, not just the first row as in
                    ' GetDataRowLike.
                    Return dt
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbStore.GetDataTable: Error retrieving data " & _
            "from table ""Store"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Retrieves all records matching the specified criteria.</summary>
    ''' <param name="scConnection">Open MS SQL Server database connection.</param>
    ''' <param name="strOrderBy">Sort order.</param>
    ''' <param name="stTransaction">The SqlTransaction in whose scope the 
    ''' data is retrieved.</param>
    ''' <param name="aspParams">SqlParameter objects that encapsulate the parameters 
    ''' for the SELECT command. You must specify parameter names as comma-seperated 
    ''' name-value pairs.</param>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal _
         scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
         ByVal ParamArray aspParams() As SqlParameter) As clsDtStore
        ' Combines LIKE filtering with a checked sort order.
        Try
            Dim lstrWhereConditions As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Name], [StoreCode], [Region], " & _
            "[Address1], [Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
            "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], [ScheduleHourMask2], " & _
            "[ScheduleHourMask3], [ScheduleHourMask4], [ScheduleHourMask5], " & _
            "[ScheduleHourMask6], [ScheduleHourMask7], [ScheduleMinute], [RetryCount], " & _
            "[RetryDelay], [LastUpdated], [AccountName], [Password], [DBTimeStamp], " & _
            "[Inactive], [SyncedStoreStatus] FROM [Store]"
            For Each parParameter As SqlParameter In aspParams
                If Not parParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading " & _
                    "'@'. Parameter: " & parParameter.ParameterName)
                End If
                ' String values become LIKE tests and all others equality tests, exactly as in
                ' GetDataTableLike.
                If TypeOf parParameter.Value Is String Then
                    lstrWhereConditions.Add("[" & parParameter.ParameterName.Trim( _
                    New Char() {"@"c}) & "] LIKE " & parParameter.ParameterName)
                Else
                    lstrWhereConditions.Add("[" & parParameter.ParameterName.Trim( _
                    New Char() {"@"c}) & "] = " & parParameter.ParameterName)
                End If
            Next
            If lstrWhereConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(lstrWhereConditions.ToArray, " AND ")
            End If
            ' The sort is checked and appended last, after the WHERE clause. Example: @City =
            ' "San%" with "City, Name" gives "... WHERE [City] LIKE @City ORDER BY City, Name".
            strSQL &= " ORDER BY " & ValidateStoreOrderBy(strOrderBy)
            Using comm As New SqlCommand(strSQL, scConnection, stTransaction)
                comm.CommandTimeout = 15
                comm.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(comm)
                    Dim dt As New clsDtStore
                    da.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbStore.GetDataTable: Error retrieving data " & _
            "from table ""Store"": " & ex.Message, ex)
        End Try
    End Function
#End Region


#End Region

    ''' <summary>Checks that a sort order consists only of column names, each 
    ''' optionally followed by ASC or DESC, separated by commas.</summary>
    Private Shared Function ValidateStoreOrderBy(ByVal strOrderBy As String) As String
        ' One sort item is a bracketed name without brackets inside it, such as [Store Code], or a
        ' plain identifier that starts with a letter or underscore. It may be followed by dotted
        ' parts, such as dbo.Name, and then by optional whitespace and ASC or DESC.
        Dim strColumn As String = "(\[[^\[\]]+\]|[A-Za-z_]\w*)(\.(\[[^\[\]]+\]|[A-Za-z_]\w*))*(\s+(ASC|DESC))?"
        ' The anchors make the whole string match: one item, then any number of comma-separated
        ' items, with surrounding whitespace allowed. An empty string fails because at least one
        ' item is required.
        Dim strPattern As String = "^\s*" & strColumn & "(\s*,\s*" & strColumn & ")*\s*$"
        ' The Nothing test comes first because Regex.IsMatch throws on a null input. IgnoreCase
        ' lets "asc" and "Desc" pass. Example: "Name DESC, [City]" matches, while "Name; Zip"
        ' fails at the semicolon.
        If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, strPattern, RegexOptions.IgnoreCase) Then
            ' Names are checked only for form, not against the Store columns, so a well-formed but
            ' unknown column passes here and fails later on the server as a SqlException.
            Throw New ArgumentException("Invalid sort order: " & strOrderBy)
        End If
        ' The input is returned unchanged, so the caller's spelling, case and spacing go into the
        ' SQL as given.
        Return strOrderBy
    End Function

End Class
