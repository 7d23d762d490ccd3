' Reads rows of the Schedule table's [ID], [HQID], [Description], [Increment] and [DBTimeStamp]
' columns into typed containers. The data set methods open their own connection from the
' configured connection string, while the row and table methods run on a connection the caller
' supplies. Filters come either from an integer ID bound as @ID or from SqlParameters whose names,
' minus '@', are used as column names; the Like variants compare String values with LIKE and
' others with =, and all conditions are joined with AND. Sort variants check the ORDER BY text
' against a pattern before appending it. Every method uses a 15-second command timeout, rethrows
' ThreadAbortException unchanged and wraps any other failure, including its own validation errors,
' in an ApplicationException that keeps the original as inner exception.
Partial Friend NotInheritable Class clsDbSchedule
#Region " Select Methods "
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As Global.ValtaVio.clsDsSchedule
        Dim dsData As Global.ValtaVio.clsDsSchedule = Nothing

        Try
            ' Extract WHERE clause
            Dim lstWhere As New System.Collections.Generic.List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
                ' The check runs on each parameter before any SQL is sent; the
                ' ApplicationException it throws is caught below and wrapped again, so callers see
                ' it as the inner exception of an outer ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only a String value gets LIKE: @Description = "%Lobby%" yields "[Description]
                ' LIKE @Description", while @HQID = 3 yields "[HQID] = @HQID"; a DBNull or Nothing
                ' value is not a String and takes the = form.
                If TypeOf spParam.Value Is String Then
                    ' Trim("@"c) strips '@' from both ends of the name; the value stays in the
                    ' parameter and is bound rather than spliced into the text, so wildcards such
                    ' as % and _ must be supplied by the caller inside the value.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                ' With @HQID = 3 and @Description = "A%", the query ends "WHERE [HQID] = @HQID AND
                ' [Description] LIKE @Description"; a row must meet every condition.
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Retrieve data from table
            Using cn As New System.Data.SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New System.Data.SqlClient.SqlCommand(strSQL, cn)
                    ' CommandTimeout is in seconds; a query running past 15 seconds fails and
                    ' reaches the caller as the wrapped ApplicationException.
                    cm.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached here; a SqlParameter
                    ' belongs to one command's collection at a time, so callers should pass new
                    ' parameter objects on each call.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New System.Data.SqlClient.SqlDataAdapter(cm)
                        ' The typed set is created only after the connection opens and the command
                        ' is built, so a failure before this point leaves dsData as Nothing; that
                        ' value is never returned because each failure throws.
                        dsData = New Global.ValtaVio.clsDsSchedule
                        ' Fill loads the rows into the set's table named Schedule; if no row
                        ' matches, the set comes back with no Schedule rows rather than as
                        ' Nothing.
                        da.Fill(dsData, "Schedule")
                    End Using
                End Using
                ' Close runs on the success path; End Using disposes the connection, which also
                ' closes it when Fill throws.
                cn.Close()
            End Using
        Catch exA As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            ' Any other failure, including the '@' check, becomes an ApplicationException whose
            ' message carries the table name and the original message, with the original kept as
            ' InnerException.
            Throw New System.ApplicationException("clsDbSchedule.GetDataSet: Error retrieving data from table ""Schedule"": " & ex.Message, ex)
        End Try

        Return dsData
    End Function

    ''' <summary>
    ''' Same filtering as GetDataSetLike plus a caller-supplied ORDER BY; strOrderBy comes first
    ''' because a ParamArray has to be the last parameter.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As Global.ValtaVio.clsDsSchedule
        Dim dsData As Global.ValtaVio.clsDsSchedule = Nothing

        Try
            ' Extract WHERE clause
            Dim lstWhere As New System.Collections.Generic.List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' The pattern accepts a comma-separated list of sort keys, each a plain word or a
            ' bracketed name of letters, digits, underscores and spaces, optionally dotted as in
            ' [Schedule].[ID] and optionally followed by ASC or DESC in any case. "[HQID] DESC,
            ' Description" passes; "ID; X" and "ID--" fail because ';' and '-' are outside the
            ' pattern. Only passing text is spliced in, since column names cannot be bound as
            ' parameters, and the ArgumentException reaches callers wrapped in an
            ' ApplicationException.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New System.ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
            ' The ORDER BY is appended after any WHERE clause, matching SQL clause order.
            strSQL &= " ORDER BY " & strOrderBy

            ' Retrieve data from table
            Using cn As New System.Data.SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New System.Data.SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)
                    Using da As New System.Data.SqlClient.SqlDataAdapter(cm)
                        dsData = New Global.ValtaVio.clsDsSchedule
                        da.Fill(dsData, "Schedule")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exA As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSchedule.GetDataSet: Error retrieving data from table ""Schedule"": " & ex.Message, ex)
        End Try

        Return dsData
    End Function

    Friend Shared Function GetDataSet(ByVal intID As Integer) As Global.ValtaVio.clsDsSchedule
        Dim dsData As Global.ValtaVio.clsDsSchedule = Nothing

        Try
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule] WHERE [ID] = @ID"

            ' Retrieve data from table
            Using cn As New System.Data.SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New System.Data.SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New System.Data.SqlClient.SqlDataAdapter(cm)
                        dsData = New Global.ValtaVio.clsDsSchedule
                        da.Fill(dsData, "Schedule")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exA As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSchedule.GetDataSet: Error retrieving data from table ""Schedule"": " & ex.Message, ex)
        End Try

        Return dsData
    End Function

    ''' <summary>
    ''' The ORDER BY is validated before the query is built, so a rejected clause fails without
    ''' opening a connection; the sort applies only to the rows with the given ID.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As Global.ValtaVio.clsDsSchedule
        Dim dsData As Global.ValtaVio.clsDsSchedule = Nothing

        Try
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New System.ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule] WHERE [ID] = @ID" & " ORDER BY " & strOrderBy

            ' Retrieve data from table
            Using cn As New System.Data.SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New System.Data.SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New System.Data.SqlClient.SqlDataAdapter(cm)
                        dsData = New Global.ValtaVio.clsDsSchedule
                        da.Fill(dsData, "Schedule")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exA As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSchedule.GetDataSet: Error retrieving data from table ""Schedule"": " & ex.Message, ex)
        End Try

        Return dsData
    End Function

    ''' <summary>
    ''' Same query, connection handling and result as GetDataSet(intID); only the method name in the
    ''' error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As Global.ValtaVio.clsDsSchedule
        Dim dsData As Global.ValtaVio.clsDsSchedule = Nothing

        Try
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule] WHERE [ID] = @ID"

            ' Retrieve data from table
            Using cn As New System.Data.SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New System.Data.SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New System.Data.SqlClient.SqlDataAdapter(cm)
                        dsData = New Global.ValtaVio.clsDsSchedule
                        da.Fill(dsData, "Schedule")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exA As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSchedule.GetRecord: Error retrieving data from table ""Schedule"": " & ex.Message, ex)
        End Try

        Return dsData
    End Function

    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As Global.ValtaVio.clsDsSchedule
        Dim dsData As Global.ValtaVio.clsDsSchedule = Nothing

        Try
            ' Extract WHERE clause
            Dim lstWhere As New System.Collections.Generic.List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Retrieve data from table
            Using cn As New System.Data.SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New System.Data.SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)
                    Using da As New System.Data.SqlClient.SqlDataAdapter(cm)
                        dsData = New Global.ValtaVio.clsDsSchedule
                        da.Fill(dsData, "Schedule")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exA As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSchedule.GetRecord: Error retrieving data from table ""Schedule"": " & ex.Message, ex)
        End Try

        Return dsData
    End Function

    ''' <summary>
    ''' Builds the same LIKE and = conditions as GetDataSetLike and returns the whole filled set,
    ''' not a single row.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As Global.ValtaVio.clsDsSchedule
        Dim dsData As Global.ValtaVio.clsDsSchedule = Nothing

        Try
            ' Extract WHERE clause
            Dim lstWhere As New System.Collections.Generic.List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Retrieve data from table
            Using cn As New System.Data.SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New System.Data.SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)
                    Using da As New System.Data.SqlClient.SqlDataAdapter(cm)
                        dsData = New Global.ValtaVio.clsDsSchedule
                        da.Fill(dsData, "Schedule")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exA As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSchedule.GetRecord: Error retrieving data from table ""Schedule"": " & ex.Message, ex)
        End Try

        Return dsData
    End Function

    ''' <summary>
    ''' Runs on the caller's connection and returns the first row of an unfiltered read of Schedule,
    ''' or Nothing when the table is empty; with no ORDER BY, the query does not fix which row comes
    ''' first.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As System.Data.SqlClient.SqlConnection) As Global.ValtaVio.clsDbSchedule.clsDrSchedule
        Dim drSchedule As Global.ValtaVio.clsDbSchedule.clsDrSchedule = Nothing

        Try
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            ' Retrieve data from table
            Using cm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                Using da As New System.Data.SqlClient.SqlDataAdapter(cm)
                    Using dtSchedule As New Global.ValtaVio.clsDbSchedule.clsDtSchedule
                        ' Fill reads every row of the table even though only the first is kept.
                        da.Fill(dtSchedule)

                        If dtSchedule.Rows.Count > 0 Then
                            ' Rows(0) is the first row in the order the server returned them; any
                            ' further rows are dropped.
                            drSchedule = CType(dtSchedule.Rows(0), Global.ValtaVio.clsDbSchedule.clsDrSchedule)
                        End If
                    End Using
                End Using
            End Using
        Catch exA As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSchedule.GetDataRow: Error retrieving data from table ""Schedule"": " & ex.Message, ex)
        End Try

        Return drSchedule
    End Function

    ''' <summary>
    ''' Equality-only filter on the caller's connection; with an empty parameter list it behaves
    ''' like the single-argument overload and returns the first row of the whole table.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As Global.ValtaVio.clsDbSchedule.clsDrSchedule
        Dim drSchedule As Global.ValtaVio.clsDbSchedule.clsDrSchedule = Nothing

        Try
            ' Extract WHERE clause
            Dim lstWhere As New System.Collections.Generic.List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Retrieve data from table
            Using cm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.AddRange(aspParams)
                Using da As New System.Data.SqlClient.SqlDataAdapter(cm)
                    Using dtSchedule As New Global.ValtaVio.clsDbSchedule.clsDtSchedule
                        da.Fill(dtSchedule)

                        ' When several rows match, only the first is returned, so callers wanting
                        ' one particular record must pass filters that identify it.
                        If dtSchedule.Rows.Count > 0 Then
                            drSchedule = CType(dtSchedule.Rows(0), Global.ValtaVio.clsDbSchedule.clsDrSchedule)
                        End If
                    End Using
                End Using
            End Using
        Catch exA As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSchedule.GetDataRow: Error retrieving data from table ""Schedule"": " & ex.Message, ex)
        End Try

        Return drSchedule
    End Function

    Friend Shared Function GetDataRowLike(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As Global.ValtaVio.clsDbSchedule.clsDrSchedule
        Dim drSchedule As Global.ValtaVio.clsDbSchedule.clsDrSchedule = Nothing

        Try
            ' Extract WHERE clause
            Dim lstWhere As New System.Collections.Generic.List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Retrieve data from table
            Using cm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.AddRange(aspParams)
                Using da As New System.Data.SqlClient.SqlDataAdapter(cm)
                    Using dtSchedule As New Global.ValtaVio.clsDbSchedule.clsDtSchedule
                        da.Fill(dtSchedule)

                        If dtSchedule.Rows.Count > 0 Then
                            drSchedule = CType(dtSchedule.Rows(0), Global.ValtaVio.clsDbSchedule.clsDrSchedule)
                        End If
                    End Using
                End Using
            End Using
        Catch exA As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSchedule.GetDataRow: Error retrieving data from table ""Schedule"": " & ex.Message, ex)
        End Try

        Return drSchedule
    End Function

    ''' <summary>
    ''' Looks up by ID on the caller's connection, returning Nothing rather than throwing when no
    ''' row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal intID As Integer) As Global.ValtaVio.clsDbSchedule.clsDrSchedule
        Dim drSchedule As Global.ValtaVio.clsDbSchedule.clsDrSchedule = Nothing

        Try
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule] WHERE [ID] = @ID"

            ' Retrieve data from table
            Using cm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.AddWithValue("@ID", intID)
                Using da As New System.Data.SqlClient.SqlDataAdapter(cm)
                    Using dtSchedule As New Global.ValtaVio.clsDbSchedule.clsDtSchedule
                        da.Fill(dtSchedule)

                        If dtSchedule.Rows.Count > 0 Then
                            drSchedule = CType(dtSchedule.Rows(0), Global.ValtaVio.clsDbSchedule.clsDrSchedule)
                        End If
                    End Using
                End Using
            End Using
        Catch exA As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSchedule.GetDataRow: Error retrieving data from table ""Schedule"": " & ex.Message, ex)
        End Try

        Return drSchedule
    End Function

    ''' <summary>
    ''' Returns all Schedule rows as a new typed table that passes to the caller; unlike the
    ''' temporary table in GetDataRow, it is not disposed here.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As System.Data.SqlClient.SqlConnection) As Global.ValtaVio.clsDbSchedule.clsDtSchedule
        Try
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            ' Retrieve data from table
            Using cm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                Using da As New System.Data.SqlClient.SqlDataAdapter(cm)
                    Dim dtSchedule As New Global.ValtaVio.clsDbSchedule.clsDtSchedule
                    da.Fill(dtSchedule)
                    ' Returning from inside the Using blocks still disposes the adapter and
                    ' command before control leaves, while the table itself goes to the caller.
                    Return dtSchedule
                End Using
            End Using
        Catch exA As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSchedule.GetDataTable: Error retrieving data from table ""Schedule"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The ORDER BY text is checked with the same pattern as GetDataSetLikeSort before it is
    ''' appended; here the connection is the second argument, unlike the row methods where it comes
    ''' first.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection) As Global.ValtaVio.clsDbSchedule.clsDtSchedule
        Try
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New System.ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]" & " ORDER BY " & strOrderBy

            ' Retrieve data from table
            Using cm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                Using da As New System.Data.SqlClient.SqlDataAdapter(cm)
                    Dim dtSchedule As New Global.ValtaVio.clsDbSchedule.clsDtSchedule
                    da.Fill(dtSchedule)
                    Return dtSchedule
                End Using
            End Using
        Catch exA As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSchedule.GetDataTable: Error retrieving data from table ""Schedule"": " & ex.Message, ex)
        End Try
    End Function

#End Region


End Class
