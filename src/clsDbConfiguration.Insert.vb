' Writes one row to the Configuration table, with one argument per column. The Sub builds a fixed
' parameterized INSERT, opens a new SqlConnection from the program's settings connection string,
' binds each argument as a typed parameter and runs the statement once. Nothing is returned and no
' row count is checked, so success means only that the statement ran without raising. Any failure
' other than a thread abort reaches the caller as an ApplicationException that wraps the original
' error.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbConfiguration

    ''' <summary>Inserts a record into the Configuration table.</summary>
    Friend Shared Sub Insert(ByVal intAccountDefaultID As Int32, ByVal shtAccountMonthlyClosingDay As Int16, ByVal intCostUpdateMethod As Int32, ByVal dtHQCreationDate As Date?, ByVal dtLastBackupMessage As Date?, ByVal dtLastUpdated As Date, ByVal sngLayawayDeposit As Single, ByVal dblLimitItem As Double, ByVal decLimitPurchase As Decimal, ByVal intLimitTimeFrame As Int32, ByVal intLimitType As Int32, ByVal strSerialNumber As String, ByVal strStoreCountry As String, ByVal intStoreID As Int32, ByVal strStoreState As String, ByVal intSyncID As Int32, ByVal intTaxSystem As Int32, ByVal strVATRegistrationNumber As String, ByVal intID As Int32, ByVal strStoreName As String, ByVal strStoreAddress1 As String, ByVal strStoreAddress2 As String, ByVal strStoreCity As String, ByVal strStoreZip As String, ByVal strStorePhone As String, ByVal strStoreFax As String, ByVal shtQuoteExpirationDays As Int16, ByVal shtBackOrderExpirationDays As Int16, ByVal shtLayawayExpirationDays As Int16, ByVal shtWorkOrderDueDays As Int16, ByVal decLayawayFee As Decimal, ByVal intReceiptCount As Int32, ByVal intReceiptCount2 As Int32, ByVal intEDCTimeout As Int32, ByVal dblWorkOrderDeposit As Double, ByVal intPriceCalculationRule As Int32, ByVal intOptions As Int32, ByVal strStoreEmail As String, ByVal intTaxBasis As Int32, ByVal intTaxField As Int32, ByVal intItemTaxID As Int32, ByVal intDefaultTenderID As Int32, ByVal intOptions2 As Int32, ByVal intVoucherExpirationDays As Int32, ByVal blnEnableGlobalCustomers As Boolean, ByVal blnDefaultGlobalCustomer As Boolean, ByVal strSoftwareValidation1 As String, ByVal strSoftwareValidation2 As String, ByVal strSoftwareValidation3 As String, ByVal strSoftwareValidation4 As String, ByVal strSoftwareValidation5 As String, ByVal strVATDetailID As String, ByVal intOptions3 As Int32, ByVal intOptions4 As Int32, ByVal intNextAutoAccountNumber As Int32, ByVal intAccountingInterface As Int32, ByVal strBillPostingAccount As String, ByVal strAccountingFilename As String, ByVal strAccountingCompany As String, ByVal blnPasswordExpireCheck As Boolean, ByVal intPasswordWillExpire As Int32, ByVal intReminderPeriod As Int32, ByVal intKeepPasswordHistory As Int32, ByVal blnAccountLockedCheck As Boolean, ByVal intLockOutAttempts As Int32, ByVal intLockOutPeriod As Int32, ByVal blnComplexityRequired As Boolean, ByVal intPasswordLength As Int32, ByVal intNoOfUpperCase As Int32, ByVal intNoOfNumeric As Int32, ByVal intNoOfSpecialChar As Int32, ByVal intDefaultDistributionMethod As Int32, ByVal blnUseLandedCost As Boolean, ByVal dblBackorderDeposit As Double, ByVal strNumberFormat As String, ByVal strNextNumber As String, ByVal blnuseAutonumberConfig As Boolean)
        ' The Try covers building the SQL, opening the connection and executing, so a failure at
        ' any of these steps goes through the same two Catch clauses below.
        Try
            ' Columns and VALUES placeholders pair up by position, so both lists must keep the
            ' same order and count, or SQL Server rejects the statement. Adding a column takes
            ' four matching edits: the column list, the placeholder list, a Parameters.Add below
            ' and a new argument on the Sub. The text holds only placeholders, never argument
            ' values, so string arguments cannot change the statement's shape. [ID] is written
            ' from the caller's intID and is not generated here.
            Dim strSQL As String = "INSERT INTO [Configuration] ([AccountDefaultID], [AccountMonthlyClosingDay], " & _
                                   "[CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], " & _
                                   "[LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], " & _
                                   "[SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], " & _
                                   "[TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], " & _
                                   "[StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], " & _
                                   "[QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], " & _
                                   "[StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DefaultTenderID], " & _
                                   "[Options2], [VoucherExpirationDays], [EnableGlobalCustomers], " & _
                                   "[DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], " & _
                                   "[SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], " & _
                                   "[Options4], [NextAutoAccountNumber], [AccountingInterface], " & _
                                   "[BillPostingAccount], [AccountingFilename], [AccountingCompany], " & _
                                   "[PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], " & _
                                   "[KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], " & _
                                   "[LockOutPeriod], [ComplexityRequired], [PasswordLength], " & _
                                   "[NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig])" & _
                                    " VALUES (@AccountDefaultID, @AccountMonthlyClosingDay, @CostUpdateMethod, " & _
                                   "@HQCreationDate, @LastBackupMessage, @LastUpdated, @LayawayDeposit, " & _
                                   "@LimitItem, @LimitPurchase, @LimitTimeFrame, @LimitType, @SerialNumber, " & _
                                   "@StoreCountry, @StoreID, @StoreState, @SyncID, @TaxSystem, " & _
                                   "@VATRegistrationNumber, @ID, @StoreName, @StoreAddress1, @StoreAddress2, " & _
                                   "@StoreCity, @StoreZip, @StorePhone, @StoreFax, @QuoteExpirationDays, @BackOrderExpirationDays, @LayawayExpirationDays, @WorkOrderDueDays, @LayawayFee, @ReceiptCount, @ReceiptCount2, @EDCTimeout, @WorkOrderDeposit, @PriceCalculationRule, @Options, @StoreEmail, @TaxBasis, @TaxField, " & _
                                   "@ItemTaxID, @DefaultTenderID, @Options2, @VoucherExpirationDays, " & _
                                   "@EnableGlobalCustomers, @DefaultGlobalCustomer, @SoftwareValidation1, " & _
                                   "@SoftwareValidation2, @SoftwareValidation3, @SoftwareValidation4, " & _
                                   "@SoftwareValidation5, @VATDetailID, @Options3, @Options4, " & _
                                   "@NextAutoAccountNumber, @AccountingInterface, @BillPostingAccount, " & _
                                   "@AccountingFilename, @AccountingCompany, @PasswordExpireCheck, " & _
                                   "@PasswordWillExpire, @ReminderPeriod, @KeepPasswordHistory, " & _
                                   "@AccountLockedCheck, @LockOutAttempts, @LockOutPeriod, " & _
                                   "@ComplexityRequired, @PasswordLength, @NoOfUpperCase, @NoOfNumeric, " & _
                                   "@NoOfSpecialChar, @DefaultDistributionMethod, @UseLandedCost, @BackorderDeposit, @NumberFormat, @NextNumber, @useAutonumberConfig)"

            ' A new connection is made on each call, and the connection string is read from
            ' modDeclarations.Settings each time, so a changed setting applies to the next insert.
            ' The Using block disposes the connection even when a later step throws.
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' ExecuteNonQuery needs an open connection, and opening it first makes a
                ' connection failure surface before any parameters are built.
                cn.Open()
                ' The command runs on cn and is disposed at the end of its own Using, before the
                ' connection is closed.
                Using cm As New SqlCommand(strSQL, cn)
                    ' The one statement gets fifteen seconds. If it runs longer, SqlClient raises
                    ' a SqlException, which the general Catch below wraps.
                    cm.CommandTimeout = 15
                    ' Parameters bind by name, not by position, so these Add calls need not follow
                    ' the VALUES order, but each name must match its placeholder in strSQL. Each
                    ' SqlDbType is set explicitly rather than inferred from the value: Int16 goes
                    ' as SmallInt, Single as Real, Double as Float, Decimal as Money and Boolean
                    ' as Bit.
                    cm.Parameters.Add("@AccountDefaultID", SqlDbType.Int).Value = intAccountDefaultID
                    ' The Int16 argument already limits this value to -32768 through 32767 before
                    ' it reaches SmallInt.
                    cm.Parameters.Add("@AccountMonthlyClosingDay", SqlDbType.SmallInt).Value = shtAccountMonthlyClosingDay
                    cm.Parameters.Add("@CostUpdateMethod", SqlDbType.Int).Value = intCostUpdateMethod
                    ' A nullable date with no value becomes DBNull.Value, which stores NULL; with
                    ' a value, the Date inside is sent. For example, passing Nothing stores NULL
                    ' in HQCreationDate, while passing a date stores that date. Each branch adds
                    ' the parameter exactly once, so the name is never duplicated.
                    If dtHQCreationDate Is Nothing Then cm.Parameters.Add("@HQCreationDate", SqlDbType.DateTime).Value = DBNull.Value Else cm.Parameters.Add("@HQCreationDate", SqlDbType.DateTime).Value = dtHQCreationDate
                    ' Follows the same null-to-DBNull rule as HQCreationDate.
                    If dtLastBackupMessage Is Nothing Then cm.Parameters.Add("@LastBackupMessage", SqlDbType.DateTime).Value = DBNull.Value Else cm.Parameters.Add("@LastBackupMessage", SqlDbType.DateTime).Value = dtLastBackupMessage
                    ' LastUpdated takes a plain Date, not a nullable one, so this column is always
                    ' given a date by the caller.
                    cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    ' LayawayDeposit is sent as Real from a Single, while WorkOrderDeposit and
                    ' BackorderDeposit below go as Float from a Double, so the deposit values
                    ' travel with different precision.
                    cm.Parameters.Add("@LayawayDeposit", SqlDbType.Real).Value = sngLayawayDeposit
                    cm.Parameters.Add("@LimitItem", SqlDbType.Float).Value = dblLimitItem
                    ' LimitPurchase is sent as Money from a Decimal, and LayawayFee below uses the
                    ' same pairing.
                    cm.Parameters.Add("@LimitPurchase", SqlDbType.Money).Value = decLimitPurchase
                    cm.Parameters.Add("@LimitTimeFrame", SqlDbType.Int).Value = intLimitTimeFrame
                    cm.Parameters.Add("@LimitType", SqlDbType.Int).Value = intLimitType
                    ' SerialNumber is sent as VarChar, and a Nothing argument is turned into NULL;
                    ' any other string is sent as text.
                    If strSerialNumber Is Nothing Then cm.Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = DBNull.Value Else cm.Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = strSerialNumber
                    ' From here on, the NVarChar strings are assigned with no Nothing check, so
                    ' each argument goes to its parameter unchanged.
                    cm.Parameters.Add("@StoreCountry", SqlDbType.NVarChar).Value = strStoreCountry
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cm.Parameters.Add("@StoreState", SqlDbType.NVarChar).Value = strStoreState
                    cm.Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID
                    cm.Parameters.Add("@TaxSystem", SqlDbType.Int).Value = intTaxSystem
                    cm.Parameters.Add("@VATRegistrationNumber", SqlDbType.NVarChar).Value = strVATRegistrationNumber
                    ' The row's ID comes from the caller's intID; this method neither computes nor
                    ' looks up the key.
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@StoreName", SqlDbType.NVarChar).Value = strStoreName
                    cm.Parameters.Add("@StoreAddress1", SqlDbType.NVarChar).Value = strStoreAddress1
                    cm.Parameters.Add("@StoreAddress2", SqlDbType.NVarChar).Value = strStoreAddress2
                    cm.Parameters.Add("@StoreCity", SqlDbType.NVarChar).Value = strStoreCity
                    cm.Parameters.Add("@StoreZip", SqlDbType.NVarChar).Value = strStoreZip
                    cm.Parameters.Add("@StorePhone", SqlDbType.NVarChar).Value = strStorePhone
                    cm.Parameters.Add("@StoreFax", SqlDbType.NVarChar).Value = strStoreFax
                    cm.Parameters.Add("@QuoteExpirationDays", SqlDbType.SmallInt).Value = shtQuoteExpirationDays
                    cm.Parameters.Add("@BackOrderExpirationDays", SqlDbType.SmallInt).Value = shtBackOrderExpirationDays
                    cm.Parameters.Add("@LayawayExpirationDays", SqlDbType.SmallInt).Value = shtLayawayExpirationDays
                    cm.Parameters.Add("@WorkOrderDueDays", SqlDbType.SmallInt).Value = shtWorkOrderDueDays
                    cm.Parameters.Add("@LayawayFee", SqlDbType.Money).Value = decLayawayFee
                    cm.Parameters.Add("@ReceiptCount", SqlDbType.Int).Value = intReceiptCount
                    cm.Parameters.Add("@ReceiptCount2", SqlDbType.Int).Value = intReceiptCount2
                    cm.Parameters.Add("@EDCTimeout", SqlDbType.Int).Value = intEDCTimeout
                    cm.Parameters.Add("@WorkOrderDeposit", SqlDbType.Float).Value = dblWorkOrderDeposit
                    cm.Parameters.Add("@PriceCalculationRule", SqlDbType.Int).Value = intPriceCalculationRule
                    ' Options, and Options2 through Options4 below, are stored as whole Int32
                    ' values; no bits are read or set here.
                    cm.Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
                    cm.Parameters.Add("@StoreEmail", SqlDbType.NVarChar).Value = strStoreEmail
                    cm.Parameters.Add("@TaxBasis", SqlDbType.Int).Value = intTaxBasis
                    cm.Parameters.Add("@TaxField", SqlDbType.Int).Value = intTaxField
                    cm.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                    cm.Parameters.Add("@DefaultTenderID", SqlDbType.Int).Value = intDefaultTenderID
                    cm.Parameters.Add("@Options2", SqlDbType.Int).Value = intOptions2
                    cm.Parameters.Add("@VoucherExpirationDays", SqlDbType.Int).Value = intVoucherExpirationDays
                    ' Boolean arguments go as Bit, so True stores 1 and False stores 0.
                    cm.Parameters.Add("@EnableGlobalCustomers", SqlDbType.Bit).Value = blnEnableGlobalCustomers
                    cm.Parameters.Add("@DefaultGlobalCustomer", SqlDbType.Bit).Value = blnDefaultGlobalCustomer
                    ' The five SoftwareValidation values follow the SerialNumber rule: they are
                    ' sent as VarChar, and Nothing is stored as NULL.
                    If strSoftwareValidation1 Is Nothing Then cm.Parameters.Add("@SoftwareValidation1", SqlDbType.VarChar).Value = DBNull.Value Else cm.Parameters.Add("@SoftwareValidation1", SqlDbType.VarChar).Value = strSoftwareValidation1
                    If strSoftwareValidation2 Is Nothing Then cm.Parameters.Add("@SoftwareValidation2", SqlDbType.VarChar).Value = DBNull.Value Else cm.Parameters.Add("@SoftwareValidation2", SqlDbType.VarChar).Value = strSoftwareValidation2
                    If strSoftwareValidation3 Is Nothing Then cm.Parameters.Add("@SoftwareValidation3", SqlDbType.VarChar).Value = DBNull.Value Else cm.Parameters.Add("@SoftwareValidation3", SqlDbType.VarChar).Value = strSoftwareValidation3
                    If strSoftwareValidation4 Is Nothing Then cm.Parameters.Add("@SoftwareValidation4", SqlDbType.VarChar).Value = DBNull.Value Else cm.Parameters.Add("@SoftwareValidation4", SqlDbType.VarChar).Value = strSoftwareValidation4
                    If strSoftwareValidation5 Is Nothing Then cm.Parameters.Add("@SoftwareValidation5", SqlDbType.VarChar).Value = DBNull.Value Else cm.Parameters.Add("@SoftwareValidation5", SqlDbType.VarChar).Value = strSoftwareValidation5
                    cm.Parameters.Add("@VATDetailID", SqlDbType.NVarChar).Value = strVATDetailID
                    cm.Parameters.Add("@Options3", SqlDbType.Int).Value = intOptions3
                    cm.Parameters.Add("@Options4", SqlDbType.Int).Value = intOptions4
                    ' NextAutoAccountNumber is stored exactly as given; this insert neither
                    ' increments nor reserves it.
                    cm.Parameters.Add("@NextAutoAccountNumber", SqlDbType.Int).Value = intNextAutoAccountNumber
                    cm.Parameters.Add("@AccountingInterface", SqlDbType.Int).Value = intAccountingInterface
                    cm.Parameters.Add("@BillPostingAccount", SqlDbType.NVarChar).Value = strBillPostingAccount
                    cm.Parameters.Add("@AccountingFilename", SqlDbType.NVarChar).Value = strAccountingFilename
                    cm.Parameters.Add("@AccountingCompany", SqlDbType.NVarChar).Value = strAccountingCompany
                    ' The password and lockout values from here through NoOfSpecialChar are stored
                    ' as given. No range or consistency check is made between them, for example
                    ' PasswordLength against the character minimums.
                    cm.Parameters.Add("@PasswordExpireCheck", SqlDbType.Bit).Value = blnPasswordExpireCheck
                    cm.Parameters.Add("@PasswordWillExpire", SqlDbType.Int).Value = intPasswordWillExpire
                    cm.Parameters.Add("@ReminderPeriod", SqlDbType.Int).Value = intReminderPeriod
                    cm.Parameters.Add("@KeepPasswordHistory", SqlDbType.Int).Value = intKeepPasswordHistory
                    cm.Parameters.Add("@AccountLockedCheck", SqlDbType.Bit).Value = blnAccountLockedCheck
                    cm.Parameters.Add("@LockOutAttempts", SqlDbType.Int).Value = intLockOutAttempts
                    cm.Parameters.Add("@LockOutPeriod", SqlDbType.Int).Value = intLockOutPeriod
                    cm.Parameters.Add("@ComplexityRequired", SqlDbType.Bit).Value = blnComplexityRequired
                    cm.Parameters.Add("@PasswordLength", SqlDbType.Int).Value = intPasswordLength
                    cm.Parameters.Add("@NoOfUpperCase", SqlDbType.Int).Value = intNoOfUpperCase
                    cm.Parameters.Add("@NoOfNumeric", SqlDbType.Int).Value = intNoOfNumeric
                    cm.Parameters.Add("@NoOfSpecialChar", SqlDbType.Int).Value = intNoOfSpecialChar
                    cm.Parameters.Add("@DefaultDistributionMethod", SqlDbType.Int).Value = intDefaultDistributionMethod
                    cm.Parameters.Add("@UseLandedCost", SqlDbType.Bit).Value = blnUseLandedCost
                    cm.Parameters.Add("@BackorderDeposit", SqlDbType.Float).Value = dblBackorderDeposit
                    ' NumberFormat and NextNumber are stored as text, with no parsing or
                    ' formatting done here.
                    cm.Parameters.Add("@NumberFormat", SqlDbType.NVarChar).Value = strNumberFormat
                    cm.Parameters.Add("@NextNumber", SqlDbType.NVarChar).Value = strNextNumber
                    cm.Parameters.Add("@useAutonumberConfig", SqlDbType.Bit).Value = blnuseAutonumberConfig

                    ' Runs the single INSERT and discards the affected-row count it returns.
                    ' Constraint violations defined on the table, such as a duplicate key or NULL
                    ' in a NOT NULL column, surface here as a SqlException.
                    cm.ExecuteNonQuery()
                End Using
                ' Close runs only on the success path; when ExecuteNonQuery throws, the enclosing
                ' Using still disposes the connection.
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it keeps its own type instead of being
            ' wrapped. This clause must stay above Catch ex As Exception, because Catch clauses
            ' are tried in order.
            Throw

        Catch ex As Exception
            ' Every other failure, including connection, timeout and SQL errors, becomes an
            ' ApplicationException whose message names the method and table and then adds the
            ' original message. The original error stays as InnerException, so a caller that needs
            ' SqlException details must read it there.
            Throw New ApplicationException("clsDbConfiguration.Insert: Error inserting record to table ""Configuration"": " & ex.Message, ex)

        End Try
    End Sub

End Class
