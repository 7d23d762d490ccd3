' Adds one row to the Configuration table through a connection and transaction that the caller
' already holds, so the write can commit or roll back together with the caller's other work. The
' single shared method takes one argument per column and copies each into a typed SQL parameter.
' It then runs one parameterized INSERT. It never opens, closes, commits or rolls back anything
' itself. Every failure except a thread abort comes back as an ApplicationException that names the
' table and wraps the original error, so the caller decides whether to roll back.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbConfiguration

    ''' <summary>
    ''' Preconditions: scConnection must already be open, and stTransaction must be a live
    ''' transaction begun on that same connection, or Nothing if none is pending. SqlClient refuses
    ''' to run a command on a connection with a pending transaction unless the command carries it.
    ''' The new row becomes permanent only when the caller commits. Arguments are written exactly as
    ''' given, with no checks on ranges, lengths or duplicates. Those limits are enforced only by
    ''' the database when the statement runs, such as a key clash on ID or a string longer than its
    ''' column.
    ''' </summary>
    Friend Shared Sub Insert( _
         ByVal scConnection As SqlClient.SqlConnection, _
         ByVal stTransaction As SqlClient.SqlTransaction, _
         ByVal intAccountDefaultID As Integer, _
         ByVal shtAccountMonthlyClosingDay As Short, _
         ByVal intCostUpdateMethod As Integer, _
         ByVal dtHQCreationDate As Nullable(Of DateTime), _
         ByVal dtLastBackupMessage As Nullable(Of DateTime), _
         ByVal dtLastUpdated As DateTime, _
         ByVal sngLayawayDeposit As Single, _
         ByVal dblLimitItem As Double, _
         ByVal decLimitPurchase As Decimal, _
         ByVal intLimitTimeFrame As Integer, _
         ByVal intLimitType As Integer, _
         ByVal strSerialNumber As String, _
         ByVal strStoreCountry As String, _
         ByVal intStoreID As Integer, _
         ByVal strStoreState As String, _
         ByVal intSyncID As Integer, _
         ByVal intTaxSystem As Integer, _
         ByVal strVATRegistrationNumber As String, _
         ByVal intID As Integer, _
         ByVal strStoreName As String, _
         ByVal strStoreAddress1 As String, _
         ByVal strStoreAddress2 As String, _
         ByVal strStoreCity As String, _
         ByVal strStoreZip As String, _
         ByVal strStorePhone As String, _
         ByVal strStoreFax As String, _
         ByVal shtQuoteExpirationDays As Short, _
         ByVal shtBackOrderExpirationDays As Short, _
         ByVal shtLayawayExpirationDays As Short, _
         ByVal shtWorkOrderDueDays As Short, _
         ByVal decLayawayFee As Decimal, _
         ByVal intReceiptCount As Integer, _
         ByVal intReceiptCount2 As Integer, _
         ByVal intEDCTimeout As Integer, _
         ByVal dblWorkOrderDeposit As Double, _
         ByVal intPriceCalculationRule As Integer, _
         ByVal intOptions As Integer, _
         ByVal strStoreEmail As String, _
         ByVal intTaxBasis As Integer, _
         ByVal intTaxField As Integer, _
         ByVal intItemTaxID As Integer, _
         ByVal intDefaultTenderID As Integer, _
         ByVal intOptions2 As Integer, _
         ByVal intVoucherExpirationDays As Integer, _
         ByVal blnEnableGlobalCustomers As Boolean, _
         ByVal blnDefaultGlobalCustomer As Boolean, _
         ByVal strSoftwareValidation1 As String, _
         ByVal strSoftwareValidation2 As String, _
         ByVal strSoftwareValidation3 As String, _
         ByVal strSoftwareValidation4 As String, _
         ByVal strSoftwareValidation5 As String, _
         ByVal strVATDetailID As String, _
         ByVal intOptions3 As Integer, _
         ByVal intOptions4 As Integer, _
         ByVal intNextAutoAccountNumber As Integer, _
         ByVal intAccountingInterface As Integer, _
         ByVal strBillPostingAccount As String, _
         ByVal strAccountingFilename As String, _
         ByVal strAccountingCompany As String, _
         ByVal blnPasswordExpireCheck As Boolean, _
         ByVal intPasswordWillExpire As Integer, _
         ByVal intReminderPeriod As Integer, _
         ByVal intKeepPasswordHistory As Integer, _
         ByVal blnAccountLockedCheck As Boolean, _
         ByVal intLockOutAttempts As Integer, _
         ByVal intLockOutPeriod As Integer, _
         ByVal blnComplexityRequired As Boolean, _
         ByVal intPasswordLength As Integer, _
         ByVal intNoOfUpperCase As Integer, _
         ByVal intNoOfNumeric As Integer, _
         ByVal intNoOfSpecialChar As Integer, _
         ByVal intDefaultDistributionMethod As Integer, _
         ByVal blnUseLandedCost As Boolean, _
         ByVal dblBackorderDeposit As Double, _
         ByVal strNumberFormat As String, _
         ByVal strNextNumber As String, _
         ByVal blnuseAutonumberConfig As Boolean _
      )
      ' One handler surrounds building, binding and running the command, so any failure from these
      ' steps reaches the caller in the same wrapped form.
      Try
         ' The column list and the VALUES list are paired by position, so column N receives
         ' placeholder N. When adding or removing a column, edit both lists at the same spot, or
         ' values land in the wrong columns or the counts stop matching. Placeholders are bound to
         ' parameters by name, not by order, so the Add calls below may be in any order. Each
         ' placeholder still needs exactly one parameter with the same name. The text is a
         ' constant with no caller data concatenated in, because every value travels as a
         ' parameter.
         Const strSQL As String = "INSERT INTO [Configuration] " & _
            "([AccountDefaultID], " & _
            "[AccountMonthlyClosingDay], " & _
            "[CostUpdateMethod], " & _
            "[HQCreationDate], " & _
            "[LastBackupMessage], " & _
            "[LastUpdated], " & _
            "[LayawayDeposit], " & _
            "[LimitItem], " & _
            "[LimitPurchase], " & _
            "[LimitTimeFrame], " & _
            "[LimitType], " & _
            "[SerialNumber], " & _
            "[StoreCountry], " & _
            "[StoreID], " & _
            "[StoreState], " & _
            "[SyncID], " & _
            "[TaxSystem], " & _
            "[VATRegistrationNumber], " & _
            "[ID], " & _
            "[StoreName], " & _
            "[StoreAddress1], " & _
            "[StoreAddress2], " & _
            "[StoreCity], " & _
            "[StoreZip], " & _
            "[StorePhone], " & _
            "[StoreFax], " & _
            "[QuoteExpirationDays], " & _
            "[BackOrderExpirationDays], " & _
            "[LayawayExpirationDays], " & _
            "[WorkOrderDueDays], " & _
            "[LayawayFee], " & _
            "[ReceiptCount], " & _
            "[ReceiptCount2], " & _
            "[EDCTimeout], " & _
            "[WorkOrderDeposit], " & _
            "[PriceCalculationRule], " & _
            "[Options], " & _
            "[StoreEmail], " & _
            "[TaxBasis], " & _
            "[TaxField], " & _
            "[ItemTaxID], " & _
            "[DefaultTenderID], " & _
            "[Options2], " & _
            "[VoucherExpirationDays], " & _
            "[EnableGlobalCustomers], " & _
            "[DefaultGlobalCustomer], " & _
            "[SoftwareValidation1], " & _
            "[SoftwareValidation2], " & _
            "[SoftwareValidation3], " & _
            "[SoftwareValidation4], " & _
            "[SoftwareValidation5], " & _
            "[VATDetailID], " & _
            "[Options3], " & _
            "[Options4], " & _
            "[NextAutoAccountNumber], " & _
            "[AccountingInterface], " & _
            "[BillPostingAccount], " & _
            "[AccountingFilename], " & _
            "[AccountingCompany], " & _
            "[PasswordExpireCheck], " & _
            "[PasswordWillExpire], " & _
            "[ReminderPeriod], " & _
            "[KeepPasswordHistory], " & _
            "[AccountLockedCheck], " & _
            "[LockOutAttempts], " & _
            "[LockOutPeriod], " & _
            "[ComplexityRequired], " & _
            "[PasswordLength], " & _
            "[NoOfUpperCase], " & _
            "[NoOfNumeric], " & _
            "[NoOfSpecialChar], " & _
            "[DefaultDistributionMethod], " & _
            "[UseLandedCost], " & _
            "[BackorderDeposit], " & _
            "[NumberFormat], " & _
            "[NextNumber], " & _
            "[useAutonumberConfig]" & _
            ") VALUES (" & _
            "@AccountDefaultID, " & _
            "@AccountMonthlyClosingDay, " & _
            "@CostUpdateMethod, " & _
            "@HQCreationDate, " & _
            "@LastBackupMessage, " & _
            "@LastUpdated, " & _
            "@LayawayDeposit, " & _
            "@LimitItem, " & _
            "@LimitPurchase, " & _
            "@LimitTimeFrame, " & _
            "@LimitType, " & _
            "@SerialNumber, " & _
            "@StoreCountry, " & _
            "@StoreID, " & _
            "@StoreState, " & _
            "@SyncID, " & _
            "@TaxSystem, " & _
            "@VATRegistrationNumber, " & _
            "@ID, " & _
            "@StoreName, " & _
            "@StoreAddress1, " & _
            "@StoreAddress2, " & _
            "@StoreCity, " & _
            "@StoreZip, " & _
            "@StorePhone, " & _
            "@StoreFax, " & _
            "@QuoteExpirationDays, " & _
            "@BackOrderExpirationDays, " & _
            "@LayawayExpirationDays, " & _
            "@WorkOrderDueDays, " & _
            "@LayawayFee, " & _
            "@ReceiptCount, " & _
            "@ReceiptCount2, " & _
            "@EDCTimeout, " & _
            "@WorkOrderDeposit, " & _
            "@PriceCalculationRule, " & _
            "@Options, " & _
            "@StoreEmail, " & _
            "@TaxBasis, " & _
            "@TaxField, " & _
            "@ItemTaxID, " & _
            "@DefaultTenderID, " & _
            "@Options2, " & _
            "@VoucherExpirationDays, " & _
            "@EnableGlobalCustomers, " & _
            "@DefaultGlobalCustomer, " & _
            "@SoftwareValidation1, " & _
            "@SoftwareValidation2, " & _
            "@SoftwareValidation3, " & _
            "@SoftwareValidation4, " & _
            "@SoftwareValidation5, " & _
            "@VATDetailID, " & _
            "@Options3, " & _
            "@Options4, " & _
            "@NextAutoAccountNumber, " & _
            "@AccountingInterface, " & _
            "@BillPostingAccount, " & _
            "@AccountingFilename, " & _
            "@AccountingCompany, " & _
            "@PasswordExpireCheck, " & _
            "@PasswordWillExpire, " & _
            "@ReminderPeriod, " & _
            "@KeepPasswordHistory, " & _
            "@AccountLockedCheck, " & _
            "@LockOutAttempts, " & _
            "@LockOutPeriod, " & _
            "@ComplexityRequired, " & _
            "@PasswordLength, " & _
            "@NoOfUpperCase, " & _
            "@NoOfNumeric, " & _
            "@NoOfSpecialChar, " & _
            "@DefaultDistributionMethod, " & _
            "@UseLandedCost, " & _
            "@BackorderDeposit, " & _
            "@NumberFormat, " & _
            "@NextNumber, " & _
            "@useAutonumberConfig" & _
            ")"

         ' Passing stTransaction enlists the command in the caller's transaction. The Using block
         ' disposes the command on every path, including when an exception leaves the block.
         ' Disposing the command leaves the caller's connection and transaction open.
         Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

            ' The timeout is 15 seconds. If the INSERT waits longer, for example on a lock another
            ' transaction holds on Configuration, SqlClient throws an exception. The outer handler
            ' wraps it like any other error.
            cmdTemp.CommandTimeout = 15

            ' Each Add gives an explicit SqlDbType that matches the column's type, so SqlClient
            ' does not infer the type from the .NET value. Parameter types and argument types are
            ' kept aligned: Integer goes to Int, Short to SmallInt, Boolean to Bit, Decimal to
            ' Money, Double to Float and Single to Real.
            cmdTemp.Parameters.Add("@AccountDefaultID", SqlDbType.Int).Value = intAccountDefaultID
            cmdTemp.Parameters.Add("@AccountMonthlyClosingDay", SqlDbType.SmallInt).Value = shtAccountMonthlyClosingDay
            cmdTemp.Parameters.Add("@CostUpdateMethod", SqlDbType.Int).Value = intCostUpdateMethod
            ' An empty Nullable(Of DateTime) is sent as DBNull.Value, so the column stores NULL
            ' rather than a default date. For example, Nothing produces NULL, while a value of
            ' noon on a given day stores that date and time.
            If Not dtHQCreationDate.HasValue Then
               cmdTemp.Parameters.Add("@HQCreationDate", SqlDbType.DateTime).Value = DBNull.Value
            Else
               cmdTemp.Parameters.Add("@HQCreationDate", SqlDbType.DateTime).Value = dtHQCreationDate
            End If
            ' LastBackupMessage follows the same empty-to-NULL rule as HQCreationDate.
            If Not dtLastBackupMessage.HasValue Then
               cmdTemp.Parameters.Add("@LastBackupMessage", SqlDbType.DateTime).Value = DBNull.Value
            Else
               cmdTemp.Parameters.Add("@LastBackupMessage", SqlDbType.DateTime).Value = dtLastBackupMessage
            End If
            ' LastUpdated is a plain DateTime, so it always stores a date. An unset DateTime
            ' arrives as DateTime.MinValue, which lies before the earliest value SQL DateTime can
            ' hold, so it fails when the command runs.
            cmdTemp.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
            ' A Single is sent as Real and a Double as Float, so these values keep binary
            ' floating-point precision. For exact currency amounts, the Money parameters below
            ' carry Decimal values instead.
            cmdTemp.Parameters.Add("@LayawayDeposit", SqlDbType.Real).Value = sngLayawayDeposit
            cmdTemp.Parameters.Add("@LimitItem", SqlDbType.Float).Value = dblLimitItem
            ' Money has a fixed range and four decimal places. A Decimal outside that range fails
            ' when the command runs and is reported through the wrapped exception.
            cmdTemp.Parameters.Add("@LimitPurchase", SqlDbType.Money).Value = decLimitPurchase
            cmdTemp.Parameters.Add("@LimitTimeFrame", SqlDbType.Int).Value = intLimitTimeFrame
            cmdTemp.Parameters.Add("@LimitType", SqlDbType.Int).Value = intLimitType
            ' A SerialNumber of Nothing is turned into DBNull.Value so the column gets NULL. A
            ' SqlParameter whose Value is left as Nothing counts as not supplied, and the
            ' statement would then fail. VarChar sends the text as non-Unicode, so characters are
            ' converted through the column's code page.
            If strSerialNumber Is Nothing Then
               cmdTemp.Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = DBNull.Value
            Else
               cmdTemp.Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = strSerialNumber
            End If

            ' From here on, strings bound to NVarChar have no Nothing check, unlike SerialNumber
            ' and the SoftwareValidation values. Callers must pass a real string, empty if need
            ' be, for each of these. A Nothing value leaves the parameter unsupplied, and the
            ' INSERT then fails.
            cmdTemp.Parameters.Add("@StoreCountry", SqlDbType.NVarChar).Value = strStoreCountry
            cmdTemp.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
            cmdTemp.Parameters.Add("@StoreState", SqlDbType.NVarChar).Value = strStoreState
            cmdTemp.Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID
            cmdTemp.Parameters.Add("@TaxSystem", SqlDbType.Int).Value = intTaxSystem
            cmdTemp.Parameters.Add("@VATRegistrationNumber", SqlDbType.NVarChar).Value = strVATRegistrationNumber
            ' ID is inserted explicitly from the caller's value rather than produced by the
            ' database, so choosing a value that does not clash with an existing row is up to the
            ' caller.
            cmdTemp.Parameters.Add("@ID", SqlDbType.Int).Value = intID
            cmdTemp.Parameters.Add("@StoreName", SqlDbType.NVarChar).Value = strStoreName
            cmdTemp.Parameters.Add("@StoreAddress1", SqlDbType.NVarChar).Value = strStoreAddress1
            cmdTemp.Parameters.Add("@StoreAddress2", SqlDbType.NVarChar).Value = strStoreAddress2
            cmdTemp.Parameters.Add("@StoreCity", SqlDbType.NVarChar).Value = strStoreCity
            cmdTemp.Parameters.Add("@StoreZip", SqlDbType.NVarChar).Value = strStoreZip
            cmdTemp.Parameters.Add("@StorePhone", SqlDbType.NVarChar).Value = strStorePhone
            cmdTemp.Parameters.Add("@StoreFax", SqlDbType.NVarChar).Value = strStoreFax
            ' The four day counts are Short values sent as SmallInt. The Short parameter type
            ' already confines them to -32768 through 32767, so they cannot overflow the column.
            cmdTemp.Parameters.Add("@QuoteExpirationDays", SqlDbType.SmallInt).Value = shtQuoteExpirationDays
            cmdTemp.Parameters.Add("@BackOrderExpirationDays", SqlDbType.SmallInt).Value = shtBackOrderExpirationDays
            cmdTemp.Parameters.Add("@LayawayExpirationDays", SqlDbType.SmallInt).Value = shtLayawayExpirationDays
            cmdTemp.Parameters.Add("@WorkOrderDueDays", SqlDbType.SmallInt).Value = shtWorkOrderDueDays
            ' LayawayFee follows the same Money range and four-decimal rule as LimitPurchase.
            cmdTemp.Parameters.Add("@LayawayFee", SqlDbType.Money).Value = decLayawayFee
            cmdTemp.Parameters.Add("@ReceiptCount", SqlDbType.Int).Value = intReceiptCount
            cmdTemp.Parameters.Add("@ReceiptCount2", SqlDbType.Int).Value = intReceiptCount2
            cmdTemp.Parameters.Add("@EDCTimeout", SqlDbType.Int).Value = intEDCTimeout
            ' WorkOrderDeposit is a Double sent as Float. BackorderDeposit below follows the same
            ' rule, while LayawayDeposit above uses Single and Real.
            cmdTemp.Parameters.Add("@WorkOrderDeposit", SqlDbType.Float).Value = dblWorkOrderDeposit
            cmdTemp.Parameters.Add("@PriceCalculationRule", SqlDbType.Int).Value = intPriceCalculationRule
            ' The option values are passed through as whole Integers, with no bits tested or
            ' changed here.
            cmdTemp.Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
            cmdTemp.Parameters.Add("@StoreEmail", SqlDbType.NVarChar).Value = strStoreEmail
            cmdTemp.Parameters.Add("@TaxBasis", SqlDbType.Int).Value = intTaxBasis
            cmdTemp.Parameters.Add("@TaxField", SqlDbType.Int).Value = intTaxField
            cmdTemp.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
            cmdTemp.Parameters.Add("@DefaultTenderID", SqlDbType.Int).Value = intDefaultTenderID
            cmdTemp.Parameters.Add("@Options2", SqlDbType.Int).Value = intOptions2
            cmdTemp.Parameters.Add("@VoucherExpirationDays", SqlDbType.Int).Value = intVoucherExpirationDays
            ' Booleans sent as Bit are stored as 1 for True and 0 for False. They are never NULL,
            ' because a Boolean argument always has a value.
            cmdTemp.Parameters.Add("@EnableGlobalCustomers", SqlDbType.Bit).Value = blnEnableGlobalCustomers
            cmdTemp.Parameters.Add("@DefaultGlobalCustomer", SqlDbType.Bit).Value = blnDefaultGlobalCustomer
            ' The five SoftwareValidation strings each get their own Nothing check, so each can be
            ' stored as NULL on its own. Like SerialNumber, they are sent as non-Unicode VarChar.
            If strSoftwareValidation1 Is Nothing Then
               cmdTemp.Parameters.Add("@SoftwareValidation1", SqlDbType.VarChar).Value = DBNull.Value
            Else
               cmdTemp.Parameters.Add("@SoftwareValidation1", SqlDbType.VarChar).Value = strSoftwareValidation1
            End If
            If strSoftwareValidation2 Is Nothing Then
               cmdTemp.Parameters.Add("@SoftwareValidation2", SqlDbType.VarChar).Value = DBNull.Value
            Else
               cmdTemp.Parameters.Add("@SoftwareValidation2", SqlDbType.VarChar).Value = strSoftwareValidation2
            End If
            If strSoftwareValidation3 Is Nothing Then
               cmdTemp.Parameters.Add("@SoftwareValidation3", SqlDbType.VarChar).Value = DBNull.Value
            Else
               cmdTemp.Parameters.Add("@SoftwareValidation3", SqlDbType.VarChar).Value = strSoftwareValidation3
            End If
            If strSoftwareValidation4 Is Nothing Then
               cmdTemp.Parameters.Add("@SoftwareValidation4", SqlDbType.VarChar).Value = DBNull.Value
            Else
               cmdTemp.Parameters.Add("@SoftwareValidation4", SqlDbType.VarChar).Value = strSoftwareValidation4
            End If
            If strSoftwareValidation5 Is Nothing Then
               cmdTemp.Parameters.Add("@SoftwareValidation5", SqlDbType.VarChar).Value = DBNull.Value
            Else
               cmdTemp.Parameters.Add("@SoftwareValidation5", SqlDbType.VarChar).Value = strSoftwareValidation5
            End If
            ' VATDetailID goes straight into NVarChar with no Nothing check, so the caller must
            ' supply a string.
            cmdTemp.Parameters.Add("@VATDetailID", SqlDbType.NVarChar).Value = strVATDetailID
            cmdTemp.Parameters.Add("@Options3", SqlDbType.Int).Value = intOptions3
            cmdTemp.Parameters.Add("@Options4", SqlDbType.Int).Value = intOptions4
            cmdTemp.Parameters.Add("@NextAutoAccountNumber", SqlDbType.Int).Value = intNextAutoAccountNumber
            cmdTemp.Parameters.Add("@AccountingInterface", SqlDbType.Int).Value = intAccountingInterface
            ' The three accounting strings have no Nothing check and need real strings, like the
            ' other NVarChar values.
            cmdTemp.Parameters.Add("@BillPostingAccount", SqlDbType.NVarChar).Value = strBillPostingAccount
            cmdTemp.Parameters.Add("@AccountingFilename", SqlDbType.NVarChar).Value = strAccountingFilename
            cmdTemp.Parameters.Add("@AccountingCompany", SqlDbType.NVarChar).Value = strAccountingCompany
            ' These password and lockout settings are stored exactly as given. Nothing here checks
            ' that they agree with each other, for example that the required upper-case, numeric
            ' and special-character counts fit within PasswordLength.
            cmdTemp.Parameters.Add("@PasswordExpireCheck", SqlDbType.Bit).Value = blnPasswordExpireCheck
            cmdTemp.Parameters.Add("@PasswordWillExpire", SqlDbType.Int).Value = intPasswordWillExpire
            cmdTemp.Parameters.Add("@ReminderPeriod", SqlDbType.Int).Value = intReminderPeriod
            cmdTemp.Parameters.Add("@KeepPasswordHistory", SqlDbType.Int).Value = intKeepPasswordHistory
            cmdTemp.Parameters.Add("@AccountLockedCheck", SqlDbType.Bit).Value = blnAccountLockedCheck
            cmdTemp.Parameters.Add("@LockOutAttempts", SqlDbType.Int).Value = intLockOutAttempts
            cmdTemp.Parameters.Add("@LockOutPeriod", SqlDbType.Int).Value = intLockOutPeriod
            cmdTemp.Parameters.Add("@ComplexityRequired", SqlDbType.Bit).Value = blnComplexityRequired
            cmdTemp.Parameters.Add("@PasswordLength", SqlDbType.Int).Value = intPasswordLength
            cmdTemp.Parameters.Add("@NoOfUpperCase", SqlDbType.Int).Value = intNoOfUpperCase
            cmdTemp.Parameters.Add("@NoOfNumeric", SqlDbType.Int).Value = intNoOfNumeric
            cmdTemp.Parameters.Add("@NoOfSpecialChar", SqlDbType.Int).Value = intNoOfSpecialChar
            cmdTemp.Parameters.Add("@DefaultDistributionMethod", SqlDbType.Int).Value = intDefaultDistributionMethod
            ' UseLandedCost goes into Bit, and BackorderDeposit, a Double, goes into Float.
            cmdTemp.Parameters.Add("@UseLandedCost", SqlDbType.Bit).Value = blnUseLandedCost
            cmdTemp.Parameters.Add("@BackorderDeposit", SqlDbType.Float).Value = dblBackorderDeposit
            ' NumberFormat and NextNumber are plain NVarChar values with no Nothing check, so both
            ' must be real strings.
            cmdTemp.Parameters.Add("@NumberFormat", SqlDbType.NVarChar).Value = strNumberFormat
            cmdTemp.Parameters.Add("@NextNumber", SqlDbType.NVarChar).Value = strNextNumber
            ' This is the last parameter. Every placeholder in the VALUES list has now been bound
            ' once, which must still hold after any edit, or the server reports the missing
            ' parameter when the command runs.
            cmdTemp.Parameters.Add("@useAutonumberConfig", SqlDbType.Bit).Value = blnuseAutonumberConfig

            ' The row count that ExecuteNonQuery returns is discarded. Success is signalled only
            ' by the absence of an exception. Key clashes, type conversions, string truncation and
            ' timeouts all surface here as exceptions.
            cmdTemp.ExecuteNonQuery()

         End Using
      Catch ex As System.Threading.ThreadAbortException
         ' A thread abort is rethrown unchanged, so the general handler below does not turn it
         ' into an ApplicationException.
         Throw
      Catch ex As Exception
         ' Any other error becomes an ApplicationException whose message names the method and
         ' table and appends the original message. The original is kept as InnerException, so the
         ' SqlException details remain available. The transaction is left as it was, so rolling it
         ' back is up to the caller.
         Throw New ApplicationException("clsDbConfiguration.Insert: Error inserting record to table ""Configuration"": " & ex.Message, ex)
      End Try
   End Sub

End Class
