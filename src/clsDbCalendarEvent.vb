' Wraps parameterized INSERT and UPDATE statements for the CalendarEvent table in shared methods,
' and every command uses a 15-second timeout. The overloads come in three groups. Some open and
' close their own connection from Settings.RmsConnectionString. Some run on a connection the
' caller supplies, which must already be open and which the caller keeps and closes. The rest also
' run inside a transaction the caller began on that connection and later commits or rolls back.
' Inserts either let the database assign the ID and read it back with SELECT @@Identity on the
' same connection, or write an ID the caller gives, while updates either overwrite all seven data
' columns or build the SET list from named SqlParameter objects.
Partial Friend NotInheritable Class clsDbCalendarEvent


#Region " CRUD METHODS (Create, Read, Update, Delete) "

    ' inserts a new record in the CalendarEvent table, and returns the auto ID value if successful
    Friend Shared Function Insert(ByVal intStoreID As Integer, ByVal intCashierID As Integer, ByVal dtDateTime As Date, ByVal strText As String, ByVal blnReminderEnabled As Boolean, ByVal dtReminderDate As Date, ByVal blnIsPersonal As Boolean) As Integer
        ' The connection is created and opened here, and the Using blocks dispose it and both
        ' commands even when a statement throws, so the caller needs no connection of its own.
        Try
            Dim strSql As String = "INSERT INTO [CalendarEvent] ([StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal]) VALUES (@StoreID, @CashierID, @DateTime, @Text, @ReminderEnabled, @ReminderDate, @IsPersonal)"
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    ' Each parameter gets an explicit SqlDbType. The Date arguments go out as
                    ' SqlDbType.DateTime, whose range starts at 1753-01-01, so a value such as
                    ' Date.MinValue fails when the statement executes and comes back as the
                    ' wrapped ApplicationException.
                    cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    cmd.Parameters.Add("@DateTime", SqlDbType.DateTime).Value = dtDateTime
                    ' If strText is Nothing, the parameter value is a null reference rather than
                    ' DBNull.Value, so SqlClient treats @Text as not supplied and the insert
                    ' fails.
                    cmd.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                    cmd.Parameters.Add("@ReminderEnabled", SqlDbType.Bit).Value = blnReminderEnabled
                    cmd.Parameters.Add("@ReminderDate", SqlDbType.DateTime).Value = dtReminderDate
                    cmd.Parameters.Add("@IsPersonal", SqlDbType.Bit).Value = blnIsPersonal
                    cmd.ExecuteNonQuery()
                End Using
                ' This must run on the same still-open connection, and before cn.Close, because
                ' @@Identity reports the last identity value produced in the current session and a
                ' new connection would be a different session.
                Using cmd As New SqlClient.SqlCommand("SELECT @@Identity", cn)
                    cmd.CommandTimeout = 15
                    ' Assigning to the function name sets the return value. @@Identity comes back
                    ' as a numeric value, and CInt converts it, so a scalar of 42 returns 42.
                    Insert = CInt(cmd.ExecuteScalar)
                End Using
                ' The Using block would also close the connection, which covers the path where an
                ' exception skips this line.
                cn.Close()
            End Using
        Catch thr As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The wrapped message reads like: clsDbCalendarEvent.Insert: Error inserting record to
            ' table "CalendarEvent": followed by the original message. The original exception is
            ' kept as InnerException, so its type and stack trace stay available.
            Throw New ApplicationException("clsDbCalendarEvent.Insert: Error inserting record to table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Function

    ' inserts a new record in the CalendarEvent table, specifying an ID
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intCashierID As Integer, ByVal dtDateTime As Date, ByVal strText As String, ByVal blnReminderEnabled As Boolean, ByVal dtReminderDate As Date, ByVal blnIsPersonal As Boolean)
        ' The flow matches the auto-ID overload, except that the caller provides the ID column
        ' value. No identity query follows and nothing is returned, and any rejection of that ID
        ' value by the database is wrapped like other failures.
        Try
            Dim strSql As String = "INSERT INTO [CalendarEvent] ([ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal]) VALUES (@ID, @StoreID, @CashierID, @DateTime, @Text, @ReminderEnabled, @ReminderDate, @IsPersonal)"
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    cmd.Parameters.Add("@DateTime", SqlDbType.DateTime).Value = dtDateTime
                    cmd.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                    cmd.Parameters.Add("@ReminderEnabled", SqlDbType.Bit).Value = blnReminderEnabled
                    cmd.Parameters.Add("@ReminderDate", SqlDbType.DateTime).Value = dtReminderDate
                    cmd.Parameters.Add("@IsPersonal", SqlDbType.Bit).Value = blnIsPersonal
                    cmd.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch thr As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.Insert: Error inserting record to table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Sub

    ' inserts a new record in the CalendarEvent table, and returns the auto ID value if successful
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal intStoreID As Integer, ByVal intCashierID As Integer, ByVal dtDateTime As Date, ByVal strText As String, ByVal blnReminderEnabled As Boolean, ByVal dtReminderDate As Date, ByVal blnIsPersonal As Boolean) As Integer
        ' scConnection must already be open, and it is neither closed nor disposed here. If the
        ' connection has a pending local transaction, these commands fail because they carry no
        ' Transaction, and the transactional overload must be used instead.
        Try
            Dim strSql As String = "INSERT INTO [CalendarEvent] ([StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal]) VALUES (@StoreID, @CashierID, @DateTime, @Text, @ReminderEnabled, @ReminderDate, @IsPersonal)"
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cmd.Parameters.Add("@DateTime", SqlDbType.DateTime).Value = dtDateTime
                cmd.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                cmd.Parameters.Add("@ReminderEnabled", SqlDbType.Bit).Value = blnReminderEnabled
                cmd.Parameters.Add("@ReminderDate", SqlDbType.DateTime).Value = dtReminderDate
                cmd.Parameters.Add("@IsPersonal", SqlDbType.Bit).Value = blnIsPersonal
                cmd.ExecuteNonQuery()
            End Using
            ' Both commands share scConnection, so the identity read sees the insert just made.
            ' Another insert on that same connection between the two commands would change the
            ' value returned.
            Using cmd As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                cmd.CommandTimeout = 15
                Insert = CInt(cmd.ExecuteScalar)
            End Using
        Catch thr As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.Insert: Error inserting record to table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Function

    ' inserts a new record in the CalendarEvent table, specifying an ID
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intCashierID As Integer, ByVal dtDateTime As Date, ByVal strText As String, ByVal blnReminderEnabled As Boolean, ByVal dtReminderDate As Date, ByVal blnIsPersonal As Boolean)
        ' This is the caller-connection form of the explicit-ID insert. It does no connection
        ' handling and reads nothing back.
        Try
            Dim strSql As String = "INSERT INTO [CalendarEvent] ([ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal]) VALUES (@ID, @StoreID, @CashierID, @DateTime, @Text, @ReminderEnabled, @ReminderDate, @IsPersonal)"
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cmd.Parameters.Add("@DateTime", SqlDbType.DateTime).Value = dtDateTime
                cmd.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                cmd.Parameters.Add("@ReminderEnabled", SqlDbType.Bit).Value = blnReminderEnabled
                cmd.Parameters.Add("@ReminderDate", SqlDbType.DateTime).Value = dtReminderDate
                cmd.Parameters.Add("@IsPersonal", SqlDbType.Bit).Value = blnIsPersonal
                cmd.ExecuteNonQuery()
            End Using
        Catch thr As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.Insert: Error inserting record to table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Sub

    ' inserts a new record in the CalendarEvent table within the specified database transaction, and returns the auto ID value if successful
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intStoreID As Integer, ByVal intCashierID As Integer, ByVal dtDateTime As Date, ByVal strText As String, ByVal blnReminderEnabled As Boolean, ByVal dtReminderDate As Date, ByVal blnIsPersonal As Boolean) As Integer
        ' Both the insert and the identity read carry stTransaction, so the new row and the
        ' returned ID belong to the caller's transaction. If the caller later rolls back, the
        ' returned ID no longer refers to a stored row.
        Try
            Dim strSql As String = "INSERT INTO [CalendarEvent] ([StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal]) VALUES (@StoreID, @CashierID, @DateTime, @Text, @ReminderEnabled, @ReminderDate, @IsPersonal)"
            ' stTransaction must have been begun on scConnection. SqlClient rejects a command
            ' whose transaction belongs to a different connection.
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cmd.Parameters.Add("@DateTime", SqlDbType.DateTime).Value = dtDateTime
                cmd.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                cmd.Parameters.Add("@ReminderEnabled", SqlDbType.Bit).Value = blnReminderEnabled
                cmd.Parameters.Add("@ReminderDate", SqlDbType.DateTime).Value = dtReminderDate
                cmd.Parameters.Add("@IsPersonal", SqlDbType.Bit).Value = blnIsPersonal
                cmd.ExecuteNonQuery()
            End Using
            Using cmd As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cmd.CommandTimeout = 15
                Insert = CInt(cmd.ExecuteScalar)
            End Using
        Catch thr As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.Insert: Error inserting record to table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Function

    ' inserts a new record in the CalendarEvent table within the specified database transaction, specifying an ID
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intCashierID As Integer, ByVal dtDateTime As Date, ByVal strText As String, ByVal blnReminderEnabled As Boolean, ByVal dtReminderDate As Date, ByVal blnIsPersonal As Boolean)
        ' This is the transactional form of the explicit-ID insert. Commit or rollback is left to
        ' the caller, like the connection itself.
        Try
            Dim strSql As String = "INSERT INTO [CalendarEvent] ([ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal]) VALUES (@ID, @StoreID, @CashierID, @DateTime, @Text, @ReminderEnabled, @ReminderDate, @IsPersonal)"
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cmd.Parameters.Add("@DateTime", SqlDbType.DateTime).Value = dtDateTime
                cmd.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                cmd.Parameters.Add("@ReminderEnabled", SqlDbType.Bit).Value = blnReminderEnabled
                cmd.Parameters.Add("@ReminderDate", SqlDbType.DateTime).Value = dtReminderDate
                cmd.Parameters.Add("@IsPersonal", SqlDbType.Bit).Value = blnIsPersonal
                cmd.ExecuteNonQuery()
            End Using
        Catch thr As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.Insert: Error inserting record to table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Sub


    ' updates an existing record in the CalendarEvent table
    Friend Shared Sub Update(ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intCashierID As Integer, ByVal dtDateTime As Date, ByVal strText As String, ByVal blnReminderEnabled As Boolean, ByVal dtReminderDate As Date, ByVal blnIsPersonal As Boolean)
        ' Every data column is overwritten, so the caller must pass the current values of any
        ' fields it does not mean to change. The row count from ExecuteNonQuery is discarded, so
        ' an ID that matches no row gives no error.
        Try
            Dim strSql As String = "UPDATE [CalendarEvent] SET [StoreID] = @StoreID, [CashierID] = @CashierID, [DateTime] = @DateTime, [Text] = @Text, [ReminderEnabled] = @ReminderEnabled, [ReminderDate] = @ReminderDate, [IsPersonal] = @IsPersonal WHERE [ID] = @ID"
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    cmd.Parameters.Add("@DateTime", SqlDbType.DateTime).Value = dtDateTime
                    cmd.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                    cmd.Parameters.Add("@ReminderEnabled", SqlDbType.Bit).Value = blnReminderEnabled
                    cmd.Parameters.Add("@ReminderDate", SqlDbType.DateTime).Value = dtReminderDate
                    cmd.Parameters.Add("@IsPersonal", SqlDbType.Bit).Value = blnIsPersonal
                    cmd.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch thr As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.Update: Error updating record in table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Dim lst As New List(Of String)
        Try
            For Each p As SqlClient.SqlParameter In aspParams
                ' This check runs before any connection opens, so a misnamed parameter fails
                ' without touching the database. Its ApplicationException is itself caught below
                ' and wrapped a second time under the Update message.
                If Not p.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                lst.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next
            ' With no parameters, the SET list is empty and the statement text is invalid, so the
            ' database rejects it. The error surfaces as the wrapped ApplicationException.
            Dim strSql As String = "UPDATE [CalendarEvent] SET " & String.Join(", ", lst.ToArray) & " WHERE [ID] = @ID"
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    ' @ID is added by the method itself, so callers supply only the columns to
                    ' change and leave the key to intID.
                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange attaches the caller's own SqlParameter objects to this command. A
                    ' SqlParameter can belong to only one parameter collection, so the same
                    ' instances cannot be passed to another command later.
                    cmd.Parameters.AddRange(aspParams)
                    cmd.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch thr As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.Update: Error updating record in table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Sub

    ' updates an existing record in the CalendarEvent table
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intCashierID As Integer, ByVal dtDateTime As Date, ByVal strText As String, ByVal blnReminderEnabled As Boolean, ByVal dtReminderDate As Date, ByVal blnIsPersonal As Boolean)
        ' Works like the full-row update but on a connection the caller has already opened and
        ' still owns. It fails if that connection has a pending transaction.
        Try
            Dim strSql As String = "UPDATE [CalendarEvent] SET [StoreID] = @StoreID, [CashierID] = @CashierID, [DateTime] = @DateTime, [Text] = @Text, [ReminderEnabled] = @ReminderEnabled, [ReminderDate] = @ReminderDate, [IsPersonal] = @IsPersonal WHERE [ID] = @ID"
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cmd.Parameters.Add("@DateTime", SqlDbType.DateTime).Value = dtDateTime
                cmd.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                cmd.Parameters.Add("@ReminderEnabled", SqlDbType.Bit).Value = blnReminderEnabled
                cmd.Parameters.Add("@ReminderDate", SqlDbType.DateTime).Value = dtReminderDate
                cmd.Parameters.Add("@IsPersonal", SqlDbType.Bit).Value = blnIsPersonal
                cmd.ExecuteNonQuery()
            End Using
        Catch thr As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.Update: Error updating record in table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the SET list the same way as the self-connecting overload, but runs it on the
    ''' caller's open connection without closing it.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Dim lst As New List(Of String)
        Try
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                lst.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next
            Dim strSql As String = "UPDATE [CalendarEvent] SET " & String.Join(", ", lst.ToArray) & " WHERE [ID] = @ID"
            ' Unlike the insert overloads, no identity is read back here. The statement runs once,
            ' and the number of affected rows is ignored.
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.AddRange(aspParams)
                cmd.ExecuteNonQuery()
            End Using
        Catch thr As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.Update: Error updating record in table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Sub

    ' updates an existing record in the CalendarEvent table
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intCashierID As Integer, ByVal dtDateTime As Date, ByVal strText As String, ByVal blnReminderEnabled As Boolean, ByVal dtReminderDate As Date, ByVal blnIsPersonal As Boolean)
        ' This full-row update joins the caller's transaction. The change is visible to other
        ' sessions only after the caller commits, depending on their isolation level, and a
        ' rollback undoes it.
        Try
            Dim strSql As String = "UPDATE [CalendarEvent] SET [StoreID] = @StoreID, [CashierID] = @CashierID, [DateTime] = @DateTime, [Text] = @Text, [ReminderEnabled] = @ReminderEnabled, [ReminderDate] = @ReminderDate, [IsPersonal] = @IsPersonal WHERE [ID] = @ID"
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cmd.Parameters.Add("@DateTime", SqlDbType.DateTime).Value = dtDateTime
                cmd.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                cmd.Parameters.Add("@ReminderEnabled", SqlDbType.Bit).Value = blnReminderEnabled
                cmd.Parameters.Add("@ReminderDate", SqlDbType.DateTime).Value = dtReminderDate
                cmd.Parameters.Add("@IsPersonal", SqlDbType.Bit).Value = blnIsPersonal
                cmd.ExecuteNonQuery()
            End Using
        Catch thr As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.Update: Error updating record in table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This dynamic-column update joins the caller's transaction. The @ prefix check and the SET
    ''' building match the other ParamArray overloads, and the parameter objects are attached to
    ''' this command in the same way.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Dim lst As New List(Of String)
        Try
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                lst.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next
            Dim strSql As String = "UPDATE [CalendarEvent] SET " & String.Join(", ", lst.ToArray) & " WHERE [ID] = @ID"
            ' Both scConnection and stTransaction go to the command, so the transaction must have
            ' been begun on that same connection.
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.AddRange(aspParams)
                cmd.ExecuteNonQuery()
            End Using
        Catch thr As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.Update: Error updating record in table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Sub


#End Region


End Class
