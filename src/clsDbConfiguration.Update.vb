Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbConfiguration

    ''' <summary>
    ''' Update a Configuration in the database
    ''' </summary>
    ''' <param name="intAccountDefaultID">A value for the AccountDefaultID column</param>
    ''' <param name="shtAccountMonthlyClosingDay">A value for the AccountMonthlyClosingDay column</param>
    ''' <param name="intCostUpdateMethod">A value for the CostUpdateMethod column</param>
    ''' <param name="dtHQCreationDate">A value for the HQCreationDate column</param>
    ''' <param name="dtLastBackupMessage">A value for the LastBackupMessage column</param>
    ''' <param name="dtLastUpdated">A value for the LastUpdated column</param>
    ''' <param name="sngLayawayDeposit">A value for the LayawayDeposit column</param>
    ''' <param name="dblLimitItem">A value for the LimitItem column</param>
    ''' <param name="decLimitPurchase">A value for the LimitPurchase column</param>
    ''' <param name="intLimitTimeFrame">A value for the LimitTimeFrame column</param>
    ''' <param name="intLimitType">A value for the LimitType column</param>
    ''' <param name="strSerialNumber">A value for the SerialNumber column</param>
    ''' <param name="strStoreCountry">A value for the StoreCountry column</param>
    ''' <param name="intStoreID">A value for the StoreID column</param>
    ''' <param name="strStoreState">A value for the StoreState column</param>
    ''' <param name="intSyncID">A value for the SyncID column</param>
    ''' <param name="intTaxSystem">A value for the TaxSystem column</param>
    ''' <param name="strVATRegistrationNumber">A value for the VATRegistrationNumber column</param>
    ''' <param name="intID">A value for the ID column</param>
    ''' <param name="strStoreName">A value for the StoreName column</param>
    ''' <param name="strStoreAddress1">A value for the StoreAddress1 column</param>
    ''' <param name="strStoreAddress2">A value for the StoreAddress2 column</param>
    ''' <param name="strStoreCity">A value for the StoreCity column</param>
    ''' <param name="strStoreZip">A value for the StoreZip column</param>
    ''' <param name="strStorePhone">A value for the StorePhone column</param>
    ''' <param name="strStoreFax">A value for the StoreFax column</param>
    ''' <param name="shtQuoteExpirationDays">A value for the QuoteExpirationDays column</param>
    ''' <param name="shtBackOrderExpirationDays">A value for the BackOrderExpirationDays column</param>
    ''' <param name="shtLayawayExpirationDays">A value for the LayawayExpirationDays column</param>
    ''' <param name="shtWorkOrderDueDays">A value for the WorkOrderDueDays column</param>
    ''' <param name="decLayawayFee">A value for the LayawayFee column</param>
    ''' <param name="intReceiptCount">A value for the ReceiptCount column</param>
    ''' <param name="intReceiptCount2">A value for the ReceiptCount2 column</param>
    ''' <param name="intEDCTimeout">A value for the EDCTimeout column</param>
    ''' <param name="dblWorkOrderDeposit">A value for the WorkOrderDeposit column</param>
    ''' <param name="intPriceCalculationRule">A value for the PriceCalculationRule column</param>
    ''' <param name="intOptions">A value for the Options column</param>
    ''' <param name="strStoreEmail">A value for the StoreEmail column</param>
    ''' <param name="intTaxBasis">A value for the TaxBasis column</param>
    ''' <param name="intTaxField">A value for the TaxField column</param>
    ''' <param name="intItemTaxID">A value for the ItemTaxID column</param>
    ''' <param name="intDefaultTenderID">A value for the DefaultTenderID column</param>
    ''' <param name="intOptions2">A value for the Options2 column</param>
    ''' <param name="intVoucherExpirationDays">A value for the VoucherExpirationDays column</param>
    ''' <param name="blnEnableGlobalCustomers">A value for the EnableGlobalCustomers column</param>
    ''' <param name="blnDefaultGlobalCustomer">A value for the DefaultGlobalCustomer column</param>
    ''' <param name="strSoftwareValidation1">A value for the SoftwareValidation1 column</param>
    ''' <param name="strSoftwareValidation2">A value for the SoftwareValidation2 column</param>
    ''' <param name="strSoftwareValidation3">A value for the SoftwareValidation3 column</param>
    ''' <param name="strSoftwareValidation4">A value for the SoftwareValidation4 column</param>
    ''' <param name="strSoftwareValidation5">A value for the SoftwareValidation5 column</param>
    ''' <param name="strVATDetailID">A value for the VATDetailID column</param>
    ''' <param name="intOptions3">A value for the Options3 column</param>
    ''' <param name="intOptions4">A value for the Options4 column</param>
    ''' <param name="intNextAutoAccountNumber">A value for the NextAutoAccountNumber column</param>
    ''' <param name="intAccountingInterface">A value for the AccountingInterface column</param>
    ''' <param name="strBillPostingAccount">A value for the BillPostingAccount column</param>
    ''' <param name="strAccountingFilename">A value for the AccountingFilename column</param>
    ''' <param name="strAccountingCompany">A value for the AccountingCompany column</param>
    ''' <param name="blnPasswordExpireCheck">A value for the PasswordExpireCheck column</param>
    ''' <param name="intPasswordWillExpire">A value for the PasswordWillExpire column</param>
    ''' <param name="intReminderPeriod">A value for the ReminderPeriod column</param>
    ''' <param name="intKeepPasswordHistory">A value for the KeepPasswordHistory column</param>
    ''' <param name="blnAccountLockedCheck">A value for the AccountLockedCheck column</param>
    ''' <param name="intLockOutAttempts">A value for the LockOutAttempts column</param>
    ''' <param name="intLockOutPeriod">A value for the LockOutPeriod column</param>
    ''' <param name="blnComplexityRequired">A value for the ComplexityRequired column</param>
    ''' <param name="intPasswordLength">A value for the PasswordLength column</param>
    ''' <param name="intNoOfUpperCase">A value for the NoOfUpperCase column</param>
    ''' <param name="intNoOfNumeric">A value for the NoOfNumeric column</param>
    ''' <param name="intNoOfSpecialChar">A value for the NoOfSpecialChar column</param>
    ''' <param name="intDefaultDistributionMethod">A value for the DefaultDistributionMethod column</param>
    ''' <param name="blnUseLandedCost">A value for the UseLandedCost column</param>
    ''' <param name="dblBackorderDeposit">A value for the BackorderDeposit column</param>
    ''' <param name="strNumberFormat">A value for the NumberFormat column</param>
    ''' <param name="strNextNumber">A value for the NextNumber column</param>
    ''' <param name="blnuseAutonumberConfig">A value for the useAutonumberConfig column</param>
    ''' <remarks></remarks>
    Friend Shared Sub Update(ByVal intAccountDefaultID As Integer, ByVal shtAccountMonthlyClosingDay As Short, ByVal intCostUpdateMethod As Integer, ByVal dtHQCreationDate As Date?, ByVal dtLastBackupMessage As Date?, ByVal dtLastUpdated As Date, ByVal sngLayawayDeposit As Single, ByVal dblLimitItem As Double, ByVal decLimitPurchase As Decimal, ByVal intLimitTimeFrame As Integer, ByVal intLimitType As Integer, ByVal strSerialNumber As String, ByVal strStoreCountry As String, ByVal intStoreID As Integer, ByVal strStoreState As String, ByVal intSyncID As Integer, ByVal intTaxSystem As Integer, ByVal strVATRegistrationNumber As String, ByVal intID As Integer, ByVal strStoreName As String, ByVal strStoreAddress1 As String, ByVal strStoreAddress2 As String, ByVal strStoreCity As String, ByVal strStoreZip As String, ByVal strStorePhone As String, ByVal strStoreFax As String, ByVal shtQuoteExpirationDays As Short, ByVal shtBackOrderExpirationDays As Short, ByVal shtLayawayExpirationDays As Short, ByVal shtWorkOrderDueDays As Short, ByVal decLayawayFee As Decimal, ByVal intReceiptCount As Integer, ByVal intReceiptCount2 As Integer, ByVal intEDCTimeout As Integer, ByVal dblWorkOrderDeposit As Double, ByVal intPriceCalculationRule As Integer, ByVal intOptions As Integer, ByVal strStoreEmail As String, ByVal intTaxBasis As Integer, ByVal intTaxField As Integer, ByVal intItemTaxID As Integer, ByVal intDefaultTenderID As Integer, ByVal intOptions2 As Integer, ByVal intVoucherExpirationDays As Integer, ByVal blnEnableGlobalCustomers As Boolean, ByVal blnDefaultGlobalCustomer As Boolean, ByVal strSoftwareValidation1 As String, ByVal strSoftwareValidation2 As String, ByVal strSoftwareValidation3 As String, ByVal strSoftwareValidation4 As String, ByVal strSoftwareValidation5 As String, ByVal strVATDetailID As String, ByVal intOptions3 As Integer, ByVal intOptions4 As Integer, ByVal intNextAutoAccountNumber As Integer, ByVal intAccountingInterface As Integer, ByVal strBillPostingAccount As String, ByVal strAccountingFilename As String, ByVal strAccountingCompany As String, ByVal blnPasswordExpireCheck As Boolean, ByVal intPasswordWillExpire As Integer, ByVal intReminderPeriod As Integer, ByVal intKeepPasswordHistory As Integer, ByVal blnAccountLockedCheck As Boolean, ByVal intLockOutAttempts As Integer, ByVal intLockOutPeriod As Integer, ByVal blnComplexityRequired As Boolean, ByVal intPasswordLength As Integer, ByVal intNoOfUpperCase As Integer, ByVal intNoOfNumeric As Integer, ByVal intNoOfSpecialChar As Integer, ByVal intDefaultDistributionMethod As Integer, ByVal blnUseLandedCost As Boolean, ByVal dblBackorderDeposit As Double, ByVal strNumberFormat As String, ByVal strNextNumber As String, ByVal blnuseAutonumberConfig As Boolean)
        ' Rewrites every listed column of the row whose ID equals intID in a single UPDATE.
        ' Nothing is left as it was, so callers must pass the current value of any field they do
        ' not mean to change. The ParamArray overload below touches only named columns.
        Try
            ' Each @name in this text must have exactly one Parameters.Add below. A placeholder
            ' with no parameter fails at execution with a "must declare the scalar variable"
            ' error. ID appears only in the WHERE clause, so the key itself is never changed.
            Dim sql As String =
             "UPDATE [Configuration] SET " & _
              "[AccountDefaultID] = @AccountDefaultID, " & _
              "[AccountMonthlyClosingDay] = @AccountMonthlyClosingDay, " & _
              "[CostUpdateMethod] = @CostUpdateMethod, " & _
              "[HQCreationDate] = @HQCreationDate, " & _
              "[LastBackupMessage] = @LastBackupMessage, " & _
              "[LastUpdated] = @LastUpdated, " & _
              "[LayawayDeposit] = @LayawayDeposit, " & _
              "[LimitItem] = @LimitItem, " & _
              "[LimitPurchase] = @LimitPurchase, " & _
              "[LimitTimeFrame] = @LimitTimeFrame, " & _
              "[LimitType] = @LimitType, " & _
              "[SerialNumber] = @SerialNumber, " & _
              "[StoreCountry] = @StoreCountry, " & _
              "[StoreID] = @StoreID, " & _
              "[StoreState] = @StoreState, " & _
              "[SyncID] = @SyncID, " & _
              "[TaxSystem] = @TaxSystem, " & _
              "[VATRegistrationNumber] = @VATRegistrationNumber, " & _
              "[StoreName] = @StoreName, " & _
              "[StoreAddress1] = @StoreAddress1, " & _
              "[StoreAddress2] = @StoreAddress2, " & _
              "[StoreCity] = @StoreCity, " & _
              "[StoreZip] = @StoreZip, " & _
              "[StorePhone] = @StorePhone, " & _
              "[StoreFax] = @StoreFax, " & _
              "[QuoteExpirationDays] = @QuoteExpirationDays, " & _
              "[BackOrderExpirationDays] = @BackOrderExpirationDays, " & _
              "[LayawayExpirationDays] = @LayawayExpirationDays, " & _
              "[WorkOrderDueDays] = @WorkOrderDueDays, " & _
              "[LayawayFee] = @LayawayFee, " & _
              "[ReceiptCount] = @ReceiptCount, " & _
              "[ReceiptCount2] = @ReceiptCount2, " & _
              "[EDCTimeout] = @EDCTimeout, " & _
              "[WorkOrderDeposit] = @WorkOrderDeposit, " & _
              "[PriceCalculationRule] = @PriceCalculationRule, " & _
              "[Options] = @Options, " & _
              "[StoreEmail] = @StoreEmail, " & _
              "[TaxBasis] = @TaxBasis, " & _
              "[TaxField] = @TaxField, " & _
              "[ItemTaxID] = @ItemTaxID, " & _
              "[DefaultTenderID] = @DefaultTenderID, " & _
              "[Options2] = @Options2, " & _
              "[VoucherExpirationDays] = @VoucherExpirationDays, " & _
              "[EnableGlobalCustomers] = @EnableGlobalCustomers, " & _
              "[DefaultGlobalCustomer] = @DefaultGlobalCustomer, " & _
              "[SoftwareValidation1] = @SoftwareValidation1, " & _
              "[SoftwareValidation2] = @SoftwareValidation2, " & _
              "[SoftwareValidation3] = @SoftwareValidation3, " & _
              "[SoftwareValidation4] = @SoftwareValidation4, " & _
              "[SoftwareValidation5] = @SoftwareValidation5, " & _
              "[VATDetailID] = @VATDetailID, " & _
              "[Options3] = @Options3, " & _
              "[Options4] = @Options4, " & _
              "[NextAutoAccountNumber] = @NextAutoAccountNumber, " & _
              "[AccountingInterface] = @AccountingInterface, " & _
              "[BillPostingAccount] = @BillPostingAccount, " & _
              "[AccountingFilename] = @AccountingFilename, " & _
              "[AccountingCompany] = @AccountingCompany, " & _
              "[PasswordExpireCheck] = @PasswordExpireCheck, " & _
              "[PasswordWillExpire] = @PasswordWillExpire, " & _
              "[ReminderPeriod] = @ReminderPeriod, " & _
              "[KeepPasswordHistory] = @KeepPasswordHistory, " & _
              "[AccountLockedCheck] = @AccountLockedCheck, " & _
              "[LockOutAttempts] = @LockOutAttempts, " & _
              "[LockOutPeriod] = @LockOutPeriod, " & _
              "[ComplexityRequired] = @ComplexityRequired, " & _
              "[PasswordLength] = @PasswordLength, " & _
              "[NoOfUpperCase] = @NoOfUpperCase, " & _
              "[NoOfNumeric] = @NoOfNumeric, " & _
              "[NoOfSpecialChar] = @NoOfSpecialChar, " & _
              "[DefaultDistributionMethod] = @DefaultDistributionMethod, " & _
              "[UseLandedCost] = @UseLandedCost, " & _
              "[BackorderDeposit] = @BackorderDeposit, " & _
              "[NumberFormat] = @NumberFormat, " & _
              "[NextNumber] = @NextNumber, " & _
              "[useAutonumberConfig] = @useAutonumberConfig " & _
             "WHERE [ID] = @ID"
            ' Each call opens and disposes its own connection with no transaction. The update is a
            ' single statement, so the row is changed as a whole or not at all.
            Using conn As New SqlConnection(Settings.RmsConnectionString)
                conn.Open()
                Using cmd As New SqlCommand(sql, conn)
                    With cmd
                        ' Fifteen seconds, half the SqlCommand default of 30. A timeout surfaces
                        ' as an SqlException and is wrapped by the general Catch below.
                        .CommandTimeout = 15
                        ' SqlClient binds parameters by name, so the order of the Add calls need
                        ' not follow the order of the SQL text.
                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        .Parameters.Add("@AccountDefaultID", SqlDbType.Int).Value = intAccountDefaultID
                        ' SmallInt has the same range as Short (-32,768 to 32,767), so no value
                        ' passed here can overflow the parameter.
                        .Parameters.Add("@AccountMonthlyClosingDay", SqlDbType.SmallInt).Value = shtAccountMonthlyClosingDay
                        .Parameters.Add("@CostUpdateMethod", SqlDbType.Int).Value = intCostUpdateMethod
                        ' Nothing becomes DBNull so the column is set to NULL. A parameter whose
                        ' Value is Nothing is treated by SqlClient as not supplied, and the
                        ' command would fail.
                        If dtHQCreationDate Is Nothing Then
                            .Parameters.Add("@HQCreationDate", SqlDbType.DateTime).Value = DBNull.Value
                        Else
                            .Parameters.Add("@HQCreationDate", SqlDbType.DateTime).Value = dtHQCreationDate
                        End If
                        If dtLastBackupMessage Is Nothing Then
                            .Parameters.Add("@LastBackupMessage", SqlDbType.DateTime).Value = DBNull.Value
                        Else
                            .Parameters.Add("@LastBackupMessage", SqlDbType.DateTime).Value = dtLastBackupMessage
                        End If
                        ' Not nullable, so LastUpdated is always written. SQL datetime accepts
                        ' only 1753-01-01 onward, so an unset Date (0001-01-01) makes the update
                        ' fail. The same limit applies to the two nullable dates when they hold a
                        ' value.
                        .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                        ' Single maps to Real and Double maps to Float, so these values reach the
                        ' server at the precision they were passed.
                        .Parameters.Add("@LayawayDeposit", SqlDbType.Real).Value = sngLayawayDeposit
                        .Parameters.Add("@LimitItem", SqlDbType.Float).Value = dblLimitItem
                        ' Money holds four decimal places, so a Decimal such as 12.34567 loses its
                        ' fifth decimal digit. Values beyond the Money range fail the update.
                        .Parameters.Add("@LimitPurchase", SqlDbType.Money).Value = decLimitPurchase
                        .Parameters.Add("@LimitTimeFrame", SqlDbType.Int).Value = intLimitTimeFrame
                        .Parameters.Add("@LimitType", SqlDbType.Int).Value = intLimitType
                        ' Only Nothing is stored as NULL. An empty string is written as an empty
                        ' string, not as NULL. These text values are sent as VarChar, not NVarChar
                        ' like the store fields.
                        If strSerialNumber Is Nothing Then
                            .Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = DBNull.Value
                        Else
                            .Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = strSerialNumber
                        End If
                        ' This string and the other NVarChar strings have no DBNull mapping.
                        ' Passing Nothing leaves the parameter without a value and the update
                        ' fails, while an empty string is accepted.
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
                        .Parameters.Add("@QuoteExpirationDays", SqlDbType.SmallInt).Value = shtQuoteExpirationDays
                        .Parameters.Add("@BackOrderExpirationDays", SqlDbType.SmallInt).Value = shtBackOrderExpirationDays
                        .Parameters.Add("@LayawayExpirationDays", SqlDbType.SmallInt).Value = shtLayawayExpirationDays
                        .Parameters.Add("@WorkOrderDueDays", SqlDbType.SmallInt).Value = shtWorkOrderDueDays
                        .Parameters.Add("@LayawayFee", SqlDbType.Money).Value = decLayawayFee
                        .Parameters.Add("@ReceiptCount", SqlDbType.Int).Value = intReceiptCount
                        .Parameters.Add("@ReceiptCount2", SqlDbType.Int).Value = intReceiptCount2
                        .Parameters.Add("@EDCTimeout", SqlDbType.Int).Value = intEDCTimeout
                        .Parameters.Add("@WorkOrderDeposit", SqlDbType.Float).Value = dblWorkOrderDeposit
                        .Parameters.Add("@PriceCalculationRule", SqlDbType.Int).Value = intPriceCalculationRule
                        .Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
                        .Parameters.Add("@StoreEmail", SqlDbType.NVarChar).Value = strStoreEmail
                        .Parameters.Add("@TaxBasis", SqlDbType.Int).Value = intTaxBasis
                        .Parameters.Add("@TaxField", SqlDbType.Int).Value = intTaxField
                        .Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                        .Parameters.Add("@DefaultTenderID", SqlDbType.Int).Value = intDefaultTenderID
                        .Parameters.Add("@Options2", SqlDbType.Int).Value = intOptions2
                        .Parameters.Add("@VoucherExpirationDays", SqlDbType.Int).Value = intVoucherExpirationDays
                        ' Boolean values go to Bit columns as 1 for True and 0 for False.
                        .Parameters.Add("@EnableGlobalCustomers", SqlDbType.Bit).Value = blnEnableGlobalCustomers
                        .Parameters.Add("@DefaultGlobalCustomer", SqlDbType.Bit).Value = blnDefaultGlobalCustomer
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
                        .Parameters.Add("@NumberFormat", SqlDbType.NVarChar).Value = strNumberFormat
                        .Parameters.Add("@NextNumber", SqlDbType.NVarChar).Value = strNextNumber
                        .Parameters.Add("@useAutonumberConfig", SqlDbType.Bit).Value = blnuseAutonumberConfig
                        ' The affected-row count is discarded. If no row has ID = intID, nothing
                        ' changes and no error is raised.
                        .ExecuteNonQuery()
                    End With
                End Using
                ' If ExecuteNonQuery throws, this line is skipped, but End Using still closes and
                ' disposes the connection.
                conn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged with its original stack rather than
            ' wrapped. This Catch must stay above Catch ex As Exception, because the first
            ' matching Catch is the one used.
            Throw
        Catch ex As Exception
            ' Every other failure becomes an ApplicationException naming the method and table,
            ' with the original kept as InnerException. Callers looking for SqlException must
            ' check InnerException.
            Throw New ApplicationException("clsDbConfiguration.Update: Error updating record in table ""Configuration"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Update a Configuration in the database
    ''' </summary>
    ''' <param name="intID">The value of the ID column for the record to be updated.</param>
    ''' <param name="aspParams">An list of database parameters with column name property (ParameterName) and a value for each column to be updated.
    ''' The database parameter should be created with something like aspParams.Add(New SqlParameter("@AccountDefaultID", intAccountDefaultID)).
    ''' If a parameter of an unsupported data type is passed it may cause an exception or not work as expected.
    ''' </param>
    ''' <remarks></remarks>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        ' Build a list of columns to update.
        Dim alUpdateList As New Generic.List(Of String)
        ' The SET list is built from parameter names, so each ParameterName after its '@' must be
        ' a Configuration column name exactly. It is placed inside brackets, not passed as a
        ' value.
        Try
            For Each spParam As SqlParameter In aspParams
                ' This exception is raised inside the Try and is caught by the general Catch
                ' below. The caller therefore sees it rewrapped as "clsDbConfiguration.Update:
                ' Error updating record in table "Configuration": Parameter name missing leading
                ' '@'...".
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' TrimStart removes every leading '@', not just one, when forming the bracketed
                ' column name.
                alUpdateList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' For parameters @StoreName and @StoreCity this gives "UPDATE [Configuration] SET
            ' [StoreName] = @StoreName, [StoreCity] = @StoreCity WHERE [ID] = @ID". With no
            ' parameters the SET list is empty, the statement is not valid SQL, and the update
            ' fails. Naming the same column twice also fails, because SQL Server rejects a column
            ' set more than once.
            Dim sql As String = "UPDATE [Configuration] SET " & String.Join(", ", alUpdateList.ToArray) & " WHERE [ID] = @ID"
            Using conn As New SqlConnection(Settings.RmsConnectionString)
                conn.Open()
                Using cmd As New SqlCommand(sql, conn)
                    With cmd
                        .CommandTimeout = 15
                        ' @ID is always added here, so aspParams must not contain a parameter
                        ' named @ID. That name would appear twice in the command and execution
                        ' fails.
                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        ' The caller's own SqlParameter objects are attached, and a SqlParameter
                        ' can belong to only one collection at a time. Reusing the same object in
                        ' a later call throws, so create new parameters for each call. Use
                        ' DBNull.Value, not Nothing, to store NULL.
                        .Parameters.AddRange(aspParams)
                        ' As above, the row count is discarded, and a missing ID is not reported.
                        .ExecuteNonQuery()
                    End With
                End Using
                conn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Same ordering rule as the first overload: this Catch must precede the general one.
            Throw
        Catch ex As Exception
            ' Includes the missing-'@' exception from the loop above, which ends up wrapped twice
            ' under the same message prefix.
            Throw New ApplicationException("clsDbConfiguration.Update: Error updating record in table ""Configuration"": " & ex.Message, ex)
        End Try
    End Sub

End Class
