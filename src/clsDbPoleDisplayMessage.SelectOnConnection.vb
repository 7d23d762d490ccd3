Partial Friend NotInheritable Class clsDbPoleDisplayMessage

    ''' <summary>
    ''' Retrieves a single data row from table PoleDisplayMessage.
    ''' </summary>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <param name="intID">ID of row to retrieve.</param>
    ''' <returns>Data row object containing requested data.</returns>
    ''' <exception cref="ApplicationException">Caught by calling procedure.</exception>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer) As clsDrPoleDisplayMessage

        ' Returns Nothing rather than throwing when no row has this ID, so callers must test for
        ' Nothing.
        Dim drDataRow As clsDrPoleDisplayMessage = Nothing

        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter
        Dim dt As clsDtPoleDisplayMessage

        Try

            strSQL = "SELECT" & _
             " [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1]," & _
             " [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2]," & _
             " [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
             " FROM [PoleDisplayMessage] WHERE [ID] = @ID"

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            Using scCommand
                ' CommandTimeout is in seconds. A query running longer raises SqlException, which
                ' the catch below wraps.
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Using sdaAdapter
                    dt = New clsDtPoleDisplayMessage
                    ' dt is disposed at End Using, yet the returned row keeps its reference to dt
                    ' through its Table property.
                    Using dt
                        ' Fill opens scConnection if it is closed and closes it again afterwards.
                        ' An already open connection is left open.
                        sdaAdapter.Fill(dt)

                        ' Only the first row is taken if more than one comes back.
                        If (dt.Rows.Count > 0) Then
                            ' The cast throws InvalidCastException unless the table's rows are
                            ' clsDrPoleDisplayMessage instances. That error is wrapped by the
                            ' catch below.
                            drDataRow = CType(dt.Rows(0), clsDrPoleDisplayMessage)
                        End If
                    End Using
                End Using
            End Using

        Catch _
         exThreadAbort As System.Threading.ThreadAbortException

            ' Pass thread abort up the stack.
            Throw

        Catch ex As Exception

            ' Trap and rethrow all other exceptions.
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataRow: Error retrieving data" & _
             " from table ""PoleDisplayMessage"": " & ex.Message, ex)

        End Try

        Return drDataRow

    End Function

    ''' <summary>
    ''' Retrieves all data rows from table PoleDisplayMessage.
    ''' </summary>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <returns>Data table object containing requested data.</returns>
    ''' <exception cref="ApplicationException">Caught by calling procedure.</exception>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlClient.SqlConnection) As clsDtPoleDisplayMessage

        Dim dt As clsDtPoleDisplayMessage

        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try

            strSQL = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1]," & _
             " [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2]," & _
             " [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
             " FROM [PoleDisplayMessage]"

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Using sdaAdapter
                    ' Unlike in GetDataRow, the table is not disposed here; it is returned and the
                    ' caller owns it.
                    dt = New clsDtPoleDisplayMessage
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch _
         exThreadAbort As System.Threading.ThreadAbortException

            ' Pass thread abort up the stack.
            Throw

        Catch ex As Exception

            ' Trap and rethrow all other exceptions.
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataTable: Error retrieving data" & _
             " from table ""PoleDisplayMessage"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Retrieves all data rows from table PoleDisplayMessage, ordered by the specified field name and order.
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) and optional ASC or DESC keyword, separated by commas.</param>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <returns>Data table object containing requested data.</returns>
    ''' <exception cref="ApplicationException">Caught by calling procedure.</exception>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection) As clsDtPoleDisplayMessage

        Dim dt As clsDtPoleDisplayMessage

        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try

            ' Validation runs inside Try, so a rejected clause reaches the caller wrapped in the
            ' outer ApplicationException, with the original message kept in InnerException. It
            ' also runs before any command exists, so nothing is sent to the server.
            ValidateOrderByClause(strOrderBy)
            strSQL = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1]," & _
             " [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2]," & _
             " [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
             " FROM [PoleDisplayMessage] ORDER BY " & strOrderBy

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Using sdaAdapter
                    dt = New clsDtPoleDisplayMessage
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch _
         exThreadAbort As System.Threading.ThreadAbortException

            ' Pass thread abort up the stack.
            Throw

        Catch ex As Exception

            ' Trap and rethrow all other exceptions.
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataTable: Error retrieving data" & _
             " from table ""PoleDisplayMessage"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Retrieves filtered data rows from table PoleDisplayMessage.
    ''' </summary>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <param name="aspParams">Parameter array.</param>
    ''' <returns>Data table object containing requested data.</returns>
    ''' <exception cref="ApplicationException">Caught by calling procedure.</exception>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPoleDisplayMessage

        Dim dt As clsDtPoleDisplayMessage

        Dim spParam As SqlClient.SqlParameter
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try

            Dim lstWhereClause As New List(Of String)

            ' Build WHERE clause from parameter list.
            strSQL = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1]," & _
             " [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2]," & _
             " [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
             " FROM [PoleDisplayMessage]"
            ' Passing Nothing explicitly for the array fails here with a NullReferenceException,
            ' which reaches the caller wrapped as ApplicationException.
            For Each spParam In aspParams
                ' The name must start with '@' because the same text is used unbracketed after the
                ' operator as the SQL parameter placeholder.
                If (spParam.ParameterName.StartsWith("@") = False) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ValidateParameterName(spParam.ParameterName)
                ' The column name is the parameter name with '@' trimmed from both ends, so
                ' "@StoreID" yields "[StoreID] = @StoreID". Parameter names must therefore spell
                ' columns of PoleDisplayMessage, or the query fails at Fill.
                lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & _
                 "] = " & spParam.ParameterName)
            Next
            ' With no parameters the ParamArray is empty and no WHERE clause is added, so every
            ' row is returned. With @StoreID = 3 and @ID = 7 the text becomes "WHERE [StoreID] =
            ' @StoreID AND [ID] = @ID".
            If (lstWhereClause.Count > 0) Then
                strSQL &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")
            End If

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                ' The parameters are bound by name, so their order in the array does not matter.
                ' Each SqlParameter can belong to only one parameter collection, and disposing the
                ' command does not remove them. The same instances therefore cannot be passed to a
                ' later call.
                scCommand.Parameters.AddRange(aspParams)
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Using sdaAdapter
                    dt = New clsDtPoleDisplayMessage
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch _
         exThreadAbort As System.Threading.ThreadAbortException

            ' Pass thread abort up the stack.
            Throw

        Catch ex As Exception

            ' Trap and rethrow all other exceptions.
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataTable: Error retrieving data" & _
             " from table ""PoleDisplayMessage"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Retrieves filtered data rows from table PoleDisplayMessage, ordered by the specified field name and order.
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) and optional ASC or DESC keyword, separated by commas.</param>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <param name="aspParams">Parameter array.</param>
    ''' <returns>Data table object containing requested data.</returns>
    ''' <exception cref="ApplicationException">Caught by calling procedure.</exception>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPoleDisplayMessage

        ' Filters exactly as the parameter overload of GetDataTable does, then appends the
        ' validated sort clause.
        Dim dt As clsDtPoleDisplayMessage

        Dim spParam As SqlClient.SqlParameter
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter
        Try

            Dim lstWhereClause As New List(Of String)

            strSQL = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1]," & _
             " [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2]," & _
             " [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
             " FROM [PoleDisplayMessage]"
            For Each spParam In aspParams
                If (spParam.ParameterName.StartsWith("@") = False) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ValidateParameterName(spParam.ParameterName)
                lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & _
                 "] = " & spParam.ParameterName)
            Next
            If (lstWhereClause.Count > 0) Then
                strSQL &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")
            End If
            ' Validated after the WHERE clause is built but still before the command is created.
            ' ORDER BY has to come last in the statement.
            ValidateOrderByClause(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Using sdaAdapter
                    dt = New clsDtPoleDisplayMessage
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch _
         exThreadAbort As System.Threading.ThreadAbortException

            ' Pass thread abort up the stack.
            Throw

        Catch ex As Exception

            ' Trap and rethrow all other exceptions.
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataTable: Error retrieving data" & _
             " from table ""PoleDisplayMessage"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Retrieves filtered data rows from table PoleDisplayMessage that have fields that
    ''' contain the specified search parameters.
    ''' </summary>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <param name="aspParams">Parameter array. String field values are assumed to be
    ''' incomplete and will be searched for using SQL's 'LIKE' syntax.</param>
    ''' <returns>Data table object containing requested data.</returns>
    ''' <exception cref="ApplicationException">Caught by calling procedure.</exception>
    Friend Shared Function GetDataTableLike( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPoleDisplayMessage

        Dim dt As clsDtPoleDisplayMessage

        Dim spParam As SqlClient.SqlParameter
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try

            Dim lstWhereClause As New List(Of String)

            ' Build WHERE clause from parameter list.
            strSQL = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1]," & _
             " [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2]," & _
             " [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
             " FROM [PoleDisplayMessage]"
            For Each spParam In aspParams
                If (spParam.ParameterName.StartsWith("@") = False) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ValidateParameterName(spParam.ParameterName)
                ' The choice between LIKE and = follows the .NET type of Value at this point, not
                ' the parameter's SqlDbType. No wildcards are added, so a partial match needs '%'
                ' or '_' in the value itself, e.g. "Sale%". A string without wildcards acts as an
                ' exact match. Non-string values, including DBNull, use =.
                If TypeOf (spParam.Value) Is String Then
                    lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] = " & spParam.ParameterName)
                End If

            Next
            If (lstWhereClause.Count > 0) Then
                strSQL &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")
            End If

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Using sdaAdapter
                    dt = New clsDtPoleDisplayMessage
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch _
         exThreadAbort As System.Threading.ThreadAbortException

            ' Pass thread abort up the stack.
            Throw

        Catch ex As Exception

            ' Trap and rethrow all other exceptions.
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataTable: Error retrieving data" & _
             " from table ""PoleDisplayMessage"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Retrieves filtered data rows from table PoleDisplayMessage that have fields that
    ''' contain the specified search parameters, ordered by the specified field name and order.
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) and optional ASC or DESC keyword, separated by commas.</param>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <param name="aspParams">Parameter array. String field values are assumed to be
    ''' incomplete and will be searched for using SQL's 'LIKE' syntax.</param>
    ''' <returns>Data table object containing requested data.</returns>
    ''' <exception cref="ApplicationException">Caught by calling procedure.</exception>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPoleDisplayMessage

        ' Filters exactly as GetDataTableLike does, then appends the validated sort clause after
        ' the WHERE clause.
        Dim dt As clsDtPoleDisplayMessage

        Dim spParam As SqlClient.SqlParameter
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try

            Dim lstWhereClause As New List(Of String)

            ' Build WHERE clause from parameter list.
            strSQL = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1]," & _
             " [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2]," & _
             " [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
             " FROM [PoleDisplayMessage]"
            For Each spParam In aspParams
                If (spParam.ParameterName.StartsWith("@") = False) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ValidateParameterName(spParam.ParameterName)
                ' As in GetDataTableLike, LIKE is used only when Value is a String, and any
                ' wildcards must already be in the value.
                If TypeOf (spParam.Value) Is String Then
                    lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] = " & spParam.ParameterName)
                End If

            Next
            If (lstWhereClause.Count > 0) Then
                strSQL &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")
            End If
            ' Checked only after the WHERE clause is built, but still before any command is
            ' created.
            ValidateOrderByClause(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Using sdaAdapter
                    dt = New clsDtPoleDisplayMessage
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch _
         exThreadAbort As System.Threading.ThreadAbortException

            ' Pass thread abort up the stack.
            Throw

        Catch ex As Exception

            ' Trap and rethrow all other exceptions.
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataTable: Error retrieving data" & _
             " from table ""PoleDisplayMessage"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Retrieves a single data row from table PoleDisplayMessage.
    ''' </summary>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <param name="intID">ID of row to retrieve.</param>
    ''' <returns>Data table object containing requested data.</returns>
    ''' <exception cref="ApplicationException">Caught by calling procedure.</exception>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer) As clsDtPoleDisplayMessage

        ' An unmatched ID yields an empty table, not Nothing.
        Dim dt As clsDtPoleDisplayMessage

        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try

            strSQL = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1]," & _
             " [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2]," & _
             " [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
             " FROM [PoleDisplayMessage] WHERE [ID] = @ID"

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer, so @ID is sent as int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Using sdaAdapter
                    dt = New clsDtPoleDisplayMessage
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch _
         exThreadAbort As System.Threading.ThreadAbortException

            ' Pass thread abort up the stack.
            Throw

        Catch ex As Exception

            ' Trap and rethrow all other exceptions.
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataTable: Error retrieving data" & _
             " from table ""PoleDisplayMessage"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Retrieves a single data row from table PoleDisplayMessage.
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) and optional ASC or DESC keyword, separated by commas.</param>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <param name="intID">ID of row to retrieve.</param>
    ''' <returns>Data table object containing requested data.</returns>
    ''' <exception cref="ApplicationException">Caught by calling procedure.</exception>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer) As clsDtPoleDisplayMessage

        ' An unmatched ID yields an empty table, not Nothing. The sort clause is validated whether
        ' or not any row matches.
        Dim dt As clsDtPoleDisplayMessage

        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try

            ValidateOrderByClause(strOrderBy)
            strSQL = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1]," & _
             " [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2]," & _
             " [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
             " FROM [PoleDisplayMessage] WHERE [ID] = @ID ORDER BY " & strOrderBy

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Using sdaAdapter
                    dt = New clsDtPoleDisplayMessage
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch _
         exThreadAbort As System.Threading.ThreadAbortException

            ' Pass thread abort up the stack.
            Throw

        Catch ex As Exception

            ' Trap and rethrow all other exceptions.
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataTable: Error retrieving data" & _
             " from table ""PoleDisplayMessage"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Retrieves all data rows from table PoleDisplayMessage.
    ''' </summary>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <returns>Data set object containing requested data.</returns>
    ''' <exception cref="ApplicationException">Caught by calling procedure.</exception>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlClient.SqlConnection) As clsDsPoleDisplayMessage

        Dim ds As clsDsPoleDisplayMessage

        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try

            strSQL = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1]," & _
             " [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2]," & _
             " [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
             " FROM [PoleDisplayMessage]"

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Using sdaAdapter
                    ds = New clsDsPoleDisplayMessage
                    ' Rows go into the data set's table with this name. If the data set holds no
                    ' table by that name, Fill adds a new one, so the name must match for rows to
                    ' land in the existing table.
                    sdaAdapter.Fill(ds, "PoleDisplayMessage")
                End Using
            End Using

        Catch _
         exThreadAbort As System.Threading.ThreadAbortException

            ' Pass thread abort up the stack.
            Throw

        Catch ex As Exception

            ' Trap and rethrow all other exceptions.
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataSet: Error retrieving data" & _
             " from table ""PoleDisplayMessage"": " & ex.Message, ex)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Retrieves all data rows from table PoleDisplayMessage, ordered by the specified
    ''' field name and order.
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) and optional ASC or DESC keyword, separated by commas.</param>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <returns>Data set object containing requested data.</returns>
    ''' <exception cref="ApplicationException">Caught by calling procedure.</exception>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection) As clsDsPoleDisplayMessage

        Dim ds As clsDsPoleDisplayMessage

        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try

            ValidateOrderByClause(strOrderBy)
            strSQL = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1]," & _
             " [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2]," & _
             " [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
             " FROM [PoleDisplayMessage] ORDER BY " & strOrderBy

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Using sdaAdapter
                    ds = New clsDsPoleDisplayMessage
                    sdaAdapter.Fill(ds, "PoleDisplayMessage")
                End Using
            End Using

        Catch _
         exThreadAbort As System.Threading.ThreadAbortException

            ' Pass thread abort up the stack.
            Throw

        Catch ex As Exception

            ' Trap and rethrow all other exceptions.
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataSet: Error retrieving data" & _
             " from table ""PoleDisplayMessage"": " & ex.Message, ex)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Retrieves filtered data rows from table PoleDisplayMessage.
    ''' </summary>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <param name="aspParams">Parameter array.</param>
    ''' <returns>Data set object containing requested data.</returns>
    ''' <exception cref="ApplicationException">Caught by calling procedure.</exception>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPoleDisplayMessage

        Dim ds As clsDsPoleDisplayMessage

        Dim spParam As SqlClient.SqlParameter
        Dim strSQL As String
        Dim scCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try

            Dim lstWhereClause As New List(Of String)

            ' Build WHERE clause from parameter list.
            strSQL = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1]," & _
             " [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2]," & _
             " [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
             " FROM [PoleDisplayMessage]"
            ' Every parameter becomes an equality condition here; unlike GetDataTableLike, string
            ' values are not matched with LIKE.
            For Each spParam In aspParams
                If (spParam.ParameterName.StartsWith("@") = False) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ValidateParameterName(spParam.ParameterName)
                lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & _
                 "] = " & spParam.ParameterName)
            Next
            If (lstWhereClause.Count > 0) Then
                strSQL &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")
            End If

            scCommand = New SqlClient.SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                sdaAdapter = New SqlClient.SqlDataAdapter(scCommand)
                Using sdaAdapter
                    ds = New clsDsPoleDisplayMessage
                    ' Same table name as the other data set methods, so rows go into the same
                    ' table of the data set.
                    sdaAdapter.Fill(ds, "PoleDisplayMessage")
                End Using
            End Using

        Catch _
         exThreadAbort As System.Threading.ThreadAbortException

            ' Pass thread abort up the stack.
            Throw

        Catch ex As Exception

            ' Trap and rethrow all other exceptions.
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataSet: Error retrieving data" & _
             " from table ""PoleDisplayMessage"": " & ex.Message, ex)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Rejects a sort clause that contains anything other than field names,
    ''' brackets, spaces, commas and sort keywords.
    ''' </summary>
    ''' <param name="strOrderBy">Field name(s) and optional ASC or DESC keyword, separated by commas.</param>
    Private Shared Sub ValidateOrderByClause(ByVal strOrderBy As String)
        If (strOrderBy Is Nothing) OrElse _
         (System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(\w+|\[[\w\s]+\])(\s+(ASC|DESC))?\s*(,\s*(\w+|\[[\w\s]+\])(\s+(ASC|DESC))?\s*)*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) = False) Then
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If
    End Sub

    ''' <summary>
    ''' Rejects a parameter name that could close the bracketed field name.
    ''' </summary>
    ''' <param name="strParameterName">Parameter name, including the leading '@'.</param>
    Private Shared Sub ValidateParameterName(ByVal strParameterName As String)
        ' Each field name is built by wrapping the parameter name in square brackets, so a ']'
        ' would end the bracketed name early. This is the only character the check rejects.
        If (strParameterName.Contains("]")) Then
            Throw New ApplicationException( _
             "Invalid parameter name. Parameter: " & strParameterName)
        End If
    End Sub

End Class
