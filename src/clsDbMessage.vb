' Writes rows of the SQL Server [Message] table through shared methods, and each method runs one
' parameterised INSERT or UPDATE. Each operation comes in three forms. The first opens and closes
' its own connection from Settings.RmsConnectionString, the second runs on a caller's open
' connection and leaves it open, and the third also runs inside a caller's transaction on that
' connection. Inserts either let the database assign the key and read it back with SELECT
' @@Identity on the same connection, or write an ID the caller chooses. Updates either overwrite
' all eight data columns, or build the SET list from the names of SqlParameter objects the caller
' passes in. Every failure except a thread abort is rethrown as an ApplicationException that names
' the method and the table.
Partial Friend NotInheritable Class clsDbMessage

    Friend Shared Function Insert( _
        ByVal intFromCashierID As System.Int32, _
        ByVal intToCashierID As System.Int32, _
        ByVal strTitle As System.String, _
        ByVal strText As System.String, _
        ByVal dtDateSent As System.DateTime, _
        ByVal dtDateRead As System.DateTime, _
        ByVal blnDeleted As System.Boolean, _
        ByVal intStoreID As System.Int32 _
    ) As Integer

        Try

            Dim strSQL As String
            ' The title and text travel as parameter values, not spliced into the statement text,
            ' so a quote or bracket in a message needs no escaping.
            strSQL = "INSERT INTO [Message] ([FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [StoreID]) VALUES (@FromCashierID, @ToCashierID, @Title, @Text, @DateSent, @DateRead, @Deleted, @StoreID)"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' Each command waits at most 15 seconds. A timeout raises a SqlException,
                    ' which the catch below wraps.
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@FromCashierID", SqlDbType.Int).Value = intFromCashierID
                    scCommand.Parameters.Add("@ToCashierID", SqlDbType.Int).Value = intToCashierID
                    ' NVarChar with no size lets SqlClient size the parameter from the string. A
                    ' Nothing string is not sent as SQL NULL: the server reports the parameter as
                    ' not supplied, and that error comes back wrapped.
                    scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    scCommand.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                    ' SqlDbType.DateTime covers a narrower range than .NET DateTime, so a value
                    ' such as DateTime.MinValue fails conversion when the command executes and
                    ' comes back wrapped.
                    scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = dtDateSent
                    scCommand.Parameters.Add("@DateRead", SqlDbType.DateTime).Value = dtDateRead
                    scCommand.Parameters.Add("@Deleted", SqlDbType.Bit).Value = blnDeleted
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.ExecuteNonQuery()
                End Using

                ' This runs only after ExecuteNonQuery has returned, on the same open connection.
                ' SELECT @@Identity yields the last identity value generated in this session.
                Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                    scCommand.CommandTimeout = 15
                    ' @@Identity arrives as a decimal, which CInt converts to Integer. If no
                    ' identity was generated, the result is DBNull, CInt throws, and the failure
                    ' is wrapped like any other.
                    Insert = CInt(scCommand.ExecuteScalar)
                End Using

                ' The enclosing Using still disposes the connection if an earlier step throws and
                ' this line is skipped.
                scConnection.Close()
            End Using

        Catch exc As System.Threading.ThreadAbortException

            ' A thread abort is rethrown unchanged, so it is not turned into the
            ' ApplicationException below and callers still see its own type.
            Throw

        Catch exc As System.Exception

            ' Any other exception becomes an ApplicationException whose message starts with the
            ' method and table name. The original, for example a SqlException from a constraint,
            ' stays reachable as InnerException.
            Throw New System.ApplicationException("clsDbMessage.Insert: Error inserting record to table ""Message"": " & exc.Message, exc)

        End Try
    End Function

    ''' <summary>
    ''' Inserts one message with an ID chosen by the caller rather than assigned by the database, on
    ''' a private connection, and returns nothing. The row is written exactly as given, so an ID
    ''' that clashes with an existing row, or any database rule on [ID], fails the INSERT and
    ''' arrives as the wrapped ApplicationException.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal intID As System.Int32, _
        ByVal intFromCashierID As System.Int32, _
        ByVal intToCashierID As System.Int32, _
        ByVal strTitle As System.String, _
        ByVal strText As System.String, _
        ByVal dtDateSent As System.DateTime, _
        ByVal dtDateRead As System.DateTime, _
        ByVal blnDeleted As System.Boolean, _
        ByVal intStoreID As System.Int32 _
    )
        Try

            Dim strSQL As String
            strSQL = "INSERT INTO [Message] ([ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [StoreID]) VALUES (@ID, @FromCashierID, @ToCashierID, @Title, @Text, @DateSent, @DateRead, @Deleted, @StoreID)"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' [ID] is the only extra parameter; the other eight match the
                    ' database-assigned overload one for one.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@FromCashierID", SqlDbType.Int).Value = intFromCashierID
                    scCommand.Parameters.Add("@ToCashierID", SqlDbType.Int).Value = intToCashierID
                    scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    scCommand.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                    scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = dtDateSent
                    scCommand.Parameters.Add("@DateRead", SqlDbType.DateTime).Value = dtDateRead
                    scCommand.Parameters.Add("@Deleted", SqlDbType.Bit).Value = blnDeleted
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch exc As System.Threading.ThreadAbortException

            Throw

        Catch exc As System.Exception

            ' All six Insert overloads share this message prefix, so only the stack trace shows
            ' which overload failed.
            Throw New System.ApplicationException("clsDbMessage.Insert: Error inserting record to table ""Message"": " & exc.Message, exc)

        End Try
    End Sub

    ''' <summary>
    ''' Does the same insert and read-back as the first overload, but on a connection the caller
    ''' supplies. That connection must already be open and stays open afterwards; closing it is the
    ''' caller's job. If the connection has a pending local transaction, SqlClient rejects these
    ''' unenlisted commands, and the transaction overload is needed instead.
    ''' </summary>
    Friend Shared Function Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intFromCashierID As System.Int32, _
        ByVal intToCashierID As System.Int32, _
        ByVal strTitle As System.String, _
        ByVal strText As System.String, _
        ByVal dtDateSent As System.DateTime, _
        ByVal dtDateRead As System.DateTime, _
        ByVal blnDeleted As System.Boolean, _
        ByVal intStoreID As System.Int32 _
    ) As Integer

        Try

            Dim strSQL As String
            strSQL = "INSERT INTO [Message] ([FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [StoreID]) VALUES (@FromCashierID, @ToCashierID, @Title, @Text, @DateSent, @DateRead, @Deleted, @StoreID)"
            ' No Using wraps the connection, so disposing the command leaves the caller's
            ' connection open for further work.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@FromCashierID", SqlDbType.Int).Value = intFromCashierID
                scCommand.Parameters.Add("@ToCashierID", SqlDbType.Int).Value = intToCashierID
                scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                scCommand.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = dtDateSent
                scCommand.Parameters.Add("@DateRead", SqlDbType.DateTime).Value = dtDateRead
                scCommand.Parameters.Add("@Deleted", SqlDbType.Bit).Value = blnDeleted
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.ExecuteNonQuery()
            End Using

            ' The identity query runs on the caller's connection right after the INSERT, so it
            ' reads the value generated by that insert in this session.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                scCommand.CommandTimeout = 15
                ' The result is assigned through the function name. If an exception leaves the
                ' Try, the function throws and returns nothing.
                Insert = CInt(scCommand.ExecuteScalar)
            End Using

        Catch exc As System.Threading.ThreadAbortException

            Throw

        Catch exc As System.Exception

            Throw New System.ApplicationException("clsDbMessage.Insert: Error inserting record to table ""Message"": " & exc.Message, exc)

        End Try
    End Function

    ''' <summary>
    ''' Inserts a message with a caller-chosen ID on the caller's open connection, which stays open,
    ''' without any transaction. Nothing is read back because the caller already knows the key.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As System.Int32, _
        ByVal intFromCashierID As System.Int32, _
        ByVal intToCashierID As System.Int32, _
        ByVal strTitle As System.String, _
        ByVal strText As System.String, _
        ByVal dtDateSent As System.DateTime, _
        ByVal dtDateRead As System.DateTime, _
        ByVal blnDeleted As System.Boolean, _
        ByVal intStoreID As System.Int32 _
    )
        Try

            Dim strSQL As String
            strSQL = "INSERT INTO [Message] ([ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [StoreID]) VALUES (@ID, @FromCashierID, @ToCashierID, @Title, @Text, @DateSent, @DateRead, @Deleted, @StoreID)"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@FromCashierID", SqlDbType.Int).Value = intFromCashierID
                scCommand.Parameters.Add("@ToCashierID", SqlDbType.Int).Value = intToCashierID
                scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                scCommand.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = dtDateSent
                scCommand.Parameters.Add("@DateRead", SqlDbType.DateTime).Value = dtDateRead
                scCommand.Parameters.Add("@Deleted", SqlDbType.Bit).Value = blnDeleted
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.ExecuteNonQuery()
            End Using

        Catch exc As System.Threading.ThreadAbortException

            Throw

        Catch exc As System.Exception

            ' The caller's connection is not touched on failure; it stays open for the caller to
            ' close or reuse.
            Throw New System.ApplicationException("clsDbMessage.Insert: Error inserting record to table ""Message"": " & exc.Message, exc)

        End Try
    End Sub

    ''' <summary>
    ''' Inserts a message with a database-assigned ID inside the caller's transaction and returns
    ''' that ID. The transaction must belong to the supplied connection. Nothing is committed or
    ''' rolled back here, so the returned ID names a row that disappears if the caller later rolls
    ''' back.
    ''' </summary>
    Friend Shared Function Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intFromCashierID As System.Int32, _
        ByVal intToCashierID As System.Int32, _
        ByVal strTitle As System.String, _
        ByVal strText As System.String, _
        ByVal dtDateSent As System.DateTime, _
        ByVal dtDateRead As System.DateTime, _
        ByVal blnDeleted As System.Boolean, _
        ByVal intStoreID As System.Int32 _
    ) As Integer

        Try

            Dim strSQL As String
            strSQL = "INSERT INTO [Message] ([FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [StoreID]) VALUES (@FromCashierID, @ToCashierID, @Title, @Text, @DateSent, @DateRead, @Deleted, @StoreID)"
            ' The transaction is handed to the command because SqlClient refuses to execute a
            ' command on a connection with a pending local transaction unless the command carries
            ' that transaction.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@FromCashierID", SqlDbType.Int).Value = intFromCashierID
                scCommand.Parameters.Add("@ToCashierID", SqlDbType.Int).Value = intToCashierID
                scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                scCommand.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = dtDateSent
                scCommand.Parameters.Add("@DateRead", SqlDbType.DateTime).Value = dtDateRead
                scCommand.Parameters.Add("@Deleted", SqlDbType.Bit).Value = blnDeleted
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.ExecuteNonQuery()
            End Using

            ' The identity query is enlisted too; without the transaction it would be refused by
            ' the same rule.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Insert = CInt(scCommand.ExecuteScalar)
            End Using

        Catch exc As System.Threading.ThreadAbortException

            Throw

        Catch exc As System.Exception

            Throw New System.ApplicationException("clsDbMessage.Insert: Error inserting record to table ""Message"": " & exc.Message, exc)

        End Try
    End Function

    ''' <summary>
    ''' Inserts a message with a caller-chosen ID inside the caller's transaction on the caller's
    ''' connection. On failure the exception propagates without touching the transaction, leaving
    ''' the decision to commit or roll back to the caller.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intID As System.Int32, _
        ByVal intFromCashierID As System.Int32, _
        ByVal intToCashierID As System.Int32, _
        ByVal strTitle As System.String, _
        ByVal strText As System.String, _
        ByVal dtDateSent As System.DateTime, _
        ByVal dtDateRead As System.DateTime, _
        ByVal blnDeleted As System.Boolean, _
        ByVal intStoreID As System.Int32 _
    )
        Try

            Dim strSQL As String
            strSQL = "INSERT INTO [Message] ([ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [StoreID]) VALUES (@ID, @FromCashierID, @ToCashierID, @Title, @Text, @DateSent, @DateRead, @Deleted, @StoreID)"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@FromCashierID", SqlDbType.Int).Value = intFromCashierID
                scCommand.Parameters.Add("@ToCashierID", SqlDbType.Int).Value = intToCashierID
                scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                scCommand.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = dtDateSent
                scCommand.Parameters.Add("@DateRead", SqlDbType.DateTime).Value = dtDateRead
                scCommand.Parameters.Add("@Deleted", SqlDbType.Bit).Value = blnDeleted
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.ExecuteNonQuery()
            End Using

        Catch exc As System.Threading.ThreadAbortException

            Throw

        Catch exc As System.Exception

            Throw New System.ApplicationException("clsDbMessage.Insert: Error inserting record to table ""Message"": " & exc.Message, exc)

        End Try
    End Sub

    ''' <summary>
    ''' Overwrites all eight data columns of the row whose [ID] equals intID, on a private
    ''' connection. Every column is written, so a caller changing one field must pass the current
    ''' values of the others or they are replaced. If no row has that ID, the UPDATE affects zero
    ''' rows and raises no error, because the row count from ExecuteNonQuery is discarded.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal intID As System.Int32, _
        ByVal intFromCashierID As System.Int32, _
        ByVal intToCashierID As System.Int32, _
        ByVal strTitle As System.String, _
        ByVal strText As System.String, _
        ByVal dtDateSent As System.DateTime, _
        ByVal dtDateRead As System.DateTime, _
        ByVal blnDeleted As System.Boolean, _
        ByVal intStoreID As System.Int32 _
    )
        Try

            Dim strSQL As String
            ' Only [ID] selects the row; [ID] itself is never changed by this statement.
            strSQL = "UPDATE [Message] SET [FromCashierID] = @FromCashierID, [ToCashierID] = @ToCashierID, [Title] = @Title, [Text] = @Text, [DateSent] = @DateSent, [DateRead] = @DateRead, [Deleted] = @Deleted, [StoreID] = @StoreID WHERE [ID] = @ID"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@FromCashierID", SqlDbType.Int).Value = intFromCashierID
                    scCommand.Parameters.Add("@ToCashierID", SqlDbType.Int).Value = intToCashierID
                    scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    scCommand.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                    scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = dtDateSent
                    scCommand.Parameters.Add("@DateRead", SqlDbType.DateTime).Value = dtDateRead
                    scCommand.Parameters.Add("@Deleted", SqlDbType.Bit).Value = blnDeleted
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch exc As System.Threading.ThreadAbortException

            Throw

        Catch exc As System.Exception

            Throw New System.ApplicationException("clsDbMessage.Update: Error updating record in table ""Message"": " & exc.Message, exc)

        End Try
    End Sub

    ''' <summary>
    ''' Updates only the columns named by the given parameters, for the row with [ID] equal to
    ''' intID, on a private connection. Each parameter name minus its leading '@' is used as a
    ''' column name, so names must match [Message] columns exactly or the server rejects the
    ''' statement.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal intID As System.Int32, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    )
        ' Collects one "column = @param" fragment per parameter, in the order the caller passed
        ' them.
        Dim lstrFields As New List(Of String)

        Try

            For Each sp As SqlClient.SqlParameter In aspParams
                ' This check runs before any connection opens. The ApplicationException is raised
                ' inside the Try, so the catch below wraps it again, giving a message such as:
                ' clsDbMessage.Update: Error updating record in table "Message": Parameter name
                ' missing leading '@'. Parameter: Title.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' For example, "@Title" becomes "[Title] = @Title". TrimStart removes every
                ' leading '@', not just the first.
                lstrFields.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            Dim strSQL As String
            ' Parameters @Title and @Deleted give UPDATE [Message] SET [Title] = @Title, [Deleted]
            ' = @Deleted WHERE [ID] = @ID. With an empty array the SET list is empty, the text is
            ' not valid SQL, and the server's syntax error comes back wrapped.
            strSQL = "UPDATE [Message] SET " & String.Join(", ", lstrFields.ToArray()) & " WHERE [ID] = @ID"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' @ID is added here, so callers pass only the columns they want changed.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's own parameter objects join this command's collection. A
                    ' SqlParameter can belong to only one collection, so each call needs fresh
                    ' parameter objects.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch exc As System.Threading.ThreadAbortException

            Throw

        Catch exc As System.Exception

            Throw New System.ApplicationException("clsDbMessage.Update: Error updating record in table ""Message"": " & exc.Message, exc)

        End Try
    End Sub

    ''' <summary>
    ''' Overwrites all eight data columns on the caller's open connection, which stays open, with no
    ''' transaction. As with the private-connection form, a missing ID silently changes nothing.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As System.Int32, _
        ByVal intFromCashierID As System.Int32, _
        ByVal intToCashierID As System.Int32, _
        ByVal strTitle As System.String, _
        ByVal strText As System.String, _
        ByVal dtDateSent As System.DateTime, _
        ByVal dtDateRead As System.DateTime, _
        ByVal blnDeleted As System.Boolean, _
        ByVal intStoreID As System.Int32 _
    )
        Try

            Dim strSQL As String
            strSQL = "UPDATE [Message] SET [FromCashierID] = @FromCashierID, [ToCashierID] = @ToCashierID, [Title] = @Title, [Text] = @Text, [DateSent] = @DateSent, [DateRead] = @DateRead, [Deleted] = @Deleted, [StoreID] = @StoreID WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@FromCashierID", SqlDbType.Int).Value = intFromCashierID
                scCommand.Parameters.Add("@ToCashierID", SqlDbType.Int).Value = intToCashierID
                scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                scCommand.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = dtDateSent
                scCommand.Parameters.Add("@DateRead", SqlDbType.DateTime).Value = dtDateRead
                scCommand.Parameters.Add("@Deleted", SqlDbType.Bit).Value = blnDeleted
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.ExecuteNonQuery()
            End Using

        Catch exc As System.Threading.ThreadAbortException

            Throw

        Catch exc As System.Exception

            Throw New System.ApplicationException("clsDbMessage.Update: Error updating record in table ""Message"": " & exc.Message, exc)

        End Try
    End Sub

    ''' <summary>
    ''' Updates only the named columns on the caller's open connection, which stays open. The naming
    ''' rules match the private-connection form: each parameter name needs a leading '@', and the
    ''' name without it must be a [Message] column.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As System.Int32, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    )
        Dim lstrFields As New List(Of String)

        Try

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Produces fragments such as "[Text] = @Text" in the caller's order.
                lstrFields.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            Dim strSQL As String
            ' The WHERE clause always uses the @ID parameter added below, whatever columns the
            ' caller passed.
            strSQL = "UPDATE [Message] SET " & String.Join(", ", lstrFields.ToArray()) & " WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Parameters already held by another command's collection are rejected here, and
                ' the error is wrapped.
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using

        Catch exc As System.Threading.ThreadAbortException

            Throw

        Catch exc As System.Exception

            Throw New System.ApplicationException("clsDbMessage.Update: Error updating record in table ""Message"": " & exc.Message, exc)

        End Try
    End Sub

    ''' <summary>
    ''' Overwrites all eight data columns inside the caller's transaction on the caller's
    ''' connection. The change becomes permanent only when the caller commits, and a rollback
    ''' restores the previous values.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intID As System.Int32, _
        ByVal intFromCashierID As System.Int32, _
        ByVal intToCashierID As System.Int32, _
        ByVal strTitle As System.String, _
        ByVal strText As System.String, _
        ByVal dtDateSent As System.DateTime, _
        ByVal dtDateRead As System.DateTime, _
        ByVal blnDeleted As System.Boolean, _
        ByVal intStoreID As System.Int32 _
    )
        Try

            Dim strSQL As String
            strSQL = "UPDATE [Message] SET [FromCashierID] = @FromCashierID, [ToCashierID] = @ToCashierID, [Title] = @Title, [Text] = @Text, [DateSent] = @DateSent, [DateRead] = @DateRead, [Deleted] = @Deleted, [StoreID] = @StoreID WHERE [ID] = @ID"
            ' Carrying the transaction is required whenever the connection has one pending;
            ' otherwise SqlClient refuses to execute.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@FromCashierID", SqlDbType.Int).Value = intFromCashierID
                scCommand.Parameters.Add("@ToCashierID", SqlDbType.Int).Value = intToCashierID
                scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                scCommand.Parameters.Add("@Text", SqlDbType.NVarChar).Value = strText
                scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = dtDateSent
                scCommand.Parameters.Add("@DateRead", SqlDbType.DateTime).Value = dtDateRead
                scCommand.Parameters.Add("@Deleted", SqlDbType.Bit).Value = blnDeleted
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.ExecuteNonQuery()
            End Using

        Catch exc As System.Threading.ThreadAbortException

            Throw

        Catch exc As System.Exception

            Throw New System.ApplicationException("clsDbMessage.Update: Error updating record in table ""Message"": " & exc.Message, exc)

        End Try
    End Sub

    ''' <summary>
    ''' Updates only the named columns inside the caller's transaction, combining the dynamic SET
    ''' list with enlistment. The '@' check runs before the command is built, so a bad name never
    ''' reaches the server, but the caller still owns rolling back any earlier work in the
    ''' transaction.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intID As System.Int32, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    )
        Dim lstrFields As New List(Of String)

        Try

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Column and parameter names come straight from the SqlParameter names, so they
                ' must match the [Message] schema.
                lstrFields.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            Dim strSQL As String
            strSQL = "UPDATE [Message] SET " & String.Join(", ", lstrFields.ToArray()) & " WHERE [ID] = @ID"
            ' The command is enlisted in the caller's transaction for the same reason as the other
            ' transaction overloads.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using

        Catch exc As System.Threading.ThreadAbortException

            Throw

        Catch exc As System.Exception

            ' The transaction is left open on failure; the caller decides whether to roll back.
            Throw New System.ApplicationException("clsDbMessage.Update: Error updating record in table ""Message"": " & exc.Message, exc)

        End Try
    End Sub

End Class
