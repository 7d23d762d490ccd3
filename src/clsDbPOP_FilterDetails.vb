Partial Friend NotInheritable Class clsDbPOP_FilterDetails

#Region "Insert Record"

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Inserts a new record into the table "POP_FilterDetails" using default connection credentials.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal intID As Integer, _
                                    ByVal intFilterType As Integer, _
                                    ByVal strSelectedFilter As String, _
                                    ByVal strFilterName As String, _
                                    ByVal strSelectedAdvFilter As String, _
                                    ByVal dtLastUpdated As DateTime)

        ' The SQL checks no existing row, so calling this while a row is present adds a second
        ' one. GetDataRow then returns only one of them, and Update overwrites all of them.
        Dim strSQL As String = _
            "INSERT INTO [POP_FilterDetails] ([ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated]) " & _
            "VALUES (@ID, @FilterType, @SelectedFilter, @FilterName, @SelectedAdvFilter, @LastUpdated)"

        Try

            'Create and open a connection using the default credentials.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' This connection is opened and disposed inside this call, so the insert commits
                ' on its own. It cannot join a caller's transaction; use the transaction overload
                ' for that.
                scConnection.Open()

                'Create and configure the database command.
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15 'Timeout in seconds.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@FilterType", SqlDbType.Int).Value = intFilterType
                    scCommand.Parameters.Add("@SelectedFilter", SqlDbType.NVarChar).Value = strSelectedFilter
                    ' A parameter whose Value is Nothing counts as not supplied, and the command
                    ' fails. DBNull.Value is what stores SQL NULL.
                    If strFilterName Is Nothing Then
                        scCommand.Parameters.Add("@FilterName", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@FilterName", SqlDbType.NVarChar).Value = strFilterName
                    End If
                    If strSelectedAdvFilter Is Nothing Then
                        scCommand.Parameters.Add("@SelectedAdvFilter", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@SelectedAdvFilter", SqlDbType.NVarChar).Value = strSelectedAdvFilter
                    End If
                    ' SqlDbType.DateTime cannot hold DateTime.MinValue (an unset Date) and throws
                    ' on execute. It also rounds to about 3 ms steps, so 12:00:00.001 reads back
                    ' as 12:00:00.000.
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    'Execute the command.
                    scCommand.ExecuteNonQuery()
                End Using

                'Close the connection.
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            'Ignore ThreadAbortException as it is thrown internally by ASP.NET.
            Throw
        Catch ex As Exception
            ' Any other failure is wrapped with the method name and keeps the original as
            ' InnerException. ThreadAbortException is rethrown above so it reaches callers with
            ' its own type.
            Throw New ApplicationException( _
                "clsDbPOP_FilterDetails.Insert: Error inserting record to table ""POP_FilterDetails"": " & ex.Message, _
                ex)
        End Try

    End Sub

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Inserts a new record into the table "POP_FilterDetails" using the specified database connection.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
                                    ByVal intID As Integer, _
                                    ByVal intFilterType As Integer, _
                                    ByVal strSelectedFilter As String, _
                                    ByVal strFilterName As String, _
                                    ByVal strSelectedAdvFilter As String, _
                                    ByVal dtLastUpdated As DateTime)

        ' The caller owns scConnection. It must already be open, and it is neither opened nor
        ' closed here.
        Dim strSQL As String = _
            "INSERT INTO [POP_FilterDetails] ([ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated]) " & _
            "VALUES (@ID, @FilterType, @SelectedFilter, @FilterName, @SelectedAdvFilter, @LastUpdated)"

        Try

            'Create and configure the database command.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                ' If scConnection has a local transaction in progress, ExecuteNonQuery refuses a
                ' command with no Transaction set. In that case use the overload that takes
                ' stTransaction.
                scCommand.CommandTimeout = 15 'Timeout in seconds.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@FilterType", SqlDbType.Int).Value = intFilterType
                scCommand.Parameters.Add("@SelectedFilter", SqlDbType.NVarChar).Value = strSelectedFilter
                If strFilterName Is Nothing Then
                    scCommand.Parameters.Add("@FilterName", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@FilterName", SqlDbType.NVarChar).Value = strFilterName
                End If
                If strSelectedAdvFilter Is Nothing Then
                    scCommand.Parameters.Add("@SelectedAdvFilter", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SelectedAdvFilter", SqlDbType.NVarChar).Value = strSelectedAdvFilter
                End If
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                'Execute the command.
                scCommand.ExecuteNonQuery()

            End Using 'scCommand

        Catch ex As Threading.ThreadAbortException
            'Ignore ThreadAbortException as it is thrown internally by ASP.NET.
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPOP_FilterDetails.Insert: Error inserting record to table ""POP_FilterDetails"": " & ex.Message, _
                ex)
        End Try

    End Sub

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Inserts a new record into the table "POP_FilterDetails" using the specified database connection and sql transaction.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
                                    ByVal stTransaction As SqlClient.SqlTransaction, _
                                    ByVal intID As Integer, _
                                    ByVal intFilterType As Integer, _
                                    ByVal strSelectedFilter As String, _
                                    ByVal strFilterName As String, _
                                    ByVal strSelectedAdvFilter As String, _
                                    ByVal dtLastUpdated As DateTime)

        ' stTransaction must be a transaction started on scConnection. Committing or rolling back
        ' is left to the caller, so nothing written here is final until the caller commits.
        Dim strSQL As String = _
            "INSERT INTO [POP_FilterDetails] ([ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated]) " & _
            "VALUES (@ID, @FilterType, @SelectedFilter, @FilterName, @SelectedAdvFilter, @LastUpdated)"

        Try

            'Create and configure the database command.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15 'Timeout in seconds.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@FilterType", SqlDbType.Int).Value = intFilterType
                scCommand.Parameters.Add("@SelectedFilter", SqlDbType.NVarChar).Value = strSelectedFilter
                If strFilterName Is Nothing Then
                    scCommand.Parameters.Add("@FilterName", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@FilterName", SqlDbType.NVarChar).Value = strFilterName
                End If
                If strSelectedAdvFilter Is Nothing Then
                    scCommand.Parameters.Add("@SelectedAdvFilter", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SelectedAdvFilter", SqlDbType.NVarChar).Value = strSelectedAdvFilter
                End If
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                'Execute the command.
                scCommand.ExecuteNonQuery()

            End Using 'scCommand

        Catch ex As Threading.ThreadAbortException
            'Ignore ThreadAbortException as it is thrown internally by ASP.NET.
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPOP_FilterDetails.Insert: Error inserting record to table ""POP_FilterDetails"": " & ex.Message, _
                ex)
        End Try

    End Sub

#End Region 'Insert Record

#Region "Update Record"

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Updates the record with the given ID in the table "POP_FilterDetails" using default connection
    ''' credentials.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal intID As Integer, _
                                    ByVal intFilterType As Integer, _
                                    ByVal strSelectedFilter As String, _
                                    ByVal strFilterName As String, _
                                    ByVal strSelectedAdvFilter As String, _
                                    ByVal dtLastUpdated As DateTime)

        ' Only the row whose ID is intID gets these values.
        ' With no row present, zero rows are affected and no error is raised. The row count from
        ' ExecuteNonQuery is not checked, so Insert must have run first.
        Dim strSQL As String = _
            "UPDATE [POP_FilterDetails] SET " & _
                "[ID] = @ID, " & _
                "[FilterType] = @FilterType, " & _
                "[SelectedFilter] = @SelectedFilter, " & _
                "[FilterName] = @FilterName, " & _
                "[SelectedAdvFilter] = @SelectedAdvFilter, " & _
                "[LastUpdated] = @LastUpdated WHERE [ID] = @ID"

        Try

            'Create and open a connection using the default credentials.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' This connection is local to the call, so the update commits immediately and
                ' cannot be rolled back by a caller.
                scConnection.Open()

                'Create and configure the database command.
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15 'Timeout in seconds.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@FilterType", SqlDbType.Int).Value = intFilterType
                    scCommand.Parameters.Add("@SelectedFilter", SqlDbType.NVarChar).Value = strSelectedFilter
                    If strFilterName Is Nothing Then
                        scCommand.Parameters.Add("@FilterName", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@FilterName", SqlDbType.NVarChar).Value = strFilterName
                    End If
                    If strSelectedAdvFilter Is Nothing Then
                        scCommand.Parameters.Add("@SelectedAdvFilter", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@SelectedAdvFilter", SqlDbType.NVarChar).Value = strSelectedAdvFilter
                    End If
                    ' The same datetime limits as in Insert apply. An unset Date fails, and sub-3
                    ' ms parts are rounded.
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    'Execute the command.
                    scCommand.ExecuteNonQuery()
                End Using

                'Close the connection.
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            'Ignore ThreadAbortException as it is thrown internally by ASP.NET.
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPOP_FilterDetails.Update: Error updating record in table ""POP_FilterDetails"": " & ex.Message, _
                ex)
        End Try

    End Sub

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Updates records in the table "POP_FilterDetails" using the specified parameters and default connection credentials.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' Each parameter both names the column to set and supplies its value. With an @ID
        ' parameter only that row changes; without one there is no WHERE and every row changes.
        Dim liParams As New List(Of String)

        Try

            'Build the param list.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    ' This exception is raised inside the Try, so callers see it wrapped again
                    ' with the Update prefix. The '@' text ends up in the message of
                    ' InnerException.
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The column name is the parameter name with leading '@' removed, so the two must
                ' match exactly. For example, "@FilterName" produces "[FilterName] = @FilterName".
                liParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With no parameters, the statement ends at "SET " and the server rejects it. The
            ' resulting SqlException comes back wrapped in ApplicationException.
            Dim strSQL As String = _
                "UPDATE [POP_FilterDetails] SET " & String.Join(", ", liParams.ToArray) & If(liParams.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            'Create and open a connection using the default credentials.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create and configure the database command.
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15 'Timeout in seconds.
                    ' AddRange attaches the caller's SqlParameter objects to this command. A
                    ' SqlParameter can belong to only one command's collection at a time, so pass
                    ' new instances on each call.
                    scCommand.Parameters.AddRange(aspParams)

                    'Execute the command.
                    scCommand.ExecuteNonQuery()
                End Using

                'Close the connection.
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            'Ignore ThreadAbortException as it is thrown internally by ASP.NET.
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPOP_FilterDetails.Update: Error updating record in table ""POP_FilterDetails"": " & ex.Message, _
                ex)
        End Try

    End Sub

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Updates the record with the given ID in the table "POP_FilterDetails" using the specified
    ''' database connection.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                                    ByVal intID As Integer, _
                                    ByVal intFilterType As Integer, _
                                    ByVal strSelectedFilter As String, _
                                    ByVal strFilterName As String, _
                                    ByVal strSelectedAdvFilter As String, _
                                    ByVal dtLastUpdated As DateTime)

        ' Only the row whose ID is intID is overwritten. With no such row, nothing is
        ' written and no error is raised.
        Dim strSQL As String = _
            "UPDATE [POP_FilterDetails] SET " & _
                "[ID] = @ID, " & _
                "[FilterType] = @FilterType, " & _
                "[SelectedFilter] = @SelectedFilter, " & _
                "[FilterName] = @FilterName, " & _
                "[SelectedAdvFilter] = @SelectedAdvFilter, " & _
                "[LastUpdated] = @LastUpdated WHERE [ID] = @ID"

        Try

            'Create and configure the database command.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                ' scConnection must already be open and is left open. If it has a pending local
                ' transaction, this command fails because no Transaction is set.
                scCommand.CommandTimeout = 15 'Timeout in seconds.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@FilterType", SqlDbType.Int).Value = intFilterType
                scCommand.Parameters.Add("@SelectedFilter", SqlDbType.NVarChar).Value = strSelectedFilter
                If strFilterName Is Nothing Then
                    scCommand.Parameters.Add("@FilterName", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@FilterName", SqlDbType.NVarChar).Value = strFilterName
                End If
                If strSelectedAdvFilter Is Nothing Then
                    scCommand.Parameters.Add("@SelectedAdvFilter", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SelectedAdvFilter", SqlDbType.NVarChar).Value = strSelectedAdvFilter
                End If
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                'Execute the command.
                scCommand.ExecuteNonQuery()
            End Using 'scCommand

        Catch ex As Threading.ThreadAbortException
            'Ignore ThreadAbortException as it is thrown internally by ASP.NET.
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPOP_FilterDetails.Update: Error updating record in table ""POP_FilterDetails"": " & ex.Message, _
                ex)
        End Try

    End Sub

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Updates records in the table "POP_FilterDetails" using the specified parameters and specified database connection.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' Column names come from parameter names exactly as in the default-connection overload.
        ' With an @ID parameter only that row is affected; without one, every row is.
        Dim liParams As New List(Of String)

        Try

            'Build the param list.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' For example, "@FilterType" produces "[FilterType] = @FilterType". A name with
                ' several leading '@' characters loses all of them.
                liParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = _
                "UPDATE [POP_FilterDetails] SET " & String.Join(", ", liParams.ToArray) & If(liParams.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            'Create and configure the database command.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15 'Timeout in seconds.
                ' These SqlParameter instances stay attached to this command's collection. Passing
                ' the same instances again in a later call can fail, so create new ones.
                scCommand.Parameters.AddRange(aspParams)

                'Execute the command.
                scCommand.ExecuteNonQuery()
            End Using 'scCommand

        Catch ex As Threading.ThreadAbortException
            'Ignore ThreadAbortException as it is thrown internally by ASP.NET.
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPOP_FilterDetails.Update: Error updating record in table ""POP_FilterDetails"": " & ex.Message, _
                ex)
        End Try

    End Sub

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Updates records in the table "POP_FilterDetails" using the specified database connection and sql transaction.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
                                    ByVal intID As Integer, _
                                    ByVal intFilterType As Integer, _
                                    ByVal strSelectedFilter As String, _
                                    ByVal strFilterName As String, _
                                    ByVal strSelectedAdvFilter As String, _
                                    ByVal dtLastUpdated As DateTime)

        ' The row whose ID is intID is rewritten inside the caller's transaction. The change
        ' becomes visible to other connections only after the caller commits.
        Dim strSQL As String = _
            "UPDATE [POP_FilterDetails] SET " & _
                "[ID] = @ID, " & _
                "[FilterType] = @FilterType, " & _
                "[SelectedFilter] = @SelectedFilter, " & _
                "[FilterName] = @FilterName, " & _
                "[SelectedAdvFilter] = @SelectedAdvFilter, " & _
                "[LastUpdated] = @LastUpdated WHERE [ID] = @ID"

        Try

            'Create and configure the database command.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' stTransaction must have been started on scConnection, or execution throws.
                scCommand.CommandTimeout = 15 'Timeout in seconds.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@FilterType", SqlDbType.Int).Value = intFilterType
                scCommand.Parameters.Add("@SelectedFilter", SqlDbType.NVarChar).Value = strSelectedFilter
                If strFilterName Is Nothing Then
                    scCommand.Parameters.Add("@FilterName", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@FilterName", SqlDbType.NVarChar).Value = strFilterName
                End If
                If strSelectedAdvFilter Is Nothing Then
                    scCommand.Parameters.Add("@SelectedAdvFilter", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SelectedAdvFilter", SqlDbType.NVarChar).Value = strSelectedAdvFilter
                End If
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                'Execute the command.
                scCommand.ExecuteNonQuery()
            End Using 'scCommand

        Catch ex As Threading.ThreadAbortException
            'Ignore ThreadAbortException as it is thrown internally by ASP.NET.
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPOP_FilterDetails.Update: Error updating record in table ""POP_FilterDetails"": " & ex.Message, _
                ex)
        End Try

    End Sub

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Updates records in the table "POP_FilterDetails" using the specified parameters, specified database connection and
    ''' specified sql transaction.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' An empty aspParams produces "UPDATE ... SET " with nothing after it, which fails on the
        ' server and comes back wrapped.
        Dim liParams As New List(Of String)

        Try

            'Build the param list.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                liParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = _
                "UPDATE [POP_FilterDetails] SET " & String.Join(", ", liParams.ToArray) & If(liParams.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            'Create and configure the database command.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15 'Timeout in seconds.
                ' The command is bound to stTransaction, so the update rolls back if the caller
                ' rolls back.
                scCommand.Parameters.AddRange(aspParams)

                'Execute the command.
                scCommand.ExecuteNonQuery()
            End Using 'scCommand

        Catch ex As Threading.ThreadAbortException
            'Ignore ThreadAbortException as it is thrown internally by ASP.NET.
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPOP_FilterDetails.Update: Error updating record in table ""POP_FilterDetails"": " & ex.Message, _
                ex)
        End Try

    End Sub

#End Region 'Update Record

#Region "Get Data Row"

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Selects a single record from the table "POP_FilterDetails" as a clsDrPOP_FilterDetails object using default connection credentials.
    ''' </summary>
    ''' <returns>Returns Nothing if nothing selected.</returns>
    Friend Shared Function GetDataRow() As clsDrPOP_FilterDetails

        Dim drData As clsDrPOP_FilterDetails = Nothing
        ' DBTimeStamp is read but never written by Insert or Update, so its value comes from the
        ' database. There is no ORDER BY.
        Dim strSQL As String = _
            "SELECT " & _
                "[ID], " & _
                "[FilterType], " & _
                "[SelectedFilter], " & _
                "[FilterName], " & _
                "[SelectedAdvFilter], " & _
                "[LastUpdated], " & _
                "[DBTimeStamp] " & _
            "FROM [POP_FilterDetails]"

        Try

            'Create and open a connection using the default credentials.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create and configure the database command.
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' This timeout covers the whole read performed by Fill below.
                    scCommand.CommandTimeout = 15 'Timeout in seconds.

                    'Execute the command and retrieve the data.
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Using dtData As New clsDtPOP_FilterDetails
                            ' Fill opens the connection itself only when it is closed. Here it is
                            ' already open, so Fill leaves it open for the Using block to dispose.
                            sdaAdapter.Fill(dtData)
                            ' Only the first row is returned. With several rows and no ORDER BY,
                            ' which one comes first is not defined. The DirectCast fails with
                            ' InvalidCastException, wrapped below, unless clsDtPOP_FilterDetails
                            ' creates clsDrPOP_FilterDetails rows.
                            If dtData.Rows.Count > 0 Then drData = DirectCast(dtData.Rows(0), clsDrPOP_FilterDetails)
                        End Using
                    End Using
                End Using

                'Close the connection.
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            'Ignore ThreadAbortException as it is thrown internally by ASP.NET.
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPOP_FilterDetails.GetDataRow: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, _
                ex)
        End Try

        ' Nothing is returned when the table is empty. Callers must check before reading fields.
        Return drData

    End Function

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Selects a single record from the table "POP_FilterDetails" as a clsDrPOP_FilterDetails object using the specified parameters
    ''' and default connection credentials.
    ''' </summary>
    ''' <returns>Returns Nothing if nothing selected.</returns>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrPOP_FilterDetails

        Dim drData As clsDrPOP_FilterDetails = Nothing

        Try

            ' Each parameter becomes an equality test on the column of the same name. The tests
            ' are joined with AND, and no parameters means no WHERE, which behaves like the
            ' parameterless overload.
            Dim Params As List(Of String) = New List(Of String)
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[FilterType], " & _
                    "[SelectedFilter], " & _
                    "[FilterName], " & _
                    "[SelectedAdvFilter], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp] " & _
                "FROM [POP_FilterDetails]"

            'Build the param list.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Raised inside the Try, so this reaches the caller wrapped with the GetDataRow
                ' prefix.
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim strips '@' from both ends, unlike the TrimStart used in Update. For
                ' example, "@ID" and "@FilterType" give "WHERE [ID] = @ID AND [FilterType] =
                ' @FilterType".
                Params.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'Add the WHERE parameters to the SQL statement.
            If Params.Count > 0 Then strSQL &= " WHERE " & Join(Params.ToArray, " AND ")

            'Create and open a connection using the default credentials.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create and configure the database command.
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15 'Timeout in seconds.
                    ' The parameter values feed the WHERE tests. A parameter whose Value is
                    ' Nothing is treated as not supplied and fails. Also, "[Col] = @Col" with a
                    ' NULL value never matches a NULL column, so the result is Nothing rather than
                    ' an error.
                    scCommand.Parameters.AddRange(aspParams)

                    'Execute the command and retrieve the data.
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Using dtData As New clsDtPOP_FilterDetails
                            sdaAdapter.Fill(dtData)
                            ' If several rows match, only the first one Fill returns is kept. The
                            ' order is undefined because there is no ORDER BY.
                            If dtData.Rows.Count > 0 Then drData = DirectCast(dtData.Rows(0), clsDrPOP_FilterDetails)
                        End Using
                    End Using
                End Using

                'Close the connection.
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            'Ignore ThreadAbortException as it is thrown internally by ASP.NET.
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPOP_FilterDetails.GetDataRow: Error retrieving data from table ""POP_FilterDetails"": " & ex.Message, _
                ex)
        End Try

        ' Nothing is returned when no row matches the WHERE tests or the table is empty.
        Return drData

    End Function

#End Region 'Get Data Row

End Class
