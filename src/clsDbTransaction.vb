' Writes and updates rows in the [Transaction] table of the database named by
' modDeclarations.Settings.RmsConnectionString, passing every argument value as a SQL parameter
' rather than in the statement text. Inserts come in three families that differ in who owns the
' connection: one opens and closes its own, one uses a caller's open connection, and one also
' enlists the caller's SqlTransaction. In each family a Function leaves TransactionNumber out of
' the insert and returns the identity the database generated, while a Sub writes a
' TransactionNumber chosen by the caller. Updates find the row by TransactionNumber and either
' rewrite every other column or only the columns named by the parameters passed in. Every method
' rethrows thread aborts unchanged and wraps any other error in an ApplicationException that names
' the method and the table.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransaction

#Region " Insert Methods "


    ''' <summary>
    ''' Inserts one row on a connection it opens itself and returns the identity value that insert
    ''' produced. The column list omits TransactionNumber, so the caller never supplies a key here.
    ''' The connection lives only for this call, so each call pays for its own open and close and
    ''' cannot share a database transaction with other work.
    ''' </summary>
    Friend Shared Function Insert(ByVal intShipToID As Integer, ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal dtTime As Date, ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, ByVal decSalesTax As Decimal, ByVal strComment As String, ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal blnMRSUploaded As Boolean) As Integer
        Try
            ' The sixteen columns and sixteen placeholders line up by position. Adding a column
            ' means adding it to both lists and adding a matching Parameters.Add call, or the
            ' server reports an undeclared or unsupplied variable.
            Const strSqlInsertStatement As String = "INSERT INTO [Transaction] ([ShipToID], [StoreID], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded]) VALUES (@ShipToID, @StoreID, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, @ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @MRSUploaded)"

            ' Disposing the connection at the end of Using also closes it, even when Open, the
            ' insert or the identity query throws. The explicit Close further down only runs on
            ' the normal path.
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSqlInsertStatement, scConnection)
                    ' The number of seconds the client waits for the statement before it gives up
                    ' with a timeout SqlException, half the ADO.NET default of 30. The identity
                    ' query below uses the same limit.
                    scCommand.CommandTimeout = 15

                    ' Parameters are matched by name, so the order of these Add calls need not
                    ' follow the column order in the statement.
                    scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    ' SqlDbType.DateTime only holds dates from the year 1753 onward, so an unset
                    ' Date (year 1) fails to convert and reaches the caller as the wrapped
                    ' ApplicationException.
                    scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    ' Money keeps four decimal places, so finer precision in the total or the tax
                    ' is not stored.
                    scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                    scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
                    ' No size is given, so the parameter length follows the string passed in. A
                    ' Nothing string leaves Value as a null reference rather than DBNull.Value,
                    ' and the server then treats the parameter as never supplied, so callers pass
                    ' an empty string for a blank comment.
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                    scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                    scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                    scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                    scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
                    ' Bit stores True as 1 and False as 0.
                    scCommand.Parameters.Add("@MRSUploaded", SqlDbType.Bit).Value = blnMRSUploaded
                    ' The affected-row count is ignored, so a failure shows up only as an
                    ' exception.
                    scCommand.ExecuteNonQuery()
                End Using

                ' @@Identity reports the last identity value generated in this session, so it is
                ' read on the same connection right after the insert. Asked on any other
                ' connection, it would not see this row.
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    scCommand.CommandTimeout = 15
                    ' ExecuteScalar returns the identity as a Decimal, which CInt narrows; for
                    ' example 1042D becomes 1042. A DBNull result, where no identity was
                    ' generated, or a value beyond the Integer range throws here and is wrapped
                    ' below.
                    Insert = CInt(scCommand.ExecuteScalar())
                End Using

                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so the caller and the runtime see the abort
            ' itself rather than an ApplicationException.
            Throw
        Catch ex As Exception
            ' Any other failure, from opening the connection to converting the identity, is
            ' wrapped with the method and table name in front of the message, and the original is
            ' kept as InnerException.
            Throw New ApplicationException("clsDbTransaction.Insert: Error inserting record to table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Sub Insert(ByVal intShipToID As Integer, ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intBatchNumber As Integer, ByVal dtTime As Date, ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, ByVal decSalesTax As Decimal, ByVal strComment As String, ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal blnMRSUploaded As Boolean)
        Try
            ' Seventeen columns here: the sixteen of the identity-returning insert plus
            ' TransactionNumber, which is third in both the column list and the VALUES list.
            Const strSqlInsertStatement As String = "INSERT INTO [Transaction] ([ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded]) VALUES (@ShipToID, @StoreID, @TransactionNumber, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, @ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @MRSUploaded)"

            ' The connection is opened and disposed within this call, so this insert cannot join
            ' other statements in one database transaction; the SqlTransaction overload exists for
            ' that.
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSqlInsertStatement, scConnection)
                    scCommand.CommandTimeout = 15

                    scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' The caller picks the key value, and nothing in this method checks for an
                    ' existing row with that number before the insert runs.
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                    scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                    scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                    scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                    scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                    scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
                    scCommand.Parameters.Add("@MRSUploaded", SqlDbType.Bit).Value = blnMRSUploaded
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The same error policy as the other methods: aborts pass through, and other errors
            ' are wrapped with the original as InnerException.
            Throw New ApplicationException("clsDbTransaction.Insert: Error inserting record to table ""Transaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The same insert as the first Function, but on a connection the caller supplies, which must
    ''' already be open. This method never opens, closes or disposes it, so the caller keeps
    ''' ownership and can run several inserts on one connection. If that connection has a pending
    ''' SqlTransaction, ADO.NET rejects these commands because they are not enlisted, so use the
    ''' overload that takes stTransaction instead.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intShipToID As Integer, ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal dtTime As Date, ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, ByVal decSalesTax As Decimal, ByVal strComment As String, ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal blnMRSUploaded As Boolean) As Integer
        Try
            Const strSqlInsertStatement As String = "INSERT INTO [Transaction] ([ShipToID], [StoreID], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded]) VALUES (@ShipToID, @StoreID, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, @ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @MRSUploaded)"

            ' Only the command is disposed when this block ends; scConnection stays open for the
            ' identity query and for the caller.
            Using scCommand As New SqlCommand(strSqlInsertStatement, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
                scCommand.Parameters.Add("@MRSUploaded", SqlDbType.Bit).Value = blnMRSUploaded
                scCommand.ExecuteNonQuery()
            End Using

            ' Runs on scConnection, the same session as the insert, so @@Identity reports the
            ' value generated by that insert.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                scCommand.CommandTimeout = 15
                ' Uses the same conversion as the self-connecting overload: CInt narrows the
                ' Decimal identity, and a DBNull or out-of-range value throws inside the Try.
                Insert = CInt(scCommand.ExecuteScalar())
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrapping here also covers a closed or unusable scConnection supplied by the caller,
            ' because ExecuteNonQuery throws in that case.
            Throw New ApplicationException("clsDbTransaction.Insert: Error inserting record to table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The caller-connection version of the insert with an explicit TransactionNumber. scConnection
    ''' must be open and is left open, and no identity is read because the caller already supplied
    ''' the key.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intShipToID As Integer, ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intBatchNumber As Integer, ByVal dtTime As Date, ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, ByVal decSalesTax As Decimal, ByVal strComment As String, ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal blnMRSUploaded As Boolean)
        Try
            Const strSqlInsertStatement As String = "INSERT INTO [Transaction] ([ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded]) VALUES (@ShipToID, @StoreID, @TransactionNumber, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, @ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @MRSUploaded)"

            Using scCommand As New SqlCommand(strSqlInsertStatement, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
                scCommand.Parameters.Add("@MRSUploaded", SqlDbType.Bit).Value = blnMRSUploaded
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.Insert: Error inserting record to table ""Transaction"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts on the caller's connection inside the caller's SqlTransaction and returns the
    ''' generated identity. stTransaction must belong to scConnection. The row becomes permanent
    ''' only when the caller commits, and after a rollback the returned number matches no row,
    ''' because SQL Server does not hand identity values out again.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intShipToID As Integer, ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal dtTime As Date, ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, ByVal decSalesTax As Decimal, ByVal strComment As String, ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal blnMRSUploaded As Boolean) As Integer
        Try
            Const strSqlInsertStatement As String = "INSERT INTO [Transaction] ([ShipToID], [StoreID], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded]) VALUES (@ShipToID, @StoreID, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, @ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @MRSUploaded)"

            ' Passing stTransaction to the constructor enlists the command; while the connection
            ' has a pending local transaction, ADO.NET refuses to run a command that lacks it.
            Using scCommand As New SqlCommand(strSqlInsertStatement, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
                scCommand.Parameters.Add("@MRSUploaded", SqlDbType.Bit).Value = blnMRSUploaded
                scCommand.ExecuteNonQuery()
            End Using

            ' The identity query needs stTransaction for the same reason. Running it in the same
            ' session and transaction lets @@Identity see the insert before it is committed.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' Uses the same Decimal-to-Integer narrowing as the other identity-returning
                ' overloads.
                Insert = CInt(scCommand.ExecuteScalar())
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.Insert: Error inserting record to table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The transaction-enlisted version of the insert with an explicit TransactionNumber.
    ''' Committing or rolling back stTransaction is left to the caller, and so are opening and
    ''' closing scConnection.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intShipToID As Integer, ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intBatchNumber As Integer, ByVal dtTime As Date, ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, ByVal decSalesTax As Decimal, ByVal strComment As String, ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal blnMRSUploaded As Boolean)
        Try
            Const strSqlInsertStatement As String = "INSERT INTO [Transaction] ([ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded]) VALUES (@ShipToID, @StoreID, @TransactionNumber, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, @ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @MRSUploaded)"

            ' Enlisting in stTransaction is required while the connection has a pending local
            ' transaction; it also makes the row part of the caller's commit or rollback.
            Using scCommand As New SqlCommand(strSqlInsertStatement, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
                scCommand.Parameters.Add("@MRSUploaded", SqlDbType.Bit).Value = blnMRSUploaded
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.Insert: Error inserting record to table ""Transaction"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region " Update Methods "

    ''' <summary>
    ''' Rewrites all sixteen non-key columns of the row whose TransactionNumber matches, on a
    ''' connection opened for this call. Every column is overwritten, so callers must pass the
    ''' current values of fields they mean to keep; for a partial change, use the ParamArray
    ''' overload. If no row matches, nothing changes and no error is raised, because the
    ''' affected-row count is ignored.
    ''' </summary>
    Friend Shared Sub Update(ByVal intShipToID As Integer, ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intBatchNumber As Integer, ByVal dtTime As Date, ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, ByVal decSalesTax As Decimal, ByVal strComment As String, ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal blnMRSUploaded As Boolean)
        Try
            ' TransactionNumber appears only in the WHERE clause, so this method cannot change a
            ' row's key.
            Const strSqlUpdateStatement As String = "UPDATE [Transaction] SET [ShipToID] = @ShipToID, [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [Time] = @Time, [CustomerID] = @CustomerID, [CashierID] = @CashierID, [Total] = @Total, [SalesTax] = @SalesTax, [Comment] = @Comment, [ReferenceNumber] = @ReferenceNumber, [Status] = @Status, [ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, [RecallID] = @RecallID, [RecallType] = @RecallType, [MRSUploaded] = @MRSUploaded WHERE [TransactionNumber] = @TransactionNumber"

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSqlUpdateStatement, scConnection)
                    scCommand.CommandTimeout = 15

                    ' It is added first here, but the order does not matter because parameters are
                    ' matched by name.
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                    scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                    scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                    scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                    scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                    scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
                    scCommand.Parameters.Add("@MRSUploaded", SqlDbType.Bit).Value = blnMRSUploaded
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message prefix says Update rather than Insert, so logs show which kind of write
            ' failed.
            Throw New ApplicationException("clsDbTransaction.Update: Error updating record in table ""Transaction"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub Update(ByVal intTransactionNumber As Integer, ByVal ParamArray aspParams() As SqlParameter)
        ' Holds one "[Column] = @Column" fragment per parameter, in the order the parameters were
        ' passed.
        Dim ColumnsToBeUpdated As New List(Of String)
        Try
            ' Names are checked before any connection is opened, so a bad name fails without a
            ' trip to the database.
            For Each Parameter As SqlParameter In aspParams
                If Not Parameter.ParameterName.StartsWith("@") Then
                    ' This is thrown inside the Try, so the catch below wraps it again: the caller
                    ' sees an ApplicationException whose InnerException carries this message.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Parameter.ParameterName)
                End If
                ' Example: a parameter named "@Status" gives the fragment "[Status] = @Status",
                ' and its Value is bound later through AddRange.
                ColumnsToBeUpdated.Add("[" & Parameter.ParameterName.TrimStart("@"c) & "] = " & Parameter.ParameterName)
            Next Parameter

            ' Example: parameters "@Status" and "@Comment" give UPDATE [Transaction] SET [Status]
            ' = @Status, [Comment] = @Comment WHERE [TransactionNumber] = @TransactionNumber.
            Dim strSqlUpdateStatement As String = "UPDATE [Transaction] SET " & String.Join(", ", ColumnsToBeUpdated.ToArray) & " WHERE [TransactionNumber] = @TransactionNumber"

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSqlUpdateStatement, scConnection)
                    scCommand.CommandTimeout = 15

                    ' This method adds the key parameter itself, so callers must not pass their
                    ' own "@TransactionNumber". Doing so would declare that name twice in the
                    ' batch and would also put TransactionNumber into the SET list.
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    ' AddRange attaches the caller's SqlParameter objects themselves, so their
                    ' SqlDbType, Size and Value are sent exactly as the caller set them.
                    scCommand.Parameters.AddRange(aspParams)

                    ' As with the full-row Update, a TransactionNumber that matches no row changes
                    ' nothing and raises no error.
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps validation errors, unknown column names and database failures alike, so
            ' callers catch ApplicationException and inspect InnerException for the cause.
            Throw New ApplicationException("clsDbTransaction.Update: Error updating record in table ""Transaction"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

End Class
