' Writes rows of the Batch table in SQL Server through parameterized ADO.NET commands: three
' Insert overloads add a row, and Update rewrites the row or rows with a given BatchNumber. The
' Insert overloads run on a connection the caller supplies and has already opened, some of them
' inside the caller's transaction. They never open, close, commit or roll back anything
' themselves. Update instead opens and disposes its own connection from
' Settings.RmsConnectionString, so it cannot take part in a caller's transaction. Every method
' gives each parameter an explicit SqlDbType, sends SQL NULL for a Nothing date, uses a 15-second
' command timeout, passes ThreadAbortException through unchanged, and wraps any other failure in
' an ApplicationException that keeps the original as InnerException.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbBatch

#Region " Public Shared Methods "

   ''' <summary>
   ''' Inserts one Batch row with a BatchNumber the caller chooses, with no transaction.
   ''' scConnection must already be open. The command is given no transaction, so if a local
   ''' transaction is pending on that connection, SqlClient refuses to run it and the error comes
   ''' back wrapped. The row is committed on its own as soon as the statement succeeds. Nothing is
   ''' returned.
   ''' </summary>
   Friend Overloads Shared Sub Insert(scConnection As SqlConnection, decCustomerDepositMade As Decimal, decCustomerDepositRedeemed As Decimal, dtLastUpdated As Date, intStoreID As Integer, intBatchNumber As Integer, shtStatus As Short, intRegisterID As Integer, dtOpeningTime As Date?, dtClosingTime As Date?, decOpeningTotal As Decimal, decClosingTotal As Decimal, decSales As Decimal, decReturns As Decimal, decTax As Decimal, decSalesPlusTax As Decimal, decCommission As Decimal, decPaidOut As Decimal, decDropped As Decimal, decPaidOnAccount As Decimal, decPaidToAccount As Decimal, intCustomerCount As Integer, intNoSalesCount As Integer, intAbortedTransCount As Integer, decTotalTendered As Decimal, decTotalChange As Decimal, decDiscounts As Decimal, decCostOfGoods As Decimal, decLayawayPaid As Decimal, decLayawayClosed As Decimal, decShipping As Decimal, decTenderRoundingError As Decimal, decDebitSurcharge As Decimal, decCashBackSurcharge As Decimal, decVouchers As Decimal)

      ' The column list and the VALUES list are positional: the Nth column receives the Nth
      ' placeholder. Adding, removing or reordering a column means editing both lists and the
      ' matching Parameters.Add line. Otherwise values land in the wrong columns, or the command
      ' fails on a placeholder that has no parameter.
      Const strSql As String = "INSERT INTO [Batch] ([CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers]) VALUES (@CustomerDepositMade, @CustomerDepositRedeemed, @LastUpdated, @StoreID, @BatchNumber, @Status, @RegisterID, @OpeningTime, @ClosingTime, @OpeningTotal, @ClosingTotal, @Sales, @Returns, @Tax, @SalesPlusTax, @Commission, @PaidOut, @Dropped, @PaidOnAccount, @PaidToAccount, @CustomerCount, @NoSalesCount, @AbortedTransCount, @TotalTendered, @TotalChange, @Discounts, @CostOfGoods, @LayawayPaid, @LayawayClosed, @Shipping, @TenderRoundingError, @DebitSurcharge, @CashBackSurcharge, @Vouchers)"

      ' The Try covers both building and running the command. A closed connection, a value the
      ' server cannot convert and a server error all come out through the same wrapping catch
      ' below.
      Try
         ' Using disposes the command even when ExecuteNonQuery throws; the connection belongs to
         ' the caller and is left open.
         Using cmdInsert As New SqlCommand(strSql, scConnection)
            With cmdInsert
               ' After fifteen seconds SqlClient cancels the command and raises a timeout, which
               ' is wrapped like any other error.
               .CommandTimeout = 15
               ' SQL money has a narrower range than Decimal, so an amount outside it fails when
               ' the command executes, not when the parameter is set.
               .Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = decCustomerDepositMade
               .Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = decCustomerDepositRedeemed
               ' SQL datetime begins far later than the .NET Date minimum, so an unset Date
               ' (Date.MinValue) makes the command fail instead of storing a value.
               .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
               .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
               .Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
               ' A Short fits SmallInt exactly, so no Status value can overflow here.
               .Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
               .Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
               ' A nullable Date with no value has to be sent as DBNull.Value, which SqlClient
               ' turns into SQL NULL. For example, dtOpeningTime = Nothing stores NULL in
               ' OpeningTime, while a Date? holding a value is boxed as a plain Date.
               If dtOpeningTime Is Nothing Then
                  .Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = DBNull.Value
               Else
                  .Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = dtOpeningTime
               End If
               ' Same rule as OpeningTime. The two are handled independently, so a row may get an
               ' opening time and a NULL closing time.
               If dtClosingTime Is Nothing Then
                  .Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = DBNull.Value
               Else
                  .Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
               End If
               .Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = decOpeningTotal
               .Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = decClosingTotal
               .Parameters.Add("@Sales", SqlDbType.Money).Value = decSales
               .Parameters.Add("@Returns", SqlDbType.Money).Value = decReturns
               .Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
               .Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = decSalesPlusTax
               .Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
               .Parameters.Add("@PaidOut", SqlDbType.Money).Value = decPaidOut
               .Parameters.Add("@Dropped", SqlDbType.Money).Value = decDropped
               .Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = decPaidOnAccount
               .Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = decPaidToAccount
               ' Counts go out as Int, matching the Integer arguments, so no narrowing happens
               ' here.
               .Parameters.Add("@CustomerCount", SqlDbType.Int).Value = intCustomerCount
               .Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = intNoSalesCount
               .Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = intAbortedTransCount
               .Parameters.Add("@TotalTendered", SqlDbType.Money).Value = decTotalTendered
               .Parameters.Add("@TotalChange", SqlDbType.Money).Value = decTotalChange
               .Parameters.Add("@Discounts", SqlDbType.Money).Value = decDiscounts
               .Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = decCostOfGoods
               .Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = decLayawayPaid
               .Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = decLayawayClosed
               .Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
               .Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = decTenderRoundingError
               .Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
               .Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
               .Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
               ' The affected-row count is discarded; any constraint the table enforces is checked
               ' here and a violation throws.
               .ExecuteNonQuery()
            End With
         End Using
      Catch ex As System.Threading.ThreadAbortException
         ' ThreadAbortException is rethrown with a bare Throw, so it keeps its stack trace and is
         ' not hidden inside an ApplicationException. The runtime re-raises it at the end of the
         ' catch in any case.
         Throw
      Catch ex As Exception
         ' Every other exception becomes an ApplicationException whose message names the method
         ' and table and appends the original message, with the original kept as InnerException.
         ' All three overloads use the same text, so the message alone does not show which
         ' overload failed.
         Throw New ApplicationException("clsDbBatch.Insert: Error inserting record to table ""Batch"": " & ex.Message, ex)
      End Try

   End Sub

   Friend Overloads Shared Function Insert(scConnection As SqlConnection, stTransaction As SqlTransaction, decCustomerDepositMade As Decimal, decCustomerDepositRedeemed As Decimal, dtLastUpdated As Date, intStoreID As Integer, shtStatus As Short, intRegisterID As Integer, dtOpeningTime As Date?, dtClosingTime As Date?, decOpeningTotal As Decimal, decClosingTotal As Decimal, decSales As Decimal, decReturns As Decimal, decTax As Decimal, decSalesPlusTax As Decimal, decCommission As Decimal, decPaidOut As Decimal, decDropped As Decimal, decPaidOnAccount As Decimal, decPaidToAccount As Decimal, intCustomerCount As Integer, intNoSalesCount As Integer, intAbortedTransCount As Integer, decTotalTendered As Decimal, decTotalChange As Decimal, decDiscounts As Decimal, decCostOfGoods As Decimal, decLayawayPaid As Decimal, decLayawayClosed As Decimal, decShipping As Decimal, decTenderRoundingError As Decimal, decDebitSurcharge As Decimal, decCashBackSurcharge As Decimal, decVouchers As Decimal) As Integer

      ' These are the same columns as the other overloads minus BatchNumber, so that column gets
      ' whatever the table itself supplies.
      Const strSql As String = "INSERT INTO [Batch] ([CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers]) VALUES (@CustomerDepositMade, @CustomerDepositRedeemed, @LastUpdated, @StoreID, @Status, @RegisterID, @OpeningTime, @ClosingTime, @OpeningTotal, @ClosingTotal, @Sales, @Returns, @Tax, @SalesPlusTax, @Commission, @PaidOut, @Dropped, @PaidOnAccount, @PaidToAccount, @CustomerCount, @NoSalesCount, @AbortedTransCount, @TotalTendered, @TotalChange, @Discounts, @CostOfGoods, @LayawayPaid, @LayawayClosed, @Shipping, @TenderRoundingError, @DebitSurcharge, @CashBackSurcharge, @Vouchers)"
      ' @@Identity reports the last identity value generated in this session, in any table or
      ' scope. That is why it runs right after the insert, on the same connection, with nothing in
      ' between.
      Const strSqlId As String = "SELECT @@Identity"

      Try
         ' stTransaction has to belong to scConnection; SqlClient rejects a command whose
         ' transaction comes from a different connection.
         Using cmdInsert As New SqlCommand(strSql, scConnection, stTransaction)
            With cmdInsert
               .CommandTimeout = 15
               .Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = decCustomerDepositMade
               .Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = decCustomerDepositRedeemed
               .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
               .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
               .Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
               .Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
               If dtOpeningTime Is Nothing Then
                  .Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = DBNull.Value
               Else
                  .Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = dtOpeningTime
               End If
               If dtClosingTime Is Nothing Then
                  .Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = DBNull.Value
               Else
                  .Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
               End If
               .Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = decOpeningTotal
               .Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = decClosingTotal
               .Parameters.Add("@Sales", SqlDbType.Money).Value = decSales
               .Parameters.Add("@Returns", SqlDbType.Money).Value = decReturns
               .Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
               .Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = decSalesPlusTax
               .Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
               .Parameters.Add("@PaidOut", SqlDbType.Money).Value = decPaidOut
               .Parameters.Add("@Dropped", SqlDbType.Money).Value = decDropped
               .Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = decPaidOnAccount
               .Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = decPaidToAccount
               .Parameters.Add("@CustomerCount", SqlDbType.Int).Value = intCustomerCount
               .Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = intNoSalesCount
               .Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = intAbortedTransCount
               .Parameters.Add("@TotalTendered", SqlDbType.Money).Value = decTotalTendered
               .Parameters.Add("@TotalChange", SqlDbType.Money).Value = decTotalChange
               .Parameters.Add("@Discounts", SqlDbType.Money).Value = decDiscounts
               .Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = decCostOfGoods
               .Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = decLayawayPaid
               .Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = decLayawayClosed
               .Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
               .Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = decTenderRoundingError
               .Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
               .Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
               .Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
               ' This must run before the SELECT below, so the identity value exists when it is
               ' read.
               .ExecuteNonQuery()
            End With
         End Using

         ' This read sits inside the same Try, so a failure here is reported with the insert error
         ' text, while the inserted row stays pending in the caller's transaction.
         Using cmdSelectId As New SqlCommand(strSqlId, scConnection, stTransaction)
            cmdSelectId.CommandTimeout = 15
            ' SELECT @@Identity yields a numeric value that arrives as a Decimal, and CInt
            ' converts it; for example, 42D becomes 42. If no identity was generated, the result
            ' is DBNull and CInt throws. A value above Integer.MaxValue overflows. Both cases end
            ' up wrapped as ApplicationException.
            Return CInt(cmdSelectId.ExecuteScalar)
         End Using
      Catch ex As System.Threading.ThreadAbortException
         ' Passed through unchanged for the same reason as in the first overload.
         Throw
      Catch ex As Exception
         ' Also covers a failed identity read, not only a failed insert.
         Throw New ApplicationException("clsDbBatch.Insert: Error inserting record to table ""Batch"": " & ex.Message, ex)
      End Try

   End Function

   ''' <summary>
   ''' The transactional counterpart of the first overload: the caller supplies BatchNumber and the
   ''' transaction, and nothing is returned. Its parameter list differs from the identity-returning
   ''' overload only by intBatchNumber after intStoreID. The argument count therefore decides which
   ''' of the two a call reaches.
   ''' </summary>
   Friend Overloads Shared Sub Insert(scConnection As SqlConnection, stTransaction As SqlTransaction, decCustomerDepositMade As Decimal, decCustomerDepositRedeemed As Decimal, dtLastUpdated As Date, intStoreID As Integer, intBatchNumber As Integer, shtStatus As Short, intRegisterID As Integer, dtOpeningTime As Date?, dtClosingTime As Date?, decOpeningTotal As Decimal, decClosingTotal As Decimal, decSales As Decimal, decReturns As Decimal, decTax As Decimal, decSalesPlusTax As Decimal, decCommission As Decimal, decPaidOut As Decimal, decDropped As Decimal, decPaidOnAccount As Decimal, decPaidToAccount As Decimal, intCustomerCount As Integer, intNoSalesCount As Integer, intAbortedTransCount As Integer, decTotalTendered As Decimal, decTotalChange As Decimal, decDiscounts As Decimal, decCostOfGoods As Decimal, decLayawayPaid As Decimal, decLayawayClosed As Decimal, decShipping As Decimal, decTenderRoundingError As Decimal, decDebitSurcharge As Decimal, decCashBackSurcharge As Decimal, decVouchers As Decimal)

      ' This is identical to the statement in the first overload, so a change to the Batch columns
      ' has to be made in all three insert statements and in the update.
      Const strSql As String = "INSERT INTO [Batch] ([CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers]) VALUES (@CustomerDepositMade, @CustomerDepositRedeemed, @LastUpdated, @StoreID, @BatchNumber, @Status, @RegisterID, @OpeningTime, @ClosingTime, @OpeningTotal, @ClosingTotal, @Sales, @Returns, @Tax, @SalesPlusTax, @Commission, @PaidOut, @Dropped, @PaidOnAccount, @PaidToAccount, @CustomerCount, @NoSalesCount, @AbortedTransCount, @TotalTendered, @TotalChange, @Discounts, @CostOfGoods, @LayawayPaid, @LayawayClosed, @Shipping, @TenderRoundingError, @DebitSurcharge, @CashBackSurcharge, @Vouchers)"

      Try
         ' Enlisting in stTransaction means the row becomes permanent only when the caller
         ' commits, and a rollback by the caller removes it.
         Using cmdInsert As New SqlCommand(strSql, scConnection, stTransaction)
            With cmdInsert
               .CommandTimeout = 15
               .Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = decCustomerDepositMade
               .Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = decCustomerDepositRedeemed
               .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
               .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
               .Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
               .Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
               .Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
               If dtOpeningTime Is Nothing Then
                  .Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = DBNull.Value
               Else
                  .Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = dtOpeningTime
               End If
               If dtClosingTime Is Nothing Then
                  .Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = DBNull.Value
               Else
                  .Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
               End If
               .Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = decOpeningTotal
               .Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = decClosingTotal
               .Parameters.Add("@Sales", SqlDbType.Money).Value = decSales
               .Parameters.Add("@Returns", SqlDbType.Money).Value = decReturns
               .Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
               .Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = decSalesPlusTax
               .Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
               .Parameters.Add("@PaidOut", SqlDbType.Money).Value = decPaidOut
               .Parameters.Add("@Dropped", SqlDbType.Money).Value = decDropped
               .Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = decPaidOnAccount
               .Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = decPaidToAccount
               .Parameters.Add("@CustomerCount", SqlDbType.Int).Value = intCustomerCount
               .Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = intNoSalesCount
               .Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = intAbortedTransCount
               .Parameters.Add("@TotalTendered", SqlDbType.Money).Value = decTotalTendered
               .Parameters.Add("@TotalChange", SqlDbType.Money).Value = decTotalChange
               .Parameters.Add("@Discounts", SqlDbType.Money).Value = decDiscounts
               .Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = decCostOfGoods
               .Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = decLayawayPaid
               .Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = decLayawayClosed
               .Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
               .Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = decTenderRoundingError
               .Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
               .Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
               .Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
               ' This method never rolls back on failure; the wrapped exception reaches the
               ' caller, who decides what happens to the transaction.
               .ExecuteNonQuery()

            End With
         End Using

      Catch ex As System.Threading.ThreadAbortException
         ' Passed through unchanged, as in the other overloads.
         Throw
      Catch ex As Exception
         ' Same message as the other two overloads.
         Throw New ApplicationException("clsDbBatch.Insert: Error inserting record to table ""Batch"": " & ex.Message, ex)
      End Try

   End Sub

#End Region

#Region " Update Method "

   ''' <summary>
   ''' Overwrites every column of the Batch rows whose BatchNumber equals intBatchNumber, using a
   ''' connection it opens and closes itself. BatchNumber is only the match key and is never
   ''' changed. If no row matches, zero rows are affected and the method returns normally, because
   ''' the count is not checked. If several rows match, they all receive the same values.
   ''' </summary>
   Friend Shared Sub Update(decCustomerDepositMade As Decimal, decCustomerDepositRedeemed As Decimal, dtLastUpdated As Date, intStoreID As Integer, intBatchNumber As Integer, shtStatus As Short, intRegisterID As Integer, dtOpeningTime As Date?, dtClosingTime As Date?, decOpeningTotal As Decimal, decClosingTotal As Decimal, decSales As Decimal, decReturns As Decimal, decTax As Decimal, decSalesPlusTax As Decimal, decCommission As Decimal, decPaidOut As Decimal, decDropped As Decimal, decPaidOnAccount As Decimal, decPaidToAccount As Decimal, intCustomerCount As Integer, intNoSalesCount As Integer, intAbortedTransCount As Integer, decTotalTendered As Decimal, decTotalChange As Decimal, decDiscounts As Decimal, decCostOfGoods As Decimal, decLayawayPaid As Decimal, decLayawayClosed As Decimal, decShipping As Decimal, decTenderRoundingError As Decimal, decDebitSurcharge As Decimal, decCashBackSurcharge As Decimal, decVouchers As Decimal)

      ' The SET list covers every column except BatchNumber. A caller that wants to change one
      ' field must still pass the current values of all the others, or they are overwritten.
      Const strSql As String = "UPDATE [Batch] SET [CustomerDepositMade] = @CustomerDepositMade, [CustomerDepositRedeemed] = @CustomerDepositRedeemed, [LastUpdated] = @LastUpdated, [StoreID] = @StoreID, [Status] = @Status, [RegisterID] = @RegisterID, [OpeningTime] = @OpeningTime, [ClosingTime] = @ClosingTime, [OpeningTotal] = @OpeningTotal, [ClosingTotal] = @ClosingTotal, [Sales] = @Sales, [Returns] = @Returns, [Tax] = @Tax, [SalesPlusTax] = @SalesPlusTax, [Commission] = @Commission, [PaidOut] = @PaidOut, [Dropped] = @Dropped, [PaidOnAccount] = @PaidOnAccount, [PaidToAccount] = @PaidToAccount, [CustomerCount] = @CustomerCount, [NoSalesCount] = @NoSalesCount, [AbortedTransCount] = @AbortedTransCount, [TotalTendered] = @TotalTendered, [TotalChange] = @TotalChange, [Discounts] = @Discounts, [CostOfGoods] = @CostOfGoods, [LayawayPaid] = @LayawayPaid, [LayawayClosed] = @LayawayClosed, [Shipping] = @Shipping, [TenderRoundingError] = @TenderRoundingError, [DebitSurcharge] = @DebitSurcharge, [CashBackSurcharge] = @CashBackSurcharge, [Vouchers] = @Vouchers WHERE [BatchNumber] = @BatchNumber"

      Try
         ' The connection string comes from Settings.RmsConnectionString. Because the connection
         ' is private to this call, the update commits on its own and stays outside any
         ' transaction the caller holds on another connection.
         Using cnConnection As New SqlConnection(Settings.RmsConnectionString)
            ' Open can throw, for example when the server cannot be reached. That error is caught
            ' and wrapped below, and Using still disposes the connection.
            cnConnection.Open()
            Using cmdUpdate As New SqlCommand(strSql, cnConnection)
               With cmdUpdate
                  .CommandTimeout = 15
                  ' @BatchNumber is added first, but SqlClient binds parameters by name, so the
                  ' order of Add calls does not need to follow the SQL text.
                  .Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                  .Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = decCustomerDepositMade
                  .Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = decCustomerDepositRedeemed
                  .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                  .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                  .Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                  .Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                  ' Passing Nothing writes NULL, so it clears an opening time already stored
                  ' rather than leaving it unchanged.
                  If dtOpeningTime Is Nothing Then
                     .Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = DBNull.Value
                  Else
                     .Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = dtOpeningTime
                  End If
                  ' The same applies to ClosingTime: Nothing clears any stored closing time.
                  If dtClosingTime Is Nothing Then
                     .Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = DBNull.Value
                  Else
                     .Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                  End If
                  .Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = decOpeningTotal
                  .Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = decClosingTotal
                  .Parameters.Add("@Sales", SqlDbType.Money).Value = decSales
                  .Parameters.Add("@Returns", SqlDbType.Money).Value = decReturns
                  .Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                  .Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = decSalesPlusTax
                  .Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
                  .Parameters.Add("@PaidOut", SqlDbType.Money).Value = decPaidOut
                  .Parameters.Add("@Dropped", SqlDbType.Money).Value = decDropped
                  .Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = decPaidOnAccount
                  .Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = decPaidToAccount
                  .Parameters.Add("@CustomerCount", SqlDbType.Int).Value = intCustomerCount
                  .Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = intNoSalesCount
                  .Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = intAbortedTransCount
                  .Parameters.Add("@TotalTendered", SqlDbType.Money).Value = decTotalTendered
                  .Parameters.Add("@TotalChange", SqlDbType.Money).Value = decTotalChange
                  .Parameters.Add("@Discounts", SqlDbType.Money).Value = decDiscounts
                  .Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = decCostOfGoods
                  .Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = decLayawayPaid
                  .Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = decLayawayClosed
                  .Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
                  .Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = decTenderRoundingError
                  .Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                  .Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                  .Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
                  ' The affected-row count is discarded, so a BatchNumber with no row is not
                  ' reported to the caller.
                  .ExecuteNonQuery()
               End With
            End Using
            ' The explicit Close comes before disposal, which would also close the connection.
            ' When an exception occurs, only the disposal by Using runs.
            cnConnection.Close()
         End Using
      Catch ex As System.Threading.ThreadAbortException
         ' ThreadAbortException is passed through unwrapped, as in the Insert overloads.
         Throw
      Catch ex As Exception
         ' Any failure to open, build or run the update is wrapped with the Update method's own
         ' message text and keeps the original exception as InnerException.
         Throw New ApplicationException("clsDbBatch.Update: Error updating record in table ""Batch"": " & ex.Message, ex)
      End Try

   End Sub

#End Region

End Class
