' Reads and writes rows of the NonTenderTransaction table through three connection styles: a
' private connection built from Settings.RmsConnectionString, an already open connection supplied
' by the caller, or a caller's connection together with its SqlTransaction. Insert overloads
' either let the server generate the ID and read it back with @@Identity in the same session, or
' write an ID supplied by the caller. Update overloads either overwrite every data column or build
' a SET list from SqlParameter names. GetDataRow fills a typed table and returns its first row.
' Every method rethrows ThreadAbortException unchanged and wraps any other failure in an
' ApplicationException that names the method.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNonTenderTransaction

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to the table and returns the new ID.
    ''' </summary>
    ''' <returns>Identity value</returns>
    ''' -----------------------------------------------------------------------------------------------------------
    Friend Shared Function Insert(intStoreID As Integer, shtTransactionType As Short, intBatchNumber As Integer, dtTime As Date, intCashierID As Integer, strComment As String, intReasonCodeID As Integer) As Integer
        ' The Try covers opening the connection as well as both commands, so a failed open is
        ' wrapped the same way as a failed insert.
        Try
            ' ID is left out of the column list, so the server supplies it; the seven columns pair
            ' positionally with the seven VALUES placeholders and must stay in the same order.
            Dim strSQL As String = _
             "INSERT INTO [NonTenderTransaction] " & _
             "([StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [ReasonCodeID]) " & _
             "VALUES (@StoreID, @TransactionType, @BatchNumber, @Time, @CashierID, @Comment, @ReasonCodeID)"
            ' This overload owns its connection, so the insert and the identity read below run on
            ' one session, which @@Identity depends on.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    ' Each command gets 15 seconds instead of the SqlCommand default of 30, so a
                    ' blocked table fails sooner; a timeout surfaces as the wrapped
                    ' ApplicationException.
                    cm.CommandTimeout = 15
                    ' The SqlDbType of each parameter is fixed here instead of being inferred from
                    ' the .NET value; the Short parameter goes as SmallInt and the Integer
                    ' parameters as Int.
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cm.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                    cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    ' The SQL datetime type cannot hold Date.MinValue, so an unset dtTime makes
                    ' the call fail, and that failure is wrapped like any other.
                    cm.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                    cm.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    ' No Size is given, so SqlClient sizes the NVarChar parameter from the length
                    ' of the string passed.
                    cm.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    cm.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    ' The affected-row count returned here is not checked.
                    cm.ExecuteNonQuery()
                End Using
                ' @@Identity returns the last identity value generated on this session in any
                ' scope, so it has to run on the same open connection straight after the insert.
                Using cm As New SqlCommand("SELECT @@Identity", cn)
                    cm.CommandTimeout = 15
                    ' ExecuteScalar returns the identity as a numeric object, and CInt narrows it
                    ' to Integer. If no identity was generated, the result is DBNull, CInt throws,
                    ' and the failure reaches the wrapping Catch.
                    Insert = CInt(cm.ExecuteScalar)
                End Using
                ' Close returns the connection to the pool. The enclosing Using disposes it as
                ' well, which also covers the exception paths that skip this line.
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as itself, so code that handles thread aborts still
            ' sees that type and does not get an ApplicationException.
            Throw
        Catch ex As Exception
            ' The new message puts the method name before the original message, and the original
            ' exception is kept as InnerException along with its stack trace.
            Throw New ApplicationException("clsDbNonTenderTransaction.Insert: Error inserting record to table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to the table using the pre-populated ID column.
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------------------
    Friend Shared Sub Insert(intID As Integer, intStoreID As Integer, shtTransactionType As Short, intBatchNumber As Integer, dtTime As Date, intCashierID As Integer, strComment As String, intReasonCodeID As Integer)
        ' This variant is for callers that already hold the ID value. Because it returns nothing,
        ' no identity read follows the insert.
        Try
            ' ID is written explicitly, so this statement has eight columns and eight
            ' placeholders, paired by position.
            Dim strSQL As String = _
             "INSERT INTO [NonTenderTransaction] " & _
             "([ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [ReasonCodeID]) " & _
             "VALUES (@ID, @StoreID, @TransactionType, @BatchNumber, @Time, @CashierID, @Comment, @ReasonCodeID)"
            ' Same private-connection pattern as the identity-returning overload: the connection
            ' is opened here and released when the Using ends.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' Whether the server accepts this ID value is decided by the table. A
                    ' rejection arrives as a SqlException and is wrapped below.
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cm.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                    cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    cm.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                    cm.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    cm.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    cm.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    cm.ExecuteNonQuery()
                End Using
                ' Close plus the Using disposal return the connection to the pool.
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.Insert: Error inserting record to table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to the table and returns the new ID.
    ''' </summary>
    ''' <returns>Identity value</returns>
    ''' -----------------------------------------------------------------------------------------------------------
    Friend Shared Function Insert(scConnection As SqlConnection, intStoreID As Integer, shtTransactionType As Short, intBatchNumber As Integer, dtTime As Date, intCashierID As Integer, strComment As String, intReasonCodeID As Integer) As Integer
        ' The caller's connection must already be open: this overload never opens, closes or
        ' disposes it, so its lifetime belongs to the caller.
        Try
            Dim strSQL As String = _
             "INSERT INTO [NonTenderTransaction] " & _
             "([StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [ReasonCodeID]) " & _
             "VALUES (@StoreID, @TransactionType, @BatchNumber, @Time, @CashierID, @Comment, @ReasonCodeID)"
            ' If the caller's connection has a pending local transaction, SqlClient refuses a
            ' command that has no Transaction set. Callers in that situation must use the overload
            ' that takes stTransaction.
            Using cm As New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cm.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                cm.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cm.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cm.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                ' Nothing else runs on scConnection between this insert and the identity read
                ' below, so @@Identity sees this insert's value.
                cm.ExecuteNonQuery()
            End Using
            ' This command reuses scConnection because @@Identity is per session, and a command on
            ' another connection would not see this insert.
            Using cm As New SqlCommand("SELECT @@Identity", scConnection)
                cm.CommandTimeout = 15
                ' The same CInt conversion applies here: a DBNull result fails and is wrapped.
                Insert = CInt(cm.ExecuteScalar)
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.Insert: Error inserting record to table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to the table using the pre-populated ID column.
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------------------
    Friend Shared Sub Insert(scConnection As SqlConnection, intID As Integer, intStoreID As Integer, shtTransactionType As Short, intBatchNumber As Integer, dtTime As Date, intCashierID As Integer, strComment As String, intReasonCodeID As Integer)
        ' Runs on the caller's open connection with an ID supplied by the caller, and leaves the
        ' connection open afterwards.
        Try
            Dim strSQL As String = _
             "INSERT INTO [NonTenderTransaction] " & _
             "([ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [ReasonCodeID]) " & _
             "VALUES (@ID, @StoreID, @TransactionType, @BatchNumber, @Time, @CashierID, @Comment, @ReasonCodeID)"
            ' The command is bound only to the connection, so the earlier note about pending
            ' transactions applies here as well.
            Using cm As New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cm.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                cm.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cm.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cm.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                ' Any server rejection of intID is wrapped by the Catch below.
                cm.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.Insert: Error inserting record to table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to the table and returns the new ID.
    ''' </summary>
    ''' <returns>Identity value</returns>
    ''' -----------------------------------------------------------------------------------------------------------
    Friend Shared Function Insert(scConnection As SqlConnection, stTransaction As SqlTransaction, intStoreID As Integer, shtTransactionType As Short, intBatchNumber As Integer, dtTime As Date, intCashierID As Integer, strComment As String, intReasonCodeID As Integer) As Integer
        ' Both the insert and the identity read are enlisted in stTransaction. stTransaction has
        ' to belong to scConnection, or SqlClient rejects the command.
        Try
            Dim strSQL As String = _
             "INSERT INTO [NonTenderTransaction] " & _
             "([StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [ReasonCodeID]) " & _
             "VALUES (@StoreID, @TransactionType, @BatchNumber, @Time, @CashierID, @Comment, @ReasonCodeID)"
            ' The three-argument constructor sets Transaction, so this insert commits or rolls
            ' back along with whatever else the caller does in stTransaction.
            Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cm.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                cm.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cm.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cm.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                ' Nothing is committed here; committing or rolling back is left to the caller.
                cm.ExecuteNonQuery()
            End Using
            ' The identity read uses the same transaction as the insert. If the caller later rolls
            ' back, the returned ID refers to a row that no longer exists.
            Using cm As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cm.CommandTimeout = 15
                ' The returned value is valid only while the caller's transaction is still open or
                ' after it commits.
                Insert = CInt(cm.ExecuteScalar)
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.Insert: Error inserting record to table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Insert a new record to the table using the pre-populated ID column.
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------------------
    Friend Shared Sub Insert(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer, intStoreID As Integer, shtTransactionType As Short, intBatchNumber As Integer, dtTime As Date, intCashierID As Integer, strComment As String, intReasonCodeID As Integer)
        ' Explicit-ID insert enlisted in the caller's transaction; nothing is returned and nothing
        ' is committed here.
        Try
            Dim strSQL As String = _
             "INSERT INTO [NonTenderTransaction] " & _
             "([ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [ReasonCodeID]) " & _
             "VALUES (@ID, @StoreID, @TransactionType, @BatchNumber, @Time, @CashierID, @Comment, @ReasonCodeID)"
            ' The command carries stTransaction, so the insert is undone if the caller rolls back.
            Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cm.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                cm.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cm.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cm.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                ' Commit and rollback stay with the caller, as in the other transaction overloads.
                cm.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.Insert: Error inserting record to table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Updates an existing record in the table.
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------------------
    Friend Shared Sub Update(intID As Integer, intStoreID As Integer, shtTransactionType As Short, intBatchNumber As Integer, dtTime As Date, intCashierID As Integer, strComment As String, intReasonCodeID As Integer)
        ' Overwrites every data column of the row with the given ID. DBTimeStamp is not in the SET
        ' list, so this method never writes it.
        Try
            ' If no row has this ID, the statement succeeds with zero rows affected. No error is
            ' raised, because the row count is ignored.
            Dim strSQL As String = _
             "UPDATE [NonTenderTransaction] SET " & _
             "[StoreID] = @StoreID, [TransactionType] = @TransactionType, [BatchNumber] = @BatchNumber, [Time] = @Time, [CashierID] = @CashierID, [Comment] = @Comment, [ReasonCodeID] = @ReasonCodeID " & _
             "WHERE [ID] = @ID"
            ' Own connection, opened and released within this call like the private-connection
            ' Insert.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cm.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                    cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    cm.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                    cm.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    cm.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    cm.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    ' The return value of ExecuteNonQuery is discarded, so a missing ID cannot be
                    ' told apart from a successful update.
                    cm.ExecuteNonQuery()
                End Using
                ' The Using disposes the connection on error paths as well.
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.Update: Error updating record in table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Update one or more field(s) for a given ID.
    ''' </summary>
    ''' <param name="intID">Identity</param>
    ''' <param name="aspParams">One or more SqlParameter objects. The ParameterName property must be given.</param>
    ''' -----------------------------------------------------------------------------------------------------------
    Friend Shared Sub Update(intID As Integer, ParamArray aspParams() As SqlParameter)
        ' Builds a SET list from the parameter names, so only the columns named by those
        ' parameters change.
        Try
            ' Holds one "[Column] = @Column" fragment per parameter, in the order the parameters
            ' were passed.
            Dim aryUpdateParamsSQL As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' A leading @ is required because the same name serves as the SQL placeholder, and
                ' with the @ removed it also serves as the column name.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This exception is inside the Try, so the generic Catch below wraps it again;
                    ' the caller sees the Update prefix in front of this message.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Example: "@Comment" becomes "[Comment] = @Comment". TrimStart removes every
                ' leading @, so "@@Comment" would give "[Comment] = @@Comment".
                aryUpdateParamsSQL.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            ' For "@Comment" and "@ReasonCodeID" this gives "UPDATE [NonTenderTransaction] SET
            ' [Comment] = @Comment, [ReasonCodeID] = @ReasonCodeID WHERE [ID] = @ID". With no
            ' parameters the SET list is empty, the server rejects the statement, and that
            ' rejection is wrapped.
            Dim strSQL As String = "UPDATE [NonTenderTransaction] SET " & String.Join(", ", aryUpdateParamsSQL.ToArray) & " WHERE [ID] = @ID"
            ' The private connection is opened only after the SQL text has been built, so a bad
            ' parameter name fails without touching the database.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' @ID is added separately and only appears in the WHERE clause, never in the
                    ' SET list.
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's parameters are added as they are, with whatever type, size and
                    ' value they carry. The SQL text refers to them only by name.
                    cm.Parameters.AddRange(aspParams)
                    ' As with the full update, a missing ID affects zero rows without raising an
                    ' error.
                    cm.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.Update: Error updating record in table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Updates an existing record in the table.
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------------------
    Friend Shared Sub Update(scConnection As SqlConnection, intID As Integer, intStoreID As Integer, shtTransactionType As Short, intBatchNumber As Integer, dtTime As Date, intCashierID As Integer, strComment As String, intReasonCodeID As Integer)
        ' Full-row update on the caller's already open connection, which stays open afterwards.
        Try
            ' The SET list and WHERE clause are the same as in the private-connection full update.
            Dim strSQL As String = _
             "UPDATE [NonTenderTransaction] SET " & _
             "[StoreID] = @StoreID, [TransactionType] = @TransactionType, [BatchNumber] = @BatchNumber, [Time] = @Time, [CashierID] = @CashierID, [Comment] = @Comment, [ReasonCodeID] = @ReasonCodeID " & _
             "WHERE [ID] = @ID"
            ' The command has no Transaction, so the connection must not have a pending local
            ' transaction.
            Using cm As New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cm.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                cm.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cm.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cm.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                cm.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.Update: Error updating record in table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Update one or more field(s) for a given ID.
    ''' </summary>
    ''' <param name="intID">Identity</param>
    ''' <param name="aspParams">One or more SqlParameter objects. The ParameterName property must be given.</param>
    ''' -----------------------------------------------------------------------------------------------------------
    Friend Shared Sub Update(scConnection As SqlConnection, intID As Integer, ParamArray aspParams() As SqlParameter)
        ' Partial update on the caller's open connection; the SET list is built the same way as in
        ' the private-connection version.
        Try
            Dim aryUpdateParamsSQL As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' The name is checked before any SQL runs, so a bad name leaves the database
                ' untouched.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Each parameter name yields both the bracketed column name and its own
                ' placeholder.
                aryUpdateParamsSQL.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            ' An empty ParamArray produces an empty SET list, which the server rejects.
            Dim strSQL As String = "UPDATE [NonTenderTransaction] SET " & String.Join(", ", aryUpdateParamsSQL.ToArray) & " WHERE [ID] = @ID"
            ' The command is bound to scConnection only; for a connection with a pending
            ' transaction, use the next overloads.
            Using cm As New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                ' The ID is sent as Int and used only to select the row.
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's parameter objects are attached to this command's collection as they
                ' are.
                cm.Parameters.AddRange(aspParams)
                cm.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.Update: Error updating record in table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Updates an existing record in the table.
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------------------
    Friend Shared Sub Update(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer, intStoreID As Integer, shtTransactionType As Short, intBatchNumber As Integer, dtTime As Date, intCashierID As Integer, strComment As String, intReasonCodeID As Integer)
        ' Full-row update enlisted in stTransaction, which must belong to scConnection.
        Try
            Dim strSQL As String = _
             "UPDATE [NonTenderTransaction] SET " & _
             "[StoreID] = @StoreID, [TransactionType] = @TransactionType, [BatchNumber] = @BatchNumber, [Time] = @Time, [CashierID] = @CashierID, [Comment] = @Comment, [ReasonCodeID] = @ReasonCodeID " & _
             "WHERE [ID] = @ID"
            ' Setting the transaction means the update is kept or undone together with the
            ' caller's other work in it.
            Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cm.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                cm.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cm.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cm.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                cm.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.Update: Error updating record in table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Update one or more field(s) for a given ID.
    ''' </summary>
    ''' <param name="intID">Identity</param>
    ''' <param name="aspParams">One or more SqlParameter objects. The ParameterName property must be given.</param>
    ''' -----------------------------------------------------------------------------------------------------------
    Friend Shared Sub Update(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer, ParamArray aspParams() As SqlParameter)
        ' Partial update inside the caller's transaction; the name rules and SQL shape are the
        ' same as in the other partial overloads.
        Try
            Dim aryUpdateParamsSQL As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' An invalid name aborts the call before anything runs in the transaction, but the
                ' caller still has to decide whether to roll back.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Example: "@BatchNumber" becomes "[BatchNumber] = @BatchNumber".
                aryUpdateParamsSQL.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            ' The fragments are joined with ", " in the order the parameters were given.
            Dim strSQL As String = "UPDATE [NonTenderTransaction] SET " & String.Join(", ", aryUpdateParamsSQL.ToArray) & " WHERE [ID] = @ID"
            ' The command is enlisted in stTransaction, so nothing is committed here.
            Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The parameters are added after @ID. The SQL refers to them by name, so their
                ' position in the collection does not matter.
                cm.Parameters.AddRange(aspParams)
                cm.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.Update: Error updating record in table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a populated instance of clsDrNonTenderTransaction.
    ''' </summary>
    ''' <returns>Populated clsDrNonTenderTransaction instance or Nothing if no record found.</returns>
    ''' -----------------------------------------------------------------------------------------------------------
    Friend Shared Function GetDataRow() As clsDrNonTenderTransaction
        ' The result starts as Nothing so that an empty table returns Nothing and does not raise
        ' an error.
        GetDataRow = Nothing
        Try
            ' There is no WHERE or ORDER BY, so every row in the table is read, and which row
            ' comes first is not fixed by the query. DBTimeStamp is read here but never written by
            ' this class.
            Dim strSQL As String = _
             "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] " & _
             "FROM [NonTenderTransaction]"
            ' Private connection for the read, released when the Using ends.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' The adapter runs cm on a connection that is already open, so Fill leaves it
                    ' open for the Close below.
                    Using da As New SqlDataAdapter(cm)
                        ' A typed table is used so that the rows it produces can be cast to
                        ' clsDrNonTenderTransaction below.
                        Using dt As New clsDtNonTenderTransaction
                            ' Fill loads every selected row into dt, even though only the first
                            ' one is used.
                            da.Fill(dt)
                            ' An empty table leaves the result as Nothing.
                            If dt.Rows.Count > 0 Then
                                ' The CType succeeds only if clsDtNonTenderTransaction creates
                                ' rows of type clsDrNonTenderTransaction.
                                GetDataRow = CType(dt.Rows(0), clsDrNonTenderTransaction)
                            End If
                        End Using
                    End Using
                End Using
                ' Closing here returns the connection to the pool before the row is handed back.
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' As in the other methods, a thread abort passes through unchanged.
            Throw
        Catch ex As Exception
            ' Fill, cast and connection failures all arrive here and are reported under
            ' GetDataRow.
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataRow: Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function

End Class
