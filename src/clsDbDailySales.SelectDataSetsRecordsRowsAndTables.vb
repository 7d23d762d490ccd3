Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbDailySales

#Region "Methods - Get Record Set"

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets Data Set of All Records matching the parameter criteria. 
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsDailySales

        'Init return data set
        Dim dsDailySales As clsDsDailySales

        ' Each parameter both names a column and supplies its value. For example, "@StoreID" with
        ' value 3 filters on [StoreID] = @StoreID, and "@Type" with value "S%" filters on [Type]
        ' LIKE @Type. Several parameters are joined with AND, and passing none returns every row.
        Try

            'Init filter column list
            Dim alFilterColumns As New List(Of String)

            'Init SQL Select string
            Dim strSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            For Each spThisParam In aspParams

                'Validate param name
                If spThisParam.ParameterName.StartsWith("@") = False Then
                    ' This is thrown inside the Try, so the caller receives it wrapped in the
                    ' outer ApplicationException, with this one as its InnerException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
                End If

                'Add param to filter column list
                If TypeOf spThisParam.Value Is String Then
                    ' Only String values get LIKE, so % and _ in them act as wildcards, and a
                    ' value without them still matches exactly. Trim strips '@' from both ends of
                    ' the name and the rest goes into the SQL text between brackets, while the
                    ' value travels only as a parameter.
                    alFilterColumns.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] LIKE " & spThisParam.ParameterName)
                Else
                    ' Any value that is not a String is compared with =.
                    alFilterColumns.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] = " & spThisParam.ParameterName)
                End If

            Next

            'Add WHERE clause to SQL Select string
            If alFilterColumns.Count > 0 Then
                ' With the two filters above this appends " WHERE [StoreID] = @StoreID AND [Type]
                ' LIKE @Type".
                strSQL &= " WHERE " & Join(alFilterColumns.ToArray, " AND ")
            End If

            ' This command carries no transaction and times out after 15 seconds instead of the
            ' SqlCommand default of 30. Fill opens a closed connection and closes it again
            ' afterwards, and leaves an already open one open.
            Using scCommand As New SqlCommand(strSQL, scConnection)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add params to command
                scCommand.Parameters.AddRange(aspParams)

                ' AddRange has attached the caller's parameter objects to this command. A
                ' SqlParameter belongs to one collection at a time, so each call needs its own
                ' parameter objects.
                Using daAdapter As New SqlDataAdapter(scCommand)

                    'Fill Data Set
                    dsDailySales = New clsDsDailySales
                    ' The rows go into the set's table named "DailySales", and if no table of that
                    ' name existed Fill would add a plain one. No matches leave that table empty,
                    ' but the set itself is not Nothing.
                    daAdapter.Fill(dsDailySales, "DailySales")

                End Using

            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' This rethrows as is, so a thread abort reaches the caller as itself rather than as
            ' an ApplicationException.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException. Every failure leaves through here,
            ' so the Return below runs only after Fill has succeeded.
            Throw New ApplicationException("clsDbDailySales.GetDataSet: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

        'Return the Data Set
        Return dsDailySales
    End Function

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets Data Set of All Records matching the parameter criteria, sorted as specified. 
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsDailySales

        'Init return data set
        Dim dsDailySales As clsDsDailySales

        ' Filtering works as in GetDataSetLike, with strOrderBy appended after any WHERE clause.
        Try

            'Validate sort expression
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                ' The pattern admits only letters, digits, underscores, brackets, whitespace,
                ' commas and dots. So "[Date] DESC, [ID]" passes, but text holding a quote,
                ' semicolon, hyphen or parenthesis is rejected before any SQL is built. This is
                ' thrown inside the Try, so it reaches the caller wrapped by the Catch below.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            'Init filter column list
            Dim alFilterColumns As New List(Of String)

            'Init SQL Select string
            Dim strSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            For Each spThisParam In aspParams

                'Validate param name
                If spThisParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
                End If

                'Add param to filter column list
                If TypeOf spThisParam.Value Is String Then
                    ' Strings get LIKE and other values get =, the same rule as in GetDataSetLike.
                    alFilterColumns.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] LIKE " & spThisParam.ParameterName)
                Else
                    alFilterColumns.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] = " & spThisParam.ParameterName)
                End If

            Next

            'Add WHERE clause to SQL Select string
            If alFilterColumns.Count > 0 Then
                ' ORDER BY is only valid after the WHERE clause, so the sort text is appended
                ' after this step.
                strSQL &= " WHERE " & Join(alFilterColumns.ToArray, " AND ")
            End If

            'Add SORT to SQL Select string
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add params to command
                scCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(scCommand)

                    'Fill Data Set
                    dsDailySales = New clsDsDailySales
                    daAdapter.Fill(dsDailySales, "DailySales")

                End Using

            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataSet: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

        'Return the Data Set
        Return dsDailySales
    End Function

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets the Record for provided primary key as typed data set. 
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsDailySales

        'Init return data set
        Dim dsDailySales As clsDsDailySales

        ' Only @ID is bound, and AddWithValue types it as Int from the Integer argument. An ID
        ' with no row gives a set whose DailySales table is empty.
        Try

            'Init SQL Select string
            Dim strSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSQL, scConnection)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add params to command
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlDataAdapter(scCommand)

                    'Fill Data Set
                    dsDailySales = New clsDsDailySales
                    daAdapter.Fill(dsDailySales, "DailySales")

                End Using

            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataSet: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

        'Return the Data Set
        Return dsDailySales
    End Function

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets the Record for provided primary key as typed data set, sorted as specified. 
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsDailySales

        'Init return data set
        Dim dsDailySales As clsDsDailySales

        ' The sort text is appended to the end of strSQL because ORDER BY has to follow WHERE [ID]
        ' = @ID.
        Try

            'Validate sort expression
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                ' This uses the same pattern and wrapping as GetDataSetLikeSort.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            'Init SQL Select string
            Dim strSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add params to command
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlDataAdapter(scCommand)

                    'Fill Data Set
                    dsDailySales = New clsDsDailySales
                    daAdapter.Fill(dsDailySales, "DailySales")

                End Using

            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataSet: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

        'Return the Data Set
        Return dsDailySales
    End Function

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets the Record for provided primary key as typed data set. 
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsDailySales

        'Init return data set
        Dim dsDailySales As clsDsDailySales

        ' It runs the same query and returns the same result as GetDataSet(scConnection, intID),
        ' and only the method name in the error message differs.
        Try

            'Init SQL Select string
            Dim strSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSQL, scConnection)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add params to command
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlDataAdapter(scCommand)

                    'Fill Data Set
                    dsDailySales = New clsDsDailySales
                    daAdapter.Fill(dsDailySales, "DailySales")

                End Using

            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetRecord: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

        'Return the Data Set
        Return dsDailySales
    End Function

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets Data Set of Records matching a parameter list. 
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsDailySales

        'Init return data set
        Dim dsDailySales As clsDsDailySales

        ' Unlike the Like methods, every parameter here is compared with =, strings included, so %
        ' and _ in a value are matched literally.
        Try

            'Init filter column list
            Dim alFilterColumns As New List(Of String)

            'Init SQL Select string
            Dim strSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            For Each spThisParam In aspParams

                'Validate param name
                If spThisParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
                End If

                'Add param to filter column list
                alFilterColumns.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] = " & spThisParam.ParameterName)

            Next

            'Add WHERE clause to SQL Select string
            If alFilterColumns.Count > 0 Then
                strSQL &= " WHERE " & Join(alFilterColumns.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add params to command
                scCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(scCommand)

                    'Fill Data Set
                    dsDailySales = New clsDsDailySales
                    daAdapter.Fill(dsDailySales, "DailySales")

                End Using

            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetRecord: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

        'Return the Data Set
        Return dsDailySales
    End Function

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets Data Set of Records matching a parameter list. 
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsDailySales

        'Init return data set
        Dim dsDailySales As clsDsDailySales

        ' Strings get LIKE and other values get =, as in GetDataSetLike, and no parameters returns
        ' every row.
        Try

            'Init filter column list
            Dim alFilterColumns As New List(Of String)

            'Init SQL Select string
            Dim strSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            For Each spThisParam In aspParams

                'Validate param name
                If spThisParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
                End If

                'Add param to filter column list
                If TypeOf spThisParam.Value Is String Then
                    alFilterColumns.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] LIKE " & spThisParam.ParameterName)
                Else
                    alFilterColumns.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] = " & spThisParam.ParameterName)
                End If

            Next

            'Add WHERE clause to SQL Select string
            If alFilterColumns.Count > 0 Then
                strSQL &= " WHERE " & Join(alFilterColumns.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add params to command
                scCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(scCommand)

                    'Fill Data Set
                    dsDailySales = New clsDsDailySales
                    daAdapter.Fill(dsDailySales, "DailySales")

                End Using

            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetRecord: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

        'Return the Data Set
        Return dsDailySales
    End Function

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Get current Data Row. 
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbDailySales.clsDrDailySales

        'Init return value
        Dim drDailySales As clsDbDailySales.clsDrDailySales = Nothing

        ' The command joins stTransaction, which SqlCommand requires when the connection has a
        ' local transaction pending. With a transaction the connection is already open, and Fill
        ' leaves it that way.
        Try

            'Init SQL Select string
            Dim strSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Set command timeout
                scCommand.CommandTimeout = 15

                Using daAdapter As New SqlDataAdapter(scCommand)

                    'Fill Data Set
                    Using dtDailySales As New clsDbDailySales.clsDtDailySales
                        ' There is no ORDER BY, so when several rows come back the one taken as
                        ' current is whichever the server returned first.
                        daAdapter.Fill(dtDailySales)

                        'Get current row (if any)
                        If dtDailySales.Rows.Count > 0 Then
                            ' DirectCast relies on the typed table having built clsDrDailySales
                            ' rows, and it throws rather than returning Nothing if it did not. The
                            ' method returns Nothing only when no row came back.
                            drDailySales = DirectCast(dtDailySales.Rows(0), clsDbDailySales.clsDrDailySales)
                        End If

                    End Using

                End Using

            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataRow: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

        'Return the current Data Row
        Return drDailySales
    End Function

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Get current Data Row for specified Parameters. 
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDbDailySales.clsDrDailySales

        'Init return value
        Dim drDailySales As clsDbDailySales.clsDrDailySales = Nothing

        ' Every parameter is compared with =, as in GetRecord, inside the caller's transaction,
        ' and only the first row returned is kept.
        Try

            'Init filter column list
            Dim alFilterColumns As New List(Of String)

            'Init SQL Select string
            Dim strSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            For Each spThisParam In aspParams

                'Validate param name
                If spThisParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
                End If

                'Add param to filter column list
                alFilterColumns.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] = " & spThisParam.ParameterName)

            Next

            'Add WHERE clause to SQL Select string
            If alFilterColumns.Count > 0 Then
                strSQL &= " WHERE " & Join(alFilterColumns.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add params to command
                scCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(scCommand)

                    'Fill Data Set
                    Using dtDailySales As New clsDbDailySales.clsDtDailySales
                        daAdapter.Fill(dtDailySales)

                        'Get current row (if any)
                        If dtDailySales.Rows.Count > 0 Then
                            drDailySales = DirectCast(dtDailySales.Rows(0), clsDbDailySales.clsDrDailySales)
                        End If

                    End Using

                End Using

            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataRow: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

        'Return the current Data Row
        Return drDailySales
    End Function

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Get current Data Row for specified Parameters. 
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDbDailySales.clsDrDailySales

        'Init return value
        Dim drDailySales As clsDbDailySales.clsDrDailySales = Nothing

        ' Strings get LIKE as in GetDataSetLike, inside the caller's transaction, and only the
        ' first row returned is kept even when a wildcard matches several.
        Try

            'Init filter column list
            Dim alFilterColumns As New List(Of String)

            'Init SQL Select string
            Dim strSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            For Each spThisParam In aspParams

                'Validate param name
                If spThisParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThisParam.ParameterName)
                End If

                'Add param to filter column list
                If TypeOf spThisParam.Value Is String Then
                    alFilterColumns.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] LIKE " & spThisParam.ParameterName)
                Else
                    alFilterColumns.Add("[" & spThisParam.ParameterName.Trim("@"c) & "] = " & spThisParam.ParameterName)
                End If

            Next

            'Add WHERE clause to SQL Select string
            If alFilterColumns.Count > 0 Then
                strSQL &= " WHERE " & Join(alFilterColumns.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add params to command
                scCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(scCommand)

                    'Fill Data Set
                    Using dtDailySales As New clsDbDailySales.clsDtDailySales
                        daAdapter.Fill(dtDailySales)

                        'Get current row (if any)
                        If dtDailySales.Rows.Count > 0 Then
                            drDailySales = DirectCast(dtDailySales.Rows(0), clsDbDailySales.clsDrDailySales)
                        End If

                    End Using

                End Using

            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataRow: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

        'Return the current Data Row
        Return drDailySales
    End Function

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Get current Data Row for specified ID. 
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbDailySales.clsDrDailySales

        'Init return value
        Dim drDailySales As clsDbDailySales.clsDrDailySales = Nothing

        ' Only @ID is bound and the caller's transaction is used. The method returns Nothing when
        ' no row has that ID.
        Try

            'Init SQL Select string
            Dim strSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add params to command
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlDataAdapter(scCommand)

                    'Fill Data Set
                    Using dtDailySales As New clsDbDailySales.clsDtDailySales
                        daAdapter.Fill(dtDailySales)

                        'Get current row (if any)
                        If dtDailySales.Rows.Count > 0 Then
                            drDailySales = DirectCast(dtDailySales.Rows(0), clsDbDailySales.clsDrDailySales)
                        End If

                    End Using

                End Using

            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataRow: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

        'Return the current Data Row
        Return drDailySales
    End Function

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets Data Table of Records using current Transaction. 
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbDailySales.clsDtDailySales

        'Init return data set
        Dim dtDailySales As clsDbDailySales.clsDtDailySales

        ' This returns the typed table itself rather than a set, and unlike GetDataRow it is not
        ' disposed here, so it stays with the caller. The command joins stTransaction for the same
        ' reason as in GetDataRow.
        Try

            'Init SQL Select string
            Dim strSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Set command timeout
                scCommand.CommandTimeout = 15

                Using daAdapter As New SqlDataAdapter(scCommand)

                    'Fill Data Set
                    dtDailySales = New clsDbDailySales.clsDtDailySales
                    daAdapter.Fill(dtDailySales)

                End Using

            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

        'Return the Data Set
        Return dtDailySales
    End Function

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets Data Table of Records using current Transaction, sorted as specified. 
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbDailySales.clsDtDailySales

        'Init return data set
        Dim dtDailySales As clsDbDailySales.clsDtDailySales

        ' The sort text is checked with the same pattern as GetDataSetLikeSort, and it is thrown
        ' inside the Try and wrapped by the Catch below. The checked text is then appended
        ' directly after the table name, since there is no WHERE clause.
        Try

            'Validate sort expression
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            'Init SQL Select string
            Dim strSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                'Set command timeout
                scCommand.CommandTimeout = 15

                Using daAdapter As New SqlDataAdapter(scCommand)

                    'Fill Data Set
                    dtDailySales = New clsDbDailySales.clsDtDailySales
                    daAdapter.Fill(dtDailySales)

                End Using

            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

        'Return the Data Set
        Return dtDailySales
    End Function

#End Region

End Class
