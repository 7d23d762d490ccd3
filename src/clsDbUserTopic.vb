' Wraps the UserTopic table in static SQL Server helpers that insert, update and read rows through
' parameterized commands. Inserts and updates each come in three connection modes: one opens and
' disposes its own connection from Settings.RmsConnectionString, one runs on an open connection
' the caller supplies, and one also enlists a caller-supplied transaction so several calls commit
' or roll back together. Inserts either let the database assign the ID and read it back with
' SELECT @@Identity on the same connection, or write an explicit ID and return nothing. The
' ParamArray overloads turn each SqlParameter name into a column name to build a SET list or a
' WHERE clause, so parameter names must match UserTopic columns. Every failure other than a thread
' abort reaches the caller as an ApplicationException naming the method, with the original
' exception as InnerException.
Partial Friend NotInheritable Class clsDbUserTopic

#Region "Insert"

    ''' <summary>
    ''' Inserts a record into the UserTopic table.
    ''' </summary>
    ''' <param name="shtContextID">SMALLINT value to insert into the ContextID field.</param>
    ''' <param name="strTitle">SYSNAME value to insert into the Title field.</param>
    ''' <param name="strText">MEMO value to insert into the Text field.</param>
    ''' <returns>INT value of the identity field of the newly inserted record.</returns>
    Friend Shared Function Insert(ByVal shtContextID As Short, ByVal strTitle As String, _
                                  ByVal strText As String) As Integer

        Dim strCommand As String
        Dim cnConnection As SqlClient.SqlConnection
        Dim cmdInsert As SqlClient.SqlCommand
        ' cmdGetId runs after cmdInsert on the same connection, because the identity it reads
        ' belongs to that connection's session.
        Dim cmdGetId As SqlClient.SqlCommand

        Try
            ' ID is left out of the column list so the database assigns it, and the new value is
            ' read back further down.
            strCommand = "INSERT INTO [UserTopic] ([ContextID], [Title], [Text]) VALUES " _
                & "(@ContextID, @Title, @Text)"

            ' This overload creates and owns the connection, so it is opened, closed and disposed
            ' within the call. Callers that need a shared connection or transaction use the
            ' overloads that take one.
            cnConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)

            Try
                cnConnection.Open()
                cmdInsert = New SqlClient.SqlCommand(strCommand, cnConnection)
                Try
                    ' CommandTimeout is in seconds. A statement that runs longer than 15 seconds
                    ' raises a SqlException, which the outer handler wraps.
                    cmdInsert.CommandTimeout = 15

                    ' Each parameter has an explicit SQL type. An NVarChar parameter with no Size
                    ' takes its length from the value assigned.
                    cmdInsert.Parameters.Add("@ContextID", SqlDbType.SmallInt).Value = shtContextID
                    cmdInsert.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    ' A Nothing Text is sent as DBNull.Value, because SqlClient treats a parameter
                    ' whose Value is Nothing as not supplied. Title gets no such mapping.
                    If strText Is Nothing Then
                        cmdInsert.Parameters.Add("@Text", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmdInsert.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                    End If


                    ' The affected-row count is not used, so a failed insert shows up only as an
                    ' exception.
                    cmdInsert.ExecuteNonQuery()

                Finally
                    ' The insert command is disposed before the identity query runs. The inserted
                    ' row's identity stays with the session because the connection remains open.
                    If Not cmdInsert Is Nothing Then CType(cmdInsert, IDisposable).Dispose()
                End Try

                ' @@Identity returns the last identity value generated in the current session. It
                ' must therefore run on the same open connection as the insert, or it would not
                ' report this row's ID.
                cmdGetId = New SqlClient.SqlCommand("SELECT @@Identity", cnConnection)
                Try
                    cmdGetId.CommandTimeout = 15

                    ' @@Identity comes back as a decimal, and CInt narrows it to Integer. If the
                    ' session has generated no identity, the result is DBNull, CInt throws, and
                    ' the handler wraps the error. Assigning to the function name sets the return
                    ' value.
                    Insert = CInt(cmdGetId.ExecuteScalar)
                Finally
                    If Not cmdGetId Is Nothing Then CType(cmdGetId, IDisposable).Dispose()
                End Try

                ' Close returns the connection to the pool on the success path. The Finally below
                ' disposes it on every path, including when Open or either command throws.
                cnConnection.Close()
            Finally
                If Not cnConnection Is Nothing Then CType(cnConnection, IDisposable).Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown unchanged so it is not wrapped. The runtime
            ' re-raises an abort at the end of a catch block anyway.
            Throw

        Catch ex As Exception
            ' Any other exception, such as a SqlException or a conversion error, is wrapped with
            ' the method and table name. The original is kept as InnerException for callers that
            ' need the server's error.
            Throw New ApplicationException("clsDbUserTopic.Insert: Error inserting record to " _
                & "table ""UserTopic"": " & ex.Message, ex)

        End Try

    End Function


    ''' <summary>
    ''' Inserts a record into the UserTopic table.
    ''' </summary>
    ''' <param name="intID">INT value to insert into the ID field.</param>
    ''' <param name="shtContextID">SMALLINT value to insert into the ContextID field.</param>
    ''' <param name="strTitle">SYSNAME value to insert into the Title field.</param>
    ''' <param name="strText">MEMO value to insert into the Text field.</param>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal shtContextID As Short, _
                             ByVal strTitle As String, ByVal strText As String)

        Dim strCommand As String
        Dim cnConnection As SqlClient.SqlConnection
        Dim cmdInsert As SqlClient.SqlCommand

        Try
            ' The caller supplies ID, so no identity is read back and the Sub returns nothing. If
            ' the server rejects the given ID, the insert fails as a SqlException that the handler
            ' below wraps.
            strCommand = "INSERT INTO [UserTopic] ([ID], [ContextID], [Title], [Text]) VALUES (@ID, " _
                & "@ContextID, @Title, @Text)"

            ' This overload follows the same create, open, close and dispose sequence as the
            ' identity-returning overload that owns its connection.
            cnConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)

            Try
                cnConnection.Open()
                cmdInsert = New SqlClient.SqlCommand(strCommand, cnConnection)
                Try
                    cmdInsert.CommandTimeout = 15

                    cmdInsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdInsert.Parameters.Add("@ContextID", SqlDbType.SmallInt).Value = shtContextID
                    cmdInsert.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    ' Text uses the same Nothing-to-DBNull mapping as every other overload, so a
                    ' Nothing argument stores SQL NULL.
                    If strText Is Nothing Then
                        cmdInsert.Parameters.Add("@Text", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmdInsert.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                    End If


                    cmdInsert.ExecuteNonQuery()

                Finally
                    If Not cmdInsert Is Nothing Then CType(cmdInsert, IDisposable).Dispose()
                End Try

                ' Close runs only on success. The Finally disposes the connection whether or not
                ' the insert threw.
                cnConnection.Close()
            Finally
                If Not cnConnection Is Nothing Then CType(cnConnection, IDisposable).Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is passed through unwrapped, as in the other overloads.
            Throw

        Catch ex As Exception
            ' Errors are wrapped with the same message prefix as the identity-returning Insert, so
            ' the text does not tell the caller which overload failed.
            Throw New ApplicationException("clsDbUserTopic.Insert: Error inserting record to " _
                & "table ""UserTopic"": " & ex.Message, ex)

        End Try

    End Sub


    ''' <summary>
    ''' Inserts a record into the UserTopic table.
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection object.</param>
    ''' <param name="shtContextID">SMALLINT value to insert into the ContextID field.</param>
    ''' <param name="strTitle">SYSNAME value to insert into the Title field.</param>
    ''' <param name="strText">MEMO value to insert into the Text field.</param>
    ''' <returns>INT value of the identity field of the newly inserted record.</returns>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, _
                                  ByVal shtContextID As Short, ByVal strTitle As String, _
                                  ByVal strText As String) As Integer

        Dim strCommand As String
        Dim cmdInsert As SqlClient.SqlCommand
        Dim cmdGetId As SqlClient.SqlCommand

        Try
            strCommand = "INSERT INTO [UserTopic] ([ContextID], [Title], [Text]) VALUES " _
                & "(@ContextID, @Title, @Text)"

            ' The caller owns scConnection, which must already be open. This method neither opens,
            ' closes nor disposes it. A command without a transaction is rejected by SqlClient if
            ' the connection has a pending local transaction; the overloads that take
            ' stTransaction exist for that case.
            cmdInsert = New SqlClient.SqlCommand(strCommand, scConnection)
            Try
                cmdInsert.CommandTimeout = 15

                cmdInsert.Parameters.Add("@ContextID", SqlDbType.SmallInt).Value = shtContextID
                cmdInsert.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                If strText Is Nothing Then
                    cmdInsert.Parameters.Add("@Text", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                End If


                ' The insert and the identity read both run on the caller's session.
                cmdInsert.ExecuteNonQuery()

            Finally
                If Not cmdInsert Is Nothing Then CType(cmdInsert, IDisposable).Dispose()
            End Try

            ' Because @@Identity is per session, reading it on the caller's connection right after
            ' the insert gives the ID of the row just written.
            cmdGetId = New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
            Try
                cmdGetId.CommandTimeout = 15

                ' The conversion matches the first overload: a decimal is narrowed with CInt, and
                ' DBNull throws and is wrapped.
                Insert = CInt(cmdGetId.ExecuteScalar)
            Finally
                If Not cmdGetId Is Nothing Then CType(cmdGetId, IDisposable).Dispose()
            End Try


        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unwrapped.
            Throw

        Catch ex As Exception
            ' Every other error is wrapped. scConnection is left in whatever state the failure
            ' produced, for the caller to handle.
            Throw New ApplicationException("clsDbUserTopic.Insert: Error inserting record to " _
                & "table ""UserTopic"": " & ex.Message, ex)

        End Try

    End Function


    ''' <summary>
    ''' Inserts a record into the UserTopic table.
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection object.</param>
    ''' <param name="intID">INT value to insert into the ID field.</param>
    ''' <param name="shtContextID">SMALLINT value to insert into the ContextID field.</param>
    ''' <param name="strTitle">SYSNAME value to insert into the Title field.</param>
    ''' <param name="strText">MEMO value to insert into the Text field.</param>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal intID As Integer, ByVal shtContextID As Short, _
                             ByVal strTitle As String, ByVal strText As String)

        Dim strCommand As String
        Dim cmdInsert As SqlClient.SqlCommand

        Try
            ' The explicit-ID insert runs on the caller's open connection. Nothing is returned,
            ' and the connection stays open afterwards.
            strCommand = "INSERT INTO [UserTopic] ([ID], [ContextID], [Title], [Text]) " _
                & "VALUES (@ID, @ContextID, @Title, @Text)"

            ' No transaction is attached, so this overload cannot be used while the caller has a
            ' local transaction pending on scConnection.
            cmdInsert = New SqlClient.SqlCommand(strCommand, scConnection)
            Try
                cmdInsert.CommandTimeout = 15

                cmdInsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdInsert.Parameters.Add("@ContextID", SqlDbType.SmallInt).Value = shtContextID
                cmdInsert.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                If strText Is Nothing Then
                    cmdInsert.Parameters.Add("@Text", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                End If


                ' Only an exception signals failure; the affected-row count is ignored.
                cmdInsert.ExecuteNonQuery()

            Finally
                ' Only the command is disposed here. The connection belongs to the caller.
                If Not cmdInsert Is Nothing Then CType(cmdInsert, IDisposable).Dispose()
            End Try


        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unwrapped.
            Throw

        Catch ex As Exception
            ' Other errors are wrapped under the shared Insert message.
            Throw New ApplicationException("clsDbUserTopic.Insert: Error inserting record to " _
                & "table ""UserTopic"": " & ex.Message, ex)

        End Try

    End Sub


    ''' <summary>
    ''' Inserts a record into the UserTopic table.
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection object.</param>
    ''' <param name="stTransaction">Open SqlTransaction object.</param>
    ''' <param name="shtContextID">SMALLINT value to insert into the ContextID field.</param>
    ''' <param name="strTitle">SYSNAME value to insert into the Title field.</param>
    ''' <param name="strText">MEMO value to insert into the Text field.</param>
    ''' <returns>INT value of the identity field of the newly inserted record.</returns>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, _
                                  ByVal stTransaction As SqlClient.SqlTransaction, _
                                  ByVal shtContextID As Short, ByVal strTitle As String, _
                                  ByVal strText As String) As Integer

        Dim strCommand As String
        Dim cmdInsert As SqlClient.SqlCommand
        Dim cmdGetId As SqlClient.SqlCommand

        Try
            strCommand = "INSERT INTO [UserTopic] ([ContextID], [Title], [Text]) VALUES " _
                & "(@ContextID, @Title, @Text)"

            ' The command is enlisted in stTransaction, which must belong to scConnection. Whether
            ' the insert is kept or undone depends on the caller's Commit or Rollback, not on this
            ' method.
            cmdInsert = New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
            Try
                cmdInsert.CommandTimeout = 15

                cmdInsert.Parameters.Add("@ContextID", SqlDbType.SmallInt).Value = shtContextID
                cmdInsert.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                If strText Is Nothing Then
                    cmdInsert.Parameters.Add("@Text", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                End If


                ' The row is written inside the caller's transaction, so it is not committed when
                ' this call returns.
                cmdInsert.ExecuteNonQuery()

            Finally
                If Not cmdInsert Is Nothing Then CType(cmdInsert, IDisposable).Dispose()
            End Try

            ' The identity query must also carry the transaction, because SqlClient refuses a
            ' command without it while the connection has a pending local transaction. It reads
            ' the ID inside that transaction, before any commit.
            cmdGetId = New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
            Try
                cmdGetId.CommandTimeout = 15

                ' If the caller later rolls back, the ID returned here no longer names a stored
                ' row.
                Insert = CInt(cmdGetId.ExecuteScalar)
            Finally
                If Not cmdGetId Is Nothing Then CType(cmdGetId, IDisposable).Dispose()
            End Try


        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unwrapped.
            Throw

        Catch ex As Exception
            ' Other errors are wrapped. The transaction is neither committed nor rolled back here,
            ' so the caller decides what happens to it after the exception.
            Throw New ApplicationException("clsDbUserTopic.Insert: Error inserting record to " _
                & "table ""UserTopic"": " & ex.Message, ex)

        End Try

    End Function


    ''' <summary>
    ''' Inserts a record into the UserTopic table.
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection object.</param>
    ''' <param name="stTransaction">Open SqlTransaction object.</param>
    ''' <param name="intID">INT value to insert into the ID field.</param>
    ''' <param name="shtContextID">SMALLINT value to insert into the ContextID field.</param>
    ''' <param name="strTitle">SYSNAME value to insert into the Title field.</param>
    ''' <param name="strText">MEMO value to insert into the Text field.</param>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                             ByVal intID As Integer, ByVal shtContextID As Short, _
                             ByVal strTitle As String, ByVal strText As String)

        Dim strCommand As String
        Dim cmdInsert As SqlClient.SqlCommand

        Try
            ' The explicit-ID insert runs inside the caller's transaction.
            strCommand = "INSERT INTO [UserTopic] ([ID], [ContextID], [Title], [Text]) " _
                & "VALUES (@ID, @ContextID, @Title, @Text)"

            ' Both the connection and the transaction stay owned by the caller, and nothing is
            ' committed here.
            cmdInsert = New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
            Try
                cmdInsert.CommandTimeout = 15

                cmdInsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdInsert.Parameters.Add("@ContextID", SqlDbType.SmallInt).Value = shtContextID
                cmdInsert.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                If strText Is Nothing Then
                    cmdInsert.Parameters.Add("@Text", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                End If


                ' The insert becomes permanent only when the caller commits stTransaction.
                cmdInsert.ExecuteNonQuery()

            Finally
                If Not cmdInsert Is Nothing Then CType(cmdInsert, IDisposable).Dispose()
            End Try


        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unwrapped.
            Throw

        Catch ex As Exception
            ' Other errors are wrapped, and stTransaction is left for the caller to roll back or
            ' commit.
            Throw New ApplicationException("clsDbUserTopic.Insert: Error inserting record to " _
                & "table ""UserTopic"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

#Region "Update"

    ''' <summary>
    ''' Updates a record in the UserTopic table.
    ''' </summary>
    ''' <param name="intID">INT value to set the ID field.</param>
    ''' <param name="shtContextID">SMALLINT value to set the ContextID field.</param>
    ''' <param name="strTitle">SYSNAME value to set the Title field.</param>
    ''' <param name="strText">MEMO value to set the Text field.</param>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal shtContextID As Short, _
                             ByVal strTitle As String, ByVal strText As String)

        Dim strCommand As String
        Dim cnConnection As SqlClient.SqlConnection
        Dim cmdUpdate As SqlClient.SqlCommand

        Try
            ' This full-row form overwrites ContextID, Title and Text together for the row
            ' matching ID. An ID that matches no row updates zero rows and raises no error, since
            ' the count from ExecuteNonQuery is not checked.
            strCommand = "UPDATE [UserTopic] SET [ContextID] = @ContextID, [Title] = @Title, " _
                & "[Text] = @Text WHERE [ID] = @ID"

            ' This overload creates and owns its connection, like the first Insert.
            cnConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)

            Try
                cnConnection.Open()

                cmdUpdate = New SqlClient.SqlCommand(strCommand, cnConnection)
                Try
                    cmdUpdate.CommandTimeout = 15

                    cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdUpdate.Parameters.Add("@ContextID", SqlDbType.SmallInt).Value = shtContextID
                    cmdUpdate.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    ' A Nothing Text sets the column to NULL rather than leaving its current value
                    ' unchanged.
                    If strText Is Nothing Then
                        cmdUpdate.Parameters.Add("@Text", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmdUpdate.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                    End If


                    ' The number of rows changed is discarded.
                    cmdUpdate.ExecuteNonQuery()

                Finally
                    If Not cmdUpdate Is Nothing Then CType(cmdUpdate, IDisposable).Dispose()
                End Try

                ' Close runs on the success path only. The Finally disposes the connection on
                ' every path.
                cnConnection.Close()
            Finally
                If Not cnConnection Is Nothing Then CType(cnConnection, IDisposable).Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unwrapped.
            Throw

        Catch ex As Exception
            ' Other errors are wrapped with the Update prefix and the original kept as
            ' InnerException.
            Throw New ApplicationException("clsDbUserTopic.Update: Error updating record in " _
                & "table ""UserTopic"": " & ex.Message, ex)

        End Try

    End Sub


    ''' <summary>
    ''' Updates a record in the UserTopic table.
    ''' </summary>
    ''' <param name="intID">INT value to set the ID field.</param>
    ''' <param name="aspParams">Array of optional SqlParameter objects</param>
    Friend Shared Sub Update(ByVal intID As Integer, _
                             ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim strCommand As String
        ' lstSqlParams collects one "[Column] = @Column" fragment per caller parameter, in
        ' argument order.
        Dim lstSqlParams As New List(Of String)
        Dim cnConnection As SqlClient.SqlConnection
        Dim cmdUpdate As SqlClient.SqlCommand

        Try
            ' Each parameter name, without its '@', is used as the column name, so callers must
            ' name parameters after UserTopic columns. For example, parameters @Title and @Text
            ' give the SET list "[Title] = @Title, [Text] = @Text".
            For Each parameter As SqlClient.SqlParameter In aspParams
                ' This check throws inside the outer Try. The ApplicationException it raises
                ' therefore reaches the caller wrapped inside the method's own
                ' ApplicationException, as InnerException.
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & parameter.ParameterName)
                End If
                ' TrimStart removes every leading '@'. For example, @@Title would also map to
                ' [Title] while its placeholder stays @@Title.
                lstSqlParams.Add("[" & parameter.ParameterName.TrimStart("@"c) _
                    & "] = " & parameter.ParameterName)
            Next

            ' With no parameters the SET list is empty and the text is not valid SQL. The server
            ' rejects it, and the error comes back wrapped.
            strCommand = "UPDATE [UserTopic] SET " _
                & String.Join(", ", _
                              lstSqlParams.ToArray) _
                & " WHERE [ID] = @ID"

            ' The connection is created only after the SQL text is built, so a bad parameter name
            ' fails before any connection is opened.
            cnConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)

            Try
                cnConnection.Open()

                cmdUpdate = New SqlClient.SqlCommand(strCommand, cnConnection)
                Try
                    cmdUpdate.CommandTimeout = 15

                    ' @ID is added here for the WHERE clause. The caller's parameters supply both
                    ' the values and, through their names, the columns.
                    cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's parameters are added with whatever types, sizes and values the
                    ' caller set. A parameter whose Value is Nothing counts as not supplied, so a
                    ' column is set to NULL only with DBNull.Value.
                    cmdUpdate.Parameters.AddRange(aspParams)

                    ' Only the listed columns change. Columns not named by a parameter keep their
                    ' current values.
                    cmdUpdate.ExecuteNonQuery()

                Finally
                    If Not cmdUpdate Is Nothing Then CType(cmdUpdate, IDisposable).Dispose()
                End Try

                ' Close runs on the success path only. The Finally disposes the connection on
                ' every path.
                cnConnection.Close()
            Finally
                If Not cnConnection Is Nothing Then CType(cnConnection, IDisposable).Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unwrapped.
            Throw

        Catch ex As Exception
            ' Both the '@' check failure and server errors arrive here and are wrapped the same
            ' way.
            Throw New ApplicationException("clsDbUserTopic.Update: Error updating record in " _
                & "table ""UserTopic"": " & ex.Message, ex)

        End Try

    End Sub


    ''' <summary>
    ''' Updates a record in the UserTopic table.
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection object.</param>
    ''' <param name="intID">INT value to set the ID field.</param>
    ''' <param name="shtContextID">SMALLINT value to set the ContextID field.</param>
    ''' <param name="strTitle">SYSNAME value to set the Title field.</param>
    ''' <param name="strText">MEMO value to set the Text field.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal intID As Integer, ByVal shtContextID As Short, _
                             ByVal strTitle As String, ByVal strText As String)

        Dim strCommand As String
        Dim cmdUpdate As SqlClient.SqlCommand

        Try
            ' The full-row update runs on the caller's open connection.
            strCommand = "UPDATE [UserTopic] SET [ContextID] = @ContextID, [Title] = @Title, " _
                & "[Text] = @Text WHERE [ID] = @ID"

            ' The caller owns scConnection. It must be open, have no pending local transaction,
            ' and is left open afterwards.
            cmdUpdate = New SqlClient.SqlCommand(strCommand, scConnection)
            Try
                cmdUpdate.CommandTimeout = 15

                cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdUpdate.Parameters.Add("@ContextID", SqlDbType.SmallInt).Value = shtContextID
                cmdUpdate.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                If strText Is Nothing Then
                    cmdUpdate.Parameters.Add("@Text", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdUpdate.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                End If


                ' A missing ID updates nothing and raises no error.
                cmdUpdate.ExecuteNonQuery()

            Finally
                ' Only the command is disposed here.
                If Not cmdUpdate Is Nothing Then CType(cmdUpdate, IDisposable).Dispose()
            End Try


        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unwrapped.
            Throw

        Catch ex As Exception
            ' Other errors are wrapped with the Update prefix.
            Throw New ApplicationException("clsDbUserTopic.Update: Error updating record in " _
                & "table ""UserTopic"": " & ex.Message, ex)

        End Try

    End Sub


    ''' <summary>
    ''' Updates a record in the UserTopic table.
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection object.</param>
    ''' <param name="intID">INT value to set the ID field.</param>
    ''' <param name="aspParams">Array of optional SqlParameter objects</param>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal intID As Integer, _
                             ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim strCommand As String
        ' lstSqlParams holds the SET fragments built from the caller's parameter names.
        Dim lstSqlParams As New List(Of String)
        Dim cmdUpdate As SqlClient.SqlCommand

        Try
            ' Uses the same name-to-column mapping and '@' check as the ParamArray overload that
            ' owns its connection, but runs on the caller's open connection.
            For Each parameter As SqlClient.SqlParameter In aspParams
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & parameter.ParameterName)
                End If
                lstSqlParams.Add("[" & parameter.ParameterName.TrimStart("@"c) _
                    & "] = " & parameter.ParameterName)
            Next

            ' An empty aspParams produces an empty SET list, which the server rejects.
            strCommand = "UPDATE [UserTopic] SET " _
                & String.Join(", ", _
                              lstSqlParams.ToArray) _
                & " WHERE [ID] = @ID"

            ' The caller owns scConnection, and it is not closed here.
            cmdUpdate = New SqlClient.SqlCommand(strCommand, scConnection)
            Try
                cmdUpdate.CommandTimeout = 15

                cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's parameters follow @ID in the collection. They are matched to the
                ' placeholders by name, not by position.
                cmdUpdate.Parameters.AddRange(aspParams)

                cmdUpdate.ExecuteNonQuery()

            Finally
                If Not cmdUpdate Is Nothing Then CType(cmdUpdate, IDisposable).Dispose()
            End Try


        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unwrapped.
            Throw

        Catch ex As Exception
            ' Other errors are wrapped with the Update prefix.
            Throw New ApplicationException("clsDbUserTopic.Update: Error updating record in " _
                & "table ""UserTopic"": " & ex.Message, ex)

        End Try

    End Sub


    ''' <summary>
    ''' Updates a record in the UserTopic table.
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection object.</param>
    ''' <param name="stTransaction">Open SqlTransaction object.</param>
    ''' <param name="intID">INT value to set the ID field.</param>
    ''' <param name="shtContextID">SMALLINT value to set the ContextID field.</param>
    ''' <param name="strTitle">SYSNAME value to set the Title field.</param>
    ''' <param name="strText">MEMO value to set the Text field.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                             ByVal intID As Integer, ByVal shtContextID As Short, _
                             ByVal strTitle As String, ByVal strText As String)

        Dim strCommand As String
        Dim cmdUpdate As SqlClient.SqlCommand

        Try
            ' The full-row update runs inside the caller's transaction.
            strCommand = "UPDATE [UserTopic] SET [ContextID] = @ContextID, [Title] = @Title, " _
                & "[Text] = @Text WHERE [ID] = @ID"

            ' stTransaction must belong to scConnection. The change is kept or undone only by the
            ' caller's Commit or Rollback.
            cmdUpdate = New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
            Try
                cmdUpdate.CommandTimeout = 15

                cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdUpdate.Parameters.Add("@ContextID", SqlDbType.SmallInt).Value = shtContextID
                cmdUpdate.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                If strText Is Nothing Then
                    cmdUpdate.Parameters.Add("@Text", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdUpdate.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                End If


                ' The new values are visible to commands in the same transaction before commit.
                cmdUpdate.ExecuteNonQuery()

            Finally
                If Not cmdUpdate Is Nothing Then CType(cmdUpdate, IDisposable).Dispose()
            End Try


        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unwrapped.
            Throw

        Catch ex As Exception
            ' Other errors are wrapped, and the transaction is left for the caller to end.
            Throw New ApplicationException("clsDbUserTopic.Update: Error updating record in " _
                & "table ""UserTopic"": " & ex.Message, ex)

        End Try

    End Sub


    ''' <summary>
    ''' Updates a record in the UserTopic table.
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection object.</param>
    ''' <param name="stTransaction">Open SqlTransaction object.</param>
    ''' <param name="intID">INT value to set the ID field.</param>
    ''' <param name="aspParams">Array of optional SqlParameter objects</param>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                             ByVal intID As Integer, _
                             ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim strCommand As String
        ' lstSqlParams holds the SET fragments for the transactional partial update.
        Dim lstSqlParams As New List(Of String)
        Dim cmdUpdate As SqlClient.SqlCommand

        Try
            ' Uses the same name-to-column mapping and '@' check as the other ParamArray Update
            ' overloads.
            For Each parameter As SqlClient.SqlParameter In aspParams
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & parameter.ParameterName)
                End If
                lstSqlParams.Add("[" & parameter.ParameterName.TrimStart("@"c) _
                    & "] = " & parameter.ParameterName)
            Next

            ' Example: a single parameter @ContextID produces "UPDATE [UserTopic] SET [ContextID]
            ' = @ContextID WHERE [ID] = @ID".
            strCommand = "UPDATE [UserTopic] SET " _
                & String.Join(", ", _
                              lstSqlParams.ToArray) _
                & " WHERE [ID] = @ID"

            ' The command is enlisted in the caller's transaction on the caller's connection, and
            ' neither is ended here.
            cmdUpdate = New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
            Try
                cmdUpdate.CommandTimeout = 15

                cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's parameters are matched to the SET placeholders by name.
                cmdUpdate.Parameters.AddRange(aspParams)

                cmdUpdate.ExecuteNonQuery()

            Finally
                If Not cmdUpdate Is Nothing Then CType(cmdUpdate, IDisposable).Dispose()
            End Try


        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unwrapped.
            Throw

        Catch ex As Exception
            ' Other errors are wrapped, and the transaction stays open for the caller.
            Throw New ApplicationException("clsDbUserTopic.Update: Error updating record in " _
                & "table ""UserTopic"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

#Region "Select"

    ''' <summary>
    ''' Retrieves a single record from the UserTopic table.
    ''' </summary>
    ''' <returns>clsDrUserTopic object, or Nothing.</returns>
    Friend Shared Function GetDataRow() As clsDbUserTopic.clsDrUserTopic

        Dim strCommand As String
        Dim cnConnection As SqlClient.SqlConnection
        Dim cmdSelect As SqlClient.SqlCommand
        Dim daAdapter As SqlClient.SqlDataAdapter
        ' dtResults is the typed table that Fill loads. The row returned is cast from its first
        ' row.
        Dim dtResults As clsDbUserTopic.clsDtUserTopic

        Try
            ' The query has no WHERE and no ORDER BY, so the result is whichever row the server
            ' returns first from the whole table.
            strCommand = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] " _
                & "FROM [UserTopic]"

            cnConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)

            Try
                cnConnection.Open()

                cmdSelect = New SqlClient.SqlCommand(strCommand, cnConnection)
                Try
                    cmdSelect.CommandTimeout = 15

                    ' The adapter wraps cmdSelect. Fill finds the connection already open and
                    ' leaves it open, so the Close below still applies.
                    daAdapter = New SqlClient.SqlDataAdapter(cmdSelect)
                    Try
                        dtResults = New clsDbUserTopic.clsDtUserTopic()
                        Try
                            ' Fill loads every row the query returns, even though only the first
                            ' is used.
                            daAdapter.Fill(dtResults)

                            ' With no rows the assignment is skipped, and the function returns
                            ' Nothing, its default value.
                            If dtResults.Rows.Count > 0 Then
                                ' DirectCast succeeds only if the table's rows are clsDrUserTopic
                                ' instances.
                                GetDataRow = DirectCast(dtResults.Rows(0), clsDbUserTopic.clsDrUserTopic)
                            End If

                        Finally
                            If Not dtResults Is Nothing Then CType(dtResults, IDisposable).Dispose()
                        End Try
                    Finally
                        If Not daAdapter Is Nothing Then CType(daAdapter, IDisposable).Dispose()
                    End Try

                Finally
                    If Not cmdSelect Is Nothing Then CType(cmdSelect, IDisposable).Dispose()
                End Try

                ' Close runs on the success path only. The Finally disposes the connection on
                ' every path.
                cnConnection.Close()
            Finally
                If Not cnConnection Is Nothing Then CType(cnConnection, IDisposable).Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unwrapped.
            Throw

        Catch ex As Exception
            ' Other errors are wrapped with the GetDataRow prefix and the original kept as
            ' InnerException.
            Throw New ApplicationException("clsDbUserTopic.GetDataRow: Error retrieving data " _
                & "from table ""UserTopic"": " & ex.Message, ex)

        End Try

    End Function


    ''' <summary>
    ''' Retrieves a single record from the UserTopic table.
    ''' </summary>
    ''' <param name="aspParams">Array of optional SqlParameter objects</param>
    ''' <returns>clsDrUserTopic object, or Nothing.</returns>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
        As clsDbUserTopic.clsDrUserTopic

        ' lstSqlWhere collects one equality test per caller parameter, later joined with AND.
        Dim lstSqlWhere As List(Of String)
        Dim strCommand As String
        Dim cnConnection As SqlClient.SqlConnection
        Dim cmdSelect As SqlClient.SqlCommand
        Dim daAdapter As SqlClient.SqlDataAdapter
        Dim dtResults As clsDbUserTopic.clsDtUserTopic

        Try
            lstSqlWhere = New List(Of String)
            strCommand = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] " _
                & "FROM [UserTopic]"

            ' Each parameter becomes an equality test on the column of the same name, and the
            ' tests are joined with AND. For example, @ContextID and @Title give " WHERE
            ' [ContextID] = @ContextID AND [Title] = @Title".
            For Each parameter As SqlClient.SqlParameter In aspParams
                ' This check throws inside the outer Try, so the caller sees it wrapped in the
                ' GetDataRow ApplicationException.
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & parameter.ParameterName)
                End If
                ' Trim, unlike the TrimStart used by the Update overloads, removes '@' from both
                ' ends of the name.
                lstSqlWhere.Add("[" & parameter.ParameterName.Trim("@"c) _
                    & "] = " & parameter.ParameterName)
            Next

            ' With no parameters no WHERE is added. The query then behaves like the parameterless
            ' overload and returns the first row of the whole table.
            If lstSqlWhere.Count > 0 Then
                ' Join is the Visual Basic runtime function; unlike String.Join, it takes the
                ' array first and the separator second.
                strCommand &= " WHERE " & Join(lstSqlWhere.ToArray, " AND ")
            End If

            cnConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)

            Try
                cnConnection.Open()

                cmdSelect = New SqlClient.SqlCommand(strCommand, cnConnection)
                Try
                    cmdSelect.CommandTimeout = 15
                    ' The caller's parameters supply the values compared in the WHERE clause.
                    ' Under the default ANSI_NULLS setting, a DBNull value never matches, because
                    ' the clause uses = rather than IS NULL.
                    cmdSelect.Parameters.AddRange(aspParams)

                    daAdapter = New SqlClient.SqlDataAdapter(cmdSelect)
                    Try
                        dtResults = New clsDbUserTopic.clsDtUserTopic()
                        Try
                            ' Fill loads every matching row into the typed table.
                            daAdapter.Fill(dtResults)

                            ' When several rows match, only the first is returned. When none
                            ' match, the function returns Nothing.
                            If dtResults.Rows.Count > 0 Then
                                GetDataRow = DirectCast(dtResults.Rows(0), clsDbUserTopic.clsDrUserTopic)
                            End If

                        Finally
                            If Not dtResults Is Nothing Then CType(dtResults, IDisposable).Dispose()
                        End Try
                    Finally
                        If Not daAdapter Is Nothing Then CType(daAdapter, IDisposable).Dispose()
                    End Try

                Finally
                    If Not cmdSelect Is Nothing Then CType(cmdSelect, IDisposable).Dispose()
                End Try

                ' Close runs on the success path only. The Finally disposes the connection on
                ' every path.
                cnConnection.Close()
            Finally
                If Not cnConnection Is Nothing Then CType(cnConnection, IDisposable).Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unwrapped.
            Throw

        Catch ex As Exception
            ' Both a bad parameter name and a query failure arrive here and are wrapped the same
            ' way.
            Throw New ApplicationException("clsDbUserTopic.GetDataRow: Error retrieving data " _
                & "from table ""UserTopic"": " & ex.Message, ex)

        End Try

    End Function

#End Region


End Class
