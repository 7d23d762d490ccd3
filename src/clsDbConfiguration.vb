' Inserts one row into the Configuration table and returns the identity value the database
' generated for it. Insert opens a connection and binds every argument to a named parameter,
' mapping a Nothing value to DBNull only for the two nullable dates, the serial number and the
' five software-validation strings. It then runs the INSERT and, on the same still-open
' connection, runs SELECT @@Identity to read back the new key. The Threading import supplies
' ThreadAbortException, which is rethrown unchanged; every other failure is wrapped in an
' ApplicationException that names the method and table.
Imports System.Threading

Partial Friend NotInheritable Class clsDbConfiguration

#Region " Public Methods "

    'This function inserts a new record
    Friend Shared Function Insert( _
        ByVal intAccountDefaultID As Integer, _
        ByVal shtAccountMonthlyClosingDay As Short, _
        ByVal intCostUpdateMethod As Integer, _
        ByVal dtHQCreationDate As Date?, _
        ByVal dtLastBackupMessage As Date?, _
        ByVal dtLastUpdated As Date, _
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
    ) As Integer

        ' The Try covers building the SQL, opening the connection, binding, executing and reading
        ' the identity, so a failure at any of these steps ends in one of the two Catch blocks
        ' below and never in a normal return.
        Try
            'Get record query
            Const SQL_QUERY As String = "INSERT INTO [Configuration] " & _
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
                "[useAutonumberConfig]) " & _
            "VALUES (@AccountDefaultID, " & _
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
                 "@useAutonumberConfig)"
            ' @@Identity gives the last identity value generated in the current session, so this
            ' query only finds the new row's key if it runs on the same open connection as the
            ' INSERT, after the INSERT has executed.
            Const CONFIG_STORE_ID_QUERY As String = "SELECT @@Identity"
            ' intNewStoreID stays 0 until the identity query succeeds. The identity query is the
            ' only place it is set, so a returned value always comes from that query.
            Dim intNewStoreID As Integer

            'Create connection and command objects
            'Open a sql connection
            Using SqlConnectionObj As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened once and shared by both commands, which keeps the
                ' INSERT and the identity lookup in one session; the Using block disposes of it
                ' even when an exception escapes.
                SqlConnectionObj.Open()

                'Create command to insert a new record and 
                'bind parameters to command
                Using SqlCommandObj As New SqlClient.SqlCommand(SQL_QUERY, SqlConnectionObj)

                    ' The timeout is in seconds, so a statement still running after 15 seconds
                    ' raises an exception, which the general Catch then wraps.
                    SqlCommandObj.CommandTimeout = 15

                    ' SqlClient matches parameters to the @ placeholders by name, not by the order
                    ' they are added, so each name here must match a placeholder in SQL_QUERY
                    ' exactly. The column list and the VALUES list are matched by position, so a
                    ' column added to one list needs its placeholder at the same place in the
                    ' other.
                    SqlCommandObj.Parameters.Add("@AccountDefaultID", SqlDbType.Int).Value = intAccountDefaultID
                    ' A Short maps to SmallInt, so any closing day the caller passes, such as 31,
                    ' fits the column without conversion.
                    SqlCommandObj.Parameters.Add("@AccountMonthlyClosingDay", SqlDbType.SmallInt).Value = shtAccountMonthlyClosingDay
                    SqlCommandObj.Parameters.Add("@CostUpdateMethod", SqlDbType.Int).Value = intCostUpdateMethod

                    ' A Date? with no value is sent as DBNull, which stores NULL in the column.
                    ' Assigning an empty nullable directly would leave Value as Nothing, and
                    ' SqlClient treats that as a parameter that was never supplied.
                    If Not dtHQCreationDate.HasValue Then
                        SqlCommandObj.Parameters.Add("@HQCreationDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        ' When HasValue is true, assigning the nullable to the object-typed Value
                        ' boxes the underlying Date, so the column receives a normal datetime.
                        SqlCommandObj.Parameters.Add("@HQCreationDate", SqlDbType.DateTime).Value = dtHQCreationDate
                    End If

                    ' This uses the same null handling as HQCreationDate: no value stores NULL, a
                    ' value stores that date.
                    If Not dtLastBackupMessage.HasValue Then
                        SqlCommandObj.Parameters.Add("@LastBackupMessage", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        SqlCommandObj.Parameters.Add("@LastBackupMessage", SqlDbType.DateTime).Value = dtLastBackupMessage
                    End If

                    ' LastUpdated is a plain Date, not nullable, so it always gets a real datetime
                    ' and needs no DBNull branch.
                    SqlCommandObj.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    ' A Single maps to Real, which is a 4-byte floating-point column, so the
                    ' deposit is stored with single precision.
                    SqlCommandObj.Parameters.Add("@LayawayDeposit", SqlDbType.Real).Value = sngLayawayDeposit
                    ' A Double maps to Float, which is 8-byte floating point, while the Decimal on
                    ' the next line maps to Money for exact currency storage.
                    SqlCommandObj.Parameters.Add("@LimitItem", SqlDbType.Float).Value = dblLimitItem
                    ' Money stores a fixed four decimal places and has a bounded range, so a
                    ' Decimal outside that range fails when the command executes, not when the
                    ' parameter is bound.
                    SqlCommandObj.Parameters.Add("@LimitPurchase", SqlDbType.Money).Value = decLimitPurchase
                    SqlCommandObj.Parameters.Add("@LimitTimeFrame", SqlDbType.Int).Value = intLimitTimeFrame
                    SqlCommandObj.Parameters.Add("@LimitType", SqlDbType.Int).Value = intLimitType

                    ' SerialNumber is one of the few strings with a Nothing check. Here Nothing
                    ' becomes NULL, while an empty string is stored as an empty value. It is bound
                    ' as VarChar, which is non-Unicode, unlike the NVarChar store fields.
                    If strSerialNumber Is Nothing Then
                        SqlCommandObj.Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        SqlCommandObj.Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = strSerialNumber
                    End If

                    ' From here on, string arguments without a Nothing check must not be Nothing.
                    ' A parameter whose Value is Nothing counts as not supplied, and
                    ' ExecuteNonQuery then fails. Callers must pass an empty string instead.
                    SqlCommandObj.Parameters.Add("@StoreCountry", SqlDbType.NVarChar).Value = strStoreCountry
                    ' StoreID is supplied by the caller as an ordinary column value; the method's
                    ' return value is the identity read afterwards, not this argument.
                    SqlCommandObj.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    SqlCommandObj.Parameters.Add("@StoreState", SqlDbType.NVarChar).Value = strStoreState
                    SqlCommandObj.Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID
                    SqlCommandObj.Parameters.Add("@TaxSystem", SqlDbType.Int).Value = intTaxSystem
                    SqlCommandObj.Parameters.Add("@VATRegistrationNumber", SqlDbType.NVarChar).Value = strVATRegistrationNumber
                    SqlCommandObj.Parameters.Add("@StoreName", SqlDbType.NVarChar).Value = strStoreName
                    SqlCommandObj.Parameters.Add("@StoreAddress1", SqlDbType.NVarChar).Value = strStoreAddress1
                    SqlCommandObj.Parameters.Add("@StoreAddress2", SqlDbType.NVarChar).Value = strStoreAddress2
                    SqlCommandObj.Parameters.Add("@StoreCity", SqlDbType.NVarChar).Value = strStoreCity
                    SqlCommandObj.Parameters.Add("@StoreZip", SqlDbType.NVarChar).Value = strStoreZip
                    SqlCommandObj.Parameters.Add("@StorePhone", SqlDbType.NVarChar).Value = strStorePhone
                    SqlCommandObj.Parameters.Add("@StoreFax", SqlDbType.NVarChar).Value = strStoreFax
                    ' The four day counts are Short values bound as SmallInt, so each is limited
                    ' to the Short range of -32768 to 32767 before it reaches the database.
                    SqlCommandObj.Parameters.Add("@QuoteExpirationDays", SqlDbType.SmallInt).Value = shtQuoteExpirationDays
                    SqlCommandObj.Parameters.Add("@BackOrderExpirationDays", SqlDbType.SmallInt).Value = shtBackOrderExpirationDays
                    SqlCommandObj.Parameters.Add("@LayawayExpirationDays", SqlDbType.SmallInt).Value = shtLayawayExpirationDays
                    SqlCommandObj.Parameters.Add("@WorkOrderDueDays", SqlDbType.SmallInt).Value = shtWorkOrderDueDays
                    ' LayawayFee uses Money like LimitPurchase, while the deposits
                    ' (LayawayDeposit, WorkOrderDeposit, BackorderDeposit) are bound as
                    ' floating-point types.
                    SqlCommandObj.Parameters.Add("@LayawayFee", SqlDbType.Money).Value = decLayawayFee
                    SqlCommandObj.Parameters.Add("@ReceiptCount", SqlDbType.Int).Value = intReceiptCount
                    SqlCommandObj.Parameters.Add("@ReceiptCount2", SqlDbType.Int).Value = intReceiptCount2
                    SqlCommandObj.Parameters.Add("@EDCTimeout", SqlDbType.Int).Value = intEDCTimeout
                    SqlCommandObj.Parameters.Add("@WorkOrderDeposit", SqlDbType.Float).Value = dblWorkOrderDeposit
                    SqlCommandObj.Parameters.Add("@PriceCalculationRule", SqlDbType.Int).Value = intPriceCalculationRule
                    ' Options is bound as a plain Int, and Options2 to Options4 later in the list
                    ' are bound the same way; the value is stored exactly as passed, with no
                    ' processing here.
                    SqlCommandObj.Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
                    SqlCommandObj.Parameters.Add("@StoreEmail", SqlDbType.NVarChar).Value = strStoreEmail
                    SqlCommandObj.Parameters.Add("@TaxBasis", SqlDbType.Int).Value = intTaxBasis
                    SqlCommandObj.Parameters.Add("@TaxField", SqlDbType.Int).Value = intTaxField
                    SqlCommandObj.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                    SqlCommandObj.Parameters.Add("@DefaultTenderID", SqlDbType.Int).Value = intDefaultTenderID
                    SqlCommandObj.Parameters.Add("@Options2", SqlDbType.Int).Value = intOptions2
                    SqlCommandObj.Parameters.Add("@VoucherExpirationDays", SqlDbType.Int).Value = intVoucherExpirationDays
                    ' A Boolean maps to Bit, so True is stored as 1 and False as 0, and it can
                    ' never be NULL.
                    SqlCommandObj.Parameters.Add("@EnableGlobalCustomers", SqlDbType.Bit).Value = blnEnableGlobalCustomers
                    SqlCommandObj.Parameters.Add("@DefaultGlobalCustomer", SqlDbType.Bit).Value = blnDefaultGlobalCustomer

                    ' Each of the five software-validation strings gets its own Nothing-to-DBNull
                    ' branch and is bound as VarChar. A Nothing argument stores NULL, and any
                    ' other string, including an empty one, is stored as given.
                    If strSoftwareValidation1 Is Nothing Then
                        SqlCommandObj.Parameters.Add("@SoftwareValidation1", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        SqlCommandObj.Parameters.Add("@SoftwareValidation1", SqlDbType.VarChar).Value = strSoftwareValidation1
                    End If

                    If strSoftwareValidation2 Is Nothing Then
                        SqlCommandObj.Parameters.Add("@SoftwareValidation2", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        SqlCommandObj.Parameters.Add("@SoftwareValidation2", SqlDbType.VarChar).Value = strSoftwareValidation2
                    End If

                    If strSoftwareValidation3 Is Nothing Then
                        SqlCommandObj.Parameters.Add("@SoftwareValidation3", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        SqlCommandObj.Parameters.Add("@SoftwareValidation3", SqlDbType.VarChar).Value = strSoftwareValidation3
                    End If

                    If strSoftwareValidation4 Is Nothing Then
                        SqlCommandObj.Parameters.Add("@SoftwareValidation4", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        SqlCommandObj.Parameters.Add("@SoftwareValidation4", SqlDbType.VarChar).Value = strSoftwareValidation4
                    End If

                    If strSoftwareValidation5 Is Nothing Then
                        SqlCommandObj.Parameters.Add("@SoftwareValidation5", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        SqlCommandObj.Parameters.Add("@SoftwareValidation5", SqlDbType.VarChar).Value = strSoftwareValidation5
                    End If

                    ' VATDetailID is a String bound as NVarChar with no Nothing check, so it
                    ' follows the same non-Nothing precondition as the store text fields.
                    SqlCommandObj.Parameters.Add("@VATDetailID", SqlDbType.NVarChar).Value = strVATDetailID
                    SqlCommandObj.Parameters.Add("@Options3", SqlDbType.Int).Value = intOptions3
                    SqlCommandObj.Parameters.Add("@Options4", SqlDbType.Int).Value = intOptions4
                    SqlCommandObj.Parameters.Add("@NextAutoAccountNumber", SqlDbType.Int).Value = intNextAutoAccountNumber
                    SqlCommandObj.Parameters.Add("@AccountingInterface", SqlDbType.Int).Value = intAccountingInterface
                    ' The three accounting strings are bound as NVarChar with no Nothing check, so
                    ' callers must pass a string, even an empty one.
                    SqlCommandObj.Parameters.Add("@BillPostingAccount", SqlDbType.NVarChar).Value = strBillPostingAccount
                    SqlCommandObj.Parameters.Add("@AccountingFilename", SqlDbType.NVarChar).Value = strAccountingFilename
                    SqlCommandObj.Parameters.Add("@AccountingCompany", SqlDbType.NVarChar).Value = strAccountingCompany
                    ' The password and lock-out settings are a mix of Bit flags and Int counts,
                    ' each stored exactly as passed; this method does not validate them against
                    ' one another.
                    SqlCommandObj.Parameters.Add("@PasswordExpireCheck", SqlDbType.Bit).Value = blnPasswordExpireCheck
                    SqlCommandObj.Parameters.Add("@PasswordWillExpire", SqlDbType.Int).Value = intPasswordWillExpire
                    SqlCommandObj.Parameters.Add("@ReminderPeriod", SqlDbType.Int).Value = intReminderPeriod
                    SqlCommandObj.Parameters.Add("@KeepPasswordHistory", SqlDbType.Int).Value = intKeepPasswordHistory
                    SqlCommandObj.Parameters.Add("@AccountLockedCheck", SqlDbType.Bit).Value = blnAccountLockedCheck
                    SqlCommandObj.Parameters.Add("@LockOutAttempts", SqlDbType.Int).Value = intLockOutAttempts
                    SqlCommandObj.Parameters.Add("@LockOutPeriod", SqlDbType.Int).Value = intLockOutPeriod
                    SqlCommandObj.Parameters.Add("@ComplexityRequired", SqlDbType.Bit).Value = blnComplexityRequired
                    SqlCommandObj.Parameters.Add("@PasswordLength", SqlDbType.Int).Value = intPasswordLength
                    SqlCommandObj.Parameters.Add("@NoOfUpperCase", SqlDbType.Int).Value = intNoOfUpperCase
                    SqlCommandObj.Parameters.Add("@NoOfNumeric", SqlDbType.Int).Value = intNoOfNumeric
                    SqlCommandObj.Parameters.Add("@NoOfSpecialChar", SqlDbType.Int).Value = intNoOfSpecialChar
                    ' DefaultDistributionMethod is an Int and UseLandedCost a Bit, each stored
                    ' exactly as passed.
                    SqlCommandObj.Parameters.Add("@DefaultDistributionMethod", SqlDbType.Int).Value = intDefaultDistributionMethod
                    SqlCommandObj.Parameters.Add("@UseLandedCost", SqlDbType.Bit).Value = blnUseLandedCost
                    ' BackorderDeposit is a Double bound as Float, the same mapping as
                    ' WorkOrderDeposit.
                    SqlCommandObj.Parameters.Add("@BackorderDeposit", SqlDbType.Float).Value = dblBackorderDeposit
                    ' NumberFormat and NextNumber are NVarChar with no Nothing check, so Nothing
                    ' here makes the insert fail instead of storing NULL.
                    SqlCommandObj.Parameters.Add("@NumberFormat", SqlDbType.NVarChar).Value = strNumberFormat
                    SqlCommandObj.Parameters.Add("@NextNumber", SqlDbType.NVarChar).Value = strNextNumber
                    ' This last parameter must keep the lowercase name @useAutonumberConfig to
                    ' match its placeholder in the query text.
                    SqlCommandObj.Parameters.Add("@useAutonumberConfig", SqlDbType.Bit).Value = blnuseAutonumberConfig

                    'Insert record
                    SqlCommandObj.ExecuteNonQuery()
                End Using

                'Create command to retrieve StoreID
                Using SqlCommandObj As New SqlClient.SqlCommand(CONFIG_STORE_ID_QUERY, SqlConnectionObj)

                    ' The identity lookup has its own 15-second timeout, separate from the INSERT
                    ' command's.
                    SqlCommandObj.CommandTimeout = 15

                    'Retrieve new insert store ID
                    intNewStoreID = CType(SqlCommandObj.ExecuteScalar(), Integer)
                End Using

                'Close the connection
                SqlConnectionObj.Close()
            End Using

            'Return the inserted store id
            Return intNewStoreID
        Catch exp As ThreadAbortException
            ' This Catch comes before the general one so a thread abort propagates as itself
            ' instead of being wrapped. The runtime would re-raise the abort at the end of any
            ' Catch anyway, so wrapping it would only change the exception type seen.
            Throw

        Catch exp As Exception
            ' The original exception is kept as InnerException and its message is appended after
            ' the method and table name. For example, a missing parameter error surfaces as
            ' "clsDbConfiguration.Insert: Error inserting record to table "Configuration": "
            ' followed by the SqlClient message. If SELECT @@Identity returns DBNull, the
            ' conversion to Integer throws, and that is wrapped here too.
            Throw New ApplicationException( _
                 "clsDbConfiguration.Insert: Error inserting record" & _
                 " to table ""Configuration"": " & exp.Message, exp)
        End Try
    End Function

#End Region

End Class
