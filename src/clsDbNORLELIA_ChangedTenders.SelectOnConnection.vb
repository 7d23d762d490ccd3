Partial Friend NotInheritable Class clsDbNORLELIA_ChangedTenders

#Region "Generated Code"

    ''' <summary>
    ''' Retrieve data from table "NORLELIA_ChangedTenders" using specific command.
    ''' </summary>
    ''' <returns>DataTable clsDtNORLELIA_ChangedTenders</returns>
    ''' <exception cref="ApplicationException">Data retrieval failed.</exception>
    ''' <remarks>
    ''' Command must define parameters for any arguments and columns to be returned.  
    ''' Each parameter has ParameterName, DbType, SourceColumn, and Value.
    ''' </remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbNORLELIA_ChangedTenders.clsDtNORLELIA_ChangedTenders

        Try
            Dim arlWhere As New List(Of String)
            ' The typed table is filled from this fixed column list, so a column added to the
            ' table must also be added here to be read.
            Dim strCmd As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Each parameter name must begin with "@", because the name without it becomes the
                ' column being filtered. For example, "@TenderId" yields "[TenderId] = @TenderId".
                ' A name without the prefix stops the call before any SQL is sent.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes "@" from both ends, so "@BatchNumber" becomes the column
                ' [BatchNumber]. The parameter name must match a column of the table, or the
                ' server rejects the query and the call fails with an ApplicationException.
                arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters, no WHERE clause is added and every row in the table is returned.
            If arlWhere.Count > 0 Then
                ' All conditions must hold together. For example, "@BatchNumber" and "@TenderId"
                ' give "WHERE [BatchNumber] = @BatchNumber AND [TenderId] = @TenderId". Giving the
                ' same name twice repeats the condition and declares the parameter twice, which
                ' the server rejects.
                strCmd &= " WHERE " & Join(arlWhere.ToArray, " AND ")
            End If

            Using cmd As New SqlClient.SqlCommand(strCmd, scConnection)
                ' A query that runs past 15 seconds raises a timeout, which reaches the caller as
                ' an ApplicationException.
                cmd.CommandTimeout = 15   '15 Seconds
                ' The caller's own SqlParameter objects are attached to this command. A
                ' SqlParameter can belong to only one parameter collection at a time, so pass new
                ' parameter objects on each call.
                cmd.Parameters.AddRange(aspParams)

                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Dim dtNORLELIA_ChangedTenders As New clsDtNORLELIA_ChangedTenders
                    ' Fill opens the connection if it is closed and closes it again afterwards. A
                    ' connection that was already open is left open, so the caller keeps ownership
                    ' of it.
                    da.Fill(dtNORLELIA_ChangedTenders)
                    Return dtNORLELIA_ChangedTenders
                End Using
            End Using

        Catch exc As System.Threading.ThreadAbortException
            ' The abort is rethrown as is, so callers see a ThreadAbortException rather than one
            ' wrapped in the ApplicationException below.
            Throw

        Catch exc As Exception
            ' Any other failure is wrapped, with the original kept as the inner exception. This
            ' includes a bad column name, a closed or broken connection, or passing the 15 second
            ' timeout.
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data from table ""NORLELIA_ChangedTenders""" & ": " & exc.Message, exc)
        End Try

    End Function


    ''' <summary>
    ''' Retrieve data from table "NORLELIA_ChangedTenders" using specific command.
    ''' </summary>
    ''' <returns>DataTable clsDtNORLELIA_ChangedTenders</returns>
    ''' <exception cref="ApplicationException">Data retrieval failed.</exception>
    ''' <remarks>
    ''' Command must define parameters for any arguments and columns to be returned.  
    ''' Each parameter has ParameterName, DbType, SourceColumn, and Value.
    ''' </remarks>
    Friend Shared Function GetDataTableSort( _
                strOrderBy As String, _
                ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                    As clsDbNORLELIA_ChangedTenders.clsDtNORLELIA_ChangedTenders

        Try
            Dim arlWhere As New List(Of String)
            Dim strCmd As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If arlWhere.Count > 0 Then
                strCmd &= " WHERE " & Join(arlWhere.ToArray, " AND ")
            End If
                ' The ORDER BY text goes into the SQL exactly as given and must be a valid sort
                ' list for this table, such as "[Updated] DESC, [ID]". An empty string leaves
                ' "ORDER BY" with nothing after it, and the query fails.
                strCmd &= " ORDER BY " & strOrderBy

            Using cmd As New SqlClient.SqlCommand(strCmd, scConnection)
                cmd.CommandTimeout = 15   '15 Seconds
                cmd.Parameters.AddRange(aspParams)

                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Dim dtNORLELIA_ChangedTenders As New clsDtNORLELIA_ChangedTenders
                    da.Fill(dtNORLELIA_ChangedTenders)
                    Return dtNORLELIA_ChangedTenders
                End Using
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data from table ""NORLELIA_ChangedTenders""" & ": " & exc.Message, exc)
        End Try

    End Function


    ''' <summary>
    ''' Retrieve data from table "NORLELIA_ChangedTenders" using specific command.
    ''' </summary>
    ''' <returns>DataTable clsDtNORLELIA_ChangedTenders</returns>
    ''' <exception cref="ApplicationException">Data retrieval failed.</exception>
    ''' <remarks>
    ''' Command must define parameters for any arguments and columns to be returned.  
    ''' Each parameter has ParameterName, DbType, SourceColumn, and Value.
    ''' </remarks>
    Friend Shared Function GetDataTableLike( _
                        ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                        ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                    As clsDbNORLELIA_ChangedTenders.clsDtNORLELIA_ChangedTenders

        Try
            Dim arlWhere As New List(Of String)
            Dim strCmd As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            ' The column is taken from the parameter name in the same way as in GetDataTable.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values are compared with LIKE, so the caller supplies any wildcards. For
                ' example, "@Description" with "Cash%" matches descriptions that start with
                ' "Cash". A string without wildcards matches like an equality test. Values of any
                ' other type use "=".
                If TypeOf (spParam.Value) Is String Then
                    arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' A DBNull value is not a String, so it lands here as "= @name". A comparison
                    ' with NULL is never true under the default ANSI_NULLS setting, so such a
                    ' filter returns no rows.
                    arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If arlWhere.Count > 0 Then
                strCmd &= " WHERE " & Join(arlWhere.ToArray, " AND ")
            End If

            Using cmd As New SqlClient.SqlCommand(strCmd, scConnection)
                cmd.CommandTimeout = 15   '15 Seconds
                cmd.Parameters.AddRange(aspParams)

                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Dim dtNORLELIA_ChangedTenders As New clsDtNORLELIA_ChangedTenders
                    da.Fill(dtNORLELIA_ChangedTenders)
                    Return dtNORLELIA_ChangedTenders
                End Using
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data from table ""NORLELIA_ChangedTenders""" & ": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve data from table "NORLELIA_ChangedTenders" using specific command.
    ''' </summary>
    ''' <returns>DataTable clsDtNORLELIA_ChangedTenders</returns>
    ''' <exception cref="ApplicationException">Data retrieval failed.</exception>
    ''' <remarks>
    ''' Command must define parameters for any arguments and columns to be returned.  
    ''' Each parameter has ParameterName, DbType, SourceColumn, and Value.
    ''' </remarks>
    Friend Shared Function GetDataTableLikeSort( _
                strOrderBy As String, _
                ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                    As clsDbNORLELIA_ChangedTenders.clsDtNORLELIA_ChangedTenders

        Try
            Dim arlWhere As New List(Of String)
            Dim strCmd As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values use LIKE and all other values use "=", as in GetDataTableLike.
                If TypeOf (spParam.Value) Is String Then
                    arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If arlWhere.Count > 0 Then
                strCmd &= " WHERE " & Join(arlWhere.ToArray, " AND ")
            End If
                ' The sort is added after the WHERE clause. The ORDER BY text has the same rules
                ' as in GetDataTableSort.
                strCmd &= " ORDER BY " & strOrderBy

            Using cmd As New SqlClient.SqlCommand(strCmd, scConnection)
                cmd.CommandTimeout = 15   '15 Seconds
                cmd.Parameters.AddRange(aspParams)

                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Dim dtNORLELIA_ChangedTenders As New clsDtNORLELIA_ChangedTenders
                    da.Fill(dtNORLELIA_ChangedTenders)
                    Return dtNORLELIA_ChangedTenders
                End Using
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data from table ""NORLELIA_ChangedTenders""" & ": " & exc.Message, exc)
        End Try

    End Function


    ''' <summary>
    ''' Retrieve data from table "NORLELIA_ChangedTenders" and return dataset.
    ''' </summary>
    ''' <exception cref="ApplicationException">Data retrieval failed.</exception>
    Friend Shared Function GetDataSet( _
                    ByVal scConnection As System.Data.SqlClient.SqlConnection _
                    ) As clsDsNORLELIA_ChangedTenders

        Try

            ' This overload takes no filter and returns every row in the table.
            Dim strSelect As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            ' This has the same timeout and connection handling as GetDataTable. Fill opens and
            ' closes a connection that was closed.
            Using cmd As New SqlClient.SqlCommand(strSelect, scConnection)
                cmd.CommandTimeout = 15   '15 Seconds
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Dim dsNORLELIA_ChangedTenders As New clsDsNORLELIA_ChangedTenders
                    ' Rows go into the dataset table named "NORLELIA_ChangedTenders". Fill creates a
                    ' table by that name if the dataset has none.
                    da.Fill(dsNORLELIA_ChangedTenders, "NORLELIA_ChangedTenders")
                    Return dsNORLELIA_ChangedTenders
                End Using
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders""" & ": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve data from table "NORLELIA_ChangedTenders" and return dataset.
    ''' </summary>
    ''' <exception cref="ApplicationException">Data retrieval failed.</exception>
    Friend Shared Function GetDataSetSort( _
                    strOrderBy As String, _
                    ByVal scConnection As System.Data.SqlClient.SqlConnection _
                    ) As clsDsNORLELIA_ChangedTenders

        Try

            ' This returns every row, sorted. The ORDER BY text has the same rules as in
            ' GetDataTableSort.
            Dim strSelect As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders] ORDER BY " & strOrderBy

            Using cmd As New SqlClient.SqlCommand(strSelect, scConnection)
                cmd.CommandTimeout = 15   '15 Seconds
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Dim dsNORLELIA_ChangedTenders As New clsDsNORLELIA_ChangedTenders
                    ' Rows go into the dataset table named "NORLELIA_ChangedTenders", the same as in
                    ' GetDataSet.
                    da.Fill(dsNORLELIA_ChangedTenders, "NORLELIA_ChangedTenders")
                    Return dsNORLELIA_ChangedTenders
                End Using
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders""" & ": " & exc.Message, exc)
        End Try

    End Function


    ''' <summary>
    ''' Retrieve data from table "NORLELIA_ChangedTenders" using specific command, and store in specified dataset and table.
    ''' </summary>
    ''' <remarks>
    ''' Command must define parameters for any arguments and columns to be returned.  
    ''' Each parameter has ParameterName, DbType, SourceColumn, and Value.
    ''' </remarks>
    ''' <exception cref="ApplicationException">Data retrieval failed.</exception>
    Friend Shared Function GetDataSet( _
                        ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
                        ) As clsDsNORLELIA_ChangedTenders

        Try
            Dim arlWhere As New List(Of String)
            Dim strCmd As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The parameter names become column filters joined by AND, as in GetDataTable.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If arlWhere.Count > 0 Then
                strCmd &= " WHERE " & Join(arlWhere.ToArray, " AND ")
            End If

            Using cmd As New SqlClient.SqlCommand(strCmd, scConnection)
                cmd.CommandTimeout = 15   '15 Seconds
                cmd.Parameters.AddRange(aspParams)

                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Dim dsNORLELIA_ChangedTenders As New clsDsNORLELIA_ChangedTenders
                    ' The filtered rows go into the dataset table named "NORLELIA_ChangedTenders".
                    da.Fill(dsNORLELIA_ChangedTenders, "NORLELIA_ChangedTenders")
                    Return dsNORLELIA_ChangedTenders
                End Using
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders""" & ": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve data from table "NORLELIA_ChangedTenders" using specific command, and store in specified dataset and table.
    ''' </summary>
    ''' <remarks>
    ''' Command must define parameters for any arguments and columns to be returned.  
    ''' Each parameter has ParameterName, DbType, SourceColumn, and Value.
    ''' </remarks>
    ''' <exception cref="ApplicationException">Data retrieval failed.</exception>
    Friend Shared Function GetDataSetSort( _
                    strOrderBy As String, _
                    ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                    ByVal ParamArray aspParams() As SqlClient.SqlParameter _
                    ) As clsDsNORLELIA_ChangedTenders

        Try
            Dim arlWhere As New List(Of String)
            Dim strCmd As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If arlWhere.Count > 0 Then
                strCmd &= " WHERE " & Join(arlWhere.ToArray, " AND ")
            End If
                ' The sort is added after the filter. The ORDER BY text must be a valid sort list.
                strCmd &= " ORDER BY " & strOrderBy

            Using cmd As New SqlClient.SqlCommand(strCmd, scConnection)
                cmd.CommandTimeout = 15   '15 Seconds
                cmd.Parameters.AddRange(aspParams)

                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Dim dsNORLELIA_ChangedTenders As New clsDsNORLELIA_ChangedTenders
                    da.Fill(dsNORLELIA_ChangedTenders, "NORLELIA_ChangedTenders")
                    Return dsNORLELIA_ChangedTenders
                End Using
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders""" & ": " & exc.Message, exc)
        End Try

    End Function


    ''' <summary>
    ''' Retrieve data from table "NORLELIA_ChangedTenders" using specific command, and store in specified dataset and table.
    ''' </summary>
    ''' <remarks>
    ''' Command must define parameters for any arguments and columns to be returned.  
    ''' Each parameter has ParameterName, DbType, SourceColumn, and Value.
    ''' </remarks>
    ''' <exception cref="ApplicationException">Data retrieval failed.</exception>
    Friend Shared Function GetDataSetLike( _
                        ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
                        ) As clsDsNORLELIA_ChangedTenders

        Try
            Dim arlWhere As New List(Of String)
            Dim strCmd As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values use LIKE and all other values use "=", as in GetDataTableLike.
                If TypeOf (spParam.Value) Is String Then
                    arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If arlWhere.Count > 0 Then
                strCmd &= " WHERE " & Join(arlWhere.ToArray, " AND ")
            End If

            Using cmd As New SqlClient.SqlCommand(strCmd, scConnection)
                cmd.CommandTimeout = 15   '15 Seconds
                cmd.Parameters.AddRange(aspParams)

                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Dim dsNORLELIA_ChangedTenders As New clsDsNORLELIA_ChangedTenders
                    da.Fill(dsNORLELIA_ChangedTenders, "NORLELIA_ChangedTenders")
                    Return dsNORLELIA_ChangedTenders
                End Using
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders""" & ": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve data from table "NORLELIA_ChangedTenders" using specific command, and store in specified dataset and table.
    ''' </summary>
    ''' <remarks>
    ''' Command must define parameters for any arguments and columns to be returned.  
    ''' Each parameter has ParameterName, DbType, SourceColumn, and Value.
    ''' </remarks>
    ''' <exception cref="ApplicationException">Data retrieval failed.</exception>
    Friend Shared Function GetDataSetLikeSort( _
                    strOrderBy As String, _
                    ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                    ByVal ParamArray aspParams() As SqlClient.SqlParameter _
                    ) As clsDsNORLELIA_ChangedTenders

        Try
            Dim arlWhere As New List(Of String)
            Dim strCmd As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values use LIKE and all other values use "=". The sort below is added
                ' after these conditions.
                If TypeOf (spParam.Value) Is String Then
                    arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If arlWhere.Count > 0 Then
                strCmd &= " WHERE " & Join(arlWhere.ToArray, " AND ")
            End If
                ' The ORDER BY text goes into the SQL exactly as given. An empty string makes the
                ' query fail.
                strCmd &= " ORDER BY " & strOrderBy

            Using cmd As New SqlClient.SqlCommand(strCmd, scConnection)
                cmd.CommandTimeout = 15   '15 Seconds
                cmd.Parameters.AddRange(aspParams)

                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Dim dsNORLELIA_ChangedTenders As New clsDsNORLELIA_ChangedTenders
                    da.Fill(dsNORLELIA_ChangedTenders, "NORLELIA_ChangedTenders")
                    Return dsNORLELIA_ChangedTenders
                End Using
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders""" & ": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve data from table "NORLELIA_ChangedTenders" and return dataset.
    ''' </summary>
    ''' <exception cref="ApplicationException">Data retrieval failed.</exception>
    Friend Shared Function GetRecord( _
                    ByVal scConnection As System.Data.SqlClient.SqlConnection _
                    ) As clsDsNORLELIA_ChangedTenders

        Try

            ' There is no WHERE clause here, so the dataset receives every row in the table, not a
            ' single record.
            Dim strSelect As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            Using cmd As New SqlClient.SqlCommand(strSelect, scConnection)
                cmd.CommandTimeout = 15   '15 Seconds
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Dim dsNORLELIA_ChangedTenders As New clsDsNORLELIA_ChangedTenders
                    da.Fill(dsNORLELIA_ChangedTenders, "NORLELIA_ChangedTenders")
                    Return dsNORLELIA_ChangedTenders
                End Using
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetRecord: Error retrieving data from table ""NORLELIA_ChangedTenders""" & ": " & exc.Message, exc)
        End Try

    End Function


    ''' <summary>
    ''' Retrieve a record from table "NORLELIA_ChangedTenders" using specific command, and store in specified dataset and table.
    ''' </summary>
    ''' <remarks>
    ''' Command must define parameters for any arguments and columns to be returned.  
    ''' Each parameter has ParameterName, DbType, SourceColumn, and Value.
    ''' </remarks>
    ''' <exception cref="ApplicationException">Data retrieval failed.</exception>
    Friend Shared Function GetRecord( _
                ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                ByVal ParamArray aspParams() As SqlClient.SqlParameter _
                ) As clsDsNORLELIA_ChangedTenders

        Try
            Dim arlWhere As New List(Of String)
            Dim strCmd As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The filter may match zero, one or many rows, and all of them are returned. To
                ' get at most one row, the filter must cover a unique column such as [ID].
                arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If arlWhere.Count > 0 Then
                strCmd &= " WHERE " & Join(arlWhere.ToArray, " AND ")
            End If

            Using cmd As New SqlClient.SqlCommand(strCmd, scConnection)
                cmd.CommandTimeout = 15   '15 Seconds
                cmd.Parameters.AddRange(aspParams)

                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Dim dsNORLELIA_ChangedTenders As New clsDsNORLELIA_ChangedTenders
                    da.Fill(dsNORLELIA_ChangedTenders, "NORLELIA_ChangedTenders")
                    ' An empty result still returns a dataset, with no rows in
                    ' "NORLELIA_ChangedTenders".
                    Return dsNORLELIA_ChangedTenders
                End Using
            End Using

        Catch exc As System.Threading.ThreadAbortException
            Throw

        Catch exc As Exception
            Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetRecord: Error retrieving data from table ""NORLELIA_ChangedTenders""" & ": " & exc.Message, exc)
        End Try

    End Function

#End Region

End Class
