' Reads and writes rows of the SQL Server table [Batch] through ADO.NET, wrapping each call in a
' command with a 15-second timeout. The Update overloads come in two shapes: one binds every
' column from typed arguments, the other builds its SET list from caller-supplied SqlParameter
' objects. Overloads that take a SqlConnection (and optionally a SqlTransaction) run on the
' caller's open connection and leave it open; the others open and close their own connection from
' Settings.RmsConnectionString. GetDataRow fills a clsDtBatch table and returns its first row, or
' Nothing when the query matches no row. Every method wraps any failure in an ApplicationException
' that names the method, but rethrows ThreadAbortException unchanged.
Imports System.Data.SqlClient
Imports ValtaVio.modDeclarations

Partial Friend NotInheritable Class clsDbBatch
#Region " Public Methods "
  ''' <summary>
  ''' Updates an existing record in table "Batch".
  ''' </summary>
  ''' <param name="intBatchNumber">Batch Number.</param>
  ''' <param name="aspParams">An array of SqlParameter objects to update in the record.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Update(intBatchNumber As Int32, ParamArray aspParams() As SqlParameter)
    ' Collects one "[Column] = @Column" fragment per caller parameter; these are joined into the
    ' SET clause below.
    Dim aList As New List(Of String)
    Try
      For Each spParam As SqlParameter In aspParams
        ' The column name comes from the parameter name, so it must carry the '@' prefix. Because
        ' this throw sits inside the Try, the catch below wraps it again, so callers see
        ' "clsDbBatch.Update: Error updating record in table "Batch": Parameter name missing
        ' leading '@'...".
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Example: a parameter named "@Status" becomes "[Status] = @Status". The name goes into
        ' the SQL text as-is, while the value stays bound as a parameter.
        aList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next
      ' With @Status and @LastUpdated passed in, the result is "UPDATE [Batch] SET [Status] =
      ' @Status, [LastUpdated] = @LastUpdated WHERE [BatchNumber] = @BatchNumber". With no
      ' parameters the SET list is empty, so the server rejects the statement and the error
      ' arrives wrapped by the catch below.
      Dim strSql As String = "UPDATE [Batch] SET " & String.Join(", ", aList.ToArray) & " WHERE [BatchNumber] = @BatchNumber"
      ' This overload owns its connection: it opens one per call and disposes it on exit, so the
      ' update runs outside any caller transaction.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSql, scConnection)
          ' A command that runs longer than 15 seconds fails with a SqlException, which the
          ' general catch below wraps.
          scCommand.CommandTimeout = 15
          ' BatchNumber is only used in the WHERE clause to pick the row. If no row matches,
          ' ExecuteNonQuery affects zero rows, and the count is ignored, so no error is raised.
          scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
          ' The caller's SqlParameter instances are attached to this command's collection. ADO.NET
          ' refuses to add an instance that already belongs to another command's collection.
          scCommand.Parameters.AddRange(aspParams)
          scCommand.ExecuteNonQuery()
        End Using
        scConnection.Close()
      End Using
    Catch eX As System.Threading.ThreadAbortException
      ' Rethrown without wrapping, so a thread abort stays a ThreadAbortException for the runtime
      ' rather than turning into an ApplicationException.
      Throw
    Catch eX As Exception
      ' The original exception is kept as InnerException, and its message is appended, so callers
      ' keep both the context and the cause.
      Throw New ApplicationException("clsDbBatch.Update: Error updating record in table ""Batch"": " & eX.Message, eX)
    End Try
  End Sub
  ''' <summary>
  ''' Updates an existing record in table "Batch".
  ''' </summary>
  ''' <param name="scConnection">SqlConnection object, allowing the command to join a shared connection.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Update(scConnection As SqlConnection, decCustomerDepositMade As Decimal, decCustomerDepositRedeemed As Decimal, dtLastUpdated As Date, intStoreID As Int32, intBatchNumber As Int32, shtStatus As Int16, intRegisterID As Int32, dtOpeningTime As Date?, dtClosingTime As Date?, decOpeningTotal As Decimal, decClosingTotal As Decimal, decSales As Decimal, decReturns As Decimal, decTax As Decimal, decSalesPlusTax As Decimal, decCommission As Decimal, decPaidOut As Decimal, decDropped As Decimal, decPaidOnAccount As Decimal, decPaidToAccount As Decimal, intCustomerCount As Int32, intNoSalesCount As Int32, intAbortedTransCount As Int32, decTotalTendered As Decimal, decTotalChange As Decimal, decDiscounts As Decimal, decCostOfGoods As Decimal, decLayawayPaid As Decimal, decLayawayClosed As Decimal, decShipping As Decimal, decTenderRoundingError As Decimal, decDebitSurcharge As Decimal, decCashBackSurcharge As Decimal, decVouchers As Decimal)
    ' Sets every writable column in one statement, so each argument overwrites its column.
    ' DBTimeStamp is read by GetDataRow but never written here.
    Try
      Dim strSql As String = "UPDATE [Batch] SET [CustomerDepositMade] = @CustomerDepositMade, [CustomerDepositRedeemed] = @CustomerDepositRedeemed, [LastUpdated] = @LastUpdated, [StoreID] = @StoreID, [Status] = @Status, [RegisterID] = @RegisterID, [OpeningTime] = @OpeningTime, [ClosingTime] = @ClosingTime, [OpeningTotal] = @OpeningTotal, [ClosingTotal] = @ClosingTotal, [Sales] = @Sales, [Returns] = @Returns, [Tax] = @Tax, [SalesPlusTax] = @SalesPlusTax, [Commission] = @Commission, [PaidOut] = @PaidOut, [Dropped] = @Dropped, [PaidOnAccount] = @PaidOnAccount, [PaidToAccount] = @PaidToAccount, [CustomerCount] = @CustomerCount, [NoSalesCount] = @NoSalesCount, [AbortedTransCount] = @AbortedTransCount, [TotalTendered] = @TotalTendered, [TotalChange] = @TotalChange, [Discounts] = @Discounts, [CostOfGoods] = @CostOfGoods, [LayawayPaid] = @LayawayPaid, [LayawayClosed] = @LayawayClosed, [Shipping] = @Shipping, [TenderRoundingError] = @TenderRoundingError, [DebitSurcharge] = @DebitSurcharge, [CashBackSurcharge] = @CashBackSurcharge, [Vouchers] = @Vouchers WHERE [BatchNumber] = @BatchNumber"
      ' Runs on the caller's connection without opening or closing it. ExecuteNonQuery needs that
      ' connection to be open already, and it stays open after this call.
      Using scCommand As New SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15
        ' Parameter order does not matter to SqlClient: names are matched against the SQL text.
        scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
        scCommand.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = decCustomerDepositMade
        scCommand.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = decCustomerDepositRedeemed
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
        scCommand.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
        ' A Date? with no value is sent as DBNull, which stores NULL in the column. A parameter
        ' whose Value is Nothing would instead be treated as not supplied and make the command
        ' fail.
        If Not dtOpeningTime.HasValue Then
          scCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = dtOpeningTime
        End If
        ' Follows the same NULL mapping as OpeningTime, so an open batch can leave ClosingTime
        ' empty.
        If Not dtClosingTime.HasValue Then
          scCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
        End If
        ' Money columns receive Decimal values. SQL Server money keeps four decimal places, so
        ' extra digits are rounded by the server.
        scCommand.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = decOpeningTotal
        scCommand.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = decClosingTotal
        scCommand.Parameters.Add("@Sales", SqlDbType.Money).Value = decSales
        scCommand.Parameters.Add("@Returns", SqlDbType.Money).Value = decReturns
        scCommand.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
        scCommand.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = decSalesPlusTax
        scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
        scCommand.Parameters.Add("@PaidOut", SqlDbType.Money).Value = decPaidOut
        scCommand.Parameters.Add("@Dropped", SqlDbType.Money).Value = decDropped
        scCommand.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = decPaidOnAccount
        scCommand.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = decPaidToAccount
        scCommand.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = intCustomerCount
        scCommand.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = intNoSalesCount
        scCommand.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = intAbortedTransCount
        scCommand.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = decTotalTendered
        scCommand.Parameters.Add("@TotalChange", SqlDbType.Money).Value = decTotalChange
        scCommand.Parameters.Add("@Discounts", SqlDbType.Money).Value = decDiscounts
        scCommand.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = decCostOfGoods
        scCommand.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = decLayawayPaid
        scCommand.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = decLayawayClosed
        scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
        scCommand.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = decTenderRoundingError
        scCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
        scCommand.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
        scCommand.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
        ' The row count is not checked, so an unknown BatchNumber returns normally without
        ' changing anything.
        scCommand.ExecuteNonQuery()
      End Using
    Catch eX As System.Threading.ThreadAbortException
      Throw
    Catch eX As Exception
      Throw New ApplicationException("clsDbBatch.Update: Error updating record in table ""Batch"": " & eX.Message, eX)
    End Try
  End Sub
  ''' <summary>
  ''' Updates an existing record in table "Batch".
  ''' </summary>
  ''' <param name="scConnection">SqlConnection object, allowing the command to join a shared connection.</param>
  ''' <param name="intBatchNumber">Batch Number.</param>
  ''' <param name="aspParams">An array of SqlParameter objects to update in the record.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Update(scConnection As SqlConnection, intBatchNumber As Int32, ParamArray aspParams() As SqlParameter)
    ' Behaves like the connection-owning overload above, but runs on a connection the caller has
    ' already opened.
    Dim aList As New List(Of String)
    Try
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        aList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next
      Dim strSql As String = "UPDATE [Batch] SET " & String.Join(", ", aList.ToArray) & " WHERE [BatchNumber] = @BatchNumber"
      ' There is no transaction argument, so this overload suits only a connection without a
      ' pending local transaction. SqlClient rejects a command that omits the connection's active
      ' transaction.
      Using scCommand As New SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
        scCommand.Parameters.AddRange(aspParams)
        scCommand.ExecuteNonQuery()
      End Using
    Catch eX As System.Threading.ThreadAbortException
      Throw
    Catch eX As Exception
      Throw New ApplicationException("clsDbBatch.Update: Error updating record in table ""Batch"": " & eX.Message, eX)
    End Try
  End Sub
  ''' <summary>
  ''' Updates an existing record in table "Batch".
  ''' </summary>
  ''' <param name="scConnection">SqlConnection object, allowing the command to join a shared connection.</param>
  ''' <param name="stTransaction">SqlTransaction object, allowing the command to join a shared transaction.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Update(scConnection As SqlConnection, stTransaction As SqlTransaction, decCustomerDepositMade As Decimal, decCustomerDepositRedeemed As Decimal, dtLastUpdated As Date, intStoreID As Int32, intBatchNumber As Int32, shtStatus As Int16, intRegisterID As Int32, dtOpeningTime As Date?, dtClosingTime As Date?, decOpeningTotal As Decimal, decClosingTotal As Decimal, decSales As Decimal, decReturns As Decimal, decTax As Decimal, decSalesPlusTax As Decimal, decCommission As Decimal, decPaidOut As Decimal, decDropped As Decimal, decPaidOnAccount As Decimal, decPaidToAccount As Decimal, intCustomerCount As Int32, intNoSalesCount As Int32, intAbortedTransCount As Int32, decTotalTendered As Decimal, decTotalChange As Decimal, decDiscounts As Decimal, decCostOfGoods As Decimal, decLayawayPaid As Decimal, decLayawayClosed As Decimal, decShipping As Decimal, decTenderRoundingError As Decimal, decDebitSurcharge As Decimal, decCashBackSurcharge As Decimal, decVouchers As Decimal)
    ' Mirrors the full-column overload above, except that it enlists in the caller's transaction,
    ' so the update commits or rolls back with it.
    Try
      Dim strSql As String = "UPDATE [Batch] SET [CustomerDepositMade] = @CustomerDepositMade, [CustomerDepositRedeemed] = @CustomerDepositRedeemed, [LastUpdated] = @LastUpdated, [StoreID] = @StoreID, [Status] = @Status, [RegisterID] = @RegisterID, [OpeningTime] = @OpeningTime, [ClosingTime] = @ClosingTime, [OpeningTotal] = @OpeningTotal, [ClosingTotal] = @ClosingTotal, [Sales] = @Sales, [Returns] = @Returns, [Tax] = @Tax, [SalesPlusTax] = @SalesPlusTax, [Commission] = @Commission, [PaidOut] = @PaidOut, [Dropped] = @Dropped, [PaidOnAccount] = @PaidOnAccount, [PaidToAccount] = @PaidToAccount, [CustomerCount] = @CustomerCount, [NoSalesCount] = @NoSalesCount, [AbortedTransCount] = @AbortedTransCount, [TotalTendered] = @TotalTendered, [TotalChange] = @TotalChange, [Discounts] = @Discounts, [CostOfGoods] = @CostOfGoods, [LayawayPaid] = @LayawayPaid, [LayawayClosed] = @LayawayClosed, [Shipping] = @Shipping, [TenderRoundingError] = @TenderRoundingError, [DebitSurcharge] = @DebitSurcharge, [CashBackSurcharge] = @CashBackSurcharge, [Vouchers] = @Vouchers WHERE [BatchNumber] = @BatchNumber"
      ' SqlClient requires a command on a connection with a pending local transaction to name that
      ' transaction. Passing it here is what lets this update join the caller's unit of work.
      Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
        scCommand.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = decCustomerDepositMade
        scCommand.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = decCustomerDepositRedeemed
        scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
        scCommand.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
        If Not dtOpeningTime.HasValue Then
          scCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = dtOpeningTime
        End If
        If Not dtClosingTime.HasValue Then
          scCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
        End If
        scCommand.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = decOpeningTotal
        scCommand.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = decClosingTotal
        scCommand.Parameters.Add("@Sales", SqlDbType.Money).Value = decSales
        scCommand.Parameters.Add("@Returns", SqlDbType.Money).Value = decReturns
        scCommand.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
        scCommand.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = decSalesPlusTax
        scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
        scCommand.Parameters.Add("@PaidOut", SqlDbType.Money).Value = decPaidOut
        scCommand.Parameters.Add("@Dropped", SqlDbType.Money).Value = decDropped
        scCommand.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = decPaidOnAccount
        scCommand.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = decPaidToAccount
        scCommand.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = intCustomerCount
        scCommand.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = intNoSalesCount
        scCommand.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = intAbortedTransCount
        scCommand.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = decTotalTendered
        scCommand.Parameters.Add("@TotalChange", SqlDbType.Money).Value = decTotalChange
        scCommand.Parameters.Add("@Discounts", SqlDbType.Money).Value = decDiscounts
        scCommand.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = decCostOfGoods
        scCommand.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = decLayawayPaid
        scCommand.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = decLayawayClosed
        scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
        scCommand.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = decTenderRoundingError
        scCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
        scCommand.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
        scCommand.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
        scCommand.ExecuteNonQuery()
      End Using
    Catch eX As System.Threading.ThreadAbortException
      Throw
    Catch eX As Exception
      Throw New ApplicationException("clsDbBatch.Update: Error updating record in table ""Batch"": " & eX.Message, eX)
    End Try
  End Sub
  ''' <summary>
  ''' Updates an existing record in table "Batch".
  ''' </summary>
  ''' <param name="scConnection">SqlConnection object, allowing the command to join a shared connection.</param>
  ''' <param name="stTransaction">SqlTransaction object, allowing the command to join a shared transaction.</param>
  ''' <param name="intBatchNumber">Batch Number.</param>
  ''' <param name="aspParams">An array of SqlParameter objects to update in the record.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Update(scConnection As SqlConnection, stTransaction As SqlTransaction, intBatchNumber As Int32, ParamArray aspParams() As SqlParameter)
    ' Builds the same dynamic SET list as the other parameter-array overloads, then runs it inside
    ' the caller's transaction.
    Dim aList As New List(Of String)
    Try
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        aList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next
      Dim strSql As String = "UPDATE [Batch] SET " & String.Join(", ", aList.ToArray) & " WHERE [BatchNumber] = @BatchNumber"
      ' Enlists in the caller's transaction, so the change becomes visible to others only when the
      ' caller commits.
      Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
        scCommand.Parameters.AddRange(aspParams)
        scCommand.ExecuteNonQuery()
      End Using
    Catch eX As System.Threading.ThreadAbortException
      '-- LogFile & DebugView logging not possible as application is closing.
      Throw
    Catch eX As Exception
      Throw New ApplicationException("clsDbBatch.Update: Error updating record in table ""Batch"": " & eX.Message, eX)
    End Try
  End Sub
  ''' <summary>
  ''' Returns a single DataRow object of type clsDrBatch initialized from the database. Returns Nothing if no record was found.
  ''' </summary>
  ''' <returns>DataRow object of type clsDrBatch if record found, otherwise Nothing.</returns>
  ''' <remarks>If the query returns more than one row, only the first row is returned.</remarks>
  Friend Shared Function GetDataRow() As clsDrBatch
    ' Remains Nothing unless the fill produces at least one row; that Nothing is the "not found"
    ' result.
    Dim drBatch As clsDrBatch = Nothing
    Try
      ' The column list matches the one used by the filtered overload below, so both fill
      ' clsDtBatch the same way, including the DBTimeStamp column that Update does not write.
      Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          ' The adapter runs the command and loads the results into the typed table. Fill opens
          ' and closes the connection itself only when it is closed, so here it uses the one
          ' already opened.
          Using sdaAdapter As New SqlDataAdapter(scCommand)
            Using dtBatch As New clsDtBatch
              ' The query has no WHERE or ORDER BY, so the table may hold every Batch row, and
              ' which one is first is decided by the server.
              sdaAdapter.Fill(dtBatch)
              If dtBatch.Rows.Count > 0 Then
                ' The cast relies on clsDtBatch creating clsDrBatch rows. drBatch refers to the
                ' row object held by that table, not to a copy of its values.
                drBatch = DirectCast(dtBatch.Rows(0), clsDrBatch)
              End If
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch eX As System.Threading.ThreadAbortException
      '-- LogFile & DebugView logging not possible as application is closing.
      Throw
    Catch eX As Exception
      Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & eX.Message, eX)
    End Try
    ' Returned after the Try so that both the found and not-found paths leave through one exit.
    Return drBatch
  End Function
  ''' <summary>
  ''' Returns a single DataRow object of type clsDrBatch initialized from the database. Returns Nothing if no record was found.
  ''' </summary>
  ''' <param name="aspParams">An array of SqlParameter objects to identify the data row to be returned.</param>
  ''' <returns>DataRow object of type clsDrBatch if record found, otherwise Nothing.</returns>
  ''' <remarks>If the query returns more than one row, only the first row is returned.</remarks>
  Friend Shared Function GetDataRow(ParamArray aspParams() As SqlParameter) As clsDrBatch
    Dim drBatch As clsDrBatch = Nothing
    Try
      ' Collects one "[Column] = @Column" condition per caller parameter for the WHERE clause.
      Dim aList As New List(Of String)
      Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Trim removes '@' from both ends of the name, unlike the TrimStart used by Update. For
        ' names with only a leading '@', the result is the same.
        aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' With no parameters, no WHERE clause is added, and this overload behaves like the
      ' parameterless GetDataRow.
      If aList.Count > 0 Then
        ' Conditions are ANDed. For example, @StoreID and @RegisterID give " WHERE [StoreID] =
        ' @StoreID AND [RegisterID] = @RegisterID", so a row must match every value.
        strSql &= " WHERE " & Join(aList.ToArray, " AND ")
      End If
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          ' Binds the caller's values to the names used in the WHERE clause. An unmatched name
          ' makes the server raise an error, which is wrapped below.
          scCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlDataAdapter(scCommand)
            Using dtBatch As New clsDtBatch
              sdaAdapter.Fill(dtBatch)
              ' When several rows match, only the first is kept; with no ORDER BY, which row that
              ' is depends on the server.
              If dtBatch.Rows.Count > 0 Then
                drBatch = DirectCast(dtBatch.Rows(0), clsDrBatch)
              End If
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch eX As System.Threading.ThreadAbortException
      '-- LogFile & DebugView logging not possible as application is closing.
      Throw
    Catch eX As Exception
      Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & eX.Message, eX)
    End Try
    ' Nothing means no row matched the given conditions. Errors never reach here, because they are
    ' thrown as ApplicationException instead.
    Return drBatch
  End Function
#End Region

End Class
