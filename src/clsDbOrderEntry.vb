' Writes one row into the OrderEntry table through five overloads of Insert, all of which bind the
' same twenty-one column values as typed SQL parameters. The overloads differ in three ways:
' whether they open their own connection or use the caller's, whether the command is enlisted in a
' caller's transaction, and whether the caller supplies the ID column. The overloads that leave ID
' to the database return the new key, read with SELECT @@Identity on the same connection right
' after the insert; the overloads that take an ID return nothing. Any failure other than a thread
' abort is rethrown as an ApplicationException with the table name and the inner message, and the
' original exception is kept as its inner exception.
Imports System.Data

Partial Friend NotInheritable Class clsDbOrderEntry

    ''' <summary>
    ''' Opens its own connection, inserts the row without an ID value, and returns the key that the
    ''' database generated for it. Each call uses a separate connection with no explicit
    ''' transaction, so the row is committed as soon as the INSERT finishes, and nothing rolls it
    ''' back if a later step of the caller fails.
    ''' </summary>
    Friend Overloads Shared Function Insert(ByVal decCost As Decimal, ByVal intStoreID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal decFullPrice As Decimal, ByVal shtPriceSource As Short, ByVal decPrice As Decimal, ByVal dblQuantityOnOrder As Double, ByVal intSalesRepID As Integer, ByVal intTaxable As Integer, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal dblQuantityRTD As Double, ByVal dtLastUpdated As Date, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal dtTransactionTime As System.Nullable(Of Date), ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer) As Integer

        Try

            'Insert record to OrderEntry table
            Dim strSql As String = "INSERT INTO [OrderEntry] " & _
             "([Cost], [StoreID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
             "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
             "[Description], [QuantityRTD], [LastUpdated], [Comment], " & _
             "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
             "[TransactionTime], [IsAddMoney], [VoucherID]) " & _
             "VALUES (@Cost, @StoreID, @OrderID, @ItemID, @FullPrice, @PriceSource, " & _
             "@Price, @QuantityOnOrder, @SalesRepID, @Taxable, @DetailID, " & _
             "@Description, @QuantityRTD, @LastUpdated, @Comment, " & _
             "@DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, " & _
             "@TransactionTime, @IsAddMoney, @VoucherID)"

            ' Declared outside the Using blocks so the key read inside them is still available
            ' after the connection has been disposed.
            Dim intPrimaryKey As Integer

            ' The connection string comes from Settings.RmsConnectionString on every call; this
            ' overload shares no connection with any other code.
            Using cnPosDatabase As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnPosDatabase.Open()

                Using cmd As New SqlClient.SqlCommand(strSql, cnPosDatabase)
                    ' Gives each command 15 seconds instead of the SqlClient default of 30 before
                    ' it times out and throws into the general Catch.
                    cmd.CommandTimeout = 15
                    ' SqlClient binds parameters by name, so the order of these Add calls is free,
                    ' but each @name in strSql needs exactly one matching parameter or the INSERT
                    ' fails.
                    cmd.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    cmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                    ' SmallInt matches the Short argument, so PriceSource values must fit in
                    ' -32768 to 32767.
                    cmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                    cmd.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    cmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                    cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    cmd.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
                    cmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    ' No size is given, so SqlClient takes the size from the string's length. A
                    ' Nothing string leaves the parameter without a value, and SQL Server then
                    ' reports it as not supplied.
                    cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                    ' SQL datetime cannot hold dates before the year 1753, so an unset Date (the
                    ' type's default, year 1) fails here with an overflow instead of being stored.
                    cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    cmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    cmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                    cmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                    cmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID

                    ' A Nullable with no value is sent as DBNull.Value so that the column is
                    ' stored as NULL; SqlClient treats a parameter whose Value is Nothing as
                    ' missing, not as NULL.
                    If Not dtTransactionTime.HasValue Then
                        cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                    End If

                    ' The Boolean maps to a Bit column, so True is stored as 1 and False as 0.
                    cmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                    cmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

                    ' The row has to exist before the next command runs, because @@Identity
                    ' reports the identity created by this INSERT.
                    cmd.ExecuteNonQuery()

                End Using

                'Get the primary key value of the inserted record
                Using cmd As New SqlClient.SqlCommand("SELECT @@Identity", cnPosDatabase)
                    ' Runs on the same open connection as the INSERT, since @@Identity belongs to
                    ' the session. It returns the last identity value produced on that connection
                    ' in any scope, not only by this statement.
                    cmd.CommandTimeout = 15
                    ' @@Identity comes back as a numeric value, and CType narrows it to Integer.
                    ' If no identity was produced, the result is DBNull, the cast throws, and the
                    ' general Catch wraps that error.
                    intPrimaryKey = CType(cmd.ExecuteScalar, Integer)
                End Using

                ' Closes the connection once both commands have finished. Leaving the Using block
                ' disposes it anyway, so an exception that skips this line still releases the
                ' connection.
                cnPosDatabase.Close()

            End Using

            ' For example, if the table's last generated key was 41 and it increments by 1, this
            ' INSERT gets 42, and 42 is returned.
            Return intPrimaryKey

        Catch eX As Threading.ThreadAbortException
            'Ignore thread exception
            Throw
        Catch ex As Exception
            ' Adds the method and table name to the inner message and keeps the original exception
            ' as InnerException, so callers can still reach the SqlException details.
            Throw New ApplicationException("clsDbOrderEntry.Insert: Error inserting record to table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same as the returning overload above, except that the caller supplies the ID column value,
    ''' so no key is read back and nothing is returned. The row is still committed on its own
    ''' connection as soon as the INSERT runs.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal decCost As Decimal, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal decFullPrice As Decimal, ByVal shtPriceSource As Short, ByVal decPrice As Decimal, ByVal dblQuantityOnOrder As Double, ByVal intSalesRepID As Integer, ByVal intTaxable As Integer, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal dblQuantityRTD As Double, ByVal dtLastUpdated As Date, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal dtTransactionTime As System.Nullable(Of Date), ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer)

        Try

            'Insert record to OrderEntry table
            Dim strSql As String = "INSERT INTO [OrderEntry] " & _
             "([Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
             "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
             "[Description], [QuantityRTD], [LastUpdated], [Comment], " & _
             "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
             "[TransactionTime], [IsAddMoney], [VoucherID]) " & _
             "VALUES (@Cost, @StoreID, @ID, @OrderID, @ItemID, @FullPrice, " & _
             "@PriceSource, @Price, @QuantityOnOrder, @SalesRepID, @Taxable, @DetailID, " & _
             "@Description, @QuantityRTD, @LastUpdated, @Comment, @DiscountReasonCodeID, " & _
             "@ReturnReasonCodeID, @TaxChangeReasonCodeID, @TransactionTime, " & _
             "@IsAddMoney, @VoucherID)"

            ' Opens a fresh connection for this one INSERT; no transaction is started, so the
            ' write commits on its own.
            Using cnPosDatabase As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnPosDatabase.Open()

                Using cmd As New SqlClient.SqlCommand(strSql, cnPosDatabase)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' The ID value is written exactly as passed. The database does not generate it
                    ' here, so the caller is responsible for choosing a value that the table
                    ' accepts.
                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    cmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                    cmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                    cmd.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    cmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                    cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    cmd.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
                    cmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                    cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    cmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    cmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                    cmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                    cmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID

                    If Not dtTransactionTime.HasValue Then
                        cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                    End If

                    cmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                    cmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

                    ' This is the only statement on the connection; with the key already known,
                    ' there is no @@Identity query.
                    cmd.ExecuteNonQuery()

                End Using

                ' Dispose at the end of the Using block also closes the connection, so it is
                ' released even if ExecuteNonQuery throws.
                cnPosDatabase.Close()

            End Using

        Catch eX As Threading.ThreadAbortException
            'Ignore thread exception
            Throw
        Catch ex As Exception
            ' Uses the same message as the other overloads, so the text alone does not say which
            ' overload failed; the inner exception and its stack trace do.
            Throw New ApplicationException("clsDbOrderEntry.Insert: Error inserting record to table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Sub

    Friend Overloads Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal decCost As Decimal, ByVal intStoreID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal decFullPrice As Decimal, ByVal shtPriceSource As Short, ByVal decPrice As Decimal, ByVal dblQuantityOnOrder As Double, ByVal intSalesRepID As Integer, ByVal intTaxable As Integer, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal dblQuantityRTD As Double, ByVal dtLastUpdated As Date, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal dtTransactionTime As System.Nullable(Of Date), ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer) As Integer

        Try

            'Insert record to OrderEntry table
            Dim strSql As String = "INSERT INTO [OrderEntry] " & _
             "([Cost], [StoreID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
             "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
             "[Description], [QuantityRTD], [LastUpdated], [Comment], " & _
             "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
             "[TransactionTime], [IsAddMoney], [VoucherID]) " & _
             "VALUES (@Cost, @StoreID, @OrderID, @ItemID, @FullPrice, @PriceSource, " & _
             "@Price, @QuantityOnOrder, @SalesRepID, @Taxable, @DetailID, " & _
             "@Description, @QuantityRTD, @LastUpdated, @Comment, " & _
             "@DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, " & _
             "@TransactionTime, @IsAddMoney, @VoucherID)"

            ' Declared outside the Using blocks so the key survives past the disposal of the
            ' second command.
            Dim intPrimaryKey As Integer

            ' Only the command is disposed here; the connection stays open and belongs to the
            ' caller for any later work.
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)

                ' Each command carries its own 15-second timeout, whatever timeouts other commands
                ' on this connection use.
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                cmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                cmd.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmd.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
                cmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                cmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                cmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID

                ' A missing transaction time becomes SQL NULL; a supplied one is sent as a
                ' DateTime and must lie within SQL datetime's range.
                If Not dtTransactionTime.HasValue Then
                    cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If

                cmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                cmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

                ' Must run before the @@Identity query below on this same connection, or that
                ' query returns a value from an earlier insert.
                cmd.ExecuteNonQuery()

            End Using

            'Get the primary key value of the inserted record
            Using cmd As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                cmd.CommandTimeout = 15
                ' A DBNull result (no identity produced in this session) makes the cast fail, and
                ' the failure reaches the caller as an ApplicationException.
                intPrimaryKey = CType(cmd.ExecuteScalar, Integer)
            End Using

            ' Returns the new key while the caller's connection stays open for any further
            ' commands.
            Return intPrimaryKey

        Catch eX As Threading.ThreadAbortException
            'Ignore thread exception
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.Insert: Error inserting record to table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts with a caller-chosen ID on the caller's already-open connection, and neither closes
    ''' it nor reads a key back. Like the other connection overload, the command is created without
    ''' a transaction.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal decCost As Decimal, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal decFullPrice As Decimal, ByVal shtPriceSource As Short, ByVal decPrice As Decimal, ByVal dblQuantityOnOrder As Double, ByVal intSalesRepID As Integer, ByVal intTaxable As Integer, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal dblQuantityRTD As Double, ByVal dtLastUpdated As Date, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal dtTransactionTime As System.Nullable(Of Date), ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer)

        Try

            'Insert record to OrderEntry table
            Dim strSql As String = "INSERT INTO [OrderEntry] " & _
             "([Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
             "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
             "[Description], [QuantityRTD], [LastUpdated], [Comment], " & _
             "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
             "[TransactionTime], [IsAddMoney], [VoucherID]) " & _
             "VALUES (@Cost, @StoreID, @ID, @OrderID, @ItemID, @FullPrice, @PriceSource, " & _
             "@Price, @QuantityOnOrder, @SalesRepID, @Taxable, @DetailID, @Description, " & _
             "@QuantityRTD, @LastUpdated, @Comment, @DiscountReasonCodeID, " & _
             "@ReturnReasonCodeID, @TaxChangeReasonCodeID, " & _
             "@TransactionTime, @IsAddMoney, @VoucherID)"

            ' The caller's connection must already be open; ExecuteNonQuery on a closed connection
            ' throws, and the general Catch wraps that error.
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection)

                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                ' Compared with the overload above, this parameter is the only difference,
                ' matching the extra [ID] column in strSql.
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                cmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                cmd.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmd.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
                cmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                cmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                cmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID

                If Not dtTransactionTime.HasValue Then
                    cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If

                cmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                cmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

                ' After this call, the only effect is the inserted row; the connection's state is
                ' left exactly as the caller set it up.
                cmd.ExecuteNonQuery()

            End Using

        Catch eX As Threading.ThreadAbortException
            'Ignore thread exception
            Throw
        Catch ex As Exception
            ' The caller's connection is left open even on failure, so the caller decides whether
            ' to reuse it or close it.
            Throw New ApplicationException("clsDbOrderEntry.Insert: Error inserting record to table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts inside a transaction that the caller started on scConnection and returns the
    ''' generated key. Commit or rollback is left entirely to the caller, so the row is visible to
    ''' other sessions only after a commit and disappears on rollback.
    ''' </summary>
    Friend Overloads Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal decCost As Decimal, ByVal intStoreID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal decFullPrice As Decimal, ByVal shtPriceSource As Short, ByVal decPrice As Decimal, ByVal dblQuantityOnOrder As Double, ByVal intSalesRepID As Integer, ByVal intTaxable As Integer, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal dblQuantityRTD As Double, ByVal dtLastUpdated As Date, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal dtTransactionTime As System.Nullable(Of Date), ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer) As Integer

        Try

            'Insert record to OrderEntry table
            Dim strSql As String = "INSERT INTO [OrderEntry] " & _
             "([Cost], [StoreID], [OrderID], [ItemID], [FullPrice], [PriceSource], " & _
             "[Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], " & _
             "[Description], [QuantityRTD], [LastUpdated], [Comment], " & _
             "[DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], " & _
             "[TransactionTime], [IsAddMoney], [VoucherID]) " & _
             "VALUES (@Cost, @StoreID, @OrderID, @ItemID, @FullPrice, @PriceSource, " & _
             "@Price, @QuantityOnOrder, @SalesRepID, @Taxable, @DetailID, @Description, " & _
             "@QuantityRTD, @LastUpdated, @Comment, @DiscountReasonCodeID, " & _
             "@ReturnReasonCodeID, @TaxChangeReasonCodeID, " & _
             "@TransactionTime, @IsAddMoney, @VoucherID)"

            Dim intPrimaryKey As Integer

            ' The command must be given stTransaction; SqlClient refuses to run a command on a
            ' connection with a pending local transaction unless that command is enlisted in it.
            Using cmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                ' A timeout here throws, but it does not roll the transaction back; the caller
                ' still has to roll back or commit.
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                cmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                cmd.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmd.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
                cmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                cmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                cmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID

                If Not dtTransactionTime.HasValue Then
                    ' The NULL case works the same way inside a transaction: the column is stored
                    ' as NULL when the Nullable has no value.
                    cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If

                cmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                cmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID

                ' The row is written under the transaction, so a later rollback by the caller also
                ' removes it.
                cmd.ExecuteNonQuery()

            End Using

            'Get the primary key value of the inserted record
            Using cmd As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The identity query is enlisted in the same transaction as well; without that,
                ' SqlClient would refuse to run it on this connection.
                cmd.CommandTimeout = 15
                ' The key is valid only if the caller later commits; after a rollback, the
                ' returned number refers to no row.
                intPrimaryKey = CType(cmd.ExecuteScalar, Integer)
            End Using

            ' The transaction is still open here, and nothing in this method commits it.
            Return intPrimaryKey

        Catch eX As Threading.ThreadAbortException
            'Ignore thread exception
            Throw
        Catch ex As Exception
            ' The transaction is neither rolled back nor disposed on error; the caller must handle
            ' it after catching this exception.
            Throw New ApplicationException("clsDbOrderEntry.Insert: Error inserting record to table ""OrderEntry"": " & ex.Message, ex)
        End Try

    End Function


End Class
