Partial Friend NotInheritable Class clsDbMacro

    ''' <summary>
    ''' Retrieve a DataSet from table "Macro". The DataSet will contain those records that contain
    ''' values that match the specified LIKE statement. The % wildcard can be used in the comparison.
    ''' </summary>
    ''' <param name="aspParams">Search criteria. Each parameter's name is the field name, the value is the value to look for.
    ''' String values are compared using LIKE, so they may contain wildcards such as: value%</param>
    ''' <returns>A DataSet containing a copy of the required data</returns>
    ''' <remarks>Because of the comparison of strings, the routine is potentially slow</remarks>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMacro
        ' Opens and closes its own connection from Settings.RmsConnectionString, so callers need
        ' no connection of their own. Each call costs one connect and one query.
        Try
            Dim ls As New List(Of String)

            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[RegisterID], " & _
                "[Caption], " & _
                "[AssignmentNumber], " & _
                "[DBTimeStamp] " & _
             "FROM [Macro]"
            ' Add extra information to the SELECT statement as required.

            For Each sp As SqlClient.SqlParameter In aspParams
                ' The parameter name doubles as the column name. "@Caption" becomes "[Caption]
                ' LIKE @Caption", so every name needs the leading '@' and must match a column of
                ' Macro exactly.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Only String values are matched with LIKE, so % and _ act as wildcards in them.
                ' Numbers, dates and every other type are compared with =.
                If TypeOf sp.Value Is String Then
                    ls.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ls.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            ' With no parameters there is no WHERE clause and every row of Macro is returned.
            ' Several parameters are joined with AND, so a row must satisfy all of them.
            If ls.Count > 0 Then
                strSQL &= " WHERE " & Join(ls.ToArray, " AND ")
            End If

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    ' Each command gets fifteen seconds. A slower query raises a SqlException,
                    ' which the handler below wraps.
                    cm.CommandTimeout = 15
                    ' The caller's SqlParameter objects themselves are added to this command. A
                    ' parameter that already belongs to another command's collection makes
                    ' AddRange throw, so build new parameters for each call.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        ' Fill the DataSet.
                        GetDataSetLike = New clsDsMacro
                        ' Naming the source table "Macro" places the rows in the DataSet's Macro
                        ' table instead of a default table named "Table".
                        da.Fill(GetDataSetLike, "Macro")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' A ThreadAbortException is passed on as it is, so an abort is not reported as a data
            ' error by the handler below.
            Throw

        Catch ex As Exception
            ' Every other failure, including a failed Open or the 15 second timeout, becomes an
            ' ApplicationException. Its message carries the original text and its InnerException
            ' keeps the original exception.
            Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve a DataSet from table "Macro". The DataSet will contain those records that contain
    ''' values that match the specified LIKE statement. The % wildcard can be used in the comparison. 
    ''' The data is sorted according to the specified strOrderBy value.
    ''' </summary>
    ''' <param name="strOrderBy">Column sort order</param>
    ''' <param name="aspParams">Search criteria. Each parameter's name is the field name, the value is the value to look for.
    ''' String values are compared using LIKE, so they may contain wildcards such as: value%</param>
    ''' <returns>A DataSet containing a copy of the required data</returns>
    ''' <remarks>Because of the comparison of strings, the routine is potentially slow</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMacro
        ' Same filtering rules as GetDataSetLike, with strOrderBy appended after the WHERE clause.
        Try
            Dim ls As New List(Of String)

            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[RegisterID], " & _
                "[Caption], " & _
                "[AssignmentNumber], " & _
                "[DBTimeStamp] " & _
             "FROM [Macro]"
            ' Add extra information to the SELECT statement as required.

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    ls.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ls.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If ls.Count > 0 Then
                strSQL &= " WHERE " & Join(ls.ToArray, " AND ")
            End If
            ' strOrderBy is placed verbatim after ORDER BY, so it must be valid T-SQL such as
            ' "[Caption], [ID] DESC". An empty string leaves a bare ORDER BY and the call fails
            ' with an ApplicationException.
            strSQL &= " ORDER BY " & strOrderBy

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        ' Fill the DataSet.
                        GetDataSetLikeSort = New clsDsMacro
                        da.Fill(GetDataSetLikeSort, "Macro")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve a DataSet from table "Macro".
    ''' </summary>
    ''' <param name="intID">The record to retrieve</param>
    ''' <returns>A DataSet containing a copy of the required data</returns>
    Friend Shared Function GetDataSet(ByVal intID As Int32) As clsDsMacro
        ' An unknown ID returns a DataSet whose Macro table is empty, not Nothing.
        Try
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[RegisterID], " & _
                "[Caption], " & _
                "[AssignmentNumber], " & _
                "[DBTimeStamp] " & _
             "FROM [Macro] " & _
             "WHERE [ID] = @ID"
            ' Add extra information to the SELECT statement as required.

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' AddWithValue takes its SQL type from the Int32 argument, so @ID is sent as
                    ' an int.
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        ' Fill the DataSet.
                        GetDataSet = New clsDsMacro
                        da.Fill(GetDataSet, "Macro")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve a DataSet from table "Macro".
    ''' </summary>
    ''' <param name="strOrderBy">Column sort order</param>
    ''' <param name="intID">The record to retrieve</param>
    ''' <returns>A DataSet containing a copy of the required data</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDsMacro
        ' strOrderBy is appended verbatim after the ID filter and must be valid T-SQL.
        Try
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[RegisterID], " & _
                "[Caption], " & _
                "[AssignmentNumber], " & _
                "[DBTimeStamp] " & _
             "FROM [Macro] " & _
             "WHERE [ID] = @ID ORDER BY " & strOrderBy
            ' Add extra information to the SELECT statement as required.

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        ' Fill the DataSet.
                        GetDataSetSort = New clsDsMacro
                        da.Fill(GetDataSetSort, "Macro")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve a DataSet from table "Macro".
    ''' </summary>
    ''' <param name="intID">The record to retrieve</param>
    ''' <returns>A DataSet containing a copy of the required data</returns>
    Friend Shared Function GetRecord(ByVal intID As Int32) As clsDsMacro
        ' Runs the same query as GetDataSet(intID); only the error message differs.
        Try
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[RegisterID], " & _
                "[Caption], " & _
                "[AssignmentNumber], " & _
                "[DBTimeStamp] " & _
             "FROM [Macro] " & _
             "WHERE [ID] = @ID"
            ' Add extra information to the SELECT statement as required.

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        ' Fill the DataSet.
                        GetRecord = New clsDsMacro
                        da.Fill(GetRecord, "Macro")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.GetRecord: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve a DataSet from table "Macro". The DataSet will contain those records that contain
    ''' values that match ALL of the specified search criteria
    ''' </summary>
    ''' <param name="aspParams">Search criteria.</param>
    ''' <returns>A DataSet containing a copy of the required data</returns>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMacro
        ' Every criterion here uses =, strings included, so there is no wildcard matching in this
        ' overload.
        Try
            Dim ls As New List(Of String)

            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[RegisterID], " & _
                "[Caption], " & _
                "[AssignmentNumber], " & _
                "[DBTimeStamp] " & _
             "FROM [Macro]"
            ' Add extra information to the SELECT statement as required.

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' A % inside a string value is compared literally here, unlike in GetRecordLike.
                ls.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If ls.Count > 0 Then
                strSQL &= " WHERE " & Join(ls.ToArray, " AND ")
            End If

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        ' Fill the DataSet.
                        GetRecord = New clsDsMacro
                        da.Fill(GetRecord, "Macro")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.GetRecord: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same query rules as GetDataSetLike: LIKE for strings, = for other types, AND between
    ''' criteria.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMacro
        ''' <summary>
        ''' Retrieve a DataSet from table "Macro". The DataSet will contain those records that contain
        ''' values that match ALL of the specified search criteria
        ''' </summary>
        ''' <param name="aspParams">Search criteria</param>
        ''' <returns>A DataSet containing a copy of the required data</returns>
        ''' <remarks>Because of the comparison of strings, the routine is potentially slow</remarks>
        Try
            Dim ls As New List(Of String)

            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[RegisterID], " & _
                "[Caption], " & _
                "[AssignmentNumber], " & _
                "[DBTimeStamp] " & _
             "FROM [Macro]"
            ' Add extra information to the SELECT statement as required.

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Only String values get LIKE, so a wildcard in any other type has no effect.
                If TypeOf sp.Value Is String Then
                    ls.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ls.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If ls.Count > 0 Then
                strSQL &= " WHERE " & Join(ls.ToArray, " AND ")
            End If

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        ' Fill the DataSet.
                        GetRecordLike = New clsDsMacro
                        da.Fill(GetRecordLike, "Macro")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.GetRecord: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' With no WHERE clause this reads the whole Macro table just to return one row.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrMacro
        ''' <summary>
        ''' Retrieve a DataRow from table "Macro"
        ''' </summary>
        ''' <param name="scConnection">A SqlClient connection. The connection will remain in the same state after completion (open/close).</param>
        ''' <returns>A DataRow from table "Macro" containing a copy of the required data</returns>
        Dim dr As clsDrMacro = Nothing
        Try
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[RegisterID], " & _
                "[Caption], " & _
                "[AssignmentNumber], " & _
                "[DBTimeStamp] " & _
             "FROM [Macro]"
            ' Add extra information to the SELECT statement as required.

            Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                Using da As New SqlClient.SqlDataAdapter(cm)
                    ' Fill the DataTable.
                    Using dt As New clsDtMacro
                        ' Fill opens scConnection when it is closed and closes it again
                        ' afterwards. It leaves an already open connection open, which keeps the
                        ' caller's connection in its original state.
                        da.Fill(dt)
                        ' Returns only the first row, and Nothing when no rows come back. With no
                        ' ORDER BY, the server decides which of several rows comes first.
                        If dt.Rows.Count > 0 Then dr = DirectCast(dt.Rows(0), clsDrMacro)
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.GetDataRow: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

        Return dr
    End Function

    ''' <summary>
    ''' Retrieve a DataRow from table "Macro". The row will be retrieved from table records that match ALL the specified parameters
    ''' </summary>
    ''' <param name="scConnection">A SqlClient connection. The connection will remain in the same state after completion (open/close).</param>
    ''' <param name="aspParams">Search criteria</param>
    ''' <returns>A DataRow from table "Macro" containing a copy of the required data</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrMacro
        ' Returns Nothing when no row matches all the criteria. When several rows match, only the
        ' first one returned is kept.
        Dim dr As clsDrMacro = Nothing
        Try
            Dim ls As New List(Of String)

            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[RegisterID], " & _
                "[Caption], " & _
                "[AssignmentNumber], " & _
                "[DBTimeStamp] " & _
             "FROM [Macro]"
            ' Add extra information to the SELECT statement as required.

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Strings are compared with = here, so % is matched as a literal character.
                ls.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If ls.Count > 0 Then
                strSQL &= " WHERE " & Join(ls.ToArray, " AND ")
            End If

            Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                ' These SqlParameter objects join this command's collection, so do not reuse them
                ' in another command.
                cm.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cm)
                    ' Fill the DataTable.
                    Using dt As New clsDtMacro
                        ' Fill opens and closes a closed connection itself and leaves an open one
                        ' open.
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then dr = DirectCast(dt.Rows(0), clsDrMacro)
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.GetDataRow: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

        Return dr
    End Function

    ''' <summary>
    ''' Retrieve a DataRow from table "Macro". The row will be retrieved from table records that match ALL the specified parameters
    ''' </summary>
    ''' <param name="scConnection">A SqlClient connection. The connection will remain in the same state after completion (open/close).</param>
    ''' <param name="aspParams">Search criteria</param>
    ''' <returns>A DataRow from table "Macro" containing a copy of the required data</returns>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrMacro
        ' Same as GetDataRow with criteria, except that String values are matched with LIKE.
        Dim dr As clsDrMacro = Nothing
        Try
            Dim ls As New List(Of String)

            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[RegisterID], " & _
                "[Caption], " & _
                "[AssignmentNumber], " & _
                "[DBTimeStamp] " & _
             "FROM [Macro]"
            ' Add extra information to the SELECT statement as required.

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' LIKE applies only to String values; all other types use =.
                If TypeOf sp.Value Is String Then
                    ls.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ls.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If ls.Count > 0 Then
                strSQL &= " WHERE " & Join(ls.ToArray, " AND ")
            End If

            Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cm)
                    ' Fill the DataTable.
                    Using dt As New clsDtMacro
                        da.Fill(dt)
                        ' With wildcards, several rows may match, and only the first one returned
                        ' is kept.
                        If dt.Rows.Count > 0 Then dr = DirectCast(dt.Rows(0), clsDrMacro)
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.GetDataRow: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

        Return dr
    End Function

    ''' <summary>
    ''' Retrieve a DataRow from table "Macro".
    ''' </summary>
    ''' <param name="scConnection">A SqlClient connection. The connection will remain in the same state after completion (open/close).</param>
    ''' <param name="intID">The record to retrieve</param>
    ''' <returns>A DataRow from table "Macro" containing a copy of the required data</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Int32) As clsDrMacro
        ' Returns Nothing for an unknown ID rather than throwing.
        Dim dr As clsDrMacro = Nothing
        Try
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[RegisterID], " & _
                "[Caption], " & _
                "[AssignmentNumber], " & _
                "[DBTimeStamp] " & _
             "FROM [Macro] " & _
             "WHERE [ID] = @ID"
            ' Add extra information to the SELECT statement as required.

            Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                ' @ID is sent as an int, inferred from the Int32 argument.
                cm.Parameters.AddWithValue("@ID", intID)
                Using da As New SqlClient.SqlDataAdapter(cm)
                    ' Fill the DataTable.
                    Using dt As New clsDtMacro
                        ' Fill restores the connection to the open or closed state it had on
                        ' entry.
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then dr = DirectCast(dt.Rows(0), clsDrMacro)
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.GetDataRow: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

        Return dr
    End Function

    ''' <summary>
    ''' Retrieve a DataTable from table "Macro".
    ''' </summary>
    ''' <param name="scConnection">A SqlClient connection. The connection will remain in the same state after completion (open/close).</param>
    ''' <returns>A DataTable containing copies of the required data</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtMacro
        ' When Macro has no rows this returns an empty table, never Nothing, because the table is
        ' created before Fill runs.
        Try
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[RegisterID], " & _
                "[Caption], " & _
                "[AssignmentNumber], " & _
                "[DBTimeStamp] " & _
             "FROM [Macro]"
            ' Add extra information to the SELECT statement as required.

            Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                Using da As New SqlClient.SqlDataAdapter(cm)
                    ' Fill the DataTable.
                    GetDataTable = New clsDtMacro
                    ' Fill opens a closed scConnection for the read and closes it again, leaving
                    ' an open one open.
                    da.Fill(GetDataTable)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve a DataTable from table "Macro".
    ''' </summary>
    ''' <param name="strOrderBy">Column sort order</param>
    ''' <param name="scConnection">A SqlClient connection. The connection will remain in the same state after completion (open/close).</param>
    ''' <returns>A DataTable containing copies of the required data</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDtMacro
        ' strOrderBy is placed verbatim after ORDER BY and must be a valid T-SQL sort list. An
        ' empty value makes the query fail with an ApplicationException.
        Try
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[RegisterID], " & _
                "[Caption], " & _
                "[AssignmentNumber], " & _
                "[DBTimeStamp] " & _
             "FROM [Macro] ORDER BY " & strOrderBy
            ' Add extra information to the SELECT statement as required.

            Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                Using da As New SqlClient.SqlDataAdapter(cm)
                    ' Fill the DataTable.
                    GetDataTableSort = New clsDtMacro
                    ' The connection's open or closed state on entry is the state it has on
                    ' return.
                    da.Fill(GetDataTableSort)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
        End Try

    End Function


End Class
