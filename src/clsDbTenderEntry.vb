' Writes one row to the TenderEntry table through five Insert overloads that differ in who owns
' the connection and whether the row key is generated or supplied. The two overloads without a
' connection argument open their own from Settings.RmsConnectionString and close it; the other
' three run on a connection the caller has already opened, and one of them also enlists its
' commands in a caller's SqlTransaction. Overloads returning Integer leave [ID] out and then read
' the new key with SELECT @@Identity on the same connection, so insert and read must run in that
' order in one session. Sub overloads write a caller-chosen [ID] and return nothing.
Partial Friend NotInheritable Class clsDbTenderEntry

    ''' <summary>
    ''' Add a new record to the table "TenderEntry".
    ''' </summary>
    Friend Shared Function Insert(ByVal intBatchNumber As Integer, ByVal strCreditCardExpiration As String, ByVal intOrderHistoryID As Integer, ByVal intDropPayoutID As Integer, ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intTenderID As Integer, _
                                  ByVal intPaymentID As Integer, ByVal strDescription As String, ByVal strCreditCardNumber As String, ByVal strCreditCardApprovalCode As String, ByVal decAmount As Decimal, ByVal strAccountHolder As String, ByVal decRoundingError As Decimal, _
                                  ByVal decAmountForeign As Decimal, ByVal strBankNumber As String, ByVal strSerialNumber As String, ByVal strState As String, ByVal strLicense As String, ByVal dtBirthDate As Nullable(Of Date), ByVal strTransitNumber As String, _
                                  ByVal intVisaNetAuthorizationID As Integer, ByVal decDebitSurcharge As Decimal, ByVal decCashBackSurcharge As Decimal, ByVal blnIsCreateNew As Boolean) As Integer

        ' The column and parameter lists name 25 fields and leave out [ID]; the row's key is read
        ' back through @@Identity below. Each @name here must match a Parameters.Add call, because
        ' SqlClient binds parameters by name, not by position, and a name with no matching
        ' parameter makes the server reject the statement.
        Const strSQL As String = "INSERT INTO [TenderEntry] ([BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew]) " & _
                                 "VALUES (@BatchNumber, @CreditCardExpiration, @OrderHistoryID, @DropPayoutID, @StoreID, @TransactionNumber, @TenderID, @PaymentID, @Description, @CreditCardNumber, @CreditCardApprovalCode, @Amount, @AccountHolder, @RoundingError, @AmountForeign, @BankNumber, @SerialNumber, @State, @License, @BirthDate, @TransitNumber, @VisaNetAuthorizationID, @DebitSurcharge, @CashBackSurcharge, @IsCreateNew)"

        ' Any exception from opening, building or running the commands goes to the handlers at the
        ' end, so callers get either the new key or an exception, never a partial result.
        Try
            ' This overload owns the connection: Using disposes it even when an exception leaves
            ' the block, so a failed insert does not leave the connection open.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened once and shared by both commands below; the key read
                ' depends on running in the same session as the insert.
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' Fifteen seconds per command, half the SqlClient default of 30; a statement
                    ' that runs longer raises a SqlException, which reaches the caller wrapped as
                    ' an ApplicationException.
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    ' NVarChar parameters are added without a size, so SqlClient sizes each from
                    ' the string passed in. Strings are sent as given: only BirthDate turns
                    ' Nothing into DBNull, and a parameter whose Value is Nothing counts as not
                    ' supplied, so callers pass an empty string rather than Nothing.
                    scCommand.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                    scCommand.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
                    scCommand.Parameters.Add("@DropPayoutID", SqlDbType.Int).Value = intDropPayoutID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    scCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                    scCommand.Parameters.Add("@PaymentID", SqlDbType.Int).Value = intPaymentID
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scCommand.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                    scCommand.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                    ' Money keeps four decimal places, so a Decimal such as 12.34567 cannot be
                    ' stored exactly, and a value beyond money's range of about plus or minus 922
                    ' trillion fails the conversion and the whole insert.
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    scCommand.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                    scCommand.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                    scCommand.Parameters.Add("@AmountForeign", SqlDbType.Money).Value = decAmountForeign
                    scCommand.Parameters.Add("@BankNumber", SqlDbType.NVarChar).Value = strBankNumber
                    scCommand.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
                    scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                    scCommand.Parameters.Add("@License", SqlDbType.NVarChar).Value = strLicense
                    ' A Nullable(Of Date) with no value boxes to Nothing, which SqlClient would
                    ' treat as a missing parameter, so the empty case is sent as DBNull.Value and
                    ' the column gets SQL NULL.
                    If dtBirthDate Is Nothing Then
                        scCommand.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        ' With a value, the Date is sent as SQL DateTime, whose range begins far
                        ' later than Date.MinValue; an uninitialized Date therefore fails the
                        ' insert instead of storing a placeholder.
                        scCommand.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = dtBirthDate
                    End If
                    scCommand.Parameters.Add("@TransitNumber", SqlDbType.NVarChar).Value = strTransitNumber
                    scCommand.Parameters.Add("@VisaNetAuthorizationID", SqlDbType.Int).Value = intVisaNetAuthorizationID
                    scCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                    scCommand.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                    ' Bit receives True as 1 and False as 0.
                    scCommand.Parameters.Add("@IsCreateNew", SqlDbType.Bit).Value = blnIsCreateNew

                    ' The row count returned by ExecuteNonQuery is ignored; success is judged only
                    ' by the absence of an exception.
                    scCommand.ExecuteNonQuery()
                End Using

                ' @@Identity gives the last identity value generated in the current session, so it
                ' has to run on this same open connection right after the insert; a fresh
                ' connection would not see the value.
                Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                    scCommand.CommandTimeout = 15
                    ' ExecuteScalar returns the identity as a boxed numeric and CInt converts it.
                    ' If the session holds no identity value the result is DBNull, CInt throws,
                    ' and the caller gets the wrapped exception. Example: the insert generates key
                    ' 4711, so the function returns 4711.
                    Insert = CInt(scCommand.ExecuteScalar)
                End Using

                ' The session ends here only after the key has been read; on the exception path
                ' the surrounding Using closes the connection instead.
                scConnection.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown untouched so an aborting thread is not reported
            ' to callers as a database error.
            Throw
        Catch ex As Exception
            ' Every other exception, including SqlException and cast failures, is wrapped with the
            ' method and table name in the message and kept as InnerException, so callers can
            ' catch ApplicationException and still inspect the server's error.
            Throw New ApplicationException("clsDbTenderEntry.Insert: Error inserting record to table ""TenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Add a new record to the table "TenderEntry".
    ''' </summary>
    Friend Shared Sub Insert(ByVal intBatchNumber As Integer, ByVal strCreditCardExpiration As String, ByVal intOrderHistoryID As Integer, ByVal intDropPayoutID As Integer, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intTransactionNumber As Integer, ByVal intTenderID As Integer, _
                             ByVal intPaymentID As Integer, ByVal strDescription As String, ByVal strCreditCardNumber As String, ByVal strCreditCardApprovalCode As String, ByVal decAmount As Decimal, ByVal strAccountHolder As String, ByVal decRoundingError As Decimal, _
                             ByVal decAmountForeign As Decimal, ByVal strBankNumber As String, ByVal strSerialNumber As String, ByVal strState As String, ByVal strLicense As String, ByVal dtBirthDate As Nullable(Of Date), ByVal strTransitNumber As String, _
                             ByVal intVisaNetAuthorizationID As Integer, ByVal decDebitSurcharge As Decimal, ByVal decCashBackSurcharge As Decimal, ByVal blnIsCreateNew As Boolean)

        ' Same statement as the key-returning overload plus [ID] taken from intID, 26 columns in
        ' all; since the caller chooses the key, nothing is read back and no second query follows.
        Const strSQL As String = "INSERT INTO [TenderEntry] ([BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew]) " & _
                                 "VALUES (@BatchNumber, @CreditCardExpiration, @OrderHistoryID, @DropPayoutID, @StoreID, @ID, @TransactionNumber, @TenderID, @PaymentID, @Description, @CreditCardNumber, @CreditCardApprovalCode, @Amount, @AccountHolder, @RoundingError, @AmountForeign, @BankNumber, @SerialNumber, @State, @License, @BirthDate, @TransitNumber, @VisaNetAuthorizationID, @DebitSurcharge, @CashBackSurcharge, @IsCreateNew)"

        Try
            ' Each call opens and closes its own connection, so several rows written through this
            ' overload cannot share a transaction.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' Same fifteen-second limit as the other overloads; a timeout surfaces as the
                    ' wrapped exception.
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    scCommand.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                    scCommand.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
                    scCommand.Parameters.Add("@DropPayoutID", SqlDbType.Int).Value = intDropPayoutID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' intID is written exactly as given; this method does not check it against
                    ' existing rows, so a clash with a key or unique constraint is reported by the
                    ' server and arrives wrapped.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    scCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                    scCommand.Parameters.Add("@PaymentID", SqlDbType.Int).Value = intPaymentID
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scCommand.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                    scCommand.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    scCommand.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                    scCommand.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                    scCommand.Parameters.Add("@AmountForeign", SqlDbType.Money).Value = decAmountForeign
                    scCommand.Parameters.Add("@BankNumber", SqlDbType.NVarChar).Value = strBankNumber
                    scCommand.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
                    scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                    scCommand.Parameters.Add("@License", SqlDbType.NVarChar).Value = strLicense
                    ' BirthDate follows the same rule as in the first overload: no value becomes
                    ' SQL NULL.
                    If dtBirthDate Is Nothing Then
                        scCommand.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = dtBirthDate
                    End If
                    scCommand.Parameters.Add("@TransitNumber", SqlDbType.NVarChar).Value = strTransitNumber
                    scCommand.Parameters.Add("@VisaNetAuthorizationID", SqlDbType.Int).Value = intVisaNetAuthorizationID
                    scCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                    scCommand.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                    scCommand.Parameters.Add("@IsCreateNew", SqlDbType.Bit).Value = blnIsCreateNew

                    ' With no key to return, a normal return from this call is the only sign that
                    ' the server accepted the row.
                    scCommand.ExecuteNonQuery()
                End Using

                ' Nothing has to run after the insert, so the connection is closed right away;
                ' Using still disposes it on the error path.
                scConnection.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped, as in the other overloads.
            Throw
        Catch ex As Exception
            ' The message text is identical across all five overloads, so the stack trace, not the
            ' message, tells which overload failed.
            Throw New ApplicationException("clsDbTenderEntry.Insert: Error inserting record to table ""TenderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Add a new record to the table "TenderEntry".
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal intBatchNumber As Integer, ByVal strCreditCardExpiration As String, ByVal intOrderHistoryID As Integer, ByVal intDropPayoutID As Integer, ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intTenderID As Integer, ByVal intPaymentID As Integer, _
                                  ByVal strDescription As String, ByVal strCreditCardNumber As String, ByVal strCreditCardApprovalCode As String, ByVal decAmount As Decimal, ByVal strAccountHolder As String, ByVal decRoundingError As Decimal, ByVal decAmountForeign As Decimal, ByVal strBankNumber As String, _
                                  ByVal strSerialNumber As String, ByVal strState As String, ByVal strLicense As String, ByVal dtBirthDate As Nullable(Of Date), ByVal strTransitNumber As String, ByVal intVisaNetAuthorizationID As Integer, ByVal decDebitSurcharge As Decimal, ByVal decCashBackSurcharge As Decimal, _
                                  ByVal blnIsCreateNew As Boolean) As Integer

        ' Same 25-column, key-generating insert as the first overload, but run on scConnection
        ' from the caller, which must already be open; a closed connection makes ExecuteNonQuery
        ' throw InvalidOperationException, which is wrapped below.
        Const strSQL As String = "INSERT INTO [TenderEntry] ([BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew]) " & _
                                 "VALUES (@BatchNumber, @CreditCardExpiration, @OrderHistoryID, @DropPayoutID, @StoreID, @TransactionNumber, @TenderID, @PaymentID, @Description, @CreditCardNumber, @CreditCardApprovalCode, @Amount, @AccountHolder, @RoundingError, @AmountForeign, @BankNumber, @SerialNumber, @State, @License, @BirthDate, @TransitNumber, @VisaNetAuthorizationID, @DebitSurcharge, @CashBackSurcharge, @IsCreateNew)"

        Try
            ' Using disposes only the command: the connection stays open and remains the caller's
            ' to close. If the caller has begun a SqlTransaction on this connection, SqlClient
            ' refuses a command that does not carry it, so that case needs the overload taking
            ' stTransaction.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                scCommand.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
                scCommand.Parameters.Add("@DropPayoutID", SqlDbType.Int).Value = intDropPayoutID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                scCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                scCommand.Parameters.Add("@PaymentID", SqlDbType.Int).Value = intPaymentID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                scCommand.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                scCommand.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                scCommand.Parameters.Add("@AmountForeign", SqlDbType.Money).Value = decAmountForeign
                scCommand.Parameters.Add("@BankNumber", SqlDbType.NVarChar).Value = strBankNumber
                scCommand.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
                scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                scCommand.Parameters.Add("@License", SqlDbType.NVarChar).Value = strLicense
                If dtBirthDate Is Nothing Then
                    scCommand.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = dtBirthDate
                End If
                scCommand.Parameters.Add("@TransitNumber", SqlDbType.NVarChar).Value = strTransitNumber
                scCommand.Parameters.Add("@VisaNetAuthorizationID", SqlDbType.Int).Value = intVisaNetAuthorizationID
                scCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                scCommand.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                scCommand.Parameters.Add("@IsCreateNew", SqlDbType.Bit).Value = blnIsCreateNew

                ' The insert is committed on its own when it completes, since no transaction is
                ' attached here.
                scCommand.ExecuteNonQuery()
            End Using

            ' Read on the same caller-owned connection immediately after the insert, so the
            ' session still holds this row's key.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                scCommand.CommandTimeout = 15
                ' @@Identity arrives as a numeric value; a key above Integer.MaxValue (2147483647)
                ' makes CInt throw OverflowException, which is wrapped like any other failure.
                Insert = CInt(scCommand.ExecuteScalar)
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged.
            Throw
        Catch ex As Exception
            ' The caller's connection is left open on failure as well; closing it stays with the
            ' caller.
            Throw New ApplicationException("clsDbTenderEntry.Insert: Error inserting record to table ""TenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Add a new record to the table "TenderEntry".
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal intBatchNumber As Integer, ByVal strCreditCardExpiration As String, ByVal intOrderHistoryID As Integer, ByVal intDropPayoutID As Integer, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intTransactionNumber As Integer, ByVal intTenderID As Integer, _
                         ByVal intPaymentID As Integer, ByVal strDescription As String, ByVal strCreditCardNumber As String, ByVal strCreditCardApprovalCode As String, ByVal decAmount As Decimal, ByVal strAccountHolder As String, ByVal decRoundingError As Decimal, ByVal decAmountForeign As Decimal, ByVal strBankNumber As String, _
                         ByVal strSerialNumber As String, ByVal strState As String, ByVal strLicense As String, ByVal dtBirthDate As Nullable(Of Date), ByVal strTransitNumber As String, ByVal intVisaNetAuthorizationID As Integer, ByVal decDebitSurcharge As Decimal, ByVal decCashBackSurcharge As Decimal, _
                         ByVal blnIsCreateNew As Boolean)

        ' 26 columns with a caller-supplied [ID], run on the caller's open connection; this is the
        ' only overload that neither owns a connection nor returns a value.
        Const strSQL As String = "INSERT INTO [TenderEntry] ([BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew]) " & _
                                 "VALUES (@BatchNumber, @CreditCardExpiration, @OrderHistoryID, @DropPayoutID, @StoreID, @ID, @TransactionNumber, @TenderID, @PaymentID, @Description, @CreditCardNumber, @CreditCardApprovalCode, @Amount, @AccountHolder, @RoundingError, @AmountForeign, @BankNumber, @SerialNumber, @State, @License, @BirthDate, @TransitNumber, @VisaNetAuthorizationID, @DebitSurcharge, @CashBackSurcharge, @IsCreateNew)"

        Try
            ' The command is built on the connection alone, so the caller stays responsible for
            ' opening and closing scConnection, and a transaction already begun on it would make
            ' SqlClient reject this command.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                scCommand.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
                scCommand.Parameters.Add("@DropPayoutID", SqlDbType.Int).Value = intDropPayoutID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                ' The caller-chosen key goes straight into [ID]; no lookup or check happens before
                ' the insert.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                scCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                scCommand.Parameters.Add("@PaymentID", SqlDbType.Int).Value = intPaymentID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                scCommand.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                scCommand.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                scCommand.Parameters.Add("@AmountForeign", SqlDbType.Money).Value = decAmountForeign
                scCommand.Parameters.Add("@BankNumber", SqlDbType.NVarChar).Value = strBankNumber
                scCommand.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
                scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                scCommand.Parameters.Add("@License", SqlDbType.NVarChar).Value = strLicense
                ' As in every overload, an empty BirthDate is sent as DBNull rather than Nothing.
                If dtBirthDate Is Nothing Then
                    scCommand.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = dtBirthDate
                End If
                scCommand.Parameters.Add("@TransitNumber", SqlDbType.NVarChar).Value = strTransitNumber
                scCommand.Parameters.Add("@VisaNetAuthorizationID", SqlDbType.Int).Value = intVisaNetAuthorizationID
                scCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                scCommand.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                scCommand.Parameters.Add("@IsCreateNew", SqlDbType.Bit).Value = blnIsCreateNew

                ' Nothing follows the insert, so this overload makes a single round trip, unlike
                ' the key-returning ones.
                scCommand.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' Thread aborts are rethrown without wrapping.
            Throw
        Catch ex As Exception
            ' Failures are wrapped; the connection is not closed here because the caller owns it.
            Throw New ApplicationException("clsDbTenderEntry.Insert: Error inserting record to table ""TenderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Add a new record to the table "TenderEntry".
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intBatchNumber As Integer, ByVal strCreditCardExpiration As String, ByVal intOrderHistoryID As Integer, ByVal intDropPayoutID As Integer, ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intTenderID As Integer, ByVal intPaymentID As Integer, ByVal strDescription As String, _
                    ByVal strCreditCardNumber As String, ByVal strCreditCardApprovalCode As String, ByVal decAmount As Decimal, ByVal strAccountHolder As String, ByVal decRoundingError As Decimal, ByVal decAmountForeign As Decimal, ByVal strBankNumber As String, ByVal strSerialNumber As String, ByVal strState As String, _
                    ByVal strLicense As String, ByVal dtBirthDate As Nullable(Of Date), ByVal strTransitNumber As String, ByVal intVisaNetAuthorizationID As Integer, ByVal decDebitSurcharge As Decimal, ByVal decCashBackSurcharge As Decimal, ByVal blnIsCreateNew As Boolean) As Integer

        ' Same 25-column, key-generating insert, but both the insert and the key read run inside
        ' stTransaction, so the row becomes permanent only when the caller commits it.
        Const strSQL As String = "INSERT INTO [TenderEntry] ([BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew]) " & _
                                 "VALUES (@BatchNumber, @CreditCardExpiration, @OrderHistoryID, @DropPayoutID, @StoreID, @TransactionNumber, @TenderID, @PaymentID, @Description, @CreditCardNumber, @CreditCardApprovalCode, @Amount, @AccountHolder, @RoundingError, @AmountForeign, @BankNumber, @SerialNumber, @State, @License, @BirthDate, @TransitNumber, @VisaNetAuthorizationID, @DebitSurcharge, @CashBackSurcharge, @IsCreateNew)"

        'Add all parameters to command.
        Try
            ' stTransaction is required when the caller has begun a transaction on scConnection:
            ' SqlClient throws InvalidOperationException for a command on that connection whose
            ' Transaction is unset, and the transaction must belong to scConnection itself.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                scCommand.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
                scCommand.Parameters.Add("@DropPayoutID", SqlDbType.Int).Value = intDropPayoutID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                scCommand.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                scCommand.Parameters.Add("@PaymentID", SqlDbType.Int).Value = intPaymentID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                scCommand.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                scCommand.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                scCommand.Parameters.Add("@AmountForeign", SqlDbType.Money).Value = decAmountForeign
                scCommand.Parameters.Add("@BankNumber", SqlDbType.NVarChar).Value = strBankNumber
                scCommand.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
                scCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                scCommand.Parameters.Add("@License", SqlDbType.NVarChar).Value = strLicense
                If dtBirthDate Is Nothing Then
                    scCommand.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = dtBirthDate
                End If
                scCommand.Parameters.Add("@TransitNumber", SqlDbType.NVarChar).Value = strTransitNumber
                scCommand.Parameters.Add("@VisaNetAuthorizationID", SqlDbType.Int).Value = intVisaNetAuthorizationID
                scCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                scCommand.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                scCommand.Parameters.Add("@IsCreateNew", SqlDbType.Bit).Value = blnIsCreateNew

                ' If the insert fails, the exception is wrapped below but the transaction is
                ' neither committed nor rolled back here; deciding that is left to the caller.
                scCommand.ExecuteNonQuery()
            End Using

            ' The key read must carry stTransaction too, for the same SqlClient rule; running in
            ' the same session, it sees the identity generated by the still-uncommitted insert.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The key is handed back before the caller commits; after a rollback no row
                ' carries it.
                Insert = CInt(scCommand.ExecuteScalar)
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped, leaving the transaction for the caller to
            ' handle.
            Throw
        Catch ex As Exception
            ' The original exception stays as InnerException, so a caller rolling back can still
            ' see why the insert failed.
            Throw New ApplicationException("clsDbTenderEntry.Insert: Error inserting record to table ""TenderEntry"": " & ex.Message, ex)
        End Try
    End Function

End Class
