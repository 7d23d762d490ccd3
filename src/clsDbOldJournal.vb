Partial Friend NotInheritable Class clsDbOldJournal

#Region " Public Shared Methods "

    ''' <summary>
    ''' Insert a record into the OldJournal table.
    ''' </summary>
    ''' <param name="intStoreID">[StoreID] field.</param>
    ''' <param name="intBatchNumber">[BatchNumber] field.</param>
    ''' <param name="dtClosingTime">[ClosingTime] field.</param>
    ''' <param name="abytJournal">[Journal] field.</param>
    ''' <returns>The ID of the inserted record field.</returns>
    ''' <remarks>Creates a new SqlConnection and disposes it before returning.</remarks>
    Friend Shared Function Insert( _
        ByVal intStoreID As Int32, _
        ByVal intBatchNumber As Int32, _
        ByVal dtClosingTime As Date, _
        ByVal abytJournal As Byte() _
        ) As Int32

        ' This is assigned only after both commands succeed. On any failure the Catch throws, so a
        ' returned value always comes from @@Identity.
        Dim intNewID As Int32

        Try
            Const sSQL As String = "" & _
            "INSERT INTO [OldJournal] ([StoreID], [BatchNumber], [ClosingTime], [Journal]) " & _
            "VALUES (@StoreID, @BatchNumber, @ClosingTime, @Journal)"

            ' Each call opens its own connection. The insert is therefore outside any transaction
            ' the caller holds and commits on its own.
            Using cnNew As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnNew.Open()
                Using cmCommand As New SqlClient.SqlCommand(sSQL, cnNew)
                    ' This is 15 seconds, half the ADO.NET default of 30. A timeout surfaces as a
                    ' SqlException, which the Catch below wraps.
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    ' SqlDbType.DateTime accepts only years 1753 to 9999 and rounds to 1/300 of a
                    ' second. An unset Date (year 1) fails with an overflow when the command
                    ' executes, and 12:00:00.001 is stored as 12:00:00.000.
                    cmCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                    ' A parameter whose Value is Nothing is treated as not supplied, and the
                    ' server would reject the command. A missing journal is therefore sent as
                    ' DBNull.Value and stored as NULL.
                    If abytJournal Is Nothing Then
                        cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = abytJournal
                    End If
                    cmCommand.ExecuteNonQuery()
                End Using

                ' [ID] field is an IDENTITY(1,1) field
                Using cmCommand As New SqlClient.SqlCommand("SELECT @@Identity", cnNew)
                    cmCommand.CommandTimeout = 15
                    ' @@Identity comes back as a numeric value that CInt narrows to Int32. It must
                    ' be read on cnNew, the connection that ran the INSERT, because the value
                    ' belongs to the connection and not to the command. If nothing has generated
                    ' an identity on this connection, the result is NULL; CInt then throws
                    ' InvalidCastException, and the Catch below wraps it.
                    intNewID = CInt(cmCommand.ExecuteScalar)
                End Using

                cnNew.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Report no error - this exception gets thrown when the application terminates
            Throw

        Catch ex As Exception
            ' There has been an error: abort
            Throw New ApplicationException("clsDbOldJournal.Insert: Error inserting record to table ""OldJournal"": " & ex.Message, ex)

        End Try

        Return intNewID
    End Function

    ''' <summary>
    ''' Insert a record into the OldJournal table.
    ''' </summary>
    ''' <param name="intID">[ID] field.</param>
    ''' <param name="intStoreID">[StoreID] field.</param>
    ''' <param name="intBatchNumber">[BatchNumber] field.</param>
    ''' <param name="dtClosingTime">[ClosingTime] field.</param>
    ''' <param name="abytJournal">[Journal] field.</param>
    ''' <remarks>Creates a new SqlConnection and disposes it before returning.</remarks>
    Friend Shared Sub Insert( _
        ByVal intID As Int32, _
        ByVal intStoreID As Int32, _
        ByVal intBatchNumber As Int32, _
        ByVal dtClosingTime As Date, _
        ByVal abytJournal As Byte() _
        )

        Try
            Const sSQL As String = "" & _
            "INSERT INTO [OldJournal] ([ID], [StoreID], [BatchNumber], [ClosingTime], [Journal]) " & _
            "VALUES (@ID, @StoreID, @BatchNumber, @ClosingTime, @Journal)"

            ' This overload opens its own connection, so the insert with an explicit ID commits on
            ' its own.
            Using cnNew As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnNew.Open()
                Using cmCommand As New SqlClient.SqlCommand(sSQL, cnNew)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    cmCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                    ' A Nothing journal is sent as DBNull.Value because a Nothing parameter value
                    ' counts as not supplied.
                    If abytJournal Is Nothing Then
                        cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = abytJournal
                    End If
                    cmCommand.ExecuteNonQuery()
                End Using
                cnNew.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Report no error - this exception gets thrown when the application terminates
            Throw

        Catch ex As Exception
            ' There has been an error: abort
            Throw New ApplicationException("clsDbOldJournal.Insert: Error inserting record to table ""OldJournal"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Insert a record into the OldJournal table.
    ''' </summary>
    ''' <param name="scConnection">The open SqlConnection to use.</param>
    ''' <param name="intStoreID">[StoreID] field.</param>
    ''' <param name="intBatchNumber">[BatchNumber] field.</param>
    ''' <param name="dtClosingTime">[ClosingTime] field.</param>
    ''' <param name="abytJournal">[Journal] field.</param>
    ''' <returns>The ID of the inserted record field.</returns>
    ''' <remarks>Uses the supplied SqlConnection and does not dispose it before returning.</remarks>
    Friend Shared Function Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intStoreID As Int32, _
        ByVal intBatchNumber As Int32, _
        ByVal dtClosingTime As Date, _
        ByVal abytJournal As Byte() _
        ) As Int32

        Try
            Const sSQL As String = "" & _
            "INSERT INTO [OldJournal] ([StoreID], [BatchNumber], [ClosingTime], [Journal]) " & _
            "VALUES (@StoreID, @BatchNumber, @ClosingTime, @Journal)"

            ' scConnection must already be open; it is neither opened nor closed here. If the
            ' caller has begun a transaction on it, use the overload taking stTransaction. A
            ' command without the transaction throws InvalidOperationException on a connection
            ' with a pending local transaction.
            Using cmCommand As New SqlClient.SqlCommand(sSQL, scConnection)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cmCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                If abytJournal Is Nothing Then
                    cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = DBNull.Value
                Else
                    cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = abytJournal
                End If
                cmCommand.ExecuteNonQuery()
            End Using

            ' [ID] field is an IDENTITY(1,1) field
            Using cmCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                cmCommand.CommandTimeout = 15
                ' The same rule as the overload that opens its own connection applies: read the
                ' value on scConnection immediately after the INSERT, with no other insert in
                ' between. The Return inside Using still disposes this command before leaving.
                Return CInt(cmCommand.ExecuteScalar)
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Report no error - this exception gets thrown when the application terminates
            Throw

        Catch ex As Exception
            ' There has been an error: abort
            Throw New ApplicationException("clsDbOldJournal.Insert: Error inserting record to table ""OldJournal"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Insert a record into the OldJournal table.
    ''' </summary>
    ''' <param name="scConnection">The open SqlConnection to use.</param>
    ''' <param name="intID">[ID] field.</param>
    ''' <param name="intStoreID">[StoreID] field.</param>
    ''' <param name="intBatchNumber">[BatchNumber] field.</param>
    ''' <param name="dtClosingTime">[ClosingTime] field.</param>
    ''' <param name="abytJournal">[Journal] field.</param>
    ''' <remarks>Uses the supplied SqlConnection and does not dispose it before returning.</remarks>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Int32, _
        ByVal intStoreID As Int32, _
        ByVal intBatchNumber As Int32, _
        ByVal dtClosingTime As Date, _
        ByVal abytJournal As Byte() _
        )

        Try
            Const sSQL As String = "" & _
            "INSERT INTO [OldJournal] ([ID], [StoreID], [BatchNumber], [ClosingTime], [Journal]) " & _
            "VALUES (@ID, @StoreID, @BatchNumber, @ClosingTime, @Journal)"

            ' scConnection must already be open and is left open. The transaction rule is the same
            ' as for the other overloads that take a connection.
            Using cmCommand As New SqlClient.SqlCommand(sSQL, scConnection)
                cmCommand.CommandTimeout = 15
                ' If [ID] is an identity column, this explicit value is accepted only while
                ' IDENTITY_INSERT is ON for [OldJournal] on scConnection.
                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cmCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                If abytJournal Is Nothing Then
                    cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = DBNull.Value
                Else
                    cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = abytJournal
                End If
                cmCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Report no error - this exception gets thrown when the application terminates
            Throw

        Catch ex As Exception
            ' There has been an error: abort
            Throw New ApplicationException("clsDbOldJournal.Insert: Error inserting record to table ""OldJournal"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Insert a record into the OldJournal table.
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to use. This must already be connected.</param>
    ''' <param name="stTransaction">The SqlTransaction to use. This must already be open.</param>
    ''' <param name="intStoreID">[StoreID] field.</param>
    ''' <param name="intBatchNumber">[BatchNumber] field.</param>
    ''' <param name="dtClosingTime">[ClosingTime] field.</param>
    ''' <param name="abytJournal">[Journal] field.</param>
    ''' <returns>The ID of the inserted record field.</returns>
    ''' <remarks>Uses the supplied SqlConnection and does not dispose it before returning.</remarks>
    Friend Shared Function Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intStoreID As Int32, _
        ByVal intBatchNumber As Int32, _
        ByVal dtClosingTime As Date, _
        ByVal abytJournal As Byte() _
        ) As Int32

        Try
            Const sSQL As String = "" & _
            "INSERT INTO [OldJournal] ([StoreID], [BatchNumber], [ClosingTime], [Journal]) " & _
            "VALUES (@StoreID, @BatchNumber, @ClosingTime, @Journal)"

            ' stTransaction must belong to scConnection. The INSERT commits or rolls back with it,
            ' and nothing is committed here.
            Using cmCommand As New SqlClient.SqlCommand(sSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cmCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                If abytJournal Is Nothing Then
                    cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = DBNull.Value
                Else
                    cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = abytJournal
                End If
                cmCommand.ExecuteNonQuery()
            End Using

            ' [ID] field is an IDENTITY(1,1) field
            Using cmCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                ' @@Identity is tracked per connection, so this SELECT must run on the same
                ' connection straight after the INSERT. Any other identity-generating insert on
                ' this connection in between would change the value read. It must also carry
                ' stTransaction: while the connection has a pending local transaction, ADO.NET
                ' throws InvalidOperationException for a command without it.
                Return CInt(cmCommand.ExecuteScalar)
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Report no error - this exception gets thrown when the application terminates
            Throw

        Catch ex As Exception
            ' There has been an error: abort
            Throw New ApplicationException("clsDbOldJournal.Insert: Error inserting record to table ""OldJournal"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Insert a record into the OldJournal table.
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to use. This must already be connected.</param>
    ''' <param name="stTransaction">The SqlTransaction to use. This must already be open.</param>
    ''' <param name="intID">[ID] field.</param>
    ''' <param name="intStoreID">[StoreID] field.</param>
    ''' <param name="intBatchNumber">[BatchNumber] field.</param>
    ''' <param name="dtClosingTime">[ClosingTime] field.</param>
    ''' <param name="abytJournal">[Journal] field.</param>
    ''' <remarks>Uses the supplied SqlConnection and does not dispose it before returning.</remarks>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intID As Int32, _
        ByVal intStoreID As Int32, _
        ByVal intBatchNumber As Int32, _
        ByVal dtClosingTime As Date, _
        ByVal abytJournal As Byte() _
        )

        Try
            Const sSQL As String = "" & _
            "INSERT INTO [OldJournal] ([ID], [StoreID], [BatchNumber], [ClosingTime], [Journal]) " & _
            "VALUES (@ID, @StoreID, @BatchNumber, @ClosingTime, @Journal)"

            ' stTransaction must belong to scConnection. Committing or rolling back is left to the
            ' caller.
            Using cmCommand As New SqlClient.SqlCommand(sSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                ' If [ID] is an identity column, this explicit value is accepted only while
                ' IDENTITY_INSERT is ON for [OldJournal] in this connection's session.
                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cmCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                If abytJournal Is Nothing Then
                    cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = DBNull.Value
                Else
                    cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = abytJournal
                End If
                cmCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Report no error - this exception gets thrown when the application terminates
            Throw

        Catch ex As Exception
            ' There has been an error: abort
            Throw New ApplicationException("clsDbOldJournal.Insert: Error inserting record to table ""OldJournal"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Update a record in the OldJournal table.
    ''' </summary>
    ''' <param name="intID">[ID] field.</param>
    ''' <param name="intStoreID">[StoreID] field.</param>
    ''' <param name="intBatchNumber">[BatchNumber] field.</param>
    ''' <param name="dtClosingTime">[ClosingTime] field.</param>
    ''' <param name="abytJournal">[Journal] field.</param>
    ''' <remarks>Creates a new SqlConnection and disposes it before returning.</remarks>
    Friend Shared Sub Update( _
        ByVal intID As Int32, _
        ByVal intStoreID As Int32, _
        ByVal intBatchNumber As Int32, _
        ByVal dtClosingTime As Date, _
        ByVal abytJournal As Byte() _
        )

        Try
            Const sSQL As String = "" & _
            "UPDATE [OldJournal] " & _
            "SET [StoreID] = @StoreID, " & _
            "[BatchNumber] = @BatchNumber, " & _
            "[ClosingTime] = @ClosingTime, " & _
            "[Journal] = @Journal " & _
            "WHERE [ID] = @ID"

            Using cnNew As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' This overload opens its own connection, so the update commits on its own,
                ' outside any transaction the caller holds.
                cnNew.Open()
                Using cmCommand As New SqlClient.SqlCommand(sSQL, cnNew)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    cmCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                    If abytJournal Is Nothing Then
                        cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = abytJournal
                    End If
                    ' The affected-row count is discarded. An intID with no matching row updates
                    ' nothing and raises no error.
                    cmCommand.ExecuteNonQuery()
                End Using
                cnNew.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Report no error - this exception gets thrown when the application terminates
            Throw

        Catch ex As Exception
            ' There has been an error: abort
            Throw New ApplicationException("clsDbOldJournal.Update: Error updating record in table ""OldJournal"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Update a record in the OldJournal table.
    ''' </summary>
    ''' <param name="intID">[ID] field.</param>
    ''' <remarks>Creates a new SqlConnection and disposes it before returning.</remarks>
    Friend Shared Sub Update(ByVal intID As Int32, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        ' Only the columns named in aspParams are written; every other column of the row keeps its
        ' value.
        Dim lssSqlColumns As New List(Of String)
        Dim sSQL As String

        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' A name without '@' would produce a SET entry with no matching parameter. This
                ' exception is raised inside the Try, so the caller receives it as the inner
                ' exception of the ApplicationException built in the Catch below.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Each parameter names both the column and its value. For example, "@BatchNumber"
                ' becomes "[BatchNumber] = @BatchNumber". The text after '@' must therefore match
                ' a column of [OldJournal] exactly, or the server rejects the statement.
                lssSqlColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With an empty aspParams the SET list is empty and the statement becomes "SET
            ' WHERE", which the server rejects as a syntax error. A parameter named "@ID" would
            ' clash with the @ID added below.
            sSQL = "" & _
            "UPDATE [OldJournal] " & _
            "SET " & String.Join(", ", lssSqlColumns.ToArray) & " " & _
            "WHERE [ID] = @ID"

            Using cnNew As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnNew.Open()
                Using cmCommand As New SqlClient.SqlCommand(sSQL, cnNew)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' A SqlParameter can belong to only one SqlParameterCollection. Parameter
                    ' objects already added to another command cannot be passed here; doing so
                    ' throws ArgumentException, which is wrapped below.
                    cmCommand.Parameters.AddRange(aspParams)
                    ' The affected-row count is discarded. An intID with no matching row updates
                    ' nothing and raises no error.
                    cmCommand.ExecuteNonQuery()
                End Using
                cnNew.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Report no error - this exception gets thrown when the application terminates
            Throw

        Catch ex As Exception
            ' There has been an error: abort
            Throw New ApplicationException("clsDbOldJournal.Update: Error updating record in table ""OldJournal"": " & ex.Message, ex)

        End Try
    End Sub


    ''' <summary>
    ''' Update a record in the OldJournal table.
    ''' </summary>
    ''' <param name="scConnection">The open SqlConnection to use.</param>
    ''' <param name="intID">[ID] field.</param>
    ''' <param name="intStoreID">[StoreID] field.</param>
    ''' <param name="intBatchNumber">[BatchNumber] field.</param>
    ''' <param name="dtClosingTime">[ClosingTime] field.</param>
    ''' <param name="abytJournal">[Journal] field.</param>
    ''' <remarks>Uses the supplied SqlConnection and does not dispose it before returning.</remarks>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Int32, _
        ByVal intStoreID As Int32, _
        ByVal intBatchNumber As Int32, _
        ByVal dtClosingTime As Date, _
        ByVal abytJournal As Byte() _
        )

        Try
            Const sSQL As String = "" & _
            "UPDATE [OldJournal] " & _
            "SET [StoreID] = @StoreID, " & _
            "[BatchNumber] = @BatchNumber, " & _
            "[ClosingTime] = @ClosingTime, " & _
            "[Journal] = @Journal " & _
            "WHERE [ID] = @ID"

            ' scConnection must already be open and is left open. If a transaction is pending on
            ' it, use the overload taking stTransaction.
            Using cmCommand As New SqlClient.SqlCommand(sSQL, scConnection)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cmCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                If abytJournal Is Nothing Then
                    cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = DBNull.Value
                Else
                    cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = abytJournal
                End If
                ' Zero affected rows, when no row has this intID, is not reported.
                cmCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Report no error - this exception gets thrown when the application terminates
            Throw

        Catch ex As Exception
            ' There has been an error: abort
            Throw New ApplicationException("clsDbOldJournal.Update: Error updating record in table ""OldJournal"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Update a record in the OldJournal table.
    ''' </summary>
    ''' <param name="intID">[ID] field.</param>
    ''' <remarks>Uses the supplied SqlConnection and does not dispose it before returning.</remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Int32, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Dim lssSqlColumns As New List(Of String)
        Dim sSQL As String

        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The same naming rule applies here: "@ClosingTime" becomes "[ClosingTime] =
                ' @ClosingTime", and the part after '@' must be a column of [OldJournal].
                lssSqlColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            sSQL = "" & _
            "UPDATE [OldJournal] " & _
            "SET " & String.Join(", ", lssSqlColumns.ToArray) & " " & _
            "WHERE [ID] = @ID"

            ' scConnection must already be open and is left open. If a transaction is pending on
            ' it, use the overload taking stTransaction.
            Using cmCommand As New SqlClient.SqlCommand(sSQL, scConnection)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Pass fresh SqlParameter objects. One still held by another command's collection
                ' throws ArgumentException here.
                cmCommand.Parameters.AddRange(aspParams)
                cmCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Report no error - this exception gets thrown when the application terminates
            Throw

        Catch ex As Exception
            ' There has been an error: abort
            Throw New ApplicationException("clsDbOldJournal.Update: Error updating record in table ""OldJournal"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Update a record in the OldJournal table.
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to use. This must already be connected.</param>
    ''' <param name="stTransaction">The SqlTransaction to use. This must already be open.</param>
    ''' <param name="intID">[ID] field.</param>
    ''' <param name="intStoreID">[StoreID] field.</param>
    ''' <param name="intBatchNumber">[BatchNumber] field.</param>
    ''' <param name="dtClosingTime">[ClosingTime] field.</param>
    ''' <param name="abytJournal">[Journal] field.</param>
    ''' <remarks>Uses the supplied SqlConnection and does not dispose it before returning.</remarks>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intID As Int32, _
        ByVal intStoreID As Int32, _
        ByVal intBatchNumber As Int32, _
        ByVal dtClosingTime As Date, _
        ByVal abytJournal As Byte() _
        )

        Try
            Const sSQL As String = "" & _
            "UPDATE [OldJournal] " & _
            "SET [StoreID] = @StoreID, " & _
            "[BatchNumber] = @BatchNumber, " & _
            "[ClosingTime] = @ClosingTime, " & _
            "[Journal] = @Journal " & _
            "WHERE [ID] = @ID"

            ' stTransaction must belong to scConnection. The update becomes permanent only when
            ' the caller commits.
            Using cmCommand As New SqlClient.SqlCommand(sSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cmCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                If abytJournal Is Nothing Then
                    cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = DBNull.Value
                Else
                    cmCommand.Parameters.Add("@Journal", SqlDbType.Image).Value = abytJournal
                End If
                cmCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Report no error - this exception gets thrown when the application terminates
            Throw

        Catch ex As Exception
            ' There has been an error: abort
            Throw New ApplicationException("clsDbOldJournal.Update: Error updating record in table ""OldJournal"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Update a record in the OldJournal table.
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to use. This must already be connected.</param>
    ''' <param name="stTransaction">The SqlTransaction to use. This must already be open.</param>
    ''' <param name="intID">[ID] field.</param>
    ''' <remarks>Uses the supplied SqlConnection and does not dispose it before returning.</remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Int32, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Dim lssSqlColumns As New List(Of String)
        Dim sSQL As String

        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The same naming rule applies here: "@StoreID" becomes "[StoreID] = @StoreID",
                ' and the part after '@' must be a column of [OldJournal].
                lssSqlColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            sSQL = "" & _
            "UPDATE [OldJournal] " & _
            "SET " & String.Join(", ", lssSqlColumns.ToArray) & " " & _
            "WHERE [ID] = @ID"

            ' stTransaction must belong to scConnection. The update becomes permanent only when
            ' the caller commits.
            Using cmCommand As New SqlClient.SqlCommand(sSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Pass fresh SqlParameter objects. One still held by another command's collection
                ' throws ArgumentException here.
                cmCommand.Parameters.AddRange(aspParams)
                cmCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Report no error - this exception gets thrown when the application terminates
            Throw

        Catch ex As Exception
            ' There has been an error: abort
            Throw New ApplicationException("clsDbOldJournal.Update: Error updating record in table ""OldJournal"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Retrieve a clsDrOldJournal object filled with data from the database.
    ''' </summary>
    ''' <returns>A filled clsDrOldJournal object.</returns>
    ''' <remarks>Creates a new SqlConnection and disposes it before returning.</remarks>
    Friend Shared Overloads Function GetDataRow() As clsDbOldJournal.clsDrOldJournal
        ' This stays Nothing unless a row is found, so callers must test the result before use.
        Dim drRow As clsDbOldJournal.clsDrOldJournal = Nothing

        Try
            Const sSelect As String = "" & _
            "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] " & _
            "FROM [OldJournal]"

            Using cnNew As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnNew.Open()
                Using cmCommand As New SqlClient.SqlCommand(sSelect, cnNew)
                    cmCommand.CommandTimeout = 15
                    Using daData As New SqlClient.SqlDataAdapter(cmCommand)
                        Using dtTable As New clsDbOldJournal.clsDtOldJournal
                            daData.Fill(dtTable)
                            ' An empty table leaves drRow as Nothing. The SELECT has no WHERE or
                            ' ORDER BY, so every row is loaded and the one kept is whichever the
                            ' server returns first. The DirectCast relies on clsDtOldJournal
                            ' creating its rows as clsDrOldJournal.
                            If dtTable.Rows.Count > 0 Then drRow = DirectCast(dtTable.Rows(0), clsDbOldJournal.clsDrOldJournal)
                        End Using
                    End Using
                End Using
                cnNew.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Report no error - this exception gets thrown when the application terminates
            Throw

        Catch ex As Exception
            ' There has been an error: abort
            Throw New ApplicationException("clsDbOldJournal.GetDataRow: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)

        End Try

        Return drRow
    End Function

#End Region

End Class
