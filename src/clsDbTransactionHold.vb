' Writes one row to the TransactionHold table through three Insert overloads that each send a
' 33-column parameterised INSERT with matching parameter types. The first overload opens its own
' connection, inserts, then reads the new identity value on that same connection and returns it.
' The second also opens its own connection but takes the ID from the caller, writes it into [ID]
' as a 34th column, and returns nothing. The third runs the same insert and identity read on a
' connection the caller supplies and leaves that connection open. Every overload turns any failure
' except a thread abort into an ApplicationException that keeps the original as InnerException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbTransactionHold


    ' *************************************************************************************************************
    ' Inserts a new record to the specified table from the specified variables.
    ' *************************************************************************************************************
    Friend Shared Function Insert( _
                                  ByVal intStoreID As Integer, _
                                  ByVal shtTransactionType As Short, _
                                  ByVal strHoldComment As String, _
                                  ByVal intRecallID As Integer, _
                                  ByVal strComment As String, _
                                  ByVal shtPriceLevel As Short, _
                                  ByVal shtDiscountMethod As Short, _
                                  ByVal dblDiscountPercent As Double, _
                                  ByVal blnTaxable As Boolean, _
                                  ByVal intCustomerID As Integer, _
                                  ByVal decDeltaDeposit As Decimal, _
                                  ByVal blnDepositOverride As Boolean, _
                                  ByVal decDepositPrevious As Decimal, _
                                  ByVal decPaymentsPrevious As Decimal, _
                                  ByVal decTaxPrevious As Decimal, _
                                  ByVal intSalesRepID As Integer, _
                                  ByVal intShipToID As Integer, _
                                  ByVal dtTransactionTime As Date, _
                                  ByVal dtExpirationOrDueDate As Date, _
                                  ByVal blnReturnMode As Boolean, _
                                  ByVal strReferenceNumber As String, _
                                  ByVal decShippingChargePurchased As Decimal, _
                                  ByVal blnShippingChargeOverride As Boolean, _
                                  ByVal intShippingServiceID As Integer, _
                                  ByVal strShippingTrackingNumber As String, _
                                  ByVal strShippingNotes As String, _
                                  ByVal intReasonCodeID As Integer, _
                                  ByVal intExchangeID As Integer, _
                                  ByVal intChannelType As Integer, _
                                  ByVal intDefaultDiscountReasonCodeID As Integer, _
                                  ByVal intDefaultReturnReasonCodeID As Integer, _
                                  ByVal intDefaultTaxChangeReasonCodeID As Integer, _
                                  ByVal intBatchNumber As Integer _
                                  ) As Integer

        ' Declared outside the Try so the value read inside the Using blocks can still be returned
        ' once they close; every failure path throws, so the final Return is only reached after
        ' this has been assigned.
        Dim intNewID As Integer

        ' **************************************************
        ' Build the parameterised SQL command string.
        ' **************************************************
        Dim strSQL As String = _
            "INSERT INTO [TransactionHold] (" & _
                "[StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], " & _
                "[Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], " & _
                "[ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], " & _
                "[ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], " & _
                "[ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber]) VALUES (" & _
                "@StoreID, @TransactionType, @HoldComment, @RecallID, @Comment, @PriceLevel, @DiscountMethod, @DiscountPercent, " & _
                "@Taxable, @CustomerID, @DeltaDeposit, @DepositOverride, @DepositPrevious, @PaymentsPrevious, @TaxPrevious, @SalesRepID, " & _
                "@ShipToID, @TransactionTime, @ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, @ShippingChargePurchased, " & _
                "@ShippingChargeOverride, @ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, " & _
                "@ChannelType, @DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber)"

        ' One Try covers opening the connection, the insert and the identity read, so a failure at
        ' any of these steps goes through the same two Catch blocks below.
        Try

            ' *****************************************************
            ' Define the Connection and Command objects.
            ' *****************************************************
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The connection must be open before either command runs, and it is opened once so
                ' that the insert and the later identity query share one session, which the
                ' identity query depends on.
                scConnection.Open()
                ' Disposing this command at End Using does not close scConnection, so the identity
                ' command below can still run on the same open session.
                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' **************************************************
                    ' Define the command parameters.
                    ' **************************************************
                    With scCommand
                        ' Fifteen seconds, half of SqlCommand's default of 30; a statement that
                        ' runs longer raises a SqlException, which the general Catch wraps.
                        .CommandTimeout = 15
                        ' Parameters are bound by name, not position, so the Add calls need not
                        ' follow the column order in strSQL, but each @name in the SQL needs
                        ' exactly one matching Add or the server rejects the batch.
                        .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                        .Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                        ' No size is given, so SqlClient takes the NVarChar length from the string
                        ' on each call; a Nothing string leaves the parameter without a value and
                        ' SqlClient reports it as not supplied, so callers must pass an actual
                        ' string.
                        .Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
                        .Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                        .Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                        .Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
                        .Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
                        ' SQL float is the 8-byte type, the same width as Double, so a value such
                        ' as 12.5 is stored unchanged.
                        .Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
                        ' A Boolean goes to Bit as True → 1 and False → 0.
                        .Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                        .Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                        ' Money keeps only four decimal places, so fractional digits of the
                        ' Decimal beyond the fourth are not stored; a value outside the Money
                        ' range fails the insert.
                        .Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
                        .Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
                        .Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
                        .Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
                        .Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
                        .Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                        .Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                        ' A Date left at its default value lies below the minimum of SQL datetime
                        ' and fails with an overflow before the row is written; accepted values
                        ' are stored with datetime's coarser time precision.
                        .Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                        .Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
                        .Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
                        .Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                        .Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
                        .Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
                        .Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
                        .Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
                        .Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
                        .Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                        .Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                        .Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                        .Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
                        .Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
                        .Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
                        .Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber

                        ' **************************************************
                        ' Execute the command.
                        ' **************************************************
                        .ExecuteNonQuery()

                    End With

                End Using

                ' **************************************************
                ' Get the ID of the record just inserted.
                ' **************************************************
                Using scCommandLast As New SqlCommand("SELECT @@Identity", scConnection)

                    ' @@Identity returns the last identity value generated in the current session,
                    ' which is why this query runs on scConnection right after the insert; on a
                    ' fresh connection it would return NULL.
                    With scCommandLast
                        ' ExecuteScalar boxes @@Identity as a Decimal, for example 1042D, which
                        ' CInt turns into 1042; a DBNull result throws InvalidCastException and a
                        ' value above Int32.MaxValue throws OverflowException, and the general
                        ' Catch wraps both.
                        .CommandTimeout = 15

                        ' **************************************************
                        ' Store the value.
                        ' **************************************************
                        intNewID = CInt(.ExecuteScalar())

                    End With

                End Using

                ' Closes the connection on the success path; if an exception is thrown earlier,
                ' the Dispose at End Using closes it instead, so the connection is never left open
                ' either way.
                scConnection.Close()

            End Using


        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged rather than wrapped; this Catch has to come
            ' before the general one because Catch blocks are tried in order and Exception would
            ' otherwise match first.
            Throw

        Catch ex As Exception
            ' The message gives the method and table before the original text, and ex stays as
            ' InnerException, so a caller can still read the SqlException and its error number.
            Throw New ApplicationException("clsDbTransactionHold.Insert: Error inserting record to table ""TransactionHold"": " & ex.Message, ex)

        End Try

        ' **************************************************
        ' Return the value.
        ' **************************************************
        Return intNewID

    End Function


    ' *************************************************************************************************************
    ' Inserts a new record to the specified table from the specified variables.
    ' *************************************************************************************************************
    Friend Shared Sub Insert( _
                                  ByVal intID As Integer, _
                                  ByVal intStoreID As Integer, _
                                  ByVal shtTransactionType As Short, _
                                  ByVal strHoldComment As String, _
                                  ByVal intRecallID As Integer, _
                                  ByVal strComment As String, _
                                  ByVal shtPriceLevel As Short, _
                                  ByVal shtDiscountMethod As Short, _
                                  ByVal dblDiscountPercent As Double, _
                                  ByVal blnTaxable As Boolean, _
                                  ByVal intCustomerID As Integer, _
                                  ByVal decDeltaDeposit As Decimal, _
                                  ByVal blnDepositOverride As Boolean, _
                                  ByVal decDepositPrevious As Decimal, _
                                  ByVal decPaymentsPrevious As Decimal, _
                                  ByVal decTaxPrevious As Decimal, _
                                  ByVal intSalesRepID As Integer, _
                                  ByVal intShipToID As Integer, _
                                  ByVal dtTransactionTime As Date, _
                                  ByVal dtExpirationOrDueDate As Date, _
                                  ByVal blnReturnMode As Boolean, _
                                  ByVal strReferenceNumber As String, _
                                  ByVal decShippingChargePurchased As Decimal, _
                                  ByVal blnShippingChargeOverride As Boolean, _
                                  ByVal intShippingServiceID As Integer, _
                                  ByVal strShippingTrackingNumber As String, _
                                  ByVal strShippingNotes As String, _
                                  ByVal intReasonCodeID As Integer, _
                                  ByVal intExchangeID As Integer, _
                                  ByVal intChannelType As Integer, _
                                  ByVal intDefaultDiscountReasonCodeID As Integer, _
                                  ByVal intDefaultReturnReasonCodeID As Integer, _
                                  ByVal intDefaultTaxChangeReasonCodeID As Integer, _
                                  ByVal intBatchNumber As Integer _
                                  )


        ' **************************************************
        ' Build the parameterised SQL command string.
        ' **************************************************
        Dim strSQL As String = _
            "INSERT INTO [TransactionHold] (" & _
                "[ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], " & _
                "[Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], " & _
                "[ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], " & _
                "[ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], " & _
                "[ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber]) VALUES (" & _
                "@ID, @StoreID, @TransactionType, @HoldComment, @RecallID, @Comment, @PriceLevel, @DiscountMethod, @DiscountPercent, " & _
                "@Taxable, @CustomerID, @DeltaDeposit, @DepositOverride, @DepositPrevious, @PaymentsPrevious, @TaxPrevious, @SalesRepID, " & _
                "@ShipToID, @TransactionTime, @ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, @ShippingChargePurchased, " & _
                "@ShippingChargeOverride, @ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, " & _
                "@ChannelType, @DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber)"

        ' Same steps as the first overload except that the ID is supplied by the caller, so there
        ' is no identity query and no return value.
        Try

            ' *****************************************************
            ' Define the Connection and Command objects.
            ' *****************************************************
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' Each call opens its own connection and sets no transaction, so the insert takes
                ' effect as soon as ExecuteNonQuery returns and does not depend on any later call
                ' succeeding.
                scConnection.Open()
                ' The SQL here names [ID] as its first column, so this command carries 34
                ' parameters against 33 in the other two overloads.
                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' **************************************************
                    ' Define the command parameters.
                    ' **************************************************
                    With scCommand
                        ' The timeout is the same 15 seconds as in the other overloads; only this
                        ' insert is covered because nothing is read back afterwards.
                        .CommandTimeout = 15
                        ' The caller's ID goes straight into [ID]; nothing here checks for an
                        ' existing row with that ID, so if the database rejects the value, the
                        ' SqlException reaches the caller wrapped.
                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                        .Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                        .Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
                        .Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                        .Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                        .Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
                        .Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
                        .Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
                        .Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                        .Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                        .Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
                        .Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
                        .Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
                        .Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
                        .Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
                        .Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                        .Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                        ' TransactionTime and ExpirationOrDueDate on the next line follow the same
                        ' datetime range rule as in the first overload, so both must be set to
                        ' real dates.
                        .Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                        .Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
                        .Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
                        .Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                        .Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
                        .Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
                        .Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
                        .Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
                        .Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
                        .Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                        .Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                        .Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                        .Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
                        .Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
                        .Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
                        ' The last of the 34 parameters; the Add calls and strSQL each list the
                        ' same 34 names.
                        .Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber

                        ' **************************************************
                        ' Execute the command.
                        ' **************************************************
                        .ExecuteNonQuery()

                    End With

                End Using

                ' Close runs only after a successful insert; on failure, the disposal at End Using
                ' closes the connection before the Catch blocks run.
                scConnection.Close()

            End Using


        Catch ex As System.Threading.ThreadAbortException
            ' As in the first overload, a thread abort passes through as it is instead of being
            ' turned into an ApplicationException.
            Throw

        Catch ex As Exception
            ' Uses the same message text as the other two overloads, so callers cannot tell from
            ' the message alone which overload failed.
            Throw New ApplicationException("clsDbTransactionHold.Insert: Error inserting record to table ""TransactionHold"": " & ex.Message, ex)

        End Try

    End Sub


    ' *************************************************************************************************************
    ' Inserts a new record to the specified table from the specified variables.
    ' *************************************************************************************************************
    Friend Shared Function Insert( _
                            ByVal scConnection As SqlConnection, _
                            ByVal intStoreID As Integer, _
                            ByVal shtTransactionType As Short, _
                            ByVal strHoldComment As String, _
                            ByVal intRecallID As Integer, _
                            ByVal strComment As String, _
                            ByVal shtPriceLevel As Short, _
                            ByVal shtDiscountMethod As Short, _
                            ByVal dblDiscountPercent As Double, _
                            ByVal blnTaxable As Boolean, _
                            ByVal intCustomerID As Integer, _
                            ByVal decDeltaDeposit As Decimal, _
                            ByVal blnDepositOverride As Boolean, _
                            ByVal decDepositPrevious As Decimal, _
                            ByVal decPaymentsPrevious As Decimal, _
                            ByVal decTaxPrevious As Decimal, _
                            ByVal intSalesRepID As Integer, _
                            ByVal intShipToID As Integer, _
                            ByVal dtTransactionTime As Date, _
                            ByVal dtExpirationOrDueDate As Date, _
                            ByVal blnReturnMode As Boolean, _
                            ByVal strReferenceNumber As String, _
                            ByVal decShippingChargePurchased As Decimal, _
                            ByVal blnShippingChargeOverride As Boolean, _
                            ByVal intShippingServiceID As Integer, _
                            ByVal strShippingTrackingNumber As String, _
                            ByVal strShippingNotes As String, _
                            ByVal intReasonCodeID As Integer, _
                            ByVal intExchangeID As Integer, _
                            ByVal intChannelType As Integer, _
                            ByVal intDefaultDiscountReasonCodeID As Integer, _
                            ByVal intDefaultReturnReasonCodeID As Integer, _
                            ByVal intDefaultTaxChangeReasonCodeID As Integer, _
                            ByVal intBatchNumber As Integer _
                            ) As Integer


        ' **************************************************
        ' Build the parameterised SQL command string.
        ' **************************************************
        Dim strSQL As String = _
            "INSERT INTO [TransactionHold] (" & _
                "[StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], " & _
                "[Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], " & _
                "[ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], " & _
                "[ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], " & _
                "[ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber]) VALUES (" & _
                "@StoreID, @TransactionType, @HoldComment, @RecallID, @Comment, @PriceLevel, @DiscountMethod, @DiscountPercent, " & _
                "@Taxable, @CustomerID, @DeltaDeposit, @DepositOverride, @DepositPrevious, @PaymentsPrevious, @TaxPrevious, @SalesRepID, " & _
                "@ShipToID, @TransactionTime, @ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, @ShippingChargePurchased, " & _
                "@ShippingChargeOverride, @ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, " & _
                "@ChannelType, @DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber)"

        ' The caller owns scConnection: it must already be open, because a command on a closed
        ' connection throws InvalidOperationException, which is then wrapped. It is neither opened
        ' nor closed here, so it can be reused for several calls.
        Try

            ' *****************************************************
            ' Define the Command object.
            ' *****************************************************
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' **************************************************
                ' Define the command parameters.
                ' **************************************************
                With scCommand
                    ' The command's Transaction is never set, so if the caller has begun a
                    ' SqlTransaction on this connection, executing throws
                    ' InvalidOperationException instead of inserting.
                    .CommandTimeout = 15
                    ' These 33 parameters match those of the first overload, so the two must be
                    ' changed together when a column is added or removed.
                    .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    .Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                    .Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
                    .Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                    .Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    .Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
                    .Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
                    .Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
                    .Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                    .Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    .Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
                    .Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
                    .Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
                    .Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
                    .Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
                    .Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    .Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                    .Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                    .Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
                    .Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
                    .Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                    .Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
                    .Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
                    .Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
                    .Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
                    .Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
                    .Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    .Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                    .Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                    .Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
                    .Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
                    .Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
                    ' BatchNumber is the last parameter, matching the last column and value in
                    ' strSQL.
                    .Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber

                    ' **************************************************
                    ' Execute the command.
                    ' **************************************************
                    .ExecuteNonQuery()

                End With

            End Using

            ' **************************************************
            ' Get the ID of the record just inserted.
            ' **************************************************
            Using scCommandLast As New SqlCommand("SELECT @@Identity", scConnection)

                ' This runs on the caller's connection, which may already have done other inserts,
                ' so the value read is only this row's ID because the query follows the
                ' ExecuteNonQuery above with nothing in between.
                With scCommandLast
                    ' Returning from inside the Using and the Try still disposes scCommandLast on
                    ' the way out, but the caller's connection stays open.
                    .CommandTimeout = 15

                    ' **************************************************
                    ' Return the value.
                    ' **************************************************
                    Return CInt(.ExecuteScalar())

                End With

            End Using


        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so the caller sees the abort itself rather than
            ' an ApplicationException.
            Throw

        Catch ex As Exception
            ' Failures include calls made on a closed connection, so the InnerException may be an
            ' InvalidOperationException rather than a SqlException.
            Throw New ApplicationException("clsDbTransactionHold.Insert: Error inserting record to table ""TransactionHold"": " & ex.Message, ex)

        End Try

    End Function

End Class
