' Writes rows of the TenderEntry table in SQL Server through parameterized commands. Insert adds a
' complete row, and Update changes the row whose ID matches. Full-row updates overwrite every
' non-key column from typed arguments, while the ParamArray updates build their SET list only from
' the SqlParameter objects the caller passes. Each update shape comes in three connection modes:
' it opens its own connection from Settings.RmsConnectionString, it uses a caller's connection, or
' it uses a caller's connection and transaction. Insert exists only in the last mode. No state is
' shared between calls, and every failure except a thread abort is rethrown as an
' ApplicationException that wraps the original error.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTenderEntry

    '''--------------------------------------------------------------------
    ''' <summary>
    ''' Creates a new record in table "TenderEntry" with values from 
    ''' supplied parameters.
    ''' </summary>
    ''' <returns>
    ''' Void.
    ''' </returns>
    ''' <remarks>
    ''' Requires the .NET framework 3.5 due to Nullables.
    ''' </remarks>
    '''--------------------------------------------------------------------
    Friend Shared Sub Insert( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction, _
                ByVal intBatchNumber As Integer, _
                ByVal strCreditCardExpiration As String, _
                ByVal intOrderHistoryID As Integer, _
                ByVal intDropPayoutID As Integer, _
                ByVal intStoreID As Integer, _
                ByVal intID As Integer, _
                ByVal intTransactionNumber As Integer, _
                ByVal intTenderID As Integer, _
                ByVal intPaymentID As Integer, _
                ByVal strDescription As String, _
                ByVal strCreditCardNumber As String, _
                ByVal strCreditCardApprovalCode As String, _
                ByVal decAmount As Decimal, _
                ByVal strAccountHolder As String, _
                ByVal decRoundingError As Decimal, _
                ByVal decAmountForeign As Decimal, _
                ByVal strBankNumber As String, _
                ByVal strSerialNumber As String, _
                ByVal strState As String, _
                ByVal strLicense As String, _
                ByVal dtBirthDate As Nullable(Of DateTime), _
                ByVal strTransitNumber As String, _
                ByVal intVisaNetAuthorizationID As Integer, _
                ByVal decDebitSurcharge As Decimal, _
                ByVal decCashBackSurcharge As Decimal, _
                ByVal blnIsCreateNew As Boolean _
            )

        ' ID is inserted like any other column, so the caller supplies the key value and nothing
        ' is read back from the server. The column list and the placeholder list must keep the
        ' same length and order, and each placeholder needs a parameter of the same name below.
        Const strSQL As String = "INSERT INTO [TenderEntry] (" & _
            "[BatchNumber], " & _
            "[CreditCardExpiration], " & _
            "[OrderHistoryID], " & _
            "[DropPayoutID], " & _
            "[StoreID], " & _
            "[ID], " & _
            "[TransactionNumber], " & _
            "[TenderID], " & _
            "[PaymentID], " & _
            "[Description], " & _
            "[CreditCardNumber], " & _
            "[CreditCardApprovalCode], " & _
            "[Amount], " & _
            "[AccountHolder], " & _
            "[RoundingError], " & _
            "[AmountForeign], " & _
            "[BankNumber], " & _
            "[SerialNumber], " & _
            "[State], " & _
            "[License], " & _
            "[BirthDate], " & _
            "[TransitNumber], " & _
            "[VisaNetAuthorizationID], " & _
            "[DebitSurcharge], " & _
            "[CashBackSurcharge], " & _
            "[IsCreateNew]" & _
            ") VALUES (" & _
            "@BatchNumber, " & _
            "@CreditCardExpiration, " & _
            "@OrderHistoryID, " & _
            "@DropPayoutID, " & _
            "@StoreID, " & _
            "@ID, " & _
            "@TransactionNumber, " & _
            "@TenderID, " & _
            "@PaymentID, " & _
            "@Description, " & _
            "@CreditCardNumber, " & _
            "@CreditCardApprovalCode, " & _
            "@Amount, " & _
            "@AccountHolder, " & _
            "@RoundingError, " & _
            "@AmountForeign, " & _
            "@BankNumber, " & _
            "@SerialNumber, " & _
            "@State, " & _
            "@License, " & _
            "@BirthDate, " & _
            "@TransitNumber, " & _
            "@VisaNetAuthorizationID, " & _
            "@DebitSurcharge, " & _
            "@CashBackSurcharge, " & _
            "@IsCreateNew)"

        ' Command creation, parameter binding and execution all sit inside the Try, so a closed
        ' connection, a conversion error or a server error is reported through the single wrapping
        ' Catch.
        Try
            ' The connection must already be open, and stTransaction must be the connection's
            ' pending transaction if it has one, because SqlClient refuses a mismatch. Commit and
            ' rollback are left to the caller, so the new row becomes permanent only when the
            ' caller commits.
            Using cmdSave As New SqlCommand(strSQL, scConnection, stTransaction)

                '--- Command-time should be low to trigger time-out on locked records.
                cmdSave.CommandTimeout = 15
                ' Parameters bind by name, not by position, so their order here need not follow
                ' the column list. A placeholder with no matching parameter makes the server
                ' reject the statement.
                cmdSave.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                ' NVarChar is added without a size, so SqlClient sizes each string parameter from
                ' its value. A Nothing string sets Value to null, which SqlClient sends as a
                ' parameter that was not supplied, and the server rejects the statement. An empty
                ' string is stored as an empty string.
                cmdSave.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                ' The Integer arguments are written exactly as given, so a value of 0 is stored as
                ' 0, never as NULL.
                cmdSave.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
                cmdSave.Parameters.Add("@DropPayoutID", SqlDbType.Int).Value = intDropPayoutID
                cmdSave.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdSave.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdSave.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                cmdSave.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                cmdSave.Parameters.Add("@PaymentID", SqlDbType.Int).Value = intPaymentID
                cmdSave.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdSave.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                cmdSave.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                ' Money holds four decimal places and a range of roughly plus or minus 922
                ' trillion. A Decimal outside that range fails at execution and comes back
                ' wrapped.
                cmdSave.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                cmdSave.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                cmdSave.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                cmdSave.Parameters.Add("@AmountForeign", SqlDbType.Money).Value = decAmountForeign
                cmdSave.Parameters.Add("@BankNumber", SqlDbType.NVarChar).Value = strBankNumber
                cmdSave.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
                cmdSave.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                cmdSave.Parameters.Add("@License", SqlDbType.NVarChar).Value = strLicense
                ' BirthDate is the only argument that can reach the database as NULL. A Nullable
                ' with no value becomes DBNull, so the column is stored as NULL.
                If Not (dtBirthDate.HasValue) Then
                    cmdSave.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    ' Assigning the Nullable boxes its DateTime. SqlDbType.DateTime accepts only
                    ' dates from the year 1753 onward, so a value such as DateTime.MinValue fails
                    ' when the command runs.
                    cmdSave.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = dtBirthDate
                End If
                cmdSave.Parameters.Add("@TransitNumber", SqlDbType.NVarChar).Value = strTransitNumber
                cmdSave.Parameters.Add("@VisaNetAuthorizationID", SqlDbType.Int).Value = intVisaNetAuthorizationID
                cmdSave.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                cmdSave.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                ' Bit stores True as 1 and False as 0.
                cmdSave.Parameters.Add("@IsCreateNew", SqlDbType.Bit).Value = blnIsCreateNew

                '--- Saves record to database.
                cmdSave.ExecuteNonQuery()
            End Using

            ' Note: We should not catch specific ThreadAbort Exceptions,
            ' since these exceptions cannot be prevented, and will
            ' automatically be re-thrown by the runtime. However, we may
            ' catch general exceptions and wrap them in an additional
            ' exception.

        Catch taeEx As Threading.ThreadAbortException
            ' Throw with no operand rethrows the abort with its original stack trace, so it does
            ' not fall through to the general wrapper below.
            Throw
        Catch exError As Exception
            ' Every other error becomes an ApplicationException whose message starts with the
            ' method name and whose InnerException is the original. A caller that needs the
            ' SqlException, for example to detect a timeout, must look at InnerException.
            Throw New ApplicationException("clsDbTenderEntry.Insert: " & _
                "Error inserting record to table ""TenderEntry"": " & _
                exError.Message, exError)
        End Try

    End Sub


    '''--------------------------------------------------------------------
    ''' <summary>
    ''' Updates record in table "TenderEntry" with values from supplied
    ''' parameters.
    ''' </summary>
    ''' <returns>
    ''' Void.
    ''' </returns>
    ''' <remarks>
    ''' Requires the .NET framework 3.5 due to Nullables.
    ''' </remarks>
    '''--------------------------------------------------------------------
    Friend Shared Sub Update( _
                ByVal intBatchNumber As Integer, _
                ByVal strCreditCardExpiration As String, _
                ByVal intOrderHistoryID As Integer, _
                ByVal intDropPayoutID As Integer, _
                ByVal intStoreID As Integer, _
                ByVal intID As Integer, _
                ByVal intTransactionNumber As Integer, _
                ByVal intTenderID As Integer, _
                ByVal intPaymentID As Integer, _
                ByVal strDescription As String, _
                ByVal strCreditCardNumber As String, _
                ByVal strCreditCardApprovalCode As String, _
                ByVal decAmount As Decimal, _
                ByVal strAccountHolder As String, _
                ByVal decRoundingError As Decimal, _
                ByVal decAmountForeign As Decimal, _
                ByVal strBankNumber As String, _
                ByVal strSerialNumber As String, _
                ByVal strState As String, _
                ByVal strLicense As String, _
                ByVal dtBirthDate As Nullable(Of DateTime), _
                ByVal strTransitNumber As String, _
                ByVal intVisaNetAuthorizationID As Integer, _
                ByVal decDebitSurcharge As Decimal, _
                ByVal decCashBackSurcharge As Decimal, _
                ByVal blnIsCreateNew As Boolean _
            )

        ' ID appears only in the WHERE clause, so this statement never changes the key, and it
        ' overwrites every other column. To change one field with this overload, the caller must
        ' pass the current values of all the others. If no row has the given ID, zero rows change
        ' and no error is raised, because the affected-row count from ExecuteNonQuery is ignored.
        Const strSQL As String = "UPDATE [TenderEntry] SET " & _
            "[BatchNumber] = @BatchNumber, " & _
            "[CreditCardExpiration] = @CreditCardExpiration, " & _
            "[OrderHistoryID] = @OrderHistoryID, " & _
            "[DropPayoutID] = @DropPayoutID, " & _
            "[StoreID] = @StoreID, " & _
            "[TransactionNumber] = @TransactionNumber, " & _
            "[TenderID] = @TenderID, " & _
            "[PaymentID] = @PaymentID, " & _
            "[Description] = @Description, " & _
            "[CreditCardNumber] = @CreditCardNumber, " & _
            "[CreditCardApprovalCode] = @CreditCardApprovalCode, " & _
            "[Amount] = @Amount, " & _
            "[AccountHolder] = @AccountHolder, " & _
            "[RoundingError] = @RoundingError, " & _
            "[AmountForeign] = @AmountForeign, " & _
            "[BankNumber] = @BankNumber, " & _
            "[SerialNumber] = @SerialNumber, " & _
            "[State] = @State, " & _
            "[License] = @License, " & _
            "[BirthDate] = @BirthDate, " & _
            "[TransitNumber] = @TransitNumber, " & _
            "[VisaNetAuthorizationID] = @VisaNetAuthorizationID, " & _
            "[DebitSurcharge] = @DebitSurcharge, " & _
            "[CashBackSurcharge] = @CashBackSurcharge, " & _
            "[IsCreateNew] = @IsCreateNew " & _
            "WHERE [ID] = @ID"

        ' Opening the connection is inside the Try, so a bad connection string or an unreachable
        ' server is also reported as the wrapped ApplicationException.
        Try
            ' Each call opens its own connection and runs without an explicit transaction. The
            ' update is committed as soon as the statement completes and cannot be rolled back
            ' together with other work.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                ' The command is created only after Open succeeds, because a command needs an open
                ' connection to execute.
                Using cmdSave As New SqlCommand(strSQL, scConnection)

                    '--- Command-time should be low to trigger time-out on locked records.
                    cmdSave.CommandTimeout = 15
                    ' @ID is added first only for readability, since binding is by name. Its value
                    ' selects the row; it is not written.
                    cmdSave.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdSave.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    ' Same sizing and Nothing handling for strings as in Insert: a Nothing string
                    ' is sent as not supplied and the server rejects the whole update.
                    cmdSave.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                    cmdSave.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
                    cmdSave.Parameters.Add("@DropPayoutID", SqlDbType.Int).Value = intDropPayoutID
                    cmdSave.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmdSave.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    cmdSave.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                    cmdSave.Parameters.Add("@PaymentID", SqlDbType.Int).Value = intPaymentID
                    cmdSave.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cmdSave.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                    cmdSave.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                    ' All money-like values are bound as Money, so they keep four decimal places
                    ' whatever scale the Decimal has.
                    cmdSave.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    cmdSave.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                    cmdSave.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                    cmdSave.Parameters.Add("@AmountForeign", SqlDbType.Money).Value = decAmountForeign
                    cmdSave.Parameters.Add("@BankNumber", SqlDbType.NVarChar).Value = strBankNumber
                    cmdSave.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
                    cmdSave.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                    cmdSave.Parameters.Add("@License", SqlDbType.NVarChar).Value = strLicense
                    ' A missing birth date clears the stored value to NULL rather than leaving the
                    ' existing value in place.
                    If Not (dtBirthDate.HasValue) Then
                        cmdSave.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdSave.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = dtBirthDate
                    End If
                    cmdSave.Parameters.Add("@TransitNumber", SqlDbType.NVarChar).Value = strTransitNumber
                    cmdSave.Parameters.Add("@VisaNetAuthorizationID", SqlDbType.Int).Value = intVisaNetAuthorizationID
                    cmdSave.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                    cmdSave.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                    ' The existing timeout comment applies here too: after 15 seconds of waiting,
                    ' for example on a row locked by another transaction, SqlClient cancels the
                    ' statement and throws a SqlException, which is then wrapped.
                    cmdSave.Parameters.Add("@IsCreateNew", SqlDbType.Bit).Value = blnIsCreateNew

                    '--- Saves record to database.
                    cmdSave.ExecuteNonQuery()

                End Using
                ' The explicit Close is not required for cleanup. If the statement throws, this
                ' line is skipped and disposing the connection at End Using closes it anyway.
                scConnection.Close()
            End Using

            ' Note: We should not catch specific ThreadAbort Exceptions,
            ' since these exceptions cannot be prevented, and will
            ' automatically be re-thrown by the runtime. However, we may
            ' catch general exceptions and wrap them in an additional
            ' exception.

        Catch taeEx As Threading.ThreadAbortException
            ' Thread aborts pass through unchanged here as well.
            Throw
        Catch exError As Exception
            ' The message carries the same method name as the other Update overloads, so the
            ' overloads cannot be told apart from the message alone.
            Throw New ApplicationException("clsDbTenderEntry.Update: " & _
                "Error updating record in table ""TenderEntry"": " & _
                exError.Message, exError)
        End Try

    End Sub


    '''--------------------------------------------------------------------
    ''' <summary>
    ''' Updates record in database table "TenderEntry".
    ''' </summary>
    ''' <param name="intID"> Primary key </param>
    ''' <param name="aspParams"> Array of sql parameters </param>
    ''' <returns>
    ''' Void.
    ''' </returns>
    '''--------------------------------------------------------------------
    Friend Shared Sub Update( _
                ByVal intID As Integer, _
                ByVal ParamArray aspParams() As SqlParameter _
            )

        ' Holds one "[Column] = @Column" fragment per caller parameter, in the order the
        ' parameters were passed.
        Dim arrUpdates As New List(Of String)
        ' The SQL cannot be a constant here, because the SET list depends on which parameters the
        ' caller supplies.
        Dim strSQL As String

        Try
            ' An empty aspParams leaves the SET list empty. The statement then reads "SET  WHERE",
            ' the server rejects it, and the error surfaces as the wrapped ApplicationException.
            For Each spParam As SqlParameter In aspParams
                ' The column name is derived from the parameter name, so each parameter must be
                ' named exactly after its column with a leading '@'. This check runs before any
                ' connection is opened, and the exception it throws is itself wrapped again by the
                ' Catch below.
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' TrimStart removes every leading '@', so "@Amount" yields "[Amount] = @Amount".
                ' The brackets quote the column name, but a name that is not a TenderEntry column
                ' still makes the server reject the statement.
                arrUpdates.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' For example, parameters "@Amount" and "@State" produce "UPDATE [TenderEntry] SET
            ' [Amount] = @Amount, [State] = @State WHERE [ID] = @ID". Columns with no parameter
            ' keep their current values.
            strSQL = "UPDATE [TenderEntry] SET " & String.Join(", ", arrUpdates.ToArray()) & " " & _
                "WHERE [ID] = @ID"

            ' The connection is opened only after the SQL text has been built and validated, and
            ' the statement runs outside any transaction.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSave As New SqlCommand(strSQL, scConnection)

                    '--- Command-time should be low to trigger time-out on locked records.
                    cmdSave.CommandTimeout = 15
                    ' The method supplies @ID itself. A caller parameter named "@ID" would put the
                    ' key into the SET list and add a second parameter with the same name.
                    cmdSave.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects are attached with their own types, sizes
                    ' and values. A SqlParameter can belong to only one parameter collection, so
                    ' each call needs parameter objects that are not already attached to another
                    ' command.
                    cmdSave.Parameters.AddRange(aspParams)

                    '--- Saves record to database.
                    cmdSave.ExecuteNonQuery()

                End Using
                ' Closing here is redundant with the Using block's Dispose but does no harm.
                scConnection.Close()
            End Using

            ' Note: We should not catch specific ThreadAbort Exceptions,
            ' since these exceptions cannot be prevented, and will
            ' automatically be re-thrown by the runtime. However, we may
            ' catch general exceptions and wrap them in an additional
            ' exception.

        Catch taeEx As Threading.ThreadAbortException
            ' A thread abort leaves this method unwrapped.
            Throw
        Catch exError As Exception
            ' Both the naming-rule failure and any database error end up here, so the inner
            ' exception is the only way to tell them apart.
            Throw New ApplicationException("clsDbTenderEntry.Update: " & _
                "Error updating record in table ""TenderEntry"": " & _
                exError.Message, exError)
        End Try

    End Sub


    '''--------------------------------------------------------------------
    ''' <summary>
    ''' Updates record in table "TenderEntry" with values from supplied
    ''' parameters.
    ''' </summary>
    ''' <returns>
    ''' Void.
    ''' </returns>
    ''' <remarks>
    ''' Requires the .NET framework 3.5 due to Nullables.
    ''' </remarks>
    '''--------------------------------------------------------------------
    Friend Shared Sub Update( _
                ByVal scConnection As SqlConnection, _
                ByVal intBatchNumber As Integer, _
                ByVal strCreditCardExpiration As String, _
                ByVal intOrderHistoryID As Integer, _
                ByVal intDropPayoutID As Integer, _
                ByVal intStoreID As Integer, _
                ByVal intID As Integer, _
                ByVal intTransactionNumber As Integer, _
                ByVal intTenderID As Integer, _
                ByVal intPaymentID As Integer, _
                ByVal strDescription As String, _
                ByVal strCreditCardNumber As String, _
                ByVal strCreditCardApprovalCode As String, _
                ByVal decAmount As Decimal, _
                ByVal strAccountHolder As String, _
                ByVal decRoundingError As Decimal, _
                ByVal decAmountForeign As Decimal, _
                ByVal strBankNumber As String, _
                ByVal strSerialNumber As String, _
                ByVal strState As String, _
                ByVal strLicense As String, _
                ByVal dtBirthDate As Nullable(Of DateTime), _
                ByVal strTransitNumber As String, _
                ByVal intVisaNetAuthorizationID As Integer, _
                ByVal decDebitSurcharge As Decimal, _
                ByVal decCashBackSurcharge As Decimal, _
                ByVal blnIsCreateNew As Boolean _
            )

        ' Same full-row statement as the self-connecting overload. Here the caller owns the
        ' connection, which must already be open.
        Const strSQL As String = "UPDATE [TenderEntry] SET " & _
            "[BatchNumber] = @BatchNumber, " & _
            "[CreditCardExpiration] = @CreditCardExpiration, " & _
            "[OrderHistoryID] = @OrderHistoryID, " & _
            "[DropPayoutID] = @DropPayoutID, " & _
            "[StoreID] = @StoreID, " & _
            "[TransactionNumber] = @TransactionNumber, " & _
            "[TenderID] = @TenderID, " & _
            "[PaymentID] = @PaymentID, " & _
            "[Description] = @Description, " & _
            "[CreditCardNumber] = @CreditCardNumber, " & _
            "[CreditCardApprovalCode] = @CreditCardApprovalCode, " & _
            "[Amount] = @Amount, " & _
            "[AccountHolder] = @AccountHolder, " & _
            "[RoundingError] = @RoundingError, " & _
            "[AmountForeign] = @AmountForeign, " & _
            "[BankNumber] = @BankNumber, " & _
            "[SerialNumber] = @SerialNumber, " & _
            "[State] = @State, " & _
            "[License] = @License, " & _
            "[BirthDate] = @BirthDate, " & _
            "[TransitNumber] = @TransitNumber, " & _
            "[VisaNetAuthorizationID] = @VisaNetAuthorizationID, " & _
            "[DebitSurcharge] = @DebitSurcharge, " & _
            "[CashBackSurcharge] = @CashBackSurcharge, " & _
            "[IsCreateNew] = @IsCreateNew " & _
            "WHERE [ID] = @ID"

        ' Only the command is created and disposed inside this Try. The caller's connection is
        ' neither opened nor closed.
        Try
            ' No transaction is passed. If the caller's connection has a pending local
            ' transaction, SqlClient refuses to execute this command, and the overload that takes
            ' a transaction must be used instead.
            Using cmdSave As New SqlCommand(strSQL, scConnection)

                '--- Command-time should be low to trigger time-out on locked records.
                cmdSave.CommandTimeout = 15
                ' The key value only selects the row; ID is not among the SET columns.
                cmdSave.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdSave.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cmdSave.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                cmdSave.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
                cmdSave.Parameters.Add("@DropPayoutID", SqlDbType.Int).Value = intDropPayoutID
                cmdSave.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdSave.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                cmdSave.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                cmdSave.Parameters.Add("@PaymentID", SqlDbType.Int).Value = intPaymentID
                cmdSave.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdSave.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                cmdSave.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                cmdSave.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                cmdSave.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                cmdSave.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                cmdSave.Parameters.Add("@AmountForeign", SqlDbType.Money).Value = decAmountForeign
                cmdSave.Parameters.Add("@BankNumber", SqlDbType.NVarChar).Value = strBankNumber
                cmdSave.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
                cmdSave.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                cmdSave.Parameters.Add("@License", SqlDbType.NVarChar).Value = strLicense
                ' As in the other overloads, a missing birth date writes NULL over any stored
                ' date.
                If Not (dtBirthDate.HasValue) Then
                    cmdSave.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdSave.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = dtBirthDate
                End If
                cmdSave.Parameters.Add("@TransitNumber", SqlDbType.NVarChar).Value = strTransitNumber
                cmdSave.Parameters.Add("@VisaNetAuthorizationID", SqlDbType.Int).Value = intVisaNetAuthorizationID
                cmdSave.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                cmdSave.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                ' The row is written as a whole, so every argument, including flags such as this
                ' one, replaces the stored value.
                cmdSave.Parameters.Add("@IsCreateNew", SqlDbType.Bit).Value = blnIsCreateNew

                '--- Saves record to database.
                cmdSave.ExecuteNonQuery()

            End Using

            ' Note: We should not catch specific ThreadAbort Exceptions,
            ' since these exceptions cannot be prevented, and will
            ' automatically be re-thrown by the runtime. However, we may
            ' catch general exceptions and wrap them in an additional
            ' exception.

        Catch taeEx As Threading.ThreadAbortException
            ' A thread abort propagates unchanged, and the caller's connection stays open for the
            ' caller to handle.
            Throw
        Catch exError As Exception
            ' Wrapping does not close the caller's connection; after an error it remains open and
            ' owned by the caller.
            Throw New ApplicationException("clsDbTenderEntry.Update: " & _
                "Error updating record in table ""TenderEntry"": " & _
                exError.Message, exError)
        End Try

    End Sub


    '''--------------------------------------------------------------------
    ''' <summary>
    ''' Updates record in database table "TenderEntry".
    ''' </summary>
    ''' <param name="intID"> Primary key </param>
    ''' <param name="aspParams"> Array of sql parameters </param>
    ''' <returns>
    ''' Void.
    ''' </returns>
    '''--------------------------------------------------------------------
    Friend Shared Sub Update( _
                ByVal scConnection As SqlConnection, _
                ByVal intID As Integer, _
                ByVal ParamArray aspParams() As SqlParameter _
            )

        ' Builds the SET list exactly as the self-connecting partial update does, but runs on the
        ' caller's open connection.
        Dim arrUpdates As New List(Of String)
        Dim strSQL As String

        Try
            ' Parameters are checked and turned into fragments one at a time, so the first
            ' misnamed parameter stops the loop before any SQL is sent.
            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Each column name is read from the parameter name, so for example
                ' "@DebitSurcharge" updates [DebitSurcharge] and nothing else.
                arrUpdates.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters this produces an UPDATE with an empty SET list, which the server
            ' rejects.
            strSQL = "UPDATE [TenderEntry] SET " & String.Join(", ", arrUpdates.ToArray()) & " " & _
                "WHERE [ID] = @ID"

            ' No transaction is passed, so this only works on a connection without a pending local
            ' transaction. The connection stays open after the command is disposed.
            Using cmdSave As New SqlCommand(strSQL, scConnection)

                '--- Command-time should be low to trigger time-out on locked records.
                cmdSave.CommandTimeout = 15
                ' The method supplies @ID, so the caller's list must not contain a parameter of
                ' that name.
                cmdSave.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' AddRange attaches the caller's objects themselves, so those objects stay tied to
                ' this command's collection after the call.
                cmdSave.Parameters.AddRange(aspParams)

                '--- Saves record to database.
                cmdSave.ExecuteNonQuery()

            End Using

            ' Note: We should not catch specific ThreadAbort Exceptions,
            ' since these exceptions cannot be prevented, and will
            ' automatically be re-thrown by the runtime. However, we may
            ' catch general exceptions and wrap them in an additional
            ' exception.

        Catch taeEx As Threading.ThreadAbortException
            ' A thread abort is passed on without wrapping.
            Throw
        Catch exError As Exception
            ' Errors from the name check and from the server are wrapped alike, with the original
            ' kept as InnerException.
            Throw New ApplicationException("clsDbTenderEntry.Update: " & _
                "Error updating record in table ""TenderEntry"": " & _
                exError.Message, exError)
        End Try

    End Sub


    '''--------------------------------------------------------------------
    ''' <summary>
    ''' Updates record in table "TenderEntry" with values from supplied
    ''' parameters.
    ''' </summary>
    ''' <returns>
    ''' Void.
    ''' </returns>
    ''' <remarks>
    ''' Requires the .NET framework 3.5 due to Nullables.
    ''' </remarks>
    '''--------------------------------------------------------------------
    Friend Shared Sub Update( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction, _
                ByVal intBatchNumber As Integer, _
                ByVal strCreditCardExpiration As String, _
                ByVal intOrderHistoryID As Integer, _
                ByVal intDropPayoutID As Integer, _
                ByVal intStoreID As Integer, _
                ByVal intID As Integer, _
                ByVal intTransactionNumber As Integer, _
                ByVal intTenderID As Integer, _
                ByVal intPaymentID As Integer, _
                ByVal strDescription As String, _
                ByVal strCreditCardNumber As String, _
                ByVal strCreditCardApprovalCode As String, _
                ByVal decAmount As Decimal, _
                ByVal strAccountHolder As String, _
                ByVal decRoundingError As Decimal, _
                ByVal decAmountForeign As Decimal, _
                ByVal strBankNumber As String, _
                ByVal strSerialNumber As String, _
                ByVal strState As String, _
                ByVal strLicense As String, _
                ByVal dtBirthDate As Nullable(Of DateTime), _
                ByVal strTransitNumber As String, _
                ByVal intVisaNetAuthorizationID As Integer, _
                ByVal decDebitSurcharge As Decimal, _
                ByVal decCashBackSurcharge As Decimal, _
                ByVal blnIsCreateNew As Boolean _
            )

        ' Same full-row statement again. This variant runs inside the caller's transaction, so it
        ' can be combined with Insert and other writes in one unit of work.
        Const strSQL As String = "UPDATE [TenderEntry] SET " & _
            "[BatchNumber] = @BatchNumber, " & _
            "[CreditCardExpiration] = @CreditCardExpiration, " & _
            "[OrderHistoryID] = @OrderHistoryID, " & _
            "[DropPayoutID] = @DropPayoutID, " & _
            "[StoreID] = @StoreID, " & _
            "[TransactionNumber] = @TransactionNumber, " & _
            "[TenderID] = @TenderID, " & _
            "[PaymentID] = @PaymentID, " & _
            "[Description] = @Description, " & _
            "[CreditCardNumber] = @CreditCardNumber, " & _
            "[CreditCardApprovalCode] = @CreditCardApprovalCode, " & _
            "[Amount] = @Amount, " & _
            "[AccountHolder] = @AccountHolder, " & _
            "[RoundingError] = @RoundingError, " & _
            "[AmountForeign] = @AmountForeign, " & _
            "[BankNumber] = @BankNumber, " & _
            "[SerialNumber] = @SerialNumber, " & _
            "[State] = @State, " & _
            "[License] = @License, " & _
            "[BirthDate] = @BirthDate, " & _
            "[TransitNumber] = @TransitNumber, " & _
            "[VisaNetAuthorizationID] = @VisaNetAuthorizationID, " & _
            "[DebitSurcharge] = @DebitSurcharge, " & _
            "[CashBackSurcharge] = @CashBackSurcharge, " & _
            "[IsCreateNew] = @IsCreateNew " & _
            "WHERE [ID] = @ID"

        ' The transaction is not rolled back on failure; after the wrapped exception, the caller
        ' decides whether to roll back or continue.
        Try
            ' The command is enlisted in stTransaction, which must belong to scConnection. The
            ' change becomes permanent only when the caller commits, and it is undone if the
            ' caller rolls back.
            Using cmdSave As New SqlCommand(strSQL, scConnection, stTransaction)

                '--- Command-time should be low to trigger time-out on locked records.
                cmdSave.CommandTimeout = 15
                ' Within the transaction, a row that another session has locked makes this
                ' statement wait until the 15-second timeout, and then it fails.
                cmdSave.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdSave.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cmdSave.Parameters.Add("@CreditCardExpiration", SqlDbType.NVarChar).Value = strCreditCardExpiration
                cmdSave.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
                cmdSave.Parameters.Add("@DropPayoutID", SqlDbType.Int).Value = intDropPayoutID
                cmdSave.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdSave.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                cmdSave.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                cmdSave.Parameters.Add("@PaymentID", SqlDbType.Int).Value = intPaymentID
                cmdSave.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdSave.Parameters.Add("@CreditCardNumber", SqlDbType.NVarChar).Value = strCreditCardNumber
                cmdSave.Parameters.Add("@CreditCardApprovalCode", SqlDbType.NVarChar).Value = strCreditCardApprovalCode
                cmdSave.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                cmdSave.Parameters.Add("@AccountHolder", SqlDbType.NVarChar).Value = strAccountHolder
                cmdSave.Parameters.Add("@RoundingError", SqlDbType.Money).Value = decRoundingError
                cmdSave.Parameters.Add("@AmountForeign", SqlDbType.Money).Value = decAmountForeign
                cmdSave.Parameters.Add("@BankNumber", SqlDbType.NVarChar).Value = strBankNumber
                cmdSave.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
                cmdSave.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                cmdSave.Parameters.Add("@License", SqlDbType.NVarChar).Value = strLicense
                ' A missing birth date becomes NULL, and the transaction decides whether that
                ' change is kept.
                If Not (dtBirthDate.HasValue) Then
                    cmdSave.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdSave.Parameters.Add("@BirthDate", SqlDbType.DateTime).Value = dtBirthDate
                End If
                cmdSave.Parameters.Add("@TransitNumber", SqlDbType.NVarChar).Value = strTransitNumber
                cmdSave.Parameters.Add("@VisaNetAuthorizationID", SqlDbType.Int).Value = intVisaNetAuthorizationID
                cmdSave.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                cmdSave.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                ' As with the other columns, this value overwrites the stored one for the row
                ' selected by @ID.
                cmdSave.Parameters.Add("@IsCreateNew", SqlDbType.Bit).Value = blnIsCreateNew

                '--- Saves record to database.
                cmdSave.ExecuteNonQuery()

            End Using

            ' Note: We should not catch specific ThreadAbort Exceptions,
            ' since these exceptions cannot be prevented, and will
            ' automatically be re-thrown by the runtime. However, we may
            ' catch general exceptions and wrap them in an additional
            ' exception.

        Catch taeEx As Threading.ThreadAbortException
            ' A thread abort passes through, and the transaction is left exactly as it is.
            Throw
        Catch exError As Exception
            ' The error is wrapped without touching the transaction, so the caller must still roll
            ' it back or commit it.
            Throw New ApplicationException("clsDbTenderEntry.Update: " & _
                "Error updating record in table ""TenderEntry"": " & _
                exError.Message, exError)
        End Try

    End Sub


    '''--------------------------------------------------------------------
    ''' <summary>
    ''' Updates record in database table "TenderEntry".
    ''' </summary>
    ''' <param name="intID"> Primary key </param>
    ''' <param name="aspParams"> Array of sql parameters </param>
    ''' <returns>
    ''' Void.
    ''' </returns>
    '''--------------------------------------------------------------------
    Friend Shared Sub Update( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction, _
                ByVal intID As Integer, _
                ByVal ParamArray aspParams() As SqlParameter _
            )

        ' Partial update inside the caller's transaction. Only the columns named by the supplied
        ' parameters change.
        Dim arrUpdates As New List(Of String)
        Dim strSQL As String

        Try
            ' Each parameter name is checked before the command is built, so a misnamed parameter
            ' costs no round trip to the server.
            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The fragment repeats the parameter name on the right-hand side, so the value
                ' bound to "@State" is written to [State].
                arrUpdates.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' The WHERE clause is fixed, so this overload changes at most the single row with the
            ' given ID.
            strSQL = "UPDATE [TenderEntry] SET " & String.Join(", ", arrUpdates.ToArray()) & " " & _
                "WHERE [ID] = @ID"

            ' Enlisting in stTransaction lets this partial update commit or roll back together
            ' with the caller's other statements on the same connection.
            Using cmdSave As New SqlCommand(strSQL, scConnection, stTransaction)

                '--- Command-time should be low to trigger time-out on locked records.
                cmdSave.CommandTimeout = 15
                ' @ID is bound by the method before the caller's parameters are attached.
                cmdSave.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Types and values come entirely from the caller's parameters, so a wrong
                ' SqlDbType on one of them shows up as a conversion error at execution.
                cmdSave.Parameters.AddRange(aspParams)

                '--- Saves record to database.
                cmdSave.ExecuteNonQuery()

            End Using

            ' Note: We should not catch specific ThreadAbort Exceptions,
            ' since these exceptions cannot be prevented, and will
            ' automatically be re-thrown by the runtime. However, we may
            ' catch general exceptions and wrap them in an additional
            ' exception.

        Catch taeEx As Threading.ThreadAbortException
            ' Thread aborts are rethrown as they are.
            Throw
        Catch exError As Exception
            ' The wrapped exception leaves the transaction open for the caller to roll back or
            ' commit.
            Throw New ApplicationException("clsDbTenderEntry.Update: " & _
                "Error updating record in table ""TenderEntry"": " & _
                exError.Message, exError)
        End Try

    End Sub


End Class
