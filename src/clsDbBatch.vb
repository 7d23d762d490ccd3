' Writes one row to the Batch table through three Insert overloads that build the same
' parameterized statement and differ in who owns the connection and in how the new row is
' identified. Two overloads open their own SqlConnection from Settings.RmsConnectionString and
' dispose it before returning. The third runs on a connection the caller has already opened and
' leaves it open. The two overloads that return an Integer leave BatchNumber out of the insert,
' then run SELECT @@Identity on the same connection, so that query must follow the insert on one
' session with nothing else inserting in between. The overload taking intBatchNumber writes that
' column explicitly and returns nothing, and every failure except a thread abort reaches the
' caller as an ApplicationException wrapping the original error.
Partial Friend NotInheritable Class clsDbBatch

#Region "  Methods       "

    '---------------------------------------------------------------------
    '   Insert a new record into the Batch table, generating
    '   the BatchID automatically, and returning the result.
    '---------------------------------------------------------------------
    Friend Shared Overloads Function Insert(ByVal decCustomerDepositMade As Decimal, ByVal decCustomerDepositRedeemed As Decimal, ByVal dtLastUpdated As Date, ByVal intStoreID As Integer, ByVal shtStatus As Short, ByVal intRegisterID As Integer, ByVal dtOpeningTime As Date?, ByVal dtClosingTime As Date?, ByVal decOpeningTotal As Decimal, ByVal decClosingTotal As Decimal, ByVal decSales As Decimal, ByVal decReturns As Decimal, ByVal decTax As Decimal, ByVal decSalesPlusTax As Decimal, ByVal decCommission As Decimal, ByVal decPaidOut As Decimal, ByVal decDropped As Decimal, ByVal decPaidOnAccount As Decimal, ByVal decPaidToAccount As Decimal, ByVal intCustomerCount As Integer, ByVal intNoSalesCount As Integer, ByVal intAbortedTransCount As Integer, ByVal decTotalTendered As Decimal, ByVal decTotalChange As Decimal, ByVal decDiscounts As Decimal, ByVal decCostOfGoods As Decimal, ByVal decLayawayPaid As Decimal, ByVal decLayawayClosed As Decimal, ByVal decShipping As Decimal, ByVal decTenderRoundingError As Decimal, ByVal decDebitSurcharge As Decimal, ByVal decCashBackSurcharge As Decimal, ByVal decVouchers As Decimal) As Integer

        ' Holds the identity read back after the insert. It keeps its default of 0 only until
        ' ExecuteScalar succeeds, and any failure throws before the Return, so a failed insert
        ' never hands the caller that 0.
        Dim intBatchID As Integer

        ' The column list and the VALUES list must stay in step, and each @name also needs its own
        ' Parameters.Add below, because SqlClient binds parameters by name, not by the order they
        ' are added. BatchNumber is absent, so the row gets whatever the table supplies for that
        ' column. Adding a column means editing both lists and adding its parameter.
        Const ksSqlInsert As String = "INSERT INTO [Batch] " & _
          "([CustomerDepositMade], [CustomerDepositRedeemed], " & _
          "[LastUpdated], [StoreID], [Status], [RegisterID], " & _
          "[OpeningTime], [ClosingTime], [OpeningTotal], " & _
          "[ClosingTotal], [Sales], [Returns], [Tax], " & _
          "[SalesPlusTax], [Commission], [PaidOut], [Dropped], " & _
          "[PaidOnAccount], [PaidToAccount], [CustomerCount], " & _
          "[NoSalesCount], [AbortedTransCount], [TotalTendered], " & _
          "[TotalChange], [Discounts], [CostOfGoods], " & _
          "[LayawayPaid], [LayawayClosed], [Shipping], [TenderRoundingError], " & _
          "[DebitSurcharge], [CashBackSurcharge], [Vouchers]) " & _
          "VALUES (@CustomerDepositMade, @CustomerDepositRedeemed, " & _
          "@LastUpdated, @StoreID, @Status, @RegisterID, " & _
          "@OpeningTime, @ClosingTime, @OpeningTotal, " & _
          "@ClosingTotal, @Sales, @Returns, @Tax, " & _
          "@SalesPlusTax, @Commission, @PaidOut, @Dropped, " & _
          "@PaidOnAccount, @PaidToAccount, @CustomerCount, " & _
          "@NoSalesCount, @AbortedTransCount, @TotalTendered, " & _
          "@TotalChange, @Discounts, @CostOfGoods, " & _
          "@LayawayPaid, @LayawayClosed, @Shipping, @TenderRoundingError, " & _
          "@DebitSurcharge, @CashBackSurcharge, @Vouchers)"

        ' Failures from opening the connection, running the insert or converting the identity are
        ' all caught below, so callers see a single exception type from this method.
        Try

            ' The connection is created and owned here, so this overload cannot share a caller's
            ' connection or transaction. The Using disposes it even when an exception skips the
            ' explicit Close.
            Using cnConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()

                Using cmdCommand As New SqlClient.SqlCommand(ksSqlInsert, cnConnection)
                    ' Fifteen seconds replaces SqlCommand's default of thirty. An insert that runs
                    ' longer raises a timeout, which is wrapped like any other failure.
                    cmdCommand.CommandTimeout = 15

                    '   Add the parameters for the InsertCommand.
                    cmdCommand.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = _
                      decCustomerDepositMade
                    ' Every monetary argument is sent as SqlDbType.Money, which holds four decimal
                    ' places within a fixed range. A Decimal outside that range fails when the
                    ' command executes and is reported through the catch below.
                    cmdCommand.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = _
                      decCustomerDepositRedeemed
                    ' LastUpdated is a non-nullable Date, so it is always written and has no NULL
                    ' path, unlike the two optional times below.
                    cmdCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = _
                      dtLastUpdated
                    cmdCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = _
                      intStoreID
                    ' Status goes out as smallint to match the Short argument.
                    cmdCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = _
                      shtStatus
                    cmdCommand.Parameters.Add("@RegisterID", SqlDbType.Int).Value = _
                      intRegisterID
                    ' A Date? with no value is replaced by DBNull.Value so that the column is
                    ' stored as NULL. A parameter whose Value is null is not sent at all, and the
                    ' statement would then fail for the missing @OpeningTime. For example,
                    ' dtOpeningTime = Nothing writes NULL, and a set date writes that date.
                    If Not dtOpeningTime.HasValue Then
                        cmdCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = _
                          DBNull.Value
                    Else
                        cmdCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = _
                          dtOpeningTime
                    End If
                    ' The closing time is tested on its own, independent of the opening time, so
                    ' all four combinations of present and missing dates can be written.
                    If Not dtClosingTime.HasValue Then
                        cmdCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = _
                          DBNull.Value
                    Else
                        cmdCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = _
                          dtClosingTime
                    End If
                    cmdCommand.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = _
                      decOpeningTotal
                    cmdCommand.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = _
                      decClosingTotal
                    cmdCommand.Parameters.Add("@Sales", SqlDbType.Money).Value = _
                      decSales
                    cmdCommand.Parameters.Add("@Returns", SqlDbType.Money).Value = _
                      decReturns
                    cmdCommand.Parameters.Add("@Tax", SqlDbType.Money).Value = _
                      decTax
                    cmdCommand.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = _
                      decSalesPlusTax
                    cmdCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = _
                      decCommission
                    cmdCommand.Parameters.Add("@PaidOut", SqlDbType.Money).Value = _
                      decPaidOut
                    cmdCommand.Parameters.Add("@Dropped", SqlDbType.Money).Value = _
                      decDropped
                    cmdCommand.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = _
                      decPaidOnAccount
                    cmdCommand.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = _
                      decPaidToAccount
                    ' The three counts are sent as int. Nothing here checks their sign or size
                    ' beyond what Integer already allows.
                    cmdCommand.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = _
                      intCustomerCount
                    cmdCommand.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = _
                      intNoSalesCount
                    cmdCommand.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = _
                      intAbortedTransCount
                    cmdCommand.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = _
                      decTotalTendered
                    cmdCommand.Parameters.Add("@TotalChange", SqlDbType.Money).Value = _
                      decTotalChange
                    cmdCommand.Parameters.Add("@Discounts", SqlDbType.Money).Value = _
                      decDiscounts
                    cmdCommand.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = _
                      decCostOfGoods
                    cmdCommand.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = _
                      decLayawayPaid
                    cmdCommand.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = _
                          decLayawayClosed
                    cmdCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = _
                      decShipping
                    cmdCommand.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = _
                      decTenderRoundingError
                    cmdCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = _
                      decDebitSurcharge
                    cmdCommand.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = _
                      decCashBackSurcharge
                    cmdCommand.Parameters.Add("@Vouchers", SqlDbType.Money).Value = _
                      decVouchers

                    ' The affected-row count is ignored. Success is judged only by the absence of
                    ' an exception.
                    cmdCommand.ExecuteNonQuery()
                End Using

                'now we need to get the identity for the batch record created
                Using cmdCommand As New SqlClient.SqlCommand("SELECT @@Identity", cnConnection)
                    ' The identity read gets the same fifteen-second limit as the insert.
                    cmdCommand.CommandTimeout = 15
                    ' @@Identity reports the last identity value generated in this connection's
                    ' session, so it has to run on cnConnection straight after the insert. SQL
                    ' Server returns it as numeric, and CType narrows it to Integer. For example,
                    ' a new row numbered 57 comes back as 57. If no identity was produced, the
                    ' scalar is DBNull, the conversion throws, and the catch wraps that error.
                    intBatchID = CType(cmdCommand.ExecuteScalar(), Integer)
                End Using

                ' Closing here ends the session before the Using disposes the connection. When an
                ' exception occurs earlier, this Close is skipped and Dispose alone releases the
                ' connection.
                cnConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' A thread abort is caught ahead of the general handler and rethrown as it is, so it
            ' is never turned into an ApplicationException.
            Throw
        Catch ex As Exception
            ' The wrapper keeps the original exception as InnerException and copies its message
            ' into its own, so the SQL error text stays visible at the top level.
            Throw New ApplicationException("clsDbBatch.Insert: Error inserting " & _
              "record to table ""Batch"": " & ex.Message, ex)
        End Try

        ' Reached only when both the insert and the identity read succeeded.
        Return intBatchID

    End Function


    '---------------------------------------------------------------------
    '   Insert a new record into the Batch table, using the specified
    '   primary key values, without returning anything.
    '---------------------------------------------------------------------
    Friend Shared Overloads Sub Insert(ByVal decCustomerDepositMade As Decimal, ByVal decCustomerDepositRedeemed As Decimal, ByVal dtLastUpdated As Date, ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal shtStatus As Short, ByVal intRegisterID As Integer, ByVal dtOpeningTime As Date?, ByVal dtClosingTime As Date?, ByVal decOpeningTotal As Decimal, ByVal decClosingTotal As Decimal, ByVal decSales As Decimal, ByVal decReturns As Decimal, ByVal decTax As Decimal, ByVal decSalesPlusTax As Decimal, ByVal decCommission As Decimal, ByVal decPaidOut As Decimal, ByVal decDropped As Decimal, ByVal decPaidOnAccount As Decimal, ByVal decPaidToAccount As Decimal, ByVal intCustomerCount As Integer, ByVal intNoSalesCount As Integer, ByVal intAbortedTransCount As Integer, ByVal decTotalTendered As Decimal, ByVal decTotalChange As Decimal, ByVal decDiscounts As Decimal, ByVal decCostOfGoods As Decimal, ByVal decLayawayPaid As Decimal, ByVal decLayawayClosed As Decimal, ByVal decShipping As Decimal, ByVal decTenderRoundingError As Decimal, ByVal decDebitSurcharge As Decimal, ByVal decCashBackSurcharge As Decimal, ByVal decVouchers As Decimal)

        ' This is the first overload's statement plus [BatchNumber] and @BatchNumber, placed after
        ' StoreID in both lists. The value comes from the caller instead of being left to the
        ' table.
        Const ksSqlInsert As String = "INSERT INTO [Batch] " & _
          "([CustomerDepositMade], [CustomerDepositRedeemed], " & _
          "[LastUpdated], [StoreID], [BatchNumber], [Status], " & _
          "[RegisterID], [OpeningTime], [ClosingTime], " & _
          "[OpeningTotal], [ClosingTotal], [Sales], [Returns], " & _
          "[Tax], [SalesPlusTax], [Commission], [PaidOut], " & _
          "[Dropped], [PaidOnAccount], [PaidToAccount], " & _
          "[CustomerCount], [NoSalesCount], [AbortedTransCount], " & _
          "[TotalTendered], [TotalChange], [Discounts], " & _
          "[CostOfGoods], [LayawayPaid], [LayawayClosed], " & _
          "[Shipping], [TenderRoundingError], [DebitSurcharge], " & _
          "[CashBackSurcharge], [Vouchers]) " & _
          "VALUES (@CustomerDepositMade, @CustomerDepositRedeemed, " & _
          "@LastUpdated, @StoreID, @BatchNumber, @Status, " & _
          "@RegisterID, @OpeningTime, @ClosingTime, " & _
          "@OpeningTotal, @ClosingTotal, @Sales, @Returns, " & _
          "@Tax, @SalesPlusTax, @Commission, @PaidOut, " & _
          "@Dropped, @PaidOnAccount, @PaidToAccount, " & _
          "@CustomerCount, @NoSalesCount, @AbortedTransCount, " & _
          "@TotalTendered, @TotalChange, @Discounts, " & _
          "@CostOfGoods, @LayawayPaid, @LayawayClosed, " & _
          "@Shipping, @TenderRoundingError, @DebitSurcharge, " & _
          "@CashBackSurcharge, @Vouchers)"

        ' Error handling matches the first overload: a thread abort passes through unchanged, and
        ' any other failure becomes an ApplicationException.
        Try

            ' This overload also owns its connection. Because it reads nothing back afterward, the
            ' connection serves only the single insert.
            Using cnConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()

                Using cmdCommand As New SqlClient.SqlCommand(ksSqlInsert, cnConnection)
                    cmdCommand.CommandTimeout = 15

                    '   Add the parameters for the InsertCommand.
                    cmdCommand.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = _
                      decCustomerDepositMade
                    cmdCommand.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = _
                      decCustomerDepositRedeemed
                    cmdCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = _
                      dtLastUpdated
                    cmdCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = _
                      intStoreID
                    ' intBatchNumber is written exactly as passed and is not compared with
                    ' existing rows here. Any constraint the database has on the column decides
                    ' whether a repeated number is accepted, and a rejection surfaces as the
                    ' wrapped exception.
                    cmdCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = _
                      intBatchNumber
                    cmdCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = _
                      shtStatus
                    cmdCommand.Parameters.Add("@RegisterID", SqlDbType.Int).Value = _
                      intRegisterID
                    ' A missing date becomes NULL here too, by the same HasValue test the other
                    ' overloads use.
                    If Not dtOpeningTime.HasValue Then
                        cmdCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = _
                          DBNull.Value
                    Else
                        cmdCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = _
                          dtOpeningTime
                    End If
                    If Not dtClosingTime.HasValue Then
                        cmdCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = _
                          DBNull.Value
                    Else
                        cmdCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = _
                          dtClosingTime
                    End If
                    cmdCommand.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = _
                      decOpeningTotal
                    cmdCommand.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = _
                      decClosingTotal
                    cmdCommand.Parameters.Add("@Sales", SqlDbType.Money).Value = _
                      decSales
                    cmdCommand.Parameters.Add("@Returns", SqlDbType.Money).Value = _
                      decReturns
                    cmdCommand.Parameters.Add("@Tax", SqlDbType.Money).Value = _
                      decTax
                    cmdCommand.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = _
                      decSalesPlusTax
                    cmdCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = _
                      decCommission
                    cmdCommand.Parameters.Add("@PaidOut", SqlDbType.Money).Value = _
                      decPaidOut
                    cmdCommand.Parameters.Add("@Dropped", SqlDbType.Money).Value = _
                      decDropped
                    cmdCommand.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = _
                      decPaidOnAccount
                    cmdCommand.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = _
                      decPaidToAccount
                    cmdCommand.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = _
                      intCustomerCount
                    cmdCommand.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = _
                      intNoSalesCount
                    cmdCommand.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = _
                      intAbortedTransCount
                    cmdCommand.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = _
                      decTotalTendered
                    cmdCommand.Parameters.Add("@TotalChange", SqlDbType.Money).Value = _
                      decTotalChange
                    cmdCommand.Parameters.Add("@Discounts", SqlDbType.Money).Value = _
                      decDiscounts
                    cmdCommand.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = _
                      decCostOfGoods
                    cmdCommand.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = _
                      decLayawayPaid
                    cmdCommand.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = _
                      decLayawayClosed
                    cmdCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = _
                      decShipping
                    cmdCommand.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = _
                      decTenderRoundingError
                    cmdCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = _
                      decDebitSurcharge
                    cmdCommand.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = _
                      decCashBackSurcharge
                    cmdCommand.Parameters.Add("@Vouchers", SqlDbType.Money).Value = _
                      decVouchers
                    ' Nothing is read back after this insert. The caller gets no key from this
                    ' Sub, only an exception if the insert fails.
                    cmdCommand.ExecuteNonQuery()
                End Using

                ' Closed explicitly as in the first overload. Dispose at End Using covers the
                ' error path.
                cnConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message text is the same in all three overloads, so it does not show which
            ' overload failed. The InnerException and the stack trace do.
            Throw New ApplicationException("clsDbBatch.Insert: Error inserting " & _
              "record to table ""Batch"": " & ex.Message, ex)
        End Try

    End Sub


    '---------------------------------------------------------------------
    '   Insert a new auto-generated record to the Batch table.
    '---------------------------------------------------------------------
    Friend Shared Overloads Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal decCustomerDepositMade As Decimal, ByVal decCustomerDepositRedeemed As Decimal, ByVal dtLastUpdated As Date, ByVal intStoreID As Integer, ByVal shtStatus As Short, ByVal intRegisterID As Integer, ByVal dtOpeningTime As Date?, ByVal dtClosingTime As Date?, ByVal decOpeningTotal As Decimal, ByVal decClosingTotal As Decimal, ByVal decSales As Decimal, ByVal decReturns As Decimal, ByVal decTax As Decimal, ByVal decSalesPlusTax As Decimal, ByVal decCommission As Decimal, ByVal decPaidOut As Decimal, ByVal decDropped As Decimal, ByVal decPaidOnAccount As Decimal, ByVal decPaidToAccount As Decimal, ByVal intCustomerCount As Integer, ByVal intNoSalesCount As Integer, ByVal intAbortedTransCount As Integer, ByVal decTotalTendered As Decimal, ByVal decTotalChange As Decimal, ByVal decDiscounts As Decimal, ByVal decCostOfGoods As Decimal, ByVal decLayawayPaid As Decimal, ByVal decLayawayClosed As Decimal, ByVal decShipping As Decimal, ByVal decTenderRoundingError As Decimal, ByVal decDebitSurcharge As Decimal, ByVal decCashBackSurcharge As Decimal, ByVal decVouchers As Decimal) As Integer

        ' Same role and same default as the identity holder in the first overload, filled only
        ' after both commands succeed on the caller's connection.
        Dim intBatchID As Integer

        ' Identical to the first overload's statement, still without BatchNumber. The only
        ' difference lies in which connection runs it.
        Const ksSqlInsert As String = "INSERT INTO [Batch] " & _
          "([CustomerDepositMade], [CustomerDepositRedeemed], " & _
          "[LastUpdated], [StoreID], [Status], [RegisterID], " & _
          "[OpeningTime], [ClosingTime], [OpeningTotal], " & _
          "[ClosingTotal], [Sales], [Returns], [Tax], " & _
          "[SalesPlusTax], [Commission], [PaidOut], [Dropped], " & _
          "[PaidOnAccount], [PaidToAccount], [CustomerCount], " & _
          "[NoSalesCount], [AbortedTransCount], [TotalTendered], " & _
          "[TotalChange], [Discounts], [CostOfGoods], " & _
          "[LayawayPaid], [LayawayClosed], [Shipping], [TenderRoundingError], " & _
          "[DebitSurcharge], [CashBackSurcharge], [Vouchers]) " & _
          "VALUES (@CustomerDepositMade, @CustomerDepositRedeemed, " & _
          "@LastUpdated, @StoreID, @Status, @RegisterID, " & _
          "@OpeningTime, @ClosingTime, @OpeningTotal, " & _
          "@ClosingTotal, @Sales, @Returns, @Tax, " & _
          "@SalesPlusTax, @Commission, @PaidOut, @Dropped, " & _
          "@PaidOnAccount, @PaidToAccount, @CustomerCount, " & _
          "@NoSalesCount, @AbortedTransCount, @TotalTendered, " & _
          "@TotalChange, @Discounts, @CostOfGoods, " & _
          "@LayawayPaid, @LayawayClosed, @Shipping, @TenderRoundingError, " & _
          "@DebitSurcharge, @CashBackSurcharge, @Vouchers)"

        ' Only the commands are created inside this Try. The connection belongs to the caller and
        ' is never opened, closed or disposed here.
        Try

            ' scConnection must already be open, because SqlCommand execution needs an open
            ' connection and nothing here opens it. No Transaction is assigned to the command, so
            ' the connection must not be inside a pending local SqlTransaction, which SqlClient
            ' refuses for a command without one.
            Using cmdCommand As New SqlClient.SqlCommand(ksSqlInsert, scConnection)
                cmdCommand.CommandTimeout = 15

                '   Add the parameters for the InsertCommand.
                cmdCommand.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = _
                  decCustomerDepositMade
                cmdCommand.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = _
                  decCustomerDepositRedeemed
                cmdCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = _
                  dtLastUpdated
                cmdCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = _
                  intStoreID
                cmdCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = _
                  shtStatus
                cmdCommand.Parameters.Add("@RegisterID", SqlDbType.Int).Value = _
                  intRegisterID
                If Not dtOpeningTime.HasValue Then
                    cmdCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = _
                      DBNull.Value
                Else
                    cmdCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = _
                      dtOpeningTime
                End If
                If Not dtClosingTime.HasValue Then
                    cmdCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = _
                      DBNull.Value
                Else
                    cmdCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = _
                      dtClosingTime
                End If
                cmdCommand.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = _
                  decOpeningTotal
                cmdCommand.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = _
                  decClosingTotal
                cmdCommand.Parameters.Add("@Sales", SqlDbType.Money).Value = _
                  decSales
                cmdCommand.Parameters.Add("@Returns", SqlDbType.Money).Value = _
                  decReturns
                cmdCommand.Parameters.Add("@Tax", SqlDbType.Money).Value = _
                  decTax
                cmdCommand.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = _
                  decSalesPlusTax
                cmdCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = _
                  decCommission
                cmdCommand.Parameters.Add("@PaidOut", SqlDbType.Money).Value = _
                  decPaidOut
                cmdCommand.Parameters.Add("@Dropped", SqlDbType.Money).Value = _
                  decDropped
                cmdCommand.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = _
                  decPaidOnAccount
                cmdCommand.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = _
                  decPaidToAccount
                cmdCommand.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = _
                  intCustomerCount
                cmdCommand.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = _
                  intNoSalesCount
                cmdCommand.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = _
                  intAbortedTransCount
                cmdCommand.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = _
                  decTotalTendered
                cmdCommand.Parameters.Add("@TotalChange", SqlDbType.Money).Value = _
                  decTotalChange
                cmdCommand.Parameters.Add("@Discounts", SqlDbType.Money).Value = _
                  decDiscounts
                cmdCommand.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = _
                  decCostOfGoods
                cmdCommand.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = _
                      decLayawayPaid
                cmdCommand.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = _
                  decLayawayClosed
                cmdCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = _
                  decShipping
                cmdCommand.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = _
                  decTenderRoundingError
                cmdCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = _
                  decDebitSurcharge
                cmdCommand.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = _
                  decCashBackSurcharge
                cmdCommand.Parameters.Add("@Vouchers", SqlDbType.Money).Value = _
                  decVouchers
                ' The insert and the identity read below share scConnection's session, which is
                ' what lets @@Identity pick up this row.
                cmdCommand.ExecuteNonQuery()
            End Using

            'now we need to get the identity for the batch record created
            Using cmdCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                cmdCommand.CommandTimeout = 15
                ' Same conversion as the first overload: the numeric @@Identity value is narrowed
                ' to Integer, and a DBNull result throws into the catch below. Earlier inserts the
                ' caller made on scConnection do not matter, because this read comes right after
                ' this method's own insert.
                intBatchID = CType(cmdCommand.ExecuteScalar(), Integer)
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' A failure here does not close scConnection. The caller still owns it and remains
            ' responsible for closing it.
            Throw New ApplicationException("clsDbBatch.Insert: Error inserting " & _
              "record to table ""Batch"": " & ex.Message, ex)
        End Try

        ' Returns the identity of the row just inserted on the caller's connection.
        Return intBatchID

    End Function


#End Region

End Class
