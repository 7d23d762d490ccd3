' Inserts one row into the Configuration table over a connection the caller supplies and returns
' the identity value the database generated for that row. The shared Insert method builds a fixed
' parameterized INSERT with one named parameter per column, binds each argument to its parameter,
' and runs it. It then runs a second command on the same connection to read @@Identity. The two
' steps must run in that order and on one connection, because @@Identity reports the last identity
' value produced in the connection's session. The method neither opens nor closes the connection,
' so the caller must pass it already open and keeps ownership of it.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbConfiguration

#Region " Public Functions "

#Region " Insert "

    ''' <summary>
    ''' Each argument maps by position to the column of the same name in the INSERT below, and the
    ''' method returns the new row's identity as an Integer. Only HQCreationDate, LastBackupMessage,
    ''' SerialNumber and the five SoftwareValidation strings can be written as NULL through this
    ''' method. Any other String argument is bound as given, with no conversion to DBNull. A new
    ''' column therefore needs a matching argument here, a column and placeholder in strSQL, and a
    ''' parameter binding below.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
                                  ByVal intAccountDefaultID As Integer, _
                                  ByVal shtAccountMonthlyClosingDay As Short, _
                                  ByVal intCostUpdateMethod As Integer, _
                                  ByVal dtHQCreationDate As Nullable(Of Date), _
                                  ByVal dtLastBackupMessage As Nullable(Of Date), _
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
                                  ByVal blnuseAutonumberConfig As Boolean) As Integer

        ' The statement text is constant and every value travels as a named parameter, so argument
        ' contents never become part of the SQL. Each column name here must line up with a
        ' placeholder in the VALUES list, position by position. Each placeholder must also have an
        ' identically named parameter added below, or execution fails for the missing parameter.
        Const strSQL As String = _
          "INSERT INTO [Configuration] " & _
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
          "VALUES " & _
            "(@AccountDefaultID, " & _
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

        ' Every failure from building or running either command is handled by the Catch blocks at
        ' the end. Neither command is given a Transaction, so each one runs on the connection
        ' exactly as the caller left it.
        Try

            'Create the command object and parameters
            Using cmdToExecute As New SqlCommand(strSQL, scConnection)

                'Assign the parameters to the command object
                With cmdToExecute
                    ' CommandTimeout is in seconds, so the insert is abandoned if the server has
                    ' not finished within fifteen seconds. A timeout raises an exception, which
                    ' the generic Catch below wraps.
                    .CommandTimeout = 15
                    ' SqlClient binds parameters by name, not by the order of these Add calls.
                    ' This list still follows the column order so that a missing or extra entry is
                    ' easy to spot.
                    .Parameters.Add("@AccountDefaultID", SqlDbType.Int).Value = intAccountDefaultID
                    ' Short matches the SmallInt range exactly, so this value and the other Short
                    ' arguments below need no narrowing when they are sent.
                    .Parameters.Add("@AccountMonthlyClosingDay", SqlDbType.SmallInt).Value = shtAccountMonthlyClosingDay
                    .Parameters.Add("@CostUpdateMethod", SqlDbType.Int).Value = intCostUpdateMethod
                    ' A Nullable(Of Date) without a value is sent as DBNull.Value and stored as
                    ' SQL NULL. For example, passing Nothing for dtHQCreationDate gives HasValue =
                    ' False, so this branch runs and the column receives NULL.
                    If Not dtHQCreationDate.HasValue Then
                        .Parameters.Add("@HQCreationDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        ' When HasValue is True the nullable is boxed as its underlying Date. The
                        ' date must fall inside the SQL datetime range or execution fails.
                        .Parameters.Add("@HQCreationDate", SqlDbType.DateTime).Value = dtHQCreationDate
                    End If
                    ' This uses the same Nothing-to-NULL mapping as HQCreationDate.
                    If Not dtLastBackupMessage.HasValue Then
                        .Parameters.Add("@LastBackupMessage", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@LastBackupMessage", SqlDbType.DateTime).Value = dtLastBackupMessage
                    End If
                    ' LastUpdated is a plain Date and can never be NULL. The default Date value
                    ' lies outside the SQL datetime range, so callers must pass a real timestamp.
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    ' Single maps directly to the 4-byte Real type, and Double maps to the 8-byte
                    ' Float type on the following line.
                    .Parameters.Add("@LayawayDeposit", SqlDbType.Real).Value = sngLayawayDeposit
                    .Parameters.Add("@LimitItem", SqlDbType.Float).Value = dblLimitItem
                    ' Decimal values go to a Money column, which keeps a fixed scale and a bounded
                    ' range. A Decimal outside that range makes the command fail rather than store
                    ' a clipped value. LayawayFee below follows the same rule.
                    .Parameters.Add("@LimitPurchase", SqlDbType.Money).Value = decLimitPurchase
                    .Parameters.Add("@LimitTimeFrame", SqlDbType.Int).Value = intLimitTimeFrame
                    .Parameters.Add("@LimitType", SqlDbType.Int).Value = intLimitType
                    ' A Nothing serial number becomes NULL. An empty string is not Nothing, so it
                    ' is stored as an empty string rather than NULL. No Size is set on this or any
                    ' other string parameter, so SqlClient infers the length from the value it is
                    ' given.
                    If strSerialNumber Is Nothing Then
                        .Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = strSerialNumber
                    End If
                    ' Unlike SerialNumber, this argument and the other NVarChar text arguments are
                    ' assigned directly with no Nothing check. The caller is responsible for
                    ' supplying the value intended for the column.
                    .Parameters.Add("@StoreCountry", SqlDbType.NVarChar).Value = strStoreCountry
                    .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    .Parameters.Add("@StoreState", SqlDbType.NVarChar).Value = strStoreState
                    .Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID
                    .Parameters.Add("@TaxSystem", SqlDbType.Int).Value = intTaxSystem
                    .Parameters.Add("@VATRegistrationNumber", SqlDbType.NVarChar).Value = strVATRegistrationNumber
                    .Parameters.Add("@StoreName", SqlDbType.NVarChar).Value = strStoreName
                    .Parameters.Add("@StoreAddress1", SqlDbType.NVarChar).Value = strStoreAddress1
                    .Parameters.Add("@StoreAddress2", SqlDbType.NVarChar).Value = strStoreAddress2
                    .Parameters.Add("@StoreCity", SqlDbType.NVarChar).Value = strStoreCity
                    .Parameters.Add("@StoreZip", SqlDbType.NVarChar).Value = strStoreZip
                    .Parameters.Add("@StorePhone", SqlDbType.NVarChar).Value = strStorePhone
                    .Parameters.Add("@StoreFax", SqlDbType.NVarChar).Value = strStoreFax
                    ' The four expiration and due-day counts are sent as SmallInt, so each must
                    ' fit a Short. That holds automatically because of their declared type.
                    .Parameters.Add("@QuoteExpirationDays", SqlDbType.SmallInt).Value = shtQuoteExpirationDays
                    .Parameters.Add("@BackOrderExpirationDays", SqlDbType.SmallInt).Value = shtBackOrderExpirationDays
                    .Parameters.Add("@LayawayExpirationDays", SqlDbType.SmallInt).Value = shtLayawayExpirationDays
                    .Parameters.Add("@WorkOrderDueDays", SqlDbType.SmallInt).Value = shtWorkOrderDueDays
                    ' This follows the same Money range rule as LimitPurchase.
                    .Parameters.Add("@LayawayFee", SqlDbType.Money).Value = decLayawayFee
                    .Parameters.Add("@ReceiptCount", SqlDbType.Int).Value = intReceiptCount
                    .Parameters.Add("@ReceiptCount2", SqlDbType.Int).Value = intReceiptCount2
                    .Parameters.Add("@EDCTimeout", SqlDbType.Int).Value = intEDCTimeout
                    .Parameters.Add("@WorkOrderDeposit", SqlDbType.Float).Value = dblWorkOrderDeposit
                    .Parameters.Add("@PriceCalculationRule", SqlDbType.Int).Value = intPriceCalculationRule
                    ' Options is passed through as a single Integer. Options2, Options3 and
                    ' Options4 are handled the same way, so this method never interprets their
                    ' contents.
                    .Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
                    .Parameters.Add("@StoreEmail", SqlDbType.NVarChar).Value = strStoreEmail
                    .Parameters.Add("@TaxBasis", SqlDbType.Int).Value = intTaxBasis
                    .Parameters.Add("@TaxField", SqlDbType.Int).Value = intTaxField
                    .Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                    .Parameters.Add("@DefaultTenderID", SqlDbType.Int).Value = intDefaultTenderID
                    .Parameters.Add("@Options2", SqlDbType.Int).Value = intOptions2
                    .Parameters.Add("@VoucherExpirationDays", SqlDbType.Int).Value = intVoucherExpirationDays
                    ' Boolean arguments bound as Bit are stored as 1 for True and 0 for False. The
                    ' same applies to every other Boolean argument in this method.
                    .Parameters.Add("@EnableGlobalCustomers", SqlDbType.Bit).Value = blnEnableGlobalCustomers
                    .Parameters.Add("@DefaultGlobalCustomer", SqlDbType.Bit).Value = blnDefaultGlobalCustomer
                    ' All five SoftwareValidation strings follow the SerialNumber pattern: Nothing
                    ' becomes NULL, and any other value, including an empty string, is stored as
                    ' given in a VarChar column.
                    If strSoftwareValidation1 Is Nothing Then
                        .Parameters.Add("@SoftwareValidation1", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@SoftwareValidation1", SqlDbType.VarChar).Value = strSoftwareValidation1
                    End If
                    If strSoftwareValidation2 Is Nothing Then
                        .Parameters.Add("@SoftwareValidation2", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@SoftwareValidation2", SqlDbType.VarChar).Value = strSoftwareValidation2
                    End If
                    If strSoftwareValidation3 Is Nothing Then
                        .Parameters.Add("@SoftwareValidation3", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@SoftwareValidation3", SqlDbType.VarChar).Value = strSoftwareValidation3
                    End If
                    If strSoftwareValidation4 Is Nothing Then
                        .Parameters.Add("@SoftwareValidation4", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@SoftwareValidation4", SqlDbType.VarChar).Value = strSoftwareValidation4
                    End If
                    If strSoftwareValidation5 Is Nothing Then
                        .Parameters.Add("@SoftwareValidation5", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@SoftwareValidation5", SqlDbType.VarChar).Value = strSoftwareValidation5
                    End If
                    ' VATDetailID is text even though its name ends in ID, and it is bound as
                    ' NVarChar with no Nothing check.
                    .Parameters.Add("@VATDetailID", SqlDbType.NVarChar).Value = strVATDetailID
                    .Parameters.Add("@Options3", SqlDbType.Int).Value = intOptions3
                    .Parameters.Add("@Options4", SqlDbType.Int).Value = intOptions4
                    .Parameters.Add("@NextAutoAccountNumber", SqlDbType.Int).Value = intNextAutoAccountNumber
                    .Parameters.Add("@AccountingInterface", SqlDbType.Int).Value = intAccountingInterface
                    .Parameters.Add("@BillPostingAccount", SqlDbType.NVarChar).Value = strBillPostingAccount
                    .Parameters.Add("@AccountingFilename", SqlDbType.NVarChar).Value = strAccountingFilename
                    .Parameters.Add("@AccountingCompany", SqlDbType.NVarChar).Value = strAccountingCompany
                    .Parameters.Add("@PasswordExpireCheck", SqlDbType.Bit).Value = blnPasswordExpireCheck
                    .Parameters.Add("@PasswordWillExpire", SqlDbType.Int).Value = intPasswordWillExpire
                    .Parameters.Add("@ReminderPeriod", SqlDbType.Int).Value = intReminderPeriod
                    .Parameters.Add("@KeepPasswordHistory", SqlDbType.Int).Value = intKeepPasswordHistory
                    .Parameters.Add("@AccountLockedCheck", SqlDbType.Bit).Value = blnAccountLockedCheck
                    .Parameters.Add("@LockOutAttempts", SqlDbType.Int).Value = intLockOutAttempts
                    .Parameters.Add("@LockOutPeriod", SqlDbType.Int).Value = intLockOutPeriod
                    .Parameters.Add("@ComplexityRequired", SqlDbType.Bit).Value = blnComplexityRequired
                    .Parameters.Add("@PasswordLength", SqlDbType.Int).Value = intPasswordLength
                    .Parameters.Add("@NoOfUpperCase", SqlDbType.Int).Value = intNoOfUpperCase
                    .Parameters.Add("@NoOfNumeric", SqlDbType.Int).Value = intNoOfNumeric
                    .Parameters.Add("@NoOfSpecialChar", SqlDbType.Int).Value = intNoOfSpecialChar
                    .Parameters.Add("@DefaultDistributionMethod", SqlDbType.Int).Value = intDefaultDistributionMethod
                    .Parameters.Add("@UseLandedCost", SqlDbType.Bit).Value = blnUseLandedCost
                    .Parameters.Add("@BackorderDeposit", SqlDbType.Float).Value = dblBackorderDeposit
                    ' NumberFormat and NextNumber are both stored as text. This method does no
                    ' parsing or validation of either value, so whatever the caller supplies is
                    ' written as is.
                    .Parameters.Add("@NumberFormat", SqlDbType.NVarChar).Value = strNumberFormat
                    .Parameters.Add("@NextNumber", SqlDbType.NVarChar).Value = strNextNumber
                    .Parameters.Add("@useAutonumberConfig", SqlDbType.Bit).Value = blnuseAutonumberConfig
                    ' The insert must finish before the identity query below runs, because
                    ' @@Identity reflects the most recent identity value generated in the session.
                    ' The row count returned by ExecuteNonQuery is discarded, so success is judged
                    ' only by the absence of an exception.
                    .ExecuteNonQuery()
                End With
            End Using

            'Get the ID of the inserted item and return the value
            Using cmdToExecute As New SqlCommand("SELECT @@Identity", scConnection)
                ' This second command reuses the caller's connection, which keeps it in the same
                ' session as the insert. Its fifteen-second timeout is set independently of the
                ' first command's.
                cmdToExecute.CommandTimeout = 15
                ' ExecuteScalar returns the single value of SELECT @@Identity, which arrives as a
                ' numeric value and is converted to Integer by CInt. For example, if the new row
                ' received identity 42, this returns 42. If no identity value exists in the
                ' session, or the value exceeds the Integer range, CInt throws, and the generic
                ' Catch wraps that exception.
                Return CInt(cmdToExecute.ExecuteScalar)
            End Using

        Catch Exp As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so that it is not wrapped into an
            ' ApplicationException like the other failures below.
            Throw

        Catch Exp As Exception
            ' Any other failure becomes an ApplicationException whose message starts with the
            ' method and table name, followed by the original message. The original exception is
            ' kept as InnerException. For example, a server error reading X produces a message
            ' that starts with clsDbConfiguration.Insert, names the table "Configuration", and
            ' ends with X.
            Throw New ApplicationException("clsDbConfiguration.Insert: Error inserting record to table ""Configuration"": " & Exp.Message, Exp)

        End Try

    End Function

#End Region

#End Region

End Class
