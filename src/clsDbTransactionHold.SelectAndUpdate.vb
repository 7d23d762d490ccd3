' Reads and writes rows of the TransactionHold table through parameterized SqlClient commands. The
' Update overloads run in three connection modes. One opens its own connection from
' Settings.RmsConnectionString. One runs on an open connection the caller supplies. One also
' enlists the command in the caller's SqlTransaction. The caller-connection and caller-transaction
' modes each have a form that overwrites every writable column and a form that writes only the
' columns named by SqlParameter objects, while the self-connecting mode has only the named-column
' form. The GetDataRow functions open their own connection, fill a clsDtTransactionHold table and
' return its first row or Nothing. Every method uses a 15 second command timeout, rethrows thread
' aborts unchanged and wraps any other failure in an ApplicationException that keeps the original
' as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold

#Region "Update() Methods..."

    ''' <exclude/>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        ' Collects one "[Column] = @Column" fragment per parameter, so each parameter name, minus
        ' its '@', must match a TransactionHold column exactly.
        Dim lstTokens As New List(Of String)
        Try
            For Each aspParam As SqlParameter In aspParams
                ' The check runs before any connection is opened, so a bad name fails without
                ' touching the database; the thrown ApplicationException is caught by the handler
                ' below and wrapped again, so callers find this message nested inside the Update
                ' error text.
                If Not aspParam.ParameterName.StartsWith("@") Then Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName))
                lstTokens.Add(("[" & aspParam.ParameterName.TrimStart("@"c) & "] = " & aspParam.ParameterName))
            Next aspParam
            ' Example: parameters @StoreID and @Comment give "UPDATE [TransactionHold] SET
            ' [StoreID] = @StoreID, [Comment] = @Comment WHERE [ID] = @ID"; with no parameters the
            ' SET list is empty and the server rejects the statement, so callers pass at least
            ' one.
            Dim strSQL As String = "UPDATE [TransactionHold] SET " & String.Join(", ", lstTokens.ToArray) & " WHERE [ID] = @ID"
            'Open connection to the database
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                'Open the database connection.
                scConnection.Open()
                'Execute SQL...
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    'Set optional command timeout, if specified...
                    scCommand.CommandTimeout = 15
                    'Add parameters for each field...
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' @ID is bound here from intID and the caller's parameters follow; the server
                    ' matches values by name, so the order does not matter, but callers must not
                    ' pass @ID themselves in aspParams.
                    With scCommand.Parameters
                        ' AddRange attaches the caller's own SqlParameter instances to this
                        ' command's collection, and SqlClient lets a parameter belong to only one
                        ' collection, so the same instances cannot then be added to another
                        ' command.
                        .AddRange(aspParams)
                    End With
                    'Execute the command.
                    scCommand.ExecuteNonQuery()
                End Using
                'Close the database connection.
                scConnection.Close()
            End Using
        Catch eex As System.Threading.ThreadAbortException
            ' Caught ahead of the general handler and rethrown as is, so a thread abort is never
            ' reported as an ordinary update error; the runtime would re-raise it at the end of
            ' the catch block regardless.
            Throw
        Catch ex As Exception
            ' The message names the method and table and appends the original text, while the
            ' inner exception keeps the SqlException or validation error with its full detail.
            Throw New ApplicationException("clsDbTransactionHold.Update: Error updating record in table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <exclude/>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
        ByVal intID As Integer, ByVal intStoreID As Integer, ByVal shtTransactionType As Short, ByVal strHoldComment As String, _
        ByVal intRecallID As Integer, ByVal strComment As String, ByVal shtPriceLevel As Short, _
        ByVal shtDiscountMethod As Short, ByVal dblDiscountPercent As Double, _
        ByVal blnTaxable As Boolean, ByVal intCustomerID As Integer, ByVal decDeltaDeposit As Decimal, _
        ByVal blnDepositOverride As Boolean, ByVal decDepositPrevious As Decimal, _
        ByVal decPaymentsPrevious As Decimal, ByVal decTaxPrevious As Decimal, _
        ByVal intSalesRepID As Integer, ByVal intShipToID As Integer, _
        ByVal dtTransactionTime As Date, ByVal dtExpirationOrDueDate As Date, _
        ByVal blnReturnMode As Boolean, ByVal strReferenceNumber As String, ByVal decShippingChargePurchased As Decimal, _
        ByVal blnShippingChargeOverride As Boolean, ByVal intShippingServiceID As Integer, _
        ByVal strShippingTrackingNumber As String, ByVal strShippingNotes As String, _
        ByVal intReasonCodeID As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, _
        ByVal intDefaultDiscountReasonCodeID As Integer, ByVal intDefaultReturnReasonCodeID As Integer, ByVal intDefaultTaxChangeReasonCodeID As Integer, _
        ByVal intBatchNumber As Integer)
        ' Writes every writable column, so callers must supply the current value of any field they
        ' do not mean to change; it neither opens nor closes scConnection, which must already be
        ' open.
        Try
            ' DBTimeStamp, which GetDataRow reads, is absent from this SET list, so no Update
            ' overload ever writes it.
            Dim strSQL As String = "UPDATE [TransactionHold] SET [StoreID] = @StoreID, [TransactionType] = @TransactionType, [HoldComment] = @HoldComment, [RecallID] = @RecallID, [Comment] = @Comment, [PriceLevel] = @PriceLevel, [DiscountMethod] = @DiscountMethod, [DiscountPercent] = @DiscountPercent, [Taxable] = @Taxable, [CustomerID] = @CustomerID, [DeltaDeposit] = @DeltaDeposit, [DepositOverride] = @DepositOverride, [DepositPrevious] = @DepositPrevious, [PaymentsPrevious] = @PaymentsPrevious, [TaxPrevious] = @TaxPrevious, [SalesRepID] = @SalesRepID, [ShipToID] = @ShipToID, [TransactionTime] = @TransactionTime, [ExpirationOrDueDate] = @ExpirationOrDueDate, [ReturnMode] = @ReturnMode, [ReferenceNumber] = @ReferenceNumber, [ShippingChargePurchased] = @ShippingChargePurchased, [ShippingChargeOverride] = @ShippingChargeOverride, [ShippingServiceID] = @ShippingServiceID, [ShippingTrackingNumber] = @ShippingTrackingNumber, [ShippingNotes] = @ShippingNotes, [ReasonCodeID] = @ReasonCodeID, [ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, [DefaultDiscountReasonCodeID] = @DefaultDiscountReasonCodeID, [DefaultReturnReasonCodeID] = @DefaultReturnReasonCodeID, [DefaultTaxChangeReasonCodeID] = @DefaultTaxChangeReasonCodeID, [BatchNumber] = @BatchNumber WHERE [ID] = @ID"
            'Execute SQL...
            Using scCommand As New SqlCommand(strSQL, scConnection)
                'Set optional command timeout, if specified...
                scCommand.CommandTimeout = 15
                'Add parameters for each field...
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Each value gets an explicit SqlDbType matching its column, so SqlClient does not
                ' infer the type from the .NET value.
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                ' String arguments are assigned as they come; a Nothing string leaves the
                ' parameter without a value, which SqlClient reports as a parameter that was not
                ' supplied rather than storing NULL.
                scCommand.Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
                scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
                scCommand.Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
                ' The Double goes to a SQL float, so DiscountPercent keeps binary floating-point
                ' values, unlike the Money fields, which take Decimal.
                scCommand.Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
                scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                ' SQL money keeps four decimal places, so finer fractions in the Decimal are not
                ' stored.
                scCommand.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
                scCommand.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
                scCommand.Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
                scCommand.Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
                scCommand.Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                ' SqlDbType.DateTime only accepts years from 1753 onward, so an unset Date, which
                ' is year 1, fails at execution and surfaces through the wrapped error below.
                scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                scCommand.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
                ' Booleans reach the bit columns as 1 for True and 0 for False.
                scCommand.Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
                scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                scCommand.Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
                scCommand.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
                scCommand.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
                scCommand.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
                scCommand.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                scCommand.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
                scCommand.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
                scCommand.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
                ' BatchNumber is the last of the 33 SET columns; a column added to the statement
                ' needs a matching parameter here, or the server reports its name as undeclared.
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                'Execute the command.
                scCommand.ExecuteNonQuery()
            End Using
        Catch eex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.Update: Error updating record in table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <exclude/>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
        ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        ' Same named-column update as the first overload, but on the caller's open connection,
        ' which stays open afterwards; if a local transaction is pending on that connection,
        ' SqlClient refuses a command not enlisted in it, so use the transaction overload then.
        Dim lstTokens As New List(Of String)
        Try
            For Each aspParam As SqlParameter In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName))
                lstTokens.Add(("[" & aspParam.ParameterName.TrimStart("@"c) & "] = " & aspParam.ParameterName))
            Next aspParam
            ' Example: a single @BatchNumber parameter gives "UPDATE [TransactionHold] SET
            ' [BatchNumber] = @BatchNumber WHERE [ID] = @ID", leaving every other column as it
            ' was.
            Dim strSQL As String = "UPDATE [TransactionHold] SET " & String.Join(", ", lstTokens.ToArray) & " WHERE [ID] = @ID"
            'Execute SQL...
            Using scCommand As New SqlCommand(strSQL, scConnection)
                'Set optional command timeout, if specified...
                scCommand.CommandTimeout = 15
                'Add parameters for each field...
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                With scCommand.Parameters
                    .AddRange(aspParams)
                End With
                'Execute the command.
                scCommand.ExecuteNonQuery()
            End Using
        Catch eex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.Update: Error updating record in table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <exclude/>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
        ByVal intID As Integer, ByVal intStoreID As Integer, ByVal shtTransactionType As Short, ByVal strHoldComment As String, _
        ByVal intRecallID As Integer, ByVal strComment As String, ByVal shtPriceLevel As Short, _
        ByVal shtDiscountMethod As Short, ByVal dblDiscountPercent As Double, _
        ByVal blnTaxable As Boolean, ByVal intCustomerID As Integer, ByVal decDeltaDeposit As Decimal, _
        ByVal blnDepositOverride As Boolean, ByVal decDepositPrevious As Decimal, _
        ByVal decPaymentsPrevious As Decimal, ByVal decTaxPrevious As Decimal, _
        ByVal intSalesRepID As Integer, ByVal intShipToID As Integer, _
        ByVal dtTransactionTime As Date, ByVal dtExpirationOrDueDate As Date, _
        ByVal blnReturnMode As Boolean, ByVal strReferenceNumber As String, ByVal decShippingChargePurchased As Decimal, _
        ByVal blnShippingChargeOverride As Boolean, ByVal intShippingServiceID As Integer, _
        ByVal strShippingTrackingNumber As String, ByVal strShippingNotes As String, _
        ByVal intReasonCodeID As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, _
        ByVal intDefaultDiscountReasonCodeID As Integer, ByVal intDefaultReturnReasonCodeID As Integer, ByVal intDefaultTaxChangeReasonCodeID As Integer, _
        ByVal intBatchNumber As Integer)
        ' Same full-column update as the connection-only overload, but the command is enlisted in
        ' stTransaction, so the change commits or rolls back with the caller's other work;
        ' stTransaction must belong to scConnection, or SqlClient refuses to execute.
        Try
            Dim strSQL As String = "UPDATE [TransactionHold] SET [StoreID] = @StoreID, [TransactionType] = @TransactionType, [HoldComment] = @HoldComment, [RecallID] = @RecallID, [Comment] = @Comment, [PriceLevel] = @PriceLevel, [DiscountMethod] = @DiscountMethod, [DiscountPercent] = @DiscountPercent, [Taxable] = @Taxable, [CustomerID] = @CustomerID, [DeltaDeposit] = @DeltaDeposit, [DepositOverride] = @DepositOverride, [DepositPrevious] = @DepositPrevious, [PaymentsPrevious] = @PaymentsPrevious, [TaxPrevious] = @TaxPrevious, [SalesRepID] = @SalesRepID, [ShipToID] = @ShipToID, [TransactionTime] = @TransactionTime, [ExpirationOrDueDate] = @ExpirationOrDueDate, [ReturnMode] = @ReturnMode, [ReferenceNumber] = @ReferenceNumber, [ShippingChargePurchased] = @ShippingChargePurchased, [ShippingChargeOverride] = @ShippingChargeOverride, [ShippingServiceID] = @ShippingServiceID, [ShippingTrackingNumber] = @ShippingTrackingNumber, [ShippingNotes] = @ShippingNotes, [ReasonCodeID] = @ReasonCodeID, [ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, [DefaultDiscountReasonCodeID] = @DefaultDiscountReasonCodeID, [DefaultReturnReasonCodeID] = @DefaultReturnReasonCodeID, [DefaultTaxChangeReasonCodeID] = @DefaultTaxChangeReasonCodeID, [BatchNumber] = @BatchNumber WHERE [ID] = @ID"
            'Execute SQL...
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                'Set optional command timeout, if specified...
                scCommand.CommandTimeout = 15
                'Add parameters for each field...
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                scCommand.Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
                scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
                scCommand.Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
                scCommand.Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
                scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
                scCommand.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
                scCommand.Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
                scCommand.Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
                scCommand.Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                ' SQL datetime stores time in steps of about 3.33 ms, so a TransactionTime of
                ' 10:00:00.001 is stored as 10:00:00.000.
                scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                scCommand.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
                scCommand.Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
                scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                scCommand.Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
                scCommand.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
                scCommand.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
                scCommand.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
                scCommand.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                scCommand.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
                scCommand.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
                scCommand.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                'Execute the command.
                scCommand.ExecuteNonQuery()
            End Using
        Catch eex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.Update: Error updating record in table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <exclude/>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
        ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        ' Named-column update inside the caller's transaction; validation and statement building
        ' match the other ParamArray overloads, and only the command construction differs.
        Dim lstTokens As New List(Of String)
        Try
            For Each aspParam As SqlParameter In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName))
                lstTokens.Add(("[" & aspParam.ParameterName.TrimStart("@"c) & "] = " & aspParam.ParameterName))
            Next aspParam
            Dim strSQL As String = "UPDATE [TransactionHold] SET " & String.Join(", ", lstTokens.ToArray) & " WHERE [ID] = @ID"
            'Execute SQL...
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                'Set optional command timeout, if specified...
                scCommand.CommandTimeout = 15
                'Add parameters for each field...
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                With scCommand.Parameters
                    .AddRange(aspParams)
                End With
                'Execute the command.
                scCommand.ExecuteNonQuery()
            End Using
        Catch eex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.Update: Error updating record in table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region "GetDataRow() Methods..."

    ''' <exclude/>
    Friend Shared Function GetDataRow() As clsDrTransactionHold
        'Initialize to default value in case no rows are retrieved.
        Dim drRecord As clsDrTransactionHold = Nothing
        ' Reads every row of the table and keeps only the first; with no WHERE or ORDER BY in the
        ' query, which row comes first is up to the server.
        Try
            ' DBTimeStamp is selected along with the data columns, so the returned row carries it
            ' even though the Update overloads never write it.
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
            'Define connection.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                'Define command.
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    'Set optional command timeout, if specified...
                    scCommand.CommandTimeout = 15
                    'Define adapter.
                    Using daAdapter As New SqlDataAdapter(scCommand)
                        'Fill dataset.
                        Using dtData As New clsDbTransactionHold.clsDtTransactionHold
                            ' Fill matches result columns to the typed clsDtTransactionHold
                            ' columns by name, so the SELECT list must keep the same column names
                            ' as that table.
                            daAdapter.Fill(dtData)
                            ' Zero rows leave drRecord at Nothing, and that Nothing is the only
                            ' way "not found" is reported, so callers must check for it.
                            If dtData.Rows.Count > 0 Then
                                drRecord = dtData.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch eex As System.Threading.ThreadAbortException
            ' Kept apart from the general handler so a thread abort is not wrapped as a retrieval
            ' error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
        ' Returned after the Try so the Nothing default reaches the caller when no row was read.
        Return drRecord
    End Function

    ''' <exclude/>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrTransactionHold
        'Initialize to default value in case no rows are retrieved.
        Dim drRecord As clsDrTransactionHold = Nothing
        ' Same query as the parameterless overload, filtered by equality on each parameter; with
        ' no parameters no WHERE is added and it returns the first row of the whole table.
        Try
            Dim saTokens As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [DBTimeStamp], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber] FROM [TransactionHold]"
            'Add filter...
            For Each aspParam As SqlParameter In aspParams
                ' Validation runs before the connection opens, and the thrown exception is wrapped
                ' again by the handler below.
                If Not aspParam.ParameterName.StartsWith("@") Then Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName))
                ' Trim strips '@' from both ends of the name, whereas the Update overloads strip
                ' only leading ones; for an ordinary name such as @CustomerID both yield
                ' CustomerID.
                saTokens.Add(("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName))
            Next aspParam
            If saTokens.Count > 0 Then
                ' Example: @CustomerID and @StoreID give "... FROM [TransactionHold] WHERE
                ' [CustomerID] = @CustomerID AND [StoreID] = @StoreID", so a row must match every
                ' parameter to be returned.
                strSQL &= (" WHERE " & Join(saTokens.ToArray, " AND "))
            End If
            'Define connection.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                'Define command.
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    'Set optional command timeout, if specified...
                    scCommand.CommandTimeout = 15
                    ' A parameter whose Value is DBNull.Value compares the column to NULL with =,
                    ' which matches no row under the default ANSI_NULLS setting, so the function
                    ' then returns Nothing.
                    scCommand.Parameters.AddRange(aspParams)
                    'Define adapter.
                    Using daAdapter As New SqlDataAdapter(scCommand)
                        'Fill dataset.
                        Using dtData As New clsDbTransactionHold.clsDtTransactionHold
                            daAdapter.Fill(dtData)
                            If dtData.Rows.Count > 0 Then
                                ' When several rows match, only the first is kept and the rest go
                                ' away with dtData; the order among them is again up to the
                                ' server.
                                drRecord = dtData.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch eex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' This also wraps the parameter-name ApplicationException thrown above, so callers see
            ' one error type for both validation and database failures.
            Throw New ApplicationException("clsDbTransactionHold.GetDataRow: Error retrieving data from table ""TransactionHold"": " & ex.Message, ex)
        End Try
        Return drRecord
    End Function

#End Region


End Class
