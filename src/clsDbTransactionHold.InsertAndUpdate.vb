' Writes rows of the TransactionHold table with parameterised SQL, through three Insert overloads
' and one Update. The Insert overloads use a connection the caller supplies and never open or
' close it. They differ in whether the caller supplies ID or the database generates it, and in
' whether the command joins a caller's SqlTransaction; the generating overload returns the new ID
' by reading @@Identity on the same connection and transaction. Update opens and closes its own
' connection from Settings.RmsConnectionString, so it never takes part in a caller's transaction.
' Every method binds the same 33 non-key columns with the same SQL types and 15-second timeouts,
' wraps failures in ApplicationException, and lets ThreadAbortException pass unchanged.
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold

#Region " Insertion Methods "

  ''' <summary>
  ''' Inserts one row with a caller-chosen ID, outside any transaction. The connection must already
  ''' be open, and the caller owns its lifetime because this method neither opens nor closes it. The
  ''' command carries no Transaction, so SqlClient rejects it with InvalidOperationException if the
  ''' connection has a pending local SqlTransaction. In that case use the overload that takes a
  ''' SqlTransaction and an ID.
  ''' </summary>
  Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal shtTransactionType As Short, ByVal strHoldComment As String, ByVal intRecallID As Integer, ByVal strComment As String, ByVal shtPriceLevel As Short, ByVal shtDiscountMethod As Short, ByVal dblDiscountPercent As Double, ByVal blnTaxable As Boolean, ByVal intCustomerID As Integer, ByVal decDeltaDeposit As Decimal, ByVal blnDepositOverride As Boolean, ByVal decDepositPrevious As Decimal, ByVal decPaymentsPrevious As Decimal, ByVal decTaxPrevious As Decimal, ByVal intSalesRepID As Integer, ByVal intShipToID As Integer, ByVal dtTransactionTime As Date, ByVal dtExpirationOrDueDate As Date, ByVal blnReturnMode As Boolean, ByVal strReferenceNumber As String, ByVal decShippingChargePurchased As Decimal, ByVal blnShippingChargeOverride As Boolean, ByVal intShippingServiceID As Integer, ByVal strShippingTrackingNumber As String, ByVal strShippingNotes As String, ByVal intReasonCodeID As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intDefaultDiscountReasonCodeID As Integer, ByVal intDefaultReturnReasonCodeID As Integer, ByVal intDefaultTaxChangeReasonCodeID As Integer, ByVal intBatchNumber As Integer)
    Try
      ' The column list and the VALUES list pair up by position, so the n-th column receives the
      ' n-th placeholder. Adding a column means inserting it at the same position in both lists
      ' and adding a matching parameter below. No argument text is concatenated into the
      ' statement, so values reach the server only as parameters.
      Const strSQL As String = "INSERT INTO [TransactionHold] ([ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber]) " & _
                                             "VALUES (@ID, @StoreID, @TransactionType, @HoldComment, @RecallID, @Comment, @PriceLevel, @DiscountMethod, @DiscountPercent, @Taxable, @CustomerID, @DeltaDeposit, @DepositOverride, @DepositPrevious, @PaymentsPrevious, @TaxPrevious, @SalesRepID, @ShipToID, @TransactionTime, @ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, @ShippingChargePurchased, @ShippingChargeOverride, @ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, @DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber)"
      ' The Using disposes the command even when ExecuteNonQuery throws. It leaves the connection
      ' alone, because the connection belongs to the caller.
      Using cmdQuery As New SqlCommand(strSQL, scConnection)
        ' The timeout is in seconds. A statement blocked longer than 15 s, for example by another
        ' transaction's locks on TransactionHold, raises a SqlException, which the catch below
        ' wraps.
        cmdQuery.CommandTimeout = 15
        ' SqlClient matches parameters to placeholders by name, not by order, so the sequence of
        ' Add calls can change freely. A name spelled differently from its placeholder leaves that
        ' placeholder unbound, and the server rejects the statement.
        cmdQuery.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdQuery.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        cmdQuery.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
        ' NVarChar is added without a size, so SqlClient sizes the parameter from the string's
        ' length. The value is assigned as given, with no DBNull substitution. A Nothing string is
        ' therefore treated as a parameter with no value rather than SQL NULL, and the server
        ' reports it as not supplied.
        cmdQuery.Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
        cmdQuery.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
        cmdQuery.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
        cmdQuery.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
        cmdQuery.Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
        ' A Double travels as SQL float, which holds it unchanged. No range check is made here, so
        ' a value such as 150 is written as it is.
        cmdQuery.Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
        ' Bit stores True as 1 and False as 0.
        cmdQuery.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
        cmdQuery.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
        ' SQL money keeps four decimal places, so finer decimal fractions are not kept. An amount
        ' such as 12.50 passes exactly.
        cmdQuery.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
        cmdQuery.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
        cmdQuery.Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
        cmdQuery.Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
        cmdQuery.Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
        cmdQuery.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
        cmdQuery.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
        ' SqlDbType.DateTime covers a smaller range than .NET Date. An unset Date (Date.MinValue)
        ' lies below that range and fails when the parameter is converted, which surfaces as the
        ' wrapped ApplicationException. SQL datetime also rounds times to steps of about 3 ms.
        cmdQuery.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
        cmdQuery.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
        cmdQuery.Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
        cmdQuery.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
        cmdQuery.Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
        cmdQuery.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
        cmdQuery.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
        cmdQuery.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
        cmdQuery.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
        cmdQuery.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
        cmdQuery.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
        cmdQuery.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
        cmdQuery.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
        cmdQuery.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
        cmdQuery.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
        cmdQuery.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
        ' The affected-row count from ExecuteNonQuery is discarded. A failed insert, such as a
        ' constraint violation on a unique key, shows up only as an exception.
        cmdQuery.ExecuteNonQuery()
      End Using
    Catch tae As Threading.ThreadAbortException
      ' An aborting thread is rethrown unchanged so it is not reported as a database error. This
      ' Catch must stay above Catch ex As Exception, because VB runs the first matching Catch and
      ' the general one would otherwise wrap the abort.
      Throw
    Catch ex As Exception
      ' Wraps every other failure, such as a SqlException or an InvalidOperationException from a
      ' connection that is not open, in an ApplicationException. The message starts with
      ' "clsDbTransactionHold.Insert: Error inserting record to table "TransactionHold": "
      ' followed by the original text, which is also kept as InnerException. All three Insert
      ' overloads share this prefix, so the message alone does not tell which overload failed.
      Throw New ApplicationException("clsDbTransactionHold.Insert: Error inserting record to table ""TransactionHold"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Inserts one row inside the caller's transaction, lets the database assign ID, and returns that
  ''' ID. The caller must open scConnection, begin stTransaction on it, and later commit or roll
  ''' back. A rollback discards this row, and the returned ID then refers to nothing.
  ''' </summary>
  Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intStoreID As Integer, ByVal shtTransactionType As Short, ByVal strHoldComment As String, ByVal intRecallID As Integer, ByVal strComment As String, ByVal shtPriceLevel As Short, ByVal shtDiscountMethod As Short, ByVal dblDiscountPercent As Double, ByVal blnTaxable As Boolean, ByVal intCustomerID As Integer, ByVal decDeltaDeposit As Decimal, ByVal blnDepositOverride As Boolean, ByVal decDepositPrevious As Decimal, ByVal decPaymentsPrevious As Decimal, ByVal decTaxPrevious As Decimal, ByVal intSalesRepID As Integer, ByVal intShipToID As Integer, ByVal dtTransactionTime As Date, ByVal dtExpirationOrDueDate As Date, ByVal blnReturnMode As Boolean, ByVal strReferenceNumber As String, ByVal decShippingChargePurchased As Decimal, ByVal blnShippingChargeOverride As Boolean, ByVal intShippingServiceID As Integer, ByVal strShippingTrackingNumber As String, ByVal strShippingNotes As String, ByVal intReasonCodeID As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intDefaultDiscountReasonCodeID As Integer, ByVal intDefaultReturnReasonCodeID As Integer, ByVal intDefaultTaxChangeReasonCodeID As Integer, ByVal intBatchNumber As Integer) As Integer
    Try
      ' This is the explicit-ID statement with ID removed, pairing 33 columns with 33
      ' placeholders. ID is filled by the database and read back below.
      Const strSQL As String = "INSERT INTO [TransactionHold] ([StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber]) " & _
                                             "VALUES (@StoreID, @TransactionType, @HoldComment, @RecallID, @Comment, @PriceLevel, @DiscountMethod, @DiscountPercent, @Taxable, @CustomerID, @DeltaDeposit, @DepositOverride, @DepositPrevious, @PaymentsPrevious, @TaxPrevious, @SalesRepID, @ShipToID, @TransactionTime, @ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, @ShippingChargePurchased, @ShippingChargeOverride, @ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, @DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber)"
      ' Passing stTransaction enlists the command in it. SqlClient requires this when the
      ' connection has a pending transaction, and the transaction must belong to scConnection or
      ' execution throws.
      Using cmdQuery As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdQuery.CommandTimeout = 15
        cmdQuery.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        cmdQuery.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
        cmdQuery.Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
        cmdQuery.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
        cmdQuery.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
        cmdQuery.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
        cmdQuery.Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
        cmdQuery.Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
        cmdQuery.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
        cmdQuery.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
        cmdQuery.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
        cmdQuery.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
        cmdQuery.Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
        cmdQuery.Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
        cmdQuery.Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
        cmdQuery.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
        cmdQuery.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
        cmdQuery.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
        cmdQuery.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
        cmdQuery.Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
        cmdQuery.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
        cmdQuery.Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
        cmdQuery.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
        cmdQuery.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
        cmdQuery.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
        cmdQuery.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
        cmdQuery.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
        cmdQuery.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
        cmdQuery.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
        cmdQuery.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
        cmdQuery.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
        cmdQuery.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
        cmdQuery.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
        ' The insert must succeed before the identity read below runs. If it throws, control jumps
        ' straight to the catch and no ID is read.
        cmdQuery.ExecuteNonQuery()
      End Using
      ' The identity read is a second round trip on the same connection and transaction.
      ' @@Identity reports the last identity value generated on this connection, so it must run
      ' right after the insert, with no other insert on this connection in between.
      Using cmdQuery As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
        cmdQuery.CommandTimeout = 15
        ' ExecuteScalar returns the first column of the first row, and CInt narrows it to Integer;
        ' for example, a generated identity of 1042 is returned as 1042. If no identity value
        ' exists in the session, the result is DBNull and CInt throws InvalidCastException. A
        ' value above Integer.MaxValue raises OverflowException. The catch wraps both. Assigning
        ' to Insert sets the function's return value.
        Insert = CInt(cmdQuery.ExecuteScalar())
      End Using
    Catch tae As Threading.ThreadAbortException
      ' Neither catch rolls back stTransaction. After any exception, the caller decides whether to
      ' roll back or continue.
      Throw
    Catch ex As Exception
      ' InnerException keeps the original SqlException, whose Number lets a caller tell a timeout
      ' apart from a constraint violation before deciding what to do with its transaction.
      Throw New ApplicationException("clsDbTransactionHold.Insert: Error inserting record to table ""TransactionHold"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Inserts a row with a caller-chosen ID inside the caller's transaction, combining the explicit
  ''' ID of the first overload with the transaction binding of the second. It returns nothing
  ''' because the caller already knows the ID.
  ''' </summary>
  Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal shtTransactionType As Short, ByVal strHoldComment As String, ByVal intRecallID As Integer, ByVal strComment As String, ByVal shtPriceLevel As Short, ByVal shtDiscountMethod As Short, ByVal dblDiscountPercent As Double, ByVal blnTaxable As Boolean, ByVal intCustomerID As Integer, ByVal decDeltaDeposit As Decimal, ByVal blnDepositOverride As Boolean, ByVal decDepositPrevious As Decimal, ByVal decPaymentsPrevious As Decimal, ByVal decTaxPrevious As Decimal, ByVal intSalesRepID As Integer, ByVal intShipToID As Integer, ByVal dtTransactionTime As Date, ByVal dtExpirationOrDueDate As Date, ByVal blnReturnMode As Boolean, ByVal strReferenceNumber As String, ByVal decShippingChargePurchased As Decimal, ByVal blnShippingChargeOverride As Boolean, ByVal intShippingServiceID As Integer, ByVal strShippingTrackingNumber As String, ByVal strShippingNotes As String, ByVal intReasonCodeID As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intDefaultDiscountReasonCodeID As Integer, ByVal intDefaultReturnReasonCodeID As Integer, ByVal intDefaultTaxChangeReasonCodeID As Integer, ByVal intBatchNumber As Integer)
    Try
      ' This text is identical to the first overload's statement. If columns change, keep both
      ' copies in step with the generated-ID insert and the UPDATE.
      Const strSQL As String = "INSERT INTO [TransactionHold] ([ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber]) " & _
                                             "VALUES (@ID, @StoreID, @TransactionType, @HoldComment, @RecallID, @Comment, @PriceLevel, @DiscountMethod, @DiscountPercent, @Taxable, @CustomerID, @DeltaDeposit, @DepositOverride, @DepositPrevious, @PaymentsPrevious, @TaxPrevious, @SalesRepID, @ShipToID, @TransactionTime, @ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, @ShippingChargePurchased, @ShippingChargeOverride, @ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, @DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber)"
      ' Unlike the first overload, this command is bound to stTransaction, so the same connection
      ' can hold a pending transaction without SqlClient rejecting the command.
      Using cmdQuery As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdQuery.CommandTimeout = 15
        ' The ID comes from the caller and is not checked against existing rows here, so a clash
        ' surfaces only as a server error wrapped by the catch.
        cmdQuery.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdQuery.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        cmdQuery.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
        cmdQuery.Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
        cmdQuery.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
        cmdQuery.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
        cmdQuery.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
        cmdQuery.Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
        cmdQuery.Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
        cmdQuery.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
        cmdQuery.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
        cmdQuery.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
        cmdQuery.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
        cmdQuery.Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
        cmdQuery.Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
        cmdQuery.Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
        cmdQuery.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
        cmdQuery.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
        cmdQuery.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
        cmdQuery.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
        cmdQuery.Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
        cmdQuery.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
        cmdQuery.Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
        cmdQuery.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
        cmdQuery.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
        cmdQuery.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
        cmdQuery.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
        cmdQuery.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
        cmdQuery.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
        cmdQuery.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
        cmdQuery.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
        cmdQuery.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
        cmdQuery.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
        cmdQuery.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
        ' The new row stays uncommitted until the caller commits stTransaction. Meanwhile, readers
        ' on other connections under read-committed isolation may block on it.
        cmdQuery.ExecuteNonQuery()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Failures are wrapped as in the other overloads. The transaction is left open for the
      ' caller to roll back or commit.
      Throw New ApplicationException("clsDbTransactionHold.Insert: Error inserting record to table ""TransactionHold"": " & ex.Message, ex)
    End Try
  End Sub

#End Region

#Region " Update Methods "

  ''' <summary>
  ''' Overwrites every non-key column of the row whose ID equals intID, so callers must pass all
  ''' current values; any argument left at a default replaces the stored value. Unlike Insert, this
  ''' method creates its own connection, so it commits on its own and cannot join a caller's
  ''' transaction. If another connection holds locks on that row in an open transaction, this call
  ''' waits until the 15 s timeout.
  ''' </summary>
  Friend Shared Sub Update(ByVal intID As Integer, ByVal intStoreID As Integer, ByVal shtTransactionType As Short, ByVal strHoldComment As String, ByVal intRecallID As Integer, ByVal strComment As String, ByVal shtPriceLevel As Short, ByVal shtDiscountMethod As Short, ByVal dblDiscountPercent As Double, ByVal blnTaxable As Boolean, ByVal intCustomerID As Integer, ByVal decDeltaDeposit As Decimal, ByVal blnDepositOverride As Boolean, ByVal decDepositPrevious As Decimal, ByVal decPaymentsPrevious As Decimal, ByVal decTaxPrevious As Decimal, ByVal intSalesRepID As Integer, ByVal intShipToID As Integer, ByVal dtTransactionTime As Date, ByVal dtExpirationOrDueDate As Date, ByVal blnReturnMode As Boolean, ByVal strReferenceNumber As String, ByVal decShippingChargePurchased As Decimal, ByVal blnShippingChargeOverride As Boolean, ByVal intShippingServiceID As Integer, ByVal strShippingTrackingNumber As String, ByVal strShippingNotes As String, ByVal intReasonCodeID As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intDefaultDiscountReasonCodeID As Integer, ByVal intDefaultReturnReasonCodeID As Integer, ByVal intDefaultTaxChangeReasonCodeID As Integer, ByVal intBatchNumber As Integer)
    Try
      ' ID appears only in the WHERE clause, so the key itself is never changed. Each SET target
      ' has a parameter of the same name bound below.
      Const strSQL As String = "UPDATE [TransactionHold] SET [StoreID] = @StoreID, [TransactionType] = @TransactionType, [HoldComment] = @HoldComment, [RecallID] = @RecallID, [Comment] = @Comment, [PriceLevel] = @PriceLevel, [DiscountMethod] = @DiscountMethod, [DiscountPercent] = @DiscountPercent, [Taxable] = @Taxable, [CustomerID] = @CustomerID, [DeltaDeposit] = @DeltaDeposit, [DepositOverride] = @DepositOverride, [DepositPrevious] = @DepositPrevious, [PaymentsPrevious] = @PaymentsPrevious, [TaxPrevious] = @TaxPrevious, [SalesRepID] = @SalesRepID, [ShipToID] = @ShipToID, [TransactionTime] = @TransactionTime, [ExpirationOrDueDate] = @ExpirationOrDueDate, [ReturnMode] = @ReturnMode, [ReferenceNumber] = @ReferenceNumber, [ShippingChargePurchased] = @ShippingChargePurchased, [ShippingChargeOverride] = @ShippingChargeOverride, [ShippingServiceID] = @ShippingServiceID, [ShippingTrackingNumber] = @ShippingTrackingNumber, [ShippingNotes] = @ShippingNotes, [ReasonCodeID] = @ReasonCodeID, [ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, [DefaultDiscountReasonCodeID] = @DefaultDiscountReasonCodeID, [DefaultReturnReasonCodeID] = @DefaultReturnReasonCodeID, [DefaultTaxChangeReasonCodeID] = @DefaultTaxChangeReasonCodeID, [BatchNumber] = @BatchNumber WHERE [ID] = @ID"
      ' A new connection is created for each call from Settings.RmsConnectionString. With ADO.NET
      ' pooling on, which is the default, Open and Close borrow and return a pooled physical
      ' connection instead of reconnecting each time.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        ' The connection is opened here because a command on a closed connection throws.
        ' Connection failures, such as an unreachable server, land in the catch below.
        scConnection.Open()
        ' No transaction is passed, so the UPDATE runs in autocommit mode and is committed once
        ' ExecuteNonQuery returns.
        Using cmdQuery As New SqlCommand(strSQL, scConnection)
          cmdQuery.CommandTimeout = 15
          cmdQuery.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          cmdQuery.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          cmdQuery.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
          cmdQuery.Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
          cmdQuery.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
          cmdQuery.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
          cmdQuery.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
          cmdQuery.Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
          cmdQuery.Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
          cmdQuery.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
          cmdQuery.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
          cmdQuery.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
          cmdQuery.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
          cmdQuery.Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
          cmdQuery.Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
          cmdQuery.Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
          cmdQuery.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
          cmdQuery.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
          cmdQuery.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
          cmdQuery.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
          cmdQuery.Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
          cmdQuery.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
          cmdQuery.Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
          cmdQuery.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
          cmdQuery.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
          cmdQuery.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
          cmdQuery.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
          cmdQuery.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
          cmdQuery.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
          cmdQuery.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
          cmdQuery.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
          cmdQuery.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
          cmdQuery.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
          cmdQuery.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
          ' The returned row count is ignored, so an ID with no matching row (0 rows) completes
          ' exactly like a successful update (1 row).
          cmdQuery.ExecuteNonQuery()
        End Using
        ' Close is called explicitly here. The outer Using's Dispose also closes the connection,
        ' which covers the path where ExecuteNonQuery throws and this line is skipped.
        scConnection.Close()
      End Using
    Catch tae As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The "Update" prefix lets callers tell update failures from insert failures by message. The
      ' original exception is kept as InnerException.
      Throw New ApplicationException("clsDbTransactionHold.Update: Error updating record in table ""TransactionHold"": " & ex.Message, ex)
    End Try
  End Sub

#End Region

End Class
