' Writes rows to the Serial table with parameterized INSERT and UPDATE statements, offered in
' three connection modes: the method opens and disposes its own connection from
' Settings.RmsConnectionString, it uses a connection the caller supplies, or it uses a caller's
' connection inside a caller's SqlTransaction. Insert overloads without an ID argument let the
' database supply the ID and read it back with SELECT @@Identity on the same connection, while
' those with an ID write it explicitly. Update overloads either overwrite all nine non-key columns
' of the row matching ID or build the SET list from the names of caller-supplied SqlParameters.
' Each method passes a ThreadAbortException on unchanged and wraps any other failure in an
' ApplicationException that keeps the original as InnerException. Overloads that take a connection
' expect it to be open already, and they never open, close or dispose it.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSerial
#Region " Insert Methods "
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Inserts a record into the "Serial" table
  ''' </summary>
  ''' <returns>The auto-increment ID assigned to the new record</returns>
  ''' -----------------------------------------------------------------------------
  Friend Shared Function Insert(ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strSerialNumber2 As String, ByVal strSerialNumber3 As String, ByVal intStoreID As Integer, ByVal intTransactionEntryID As Integer, ByVal intItemID As Integer, ByVal strSerialNumber As String, ByVal intStatus As Integer) As Integer
    ' Everything inside the Try, including opening the connection and binding the parameters, is
    ' reported through the single wrapping Catch below.
    Try
      ' ID is left out of the column list, so its value comes from the database, and the
      ' @@Identity query further down reads it back.
      Dim strSQL As String = "INSERT INTO [Serial] ([HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ItemID], [SerialNumber], [Status]) VALUES (@HQID, @LastUpdated, @SerialNumber2, @SerialNumber3, @StoreID, @TransactionEntryID, @ItemID, @SerialNumber, @Status)"
      ' This overload creates and owns the connection. Using disposes it even when an exception
      ' escapes, so the explicit Close below runs only on success.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSQL, scConnection)
          ' Each statement gets 15 seconds. A slower one raises a timeout SqlException, which is
          ' then wrapped by the Catch below.
          scCommand.CommandTimeout = 15
          ' Each parameter is given an explicit SqlDbType, and strings go in as NVarChar with no
          ' size, so the length comes from the value. A string argument of Nothing leaves the
          ' parameter Value unset rather than DBNull.Value, and SqlClient then reports the
          ' parameter as not supplied.
          scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
          ' An uninitialized Date, meaning the type's default value, lies below the range of
          ' SqlDbType.DateTime, so it fails when the command executes rather than here.
          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
          scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
          scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
          scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
          scCommand.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
          scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
          ' The affected-row count is discarded. A failed insert shows up only as an exception.
          scCommand.ExecuteNonQuery()
        End Using

        ' The identity query has to run on the same, still-open connection so that @@Identity
        ' reflects the INSERT this session just ran. On a new connection it would not see that
        ' row.
        Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
          scCommand.CommandTimeout = 15
          ' This assigns the function's implicit return variable. @@Identity comes back from
          ' ExecuteScalar as a Decimal, and CInt narrows it to Integer. If no identity value was
          ' generated, the result is DBNull and CInt throws, which is wrapped below.
          Insert = CInt(scCommand.ExecuteScalar())
        End Using
        ' Close is explicit, but leaving the Using block would close the connection anyway.
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      ' The abort is rethrown as is, so callers see a ThreadAbortException rather than one wrapped
      ' as an ApplicationException.
      Throw
    Catch ex As Exception
      ' The message prefix is shared by every Insert overload, so the stack trace, not the text,
      ' identifies which overload failed. The original error stays reachable through
      ' InnerException.
      Throw New ApplicationException("clsDbSerial.Insert: Error inserting record to table ""Serial"": " & ex.Message, ex)
    End Try
  End Function

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Inserts a record into the "Serial" table
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Friend Shared Sub Insert(ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strSerialNumber2 As String, ByVal strSerialNumber3 As String, ByVal intStoreID As Integer, ByVal intTransactionEntryID As Integer, ByVal intID As Integer, ByVal intItemID As Integer, ByVal strSerialNumber As String, ByVal intStatus As Integer)
    ' This overload differs from the one above in one way: the caller supplies the ID, so nothing
    ' has to be read back afterwards.
    Try
      ' ID is written explicitly here. If the column is an identity column, SQL Server rejects the
      ' insert unless IDENTITY_INSERT is on for the table in this session.
      Dim strSQL As String = "INSERT INTO [Serial] ([HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [Status]) VALUES (@HQID, @LastUpdated, @SerialNumber2, @SerialNumber3, @StoreID, @TransactionEntryID, @ID, @ItemID, @SerialNumber, @Status)"
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
          scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
          scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
          ' The caller's value is written as given, with no check for clashes against existing
          ' rows. Any uniqueness rule on ID is left to the database.
          scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
          scCommand.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
          scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
          ' No identity query follows, because the caller already knows the row's ID.
          scCommand.ExecuteNonQuery()
        End Using
        ' Close is explicit before dispose, as in the overload above.
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSerial.Insert: Error inserting record to table ""Serial"": " & ex.Message, ex)
    End Try
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Inserts a record into the "Serial" table
  ''' </summary>
  ''' <returns>The auto-increment ID assigned to the new record</returns>
  ''' -----------------------------------------------------------------------------
  Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strSerialNumber2 As String, ByVal strSerialNumber3 As String, ByVal intStoreID As Integer, ByVal intTransactionEntryID As Integer, ByVal intItemID As Integer, ByVal strSerialNumber As String, ByVal intStatus As Integer) As Integer
    ' The caller owns scConnection. It must be open before this call, and it stays open
    ' afterwards, including after an error.
    Try
      Dim strSQL As String = "INSERT INTO [Serial] ([HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ItemID], [SerialNumber], [Status]) VALUES (@HQID, @LastUpdated, @SerialNumber2, @SerialNumber3, @StoreID, @TransactionEntryID, @ItemID, @SerialNumber, @Status)"
      ' The command is created without a transaction. If the connection has a pending local
      ' transaction, SqlClient refuses to execute it, so callers in a transaction must use the
      ' overload that takes stTransaction.
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
        scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        scCommand.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
        scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
        ' The INSERT runs on the caller's session, so the identity query that follows sees its
        ' result.
        scCommand.ExecuteNonQuery()
      End Using

      ' The identity query reuses the caller's connection, and no other statement runs on it
      ' between the INSERT and this query, so @@Identity still refers to the row just added.
      Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
        scCommand.CommandTimeout = 15
        ' Returning from inside Using still disposes the command after the scalar has been
        ' converted. The connection is not touched.
        Return CInt(scCommand.ExecuteScalar())
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSerial.Insert: Error inserting record to table ""Serial"": " & ex.Message, ex)
    End Try
  End Function

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Inserts a record into the "Serial" table
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strSerialNumber2 As String, ByVal strSerialNumber3 As String, ByVal intStoreID As Integer, ByVal intTransactionEntryID As Integer, ByVal intID As Integer, ByVal intItemID As Integer, ByVal strSerialNumber As String, ByVal intStatus As Integer)
    ' The caller supplies both the open connection and the ID value, and this overload only
    ' executes the INSERT.
    Try
      Dim strSQL As String = "INSERT INTO [Serial] ([HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [Status]) VALUES (@HQID, @LastUpdated, @SerialNumber2, @SerialNumber3, @StoreID, @TransactionEntryID, @ID, @ItemID, @SerialNumber, @Status)"
      ' No transaction is attached to this command, so it fails on a connection that has a pending
      ' local transaction.
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
        scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        scCommand.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
        scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
        ' The row count is ignored. Closing the connection is left to the caller.
        scCommand.ExecuteNonQuery()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSerial.Insert: Error inserting record to table ""Serial"": " & ex.Message, ex)
    End Try
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Inserts a record into the "Serial" table
  ''' </summary>
  ''' <returns>The auto-increment ID assigned to the new record</returns>
  ''' -----------------------------------------------------------------------------
  Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strSerialNumber2 As String, ByVal strSerialNumber3 As String, ByVal intStoreID As Integer, ByVal intTransactionEntryID As Integer, ByVal intItemID As Integer, ByVal strSerialNumber As String, ByVal intStatus As Integer) As Integer
    ' Both the connection and the transaction belong to the caller. The transaction must have been
    ' started on this same connection, and committing or rolling back is left to the caller.
    Try
      Dim strSQL As String = "INSERT INTO [Serial] ([HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ItemID], [SerialNumber], [Status]) VALUES (@HQID, @LastUpdated, @SerialNumber2, @SerialNumber3, @StoreID, @TransactionEntryID, @ItemID, @SerialNumber, @Status)"
      ' The INSERT enlists in stTransaction. The new row becomes permanent only when the caller
      ' commits, and a rollback removes it.
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
        scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        scCommand.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
        scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
        scCommand.ExecuteNonQuery()
      End Using

      ' The identity query must carry the same transaction as the INSERT. Without it, SqlClient
      ' rejects a command on a connection with a pending transaction.
      Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        ' The ID returned belongs to a row that is not yet committed, so if the caller later rolls
        ' back, that ID points at nothing.
        Return CInt(scCommand.ExecuteScalar())
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Wrapping the error does not roll back stTransaction. The caller decides what to do with
      ' the transaction when an exception arrives.
      Throw New ApplicationException("clsDbSerial.Insert: Error inserting record to table ""Serial"": " & ex.Message, ex)
    End Try
  End Function

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Inserts a record into the "Serial" table
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strSerialNumber2 As String, ByVal strSerialNumber3 As String, ByVal intStoreID As Integer, ByVal intTransactionEntryID As Integer, ByVal intID As Integer, ByVal intItemID As Integer, ByVal strSerialNumber As String, ByVal intStatus As Integer)
    Try
      Dim strSQL As String = "INSERT INTO [Serial] ([HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [Status]) VALUES (@HQID, @LastUpdated, @SerialNumber2, @SerialNumber3, @StoreID, @TransactionEntryID, @ID, @ItemID, @SerialNumber, @Status)"
      ' This combines the caller's connection, the caller's transaction and a caller-supplied ID.
      ' The insert takes effect only when the caller commits stTransaction.
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
        scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        scCommand.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
        scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
        ' No value is read back, so no second command is issued inside the transaction.
        scCommand.ExecuteNonQuery()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The caller's transaction is left as it was when the error occurred.
      Throw New ApplicationException("clsDbSerial.Insert: Error inserting record to table ""Serial"": " & ex.Message, ex)
    End Try
  End Sub

#End Region

#Region " Update Methods "

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Updates a record in the "Serial" table
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Friend Shared Sub Update(ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strSerialNumber2 As String, ByVal strSerialNumber3 As String, ByVal intStoreID As Integer, ByVal intTransactionEntryID As Integer, ByVal intID As Integer, ByVal intItemID As Integer, ByVal strSerialNumber As String, ByVal intStatus As Integer)
    ' The caller must pass every column, because all nine non-key columns of the row are
    ' overwritten with the arguments.
    Try
      ' The row is picked by ID alone. If no row matches, nothing changes and no error is raised,
      ' since the row count is discarded.
      Dim strSQL As String = "UPDATE [Serial] SET [HQID] = @HQID, [LastUpdated] = @LastUpdated, [SerialNumber2] = @SerialNumber2, [SerialNumber3] = @SerialNumber3, [StoreID] = @StoreID, [TransactionEntryID] = @TransactionEntryID, [ItemID] = @ItemID, [SerialNumber] = @SerialNumber, [Status] = @Status WHERE [ID] = @ID"
      ' The connection is opened and disposed here, just as in the Insert overload that opens its
      ' own connection.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15
          ' @ID is added first, but order does not matter, because SqlClient binds parameters by
          ' name and not by position.
          scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
          scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
          scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
          scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
          scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
          scCommand.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
          scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
          ' An UPDATE that matches zero rows succeeds silently here.
          scCommand.ExecuteNonQuery()
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Update errors carry their own message prefix, so they can be told apart from insert
      ' failures.
      Throw New ApplicationException("clsDbSerial.Update: Error updating record in table ""Serial"": " & ex.Message, ex)
    End Try
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Updates a record in the "Serial" table, specifying columns and values with aspParams
  ''' </summary>
  ''' <param name="aspParams">Field values to update. Parameter named must begin with the "@" symbol and match column names specified.</param>
  ''' -----------------------------------------------------------------------------
  Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
    ' The list collects one "[Column] = @Column" fragment for each caller parameter.
    Dim alColumns As New List(Of [String])
    Try
      ' Example: parameters named @Status and @LastUpdated produce the statement UPDATE [Serial]
      ' SET [Status] = @Status, [LastUpdated] = @LastUpdated WHERE [ID] = @ID, with the fragments
      ' in the order the arguments were given.
      For Each spParam As SqlParameter In aspParams
        ' The check runs inside the Try, so this ApplicationException is itself wrapped by the
        ' Catch below. Its text then appears after the update-error prefix.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' TrimStart removes every leading @, and the rest of the name becomes the bracketed column
        ' name. The parameter name must therefore equal a Serial column name exactly, or the
        ' server rejects the statement.
        alColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      ' With no parameters at all, the SET list is empty, and the server rejects the resulting
      ' statement. That error is wrapped below.
      Dim strSQL As String = "UPDATE [Serial] SET " & String.Join(", ", alColumns.ToArray()) & " WHERE [ID] = @ID"
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15
          ' The key is bound under the name @ID. A caller parameter with the same name would also
          ' put [ID] into the SET list and give the server two definitions of @ID.
          scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          ' AddRange attaches the caller's own SqlParameter objects. An object that already
          ' belongs to another command's collection makes AddRange throw, so each call needs
          ' parameter objects that are not in use elsewhere.
          scCommand.Parameters.AddRange(aspParams)
          scCommand.ExecuteNonQuery()
        End Using
        ' The explicit Close mirrors the other self-connecting overloads.
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSerial.Update: Error updating record in table ""Serial"": " & ex.Message, ex)
    End Try
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Updates a record in the "Serial" table
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strSerialNumber2 As String, ByVal strSerialNumber3 As String, ByVal intStoreID As Integer, ByVal intTransactionEntryID As Integer, ByVal intID As Integer, ByVal intItemID As Integer, ByVal strSerialNumber As String, ByVal intStatus As Integer)
    ' The caller's open connection is used. All nine columns are overwritten, and the matching row
    ' is chosen by ID.
    Try
      Dim strSQL As String = "UPDATE [Serial] SET [HQID] = @HQID, [LastUpdated] = @LastUpdated, [SerialNumber2] = @SerialNumber2, [SerialNumber3] = @SerialNumber3, [StoreID] = @StoreID, [TransactionEntryID] = @TransactionEntryID, [ItemID] = @ItemID, [SerialNumber] = @SerialNumber, [Status] = @Status WHERE [ID] = @ID"
      ' The command has no transaction, so it cannot run on a connection with a pending local
      ' transaction.
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
        scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        scCommand.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
        scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
        ' As with the other updates, a missing ID changes nothing and raises nothing.
        scCommand.ExecuteNonQuery()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSerial.Update: Error updating record in table ""Serial"": " & ex.Message, ex)
    End Try
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Updates a record in the "Serial" table, specifying columns and values with aspParams
  ''' </summary>
  ''' <param name="aspParams">Field values to update. Parameter named must begin with the "@" symbol and match column names specified.</param>
  ''' -----------------------------------------------------------------------------
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
    ' This builds the SET list the same way as the self-connecting variant, but runs it on the
    ' caller's already-open connection.
    Dim alColumns As New List(Of [String])
    Try
      For Each spParam As SqlParameter In aspParams
        ' A name without a leading @ stops the call before any SQL is sent.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        alColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      ' The fragments are joined with commas, so a single parameter produces a single assignment
      ' and no trailing comma.
      Dim strSQL As String = "UPDATE [Serial] SET " & String.Join(", ", alColumns.ToArray()) & " WHERE [ID] = @ID"
      ' No transaction is attached here, so callers working inside a transaction must execute
      ' their own command.
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' The caller's parameter objects become members of this command's collection.
        scCommand.Parameters.AddRange(aspParams)
        scCommand.ExecuteNonQuery()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSerial.Update: Error updating record in table ""Serial"": " & ex.Message, ex)
    End Try
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Updates a record in the "Serial" table
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strSerialNumber2 As String, ByVal strSerialNumber3 As String, ByVal intStoreID As Integer, ByVal intTransactionEntryID As Integer, ByVal intID As Integer, ByVal intItemID As Integer, ByVal strSerialNumber As String, ByVal intStatus As Integer)
    ' The full-row update runs inside the caller's transaction, so the change is undone if the
    ' caller rolls back stTransaction.
    Try
      Dim strSQL As String = "UPDATE [Serial] SET [HQID] = @HQID, [LastUpdated] = @LastUpdated, [SerialNumber2] = @SerialNumber2, [SerialNumber3] = @SerialNumber3, [StoreID] = @StoreID, [TransactionEntryID] = @TransactionEntryID, [ItemID] = @ItemID, [SerialNumber] = @SerialNumber, [Status] = @Status WHERE [ID] = @ID"
      ' The command must carry stTransaction, and that transaction must belong to scConnection, or
      ' SqlClient throws before the statement is sent.
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
        scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
        scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        scCommand.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
        scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
        ' The new values are written but are not yet committed. Other sessions may not see them
        ' until the caller commits.
        scCommand.ExecuteNonQuery()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The transaction is neither rolled back nor committed here. Ending it stays the caller's
      ' responsibility, even after this exception.
      Throw New ApplicationException("clsDbSerial.Update: Error updating record in table ""Serial"": " & ex.Message, ex)
    End Try
  End Sub

#End Region

End Class
