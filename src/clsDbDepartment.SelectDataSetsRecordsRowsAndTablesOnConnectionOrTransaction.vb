' Reads rows of the Department table (HQID, ID, Name, code, DBTimeStamp) into a new
' clsDsDepartment dataset, a clsDtDepartment table or a single clsDrDepartment row. Each method
' builds a SELECT text and may add a WHERE clause built from caller-supplied SqlParameters whose
' names double as column names. The query runs through a SqlDataAdapter with a 15-second timeout,
' and the adapter and command are disposed in nested Finally blocks. Overloads taking a
' SqlTransaction attach it to the command; the others run on the connection alone. Calls share no
' state, and any failure except a thread abort reaches the caller as an ApplicationException
' wrapping the original error.
Imports System.Data.SqlClient

#Region "Department Tables"
Partial Friend NotInheritable Class clsDbDepartment

    ''' <summary>
    ''' Gets multiple records
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause</param>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="intID">Department ID</param>
    ''' <returns>clsDsDepartment</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsDepartment

        ' Declare
        Dim strSqlString As String
        ' Returns the rows whose ID equals intID, sorted by strOrderBy, in a new clsDsDepartment.
        ' strOrderBy is placed after ORDER BY exactly as given, so it must be a non-empty sort
        ' list of Department columns such as "[Name] DESC". An empty value leaves "ORDER BY"
        ' dangling, the server rejects it, and the caller gets an ApplicationException.
        Dim scmCommand As SqlCommand
        Dim sdaDataAdapter As SqlDataAdapter
        Dim dsDataSet As clsDsDepartment

        ' Every step that can fail, including building the command, sits inside this Try so the
        ' wrapping Catch below sees it.
        Try

            ' Create sql comand 
            strSqlString = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department] WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' No transaction is attached here, so this suits a connection without a pending
            ' transaction; SqlClient refuses to run a command that lacks the connection's active
            ' transaction.
            scmCommand = New SqlCommand(strSqlString, scConnection)

            ' This Try ensures the command is disposed whether Fill succeeds, throws or returns.
            Try

                ' Set command timeout to 15 seconds
                scmCommand.CommandTimeout = 15

                ' Create parameters
                scmCommand.Parameters.AddWithValue("@ID", intID)

                ' Create DataAdapter
                sdaDataAdapter = New SqlDataAdapter(scmCommand)

                ' Adapter disposal is nested inside command disposal, so objects are released in
                ' the reverse order of their creation.
                Try

                    ' Create DataSet
                    dsDataSet = New clsDsDepartment()

                    ' Fill DataSet
                    sdaDataAdapter.Fill(dsDataSet, "Department")

                Finally
                    ' Disposing the adapter does not touch the connection, because Fill already
                    ' returned it to the open or closed state it was found in.
                    If Not sdaDataAdapter Is Nothing Then DirectCast(sdaDataAdapter, IDisposable).Dispose()
                End Try

                ' Returning from inside the Try still runs the Finally below; only the command is
                ' disposed, and the filled dataset passes to the caller, who owns it.
                Return dsDataSet

            Finally
                ' Disposing the command does not close scConnection, which stays under the
                ' caller's control.
                If Not scmCommand Is Nothing Then DirectCast(scmCommand, IDisposable).Dispose()
            End Try

        Catch excError As System.Threading.ThreadAbortException
            ' A thread abort passes through unwrapped. This Catch must stay ahead of the general
            ' one, or the abort would be turned into an ApplicationException.
            Throw
        Catch excError As Exception
            ' Any other error, such as a timeout, bad sort text or a missing column, becomes an
            ' ApplicationException that names the table and keeps the original as InnerException.
            Throw New ApplicationException("clsDbDepartment.GetDataSet: Error retrieving data from table ""Department"": " & excError.Message, excError)
        End Try

    End Function

    ''' <summary>
    ''' Gets a single record
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="intID">Department ID</param>
    ''' <returns>clsDsDepartment</returns>
    Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection, _
    ByVal intID As Integer) As clsDsDepartment

        ' Declare
        Dim strSqlString As String
        ' Returns every row whose ID equals intID in the dataset's Department table. An unknown ID
        ' gives an empty table, not Nothing, so callers test the row count.
        Dim scmCommand As SqlCommand
        Dim sdaDataAdapter As SqlDataAdapter
        Dim dsDataSet As clsDsDepartment

        Try

            ' Create sql comand 
            strSqlString = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department] WHERE [ID] = @ID"

            ' The ID travels as the parameter @ID instead of being spliced into the text, so the
            ' SQL text is identical for every ID.
            scmCommand = New SqlCommand(strSqlString, scConnection)

            ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
            ' int; intID = 7 gives WHERE [ID] = 7 on the server.
            Try

                ' Set command timeout to 15 seconds
                scmCommand.CommandTimeout = 15

                ' Create parameters
                scmCommand.Parameters.AddWithValue("@ID", intID)

                ' Create DataAdapter
                sdaDataAdapter = New SqlDataAdapter(scmCommand)

                Try

                    ' Create DataSet
                    dsDataSet = New clsDsDepartment()

                    ' Fill DataSet
                    sdaDataAdapter.Fill(dsDataSet, "Department")

                Finally
                    If Not sdaDataAdapter Is Nothing Then DirectCast(sdaDataAdapter, IDisposable).Dispose()
                End Try

                ' The dataset is returned undisposed, because the caller reads from it after this
                ' method ends.
                Return dsDataSet

            Finally
                If Not scmCommand Is Nothing Then DirectCast(scmCommand, IDisposable).Dispose()
            End Try

        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            ' A failure here reaches the caller only in wrapped form, with the SqlException
            ' available as InnerException.
            Throw New ApplicationException("clsDbDepartment.GetRecord: Error retrieving data from table ""Department"": " & excError.Message, excError)
        End Try

    End Function

    ''' <summary>
    ''' Gets a multiple records
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="aspParams">Zero or more SQL parameters</param>
    ''' <returns>clsDsDepartment</returns>
    Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsDepartment

        ' Declare
        Dim lstSqlConditions As New List(Of String)
        ' Builds an equality filter from the parameters by using each name, minus its '@', as the
        ' column name. @Name = "Sales" with @HQID = 2 gives WHERE [Name] = @Name AND [HQID] =
        ' @HQID. With no parameters there is no WHERE, so every row is returned.
        Dim scParam As SqlParameter
        Dim strSqlString As String
        Dim scmCommand As SqlCommand
        Dim sdaDataAdapter As SqlDataAdapter
        Dim dsDataSet As clsDsDepartment

        ' The name check runs inside this Try, so its own ApplicationException is caught below and
        ' rethrown wrapped inside a second one.
        Try
            ' Create sql comand 
            strSqlString = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            ' Add arguments
            For Each scParam In aspParams
                ' Stops before any SQL is sent when a name lacks '@'. A Nothing element in
                ' aspParams fails on this line with NullReferenceException, which is wrapped the
                ' same way.
                If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                ' Trim("@"c) strips '@' from both ends, so "@code" yields "[code] = @code". The
                ' brackets let column names that are reserved words still parse.
                lstSqlConditions.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
            Next

            ' Add Conditions, if any
            If lstSqlConditions.Count > 0 Then strSqlString &= " WHERE " & Join(lstSqlConditions.ToArray, " AND ")

            ' Create Sql command
            scmCommand = New SqlCommand(strSqlString, scConnection)
            ' AddRange hands the caller's SqlParameter objects to this command. SqlClient lets a
            ' parameter belong to only one command's collection, so each call needs fresh
            ' parameter instances.
            Try

                ' Set command timeout to 15 seconds
                scmCommand.CommandTimeout = 15

                ' Add parameters
                scmCommand.Parameters.AddRange(aspParams)

                ' Create DataAdapter
                sdaDataAdapter = New SqlDataAdapter(scmCommand)

                Try

                    ' Create DataSet
                    dsDataSet = New clsDsDepartment()

                    ' Fill DataSet
                    sdaDataAdapter.Fill(dsDataSet, "Department")

                Finally
                    ' Runs even when Fill throws, before control moves on to the command's
                    ' Finally.
                    If Not sdaDataAdapter Is Nothing Then DirectCast(sdaDataAdapter, IDisposable).Dispose()
                End Try

                ' An empty dataset table, not Nothing, means that no row met every condition.
                Return dsDataSet

            Finally
                ' Disposing the command here still leaves the connection open or closed as Fill
                ' left it.
                If Not scmCommand Is Nothing Then DirectCast(scmCommand, IDisposable).Dispose()
            End Try

        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            ' A parameter whose name is not a Department column surfaces here as a wrapped
            ' SqlException.
            Throw New ApplicationException("clsDbDepartment.GetRecord: Error retrieving data from table ""Department"": " & excError.Message, excError)
        End Try

    End Function

    ''' <summary>
    ''' Gets multiple records using like condition
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="aspParams">Zero or more SQL parameters</param>
    ''' <returns>clsDsDepartment</returns>
    Friend Overloads Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsDepartment

        ' Declare
        Dim lstSqlConditions As New List(Of String)
        ' Works like the parameter overload of GetRecord, but string values become LIKE tests, so
        ' the caller supplies the wildcards. @Name = "Sal%" gives [Name] LIKE @Name and matches
        ' names starting with Sal, while @HQID = 3 gives [HQID] = @HQID.
        Dim scParam As SqlParameter
        Dim strSqlString As String
        Dim scmCommand As SqlCommand
        Dim sdaDataAdapter As SqlDataAdapter
        Dim dsDataSet As clsDsDepartment

        ' Building the conditions happens inside the Try, so a bad name is wrapped like a database
        ' error.
        Try
            ' Create sql comand 
            strSqlString = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            ' Add arguments
            For Each scParam In aspParams
                ' The same '@' rule as in GetRecord applies, because the name again supplies the
                ' column.
                If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                ' The choice rests on the .NET type of Value when the text is built. Nothing and
                ' DBNull.Value are not String, so they get '='. A string with no wildcard still
                ' uses LIKE.
                If TypeOf scParam.Value Is String Then
                    lstSqlConditions.Add("[" & scParam.ParameterName.Trim("@"c) & "] LIKE " & scParam.ParameterName)
                Else
                    ' Numbers, dates and other non-string values are compared for equality.
                    lstSqlConditions.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
                End If
            Next

            ' Add Conditions, if any
            If lstSqlConditions.Count > 0 Then strSqlString &= " WHERE " & Join(lstSqlConditions.ToArray, " AND ")

            ' Create Sql command
            scmCommand = New SqlCommand(strSqlString, scConnection)
            ' The parameters are attached only after the text is final; their names must match the
            ' placeholders written above.
            Try

                ' Set command timeout to 15 seconds
                scmCommand.CommandTimeout = 15

                ' Add parameters
                scmCommand.Parameters.AddRange(aspParams)

                ' Create DataAdapter
                sdaDataAdapter = New SqlDataAdapter(scmCommand)

                Try

                    ' Create DataSet
                    dsDataSet = New clsDsDepartment()

                    ' Fill DataSet
                    sdaDataAdapter.Fill(dsDataSet, "Department")

                Finally
                    If Not sdaDataAdapter Is Nothing Then DirectCast(sdaDataAdapter, IDisposable).Dispose()
                End Try

                ' Returns a new dataset on every call; no caching happens between calls.
                Return dsDataSet

            Finally
                If Not scmCommand Is Nothing Then DirectCast(scmCommand, IDisposable).Dispose()
            End Try

        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbDepartment.GetRecord: Error retrieving data from table ""Department"": " & excError.Message, excError)
        End Try

    End Function

    ''' <summary>
    ''' Gets a single row
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="stTransaction">SqlTransaction</param>
    ''' <returns>clsDrDepartment</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction) As clsDbDepartment.clsDrDepartment

        ' Declare
        Dim drDataRow As clsDrDepartment = Nothing
        ' Reads the whole table within stTransaction and returns only its first row, or Nothing
        ' when the table is empty. With no ORDER BY, the server decides which row comes first.
        Dim strSqlString As String
        Dim scmCommand As SqlCommand
        Dim sdaDataAdapter As SqlDataAdapter
        Dim dtDataTable As clsDtDepartment

        ' Nothing declared above is shared, so concurrent calls on separate connections do not
        ' interfere.
        Try

            ' Create sql comand 
            strSqlString = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            ' Passing stTransaction lets the read run on a connection with a pending transaction
            ' and see that transaction's uncommitted changes. Nothing is accepted when no
            ' transaction is open.
            scmCommand = New SqlCommand(strSqlString, scConnection, stTransaction)

            Try

                ' Set command timeout to 15 seconds
                scmCommand.CommandTimeout = 15

                ' Create DataAdapter
                sdaDataAdapter = New SqlDataAdapter(scmCommand)

                ' The table gets its own Try, nested inside the adapter's, so it is released even
                ' when Fill fails.
                Try

                    ' Create DataTable
                    dtDataTable = New clsDtDepartment()

                    ' Fill and the row pick share this Try, so the Finally below runs whichever of
                    ' them throws.
                    Try

                        ' Fill DataTable
                        sdaDataAdapter.Fill(dtDataTable)

                        ' Set DataRow
                        If dtDataTable.Rows.Count > 0 Then drDataRow = dtDataTable.Rows(0)

                    Finally
                        If Not dtDataTable Is Nothing Then DirectCast(dtDataTable, IDisposable).Dispose()
                    End Try

                Finally
                    ' The adapter goes after the table, reversing their creation order.
                    If Not sdaDataAdapter Is Nothing Then DirectCast(sdaDataAdapter, IDisposable).Dispose()
                End Try

            Finally
                If Not scmCommand Is Nothing Then DirectCast(scmCommand, IDisposable).Dispose()
            End Try

        Catch excError As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown as they are, as in the other methods.
            Throw
        Catch excError As Exception
            ' A lock timeout inside the caller's transaction also lands here after the 15-second
            ' command timeout.
            Throw New ApplicationException("clsDbDepartment.GetDataRow: Error retrieving data from table ""Department"": " & excError.Message, excError)
        End Try

        ' This line is reached only when nothing was thrown; drDataRow is still Nothing if Fill
        ' returned zero rows.
        Return drDataRow

    End Function

    ''' <summary>
    ''' Gets multiple rows using AND condition
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="stTransaction">SqlTransaction</param>
    ''' <param name="aspParams">Zero or more SQL parameters</param>
    ''' <returns>clsDrDepartment</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbDepartment.clsDrDepartment

        ' Declare
        Dim drDataRow As clsDrDepartment = Nothing
        ' Filters by equality with the same name-to-column rule as GetRecord, inside
        ' stTransaction, and returns the first matching row or Nothing. @ID = 4 returns the row
        ' with ID 4 if one exists.
        Dim lstSqlConditions As New List(Of String)
        Dim scParam As SqlParameter
        Dim strSqlString As String
        Dim scmCommand As SqlCommand
        Dim sdaDataAdapter As SqlDataAdapter
        Dim dtDataTable As clsDtDepartment

        ' Validation, text building and execution share one Try, so every failure is reported in a
        ' single form.
        Try

            ' Create sql comand 
            strSqlString = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            ' Add arguments
            For Each scParam In aspParams
                ' A name without '@' is refused before the command exists, so nothing runs inside
                ' the transaction.
                If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                ' Conditions are ANDed later, so every parameter narrows the result; no OR form is
                ' available.
                lstSqlConditions.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
            Next

            ' Add Conditions, if any
            If lstSqlConditions.Count > 0 Then strSqlString &= " WHERE " & Join(lstSqlConditions.ToArray, " AND ")

            ' Create Sql command
            scmCommand = New SqlCommand(strSqlString, scConnection, stTransaction)
            ' The caller's parameters are attached here; each SqlParameter may sit in only one
            ' command's collection.
            Try

                ' Set command timeout to 15 seconds
                scmCommand.CommandTimeout = 15

                ' Add parameters
                scmCommand.Parameters.AddRange(aspParams)

                ' Create DataAdapter
                sdaDataAdapter = New SqlDataAdapter(scmCommand)

                ' When several rows match, only the first is kept; the rest are read and then
                ' dropped.
                Try

                    ' Create DataTable
                    dtDataTable = New clsDtDepartment()

                    Try

                        ' Fill DataTable
                        sdaDataAdapter.Fill(dtDataTable)

                        ' Set DataRow
                        If dtDataTable.Rows.Count > 0 Then drDataRow = dtDataTable.Rows(0)

                    Finally
                        ' Runs after the first row is captured, so the capture always happens
                        ' before this cleanup.
                        If Not dtDataTable Is Nothing Then DirectCast(dtDataTable, IDisposable).Dispose()
                    End Try

                Finally
                    If Not sdaDataAdapter Is Nothing Then DirectCast(sdaDataAdapter, IDisposable).Dispose()
                End Try

            Finally
                If Not scmCommand Is Nothing Then DirectCast(scmCommand, IDisposable).Dispose()
            End Try

        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbDepartment.GetDataRow: Error retrieving data from table ""Department"": " & excError.Message, excError)
        End Try

        ' Zero matches give Nothing, which callers must check before reading columns.
        Return drDataRow

    End Function

    ''' <summary>
    ''' Gets multiple rows using like condition
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="stTransaction">SqlTransaction</param>
    ''' <param name="aspParams">Zero or more SQL parameters</param>
    ''' <returns>clsDrDepartment</returns>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbDepartment.clsDrDepartment

        ' Declare
        Dim drDataRow As clsDrDepartment = Nothing
        ' Combines the LIKE rule of GetRecordLike with the single-row, transaction-bound behaviour
        ' of GetDataRow. @code = "A%" returns the first row whose code starts with A, or Nothing.
        Dim lstSqlConditions As New List(Of String)
        Dim scParam As SqlParameter
        Dim strSqlString As String
        Dim scmCommand As SqlCommand
        Dim sdaDataAdapter As SqlDataAdapter
        Dim dtDataTable As clsDtDepartment

        ' The same Try covers the string-versus-other branching, so a Nothing parameter is wrapped
        ' too.
        Try

            ' Create sql comand 
            strSqlString = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            ' Add arguments
            For Each scParam In aspParams
                ' Names again become column names, so the leading '@' is required.
                If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                ' Only values that are already String at this moment get LIKE; a number held in a
                ' string-typed parameter also counts if its Value is a String.
                If TypeOf scParam.Value Is String Then
                    lstSqlConditions.Add("[" & scParam.ParameterName.Trim("@"c) & "] LIKE " & scParam.ParameterName)
                Else
                    ' Non-string values fall back to exact equality.
                    lstSqlConditions.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
                End If
            Next

            ' Add Conditions, if any
            If lstSqlConditions.Count > 0 Then strSqlString &= " WHERE " & Join(lstSqlConditions.ToArray, " AND ")

            ' Create Sql command
            scmCommand = New SqlCommand(strSqlString, scConnection, stTransaction)
            ' The final text is fixed before parameters are attached and the timeout is set.
            Try

                ' Set command timeout to 15 seconds
                scmCommand.CommandTimeout = 15

                ' Add parameters
                scmCommand.Parameters.AddRange(aspParams)

                ' Create DataAdapter
                sdaDataAdapter = New SqlDataAdapter(scmCommand)

                Try

                    ' Create DataTable
                    dtDataTable = New clsDtDepartment()

                    ' Rows(0) depends on the server's return order, because no ORDER BY is added
                    ' here.
                    Try

                        ' Fill DataTable
                        sdaDataAdapter.Fill(dtDataTable)

                        ' Set DataRow
                        If dtDataTable.Rows.Count > 0 Then drDataRow = dtDataTable.Rows(0)

                    Finally
                        If Not dtDataTable Is Nothing Then DirectCast(dtDataTable, IDisposable).Dispose()
                    End Try

                Finally
                    If Not sdaDataAdapter Is Nothing Then DirectCast(sdaDataAdapter, IDisposable).Dispose()
                End Try

            Finally
                If Not scmCommand Is Nothing Then DirectCast(scmCommand, IDisposable).Dispose()
            End Try

        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbDepartment.GetDataRow: Error retrieving data from table ""Department"": " & excError.Message, excError)
        End Try

        ' Returns Nothing when no row matched any of the ANDed conditions.
        Return drDataRow

    End Function

    ''' <summary>
    ''' Gets a single row
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="stTransaction">SqlTransaction</param>
    ''' <param name="intID">Department ID</param>
    ''' <returns>clsDrDepartment</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbDepartment.clsDrDepartment

        ' Declare
        Dim drDataRow As clsDrDepartment = Nothing
        ' The single-ID read bound to stTransaction; it returns the first row with that ID, or
        ' Nothing when none exists.
        Dim strSqlString As String
        Dim scmCommand As SqlCommand
        Dim sdaDataAdapter As SqlDataAdapter
        Dim dtDataTable As clsDtDepartment

        ' Wrapping here gives the same error form as the untransacted GetRecord.
        Try

            ' Create sql comand 
            strSqlString = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department] WHERE [ID] = @ID"

            ' The transaction is attached at construction, before the parameter is added.
            scmCommand = New SqlCommand(strSqlString, scConnection, stTransaction)

            ' @ID is added with AddWithValue, so the Integer argument fixes its SQL type as int.
            Try

                ' Set command timeout to 15 seconds
                scmCommand.CommandTimeout = 15

                ' Create parameters
                scmCommand.Parameters.AddWithValue("@ID", intID)

                ' Create DataAdapter
                sdaDataAdapter = New SqlDataAdapter(scmCommand)

                Try

                    ' Create DataTable
                    dtDataTable = New clsDtDepartment()

                    ' For intID = 12 with no matching row, Rows.Count is 0 and the method returns
                    ' Nothing.
                    Try

                        ' Fill DataTable
                        sdaDataAdapter.Fill(dtDataTable)

                        ' Set DataRow
                        If dtDataTable.Rows.Count > 0 Then drDataRow = dtDataTable.Rows(0)

                    Finally
                        If Not dtDataTable Is Nothing Then DirectCast(dtDataTable, IDisposable).Dispose()
                    End Try

                Finally
                    If Not sdaDataAdapter Is Nothing Then DirectCast(sdaDataAdapter, IDisposable).Dispose()
                End Try

            Finally
                If Not scmCommand Is Nothing Then DirectCast(scmCommand, IDisposable).Dispose()
            End Try

        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbDepartment.GetDataRow: Error retrieving data from table ""Department"": " & excError.Message, excError)
        End Try

        ' The result can be Nothing even without an exception.
        Return drDataRow

    End Function

    ''' <summary>
    ''' Gets multiple rows
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="stTransaction">SqlTransaction</param>
    ''' <returns>clsDtDepartment</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction) As clsDbDepartment.clsDtDepartment

        ' Declare
        Dim strSqlString As String
        ' Returns every Department row in a new clsDtDepartment within stTransaction. An empty
        ' table, not Nothing, means there are no rows.
        Dim scmCommand As SqlCommand
        Dim sdaDataAdapter As SqlDataAdapter
        Dim dtDataTable As clsDtDepartment

        ' Building the text cannot fail here, so in practice only Fill and the command raise
        ' errors.
        Try

            ' Create sql comand 
            strSqlString = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            ' The transaction is bound to the command, so all reads happen inside it.
            scmCommand = New SqlCommand(strSqlString, scConnection, stTransaction)

            Try

                ' Set command timeout to 15 seconds
                scmCommand.CommandTimeout = 15

                ' Create DataAdapter
                sdaDataAdapter = New SqlDataAdapter(scmCommand)

                ' The table is filled directly, with no dataset around it.
                Try

                    ' Create DataTable
                    dtDataTable = New clsDtDepartment()

                    ' Fill DataTable
                    sdaDataAdapter.Fill(dtDataTable)

                Finally
                    If Not sdaDataAdapter Is Nothing Then DirectCast(sdaDataAdapter, IDisposable).Dispose()
                End Try

                ' The table is not disposed, because ownership passes to the caller.
                Return dtDataTable

            Finally
                If Not scmCommand Is Nothing Then DirectCast(scmCommand, IDisposable).Dispose()
            End Try

        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            ' Wrapped in the same ApplicationException form as the other methods.
            Throw New ApplicationException("clsDbDepartment.GetDataTable: Error retrieving data from table ""Department"": " & excError.Message, excError)
        End Try

    End Function

    ''' <summary>
    ''' Gets multiple rows
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause</param>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="stTransaction">SqlTransaction</param>
    ''' <returns>clsDtDepartment</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbDepartment.clsDtDepartment

        ' Declare
        Dim strSqlString As String
        ' Returns all rows within stTransaction, sorted by strOrderBy, which goes after ORDER BY
        ' exactly as given. "[code], [Name]" sorts by code and then by name; an empty value makes
        ' the SELECT fail.
        Dim scmCommand As SqlCommand
        Dim sdaDataAdapter As SqlDataAdapter
        Dim dtDataTable As clsDtDepartment

        ' The sort text is joined inside the Try, so a bad clause is wrapped like any other error.
        Try

            ' Create sql comand 
            strSqlString = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department] ORDER BY " & strOrderBy

            ' No parameters are added, so strOrderBy must not contain placeholders.
            scmCommand = New SqlCommand(strSqlString, scConnection, stTransaction)

            Try

                ' Set command timeout to 15 seconds
                scmCommand.CommandTimeout = 15

                ' Create DataAdapter
                sdaDataAdapter = New SqlDataAdapter(scmCommand)

                Try

                    ' Create DataTable
                    dtDataTable = New clsDtDepartment()

                    ' Fill DataTable
                    sdaDataAdapter.Fill(dtDataTable)

                Finally
                    If Not sdaDataAdapter Is Nothing Then DirectCast(sdaDataAdapter, IDisposable).Dispose()
                End Try

                ' Rows keep the server's sorted order in the returned table.
                Return dtDataTable

            Finally
                If Not scmCommand Is Nothing Then DirectCast(scmCommand, IDisposable).Dispose()
            End Try

        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            ' A sort on an unknown column surfaces here as a wrapped SqlException.
            Throw New ApplicationException("clsDbDepartment.GetDataTable: Error retrieving data from table ""Department"": " & excError.Message, excError)
        End Try

    End Function

    ''' <summary>
    ''' Gets multiple rows using AND condition
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="stTransaction">SqlTransaction</param>
    ''' <param name="aspParams">Zero or more SQL parameters</param>
    ''' <returns>clsDtDepartment</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbDepartment.clsDtDepartment

        ' Declare
        Dim lstSqlConditions As New List(Of String)
        ' The table-returning form of the equality filter: every row matching all the parameters
        ' is returned within stTransaction, and passing no parameters returns the whole table.
        Dim scParam As SqlParameter
        Dim strSqlString As String
        Dim scmCommand As SqlCommand
        Dim sdaDataAdapter As SqlDataAdapter
        Dim dtDataTable As clsDtDepartment

        ' Failures in building the text and in running the query share this handler.
        Try
            ' Create sql comand 
            strSqlString = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            ' Add arguments
            For Each scParam In aspParams
                ' The name check guarantees that Trim below leaves a bare column name.
                If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                ' @HQID = 1 adds "[HQID] = @HQID"; two parameters with the same name would add the
                ' same condition twice.
                lstSqlConditions.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
            Next

            ' Add Conditions, if any
            If lstSqlConditions.Count > 0 Then strSqlString &= " WHERE " & Join(lstSqlConditions.ToArray, " AND ")

            ' Create Sql command
            scmCommand = New SqlCommand(strSqlString, scConnection, stTransaction)
            ' The timeout and parameters are set on the command before the adapter wraps it.
            Try

                ' Set command timeout to 15 seconds
                scmCommand.CommandTimeout = 15

                ' Add parameters
                scmCommand.Parameters.AddRange(aspParams)

                ' Create DataAdapter
                sdaDataAdapter = New SqlDataAdapter(scmCommand)

                Try

                    ' Create DataTable
                    dtDataTable = New clsDtDepartment()

                    ' Fill DataTable
                    sdaDataAdapter.Fill(dtDataTable)

                Finally
                    If Not sdaDataAdapter Is Nothing Then DirectCast(sdaDataAdapter, IDisposable).Dispose()
                End Try

                ' An empty result gives a table with zero rows, not Nothing.
                Return dtDataTable

            Finally
                If Not scmCommand Is Nothing Then DirectCast(scmCommand, IDisposable).Dispose()
            End Try

        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            ' A duplicate parameter name would be rejected by the server and wrapped here.
            Throw New ApplicationException("clsDbDepartment.GetDataTable: Error retrieving data from table ""Department"": " & excError.Message, excError)
        End Try

    End Function

    ''' <summary>
    ''' Gets multiple rows using AND condition
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause</param>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="stTransaction">SqlTransaction</param>
    ''' <param name="aspParams">Zero or more SQL parameters</param>
    ''' <returns>clsDtDepartment</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDbDepartment.clsDtDepartment

        ' Declare
        Dim lstSqlConditions As New List(Of String)
        ' Equality filter plus sort. ORDER BY comes after the optional WHERE, giving text such as
        ' "... WHERE [HQID] = @HQID ORDER BY [Name]". strOrderBy is needed even when no parameters
        ' are passed.
        Dim scParam As SqlParameter
        Dim strSqlString As String
        Dim scmCommand As SqlCommand
        Dim sdaDataAdapter As SqlDataAdapter
        Dim dtDataTable As clsDtDepartment

        ' Wrapping covers the whole build, including the sort text.
        Try
            ' Create sql comand 
            strSqlString = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            ' Add arguments
            For Each scParam In aspParams
                ' The '@' rule is the same as in every other parameter overload.
                If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                ' Each condition is an exact equality; use GetDataTableLike for pattern matching.
                lstSqlConditions.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
            Next

            ' Add Conditions, if any
            If lstSqlConditions.Count > 0 Then strSqlString &= " WHERE " & Join(lstSqlConditions.ToArray, " AND ")

            ' Add Sort
            strSqlString = strSqlString & " ORDER BY " & strOrderBy

            ' Create Sql command
            scmCommand = New SqlCommand(strSqlString, scConnection, stTransaction)
            ' The sort cannot be passed as a parameter, so it is already part of the text at this
            ' point.
            Try

                ' Set command timeout to 15 seconds
                scmCommand.CommandTimeout = 15

                ' Add parameters
                scmCommand.Parameters.AddRange(aspParams)

                ' Create DataAdapter
                sdaDataAdapter = New SqlDataAdapter(scmCommand)

                Try

                    ' Create DataTable
                    dtDataTable = New clsDtDepartment()

                    ' Fill DataTable
                    sdaDataAdapter.Fill(dtDataTable)

                Finally
                    If Not sdaDataAdapter Is Nothing Then DirectCast(sdaDataAdapter, IDisposable).Dispose()
                End Try

                ' The returned table reflects the requested order.
                Return dtDataTable

            Finally
                If Not scmCommand Is Nothing Then DirectCast(scmCommand, IDisposable).Dispose()
            End Try

        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            ' Failures are reported in the same wrapped form as the unsorted overload.
            Throw New ApplicationException("clsDbDepartment.GetDataTable: Error retrieving data from table ""Department"": " & excError.Message, excError)
        End Try

    End Function

    ''' <summary>
    ''' Gets multiple rows using like condition
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="stTransaction">SqlTransaction</param>
    ''' <param name="aspParams">Zero or more SQL parameters</param>
    ''' <returns>clsDtDepartment</returns>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbDepartment.clsDtDepartment

        ' Declare
        Dim lstSqlConditions As New List(Of String)
        ' Returns every row within stTransaction that meets all conditions, where string values
        ' use LIKE and others use '='. @Name = "%Dept%" with @HQID = 2 returns the rows of HQ 2
        ' whose Name contains Dept.
        Dim scParam As SqlParameter
        Dim strSqlString As String
        Dim scmCommand As SqlCommand
        Dim sdaDataAdapter As SqlDataAdapter
        Dim dtDataTable As clsDtDepartment

        ' Condition building and execution share this Try, as in the other overloads.
        Try
            ' Create sql comand 
            strSqlString = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            ' Add arguments
            For Each scParam In aspParams
                ' Names supply column names, so the '@' check still applies.
                If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                ' A string value gets LIKE, so the caller's % and _ act as wildcards.
                If TypeOf scParam.Value Is String Then
                    lstSqlConditions.Add("[" & scParam.ParameterName.Trim("@"c) & "] LIKE " & scParam.ParameterName)
                Else
                    ' DBNull and Nothing values get '=' because they are not String.
                    lstSqlConditions.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
                End If
            Next

            ' Add Conditions, if any
            If lstSqlConditions.Count > 0 Then strSqlString &= " WHERE " & Join(lstSqlConditions.ToArray, " AND ")

            ' Create Sql command
            scmCommand = New SqlCommand(strSqlString, scConnection, stTransaction)
            ' The parameters are attached after the text is final; placeholder names match the
            ' names used above.
            Try

                ' Set command timeout to 15 seconds
                scmCommand.CommandTimeout = 15

                ' Add parameters
                scmCommand.Parameters.AddRange(aspParams)

                ' Create DataAdapter
                sdaDataAdapter = New SqlDataAdapter(scmCommand)

                Try

                    ' Create DataTable
                    dtDataTable = New clsDtDepartment()

                    ' Fill DataTable
                    sdaDataAdapter.Fill(dtDataTable)

                Finally
                    If Not sdaDataAdapter Is Nothing Then DirectCast(sdaDataAdapter, IDisposable).Dispose()
                End Try

                ' A pattern that matches nothing gives an empty table, not Nothing.
                Return dtDataTable

            Finally
                If Not scmCommand Is Nothing Then DirectCast(scmCommand, IDisposable).Dispose()
            End Try

        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            ' Errors are wrapped like those of the other table readers.
            Throw New ApplicationException("clsDbDepartment.GetDataTable: Error retrieving data from table ""Department"": " & excError.Message, excError)
        End Try

    End Function

End Class
#End Region
