Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbVoucherEntry

#Region " Data Access Methods "

    'This method returns a single row from a database table
    Friend Shared Function GetDataRow() As clsDrVoucherEntry

        ' Returns the first row of the whole table with no filter, or Nothing when the table is
        ' empty. SQL Server does not define which row comes first without ORDER BY.
        Dim dr As clsDrVoucherEntry = Nothing
        Const sSQL As String = _
            "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[VoucherID], " & _
                "[TransactionEntryID], " & _
                "[TenderEntryID], " & _
                "[Date], " & _
                "[Amount], " & _
                "[DBTimeStamp], " & _
                "[TransactionNumber], " & _
                "[voucheronlineID] " & _
            "FROM " & _
                "[VoucherEntry]"

        Try
            'Create a new SqlConnection object using the connection string in Settings
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                'Open the connection
                cn.Open()
                'Create a new SqlCommand objects using the SQL code at the top and the connection above
                Using cmd As New SqlCommand(sSQL, cn)
                    'Set the timeout
                    cmd.CommandTimeout = 15

                    'Create a new DataAdapters
                    Using da As New SqlDataAdapter(cmd)

                        'Create a new DataTable
                        Using dt As New clsDtVoucherEntry

                            'Populate the DataTable
                            da.Fill(dt)

                            'ONLY IF this method returns a single row, get the row 
                            If dt.Rows.Count > 0 Then
                                ' DirectCast relies on clsDtVoucherEntry producing
                                ' clsDrVoucherEntry rows. Otherwise it throws, and that is
                                ' reported below as a retrieval error.
                                dr = DirectCast(dt.Rows(0), clsDrVoucherEntry)
                            End If

                        End Using     'Dispose DataTable
                    End Using     'Dispose DataAdapter
                End Using     'Dispose Command
                ' End Using also closes the connection, including when an exception leaves the
                ' block, so this line only matters on the normal path.
                cn.Close()
            End Using

        Catch ex1 As Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort is not wrapped as a data error. This clause
            ' must stay ahead of the general Exception clause, because Catch clauses are tested in
            ' order.
            Throw
        Catch ex2 As Exception
            ' Any failure (opening the connection, the 15-second timeout, bad SQL text, the cast)
            ' becomes an ApplicationException naming the method and table. The original is kept as
            ' InnerException and its message is appended, so callers never see a SqlException
            ' directly.
            Throw New ApplicationException("clsDbVoucherEntry.GetDataRow: " _
                & "Error retrieving data from table ""VoucherEntry"": " & ex2.Message, ex2)
        End Try
        Return dr

    End Function


    'This method returns a single row of data from a database by Parameters
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrVoucherEntry

        ' Returns the first row where every parameter matches its column exactly, or Nothing when
        ' no row matches.
        Dim dr As clsDrVoucherEntry = Nothing

        Try
            'Create a list of filter clauses to add to the SQL. 
            Dim aWhere As New List(Of String)
            'Prepare the SQL SELECT command, with placeholders for the filters defined above.
            Dim strSel As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] FROM [VoucherEntry]"

            'Loop through the aspParams parameter array.
            For Each sp As SqlParameter In aspParams

                'Add a filter condition to the list for each parameter
                If Not sp.ParameterName.StartsWith("@") Then
                    ' Checked before any WHERE text is built, because the parameter name is reused
                    ' as the placeholder. A name without '@' would not be a placeholder. This
                    ' exception is also caught below and rewrapped with the retrieval message.
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " _
                        & "Parameter: " & sp.ParameterName)
                End If
                ' The column name comes from the parameter name with '@' stripped: "@StoreID"
                ' gives "[StoreID] = @StoreID". Trim removes every leading and trailing '@', and
                ' the result must name a VoucherEntry column exactly.
                aWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                    & "] = " & sp.ParameterName)
            Next

            'If any filter conditions are added, construct and append
            'the WHERE clause to the select statement.
            If aWhere.Count > 0 Then
                ' Filters are joined with AND, so every parameter must match. "@StoreID" and
                ' "@VoucherID" give " WHERE [StoreID] = @StoreID AND [VoucherID] = @VoucherID".
                ' With no parameters there is no WHERE, and the whole table is read.
                strSel &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            'Create a connection to the RMS database.
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                'Open the connection to the database.
                cn.Open()

                'Initialize the SqlCommand object
                Using cmd As New SqlCommand(strSel, cn)
                    ' The timeout is in seconds. A query running longer raises an error that is
                    ' caught and wrapped below.
                    cmd.CommandTimeout = 15

                    ' Binds the caller's own parameter objects, whose names match the placeholders
                    ' built above. An SqlParameter can belong to only one command's collection, so
                    ' each call needs its own parameter objects. Passing the same name twice
                    ' builds two clauses and fails on the server as a duplicate declaration.
                    cmd.Parameters.AddRange(aspParams)

                    'Create a new data adapter with the SqlCommand object.
                    Using da As New SqlDataAdapter(cmd)

                        'Create a new DataTable object with the data adapter.
                        Using dt As New clsDtVoucherEntry

                            'Fill the data table.
                            da.Fill(dt)

                            If dt.Rows.Count > 0 Then
                                ' Only the first row is kept. Without ORDER BY, SQL Server does
                                ' not define which row that is, so the parameters should narrow
                                ' the result to one row.
                                dr = DirectCast(dt.Rows(0), clsDrVoucherEntry)
                            End If
                        End Using         'Dispose the DataTable.
                    End Using             'Dispose the SqlDataAdapter.
                End Using                 'Dispose the SqlCommand.
                cn.Close()                'Close the connection to the database.
            End Using                     'Dispose DB connection
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex2 As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataRow: " _
                & "Error retrieving data from table ""VoucherEntry"": " & ex2.Message, ex2)
        End Try
        Return dr
    End Function


    'This method returns a single row of data from a database by Parameters
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrVoucherEntry

        ' Same as the filtered GetDataRow, except that string values are pattern-matched. Returns
        ' the first match or Nothing.
        Dim dr As clsDrVoucherEntry = Nothing

        Try
            'Set a list of filter clauses to add to the SQL. 
            Dim aWhere As New List(Of String)
            Dim strSel As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] FROM [VoucherEntry]"


            'Loop through the aspParams parameter array.
            For Each sp As SqlParameter In aspParams

                'Add a filter condition to the list for each parameter
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " _
                        & "Parameter: " & sp.ParameterName)
                End If

                ' String values are compared with LIKE and others with "=". The caller supplies
                ' the wildcards: "@TransactionNumber" = "12%" gives "[TransactionNumber] LIKE
                ' @TransactionNumber". A string without % or _ behaves like equality. Nothing and
                ' DBNull are not String, so they get "=".
                If TypeOf (sp.Value) Is String Then
                    aWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                        & _
                        "] LIKE " & sp.ParameterName)
                Else
                    aWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                                        & _
                                        "] = " & sp.ParameterName)
                End If

            Next
            'If any filter conditions are added, construct and append
            'the WHERE clause to the select statement.
            If aWhere.Count > 0 Then
                strSel &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            'Create a connection to the RMS database.
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                'Open the connection to the database.
                cn.Open()

                'Initialize the SqlCommand object
                Using cmd As New SqlCommand(strSel, cn)
                    cmd.CommandTimeout = 15

                    cmd.Parameters.AddRange(aspParams)

                    'Create a new data adapter with the SqlCommand object.
                    Using da As New SqlDataAdapter(cmd)

                        'Create a new DataTable object with the data adapter.
                        Using dt As New clsDtVoucherEntry

                            'Fill the data table.
                            da.Fill(dt)

                            If dt.Rows.Count > 0 Then
                                dr = DirectCast(dt.Rows(0), clsDrVoucherEntry)
                            End If
                        End Using         'Dispose the DataTable.
                    End Using             'Dispose the SqlDataAdapter.
                End Using                 'Dispose the SqlCommand.
                cn.Close()                'Close the connection to the database.
            End Using                     'Dispose DB connection
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex2 As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataRow: " _
                & "Error retrieving data from table ""VoucherEntry"": " & ex2.Message, ex2)
        End Try
        Return dr
    End Function


    'This next method selects a single row from the database. The field used
    'to define the row(s) to be returned is defined as a parameter.
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrVoucherEntry
        ' Looks up one row by ID and returns Nothing when no row has that ID.
        Dim dr As clsDrVoucherEntry = Nothing
        'Note that the comparison field can be adjusted in the WHERE 
        'clause as needed (i.e. some other basis for the row 
        'selection).
        Const sSQL As String = _
               "SELECT " & _
                   "[ID], " & _
                   "[StoreID], " & _
                   "[VoucherID], " & _
                   "[TransactionEntryID], " & _
                   "[TenderEntryID], " & _
                   "[Date], " & _
                   "[Amount], " & _
                   "[DBTimeStamp], " & _
                   "[TransactionNumber], " & _
                   "[voucheronlineID] " & _
               "FROM " & _
                   "[VoucherEntry] " & _
               "WHERE " & _
                   "[ID] = @ID"

        Try
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sSQL, cn)
                    cmd.CommandTimeout = 15
                    'This method uses a Command parameter
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        Using dt As New clsDtVoucherEntry
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                dr = DirectCast(dt.Rows(0), clsDrVoucherEntry)
                            End If
                        End Using     'Dispose DataTable
                    End Using     'Dispose DataAdapter
                End Using     'Dispose Command
                cn.Close()
            End Using
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex2 As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataRow: " _
                & "Error retrieving data from table ""VoucherEntry"": " & ex2.Message, ex2)
        End Try
        Return dr

    End Function


    'This next method fills a data table with all rows of the table
    Friend Shared Function GetDataTable() As clsDtVoucherEntry

        ' Returns every row. The result is an empty table, not Nothing, when there are none. dt is
        ' assigned only inside Try and every failure path throws, so Return is reached only after
        ' Fill succeeded.
        Dim dt As clsDtVoucherEntry
        Const sSQL As String = _
            "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[VoucherID], " & _
                "[TransactionEntryID], " & _
                "[TenderEntryID], " & _
                "[Date], " & _
                "[Amount], " & _
                "[DBTimeStamp], " & _
                "[TransactionNumber], " & _
                "[voucheronlineID] " & _
            "FROM " & _
                "[VoucherEntry]"

        Try
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sSQL, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtVoucherEntry
                        da.Fill(dt)
                    End Using     'Dispose DataAdapter
                End Using     'Dispose Command
                cn.Close()
            End Using
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex2 As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: " _
                & "Error retrieving data from table ""VoucherEntry"": " & ex2.Message, ex2)
        End Try
        Return dt

    End Function


    'This next method fills a data table with all rows of the table (sorted)
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String) As clsDtVoucherEntry

        ' Returns every row, sorted by strOrderBy.
        Dim dt As clsDtVoucherEntry
        Const strSelectCols As String = _
            "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[VoucherID], " & _
                "[TransactionEntryID], " & _
                "[TenderEntryID], " & _
                "[Date], " & _
                "[Amount], " & _
                "[DBTimeStamp], " & _
                "[TransactionNumber], " & _
                "[voucheronlineID] " & _
            "FROM " & _
                "[VoucherEntry]"
        Const strOrderByClause As String = " ORDER BY "

        Try
            ' strOrderBy goes into the SQL text verbatim, not as a parameter, so it must be a
            ' valid ORDER BY list such as "[Date] DESC, [ID]". An empty string leaves a bare "
            ' ORDER BY ", which the server rejects and which surfaces as an ApplicationException.
            Dim sSQL As String = strSelectCols & strOrderByClause & strOrderBy

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sSQL, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtVoucherEntry
                        da.Fill(dt)
                    End Using     'Dispose DataAdapter
                End Using     'Dispose Command
                cn.Close()
            End Using
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex2 As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: " _
                & "Error retrieving data from table ""VoucherEntry"": " & ex2.Message, ex2)
        End Try
        Return dt

    End Function


    'This next method fills a data table with specific rows of the table.
    'The records are defined by parameters.
    Friend Shared Function GetDataTable( _
            ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucherEntry

        ' Returns all rows where every parameter matches its column exactly. The result is an
        ' empty table when none match, or the whole table when no parameters are given.
        Dim dt As clsDtVoucherEntry
        'Name(s) of fields in the Where statement will be added below.
        Const strSelectCols As String = _
            "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[VoucherID], " & _
                "[TransactionEntryID], " & _
                "[TenderEntryID], " & _
                "[Date], " & _
                "[Amount], " & _
                "[DBTimeStamp], " & _
                "[TransactionNumber], " & _
                "[voucheronlineID] " & _
            "FROM " & _
                "[VoucherEntry]"

        Try
            'Create a list of filter clauses to add to the SQL. 
            Dim aWhere As New List(Of String)

            'Loop through the aspParams parameter array
            For Each sp As SqlParameter In aspParams

                'Add a filter condition to the list for each parameter
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " _
                        & "Parameter: " & sp.ParameterName)
                End If
                ' As in GetDataRow, the parameter name minus '@' must be a VoucherEntry column,
                ' and each name may appear only once.
                aWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                    & "] = " & sp.ParameterName)
            Next

            'If any filter conditions are added, construct and append
            'the WHERE clause to the select statement
            Dim sSQL As String = strSelectCols
            If aWhere.Count > 0 Then
                sSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cmd As New SqlCommand(sSQL, cn)
                    cmd.CommandTimeout = 15
                    'This method uses a Command parameters
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtVoucherEntry
                        da.Fill(dt)
                    End Using     'Dispose DataAdapter
                End Using     'Dispose Command
                cn.Close()

            End Using
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex2 As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: " _
                & "Error retrieving data from table ""VoucherEntry"": " & ex2.Message, ex2)
        End Try
        Return dt

    End Function


    'This next method fills a data table with specific rows of the table.
    'The records are defined by parameters.
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucherEntry

        ' Equality filters as in GetDataTable, then sorted by strOrderBy.
        Dim dt As clsDtVoucherEntry
        'Name(s) of fields in the Where statement will be added below.
        Const strSelectCols As String = _
            "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[VoucherID], " & _
                "[TransactionEntryID], " & _
                "[TenderEntryID], " & _
                "[Date], " & _
                "[Amount], " & _
                "[DBTimeStamp], " & _
                "[TransactionNumber], " & _
                "[voucheronlineID] " & _
            "FROM " & _
                "[VoucherEntry]"

        Try
            'Create a list of filter clauses to add to the SQL. 
            Dim aWhere As New List(Of String)

            'Loop through the aspParams parameter array
            For Each sp As SqlParameter In aspParams

                'Add a filter condition to the list for each parameter
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " _
                        & "Parameter: " & sp.ParameterName)
                End If
                aWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                    & "] = " & sp.ParameterName)
            Next

            'If any filter conditions are added, construct and append
            'the WHERE clause to the select statement
            Dim sSQL As String = strSelectCols
            If aWhere.Count > 0 Then
                sSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            ' ORDER BY must follow WHERE in SQL, so it is appended last. strOrderBy is inserted
            ' verbatim, with the same rules as in the unfiltered sort.
            sSQL &= " ORDER BY " & strOrderBy

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cmd As New SqlCommand(sSQL, cn)
                    cmd.CommandTimeout = 15
                    'This method uses a Command parameters
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtVoucherEntry
                        da.Fill(dt)
                    End Using     'Dispose DataAdapter
                End Using     'Dispose Command
                cn.Close()

            End Using
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex2 As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: " _
                & "Error retrieving data from table ""VoucherEntry"": " & ex2.Message, ex2)
        End Try
        Return dt

    End Function


    'This next method fills a data table with specific rows of the table.
    'The records are defined by parameters.
    Friend Shared Function GetDataTableLike( _
             ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucherEntry

        ' String parameters use LIKE and all others use "=". The filters are joined with AND, and
        ' the result is an empty table when nothing matches.
        Dim dt As clsDtVoucherEntry
        'Name(s) of fields in the Where statement will be added below.
        Const strSelectCols As String = _
            "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[VoucherID], " & _
                "[TransactionEntryID], " & _
                "[TenderEntryID], " & _
                "[Date], " & _
                "[Amount], " & _
                "[DBTimeStamp], " & _
                "[TransactionNumber], " & _
                "[voucheronlineID] " & _
            "FROM " & _
                "[VoucherEntry]"

        Try
            'Create a list of filter clauses to add to the SQL. 
            Dim aWhere As New List(Of String)

            'Loop through the aspParams parameter array
            For Each sp As SqlParameter In aspParams

                'Add a filter condition to the list for each parameter
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " _
                        & "Parameter: " & sp.ParameterName)
                End If

                ' The choice between LIKE and "=" depends on the runtime type of Value, not on the
                ' column. A numeric value passed as a string therefore gets LIKE.
                If TypeOf (sp.Value) Is String Then
                    aWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                        & _
                        "] LIKE " & sp.ParameterName)
                Else
                    aWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                                        & _
                                        "] = " & sp.ParameterName)
                End If
            Next

            'If any filter conditions are added, construct and append
            'the WHERE clause to the select statement
            Dim sSQL As String = strSelectCols
            If aWhere.Count > 0 Then
                sSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cmd As New SqlCommand(sSQL, cn)
                    cmd.CommandTimeout = 15
                    'This method uses a Command parameters
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtVoucherEntry
                        da.Fill(dt)
                    End Using     'Dispose DataAdapter
                End Using     'Dispose Command
                cn.Close()

            End Using
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex2 As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: " _
                & "Error retrieving data from table ""VoucherEntry"": " & ex2.Message, ex2)
        End Try
        Return dt

    End Function


    'This next method fills a data table with specific rows of the table.
    'The records are defined by parameters.
    Friend Shared Function GetDataTableLikeSort( _
            ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucherEntry

        ' LIKE filtering as in GetDataTableLike, then sorted by strOrderBy, which is inserted
        ' verbatim.
        Dim dt As clsDtVoucherEntry
        'Name(s) of fields in the Where statement will be added below.
        Const strSelectCols As String = _
            "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[VoucherID], " & _
                "[TransactionEntryID], " & _
                "[TenderEntryID], " & _
                "[Date], " & _
                "[Amount], " & _
                "[DBTimeStamp], " & _
                "[TransactionNumber], " & _
                "[voucheronlineID] " & _
            "FROM " & _
                "[VoucherEntry]"

        Try
            'Create a list of filter clauses to add to the SQL. 
            Dim aWhere As New List(Of String)

            'Loop through the aspParams parameter array
            For Each sp As SqlParameter In aspParams

                'Add a filter condition to the list for each parameter
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " _
                        & "Parameter: " & sp.ParameterName)
                End If

                ' Same LIKE-or-equality choice as in GetDataTableLike. Wildcards come only from
                ' the caller's value.
                If TypeOf (sp.Value) Is String Then
                    aWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                        & _
                        "] LIKE " & sp.ParameterName)
                Else
                    aWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                                        & _
                                        "] = " & sp.ParameterName)
                End If
            Next

            'If any filter conditions are added, construct and append
            'the WHERE clause to the select statement
            Dim sSQL As String = strSelectCols
            If aWhere.Count > 0 Then
                sSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")
            End If

            ' Appended after the WHERE clause, as SQL requires. An empty strOrderBy makes the
            ' statement invalid.
            sSQL &= " ORDER BY " & strOrderBy

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cmd As New SqlCommand(sSQL, cn)
                    cmd.CommandTimeout = 15
                    'This method uses a Command parameters
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtVoucherEntry
                        da.Fill(dt)
                    End Using     'Dispose DataAdapter
                End Using     'Dispose Command
                cn.Close()

            End Using
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex2 As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: " _
                & "Error retrieving data from table ""VoucherEntry"": " & ex2.Message, ex2)
        End Try
        Return dt

    End Function


    'This next method selects a single row from the database. The field used
    'to define the row(s) to be returned is defined as a parameter.
    Friend Shared Function GetDataTable( _
            ByVal intID As Integer) As clsDtVoucherEntry

        ' The same ID lookup as GetDataRow(intID), but it returns a table, which is empty when the
        ' ID is absent.
        Dim dt As clsDtVoucherEntry
        Const sSQL As String = _
            "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[VoucherID], " & _
                "[TransactionEntryID], " & _
                "[TenderEntryID], " & _
                "[Date], " & _
                "[Amount], " & _
                "[DBTimeStamp], " & _
                "[TransactionNumber], " & _
                "[voucheronlineID] " & _
            "FROM " & _
                "[VoucherEntry] " & _
            "WHERE " & _
                "[ID] = @ID"

        Try

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sSQL, cn)
                    cmd.CommandTimeout = 15
                    'This method uses a Command parameter
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtVoucherEntry
                        da.Fill(dt)
                    End Using     'Dispose DataAdapter
                End Using     'Dispose Command
                cn.Close()

            End Using
        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex2 As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: " _
                & "Error retrieving data from table ""VoucherEntry"": " & ex2.Message, ex2)
        End Try
        Return dt

    End Function

#End Region      'Data Access Methods 

End Class
