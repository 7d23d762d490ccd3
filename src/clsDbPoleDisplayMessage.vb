Partial Friend NotInheritable Class clsDbPoleDisplayMessage

#Region "Insert"

    Friend Shared Function Insert(ByVal strDescription As String, ByVal strMessageLine1 As String, ByVal shtEffectLine1 As Short, ByVal shtUpdateRateLine1 As Short, ByVal blnDateAndTimeLine1 As Boolean, ByVal shtScrollChangeSizeLine1 As Short, ByVal strMessageLine2 As String, ByVal shtEffectLine2 As Short, ByVal shtUpdateRateLine2 As Short, ByVal blnDateAndTimeLine2 As Boolean, ByVal shtScrollChangeSizeLine2 As Short, ByVal intStoreID As Integer) As Integer

        Try
            ' ID is not in the column list, so the server supplies it. Each other column gets its
            ' argument through a placeholder of the same name in the VALUES list.
            Dim strSQL As String = "INSERT INTO [PoleDisplayMessage] ([Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [StoreID]) VALUES (@Description, @MessageLine1, @EffectLine1, @UpdateRateLine1, @DateAndTimeLine1, @ScrollChangeSizeLine1, @MessageLine2, @EffectLine2, @UpdateRateLine2, @DateAndTimeLine2, @ScrollChangeSizeLine2, @StoreID)"
            ' The connection string is read from Settings.RmsConnectionString on every call, and
            ' the connection lives only inside this Using block.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' If the server cannot be reached or the login fails, the exception is raised
                ' here, before any row is written, and the catch below wraps it.
                scConnection.Open()
                ' The insert command is disposed before the identity query is built. The
                ' connection stays open between the two, so both run in one session.
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' Every command here waits 15 seconds instead of the SqlCommand default of 30.
                    ' A slow server therefore fails sooner, with a timeout wrapped in
                    ' ApplicationException.
                    scCommand.CommandTimeout = 15
                    ' NVarChar parameters are given no size, so SqlClient sizes each one from the
                    ' length of its value. A Nothing string is assigned as it is and is not
                    ' converted to DBNull.Value.
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    ' SqlClient binds parameters by name, so the order of these Add calls need not
                    ' match the column list. Each name must match a placeholder in strSQL exactly.
                    scCommand.Parameters.Add("@MessageLine1", SqlDbType.NVarChar).Value = strMessageLine1
                    ' Short and SmallInt share the range -32768 to 32767, so no Short argument can
                    ' overflow the column type when it is bound.
                    scCommand.Parameters.Add("@EffectLine1", SqlDbType.SmallInt).Value = shtEffectLine1
                    scCommand.Parameters.Add("@UpdateRateLine1", SqlDbType.SmallInt).Value = shtUpdateRateLine1
                    ' The Boolean is sent as a bit, where True is stored as 1 and False as 0.
                    scCommand.Parameters.Add("@DateAndTimeLine1", SqlDbType.Bit).Value = blnDateAndTimeLine1
                    scCommand.Parameters.Add("@ScrollChangeSizeLine1", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine1
                    scCommand.Parameters.Add("@MessageLine2", SqlDbType.NVarChar).Value = strMessageLine2
                    scCommand.Parameters.Add("@EffectLine2", SqlDbType.SmallInt).Value = shtEffectLine2
                    scCommand.Parameters.Add("@UpdateRateLine2", SqlDbType.SmallInt).Value = shtUpdateRateLine2
                    scCommand.Parameters.Add("@DateAndTimeLine2", SqlDbType.Bit).Value = blnDateAndTimeLine2
                    scCommand.Parameters.Add("@ScrollChangeSizeLine2", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine2
                    ' StoreID is written as passed, with no lookup made here to check the value.
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' The affected-row count is not read. If the server rejects the row, for
                    ' example on a constraint, SqlException is raised here and the identity query
                    ' never runs.
                    scCommand.ExecuteNonQuery()
                End Using

                ' @@Identity comes back as a decimal. CInt converts it, so a value above
                ' Int32.MaxValue raises OverflowException. If no identity was generated in the
                ' session, the scalar is DBNull and CInt raises InvalidCastException. Either one
                ' reaches the caller wrapped in ApplicationException.
                Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                    scCommand.CommandTimeout = 15
                    ' Assigning to the function name sets the return value. For example, if the
                    ' new row gets identity 57, ExecuteScalar returns the decimal 57 and CInt
                    ' turns it into the Integer 57.
                    Insert = CInt(scCommand.ExecuteScalar)
                End Using

                ' On success the connection is closed here. When an exception skips this line, the
                ' Using block's Dispose closes the connection instead.
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' An abort is rethrown unchanged. Without this clause, the general handler below would
            ' catch it and turn it into ApplicationException.
            Throw

        Catch ex As Exception
            ' Any other failure becomes ApplicationException, and the original exception is kept
            ' as InnerException. For example, a timeout reads "clsDbPoleDisplayMessage.Insert:
            ' Error inserting record to table "PoleDisplayMessage": " followed by the SqlException
            ' text.
            Throw New ApplicationException(
                ("clsDbPoleDisplayMessage.Insert: Error inserting record to table """ & "PoleDisplayMessage" & """: ") _
                & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Inserts a row with an ID the caller supplies instead of reading one back. It opens and
    ''' disposes its own connection.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal strDescription As String, ByVal strMessageLine1 As String, ByVal shtEffectLine1 As Short, ByVal shtUpdateRateLine1 As Short, ByVal blnDateAndTimeLine1 As Boolean, ByVal shtScrollChangeSizeLine1 As Short, ByVal strMessageLine2 As String, ByVal shtEffectLine2 As Short, ByVal shtUpdateRateLine2 As Short, ByVal blnDateAndTimeLine2 As Boolean, ByVal shtScrollChangeSizeLine2 As Short, ByVal intStoreID As Integer)

        ' Connection handling and error wrapping are the same as in the identity-returning
        ' overload. Only the explicit ID column differs, and no value is read back.
        Try
            ' ID is listed explicitly. Whether the server accepts a caller-chosen value depends on
            ' how the column is defined, and a value it rejects arrives as SqlException wrapped in
            ' ApplicationException.
            Dim strSQL As String = "INSERT INTO [PoleDisplayMessage] ([ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [StoreID]) VALUES (@ID, @Description, @MessageLine1, @EffectLine1, @UpdateRateLine1, @DateAndTimeLine1, @ScrollChangeSizeLine1, @MessageLine2, @EffectLine2, @UpdateRateLine2, @DateAndTimeLine2, @ScrollChangeSizeLine2, @StoreID)"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' @ID is bound as Int, the same type every other method in this class uses for
                    ' @ID.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scCommand.Parameters.Add("@MessageLine1", SqlDbType.NVarChar).Value = strMessageLine1
                    scCommand.Parameters.Add("@EffectLine1", SqlDbType.SmallInt).Value = shtEffectLine1
                    scCommand.Parameters.Add("@UpdateRateLine1", SqlDbType.SmallInt).Value = shtUpdateRateLine1
                    scCommand.Parameters.Add("@DateAndTimeLine1", SqlDbType.Bit).Value = blnDateAndTimeLine1
                    scCommand.Parameters.Add("@ScrollChangeSizeLine1", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine1
                    scCommand.Parameters.Add("@MessageLine2", SqlDbType.NVarChar).Value = strMessageLine2
                    scCommand.Parameters.Add("@EffectLine2", SqlDbType.SmallInt).Value = shtEffectLine2
                    scCommand.Parameters.Add("@UpdateRateLine2", SqlDbType.SmallInt).Value = shtUpdateRateLine2
                    scCommand.Parameters.Add("@DateAndTimeLine2", SqlDbType.Bit).Value = blnDateAndTimeLine2
                    scCommand.Parameters.Add("@ScrollChangeSizeLine2", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine2
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' This is the only command in the method, so a failed insert raises here and
                    ' nothing further is attempted.
                    scCommand.ExecuteNonQuery()
                End Using

                ' As in the other methods that open their own connection, Dispose closes the
                ' connection if an exception skips this line.
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' An abort is rethrown as it is, for the same reason as in the other overloads.
            Throw

        Catch ex As Exception
            ' Every Insert overload uses this same message prefix. The wrapper's stack trace, not
            ' its text, shows which overload failed.
            Throw New ApplicationException(
                ("clsDbPoleDisplayMessage.Insert: Error inserting record to table """ & "PoleDisplayMessage" & """: ") _
                & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' The caller owns the connection. It must already be open, and it is neither opened nor closed
    ''' here, so it can be reused across several calls.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal strDescription As String, ByVal strMessageLine1 As String, ByVal shtEffectLine1 As Short, ByVal shtUpdateRateLine1 As Short, ByVal blnDateAndTimeLine1 As Boolean, ByVal shtScrollChangeSizeLine1 As Short, ByVal strMessageLine2 As String, ByVal shtEffectLine2 As Short, ByVal shtUpdateRateLine2 As Short, ByVal blnDateAndTimeLine2 As Boolean, ByVal shtScrollChangeSizeLine2 As Short, ByVal intStoreID As Integer) As Integer

        ' scConnection is not wrapped in a Using block, so it is not disposed here. If it is
        ' Nothing or not open, ExecuteNonQuery throws InvalidOperationException, which the catch
        ' below wraps.
        Try
            Dim strSQL As String = "INSERT INTO [PoleDisplayMessage] ([Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [StoreID]) VALUES (@Description, @MessageLine1, @EffectLine1, @UpdateRateLine1, @DateAndTimeLine1, @ScrollChangeSizeLine1, @MessageLine2, @EffectLine2, @UpdateRateLine2, @DateAndTimeLine2, @ScrollChangeSizeLine2, @StoreID)"
            ' This command carries no transaction, so SqlClient rejects it if the connection has a
            ' pending one. Callers inside a transaction need the overload that takes
            ' stTransaction.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@MessageLine1", SqlDbType.NVarChar).Value = strMessageLine1
                scCommand.Parameters.Add("@EffectLine1", SqlDbType.SmallInt).Value = shtEffectLine1
                scCommand.Parameters.Add("@UpdateRateLine1", SqlDbType.SmallInt).Value = shtUpdateRateLine1
                scCommand.Parameters.Add("@DateAndTimeLine1", SqlDbType.Bit).Value = blnDateAndTimeLine1
                scCommand.Parameters.Add("@ScrollChangeSizeLine1", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine1
                scCommand.Parameters.Add("@MessageLine2", SqlDbType.NVarChar).Value = strMessageLine2
                scCommand.Parameters.Add("@EffectLine2", SqlDbType.SmallInt).Value = shtEffectLine2
                scCommand.Parameters.Add("@UpdateRateLine2", SqlDbType.SmallInt).Value = shtUpdateRateLine2
                scCommand.Parameters.Add("@DateAndTimeLine2", SqlDbType.Bit).Value = blnDateAndTimeLine2
                scCommand.Parameters.Add("@ScrollChangeSizeLine2", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine2
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                ' If this fails, the connection is left open and stays with the caller. Nothing is
                ' rolled back here.
                scCommand.ExecuteNonQuery()
            End Using

            ' This query must follow the INSERT on the same connection with no other insert in
            ' between, since @@Identity returns the session's latest identity value.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                scCommand.CommandTimeout = 15
                ' The return value is set only after both commands succeed. On failure the
                ' function leaves through the catch and returns nothing.
                Insert = CInt(scCommand.ExecuteScalar)
            End Using

        Catch ex As Threading.ThreadAbortException
            ' An abort passes through unwrapped, the same as in the other overloads.
            Throw

        Catch ex As Exception
            ' The caller's connection is still open when this exception reaches the caller.
            Throw New ApplicationException(
                ("clsDbPoleDisplayMessage.Insert: Error inserting record to table """ & "PoleDisplayMessage" & """: ") _
                & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Explicit-ID insert on a caller-owned, already open connection. The connection is left open
    ''' afterwards.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal strDescription As String, ByVal strMessageLine1 As String, ByVal shtEffectLine1 As Short, ByVal shtUpdateRateLine1 As Short, ByVal blnDateAndTimeLine1 As Boolean, ByVal shtScrollChangeSizeLine1 As Short, ByVal strMessageLine2 As String, ByVal shtEffectLine2 As Short, ByVal shtUpdateRateLine2 As Short, ByVal blnDateAndTimeLine2 As Boolean, ByVal shtScrollChangeSizeLine2 As Short, ByVal intStoreID As Integer)

        ' IDENTITY_INSERT is a per-session setting. A caller that needs it for [ID] can switch it
        ' on for this connection before the call, and it stays in force for the session.
        Try
            Dim strSQL As String = "INSERT INTO [PoleDisplayMessage] ([ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [StoreID]) VALUES (@ID, @Description, @MessageLine1, @EffectLine1, @UpdateRateLine1, @DateAndTimeLine1, @ScrollChangeSizeLine1, @MessageLine2, @EffectLine2, @UpdateRateLine2, @DateAndTimeLine2, @ScrollChangeSizeLine2, @StoreID)"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' The caller's intID is sent as is. No check is made here against rows that
                ' already exist.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@MessageLine1", SqlDbType.NVarChar).Value = strMessageLine1
                scCommand.Parameters.Add("@EffectLine1", SqlDbType.SmallInt).Value = shtEffectLine1
                scCommand.Parameters.Add("@UpdateRateLine1", SqlDbType.SmallInt).Value = shtUpdateRateLine1
                scCommand.Parameters.Add("@DateAndTimeLine1", SqlDbType.Bit).Value = blnDateAndTimeLine1
                scCommand.Parameters.Add("@ScrollChangeSizeLine1", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine1
                scCommand.Parameters.Add("@MessageLine2", SqlDbType.NVarChar).Value = strMessageLine2
                scCommand.Parameters.Add("@EffectLine2", SqlDbType.SmallInt).Value = shtEffectLine2
                scCommand.Parameters.Add("@UpdateRateLine2", SqlDbType.SmallInt).Value = shtUpdateRateLine2
                scCommand.Parameters.Add("@DateAndTimeLine2", SqlDbType.Bit).Value = blnDateAndTimeLine2
                scCommand.Parameters.Add("@ScrollChangeSizeLine2", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine2
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                ' When this returns, the connection is still open and owned by the caller, ready
                ' for further commands.
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' An abort is rethrown unchanged, so it does not turn into ApplicationException.
            Throw

        Catch ex As Exception
            ' The wrapped error leaves the caller's connection open. The caller is still
            ' responsible for closing it.
            Throw New ApplicationException(
                ("clsDbPoleDisplayMessage.Insert: Error inserting record to table """ & "PoleDisplayMessage" & """: ") _
                & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Same as the connection overload, but both commands are enlisted in the caller's transaction.
    ''' SqlCommand throws InvalidOperationException when a connection with a pending transaction
    ''' runs a command that does not carry it. The transaction also decides whether the new row
    ''' survives, since nothing is committed or rolled back here.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal strDescription As String, ByVal strMessageLine1 As String, ByVal shtEffectLine1 As Short, ByVal shtUpdateRateLine1 As Short, ByVal blnDateAndTimeLine1 As Boolean, ByVal shtScrollChangeSizeLine1 As Short, ByVal strMessageLine2 As String, ByVal shtEffectLine2 As Short, ByVal shtUpdateRateLine2 As Short, ByVal blnDateAndTimeLine2 As Boolean, ByVal shtScrollChangeSizeLine2 As Short, ByVal intStoreID As Integer) As Integer

        ' The caller opens the connection and owns the transaction. This method only runs two
        ' commands inside them and neither commits nor rolls back.
        Try
            Dim strSQL As String = "INSERT INTO [PoleDisplayMessage] ([Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [StoreID]) VALUES (@Description, @MessageLine1, @EffectLine1, @UpdateRateLine1, @DateAndTimeLine1, @ScrollChangeSizeLine1, @MessageLine2, @EffectLine2, @UpdateRateLine2, @DateAndTimeLine2, @ScrollChangeSizeLine2, @StoreID)"
            ' If stTransaction belongs to another connection, or has already been committed or
            ' rolled back, SqlClient throws InvalidOperationException when the command runs. The
            ' catch below wraps it.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@MessageLine1", SqlDbType.NVarChar).Value = strMessageLine1
                scCommand.Parameters.Add("@EffectLine1", SqlDbType.SmallInt).Value = shtEffectLine1
                scCommand.Parameters.Add("@UpdateRateLine1", SqlDbType.SmallInt).Value = shtUpdateRateLine1
                scCommand.Parameters.Add("@DateAndTimeLine1", SqlDbType.Bit).Value = blnDateAndTimeLine1
                scCommand.Parameters.Add("@ScrollChangeSizeLine1", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine1
                scCommand.Parameters.Add("@MessageLine2", SqlDbType.NVarChar).Value = strMessageLine2
                scCommand.Parameters.Add("@EffectLine2", SqlDbType.SmallInt).Value = shtEffectLine2
                scCommand.Parameters.Add("@UpdateRateLine2", SqlDbType.SmallInt).Value = shtUpdateRateLine2
                scCommand.Parameters.Add("@DateAndTimeLine2", SqlDbType.Bit).Value = blnDateAndTimeLine2
                scCommand.Parameters.Add("@ScrollChangeSizeLine2", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine2
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                ' A failure here leaves the transaction open. Whether to roll back is up to the
                ' caller who receives the wrapped exception.
                scCommand.ExecuteNonQuery()
            End Using

            ' This identity read must carry the same transaction as the INSERT above, for the same
            ' reason.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' If the caller later rolls back, the returned value names a row that no longer
                ' exists. SQL Server does not give back identity values consumed by a rolled-back
                ' insert.
                Insert = CInt(scCommand.ExecuteScalar)
            End Using

        Catch ex As Threading.ThreadAbortException
            ' An abort passes through unwrapped, and the caller's transaction is left as it is.
            Throw

        Catch ex As Exception
            ' The caller gets ApplicationException with the SqlException as InnerException and
            ' must still end the transaction itself.
            Throw New ApplicationException(
                ("clsDbPoleDisplayMessage.Insert: Error inserting record to table """ & "PoleDisplayMessage" & """: ") _
                & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Explicit-ID insert inside the caller's transaction. It returns nothing because the caller
    ''' already holds the key, and commit or rollback stays with the caller.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal strDescription As String, ByVal strMessageLine1 As String, ByVal shtEffectLine1 As Short, ByVal shtUpdateRateLine1 As Short, ByVal blnDateAndTimeLine1 As Boolean, ByVal shtScrollChangeSizeLine1 As Short, ByVal strMessageLine2 As String, ByVal shtEffectLine2 As Short, ByVal shtUpdateRateLine2 As Short, ByVal blnDateAndTimeLine2 As Boolean, ByVal shtScrollChangeSizeLine2 As Short, ByVal intStoreID As Integer)

        ' Combines an explicit ID with the caller's connection and transaction. Like the
        ' identity-returning transaction overload, it runs its command under stTransaction and
        ' leaves commit or rollback to the caller.
        Try
            Dim strSQL As String = "INSERT INTO [PoleDisplayMessage] ([ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [StoreID]) VALUES (@ID, @Description, @MessageLine1, @EffectLine1, @UpdateRateLine1, @DateAndTimeLine1, @ScrollChangeSizeLine1, @MessageLine2, @EffectLine2, @UpdateRateLine2, @DateAndTimeLine2, @ScrollChangeSizeLine2, @StoreID)"
            ' Passing the transaction is required when the connection has a pending one. If
            ' stTransaction has already completed, SqlClient raises InvalidOperationException when
            ' the command runs.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The ID and the other values land in the caller's transaction, so they become
                ' visible to other sessions only on commit, depending on their isolation level.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@MessageLine1", SqlDbType.NVarChar).Value = strMessageLine1
                scCommand.Parameters.Add("@EffectLine1", SqlDbType.SmallInt).Value = shtEffectLine1
                scCommand.Parameters.Add("@UpdateRateLine1", SqlDbType.SmallInt).Value = shtUpdateRateLine1
                scCommand.Parameters.Add("@DateAndTimeLine1", SqlDbType.Bit).Value = blnDateAndTimeLine1
                scCommand.Parameters.Add("@ScrollChangeSizeLine1", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine1
                scCommand.Parameters.Add("@MessageLine2", SqlDbType.NVarChar).Value = strMessageLine2
                scCommand.Parameters.Add("@EffectLine2", SqlDbType.SmallInt).Value = shtEffectLine2
                scCommand.Parameters.Add("@UpdateRateLine2", SqlDbType.SmallInt).Value = shtUpdateRateLine2
                scCommand.Parameters.Add("@DateAndTimeLine2", SqlDbType.Bit).Value = blnDateAndTimeLine2
                scCommand.Parameters.Add("@ScrollChangeSizeLine2", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine2
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                ' If the server rejects the row, SqlException is raised here and the transaction
                ' stays open for the caller to resolve.
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' An abort passes through unchanged.
            Throw

        Catch ex As Exception
            ' The wrapper keeps the server's error as InnerException. The caller's transaction and
            ' connection are not touched.
            Throw New ApplicationException(
                ("clsDbPoleDisplayMessage.Insert: Error inserting record to table """ & "PoleDisplayMessage" & """: ") _
                & ex.Message, ex)

        End Try
    End Sub

#End Region

#Region "Update"

    ''' <summary>
    ''' Overwrites every column, including StoreID, of the row whose ID matches. If no row matches,
    ''' ExecuteNonQuery affects 0 rows, and that count is ignored, so no error is raised.
    ''' </summary>
    Friend Shared Overloads Sub Update(ByVal intID As Integer, ByVal strDescription As String, ByVal strMessageLine1 As String, ByVal shtEffectLine1 As Short, ByVal shtUpdateRateLine1 As Short, ByVal blnDateAndTimeLine1 As Boolean, ByVal shtScrollChangeSizeLine1 As Short, ByVal strMessageLine2 As String, ByVal shtEffectLine2 As Short, ByVal shtUpdateRateLine2 As Short, ByVal blnDateAndTimeLine2 As Boolean, ByVal shtScrollChangeSizeLine2 As Short, ByVal intStoreID As Integer)

        ' The Try covers the whole statement, so connection failures and server errors both arrive
        ' as ApplicationException with the Update prefix.
        Try
            ' Every column is set, so a value left at its default by the caller, such as an empty
            ' string or 0, replaces what is stored.
            Dim strSQL As String = "UPDATE [PoleDisplayMessage] SET [Description] = @Description, [MessageLine1] = @MessageLine1, [EffectLine1] = @EffectLine1, [UpdateRateLine1] = @UpdateRateLine1, [DateAndTimeLine1] = @DateAndTimeLine1, [ScrollChangeSizeLine1] = @ScrollChangeSizeLine1, [MessageLine2] = @MessageLine2, [EffectLine2] = @EffectLine2, [UpdateRateLine2] = @UpdateRateLine2, [DateAndTimeLine2] = @DateAndTimeLine2, [ScrollChangeSizeLine2] = @ScrollChangeSizeLine2, [StoreID] = @StoreID WHERE [ID] = @ID"
            ' A private connection is opened for this single statement and disposed when the Using
            ' block ends.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' @ID appears only in the WHERE clause. A row's ID is never changed by this
                    ' method.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scCommand.Parameters.Add("@MessageLine1", SqlDbType.NVarChar).Value = strMessageLine1
                    scCommand.Parameters.Add("@EffectLine1", SqlDbType.SmallInt).Value = shtEffectLine1
                    scCommand.Parameters.Add("@UpdateRateLine1", SqlDbType.SmallInt).Value = shtUpdateRateLine1
                    scCommand.Parameters.Add("@DateAndTimeLine1", SqlDbType.Bit).Value = blnDateAndTimeLine1
                    scCommand.Parameters.Add("@ScrollChangeSizeLine1", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine1
                    scCommand.Parameters.Add("@MessageLine2", SqlDbType.NVarChar).Value = strMessageLine2
                    scCommand.Parameters.Add("@EffectLine2", SqlDbType.SmallInt).Value = shtEffectLine2
                    scCommand.Parameters.Add("@UpdateRateLine2", SqlDbType.SmallInt).Value = shtUpdateRateLine2
                    scCommand.Parameters.Add("@DateAndTimeLine2", SqlDbType.Bit).Value = blnDateAndTimeLine2
                    scCommand.Parameters.Add("@ScrollChangeSizeLine2", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine2
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' A single UPDATE statement either applies to all its columns or to none, so a
                    ' rejected value leaves the stored row unchanged.
                    scCommand.ExecuteNonQuery()
                End Using

                ' Dispose handles the close if an exception skips this line.
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' An abort passes through without being wrapped.
            Throw

        Catch ex As Exception
            ' The message names Update, so it can be told apart from insert failures in the same
            ' table.
            Throw New ApplicationException(
                ("clsDbPoleDisplayMessage.Update: Error updating record in table """ & "PoleDisplayMessage" & """: ") _
                & ex.Message, ex)

        End Try
    End Sub

    Friend Shared Overloads Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' Holds one "[Column] = @Column" fragment per parameter, in ParamArray order. The
        ' fragments are joined with ", " to form the SET list.
        Dim lstUpdate As New List(Of String)

        ' The Try begins before the loop, so the name check's own exception is wrapped the same
        ' way as a database error.
        Try
            ' A Nothing element in aspParams raises NullReferenceException when ParameterName is
            ' read, and the catch below wraps it.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The check runs before any connection is opened. A badly named parameter
                ' therefore fails without touching the database, and the outer catch wraps the
                ' message.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' For example, a parameter named "Description" ends with the message
                    ' "clsDbPoleDisplayMessage.Update: Error updating record in table
                    ' "PoleDisplayMessage": Parameter name missing leading '@'. Parameter:
                    ' Description".
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                End If

                ' TrimStart removes every leading '@', and the rest goes between brackets as the
                ' column name, so "@EffectLine2" gives "[EffectLine2] = @EffectLine2". The name
                ' becomes part of the SQL text and must match a column in the table, or the server
                ' rejects the statement.
                lstUpdate.Add("[" & spParam.ParameterName.TrimStart("@"c) _
                    & "] = " & spParam.ParameterName)
            Next spParam

            ' With an empty ParamArray the SET list is empty and the statement is not valid SQL.
            ' The server rejects it, and the error arrives as ApplicationException rather than as
            ' a silent no-op.
            Dim strSQL As String = _
                "UPDATE [PoleDisplayMessage] SET " _
                & String.Join(", ", lstUpdate.ToArray()) _
                & " WHERE [ID] = @ID"

            ' The connection is opened only after every parameter name has passed the check.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' @ID is added before the caller's parameters. Binding is by name, so the
                    ' order does not matter.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects are added to this command as they are, so
                    ' their types, sizes and values are used unchanged.
                    scCommand.Parameters.AddRange(aspParams)
                    ' AddRange above throws ArgumentException if any of the caller's SqlParameter
                    ' objects already belongs to another command's collection. That happens before
                    ' this call runs, and the catch below wraps it.
                    scCommand.ExecuteNonQuery()
                End Using

                ' Dispose closes the connection if an exception skips this line.
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' An abort is rethrown as it is, not wrapped.
            Throw

        Catch ex As Exception
            ' Failed name checks and server errors both end up here with the same Update prefix.
            ' InnerException tells them apart.
            Throw New ApplicationException(
                ("clsDbPoleDisplayMessage.Update: Error updating record in table """ & "PoleDisplayMessage" & """: ") _
                & ex.Message, ex)

        End Try
    End Sub

#End Region

End Class
