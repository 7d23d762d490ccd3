' Inserts one row into the Configuration table on a connection and transaction supplied by the
' caller, then reads back the identity value the database generated for that row. Each argument is
' bound to an explicitly typed SQL parameter, and the INSERT runs. A second command on the same
' connection and transaction then fetches @@Identity, and the function returns it as an Integer.
' The caller must have the connection open and owns the transaction, so commit or rollback happens
' outside this function. Every failure except a thread abort is rethrown as an
' ApplicationException that names the method and table and keeps the original exception as its
' inner exception.
Option Strict On
Option Explicit On

Partial Friend NotInheritable Class clsDbConfiguration

    ''' <summary>
    ''' Each argument feeds exactly one column, in the same order as the column list below, and the
    ''' result is the new row's identity. Only the two nullable dates, SerialNumber and the five
    ''' SoftwareValidation strings are converted to SQL NULL when they are Nothing. Every other
    ''' argument is bound exactly as given.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intAccountDefaultID As Integer, ByVal shtAccountMonthlyClosingDay As Short, ByVal intCostUpdateMethod As Integer, ByVal dtHQCreationDate As Date?, ByVal dtLastBackupMessage As Date?, ByVal dtLastUpdated As Date, ByVal sngLayawayDeposit As Single, ByVal dblLimitItem As Double, ByVal decLimitPurchase As Decimal, ByVal intLimitTimeFrame As Integer, ByVal intLimitType As Integer, ByVal strSerialNumber As String, ByVal strStoreCountry As String, ByVal intStoreID As Integer, ByVal strStoreState As String, ByVal intSyncID As Integer, ByVal intTaxSystem As Integer, ByVal strVATRegistrationNumber As String, ByVal strStoreName As String, ByVal strStoreAddress1 As String, ByVal strStoreAddress2 As String, ByVal strStoreCity As String, ByVal strStoreZip As String, ByVal strStorePhone As String, ByVal strStoreFax As String, ByVal shtQuoteExpirationDays As Short, ByVal shtBackOrderExpirationDays As Short, ByVal shtLayawayExpirationDays As Short, ByVal shtWorkOrderDueDays As Short, ByVal decLayawayFee As Decimal, ByVal intReceiptCount As Integer, ByVal intReceiptCount2 As Integer, ByVal intEDCTimeout As Integer, ByVal dblWorkOrderDeposit As Double, ByVal intPriceCalculationRule As Integer, ByVal intOptions As Integer, ByVal strStoreEmail As String, ByVal intTaxBasis As Integer, ByVal intTaxField As Integer, ByVal intItemTaxID As Integer, ByVal intDefaultTenderID As Integer, ByVal intOptions2 As Integer, ByVal intVoucherExpirationDays As Integer, ByVal blnEnableGlobalCustomers As Boolean, ByVal blnDefaultGlobalCustomer As Boolean, ByVal strSoftwareValidation1 As String, ByVal strSoftwareValidation2 As String, ByVal strSoftwareValidation3 As String, ByVal strSoftwareValidation4 As String, ByVal strSoftwareValidation5 As String, ByVal strVATDetailID As String, ByVal intOptions3 As Integer, ByVal intOptions4 As Integer, ByVal intNextAutoAccountNumber As Integer, ByVal intAccountingInterface As Integer, ByVal strBillPostingAccount As String, ByVal strAccountingFilename As String, ByVal strAccountingCompany As String, ByVal blnPasswordExpireCheck As Boolean, ByVal intPasswordWillExpire As Integer, ByVal intReminderPeriod As Integer, ByVal intKeepPasswordHistory As Integer, ByVal blnAccountLockedCheck As Boolean, ByVal intLockOutAttempts As Integer, ByVal intLockOutPeriod As Integer, ByVal blnComplexityRequired As Boolean, ByVal intPasswordLength As Integer, ByVal intNoOfUpperCase As Integer, ByVal intNoOfNumeric As Integer, ByVal intNoOfSpecialChar As Integer, ByVal intDefaultDistributionMethod As Integer, ByVal blnUseLandedCost As Boolean, ByVal dblBackorderDeposit As Double, ByVal strNumberFormat As String, ByVal strNextNumber As String, ByVal blnuseAutonumberConfig As Boolean) As Integer
        Try
            ' The column list, the VALUES list and the Parameters.Add calls below must line up by
            ' name. Adding or removing a column therefore means editing the signature, both lists
            ' in this text and one Add line, or execution fails with an unmatched parameter.
            Const CommandText As String = "INSERT INTO [Configuration] ([AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig]) VALUES (@AccountDefaultID, @AccountMonthlyClosingDay, @CostUpdateMethod, @HQCreationDate, @LastBackupMessage, @LastUpdated, @LayawayDeposit, @LimitItem, @LimitPurchase, @LimitTimeFrame, @LimitType, @SerialNumber, @StoreCountry, @StoreID, @StoreState, @SyncID, @TaxSystem, @VATRegistrationNumber, @StoreName, @StoreAddress1, @StoreAddress2, @StoreCity, @StoreZip, @StorePhone, @StoreFax, @QuoteExpirationDays, @BackOrderExpirationDays, @LayawayExpirationDays, @WorkOrderDueDays, @LayawayFee, @ReceiptCount, @ReceiptCount2, @EDCTimeout, @WorkOrderDeposit, @PriceCalculationRule, @Options, @StoreEmail, @TaxBasis, @TaxField, @ItemTaxID, @DefaultTenderID, @Options2, @VoucherExpirationDays, @EnableGlobalCustomers, @DefaultGlobalCustomer, @SoftwareValidation1, @SoftwareValidation2, @SoftwareValidation3, @SoftwareValidation4, @SoftwareValidation5, @VATDetailID, @Options3, @Options4, @NextAutoAccountNumber, @AccountingInterface, @BillPostingAccount, @AccountingFilename, @AccountingCompany, @PasswordExpireCheck, @PasswordWillExpire, @ReminderPeriod, @KeepPasswordHistory, @AccountLockedCheck, @LockOutAttempts, @LockOutPeriod, @ComplexityRequired, @PasswordLength, @NoOfUpperCase, @NoOfNumeric, @NoOfSpecialChar, @DefaultDistributionMethod, @UseLandedCost, @BackorderDeposit, @NumberFormat, @NextNumber, @useAutonumberConfig)"
            ' Binding the command to stTransaction is required: SqlClient refuses to execute a
            ' command on a connection that has a pending local transaction unless the command
            ' carries that same transaction.
            Using scCommand As New SqlClient.SqlCommand(CommandText, scConnection, stTransaction)
                ' After 15 seconds without completion, SqlClient raises a timeout SqlException,
                ' which the general handler at the end of the function wraps.
                scCommand.CommandTimeout = 15
                ' Each parameter is declared with an explicit SqlDbType rather than letting
                ' SqlClient infer one from the value. The name passed here must match the
                ' @placeholder in the text exactly, including case-insensitive spelling such as
                ' @useAutonumberConfig.
                scCommand.Parameters.Add("@AccountDefaultID", SqlDbType.Int).Value = intAccountDefaultID
                ' Short maps to smallint, and both are 16-bit. Any Short from -32768 to 32767
                ' therefore fits the column type with no overflow at this step, though the table
                ' may impose its own constraints.
                scCommand.Parameters.Add("@AccountMonthlyClosingDay", SqlDbType.SmallInt).Value = shtAccountMonthlyClosingDay
                scCommand.Parameters.Add("@CostUpdateMethod", SqlDbType.Int).Value = intCostUpdateMethod
                ' A Date? with no value is sent as DBNull.Value, so the column receives SQL NULL
                ' instead of a default date.
                If dtHQCreationDate Is Nothing Then
                    scCommand.Parameters.Add("@HQCreationDate", SqlDbType.[DateTime]).Value = DBNull.Value
                Else
                    ' Because HasValue is true on this branch, assigning the nullable boxes the
                    ' underlying Date, which is sent as a DateTime.
                    scCommand.Parameters.Add("@HQCreationDate", SqlDbType.[DateTime]).Value = dtHQCreationDate
                End If
                ' Same NULL handling as HQCreationDate, applied independently, so either date can
                ' be NULL while the other is set.
                If dtLastBackupMessage Is Nothing Then
                    scCommand.Parameters.Add("@LastBackupMessage", SqlDbType.[DateTime]).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@LastBackupMessage", SqlDbType.[DateTime]).Value = dtLastBackupMessage
                End If
                ' LastUpdated is a plain Date, so it is always sent as a value and never as NULL.
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.[DateTime]).Value = dtLastUpdated
                ' Single maps to real and Double to float, so these values travel with the same
                ' binary precision the caller holds.
                scCommand.Parameters.Add("@LayawayDeposit", SqlDbType.[Real]).Value = sngLayawayDeposit
                scCommand.Parameters.Add("@LimitItem", SqlDbType.Float).Value = dblLimitItem
                ' Decimal is sent as money, which has a narrower range and four decimal places. A
                ' value outside money's range fails when the command executes, not here.
                scCommand.Parameters.Add("@LimitPurchase", SqlDbType.Money).Value = decLimitPurchase
                scCommand.Parameters.Add("@LimitTimeFrame", SqlDbType.Int).Value = intLimitTimeFrame
                scCommand.Parameters.Add("@LimitType", SqlDbType.Int).Value = intLimitType
                ' SerialNumber is sent as non-Unicode VarChar, unlike the NVarChar store fields,
                ' and Nothing becomes NULL. An empty string is still sent as an empty string.
                If strSerialNumber Is Nothing Then
                    scCommand.Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = strSerialNumber
                End If
                ' The NVarChar parameters are added without a size, so SqlClient sizes each one
                ' from the length of the value it carries.
                scCommand.Parameters.Add("@StoreCountry", SqlDbType.NVarChar).Value = strStoreCountry
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@StoreState", SqlDbType.NVarChar).Value = strStoreState
                scCommand.Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID
                scCommand.Parameters.Add("@TaxSystem", SqlDbType.Int).Value = intTaxSystem
                scCommand.Parameters.Add("@VATRegistrationNumber", SqlDbType.NVarChar).Value = strVATRegistrationNumber
                scCommand.Parameters.Add("@StoreName", SqlDbType.NVarChar).Value = strStoreName
                scCommand.Parameters.Add("@StoreAddress1", SqlDbType.NVarChar).Value = strStoreAddress1
                scCommand.Parameters.Add("@StoreAddress2", SqlDbType.NVarChar).Value = strStoreAddress2
                scCommand.Parameters.Add("@StoreCity", SqlDbType.NVarChar).Value = strStoreCity
                scCommand.Parameters.Add("@StoreZip", SqlDbType.NVarChar).Value = strStoreZip
                scCommand.Parameters.Add("@StorePhone", SqlDbType.NVarChar).Value = strStorePhone
                scCommand.Parameters.Add("@StoreFax", SqlDbType.NVarChar).Value = strStoreFax
                scCommand.Parameters.Add("@QuoteExpirationDays", SqlDbType.SmallInt).Value = shtQuoteExpirationDays
                scCommand.Parameters.Add("@BackOrderExpirationDays", SqlDbType.SmallInt).Value = shtBackOrderExpirationDays
                scCommand.Parameters.Add("@LayawayExpirationDays", SqlDbType.SmallInt).Value = shtLayawayExpirationDays
                scCommand.Parameters.Add("@WorkOrderDueDays", SqlDbType.SmallInt).Value = shtWorkOrderDueDays
                ' LayawayFee uses money like LimitPurchase, whereas WorkOrderDeposit and
                ' BackorderDeposit below use float.
                scCommand.Parameters.Add("@LayawayFee", SqlDbType.Money).Value = decLayawayFee
                scCommand.Parameters.Add("@ReceiptCount", SqlDbType.Int).Value = intReceiptCount
                scCommand.Parameters.Add("@ReceiptCount2", SqlDbType.Int).Value = intReceiptCount2
                scCommand.Parameters.Add("@EDCTimeout", SqlDbType.Int).Value = intEDCTimeout
                scCommand.Parameters.Add("@WorkOrderDeposit", SqlDbType.Float).Value = dblWorkOrderDeposit
                scCommand.Parameters.Add("@PriceCalculationRule", SqlDbType.Int).Value = intPriceCalculationRule
                scCommand.Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
                scCommand.Parameters.Add("@StoreEmail", SqlDbType.NVarChar).Value = strStoreEmail
                scCommand.Parameters.Add("@TaxBasis", SqlDbType.Int).Value = intTaxBasis
                scCommand.Parameters.Add("@TaxField", SqlDbType.Int).Value = intTaxField
                scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                scCommand.Parameters.Add("@DefaultTenderID", SqlDbType.Int).Value = intDefaultTenderID
                scCommand.Parameters.Add("@Options2", SqlDbType.Int).Value = intOptions2
                scCommand.Parameters.Add("@VoucherExpirationDays", SqlDbType.Int).Value = intVoucherExpirationDays
                ' Boolean arguments sent as bit arrive as 1 for True and 0 for False.
                scCommand.Parameters.Add("@EnableGlobalCustomers", SqlDbType.Bit).Value = blnEnableGlobalCustomers
                scCommand.Parameters.Add("@DefaultGlobalCustomer", SqlDbType.Bit).Value = blnDefaultGlobalCustomer
                ' Each of the five SoftwareValidation values gets its own Nothing check. For
                ' example, passing Nothing only for the third value yields NULL in
                ' SoftwareValidation3 while the other four keep their strings.
                If strSoftwareValidation1 Is Nothing Then
                    scCommand.Parameters.Add("@SoftwareValidation1", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SoftwareValidation1", SqlDbType.VarChar).Value = strSoftwareValidation1
                End If
                If strSoftwareValidation2 Is Nothing Then
                    scCommand.Parameters.Add("@SoftwareValidation2", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SoftwareValidation2", SqlDbType.VarChar).Value = strSoftwareValidation2
                End If
                If strSoftwareValidation3 Is Nothing Then
                    scCommand.Parameters.Add("@SoftwareValidation3", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SoftwareValidation3", SqlDbType.VarChar).Value = strSoftwareValidation3
                End If
                If strSoftwareValidation4 Is Nothing Then
                    scCommand.Parameters.Add("@SoftwareValidation4", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SoftwareValidation4", SqlDbType.VarChar).Value = strSoftwareValidation4
                End If
                If strSoftwareValidation5 Is Nothing Then
                    scCommand.Parameters.Add("@SoftwareValidation5", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SoftwareValidation5", SqlDbType.VarChar).Value = strSoftwareValidation5
                End If
                ' VATDetailID has no Nothing check, unlike the validation strings above, and is
                ' bound as NVarChar with whatever value it holds.
                scCommand.Parameters.Add("@VATDetailID", SqlDbType.NVarChar).Value = strVATDetailID
                scCommand.Parameters.Add("@Options3", SqlDbType.Int).Value = intOptions3
                scCommand.Parameters.Add("@Options4", SqlDbType.Int).Value = intOptions4
                ' NextAutoAccountNumber is stored exactly as passed. This function does not
                ' compute or increment it.
                scCommand.Parameters.Add("@NextAutoAccountNumber", SqlDbType.Int).Value = intNextAutoAccountNumber
                scCommand.Parameters.Add("@AccountingInterface", SqlDbType.Int).Value = intAccountingInterface
                ' BillPostingAccount, AccountingFilename and AccountingCompany are Unicode strings
                ' bound with no NULL conversion.
                scCommand.Parameters.Add("@BillPostingAccount", SqlDbType.NVarChar).Value = strBillPostingAccount
                scCommand.Parameters.Add("@AccountingFilename", SqlDbType.NVarChar).Value = strAccountingFilename
                scCommand.Parameters.Add("@AccountingCompany", SqlDbType.NVarChar).Value = strAccountingCompany
                ' The password and lockout settings are stored as given. This function does not
                ' check that they are consistent, for example that PasswordLength is at least the
                ' sum of the required upper-case, numeric and special character counts.
                scCommand.Parameters.Add("@PasswordExpireCheck", SqlDbType.Bit).Value = blnPasswordExpireCheck
                scCommand.Parameters.Add("@PasswordWillExpire", SqlDbType.Int).Value = intPasswordWillExpire
                scCommand.Parameters.Add("@ReminderPeriod", SqlDbType.Int).Value = intReminderPeriod
                scCommand.Parameters.Add("@KeepPasswordHistory", SqlDbType.Int).Value = intKeepPasswordHistory
                scCommand.Parameters.Add("@AccountLockedCheck", SqlDbType.Bit).Value = blnAccountLockedCheck
                scCommand.Parameters.Add("@LockOutAttempts", SqlDbType.Int).Value = intLockOutAttempts
                scCommand.Parameters.Add("@LockOutPeriod", SqlDbType.Int).Value = intLockOutPeriod
                scCommand.Parameters.Add("@ComplexityRequired", SqlDbType.Bit).Value = blnComplexityRequired
                scCommand.Parameters.Add("@PasswordLength", SqlDbType.Int).Value = intPasswordLength
                scCommand.Parameters.Add("@NoOfUpperCase", SqlDbType.Int).Value = intNoOfUpperCase
                scCommand.Parameters.Add("@NoOfNumeric", SqlDbType.Int).Value = intNoOfNumeric
                scCommand.Parameters.Add("@NoOfSpecialChar", SqlDbType.Int).Value = intNoOfSpecialChar
                scCommand.Parameters.Add("@DefaultDistributionMethod", SqlDbType.Int).Value = intDefaultDistributionMethod
                scCommand.Parameters.Add("@UseLandedCost", SqlDbType.Bit).Value = blnUseLandedCost
                scCommand.Parameters.Add("@BackorderDeposit", SqlDbType.Float).Value = dblBackorderDeposit
                scCommand.Parameters.Add("@NumberFormat", SqlDbType.NVarChar).Value = strNumberFormat
                scCommand.Parameters.Add("@NextNumber", SqlDbType.NVarChar).Value = strNextNumber
                ' The column and parameter keep the lower-case "use" prefix, and the name must
                ' match the text above character for character apart from case.
                scCommand.Parameters.Add("@useAutonumberConfig", SqlDbType.Bit).Value = blnuseAutonumberConfig
                ' The affected-row count returned by ExecuteNonQuery is discarded. Constraint or
                ' conversion errors surface here as a SqlException and are wrapped by the handler
                ' below.
                scCommand.ExecuteNonQuery()
            End Using

            ' This second command must run after the INSERT and on the same connection and
            ' transaction. @@Identity reports the last identity generated on the connection in any
            ' scope, including by triggers the INSERT fires.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' ExecuteScalar returns @@Identity as a numeric value, which CInt converts to
                ' Integer. A value above 2147483647 overflows, and a NULL result (no identity
                ' generated) fails the conversion. Both failures are wrapped below. Returning
                ' inside Using still disposes the command.
                Return CInt(scCommand.ExecuteScalar)
            End Using
        Catch Ex As Threading.ThreadAbortException
            ' Rethrowing with a bare Throw keeps the original stack trace and stops the general
            ' handler below from wrapping the abort in an ApplicationException.
            Throw
        Catch Ex As Exception
            ' Every other exception, whether SqlException, timeout or cast and overflow errors,
            ' becomes an ApplicationException with the original message appended and the original
            ' kept as InnerException. No rollback happens here, so the caller must decide what to
            ' do with stTransaction.
            Throw New ApplicationException("clsDbConfiguration.Insert: Error inserting record to table ""Configuration"": " & Ex.Message, Ex)
        End Try
    End Function

End Class
