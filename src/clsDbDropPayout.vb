' Writes rows to the DropPayout table through parameterized T-SQL, with two operation families:
' Insert adds a row and Update changes one row chosen by its ID. Each family comes in three
' connection modes: the method opens and closes its own connection from
' Settings.RmsConnectionString, it uses a caller's already open connection, or it uses a caller's
' connection together with its transaction. Insert overloads either let the database fill ID and
' read it back with SELECT @@Identity on the same connection, or write a caller-supplied ID.
' Update overloads either set every column or build the SET clause from the names of
' caller-supplied SqlParameter objects. Every method re-throws ThreadAbortException unchanged and
' wraps any other failure in an ApplicationException.
Partial Friend NotInheritable Class clsDbDropPayout

#Region "Insert"

#Region "Insert - strategy 1"

    ''' <summary>
    ''' Opens a private connection, inserts one row without an ID, then reads the generated identity
    ''' on that same connection and returns it. The connection is disposed by Using even when a step
    ''' fails.
    ''' </summary>
    Friend Shared Function Insert( _
        ByVal intStoreID As Integer, _
        ByVal intBatchNumber As Integer, _
        ByVal dtTime As Date, _
        ByVal intCashierID As Integer, _
        ByVal decAmount As Decimal, _
        ByVal strComment As String, _
        ByVal strRecipient As String, _
        ByVal intReasonCodeID As Integer _
    ) As Integer

        Try
            ' ID is left out of the column list so the database assigns it; the identity lookup
            ' below depends on that.
            Const cstrSqlInsert As String = _
                "INSERT INTO [DropPayout] " & _
                "([StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [ReasonCodeID]) " & _
                "VALUES " & _
                "(@StoreID, @BatchNumber, @Time, @CashierID, @Amount, @Comment, @Recipient, @ReasonCodeID)"

            ' Create a new connection.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                ' Open the connection.
                scConnection.Open()

                ' INSERT the entity.
                Using scCommand As New SqlClient.SqlCommand(cstrSqlInsert, scConnection)
                    ' The timeout is in seconds. A command that runs longer than 15 seconds fails
                    ' with a SqlException, which the outer Catch wraps.
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    ' SqlDbType.Money maps the Decimal to the SQL money type, so a value must fit
                    ' that type's range and scale or the command fails.
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    ' NVarChar is declared with no size, so SqlClient infers the length from each
                    ' string value.
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    scCommand.Parameters.Add("@Recipient", SqlDbType.NVarChar).Value = strRecipient
                    scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    ' The affected-row count is discarded. Success is judged only by the absence
                    ' of an exception.
                    scCommand.ExecuteNonQuery()
                End Using ' scCommand

                ' Obtain the identity value.
                Using scLookup As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                    ' @@Identity holds the last identity value made in this session, so it must
                    ' run on the same connection right after the INSERT. If the insert produced ID
                    ' 1042, ExecuteScalar returns 1042 as a numeric object and CType turns it into
                    ' the Integer 1042.
                    scLookup.CommandTimeout = 15
                    Insert = CType(scLookup.ExecuteScalar, Integer)
                End Using ' scLookup

                ' Close the connection.
                scConnection.Close()

            End Using ' scConnection

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is re-thrown as is, so the general handler below does not wrap it in
            ' an ApplicationException.
            Throw
        Catch ex As Exception
            ' Any other failure, including timeouts, constraint violations and conversion errors,
            ' becomes an ApplicationException. Its message starts with the method and table name
            ' and keeps the original exception as InnerException.
            Throw New ApplicationException("clsDbDropPayout.Insert: Error inserting record to table ""DropPayout"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "Insert - strategy 2"

    ''' <summary>
    ''' Opens a private connection and inserts one row with a caller-chosen ID. It returns nothing
    ''' because the caller already knows the key.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal intID As Integer, _
        ByVal intStoreID As Integer, _
        ByVal intBatchNumber As Integer, _
        ByVal dtTime As Date, _
        ByVal intCashierID As Integer, _
        ByVal decAmount As Decimal, _
        ByVal strComment As String, _
        ByVal strRecipient As String, _
        ByVal intReasonCodeID As Integer _
    )

        Try
            ' This statement lists [ID] explicitly, unlike the identity-returning overloads.
            ' Whether the server accepts an explicit ID depends on how the table defines that
            ' column.
            Const cstrSqlInsert As String = _
                "INSERT INTO [DropPayout] " & _
                "([ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [ReasonCodeID]) " & _
                "VALUES " & _
                "(@ID, @StoreID, @BatchNumber, @Time, @CashierID, @Amount, @Comment, @Recipient, @ReasonCodeID)"

            ' Create a new connection.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                ' Open the connection.
                scConnection.Open()

                ' INSERT the entity.
                Using scCommand As New SqlClient.SqlCommand(cstrSqlInsert, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The caller's ID goes in as a plain Int, so a duplicate key surfaces as a
                    ' wrapped ApplicationException.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    scCommand.Parameters.Add("@Recipient", SqlDbType.NVarChar).Value = strRecipient
                    scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    ' The row count is ignored, as in the other overloads.
                    scCommand.ExecuteNonQuery()
                End Using ' scCommand

                ' Close the connection.
                scConnection.Close()

            End Using ' scConnection

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.Insert: Error inserting record to table ""DropPayout"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "Insert - strategy 3"

    ''' <summary>
    ''' Same as the first Insert overload, but on a connection the caller owns. The connection must
    ''' already be open, and this method neither opens nor closes it.
    ''' </summary>
    Friend Shared Function Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intStoreID As Integer, _
        ByVal intBatchNumber As Integer, _
        ByVal dtTime As Date, _
        ByVal intCashierID As Integer, _
        ByVal decAmount As Decimal, _
        ByVal strComment As String, _
        ByVal strRecipient As String, _
        ByVal intReasonCodeID As Integer _
    ) As Integer

        ' Any failure is wrapped, but the caller's connection stays open and remains the caller's
        ' to clean up.
        Try
            Const cstrSqlInsert As String = _
                "INSERT INTO [DropPayout] " & _
                "([StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [ReasonCodeID]) " & _
                "VALUES " & _
                "(@StoreID, @BatchNumber, @Time, @CashierID, @Amount, @Comment, @Recipient, @ReasonCodeID)"

            ' INSERT the entity.
            Using scCommand As New SqlClient.SqlCommand(cstrSqlInsert, scConnection)
                ' The 15-second timeout applies to each command separately, so the insert and the
                ' lookup each get their own limit.
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@Recipient", SqlDbType.NVarChar).Value = strRecipient
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                ' The INSERT and the lookup below must share scConnection. Identity is tracked per
                ' session, so it would not be visible from another connection.
                scCommand.ExecuteNonQuery()
            End Using ' scCommand

            ' Obtain the identity value.
            Using scLookup As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                scLookup.CommandTimeout = 15
                ' The value is read through the caller's connection. Anything else run on that
                ' session between the two commands could change what @@Identity reports.
                Insert = CType(scLookup.ExecuteScalar, Integer)
            End Using ' scLookup

        Catch ex As Threading.ThreadAbortException
            ' The abort is passed through unwrapped, as in every overload.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.Insert: Error inserting record to table ""DropPayout"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "Insert - strategy 4"

    ''' <summary>
    ''' Inserts a row with an explicit ID on the caller's already open connection. No identity
    ''' lookup is needed because the key is supplied.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Integer, _
        ByVal intStoreID As Integer, _
        ByVal intBatchNumber As Integer, _
        ByVal dtTime As Date, _
        ByVal intCashierID As Integer, _
        ByVal decAmount As Decimal, _
        ByVal strComment As String, _
        ByVal strRecipient As String, _
        ByVal intReasonCodeID As Integer _
    )

        Try
            Const cstrSqlInsert As String = _
                "INSERT INTO [DropPayout] " & _
                "([ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [ReasonCodeID]) " & _
                "VALUES " & _
                "(@ID, @StoreID, @BatchNumber, @Time, @CashierID, @Amount, @Comment, @Recipient, @ReasonCodeID)"

            ' INSERT the entity.
            Using scCommand As New SqlClient.SqlCommand(cstrSqlInsert, scConnection)
                ' There is no transaction here, so the row is committed as soon as this statement
                ' succeeds.
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@Recipient", SqlDbType.NVarChar).Value = strRecipient
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                ' A failure here leaves the caller's connection open and unchanged.
                scCommand.ExecuteNonQuery()
            End Using ' scCommand

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.Insert: Error inserting record to table ""DropPayout"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "Insert - strategy 5"

    ''' <summary>
    ''' Inserts within the caller's transaction and returns the generated ID. Both commands receive
    ''' stTransaction, because SqlClient refuses to run a command without its transaction on a
    ''' connection that has one pending. The row becomes permanent only when the caller commits.
    ''' </summary>
    Friend Shared Function Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intStoreID As Integer, _
        ByVal intBatchNumber As Integer, _
        ByVal dtTime As Date, _
        ByVal intCashierID As Integer, _
        ByVal decAmount As Decimal, _
        ByVal strComment As String, _
        ByVal strRecipient As String, _
        ByVal intReasonCodeID As Integer _
    ) As Integer

        ' On failure the transaction is left as it is, so the caller decides whether to roll back.
        Try
            Const cstrSqlInsert As String = _
                "INSERT INTO [DropPayout] " & _
                "([StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [ReasonCodeID]) " & _
                "VALUES " & _
                "(@StoreID, @BatchNumber, @Time, @CashierID, @Amount, @Comment, @Recipient, @ReasonCodeID)"

            ' INSERT the entity.
            Using scCommand As New SqlClient.SqlCommand(cstrSqlInsert, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@Recipient", SqlDbType.NVarChar).Value = strRecipient
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                ' The new row is uncommitted at this point, but the identity lookup below still
                ' sees it because it runs in the same session and transaction.
                scCommand.ExecuteNonQuery()
            End Using ' scCommand

            ' Obtain the identity value.
            Using scLookup As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The lookup also runs under stTransaction, for the same SqlClient rule that
                ' applies to the INSERT.
                scLookup.CommandTimeout = 15
                Insert = CType(scLookup.ExecuteScalar, Integer)
            End Using ' scLookup

        Catch ex As Threading.ThreadAbortException
            ' Aborts propagate untouched so the caller's transaction handling sees them directly.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.Insert: Error inserting record to table ""DropPayout"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "Insert - strategy 6"

    ''' <summary>
    ''' Inserts a row with a caller-supplied ID inside the caller's transaction. Nothing is
    ''' returned, and commit or rollback is left to the caller.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intID As Integer, _
        ByVal intStoreID As Integer, _
        ByVal intBatchNumber As Integer, _
        ByVal dtTime As Date, _
        ByVal intCashierID As Integer, _
        ByVal decAmount As Decimal, _
        ByVal strComment As String, _
        ByVal strRecipient As String, _
        ByVal intReasonCodeID As Integer _
    )

        Try
            Const cstrSqlInsert As String = _
                "INSERT INTO [DropPayout] " & _
                "([ID], [StoreID], [BatchNumber], [Time], [CashierID], [Amount], [Comment], [Recipient], [ReasonCodeID]) " & _
                "VALUES " & _
                "(@ID, @StoreID, @BatchNumber, @Time, @CashierID, @Amount, @Comment, @Recipient, @ReasonCodeID)"

            ' INSERT the entity.
            Using scCommand As New SqlClient.SqlCommand(cstrSqlInsert, scConnection, stTransaction)
                ' The caller's transaction must belong to scConnection. SqlClient rejects a
                ' command whose transaction comes from another connection.
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@Recipient", SqlDbType.NVarChar).Value = strRecipient
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                ' Failures are wrapped, and the transaction stays open for the caller to roll
                ' back.
                scCommand.ExecuteNonQuery()
            End Using ' scCommand

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.Insert: Error inserting record to table ""DropPayout"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#End Region

#Region "Update"

#Region "Update - strategy 1"

    ''' <summary>
    ''' Opens a private connection and overwrites every column except ID for the row whose ID
    ''' matches intID.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal intID As Integer, _
        ByVal intStoreID As Integer, _
        ByVal intBatchNumber As Integer, _
        ByVal dtTime As Date, _
        ByVal intCashierID As Integer, _
        ByVal decAmount As Decimal, _
        ByVal strComment As String, _
        ByVal strRecipient As String, _
        ByVal intReasonCodeID As Integer _
    )

        Try
            ' Every non-key column is assigned, so a caller that wants to keep a field must pass
            ' its current value back in.
            Const cstrSqlUpdate As String = _
                "UPDATE [DropPayout] " & _
                "SET " & _
                "[StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [Time] = @Time, " & _
                "[CashierID] = @CashierID, [Amount] = @Amount, [Comment] = @Comment, [Recipient] = @Recipient, " & _
                "[ReasonCodeID] = @ReasonCodeID " & _
                "WHERE [ID] = @ID"

            ' Create a new connection.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                ' Open the connection.
                scConnection.Open()

                ' UPDATE the entity.
                Using scCommand As New SqlClient.SqlCommand(cstrSqlUpdate, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    scCommand.Parameters.Add("@Recipient", SqlDbType.NVarChar).Value = strRecipient
                    scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    ' If no row has this ID, the UPDATE changes zero rows and completes without
                    ' any error, because the count is not checked.
                    scCommand.ExecuteNonQuery()
                End Using ' scCommand

                ' Close the connection.
                scConnection.Close()

            End Using ' scConnection

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures are wrapped with the Update prefix, so the message tells them apart from
            ' Insert errors.
            Throw New ApplicationException("clsDbDropPayout.Update: Error updating record in table ""DropPayout"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "Update - strategy 2"

    ''' <summary>
    ''' Updates only the columns named by the supplied parameters, on a private connection. Each
    ''' parameter's name minus its '@' is used as the column name, so the names must match
    ''' DropPayout columns exactly.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal intID As Integer, _
        ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    )

        ' Collects one "column = @parameter" fragment per supplied parameter.
        Dim liColumns As New Generic.List(Of String)

        ' With no parameters the SET list comes out empty, so the statement fails on the server
        ' and is reported as the wrapped ApplicationException.
        Try
            ' Build a list of columns to be updated, to form the SET clause.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The name must start with '@' because it appears as is on the right side of the
                ' assignment. This exception is thrown inside the Try, so the Catch below wraps it
                ' again with the method prefix.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' A parameter named "@Amount" yields "[Amount] = @Amount". For "@Amount" and
                ' "@Comment" together the final statement is "UPDATE [DropPayout] SET [Amount] =
                ' @Amount, [Comment] = @Comment WHERE [ID] = @ID".
                liColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Join the formatted SET clause into the complete T-SQL command.
            Dim strSqlUpdate As String = "UPDATE [DropPayout] SET " & String.Join(", ", liColumns.ToArray) & " WHERE [ID] = @ID"

            ' Create a new connection.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                ' Open the connection.
                scConnection.Open()

                ' UPDATE the entity.
                Using scCommand As New SqlClient.SqlCommand(strSqlUpdate, scConnection)
                    ' The 15-second limit covers only the UPDATE itself.
                    scCommand.CommandTimeout = 15
                    ' @ID is added by this method for the WHERE clause. The caller's parameters
                    ' supply only the SET values.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects are attached to this command as they are,
                    ' so their types, sizes and values go to the server unchanged.
                    scCommand.Parameters.AddRange(aspParams)
                    ' A missing ID or a value matching no row gives zero affected rows and no
                    ' error.
                    scCommand.ExecuteNonQuery()
                End Using ' scCommand

                ' Close the connection.
                scConnection.Close()

            End Using ' scConnection

        Catch ex As Threading.ThreadAbortException
            ' The abort passes through unwrapped, as elsewhere.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.Update: Error updating record in table ""DropPayout"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "Update - strategy 3"

    ''' <summary>
    ''' Full-column update on the caller's open connection. The connection's lifetime stays with the
    ''' caller.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Integer, _
        ByVal intStoreID As Integer, _
        ByVal intBatchNumber As Integer, _
        ByVal dtTime As Date, _
        ByVal intCashierID As Integer, _
        ByVal decAmount As Decimal, _
        ByVal strComment As String, _
        ByVal strRecipient As String, _
        ByVal intReasonCodeID As Integer _
    )

        Try
            Const cstrSqlUpdate As String = _
                "UPDATE [DropPayout] " & _
                "SET " & _
                "[StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [Time] = @Time, " & _
                "[CashierID] = @CashierID, [Amount] = @Amount, [Comment] = @Comment, [Recipient] = @Recipient, " & _
                "[ReasonCodeID] = @ReasonCodeID " & _
                "WHERE [ID] = @ID"

            ' UPDATE the entity.
            Using scCommand As New SqlClient.SqlCommand(cstrSqlUpdate, scConnection)
                ' Each call builds a fresh command with its own parameters, so repeated calls on
                ' one connection do not interfere.
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@Recipient", SqlDbType.NVarChar).Value = strRecipient
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                ' The change is committed right away because no transaction is attached.
                scCommand.ExecuteNonQuery()
            End Using ' scCommand

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.Update: Error updating record in table ""DropPayout"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "Update - strategy 4"

    ''' <summary>
    ''' Partial update driven by parameter names, on the caller's open connection. The SET clause is
    ''' built the same way as in the private-connection version.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Integer, _
        ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    )

        Dim liColumns As New Generic.List(Of String)

        Try
            ' Build a list of columns to be updated, to form the SET clause.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' A name without the leading '@' stops the update before any SQL is sent.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The bracketed column name comes from the parameter name, so a name like
                ' "@ReasonCodeID" targets the [ReasonCodeID] column.
                liColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Join the formatted SET clause into the complete T-SQL command.
            Dim strSqlUpdate As String = "UPDATE [DropPayout] SET " & String.Join(", ", liColumns.ToArray) & " WHERE [ID] = @ID"

            ' UPDATE the entity.
            Using scCommand As New SqlClient.SqlCommand(strSqlUpdate, scConnection)
                scCommand.CommandTimeout = 15
                ' @ID is always added here, so the WHERE clause gets its value even though the
                ' caller passes only SET values.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                ' Zero matched rows is not treated as an error.
                scCommand.ExecuteNonQuery()
            End Using ' scCommand

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.Update: Error updating record in table ""DropPayout"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "Update - strategy 5"

    ''' <summary>
    ''' Full-column update inside the caller's transaction. It becomes permanent only when the
    ''' caller commits.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intID As Integer, _
        ByVal intStoreID As Integer, _
        ByVal intBatchNumber As Integer, _
        ByVal dtTime As Date, _
        ByVal intCashierID As Integer, _
        ByVal decAmount As Decimal, _
        ByVal strComment As String, _
        ByVal strRecipient As String, _
        ByVal intReasonCodeID As Integer _
    )

        Try
            Const cstrSqlUpdate As String = _
                "UPDATE [DropPayout] " & _
                "SET " & _
                "[StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [Time] = @Time, " & _
                "[CashierID] = @CashierID, [Amount] = @Amount, [Comment] = @Comment, [Recipient] = @Recipient, " & _
                "[ReasonCodeID] = @ReasonCodeID " & _
                "WHERE [ID] = @ID"

            ' UPDATE the entity.
            Using scCommand As New SqlClient.SqlCommand(cstrSqlUpdate, scConnection, stTransaction)
                ' The command is tied to stTransaction in its constructor, which SqlClient
                ' requires while that transaction is pending on scConnection.
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@Recipient", SqlDbType.NVarChar).Value = strRecipient
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                ' A failure leaves the transaction open, so the caller can roll back together with
                ' any earlier work.
                scCommand.ExecuteNonQuery()
            End Using ' scCommand

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDropPayout.Update: Error updating record in table ""DropPayout"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "Update - strategy 6"

    ''' <summary>
    ''' Partial update driven by parameter names inside the caller's transaction. It combines the
    ''' dynamic SET clause with transaction enlistment.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intID As Integer, _
        ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    )

        Dim liColumns As New Generic.List(Of String)

        Try
            ' Build a list of columns to be updated, to form the SET clause.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' A bad name raises an error before anything runs in the transaction, so the
                ' transaction is unaffected and the caller only sees the wrapped exception.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Each fragment keeps the caller's order, so the SET clause lists columns in the
                ' order the parameters were passed.
                liColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Join the formatted SET clause into the complete T-SQL command.
            Dim strSqlUpdate As String = "UPDATE [DropPayout] SET " & String.Join(", ", liColumns.ToArray) & " WHERE [ID] = @ID"

            ' UPDATE the entity.
            Using scCommand As New SqlClient.SqlCommand(strSqlUpdate, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The key parameter is added before the caller's values. Order does not matter
                ' because SQL Server binds parameters by name.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                ' The update is visible only inside the transaction until the caller commits.
                scCommand.ExecuteNonQuery()
            End Using ' scCommand

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrapped with the same Update prefix as the other overloads, with the original error
            ' as InnerException.
            Throw New ApplicationException("clsDbDropPayout.Update: Error updating record in table ""DropPayout"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#End Region

End Class
