' Reads and writes the configuration row of the SQL Server table Configuration. Update comes in
' two forms: one sets every writable column from a long argument list, and the other builds its
' SET clause from whatever SqlParameters the caller passes, each named after its column. Both
' forms run on a connection and transaction that the caller supplies, so opening the connection,
' committing and rolling back are the caller's job. GetDataRow opens its own connection from
' Settings.RmsConnectionString, fills a typed table and returns the first row or Nothing. Its
' second form adds a WHERE clause that joins parameter-based tests with AND. Each method rethrows
' ThreadAbortException unchanged and wraps any other failure in an ApplicationException that names
' the method and the table.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbConfiguration

	' Update an existing record in table "Configuration"
	Friend Shared Sub Update(scConnection As SqlConnection, stTransaction As SqlTransaction, intAccountDefaultID As Integer, shtAccountMonthlyClosingDay As Short, intCostUpdateMethod As Integer, dtHQCreationDate As Date?, dtLastBackupMessage As Date?, dtLastUpdated As Date, sngLayawayDeposit As Single, dblLimitItem As Double, decLimitPurchase As Decimal, intLimitTimeFrame As Integer, intLimitType As Integer, strSerialNumber As String, strStoreCountry As String, intStoreID As Integer, strStoreState As String, intSyncID As Integer, intTaxSystem As Integer, strVATRegistrationNumber As String, intID As Integer, strStoreName As String, strStoreAddress1 As String, strStoreAddress2 As String, strStoreCity As String, strStoreZip As String, strStorePhone As String, strStoreFax As String, shtQuoteExpirationDays As Short, shtBackOrderExpirationDays As Short, shtLayawayExpirationDays As Short, shtWorkOrderDueDays As Short, decLayawayFee As Decimal, intReceiptCount As Integer, intReceiptCount2 As Integer, intEDCTimeout As Integer, dblWorkOrderDeposit As Double, intPriceCalculationRule As Integer, intOptions As Integer, strStoreEmail As String, intTaxBasis As Integer, intTaxField As Integer, intItemTaxID As Integer, intDefaultTenderID As Integer, intOptions2 As Integer, intVoucherExpirationDays As Integer, blnEnableGlobalCustomers As Boolean, blnDefaultGlobalCustomer As Boolean, strSoftwareValidation1 As String, strSoftwareValidation2 As String, strSoftwareValidation3 As String, strSoftwareValidation4 As String, strSoftwareValidation5 As String, strVATDetailID As String, intOptions3 As Integer, intOptions4 As Integer, intNextAutoAccountNumber As Integer, intAccountingInterface As Integer, strBillPostingAccount As String, strAccountingFilename As String, strAccountingCompany As String, blnPasswordExpireCheck As Boolean, intPasswordWillExpire As Integer, intReminderPeriod As Integer, intKeepPasswordHistory As Integer, blnAccountLockedCheck As Boolean, intLockOutAttempts As Integer, intLockOutPeriod As Integer, blnComplexityRequired As Boolean, intPasswordLength As Integer, intNoOfUpperCase As Integer, intNoOfNumeric As Integer, intNoOfSpecialChar As Integer, intDefaultDistributionMethod As Integer, blnUseLandedCost As Boolean, dblBackorderDeposit As Double, strNumberFormat As String, strNextNumber As String, blnuseAutonumberConfig As Boolean)
		' The Catch blocks below let ThreadAbortException pass through unchanged. Any other error,
		' including SQL errors and timeouts, becomes an ApplicationException that keeps the
		' original exception as InnerException.
		Try
			' The SET list names every column except ID, which is only the key in WHERE, and
			' DBTimeStamp, which is never written. Each @name here needs a matching parameter
			' added below, or execution fails. If no row has the given ID, the statement changes
			' nothing and raises no error.
			Dim strSQL As String = "UPDATE [Configuration] " & _
				"SET [AccountDefaultID] = @AccountDefaultID, [AccountMonthlyClosingDay] = @AccountMonthlyClosingDay, [CostUpdateMethod] = @CostUpdateMethod, [HQCreationDate] = @HQCreationDate, [LastBackupMessage] = @LastBackupMessage, [LastUpdated] = @LastUpdated, [LayawayDeposit] = @LayawayDeposit, [LimitItem] = @LimitItem, [LimitPurchase] = @LimitPurchase, [LimitTimeFrame] = @LimitTimeFrame, [LimitType] = @LimitType, [SerialNumber] = @SerialNumber, [StoreCountry] = @StoreCountry, [StoreID] = @StoreID, [StoreState] = @StoreState, [SyncID] = @SyncID, [TaxSystem] = @TaxSystem, [VATRegistrationNumber] = @VATRegistrationNumber, [StoreName] = @StoreName, [StoreAddress1] = @StoreAddress1, [StoreAddress2] = @StoreAddress2, [StoreCity] = @StoreCity, [StoreZip] = @StoreZip, [StorePhone] = @StorePhone, [StoreFax] = @StoreFax, [QuoteExpirationDays] = @QuoteExpirationDays, [BackOrderExpirationDays] = @BackOrderExpirationDays, [LayawayExpirationDays] = @LayawayExpirationDays, [WorkOrderDueDays] = @WorkOrderDueDays, [LayawayFee] = @LayawayFee, [ReceiptCount] = @ReceiptCount, [ReceiptCount2] = @ReceiptCount2, [EDCTimeout] = @EDCTimeout, [WorkOrderDeposit] = @WorkOrderDeposit, [PriceCalculationRule] = @PriceCalculationRule, [Options] = @Options, [StoreEmail] = @StoreEmail, [TaxBasis] = @TaxBasis, [TaxField] = @TaxField, [ItemTaxID] = @ItemTaxID, [DefaultTenderID] = @DefaultTenderID, [Options2] = @Options2, [VoucherExpirationDays] = @VoucherExpirationDays, [EnableGlobalCustomers] = @EnableGlobalCustomers, [DefaultGlobalCustomer] = @DefaultGlobalCustomer, [SoftwareValidation1] = @SoftwareValidation1, [SoftwareValidation2] = @SoftwareValidation2, [SoftwareValidation3] = @SoftwareValidation3, [SoftwareValidation4] = @SoftwareValidation4, [SoftwareValidation5] = @SoftwareValidation5, [VATDetailID] = @VATDetailID, [Options3] = @Options3, [Options4] = @Options4, [NextAutoAccountNumber] = @NextAutoAccountNumber, [AccountingInterface] = @AccountingInterface, [BillPostingAccount] = @BillPostingAccount, [AccountingFilename] = @AccountingFilename, [AccountingCompany] = @AccountingCompany, [PasswordExpireCheck] = @PasswordExpireCheck, [PasswordWillExpire] = @PasswordWillExpire, [ReminderPeriod] = @ReminderPeriod, [KeepPasswordHistory] = @KeepPasswordHistory, [AccountLockedCheck] = @AccountLockedCheck, [LockOutAttempts] = @LockOutAttempts, [LockOutPeriod] = @LockOutPeriod, [ComplexityRequired] = @ComplexityRequired, [PasswordLength] = @PasswordLength, [NoOfUpperCase] = @NoOfUpperCase, [NoOfNumeric] = @NoOfNumeric, [NoOfSpecialChar] = @NoOfSpecialChar, [DefaultDistributionMethod] = @DefaultDistributionMethod, [UseLandedCost] = @UseLandedCost, [BackorderDeposit] = @BackorderDeposit, [NumberFormat] = @NumberFormat, [NextNumber] = @NextNumber, [useAutonumberConfig] = @useAutonumberConfig WHERE [ID] = @ID"

			' The command is bound to the caller's transaction. SqlClient refuses to run a command
			' without its transaction on a connection that has a pending local transaction. The
			' connection must already be open, because this method never opens it.
			Using cmdDB As New SqlCommand(strSQL, scConnection, stTransaction)
				' The command may run for 15 seconds before SqlClient abandons it with a
				' SqlException, which the Catch below wraps.
				cmdDB.CommandTimeout = 15
				' Parameters bind by name, not by position, so adding @ID first has no effect on
				' the SQL.
				cmdDB.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdDB.Parameters.Add("@AccountDefaultID", SqlDbType.Int).Value = intAccountDefaultID
				' SmallInt matches the Short argument, so values outside -32768 to 32767 cannot
				' reach this line.
				cmdDB.Parameters.Add("@AccountMonthlyClosingDay", SqlDbType.SmallInt).Value = shtAccountMonthlyClosingDay
				cmdDB.Parameters.Add("@CostUpdateMethod", SqlDbType.Int).Value = intCostUpdateMethod

				' A nullable date that is Nothing is sent as DBNull, so the column becomes SQL
				' NULL. A value is sent as DateTime. The SQL datetime type starts at the year
				' 1753, so an earlier date fails at execution.
				If dtHQCreationDate Is Nothing Then
					cmdDB.Parameters.Add("@HQCreationDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdDB.Parameters.Add("@HQCreationDate", SqlDbType.DateTime).Value = dtHQCreationDate
				End If
				If dtLastBackupMessage Is Nothing Then
					cmdDB.Parameters.Add("@LastBackupMessage", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdDB.Parameters.Add("@LastBackupMessage", SqlDbType.DateTime).Value = dtLastBackupMessage
				End If

				' LastUpdated is not nullable and is always written with the value the caller
				' passes.
				cmdDB.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				' The parameter types follow the .NET types: Single maps to Real, Double to Float
				' and Decimal to Money. A Decimal outside the money range fails when the command
				' runs.
				cmdDB.Parameters.Add("@LayawayDeposit", SqlDbType.Real).Value = sngLayawayDeposit
				cmdDB.Parameters.Add("@LimitItem", SqlDbType.Float).Value = dblLimitItem
				cmdDB.Parameters.Add("@LimitPurchase", SqlDbType.Money).Value = decLimitPurchase
				cmdDB.Parameters.Add("@LimitTimeFrame", SqlDbType.Int).Value = intLimitTimeFrame
				cmdDB.Parameters.Add("@LimitType", SqlDbType.Int).Value = intLimitType

				' SerialNumber and the five SoftwareValidation strings turn Nothing into SQL NULL
				' and are sent as VarChar, which is non-Unicode text. The other text fields below
				' are assigned as given and are sent as NVarChar.
				If strSerialNumber Is Nothing Then
					cmdDB.Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdDB.Parameters.Add("@SerialNumber", SqlDbType.VarChar).Value = strSerialNumber
				End If
				' No size is given for the NVarChar parameters, so SqlClient takes the size from
				' each value's length.
				cmdDB.Parameters.Add("@StoreCountry", SqlDbType.NVarChar).Value = strStoreCountry
				cmdDB.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdDB.Parameters.Add("@StoreState", SqlDbType.NVarChar).Value = strStoreState
				cmdDB.Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID
				cmdDB.Parameters.Add("@TaxSystem", SqlDbType.Int).Value = intTaxSystem
				cmdDB.Parameters.Add("@VATRegistrationNumber", SqlDbType.NVarChar).Value = strVATRegistrationNumber
				cmdDB.Parameters.Add("@StoreName", SqlDbType.NVarChar).Value = strStoreName
				cmdDB.Parameters.Add("@StoreAddress1", SqlDbType.NVarChar).Value = strStoreAddress1
				cmdDB.Parameters.Add("@StoreAddress2", SqlDbType.NVarChar).Value = strStoreAddress2
				cmdDB.Parameters.Add("@StoreCity", SqlDbType.NVarChar).Value = strStoreCity
				cmdDB.Parameters.Add("@StoreZip", SqlDbType.NVarChar).Value = strStoreZip
				cmdDB.Parameters.Add("@StorePhone", SqlDbType.NVarChar).Value = strStorePhone
				cmdDB.Parameters.Add("@StoreFax", SqlDbType.NVarChar).Value = strStoreFax
				cmdDB.Parameters.Add("@QuoteExpirationDays", SqlDbType.SmallInt).Value = shtQuoteExpirationDays
				cmdDB.Parameters.Add("@BackOrderExpirationDays", SqlDbType.SmallInt).Value = shtBackOrderExpirationDays
				cmdDB.Parameters.Add("@LayawayExpirationDays", SqlDbType.SmallInt).Value = shtLayawayExpirationDays
				cmdDB.Parameters.Add("@WorkOrderDueDays", SqlDbType.SmallInt).Value = shtWorkOrderDueDays
				cmdDB.Parameters.Add("@LayawayFee", SqlDbType.Money).Value = decLayawayFee
				cmdDB.Parameters.Add("@ReceiptCount", SqlDbType.Int).Value = intReceiptCount
				cmdDB.Parameters.Add("@ReceiptCount2", SqlDbType.Int).Value = intReceiptCount2
				cmdDB.Parameters.Add("@EDCTimeout", SqlDbType.Int).Value = intEDCTimeout
				cmdDB.Parameters.Add("@WorkOrderDeposit", SqlDbType.Float).Value = dblWorkOrderDeposit
				cmdDB.Parameters.Add("@PriceCalculationRule", SqlDbType.Int).Value = intPriceCalculationRule
				cmdDB.Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
				cmdDB.Parameters.Add("@StoreEmail", SqlDbType.NVarChar).Value = strStoreEmail
				cmdDB.Parameters.Add("@TaxBasis", SqlDbType.Int).Value = intTaxBasis
				cmdDB.Parameters.Add("@TaxField", SqlDbType.Int).Value = intTaxField
				cmdDB.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
				cmdDB.Parameters.Add("@DefaultTenderID", SqlDbType.Int).Value = intDefaultTenderID
				cmdDB.Parameters.Add("@Options2", SqlDbType.Int).Value = intOptions2
				cmdDB.Parameters.Add("@VoucherExpirationDays", SqlDbType.Int).Value = intVoucherExpirationDays
				' Boolean arguments go to Bit columns, with True as 1 and False as 0.
				cmdDB.Parameters.Add("@EnableGlobalCustomers", SqlDbType.Bit).Value = blnEnableGlobalCustomers
				cmdDB.Parameters.Add("@DefaultGlobalCustomer", SqlDbType.Bit).Value = blnDefaultGlobalCustomer

				' This check repeats for each of the five validation strings, so any one of them
				' can be cleared to NULL on its own.
				If strSoftwareValidation1 Is Nothing Then
					cmdDB.Parameters.Add("@SoftwareValidation1", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdDB.Parameters.Add("@SoftwareValidation1", SqlDbType.VarChar).Value = strSoftwareValidation1
				End If
				If strSoftwareValidation2 Is Nothing Then
					cmdDB.Parameters.Add("@SoftwareValidation2", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdDB.Parameters.Add("@SoftwareValidation2", SqlDbType.VarChar).Value = strSoftwareValidation2
				End If
				If strSoftwareValidation3 Is Nothing Then
					cmdDB.Parameters.Add("@SoftwareValidation3", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdDB.Parameters.Add("@SoftwareValidation3", SqlDbType.VarChar).Value = strSoftwareValidation3
				End If
				If strSoftwareValidation4 Is Nothing Then
					cmdDB.Parameters.Add("@SoftwareValidation4", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdDB.Parameters.Add("@SoftwareValidation4", SqlDbType.VarChar).Value = strSoftwareValidation4
				End If
				If strSoftwareValidation5 Is Nothing Then
					cmdDB.Parameters.Add("@SoftwareValidation5", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cmdDB.Parameters.Add("@SoftwareValidation5", SqlDbType.VarChar).Value = strSoftwareValidation5
				End If

				cmdDB.Parameters.Add("@VATDetailID", SqlDbType.NVarChar).Value = strVATDetailID
				cmdDB.Parameters.Add("@Options3", SqlDbType.Int).Value = intOptions3
				cmdDB.Parameters.Add("@Options4", SqlDbType.Int).Value = intOptions4
				cmdDB.Parameters.Add("@NextAutoAccountNumber", SqlDbType.Int).Value = intNextAutoAccountNumber
				cmdDB.Parameters.Add("@AccountingInterface", SqlDbType.Int).Value = intAccountingInterface
				cmdDB.Parameters.Add("@BillPostingAccount", SqlDbType.NVarChar).Value = strBillPostingAccount
				cmdDB.Parameters.Add("@AccountingFilename", SqlDbType.NVarChar).Value = strAccountingFilename
				cmdDB.Parameters.Add("@AccountingCompany", SqlDbType.NVarChar).Value = strAccountingCompany
				cmdDB.Parameters.Add("@PasswordExpireCheck", SqlDbType.Bit).Value = blnPasswordExpireCheck
				cmdDB.Parameters.Add("@PasswordWillExpire", SqlDbType.Int).Value = intPasswordWillExpire
				cmdDB.Parameters.Add("@ReminderPeriod", SqlDbType.Int).Value = intReminderPeriod
				cmdDB.Parameters.Add("@KeepPasswordHistory", SqlDbType.Int).Value = intKeepPasswordHistory
				cmdDB.Parameters.Add("@AccountLockedCheck", SqlDbType.Bit).Value = blnAccountLockedCheck
				cmdDB.Parameters.Add("@LockOutAttempts", SqlDbType.Int).Value = intLockOutAttempts
				cmdDB.Parameters.Add("@LockOutPeriod", SqlDbType.Int).Value = intLockOutPeriod
				cmdDB.Parameters.Add("@ComplexityRequired", SqlDbType.Bit).Value = blnComplexityRequired
				cmdDB.Parameters.Add("@PasswordLength", SqlDbType.Int).Value = intPasswordLength
				cmdDB.Parameters.Add("@NoOfUpperCase", SqlDbType.Int).Value = intNoOfUpperCase
				cmdDB.Parameters.Add("@NoOfNumeric", SqlDbType.Int).Value = intNoOfNumeric
				cmdDB.Parameters.Add("@NoOfSpecialChar", SqlDbType.Int).Value = intNoOfSpecialChar
				cmdDB.Parameters.Add("@DefaultDistributionMethod", SqlDbType.Int).Value = intDefaultDistributionMethod
				cmdDB.Parameters.Add("@UseLandedCost", SqlDbType.Bit).Value = blnUseLandedCost
				cmdDB.Parameters.Add("@BackorderDeposit", SqlDbType.Float).Value = dblBackorderDeposit
				cmdDB.Parameters.Add("@NumberFormat", SqlDbType.NVarChar).Value = strNumberFormat
				cmdDB.Parameters.Add("@NextNumber", SqlDbType.NVarChar).Value = strNextNumber
				cmdDB.Parameters.Add("@useAutonumberConfig", SqlDbType.Bit).Value = blnuseAutonumberConfig

				' The affected-row count that ExecuteNonQuery returns is discarded, so an update
				' that matches zero rows looks the same as one that succeeds.
				cmdDB.ExecuteNonQuery()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			' Let Windows handle this.
			Throw

		Catch exDB As Exception
			' The message prefix names the method and table. The inner exception keeps the
			' SqlException details, such as its error number.
			Throw New ApplicationException("clsDbConfiguration.Update: Error updating record in table ""Configuration"": " & exDB.Message, exDB)

		End Try
	End Sub

	' Update an existing record in table "Configuration"
	Friend Shared Sub Update(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer, ParamArray aspParams() As SqlParameter)
		' This list collects one "[Column] = @Column" piece for each parameter the caller passes.
		Dim lstSQL As New List(Of String)

		Try
			For Each spParam As SqlParameter In aspParams
				' The column name comes from the parameter name, so every parameter must start
				' with '@'. For example, @StoreName produces "[StoreName] = @StoreName".
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' TrimStart removes every leading '@', so "@@X" would become "[X] = @@X". The
				' parameter's value and type come from the caller's SqlParameter unchanged.
				lstSQL.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			' With no parameters, SET is followed directly by WHERE and the statement fails when
			' it runs, so callers need at least one parameter. A caller parameter named @ID would
			' duplicate the key parameter added below.
			Dim strSQL As String = "UPDATE [Configuration] " & _
				"SET " & String.Join(", ", lstSQL.ToArray) & " WHERE [ID] = @ID"

			Using cmdDB As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdDB.CommandTimeout = 15
				' The key is added separately, so a change to the ID column itself cannot be
				' expressed through aspParams without a name clash.
				cmdDB.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' AddRange rejects a SqlParameter that already belongs to another command's
				' collection, so callers need fresh parameter objects for each call.
				cmdDB.Parameters.AddRange(aspParams)
				cmdDB.ExecuteNonQuery()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			' Let Windows handle this.
			Throw

		Catch exDB As Exception
			Throw New ApplicationException("clsDbConfiguration.Update: Error updating record in table ""Configuration"": " & exDB.Message, exDB)

		End Try
	End Sub

	''' <summary>
	''' Without a filter, this returns the first row of the whole table in whatever order the server
	''' produces, because the query has no ORDER BY. It returns Nothing when the table is empty.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrConfiguration
		Dim drReturn As clsDrConfiguration = Nothing

		Try
			' Unlike the UPDATE, the SELECT also reads ID and DBTimeStamp. Fill matches the result
			' columns to clsDtConfiguration's columns by name.
			Dim strSQL As String = _
				"SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

			' This connection is separate from any transaction the caller holds in Update, so it
			' does not see changes that Update has made but not yet committed.
			Using cnDB As New SqlConnection(Settings.RmsConnectionString)
				cnDB.Open()
				Using cmdSQL As New SqlCommand(strSQL, cnDB)
					cmdSQL.CommandTimeout = 15
					Using sdaDB As New SqlDataAdapter(cmdSQL)
						' The returned row keeps its reference to this table after the Using block
						' ends. Disposing the DataTable does not clear its rows.
						Using dtDB As New clsDtConfiguration
							sdaDB.Fill(dtDB)

							If dtDB.Rows.Count > 0 Then
								' The cast depends on clsDtConfiguration creating
								' clsDrConfiguration rows. Otherwise an InvalidCastException is
								' raised here and wrapped below.
								drReturn = DirectCast(dtDB.Rows(0), clsDrConfiguration)
							End If
						End Using
					End Using
				End Using

				' If an exception skips this line, the enclosing Using still closes the
				' connection.
				cnDB.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			' Let Windows handle this.
			Throw

		Catch exDB As Exception
			Throw New ApplicationException("clsDbConfiguration.GetDataRow: Error retrieving data from table ""Configuration"": " & exDB.Message, exDB)

		End Try

		' The result is Nothing when no row was read and the first row otherwise.
		Return drReturn
	End Function

	Friend Shared Function GetDataRow(ParamArray aspParams() As SqlParameter) As clsDrConfiguration
		Dim drReturn As clsDrConfiguration = Nothing

		Try
			Dim lstWhere As New List(Of String)

			Dim strSQL As String = _
				"SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

			For Each spParam As SqlParameter In aspParams
				' The same '@' rule as in Update applies, because the column name is taken from
				' the parameter name.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				End If

				' Trim removes '@' from both ends, while Update uses TrimStart, so the two methods
				' differ only for names that end in '@'. A parameter whose value is DBNull
				' produces "= NULL", which matches no rows under standard ANSI_NULLS handling.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next spParam

			If lstWhere.Count > 0 Then
				' Join is the Visual Basic Strings.Join function. The WHERE clause is added only
				' when at least one test exists.
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cnDB As New SqlConnection(Settings.RmsConnectionString)
				cnDB.Open()
				Using cmdDB As New SqlCommand(strSQL, cnDB)
					cmdDB.CommandTimeout = 15
					' These are the caller's own parameter objects, so the rule about parameters
					' already held by another command applies here too.
					cmdDB.Parameters.AddRange(aspParams)
					Using sdaDB As New SqlDataAdapter(cmdDB)
						Using dtDB As New clsDtConfiguration
							sdaDB.Fill(dtDB)

							' When the filter matches several rows, only the first one the server
							' returns is kept.
							If dtDB.Rows.Count > 0 Then
								drReturn = DirectCast(dtDB.Rows(0), clsDrConfiguration)
							End If
						End Using
					End Using
				End Using
				cnDB.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			' Let Windows handle this.
			Throw

		Catch exDB As Exception
			' Query and connection errors, including timeouts and failed casts, are rethrown with
			' the method name and the original exception attached.
			Throw New ApplicationException("clsDbConfiguration.GetDataRow: Error retrieving data from table ""Configuration"": " & exDB.Message, exDB)

		End Try

		' The result is Nothing when the filter matched no row.
		Return drReturn
	End Function

End Class
