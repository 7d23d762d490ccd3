' Writes the single row of the Configuration table whose ID matches the caller's value, using the
' SqlConnection the caller passes in. Two overloads share one pattern. The first sets every column
' from a fixed argument list. The second builds its SET clause from whatever parameters it is
' given, so only those columns change. Each builds a parameterized UPDATE, runs it with a
' 15-second timeout, and discards the affected-row count, so an ID that matches no row passes
' silently. ThreadAbortException passes through unchanged; any other failure is rethrown as an
' ApplicationException that carries the table name and keeps the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbConfiguration
#Region " Update records "

    ''' <summary>
    ''' Overwrites every listed column of one Configuration row in a single statement. intID sits in
    ''' the middle of the argument list but only feeds the WHERE clause; the ID column itself is
    ''' never changed. The connection must already be open, because ExecuteNonQuery does not open
    ''' it. Callers must pass all values, so a caller that changes one setting needs the current
    ''' values of the others first, or must use the overload below.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal intAccountDefaultID As Integer, _
        ByVal shtAccountMonthlyClosingDay As Short, _
        ByVal intCostUpdateMethod As Integer, _
        ByVal dtHQCreationDate As System.Nullable(Of DateTime), _
        ByVal dtLastBackupMessage As System.Nullable(Of DateTime), _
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
        Dim strSQL As String

        Try

            ' Each "@Name" here must have a matching parameter added below. SQL Server rejects the
            ' statement if one is referenced but not supplied. So adding a column means adding
            ' both a SET entry and a parameter, and the comma must be dropped from whichever entry
            ' becomes last before WHERE.
            strSQL = "UPDATE [Configuration] SET " & _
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

            ' The Using block disposes only the command. The connection stays open and remains the
            ' caller's to close.
            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)

                ' If the statement runs longer than 15 seconds, SqlClient raises a SqlException,
                ' which the general Catch below wraps like any other database error.
                cmd.CommandTimeout = 15

                With cmd.Parameters
                    ' @ID is added first although it appears last in the SQL. SqlClient matches
                    ' parameters by name, so the order of the Add calls does not affect the
                    ' result.
                    .Add("@ID", SqlDbType.Int).Value = intID
                    .Add("@AccountDefaultID", SqlDbType.Int).Value = intAccountDefaultID
                    ' SmallInt matches the Short argument, so values from -32768 to 32767 pass
                    ' without conversion.
                    .Add("@AccountMonthlyClosingDay", SqlDbType.SmallInt).Value = shtAccountMonthlyClosingDay
                    .Add("@CostUpdateMethod", SqlDbType.Int).Value = intCostUpdateMethod

                    ' A Nullable(Of DateTime) compares equal to Nothing when it has no value. That
                    ' case is sent as DBNull.Value so the column is set to NULL; otherwise the
                    ' boxed DateTime is sent.
                    If dtHQCreationDate Is Nothing Then
                        .Add("@HQCreationDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Add("@HQCreationDate", SqlDbType.DateTime).Value = dtHQCreationDate
                    End If

                    If dtLastBackupMessage Is Nothing Then
                        .Add("@LastBackupMessage", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Add("@LastBackupMessage", SqlDbType.DateTime).Value = dtLastBackupMessage
                    End If

                    ' LastUpdated is not nullable, so a date is always written. The SQL DateTime
                    ' type starts at 1 January 1753, so an earlier value such as DateTime.MinValue
                    ' fails when the command runs and ends up in the wrapped exception.
                    .Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    ' The SqlDbType chosen for each numeric value follows its .NET type: Single
                    ' goes to Real, Double to Float, and Decimal to Money.
                    .Add("@LayawayDeposit", SqlDbType.Real).Value = sngLayawayDeposit
                    .Add("@LimitItem", SqlDbType.Float).Value = dblLimitItem
                    ' Money keeps four decimal places, so a Decimal with more digits after the
                    ' point is rounded by the server.
                    .Add("@LimitPurchase", SqlDbType.Money).Value = decLimitPurchase
                    .Add("@LimitTimeFrame", SqlDbType.Int).Value = intLimitTimeFrame
                    .Add("@LimitType", SqlDbType.Int).Value = intLimitType
                    ' Only SerialNumber and the five SoftwareValidation strings are mapped from
                    ' Nothing to DBNull.Value here. The NVarChar strings that follow are assigned
                    ' exactly as the caller gives them.
                    If strSerialNumber Is Nothing Then
                        .Add("@SerialNumber", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        .Add("@SerialNumber", SqlDbType.VarChar).Value = strSerialNumber
                    End If
                    ' No size is given for the string parameters, so SqlClient takes the size from
                    ' the length of each value. VarChar parameters are sent as non-Unicode text
                    ' and NVarChar ones as Unicode.
                    .Add("@StoreCountry", SqlDbType.NVarChar).Value = strStoreCountry
                    .Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    .Add("@StoreState", SqlDbType.NVarChar).Value = strStoreState
                    .Add("@SyncID", SqlDbType.Int).Value = intSyncID
                    .Add("@TaxSystem", SqlDbType.Int).Value = intTaxSystem
                    .Add("@VATRegistrationNumber", SqlDbType.NVarChar).Value = strVATRegistrationNumber
                    .Add("@StoreName", SqlDbType.NVarChar).Value = strStoreName
                    .Add("@StoreAddress1", SqlDbType.NVarChar).Value = strStoreAddress1
                    .Add("@StoreAddress2", SqlDbType.NVarChar).Value = strStoreAddress2
                    .Add("@StoreCity", SqlDbType.NVarChar).Value = strStoreCity
                    .Add("@StoreZip", SqlDbType.NVarChar).Value = strStoreZip
                    .Add("@StorePhone", SqlDbType.NVarChar).Value = strStorePhone
                    .Add("@StoreFax", SqlDbType.NVarChar).Value = strStoreFax
                    .Add("@QuoteExpirationDays", SqlDbType.SmallInt).Value = shtQuoteExpirationDays
                    .Add("@BackOrderExpirationDays", SqlDbType.SmallInt).Value = shtBackOrderExpirationDays
                    .Add("@LayawayExpirationDays", SqlDbType.SmallInt).Value = shtLayawayExpirationDays
                    .Add("@WorkOrderDueDays", SqlDbType.SmallInt).Value = shtWorkOrderDueDays
                    .Add("@LayawayFee", SqlDbType.Money).Value = decLayawayFee
                    .Add("@ReceiptCount", SqlDbType.Int).Value = intReceiptCount
                    .Add("@ReceiptCount2", SqlDbType.Int).Value = intReceiptCount2
                    .Add("@EDCTimeout", SqlDbType.Int).Value = intEDCTimeout
                    .Add("@WorkOrderDeposit", SqlDbType.Float).Value = dblWorkOrderDeposit
                    .Add("@PriceCalculationRule", SqlDbType.Int).Value = intPriceCalculationRule
                    .Add("@Options", SqlDbType.Int).Value = intOptions
                    .Add("@StoreEmail", SqlDbType.NVarChar).Value = strStoreEmail
                    .Add("@TaxBasis", SqlDbType.Int).Value = intTaxBasis
                    .Add("@TaxField", SqlDbType.Int).Value = intTaxField
                    .Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                    .Add("@DefaultTenderID", SqlDbType.Int).Value = intDefaultTenderID
                    .Add("@Options2", SqlDbType.Int).Value = intOptions2
                    .Add("@VoucherExpirationDays", SqlDbType.Int).Value = intVoucherExpirationDays
                    ' Boolean arguments go to Bit columns, with True stored as 1 and False as 0.
                    .Add("@EnableGlobalCustomers", SqlDbType.Bit).Value = blnEnableGlobalCustomers
                    .Add("@DefaultGlobalCustomer", SqlDbType.Bit).Value = blnDefaultGlobalCustomer
                    ' The five SoftwareValidation values follow the same null rule as
                    ' SerialNumber: Nothing becomes NULL and any other string, including an empty
                    ' one, is stored as given.
                    If strSoftwareValidation1 Is Nothing Then
                        .Add("@SoftwareValidation1", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        .Add("@SoftwareValidation1", SqlDbType.VarChar).Value = strSoftwareValidation1
                    End If
                    If strSoftwareValidation2 Is Nothing Then
                        .Add("@SoftwareValidation2", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        .Add("@SoftwareValidation2", SqlDbType.VarChar).Value = strSoftwareValidation2
                    End If
                    If strSoftwareValidation3 Is Nothing Then
                        .Add("@SoftwareValidation3", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        .Add("@SoftwareValidation3", SqlDbType.VarChar).Value = strSoftwareValidation3
                    End If
                    If strSoftwareValidation4 Is Nothing Then
                        .Add("@SoftwareValidation4", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        .Add("@SoftwareValidation4", SqlDbType.VarChar).Value = strSoftwareValidation4
                    End If
                    If strSoftwareValidation5 Is Nothing Then
                        .Add("@SoftwareValidation5", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        .Add("@SoftwareValidation5", SqlDbType.VarChar).Value = strSoftwareValidation5
                    End If
                    .Add("@VATDetailID", SqlDbType.NVarChar).Value = strVATDetailID
                    .Add("@Options3", SqlDbType.Int).Value = intOptions3
                    .Add("@Options4", SqlDbType.Int).Value = intOptions4
                    .Add("@NextAutoAccountNumber", SqlDbType.Int).Value = intNextAutoAccountNumber
                    .Add("@AccountingInterface", SqlDbType.Int).Value = intAccountingInterface
                    .Add("@BillPostingAccount", SqlDbType.NVarChar).Value = strBillPostingAccount
                    .Add("@AccountingFilename", SqlDbType.NVarChar).Value = strAccountingFilename
                    .Add("@AccountingCompany", SqlDbType.NVarChar).Value = strAccountingCompany
                    .Add("@PasswordExpireCheck", SqlDbType.Bit).Value = blnPasswordExpireCheck
                    .Add("@PasswordWillExpire", SqlDbType.Int).Value = intPasswordWillExpire
                    .Add("@ReminderPeriod", SqlDbType.Int).Value = intReminderPeriod
                    .Add("@KeepPasswordHistory", SqlDbType.Int).Value = intKeepPasswordHistory
                    .Add("@AccountLockedCheck", SqlDbType.Bit).Value = blnAccountLockedCheck
                    .Add("@LockOutAttempts", SqlDbType.Int).Value = intLockOutAttempts
                    .Add("@LockOutPeriod", SqlDbType.Int).Value = intLockOutPeriod
                    .Add("@ComplexityRequired", SqlDbType.Bit).Value = blnComplexityRequired
                    .Add("@PasswordLength", SqlDbType.Int).Value = intPasswordLength
                    .Add("@NoOfUpperCase", SqlDbType.Int).Value = intNoOfUpperCase
                    .Add("@NoOfNumeric", SqlDbType.Int).Value = intNoOfNumeric
                    .Add("@NoOfSpecialChar", SqlDbType.Int).Value = intNoOfSpecialChar
                    .Add("@DefaultDistributionMethod", SqlDbType.Int).Value = intDefaultDistributionMethod
                    .Add("@UseLandedCost", SqlDbType.Bit).Value = blnUseLandedCost
                    .Add("@BackorderDeposit", SqlDbType.Float).Value = dblBackorderDeposit
                    .Add("@NumberFormat", SqlDbType.NVarChar).Value = strNumberFormat
                    .Add("@NextNumber", SqlDbType.NVarChar).Value = strNextNumber
                    .Add("@useAutonumberConfig", SqlDbType.Bit).Value = blnuseAutonumberConfig
                End With

                ' The returned count of affected rows is ignored, so zero matching rows raises no
                ' error.
                cmd.ExecuteNonQuery()

            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' ThreadAbortException is rethrown unchanged so it keeps its own type, rather than
            ' being wrapped by the general Catch below.
            Throw

        Catch ex As Exception

            ' Every other failure, such as a SqlException, a timeout or a closed connection, is
            ' replaced by an ApplicationException. Its message carries the method and table name
            ' plus the original message, and the original exception stays reachable through
            ' InnerException.
            Throw New System.ApplicationException( _
             "clsDbConfiguration.Update: " & _
             "Error updating record in table ""Configuration"": " & _
             ex.Message, _
             ex _
            )

        End Try
    End Sub

    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    )
        ' Collects one "[Column] = @Column" fragment per parameter, in the order the parameters
        ' were passed.
        Dim aList As New List(Of String)
        Dim strSQL As String

        Try

            For Each spThis As SqlClient.SqlParameter In aspParams
                ' A name without "@" would produce a column fragment that does not match the
                ' parameter. This check throws inside the Try, so the general Catch below wraps it
                ' into the same ApplicationException format as database errors.
                If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & _
                 spThis.ParameterName _
                )
                ' TrimStart strips the leading "@" to form the bracketed column name, while the
                ' right-hand side keeps the full parameter name for binding.
                aList.Add("[" & spThis.ParameterName.TrimStart("@"c) & "] = " & _
                 spThis.ParameterName)
            Next

            ' With no parameters the SET list is empty, so the statement reads "SET  WHERE". The
            ' server rejects that, and the error surfaces as the wrapped exception.
            strSQL = "UPDATE [Configuration] SET " & _
             String.Join(", ", aList.ToArray) & _
             " WHERE [ID] = @ID"

            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)

                ' This uses the same 15-second limit as the full update above.
                cmd.CommandTimeout = 15

                With cmd.Parameters
                    ' @ID is added here by the method itself, so callers pass the row key as intID
                    ' rather than as a parameter.
                    .Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange puts the caller's own SqlParameter objects into this command's
                    ' collection. A SqlParameter can belong to only one collection at a time, so
                    ' the same objects cannot be placed in another command while this one still
                    ' holds them.
                    .AddRange(aspParams)
                End With

                ' As in the first overload, the count of affected rows is discarded.
                cmd.ExecuteNonQuery()

            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' ThreadAbortException passes through with its type intact, matching the first
            ' overload.
            Throw

        Catch ex As Exception

            ' This uses the same message prefix as the first overload, so the text alone does not
            ' show which overload failed. The inner exception holds the details.
            Throw New System.ApplicationException( _
             "clsDbConfiguration.Update: " & _
             "Error updating record in table ""Configuration"": " & _
             ex.Message, _
             ex _
            )

        End Try
    End Sub

#End Region

End Class
