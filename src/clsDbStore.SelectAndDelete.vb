Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbStore

#Region "General Methods"

#Region "Get DataSet Methods"

    ''' <summary>
    ''' Returns every Store row in the Store table of a new clsDsStore. The command uses the
    ''' caller's connection and transaction. Fill opens a closed connection and closes it again, but
    ''' a transaction needs its connection already open. Passing Nothing for stTransaction is
    ''' refused by SqlClient when the connection has a pending local transaction. A query that runs
    ''' past 15 seconds fails with a timeout SqlException.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction) As clsDsStore

        ' Every failure except a thread abort reaches the caller as an ApplicationException. Its
        ' message carries the original message, and InnerException keeps the original exception,
        ' so a SqlException can still be inspected there. A thread abort passes through unwrapped.
        Try
            ' Dimension a string for the SQL Statement
            Dim strSQL As String

            ' Enter the appropriate SELECT SQL statement
            strSQL = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], " & _
                     "[Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
                     "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], " & _
                     "[ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], " & _
                     "[ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], " & _
                     "[ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], " & _
                     "[AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] " & _
                     "FROM [Store]"

            ' Setup the command object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout
                cmdToExecute.CommandTimeout = 15

                ' Create the DataAdapter & DataTable
                Using daAdapter As New SqlDataAdapter(cmdToExecute)

                    ' Setup the data table
                    GetDataSet = New clsDsStore
                    ' Rows go into the dataset table named "Store"; any other name would make Fill
                    ' add a separate table. An empty Store table leaves that table with zero rows,
                    ' and the function still returns the dataset.
                    daAdapter.Fill(GetDataSet, "Store")

                End Using

            End Using

        Catch exc As System.Threading.ThreadAbortException
            ' Rethrow this error unchanged
            Throw

        Catch exc As Exception
            ' Wrap this error & throw to the calling procedure
            Throw New ApplicationException("clsDbStore.GetDataSet: Error " & _
                    "retrieving data from table ""Store"": " & _
                    exc.Message, exc)

        End Try

    End Function

    ''' <summary>
    ''' strOrderBy is placed into the SQL text as written, because column names cannot be passed as
    ''' parameters. The character check below is what limits it.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction) As clsDsStore

        ' The validation throw sits inside this Try, so a rejected ORDER BY reaches the caller as
        ' an ApplicationException with the ArgumentException as its inner exception.
        Try
            ' Dimension a string for the SQL Statement
            Dim strSQL As String

            ' Only allow column names, directions and separators in the order by clause
            If Not Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                ' Reached when strOrderBy holds any character other than word characters,
                ' whitespace, square brackets, commas and dots. "[Name] DESC, [ID]" passes, while
                ' "LEN([Name])" or anything with a quote, semicolon or dash does not. Appending ""
                ' above turns Nothing into an empty string so IsMatch gets no null. An empty value
                ' passes the check and leaves a bare ORDER BY, which SQL Server rejects.
                Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' Enter the appropriate SELECT SQL statement
            strSQL = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], " & _
                     "[Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
                     "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], " & _
                     "[ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], " & _
                     "[ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], " & _
                     "[ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], " & _
                     "[AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] " & _
                     "FROM [Store] " & _
                     "ORDER BY " & strOrderBy

            ' Setup the command object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout
                cmdToExecute.CommandTimeout = 15

                ' Create the DataAdapter & DataTable
                Using daAdapter As New SqlDataAdapter(cmdToExecute)

                    ' Setup the data table
                    GetDataSetSort = New clsDsStore
                    ' Fill adds rows in the order SQL Server returns them, so the Store table
                    ' keeps the requested sort.
                    daAdapter.Fill(GetDataSetSort, "Store")

                End Using

            End Using

        Catch exc As System.Threading.ThreadAbortException
            ' Rethrow this error unchanged
            Throw

        Catch exc As Exception
            ' Wrap this error & throw to the calling procedure
            Throw New ApplicationException("clsDbStore.GetDataSet: Error " & _
                    "retrieving data from table ""Store"": " & _
                    exc.Message, exc)

        End Try

    End Function

    ''' <summary>
    ''' Each parameter becomes one equality test on the Store column of the same name, and the tests
    ''' are joined with AND. With no parameters there is no WHERE, so every row comes back. The
    ''' parameter objects are added to this command's collection, and SqlClient rejects a parameter
    ''' that already belongs to another collection, so pass new SqlParameter instances on each call.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsStore

        Try
            ' Setup a list of Where clause statements
            Dim lstWhere As New List(Of String)

            ' Variable to hold the current parameter
            Dim spCurParam As SqlParameter

            ' Dimension a string for the SQL Statement
            Dim strSQL As String

            ' Enter the appropriate SELECT SQL statement
            strSQL = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], " & _
                     "[Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
                     "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], " & _
                     "[ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], " & _
                     "[ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], " & _
                     "[ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], " & _
                     "[AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] " & _
                     "FROM [Store]"

            ' Generate the WHERE statement
            For Each spCurParam In aspParams
                ' Without the leading '@', the name cannot serve both as a column name and as a
                ' parameter reference, so the loop stops before any SQL is sent.
                If Not spCurParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurParam.ParameterName)
                End If
                ' The column name is the parameter name with '@' trimmed from both ends, so
                ' "@StoreCode" gives "[StoreCode] = @StoreCode". A name that is not a Store column
                ' fails in SQL Server and reaches the caller wrapped. A DBNull value matches no
                ' row, because "= NULL" is never true under the default ANSI_NULLS setting.
                lstWhere.Add("[" & spCurParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spCurParam.ParameterName)
            Next

            ' If we added any items to our where clause then add it to the sql statement
            If (lstWhere.Count > 0) Then
                ' Two parameters @City and @State give " WHERE [City] = @City AND [State] =
                ' @State".
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            ' Setup the command object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout
                cmdToExecute.CommandTimeout = 15

                ' Add the parameters from the method call to the command
                cmdToExecute.Parameters.AddRange(aspParams)

                ' Create the DataAdapter & DataTable
                Using daAdapter As New SqlDataAdapter(cmdToExecute)

                    ' Setup the data table
                    GetDataSet = New clsDsStore
                    daAdapter.Fill(GetDataSet, "Store")

                End Using

            End Using

        Catch exc As System.Threading.ThreadAbortException
            ' Rethrow this error unchanged
            Throw

        Catch exc As Exception
            ' Wrap this error & throw to the calling procedure
            Throw New ApplicationException("clsDbStore.GetDataSet: Error " & _
                    "retrieving data from table ""Store"": " & _
                    exc.Message, exc)

        End Try

    End Function

    ''' <summary>
    ''' The WHERE part must come before ORDER BY in SQL, so it is built first. Because parameter
    ''' names are checked first, a bad parameter name is reported before a bad sort clause.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsStore

        Try
            ' Setup a list of Where clause statements
            Dim lstWhere As New List(Of String)

            ' Variable to hold the current parameter
            Dim spCurParam As SqlParameter

            ' Dimension a string for the SQL Statement
            Dim strSQL As String

            ' Enter the appropriate SELECT SQL statement
            strSQL = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], " & _
                     "[Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
                     "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], " & _
                     "[ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], " & _
                     "[ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], " & _
                     "[ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], " & _
                     "[AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] " & _
                     "FROM [Store]"

            ' Generate the WHERE statement
            For Each spCurParam In aspParams
                If Not spCurParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurParam.ParameterName)
                End If
                lstWhere.Add("[" & spCurParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spCurParam.ParameterName)
            Next

            ' If we added any items to our where clause then add it to the sql statement
            If (lstWhere.Count > 0) Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            ' Only allow column names, directions and separators in the order by clause
            If Not Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                ' Thrown inside the Try, so it reaches the caller wrapped like every other
                ' failure.
                Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' Add the order by clause
            strSQL &= " ORDER BY " & strOrderBy

            ' Setup the command object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout
                cmdToExecute.CommandTimeout = 15

                ' Add the parameters from the method call to the command
                cmdToExecute.Parameters.AddRange(aspParams)

                ' Create the DataAdapter & DataTable
                Using daAdapter As New SqlDataAdapter(cmdToExecute)

                    ' Setup the data table
                    GetDataSetSort = New clsDsStore
                    daAdapter.Fill(GetDataSetSort, "Store")

                End Using

            End Using

        Catch exc As System.Threading.ThreadAbortException
            ' Rethrow this error unchanged
            Throw

        Catch exc As Exception
            ' Wrap this error & throw to the calling procedure
            Throw New ApplicationException("clsDbStore.GetDataSet: Error " & _
                    "retrieving data from table ""Store"": " & _
                    exc.Message, exc)

        End Try

    End Function

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsStore

        Try
            ' Setup a list of Where clause statements
            Dim lstWhere As New List(Of String)

            ' Variable to hold the current parameter
            Dim spCurParam As SqlParameter

            ' Dimension a string for the SQL Statement
            Dim strSQL As String

            ' Enter the appropriate SELECT SQL statement
            strSQL = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], " & _
                     "[Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
                     "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], " & _
                     "[ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], " & _
                     "[ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], " & _
                     "[ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], " & _
                     "[AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] " & _
                     "FROM [Store]"

            ' Generate the WHERE statement
            For Each spCurParam In aspParams
                ' Same '@' rule as in GetDataSet; the throw is wrapped by the catch below.
                If Not spCurParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurParam.ParameterName)
                End If
                ' The choice follows the runtime type of Value, not SqlDbType. A string-typed
                ' parameter whose Value is still Nothing or DBNull falls through to =.
                If TypeOf spCurParam.Value Is String Then
                    lstWhere.Add("[" & spCurParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spCurParam.ParameterName)
                Else
                    lstWhere.Add("[" & spCurParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spCurParam.ParameterName)
                End If
            Next

            ' If we added any items to our where clause then add it to the sql statement
            If (lstWhere.Count > 0) Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            ' Setup the command object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout
                cmdToExecute.CommandTimeout = 15

                ' Add the parameters from the method call to the command
                cmdToExecute.Parameters.AddRange(aspParams)

                ' Create the DataAdapter & DataTable
                Using daAdapter As New SqlDataAdapter(cmdToExecute)

                    ' Setup the data table
                    GetDataSetLike = New clsDsStore
                    daAdapter.Fill(GetDataSetLike, "Store")

                End Using

            End Using

        Catch exc As System.Threading.ThreadAbortException
            ' Rethrow this error unchanged
            Throw

        Catch exc As Exception
            ' Wrap this error & throw to the calling procedure
            Throw New ApplicationException("clsDbStore.GetDataSet: Error " & _
                    "retrieving data from table ""Store"": " & _
                    exc.Message, exc)

        End Try

    End Function

    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsStore

        Try
            ' Setup a list of Where clause statements
            Dim lstWhere As New List(Of String)

            ' Variable to hold the current parameter
            Dim spCurParam As SqlParameter

            ' Dimension a string for the SQL Statement
            Dim strSQL As String

            ' Enter the appropriate SELECT SQL statement
            strSQL = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], " & _
                     "[Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
                     "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], " & _
                     "[ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], " & _
                     "[ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], " & _
                     "[ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], " & _
                     "[AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] " & _
                     "FROM [Store]"

            ' Generate the WHERE statement
            For Each spCurParam In aspParams
                If Not spCurParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurParam.ParameterName)
                End If
                ' Strings use LIKE and every other value uses =, as in GetDataSetLike.
                If TypeOf spCurParam.Value Is String Then
                    lstWhere.Add("[" & spCurParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spCurParam.ParameterName)
                Else
                    lstWhere.Add("[" & spCurParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spCurParam.ParameterName)
                End If
            Next

            ' If we added any items to our where clause then add it to the sql statement
            If (lstWhere.Count > 0) Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            ' Only allow column names, directions and separators in the order by clause
            If Not Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' Add the order by clause
            strSQL &= " ORDER BY " & strOrderBy

            ' Setup the command object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout
                cmdToExecute.CommandTimeout = 15

                ' Add the parameters from the method call to the command
                cmdToExecute.Parameters.AddRange(aspParams)

                ' Create the DataAdapter & DataTable
                Using daAdapter As New SqlDataAdapter(cmdToExecute)

                    ' Setup the data table
                    GetDataSetLikeSort = New clsDsStore
                    daAdapter.Fill(GetDataSetLikeSort, "Store")

                End Using

            End Using

        Catch exc As System.Threading.ThreadAbortException
            ' Rethrow this error unchanged
            Throw

        Catch exc As Exception
            ' Wrap this error & throw to the calling procedure
            Throw New ApplicationException("clsDbStore.GetDataSet: Error " & _
                    "retrieving data from table ""Store"": " & _
                    exc.Message, exc)

        End Try

    End Function

#End Region

#Region "Get Single Record Methods"

    ''' <summary>
    ''' No filter is applied, so every Store row is returned, the same rows as GetDataSet gives.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction) As clsDsStore

        Try
            ' Dimension a string for the SQL Statement
            Dim strSQL As String

            ' Enter the appropriate SELECT SQL statement
            strSQL = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], " & _
                     "[Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
                     "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], " & _
                     "[ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], " & _
                     "[ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], " & _
                     "[ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], " & _
                     "[AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] " & _
                     "FROM [Store]"

            ' Setup the command object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout
                cmdToExecute.CommandTimeout = 15

                ' Create the DataAdapter & DataTable
                Using daAdapter As New SqlDataAdapter(cmdToExecute)

                    ' Fill the data table
                    GetRecord = New clsDsStore
                    daAdapter.Fill(GetRecord, "Store")

                End Using

            End Using

        Catch exc As System.Threading.ThreadAbortException
            ' Rethrow this error unchanged
            Throw

        Catch exc As Exception
            ' Wrap this error & throw to the calling procedure
            Throw New ApplicationException("clsDbStore.GetRecord: Error " & _
                    "retrieving data from table ""Store"": " & _
                    exc.Message, exc)

        End Try

    End Function

    ''' <summary>
    ''' Every row that matches the filter is returned and nothing limits the result to one. Unless
    ''' the parameters cover a unique column, the table may hold several rows, or none.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsStore

        Try
            ' Setup a list of Where clause statements
            Dim lstWhere As New List(Of String)

            ' Variable to hold the current parameter
            Dim spCurParam As SqlParameter

            ' Dimension a string for the SQL Statement
            Dim strSQL As String

            ' Enter the appropriate SELECT SQL statement
            strSQL = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], " & _
                     "[Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
                     "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], " & _
                     "[ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], " & _
                     "[ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], " & _
                     "[ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], " & _
                     "[AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] " & _
                     "FROM [Store]"

            ' Generate the WHERE statement
            For Each spCurParam In aspParams
                ' Same '@' rule; any name failing it aborts the lookup before the query runs.
                If Not spCurParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurParam.ParameterName)
                End If
                lstWhere.Add("[" & spCurParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spCurParam.ParameterName)
            Next

            ' If we added any items to our where clause then add it to the sql statement
            If (lstWhere.Count > 0) Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            ' Setup the command object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout
                cmdToExecute.CommandTimeout = 15

                ' Add the parameters from the method call to the command
                cmdToExecute.Parameters.AddRange(aspParams)

                ' Create the DataAdapter & DataTable
                Using daAdapter As New SqlDataAdapter(cmdToExecute)

                    ' Fill the data table
                    GetRecord = New clsDsStore
                    daAdapter.Fill(GetRecord, "Store")

                End Using

            End Using

        Catch exc As System.Threading.ThreadAbortException
            ' Rethrow this error unchanged
            Throw

        Catch exc As Exception
            ' Wrap this error & throw to the calling procedure
            Throw New ApplicationException("clsDbStore.GetRecord: Error " & _
                    "retrieving data from table ""Store"": " & _
                    exc.Message, exc)

        End Try

    End Function

    ''' <summary>
    ''' With wildcards in string values several rows can match, and all of them are returned.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsStore

        Try
            ' Setup a list of Where clause statements
            Dim lstWhere As New List(Of String)

            ' Variable to hold the current parameter
            Dim spCurParam As SqlParameter

            ' Dimension a string for the SQL Statement
            Dim strSQL As String

            ' Enter the appropriate SELECT SQL statement
            strSQL = "SELECT [ID], [Name], [StoreCode], [Region], [Address1], " & _
                     "[Address2], [City], [Country], [FaxNumber], [PhoneNumber], " & _
                     "[State], [Zip], [ParentStoreID], [ScheduleHourMask1], " & _
                     "[ScheduleHourMask2], [ScheduleHourMask3], [ScheduleHourMask4], " & _
                     "[ScheduleHourMask5], [ScheduleHourMask6], [ScheduleHourMask7], " & _
                     "[ScheduleMinute], [RetryCount], [RetryDelay], [LastUpdated], " & _
                     "[AccountName], [Password], [DBTimeStamp], [Inactive], [SyncedStoreStatus] " & _
                     "FROM [Store]"

            ' Generate the WHERE statement
            For Each spCurParam In aspParams
                If Not spCurParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurParam.ParameterName)
                End If
                If TypeOf spCurParam.Value Is String Then
                    lstWhere.Add("[" & spCurParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spCurParam.ParameterName)
                Else
                    lstWhere.Add("[" & spCurParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spCurParam.ParameterName)
                End If
            Next

            ' If we added any items to our where clause then add it to the sql statement
            If (lstWhere.Count > 0) Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            ' Setup the command object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout
                cmdToExecute.CommandTimeout = 15

                ' Add the parameters from the method call to the command
                cmdToExecute.Parameters.AddRange(aspParams)

                ' Create the DataAdapter & DataTable
                Using daAdapter As New SqlDataAdapter(cmdToExecute)

                    ' Fill the data table
                    GetRecordLike = New clsDsStore
                    daAdapter.Fill(GetRecordLike, "Store")

                End Using

            End Using

        Catch exc As System.Threading.ThreadAbortException
            ' Rethrow this error unchanged
            Throw

        Catch exc As Exception
            ' Wrap this error & throw to the calling procedure
            Throw New ApplicationException("clsDbStore.GetRecord: Error " & _
                    "retrieving data from table ""Store"": " & _
                    exc.Message, exc)

        End Try

    End Function

#End Region

#Region "Delete Methods"

    ''' <summary>
    ''' Removes every row of Store with no filter. It uses its own connection from
    ''' Settings.RmsConnectionString and no transaction, so the delete commits as soon as it runs
    ''' and no caller can roll it back. The Using block disposes the connection even when the delete
    ''' throws. A delete that runs past 15 seconds fails with a timeout.
    ''' </summary>
    Friend Shared Sub Delete()

        Try
            ' Dimension a string for the SQL Statement
            Dim strSQL As String

            ' Setup the SQL statement
            strSQL = "DELETE FROM [Store]"

            ' Setup the Connection object
            Using cnConnection As New SqlConnection(Settings.RmsConnectionString)

                ' Open the Connection
                cnConnection.Open()

                ' Setup the Command Object
                Using cmdToExecute As New SqlCommand(strSQL, cnConnection)

                    ' Set the command timeout
                    cmdToExecute.CommandTimeout = 15

                    ' Execute the delete command
                    cmdToExecute.ExecuteNonQuery()

                End Using

                ' Close the Connection
                cnConnection.Close()

            End Using

        Catch exc As System.Threading.ThreadAbortException
            ' Rethrow this error unchanged
            Throw

        Catch exc As Exception
            ' Wrap this error & throw to the calling procedure
            Throw New ApplicationException("clsDbStore.Delete: Error " & _
                    "deleting data from table ""Store"": " & _
                    exc.Message, exc)

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the caller's connection, which must already be open, because ExecuteNonQuery does
    ''' not open it. No transaction is attached, so SqlClient rejects the call if that connection
    ''' has a pending local transaction; the overload that takes a transaction covers that case. The
    ''' connection is left open for the caller.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection)

        Try
            ' Setup the SQL statement
            Dim strSQL As String = "DELETE FROM [Store]"

            ' Setup the Command Object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection)

                ' Set the command timeout
                cmdToExecute.CommandTimeout = 15

                ' Execute the delete command
                cmdToExecute.ExecuteNonQuery()

            End Using

        Catch exc As System.Threading.ThreadAbortException
            ' Rethrow this error unchanged
            Throw

        Catch exc As Exception
            ' Wrap this error & throw to the calling procedure
            Throw New ApplicationException("clsDbStore.Delete: Error " & _
                    "deleting data from table ""Store"": " & _
                    exc.Message, exc)

        End Try

    End Sub

    ''' <summary>
    ''' The rows are gone only once the caller commits stTransaction, and a rollback restores them.
    ''' stTransaction must belong to scConnection.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction)

        Try
            ' Setup the SQL statement
            Dim strSQL As String = "DELETE FROM [Store]"

            ' Setup the Command Object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout
                cmdToExecute.CommandTimeout = 15

                ' Execute the delete command
                cmdToExecute.ExecuteNonQuery()

            End Using

        Catch exc As System.Threading.ThreadAbortException
            ' Rethrow this error unchanged
            Throw

        Catch exc As Exception
            ' Wrap this error & throw to the calling procedure
            Throw New ApplicationException("clsDbStore.Delete: Error " & _
                    "deleting data from table ""Store"": " & _
                    exc.Message, exc)

        End Try

    End Sub

#End Region

#End Region

End Class
