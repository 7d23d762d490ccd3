' Writes rows of the Journal table through SqlClient, either as whole-row inserts and updates or
' as an update of chosen columns only. The overloads come in three families: some open their own
' connection from Settings.RmsConnectionString, some run on a connection the caller has already
' opened, and some also enlist in the caller's SqlTransaction. Inserts that leave out the ID let
' the server assign it and then read it back with SELECT @@Identity on the same connection;
' inserts that take an ID write that key and return nothing. Update matches on ID and either
' overwrites every column or only those named by the parameters passed in. Any failure other than
' a thread abort is rethrown as an ApplicationException that carries the method name, the original
' message and the original exception as its inner exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbJournal

    ''' <summary>
    ''' Inserts one Journal row on a connection it opens and closes itself, and returns the ID the
    ''' server generated for that row. The caller supplies every column except ID, and the returned
    ''' key is what later Update calls need to target the row.
    ''' </summary>
    Friend Shared Function Insert(ByVal intStoreID As Integer, ByVal dtTime As Date, ByVal intTransactionType As Integer, ByVal intReferenceID As Integer, ByVal intCashierID As Integer, ByVal intCustomerID As Integer, ByVal intOrderHistoryID As Integer, ByVal intBatchNumber As Integer, ByVal strReceiptText As String, ByVal blnCompressed As Boolean, ByVal abytReceiptCompressed As Byte()) As Integer

        ' ID is left out of the column list so the server assigns it, which is what the @@Identity
        ' query below reads back.
        Dim strSQL As String = "INSERT INTO [Journal] ([StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [Compressed], [ReceiptCompressed]) VALUES (@StoreID, @Time, @TransactionType, @ReferenceID, @CashierID, @CustomerID, @OrderHistoryID, @BatchNumber, @ReceiptText, @Compressed, @ReceiptCompressed)"

        ' Every failure inside this block, whether from opening the connection, a timeout, a
        ' constraint or the identity conversion, leaves as an ApplicationException whose message
        ' starts with the method name, with the original exception kept as InnerException. A
        ' thread abort is rethrown unchanged so it keeps its own type.
        Try
            ' The connection is owned by this method, so the Using block disposes it even when a
            ' command throws part way through.
            Using scMyConnection As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)

                scMyConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scMyConnection)

                    ' Limits each statement to 15 seconds; a slower statement raises a
                    ' SqlException, which the catch below wraps.
                    scCommand.CommandTimeout = 15

                    scCommand.Parameters.Add("@StoreID", System.Data.SqlDbType.Int).Value = intStoreID
                    ' The value is sent as SQL Server datetime, so it must fall inside that type's
                    ' range; a default, unset Date lies below it and is rejected before the
                    ' statement runs.
                    scCommand.Parameters.Add("@Time", System.Data.SqlDbType.DateTime).Value = dtTime
                    scCommand.Parameters.Add("@TransactionType", System.Data.SqlDbType.Int).Value = intTransactionType
                    scCommand.Parameters.Add("@ReferenceID", System.Data.SqlDbType.Int).Value = intReferenceID
                    scCommand.Parameters.Add("@CashierID", System.Data.SqlDbType.Int).Value = intCashierID
                    scCommand.Parameters.Add("@CustomerID", System.Data.SqlDbType.Int).Value = intCustomerID
                    scCommand.Parameters.Add("@OrderHistoryID", System.Data.SqlDbType.Int).Value = intOrderHistoryID
                    scCommand.Parameters.Add("@BatchNumber", System.Data.SqlDbType.Int).Value = intBatchNumber
                    ' No size is given, so SqlClient sizes the parameter from the length of the
                    ' string actually passed.
                    scCommand.Parameters.Add("@ReceiptText", System.Data.SqlDbType.NVarChar).Value = strReceiptText
                    ' The Boolean is stored as a bit, True as 1 and False as 0.
                    scCommand.Parameters.Add("@Compressed", System.Data.SqlDbType.Bit).Value = blnCompressed
                    ' A missing byte array is sent as DBNull, so the column is stored as SQL NULL
                    ' instead of an empty binary value.
                    If abytReceiptCompressed Is Nothing Then
                        scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = abytReceiptCompressed
                    End If

                    ' The affected-row count is not checked; a failed insert shows up only as an
                    ' exception.
                    scCommand.ExecuteNonQuery()

                End Using

                ' Get the newly-created autoincrement index field ID
                Using scCommand As New SqlCommand("SELECT @@Identity", scMyConnection)
                    ' This must run on the same open connection as the insert, because @@Identity
                    ' reports the last identity value produced in that session and a new
                    ' connection would not see it.
                    scCommand.CommandTimeout = 15
                    ' @@Identity comes back as a numeric value, so CType turns it into an Integer;
                    ' for example a returned 1234 becomes 1234. If no identity was produced, the
                    ' DBNull result cannot be converted and the cast fails inside the Try, so it
                    ' reaches the caller as an ApplicationException.
                    Insert = CType(scCommand.ExecuteScalar(), Integer)
                End Using

                ' Closes explicitly before the Using block ends; disposal would also close it, so
                ' this only takes effect on the success path.
                scMyConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Do not catch a thread abort exception

            Throw

        Catch ex As System.Exception
            ' Some other exception has been thrown - throw an application exception

            Throw New System.ApplicationException("clsDbJournal.Insert: Error inserting record to table ""Journal"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Inserts a Journal row with an ID chosen by the caller, on a connection it opens and closes
    ''' itself. Nothing is returned because the key is already known to the caller.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal intStoreID As Integer, ByVal dtTime As Date, ByVal intTransactionType As Integer, ByVal intReferenceID As Integer, ByVal intCashierID As Integer, ByVal intCustomerID As Integer, ByVal intOrderHistoryID As Integer, ByVal intBatchNumber As Integer, ByVal strReceiptText As String, ByVal blnCompressed As Boolean, ByVal abytReceiptCompressed As Byte())

        ' Unlike the ID-returning insert, ID is part of the column list here, so the row is stored
        ' under exactly the value passed in.
        Dim strSQL As String = "INSERT INTO [Journal] ([ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [Compressed], [ReceiptCompressed]) VALUES (@ID, @StoreID, @Time, @TransactionType, @ReferenceID, @CashierID, @CustomerID, @OrderHistoryID, @BatchNumber, @ReceiptText, @Compressed, @ReceiptCompressed)"

        Try
            Using scMyConnection As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)

                scMyConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scMyConnection)

                    scCommand.CommandTimeout = 15

                    ' A value that is already used as a key makes the server reject the insert,
                    ' and the resulting error reaches the caller wrapped as an
                    ' ApplicationException.
                    scCommand.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@StoreID", System.Data.SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@Time", System.Data.SqlDbType.DateTime).Value = dtTime
                    scCommand.Parameters.Add("@TransactionType", System.Data.SqlDbType.Int).Value = intTransactionType
                    scCommand.Parameters.Add("@ReferenceID", System.Data.SqlDbType.Int).Value = intReferenceID
                    scCommand.Parameters.Add("@CashierID", System.Data.SqlDbType.Int).Value = intCashierID
                    scCommand.Parameters.Add("@CustomerID", System.Data.SqlDbType.Int).Value = intCustomerID
                    scCommand.Parameters.Add("@OrderHistoryID", System.Data.SqlDbType.Int).Value = intOrderHistoryID
                    scCommand.Parameters.Add("@BatchNumber", System.Data.SqlDbType.Int).Value = intBatchNumber
                    scCommand.Parameters.Add("@ReceiptText", System.Data.SqlDbType.NVarChar).Value = strReceiptText
                    scCommand.Parameters.Add("@Compressed", System.Data.SqlDbType.Bit).Value = blnCompressed
                    If abytReceiptCompressed Is Nothing Then
                        scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = abytReceiptCompressed
                    End If

                    scCommand.ExecuteNonQuery()

                End Using

                scMyConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Do not catch a thread abort exception

            Throw

        Catch ex As System.Exception
            ' Some other exception has been thrown - throw an application exception

            Throw New System.ApplicationException("clsDbJournal.Insert: Error inserting record to table ""Journal"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a row on a connection supplied by the caller and returns the generated ID. The
    ''' caller owns the connection, so it must already be open, and this method neither opens nor
    ''' closes it; several calls can therefore share one connection.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal intStoreID As Integer, ByVal dtTime As Date, ByVal intTransactionType As Integer, ByVal intReferenceID As Integer, ByVal intCashierID As Integer, ByVal intCustomerID As Integer, ByVal intOrderHistoryID As Integer, ByVal intBatchNumber As Integer, ByVal strReceiptText As String, ByVal blnCompressed As Boolean, ByVal abytReceiptCompressed As Byte()) As Integer

        Dim strSQL As String = "INSERT INTO [Journal] ([StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [Compressed], [ReceiptCompressed]) VALUES (@StoreID, @Time, @TransactionType, @ReferenceID, @CashierID, @CustomerID, @OrderHistoryID, @BatchNumber, @ReceiptText, @Compressed, @ReceiptCompressed)"

        Try
            ' No Open call is made here, so passing a closed connection makes ExecuteNonQuery
            ' throw, and that error is wrapped like any other.
            Using scCommand As New SqlCommand(strSQL, scConnection)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@StoreID", System.Data.SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Time", System.Data.SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@TransactionType", System.Data.SqlDbType.Int).Value = intTransactionType
                scCommand.Parameters.Add("@ReferenceID", System.Data.SqlDbType.Int).Value = intReferenceID
                scCommand.Parameters.Add("@CashierID", System.Data.SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@CustomerID", System.Data.SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@OrderHistoryID", System.Data.SqlDbType.Int).Value = intOrderHistoryID
                scCommand.Parameters.Add("@BatchNumber", System.Data.SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@ReceiptText", System.Data.SqlDbType.NVarChar).Value = strReceiptText
                scCommand.Parameters.Add("@Compressed", System.Data.SqlDbType.Bit).Value = blnCompressed
                If abytReceiptCompressed Is Nothing Then
                    scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = abytReceiptCompressed
                End If

                scCommand.ExecuteNonQuery()

            End Using

            ' Get the newly-created autoincrement index field ID
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                ' The identity query runs on the caller's connection right after the insert, so
                ' nothing else should run on that connection in between, or @@Identity may report
                ' a different row.
                scCommand.CommandTimeout = 15
                Insert = CType(scCommand.ExecuteScalar(), Integer)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Do not catch a thread abort exception

            Throw

        Catch ex As System.Exception
            ' Some other exception has been thrown - throw an application exception

            Throw New System.ApplicationException("clsDbJournal.Insert: Error inserting record to table ""Journal"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Inserts a row with a caller-chosen ID on the caller's open connection, which stays open
    ''' afterward. It is used like the ID-taking insert above when a connection is already at hand.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal dtTime As Date, ByVal intTransactionType As Integer, ByVal intReferenceID As Integer, ByVal intCashierID As Integer, ByVal intCustomerID As Integer, ByVal intOrderHistoryID As Integer, ByVal intBatchNumber As Integer, ByVal strReceiptText As String, ByVal blnCompressed As Boolean, ByVal abytReceiptCompressed As Byte())

        Dim strSQL As String = "INSERT INTO [Journal] ([ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [Compressed], [ReceiptCompressed]) VALUES (@ID, @StoreID, @Time, @TransactionType, @ReferenceID, @CashierID, @CustomerID, @OrderHistoryID, @BatchNumber, @ReceiptText, @Compressed, @ReceiptCompressed)"

        Try
            Using scCommand As New SqlCommand(strSQL, scConnection)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", System.Data.SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Time", System.Data.SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@TransactionType", System.Data.SqlDbType.Int).Value = intTransactionType
                scCommand.Parameters.Add("@ReferenceID", System.Data.SqlDbType.Int).Value = intReferenceID
                scCommand.Parameters.Add("@CashierID", System.Data.SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@CustomerID", System.Data.SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@OrderHistoryID", System.Data.SqlDbType.Int).Value = intOrderHistoryID
                scCommand.Parameters.Add("@BatchNumber", System.Data.SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@ReceiptText", System.Data.SqlDbType.NVarChar).Value = strReceiptText
                scCommand.Parameters.Add("@Compressed", System.Data.SqlDbType.Bit).Value = blnCompressed
                If abytReceiptCompressed Is Nothing Then
                    scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = abytReceiptCompressed
                End If

                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Do not catch a thread abort exception

            Throw

        Catch ex As System.Exception
            ' Some other exception has been thrown - throw an application exception

            Throw New System.ApplicationException("clsDbJournal.Insert: Error inserting record to table ""Journal"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a row as part of the caller's transaction and returns the generated ID. Both the
    ''' insert and the identity query join that transaction, so the row becomes permanent only when
    ''' the caller commits, and a rollback discards it even though its ID has already been returned.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal stTransaction As System.Data.SqlClient.SqlTransaction, ByVal intStoreID As Integer, ByVal dtTime As Date, ByVal intTransactionType As Integer, ByVal intReferenceID As Integer, ByVal intCashierID As Integer, ByVal intCustomerID As Integer, ByVal intOrderHistoryID As Integer, ByVal intBatchNumber As Integer, ByVal strReceiptText As String, ByVal blnCompressed As Boolean, ByVal abytReceiptCompressed As Byte()) As Integer

        Dim strSQL As String = "INSERT INTO [Journal] ([StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [Compressed], [ReceiptCompressed]) VALUES (@StoreID, @Time, @TransactionType, @ReferenceID, @CashierID, @CustomerID, @OrderHistoryID, @BatchNumber, @ReceiptText, @Compressed, @ReceiptCompressed)"

        Try
            ' SqlClient requires every command on a connection with an open local transaction to
            ' be given that transaction; without it ExecuteNonQuery throws.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@StoreID", System.Data.SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Time", System.Data.SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@TransactionType", System.Data.SqlDbType.Int).Value = intTransactionType
                scCommand.Parameters.Add("@ReferenceID", System.Data.SqlDbType.Int).Value = intReferenceID
                scCommand.Parameters.Add("@CashierID", System.Data.SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@CustomerID", System.Data.SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@OrderHistoryID", System.Data.SqlDbType.Int).Value = intOrderHistoryID
                scCommand.Parameters.Add("@BatchNumber", System.Data.SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@ReceiptText", System.Data.SqlDbType.NVarChar).Value = strReceiptText
                scCommand.Parameters.Add("@Compressed", System.Data.SqlDbType.Bit).Value = blnCompressed
                If abytReceiptCompressed Is Nothing Then
                    scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = abytReceiptCompressed
                End If

                scCommand.ExecuteNonQuery()

            End Using

            ' Get the newly-created autoincrement index field ID
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The identity query is enlisted in the same transaction for the same reason, and
                ' it is run in the same session that made the insert.
                scCommand.CommandTimeout = 15
                Insert = CType(scCommand.ExecuteScalar(), Integer)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Do not catch a thread abort exception

            Throw

        Catch ex As System.Exception
            ' Some other exception has been thrown - throw an application exception

            Throw New System.ApplicationException("clsDbJournal.Insert: Error inserting record to table ""Journal"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Inserts a row with a caller-chosen ID inside the caller's transaction on the caller's
    ''' connection. Committing or rolling back is left entirely to the caller.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal stTransaction As System.Data.SqlClient.SqlTransaction, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal dtTime As Date, ByVal intTransactionType As Integer, ByVal intReferenceID As Integer, ByVal intCashierID As Integer, ByVal intCustomerID As Integer, ByVal intOrderHistoryID As Integer, ByVal intBatchNumber As Integer, ByVal strReceiptText As String, ByVal blnCompressed As Boolean, ByVal abytReceiptCompressed As Byte())

        Dim strSQL As String = "INSERT INTO [Journal] ([ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [Compressed], [ReceiptCompressed]) VALUES (@ID, @StoreID, @Time, @TransactionType, @ReferenceID, @CashierID, @CustomerID, @OrderHistoryID, @BatchNumber, @ReceiptText, @Compressed, @ReceiptCompressed)"

        Try
            ' The command is bound to both the connection and the transaction, so the insert is
            ' undone if the caller rolls back.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", System.Data.SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Time", System.Data.SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@TransactionType", System.Data.SqlDbType.Int).Value = intTransactionType
                scCommand.Parameters.Add("@ReferenceID", System.Data.SqlDbType.Int).Value = intReferenceID
                scCommand.Parameters.Add("@CashierID", System.Data.SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@CustomerID", System.Data.SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@OrderHistoryID", System.Data.SqlDbType.Int).Value = intOrderHistoryID
                scCommand.Parameters.Add("@BatchNumber", System.Data.SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@ReceiptText", System.Data.SqlDbType.NVarChar).Value = strReceiptText
                scCommand.Parameters.Add("@Compressed", System.Data.SqlDbType.Bit).Value = blnCompressed
                If abytReceiptCompressed Is Nothing Then
                    scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = abytReceiptCompressed
                End If

                ' A failure here does not roll anything back itself; the caller's transaction is
                ' still open and the caller decides what to do with it.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Do not catch a thread abort exception

            Throw

        Catch ex As System.Exception
            ' Some other exception has been thrown - throw an application exception

            Throw New System.ApplicationException("clsDbJournal.Insert: Error inserting record to table ""Journal"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Overwrites every column of the row whose ID matches, on a connection this method opens and
    ''' closes. Columns cannot be skipped: a Nothing byte array writes NULL rather than keeping the
    ''' stored value.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal intStoreID As Integer, ByVal dtTime As Date, ByVal intTransactionType As Integer, ByVal intReferenceID As Integer, ByVal intCashierID As Integer, ByVal intCustomerID As Integer, ByVal intOrderHistoryID As Integer, ByVal intBatchNumber As Integer, ByVal strReceiptText As String, ByVal blnCompressed As Boolean, ByVal abytReceiptCompressed As Byte())

        ' If no row has the given ID, the statement affects zero rows and completes without any
        ' error.
        Dim strSQL As String = "UPDATE [Journal] SET [StoreID] = @StoreID, [Time] = @Time, [TransactionType] = @TransactionType, [ReferenceID] = @ReferenceID, [CashierID] = @CashierID, [CustomerID] = @CustomerID, [OrderHistoryID] = @OrderHistoryID, [BatchNumber] = @BatchNumber, [ReceiptText] = @ReceiptText, [Compressed] = @Compressed, [ReceiptCompressed] = @ReceiptCompressed WHERE [ID] = @ID"

        Try
            Using scMyConnection As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)

                scMyConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scMyConnection)

                    scCommand.CommandTimeout = 15

                    scCommand.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@StoreID", System.Data.SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@Time", System.Data.SqlDbType.DateTime).Value = dtTime
                    scCommand.Parameters.Add("@TransactionType", System.Data.SqlDbType.Int).Value = intTransactionType
                    scCommand.Parameters.Add("@ReferenceID", System.Data.SqlDbType.Int).Value = intReferenceID
                    scCommand.Parameters.Add("@CashierID", System.Data.SqlDbType.Int).Value = intCashierID
                    scCommand.Parameters.Add("@CustomerID", System.Data.SqlDbType.Int).Value = intCustomerID
                    scCommand.Parameters.Add("@OrderHistoryID", System.Data.SqlDbType.Int).Value = intOrderHistoryID
                    scCommand.Parameters.Add("@BatchNumber", System.Data.SqlDbType.Int).Value = intBatchNumber
                    scCommand.Parameters.Add("@ReceiptText", System.Data.SqlDbType.NVarChar).Value = strReceiptText
                    scCommand.Parameters.Add("@Compressed", System.Data.SqlDbType.Bit).Value = blnCompressed
                    If abytReceiptCompressed Is Nothing Then
                        scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = abytReceiptCompressed
                    End If

                    ' The affected-row count is ignored, so a missing ID goes unnoticed by the
                    ' caller.
                    scCommand.ExecuteNonQuery()

                End Using

                scMyConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Do not catch a thread abort exception

            Throw

        Catch ex As System.Exception
            ' Some other exception has been thrown - throw an application exception

            Throw New System.ApplicationException("clsDbJournal.Update: Error updating record in table ""Journal"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates only the columns named by the given parameters on the row with the given ID. Each
    ''' parameter name, minus its leading @, is used as the column name, so the caller builds
    ''' SqlParameter objects named like the Journal columns and sets their types and values.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' Collects one "[Column] = @Column" fragment per parameter, in the order the parameters
        ' were passed.
        Dim alstrColumns As New List(Of String)
        Dim strSQL As String
        Dim spParam As SqlParameter

        ' The name check sits inside the Try, so a bad name is wrapped a second time. For example,
        ' a parameter named "Time" surfaces as "clsDbJournal.Update: Error updating record in
        ' table "Journal": Parameter name missing leading '@'. Parameter: Time".
        Try
            ' Build column-equals-parameter strings for each parameter
            For Each spParam In aspParams

                ' Check for string parameter name with leading "@"
                If Not spParam.ParameterName.StartsWith("@") Then Throw New _
                    System.ApplicationException("Parameter name missing leading '@'. Parameter: " _
                    & spParam.ParameterName)

                ' Parameters "@BatchNumber" and "@Compressed" give the fragments "[BatchNumber] =
                ' @BatchNumber" and "[Compressed] = @Compressed".
                alstrColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " _
                    & spParam.ParameterName)
            Next spParam

            ' With those two parameters the statement reads "UPDATE [Journal] SET [BatchNumber] =
            ' @BatchNumber, [Compressed] = @Compressed WHERE [ID] = @ID". With no parameters
            ' nothing follows SET, the server rejects the statement, and the error is wrapped.
            strSQL = "UPDATE [Journal] SET " & String.Join(", ", _
                alstrColumns.ToArray()) & " WHERE [ID] = @ID"

            Using scMyConnection As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)

                scMyConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scMyConnection)

                    scCommand.CommandTimeout = 15

                    ' @ID is added by the method itself, so callers pass only the columns to
                    ' change.
                    scCommand.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
                    ' The caller's parameter objects are added to this command's collection as
                    ' they are. A SqlParameter can belong to only one collection at a time, so
                    ' these same objects cannot be added to another command while this one still
                    ' holds them.
                    scCommand.Parameters.AddRange(aspParams)

                    scCommand.ExecuteNonQuery()

                End Using

                scMyConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Do not catch a thread abort exception

            Throw

        Catch ex As System.Exception
            ' Some other exception has been thrown - throw an application exception

            Throw New System.ApplicationException("clsDbJournal.Update: Error updating record in table ""Journal"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Overwrites every column of the row with the given ID on the caller's open connection,
    ''' leaving that connection open. As with the other full-row update, a Nothing byte array stores
    ''' NULL.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal dtTime As Date, ByVal intTransactionType As Integer, ByVal intReferenceID As Integer, ByVal intCashierID As Integer, ByVal intCustomerID As Integer, ByVal intOrderHistoryID As Integer, ByVal intBatchNumber As Integer, ByVal strReceiptText As String, ByVal blnCompressed As Boolean, ByVal abytReceiptCompressed As Byte())

        Dim strSQL As String = "UPDATE [Journal] SET [StoreID] = @StoreID, [Time] = @Time, [TransactionType] = @TransactionType, [ReferenceID] = @ReferenceID, [CashierID] = @CashierID, [CustomerID] = @CustomerID, [OrderHistoryID] = @OrderHistoryID, [BatchNumber] = @BatchNumber, [ReceiptText] = @ReceiptText, [Compressed] = @Compressed, [ReceiptCompressed] = @ReceiptCompressed WHERE [ID] = @ID"

        Try
            ' The command is not given a transaction, so this overload fails if the caller's
            ' connection has a local transaction open.
            Using scCommand As New SqlCommand(strSQL, scConnection)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", System.Data.SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", System.Data.SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Time", System.Data.SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@TransactionType", System.Data.SqlDbType.Int).Value = intTransactionType
                scCommand.Parameters.Add("@ReferenceID", System.Data.SqlDbType.Int).Value = intReferenceID
                scCommand.Parameters.Add("@CashierID", System.Data.SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@CustomerID", System.Data.SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@OrderHistoryID", System.Data.SqlDbType.Int).Value = intOrderHistoryID
                scCommand.Parameters.Add("@BatchNumber", System.Data.SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@ReceiptText", System.Data.SqlDbType.NVarChar).Value = strReceiptText
                scCommand.Parameters.Add("@Compressed", System.Data.SqlDbType.Bit).Value = blnCompressed
                If abytReceiptCompressed Is Nothing Then
                    scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiptCompressed", System.Data.SqlDbType.Image).Value = abytReceiptCompressed
                End If

                ' A nonexistent ID produces zero affected rows and no exception, the same as in
                ' the other full-row update.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Do not catch a thread abort exception

            Throw

        Catch ex As System.Exception
            ' Some other exception has been thrown - throw an application exception

            Throw New System.ApplicationException("clsDbJournal.Update: Error updating record in table ""Journal"": " & ex.Message, ex)

        End Try

    End Sub

End Class
