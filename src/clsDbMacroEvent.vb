' Provides shared data-access routines for the MacroEvent table in SQL Server: inserts, updates
' and a single-row read, each sending a parameterized command with a 15-second timeout. Insert and
' Update each come in three forms that differ only in connection handling. One form opens and
' disposes its own connection from Settings.RmsConnectionString, one runs on an open connection
' the caller supplies and leaves open, and one also enlists the command in the caller's
' SqlTransaction. Inserts either let the server generate ID and read it back with SELECT
' @@Identity on the same connection, or take the ID from the caller. Any failure other than a
' thread abort is rethrown as an ApplicationException naming the method and table, with the
' original kept as the inner exception.
Partial Friend NotInheritable Class clsDbMacroEvent

#Region "Insert methods"

    ''' <summary>
    ''' Insert a record (MacroEvent) to the database table.
    ''' Returns the ID (autonumber) value for the new record.
    ''' </summary>
    Friend Shared Function Insert(ByVal intMacroID As Integer, ByVal intMessage As Integer, ByVal intParamL As Integer, ByVal intParamH As Integer, ByVal intTime As Integer, ByVal inthWnd As Integer) As Integer

        ' Stays 0 until the identity read succeeds; any earlier failure leaves the method through
        ' an exception, so the Return below only sees a value read from the server.
        Dim intReturnID As Integer

        ' SQL errors, connection errors and conversion errors raised anywhere in this block all
        ' reach the handlers at the end, so callers see one exception type for every database
        ' failure.
        Try
            ' Insert the record (use try / catch to output sql errors for debugging)
            Dim strSQL As String = "INSERT INTO [MacroEvent] ([MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd]) VALUES (@MacroID, @Message, @ParamL, @ParamH, @Time, @hWnd)"
            ' The connection lives only for this call. Because the insert and the identity read
            ' share it, @@Identity reports the value generated in this session rather than one
            ' from another connection.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' CommandTimeout is in seconds, so each command here gives up after 15 seconds
                    ' instead of the SqlClient default of 30.
                    scCommand.CommandTimeout = 15
                    ' Values are bound as typed int parameters, so the SQL text stays fixed and
                    ' values are never spliced into it. Each name must match an @ placeholder in
                    ' strSQL exactly.
                    scCommand.Parameters.Add("@MacroID", SqlDbType.Int).Value = intMacroID
                    scCommand.Parameters.Add("@Message", SqlDbType.Int).Value = intMessage
                    scCommand.Parameters.Add("@ParamL", SqlDbType.Int).Value = intParamL
                    scCommand.Parameters.Add("@ParamH", SqlDbType.Int).Value = intParamH
                    scCommand.Parameters.Add("@Time", SqlDbType.Int).Value = intTime
                    scCommand.Parameters.Add("@hWnd", SqlDbType.Int).Value = inthWnd

                    ' The affected-row count is discarded. Constraint or type errors surface as a
                    ' SqlException and are wrapped below.
                    scCommand.ExecuteNonQuery()

                End Using

                ' Return the ID value for the new record, this is an autonumber column
                Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                    scCommand.CommandTimeout = 15
                    ' @@Identity returns the last identity value generated in this session, so
                    ' this second command must run on the same connection right after the insert.
                    ' ExecuteScalar yields a Decimal, which CInt narrows to Integer. A DBNull
                    ' result would make CInt throw, and that error is wrapped below.
                    intReturnID = CInt(scCommand.ExecuteScalar())
                End Using

                ' Closes on the success path before End Using; disposal at End Using would close
                ' the connection as well.
                scConnection.Close()
            End Using

        Catch threadEx As Threading.ThreadAbortException
            ' Placed before the general handler because Catch clauses are tried in order and
            ' Exception would also match. A bare Throw keeps the abort unwrapped, with its stack
            ' trace intact.
            Throw
        Catch ex As Exception
            ' Prepends the method and table to the original message. For example, a SqlException
            ' "Timeout expired" becomes "clsDbMacroEvent.Insert: Error inserting record to table
            ' "MacroEvent": Timeout expired", and the SqlException is kept as InnerException.
            Throw New ApplicationException("clsDbMacroEvent.Insert: Error inserting record to table ""MacroEvent"": " & ex.Message, ex)
        End Try

        ' Reached only on success and carries the identity value read back after the insert.
        Return intReturnID

    End Function

    ''' <summary>
    ''' Insert a record (MacroEvent) to the database table.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal intMacroID As Integer, ByVal intMessage As Integer, ByVal intParamL As Integer, ByVal intParamH As Integer, ByVal intTime As Integer, ByVal inthWnd As Integer)

        Try
            ' Insert the record (use try / catch to output sql errors for debugging)
            Dim strSQL As String = "INSERT INTO [MacroEvent] ([ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd]) VALUES (@ID, @MacroID, @Message, @ParamL, @ParamH, @Time, @hWnd)"
            ' Same self-contained connection pattern as the generating overload, but with no
            ' read-back because the caller already knows the ID it supplied.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' ID is written exactly as given rather than generated. If the server refuses
                    ' the value, for example as a duplicate, the error comes back as an exception
                    ' wrapped below.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@MacroID", SqlDbType.Int).Value = intMacroID
                    scCommand.Parameters.Add("@Message", SqlDbType.Int).Value = intMessage
                    scCommand.Parameters.Add("@ParamL", SqlDbType.Int).Value = intParamL
                    scCommand.Parameters.Add("@ParamH", SqlDbType.Int).Value = intParamH
                    scCommand.Parameters.Add("@Time", SqlDbType.Int).Value = intTime
                    scCommand.Parameters.Add("@hWnd", SqlDbType.Int).Value = inthWnd

                    scCommand.ExecuteNonQuery()

                End Using

                scConnection.Close()
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacroEvent.Insert: Error inserting record to table ""MacroEvent"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Insert a record (MacroEvent) to the database table.
    ''' Returns the ID (autonumber) value for the new record.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal intMacroID As Integer, ByVal intMessage As Integer, ByVal intParamL As Integer, ByVal intParamH As Integer, ByVal intTime As Integer, ByVal inthWnd As Integer) As Integer

        ' As in the first overload, this stays 0 only if an exception leaves the method before the
        ' identity read.
        Dim intReturnID As Integer

        Try
            ' Insert the record (use try / catch to output sql errors for debugging)
            Dim strSQL As String = "INSERT INTO [MacroEvent] ([MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd]) VALUES (@MacroID, @Message, @ParamL, @ParamH, @Time, @hWnd)"
            ' The caller owns scConnection. It must already be open, and this method neither opens
            ' nor closes it, so many inserts can share one connection.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@MacroID", SqlDbType.Int).Value = intMacroID
                scCommand.Parameters.Add("@Message", SqlDbType.Int).Value = intMessage
                scCommand.Parameters.Add("@ParamL", SqlDbType.Int).Value = intParamL
                scCommand.Parameters.Add("@ParamH", SqlDbType.Int).Value = intParamH
                scCommand.Parameters.Add("@Time", SqlDbType.Int).Value = intTime
                scCommand.Parameters.Add("@hWnd", SqlDbType.Int).Value = inthWnd

                scCommand.ExecuteNonQuery()

            End Using

            ' Return the ID value for the new record, this is an autonumber column
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                scCommand.CommandTimeout = 15
                ' The identity belongs to this insert only if nothing else runs on the caller's
                ' connection between the two commands.
                intReturnID = CInt(scCommand.ExecuteScalar())
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacroEvent.Insert: Error inserting record to table ""MacroEvent"": " & ex.Message, ex)
        End Try

        Return intReturnID

    End Function

    ''' <summary>
    ''' Insert a record (MacroEvent) to the database table.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal intMacroID As Integer, ByVal intMessage As Integer, ByVal intParamL As Integer, ByVal intParamH As Integer, ByVal intTime As Integer, ByVal inthWnd As Integer)

        Try
            ' Insert the record (use try / catch to output sql errors for debugging)
            Dim strSQL As String = "INSERT INTO [MacroEvent] ([ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd]) VALUES (@ID, @MacroID, @Message, @ParamL, @ParamH, @Time, @hWnd)"
            ' No transaction is attached here. If the caller's connection has a pending
            ' SqlTransaction, SqlClient refuses to run this command, and the transaction overload
            ' must be used instead.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@MacroID", SqlDbType.Int).Value = intMacroID
                scCommand.Parameters.Add("@Message", SqlDbType.Int).Value = intMessage
                scCommand.Parameters.Add("@ParamL", SqlDbType.Int).Value = intParamL
                scCommand.Parameters.Add("@ParamH", SqlDbType.Int).Value = intParamH
                scCommand.Parameters.Add("@Time", SqlDbType.Int).Value = intTime
                scCommand.Parameters.Add("@hWnd", SqlDbType.Int).Value = inthWnd

                ' The connection is still open after this call; closing and disposing it remain
                ' the caller's job.
                scCommand.ExecuteNonQuery()

            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacroEvent.Insert: Error inserting record to table ""MacroEvent"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Insert a record (MacroEvent) to the database table.
    ''' Returns the ID (autonumber) value for the new record.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intMacroID As Integer, ByVal intMessage As Integer, ByVal intParamL As Integer, ByVal intParamH As Integer, ByVal intTime As Integer, ByVal inthWnd As Integer) As Integer

        Dim intReturnID As Integer

        Try
            ' Insert the record (use try / catch to output sql errors for debugging)
            Dim strSQL As String = "INSERT INTO [MacroEvent] ([MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd]) VALUES (@MacroID, @Message, @ParamL, @ParamH, @Time, @hWnd)"
            ' Passing stTransaction enlists the insert in the caller's transaction, so it is
            ' undone if the caller rolls back. The transaction must belong to scConnection.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@MacroID", SqlDbType.Int).Value = intMacroID
                scCommand.Parameters.Add("@Message", SqlDbType.Int).Value = intMessage
                scCommand.Parameters.Add("@ParamL", SqlDbType.Int).Value = intParamL
                scCommand.Parameters.Add("@ParamH", SqlDbType.Int).Value = intParamH
                scCommand.Parameters.Add("@Time", SqlDbType.Int).Value = intTime
                scCommand.Parameters.Add("@hWnd", SqlDbType.Int).Value = inthWnd

                scCommand.ExecuteNonQuery()

            End Using

            ' Return the ID value for the new record, this is an autonumber column
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The identity read must carry the same transaction as the insert, because
                ' SqlClient rejects a command without one on a connection with a pending
                ' transaction.
                intReturnID = CInt(scCommand.ExecuteScalar())
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacroEvent.Insert: Error inserting record to table ""MacroEvent"": " & ex.Message, ex)
        End Try

        Return intReturnID

    End Function

    ''' <summary>
    ''' Insert a record (MacroEvent) to the database table.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal intMacroID As Integer, ByVal intMessage As Integer, ByVal intParamL As Integer, ByVal intParamH As Integer, ByVal intTime As Integer, ByVal inthWnd As Integer)

        Try
            ' Insert the record (use try / catch to output sql errors for debugging)
            Dim strSQL As String = "INSERT INTO [MacroEvent] ([ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd]) VALUES (@ID, @MacroID, @Message, @ParamL, @ParamH, @Time, @hWnd)"
            ' Commit or rollback is left to the caller; this method only adds the insert to the
            ' open transaction.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@MacroID", SqlDbType.Int).Value = intMacroID
                scCommand.Parameters.Add("@Message", SqlDbType.Int).Value = intMessage
                scCommand.Parameters.Add("@ParamL", SqlDbType.Int).Value = intParamL
                scCommand.Parameters.Add("@ParamH", SqlDbType.Int).Value = intParamH
                scCommand.Parameters.Add("@Time", SqlDbType.Int).Value = intTime
                scCommand.Parameters.Add("@hWnd", SqlDbType.Int).Value = inthWnd

                scCommand.ExecuteNonQuery()

            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacroEvent.Insert: Error inserting record to table ""MacroEvent"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "Update methods"

    ''' <summary>
    ''' Update an existing record (MacroEvent) in the database table.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal intMacroID As Integer, ByVal intMessage As Integer, ByVal intParamL As Integer, ByVal intParamH As Integer, ByVal intTime As Integer, ByVal inthWnd As Integer)

        Try

            ' Update the record (use try / catch to output sql errors for debugging)
            Dim strSQL As String = "UPDATE [MacroEvent] SET [MacroID] = @MacroID, [Message] = @Message, [ParamL] = @ParamL, [ParamH] = @ParamH, [Time] = @Time, [hWnd] = @hWnd WHERE [ID] = @ID"
            ' With its own connection and no transaction, this update commits on its own and
            ' cannot be rolled back together with other changes. The transaction overload covers
            ' that case.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' @ID appears only in the WHERE clause, so ID itself never changes, while all
                    ' six other columns are overwritten.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@MacroID", SqlDbType.Int).Value = intMacroID
                    scCommand.Parameters.Add("@Message", SqlDbType.Int).Value = intMessage
                    scCommand.Parameters.Add("@ParamL", SqlDbType.Int).Value = intParamL
                    scCommand.Parameters.Add("@ParamH", SqlDbType.Int).Value = intParamH
                    scCommand.Parameters.Add("@Time", SqlDbType.Int).Value = intTime
                    scCommand.Parameters.Add("@hWnd", SqlDbType.Int).Value = inthWnd

                    ' An ID that matches no row is not an error. ExecuteNonQuery reports 0 rows,
                    ' that count is discarded, and the call returns normally.
                    scCommand.ExecuteNonQuery()

                End Using

                scConnection.Close()
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacroEvent.Update: Error updating record in table ""MacroEvent"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update multiple columns in an existing record (MacroEvent) in the database table.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Try

            ' Collects one "[Column] = @Column" fragment per supplied parameter. The column name
            ' comes from the parameter name, so each parameter must be named exactly after the
            ' column it sets.
            Dim astrPairs As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Checked before anything is sent. A name like "Time" would otherwise yield
                ' "[Time] = Time", which assigns the column to itself. This exception is itself
                ' caught by the general handler below, producing "clsDbMacroEvent.Update: Error
                ' updating record in table "MacroEvent": Parameter name missing leading '@'.
                ' Parameter: Time".
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' TrimStart strips every leading '@', so "@ParamL" gives "[ParamL] = @ParamL". The
                ' brackets quote the column, but the name itself goes into the SQL text as given.
                astrPairs.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Parameters @Time and @hWnd produce "UPDATE [MacroEvent] SET [Time] = @Time, [hWnd] =
            ' @hWnd WHERE [ID] = @ID". With no parameters the text becomes "SET  WHERE", which the
            ' server rejects and the handler wraps.
            Dim strSQL As String = "UPDATE [MacroEvent] SET " & String.Join(", ", astrPairs.ToArray) & " WHERE [ID] = @ID"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The method adds @ID itself, so callers pass only the columns to change.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange attaches the caller's SqlParameter objects directly, with the types
                    ' and values the caller set. A parameter can belong to only one collection, so
                    ' an instance already added to another command makes this throw
                    ' ArgumentException.
                    scCommand.Parameters.AddRange(aspParams)

                    scCommand.ExecuteNonQuery()

                End Using

                scConnection.Close()
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacroEvent.Update: Error updating record in table ""MacroEvent"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update an existing record (MacroEvent) in the database table.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal intMacroID As Integer, ByVal intMessage As Integer, ByVal intParamL As Integer, ByVal intParamH As Integer, ByVal intTime As Integer, ByVal inthWnd As Integer)

        Try

            ' Update the record (use try / catch to output sql errors for debugging)
            Dim strSQL As String = "UPDATE [MacroEvent] SET [MacroID] = @MacroID, [Message] = @Message, [ParamL] = @ParamL, [ParamH] = @ParamH, [Time] = @Time, [hWnd] = @hWnd WHERE [ID] = @ID"
            ' Same full-row statement as the self-contained overload, but run on the caller's open
            ' connection, which stays open afterwards.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@MacroID", SqlDbType.Int).Value = intMacroID
                scCommand.Parameters.Add("@Message", SqlDbType.Int).Value = intMessage
                scCommand.Parameters.Add("@ParamL", SqlDbType.Int).Value = intParamL
                scCommand.Parameters.Add("@ParamH", SqlDbType.Int).Value = intParamH
                scCommand.Parameters.Add("@Time", SqlDbType.Int).Value = intTime
                scCommand.Parameters.Add("@hWnd", SqlDbType.Int).Value = inthWnd

                scCommand.ExecuteNonQuery()

            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacroEvent.Update: Error updating record in table ""MacroEvent"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update multiple columns in an existing record (MacroEvent) in the database table.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Try

            ' Builds the SET list exactly as in the self-contained ParamArray overload; only where
            ' the command runs differs.
            Dim astrPairs As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                astrPairs.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = "UPDATE [MacroEvent] SET " & String.Join(", ", astrPairs.ToArray) & " WHERE [ID] = @ID"
            ' Runs on the caller's already-open connection, which is not closed here.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)

                scCommand.ExecuteNonQuery()

            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacroEvent.Update: Error updating record in table ""MacroEvent"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update an existing record (MacroEvent) in the database table.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal intMacroID As Integer, ByVal intMessage As Integer, ByVal intParamL As Integer, ByVal intParamH As Integer, ByVal intTime As Integer, ByVal inthWnd As Integer)

        Try

            ' Update the record (use try / catch to output sql errors for debugging)
            Dim strSQL As String = "UPDATE [MacroEvent] SET [MacroID] = @MacroID, [Message] = @Message, [ParamL] = @ParamL, [ParamH] = @ParamH, [Time] = @Time, [hWnd] = @hWnd WHERE [ID] = @ID"
            ' Enlisted in stTransaction, so the update becomes permanent only when the caller
            ' commits.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@MacroID", SqlDbType.Int).Value = intMacroID
                scCommand.Parameters.Add("@Message", SqlDbType.Int).Value = intMessage
                scCommand.Parameters.Add("@ParamL", SqlDbType.Int).Value = intParamL
                scCommand.Parameters.Add("@ParamH", SqlDbType.Int).Value = intParamH
                scCommand.Parameters.Add("@Time", SqlDbType.Int).Value = intTime
                scCommand.Parameters.Add("@hWnd", SqlDbType.Int).Value = inthWnd

                scCommand.ExecuteNonQuery()

            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacroEvent.Update: Error updating record in table ""MacroEvent"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update multiple columns in an existing record (MacroEvent) in the database table.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Try

            Dim astrPairs As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' A bad name throws before any command exists, so nothing is sent inside the
                ' transaction, and the caller can still commit or roll back.
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                astrPairs.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = "UPDATE [MacroEvent] SET " & String.Join(", ", astrPairs.ToArray) & " WHERE [ID] = @ID"
            ' The built SQL runs on the caller's connection inside the caller's transaction.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)

                scCommand.ExecuteNonQuery()

            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMacroEvent.Update: Error updating record in table ""MacroEvent"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "GetDataRow"

    ''' <summary>
    ''' Select a single record from the database.
    ''' Returns an instance of the strongly-typed DataRow class.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrMacroEvent

        ' Stays Nothing when the query returns no rows, so callers must check for Nothing before
        ' use.
        Dim drReturn As clsDrMacroEvent = Nothing

        Try

            ' There is no WHERE or ORDER BY, so the whole table is read and the server decides
            ' which row comes first.
            Dim strSQL As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The adapter uses the command already bound to the open connection. Fill
                    ' leaves a connection it did not open in the state it found it.
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' The typed table the rows are loaded into; the cast below depends on its
                        ' rows being clsDrMacroEvent instances.
                        Using dtDataTable As New clsDtMacroEvent
                            ' Fill loads every row the SELECT returns, although only the first is
                            ' used.
                            sdaDataAdapter.Fill(dtDataTable)
                            If dtDataTable.Rows.Count > 0 Then
                                ' DirectCast does no conversion, so a row of any other type raises
                                ' InvalidCastException, which is wrapped below.
                                drReturn = DirectCast(dtDataTable.Rows(0), clsDrMacroEvent)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures from opening the connection, the query, Fill or the cast all end here under
            ' the "GetDataRow" prefix.
            Throw New ApplicationException("clsDbMacroEvent.GetDataRow: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)
        End Try

        ' Return this instance of the strongly typed DataRow class
        Return drReturn

    End Function

#End Region

End Class
