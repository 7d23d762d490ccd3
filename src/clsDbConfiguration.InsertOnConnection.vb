' Writes one row to the Configuration table through a single parameterized INSERT on a connection
' the caller supplies. The shared Insert method takes one argument per column, binds each to a
' typed SqlParameter whose name matches a placeholder in the constant SQL text, and runs the
' statement once. The caller owns the connection: it must already be open, and it is neither
' opened nor closed here, so several inserts can share one connection. Any failure other than a
' thread abort surfaces as an ApplicationException carrying the table name and the driver's
' message, with the original exception kept as the inner exception.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Xml.XPath

Partial Friend NotInheritable Class clsDbConfiguration

	''' <summary>
	''' Arguments map one-to-one onto table columns in the order of the column list below, and none
	''' has a default, so every caller passes all of them. Only the two Nullable dates, the serial
	''' number and the five SoftwareValidation strings are translated from Nothing to DBNull; the
	''' other strings are handed to their parameters as given. Nothing is returned: the method
	''' either completes or throws.
	''' </summary>
	Friend Shared Sub Insert(
		scConnection As SqlConnection,
		intAccountDefaultID As Integer,
		shtAccountMonthlyClosingDay As Short,
		intCostUpdateMethod As Integer,
		dtHQCreationDate As System.Nullable(Of DateTime),
		dtLastBackupMessage As System.Nullable(Of DateTime),
		dtLastUpdated As DateTime,
		sngLayawayDeposit As Single,
		dblLimitItem As Double,
		decLimitPurchase As Decimal,
		intLimitTimeFrame As Integer,
		intLimitType As Integer,
		strSerialNumber As String,
		strStoreCountry As String,
		intStoreID As Integer,
		strStoreState As String,
		intSyncID As Integer,
		intTaxSystem As Integer,
		strVATRegistrationNumber As String,
		intID As Integer,
		strStoreName As String,
		strStoreAddress1 As String,
		strStoreAddress2 As String,
		strStoreCity As String,
		strStoreZip As String,
		strStorePhone As String,
		strStoreFax As String,
		shtQuoteExpirationDays As Short,
		shtBackOrderExpirationDays As Short,
		shtLayawayExpirationDays As Short,
		shtWorkOrderDueDays As Short,
		decLayawayFee As Decimal,
		intReceiptCount As Integer,
		intReceiptCount2 As Integer,
		intEDCTimeout As Integer,
		dblWorkOrderDeposit As Double,
		intPriceCalculationRule As Integer,
		intOptions As Integer,
		strStoreEmail As String,
		intTaxBasis As Integer,
		intTaxField As Integer,
		intItemTaxID As Integer,
		intDefaultTenderID As Integer,
		intOptions2 As Integer,
		intVoucherExpirationDays As Integer,
		blnEnableGlobalCustomers As Boolean,
		blnDefaultGlobalCustomer As Boolean,
		strSoftwareValidation1 As String,
		strSoftwareValidation2 As String,
		strSoftwareValidation3 As String,
		strSoftwareValidation4 As String,
		strSoftwareValidation5 As String,
		strVATDetailID As String,
		intOptions3 As Integer,
		intOptions4 As Integer,
		intNextAutoAccountNumber As Integer,
		intAccountingInterface As Integer,
		strBillPostingAccount As String,
		strAccountingFilename As String,
		strAccountingCompany As String,
		blnPasswordExpireCheck As Boolean,
		intPasswordWillExpire As Integer,
		intReminderPeriod As Integer,
		intKeepPasswordHistory As Integer,
		blnAccountLockedCheck As Boolean,
		intLockOutAttempts As Integer,
		intLockOutPeriod As Integer,
		blnComplexityRequired As Boolean,
		intPasswordLength As Integer,
		intNoOfUpperCase As Integer,
		intNoOfNumeric As Integer,
		intNoOfSpecialChar As Integer,
		intDefaultDistributionMethod As Integer,
		blnUseLandedCost As Boolean,
		dblBackorderDeposit As Double,
		strNumberFormat As String,
		strNextNumber As String,
		blnuseAutonumberConfig As Boolean)
		' The column list and the VALUES list pair up by position, while the @placeholders are
		' resolved by name against the parameters added below. Adding or removing a column
		' therefore means editing both lists here and the matching Parameters.Add call. Because
		' the text is a Const, no argument value is ever concatenated into the SQL.
		Const cstrSql As String = (
		 "INSERT INTO [Configuration] (" _
		 & "[AccountDefaultID], " _
		 & "[AccountMonthlyClosingDay], " _
		 & "[CostUpdateMethod], " _
		 & "[HQCreationDate], " _
		 & "[LastBackupMessage], " _
		 & "[LastUpdated], " _
		 & "[LayawayDeposit], " _
		 & "[LimitItem], " _
		 & "[LimitPurchase], " _
		 & "[LimitTimeFrame], " _
		 & "[LimitType], " _
		 & "[SerialNumber], " _
		 & "[StoreCountry], " _
		 & "[StoreID], " _
		 & "[StoreState], " _
		 & "[SyncID], " _
		 & "[TaxSystem], " _
		 & "[VATRegistrationNumber], " _
		 & "[ID], " _
		 & "[StoreName], " _
		 & "[StoreAddress1], " _
		 & "[StoreAddress2], " _
		 & "[StoreCity], " _
		 & "[StoreZip], " _
		 & "[StorePhone], " _
		 & "[StoreFax], " _
		 & "[QuoteExpirationDays], " _
		 & "[BackOrderExpirationDays], " _
		 & "[LayawayExpirationDays], " _
		 & "[WorkOrderDueDays], " _
		 & "[LayawayFee], " _
		 & "[ReceiptCount], " _
		 & "[ReceiptCount2], " _
		 & "[EDCTimeout], " _
		 & "[WorkOrderDeposit], " _
		 & "[PriceCalculationRule], " _
		 & "[Options], " _
		 & "[StoreEmail], " _
		 & "[TaxBasis], " _
		 & "[TaxField], " _
		 & "[ItemTaxID], " _
		 & "[DefaultTenderID], " _
		 & "[Options2], " _
		 & "[VoucherExpirationDays], " _
		 & "[EnableGlobalCustomers], " _
		 & "[DefaultGlobalCustomer], " _
		 & "[SoftwareValidation1], " _
		 & "[SoftwareValidation2], " _
		 & "[SoftwareValidation3], " _
		 & "[SoftwareValidation4], " _
		 & "[SoftwareValidation5], " _
		 & "[VATDetailID], " _
		 & "[Options3], " _
		 & "[Options4], " _
		 & "[NextAutoAccountNumber], " _
		 & "[AccountingInterface], " _
		 & "[BillPostingAccount], " _
		 & "[AccountingFilename], " _
		 & "[AccountingCompany], " _
		 & "[PasswordExpireCheck], " _
		 & "[PasswordWillExpire], " _
		 & "[ReminderPeriod], " _
		 & "[KeepPasswordHistory], " _
		 & "[AccountLockedCheck], " _
		 & "[LockOutAttempts], " _
		 & "[LockOutPeriod], " _
		 & "[ComplexityRequired], " _
		 & "[PasswordLength], " _
		 & "[NoOfUpperCase], " _
		 & "[NoOfNumeric], " _
		 & "[NoOfSpecialChar], " _
		 & "[DefaultDistributionMethod], " _
		 & "[UseLandedCost], " _
		 & "[BackorderDeposit], " _
		 & "[NumberFormat], " _
		 & "[NextNumber], " _
		 & "[useAutonumberConfig]" _
		 & ") VALUES (" _
		 & "@AccountDefaultID, " _
		 & "@AccountMonthlyClosingDay, " _
		 & "@CostUpdateMethod, " _
		 & "@HQCreationDate, " _
		 & "@LastBackupMessage, " _
		 & "@LastUpdated, " _
		 & "@LayawayDeposit, " _
		 & "@LimitItem, " _
		 & "@LimitPurchase, " _
		 & "@LimitTimeFrame, " _
		 & "@LimitType, " _
		 & "@SerialNumber, " _
		 & "@StoreCountry, " _
		 & "@StoreID, " _
		 & "@StoreState, " _
		 & "@SyncID, " _
		 & "@TaxSystem, " _
		 & "@VATRegistrationNumber, " _
		 & "@ID, " _
		 & "@StoreName, " _
		 & "@StoreAddress1, " _
		 & "@StoreAddress2, " _
		 & "@StoreCity, " _
		 & "@StoreZip, " _
		 & "@StorePhone, " _
		 & "@StoreFax, " _
		 & "@QuoteExpirationDays, " _
		 & "@BackOrderExpirationDays, " _
		 & "@LayawayExpirationDays, " _
		 & "@WorkOrderDueDays, " _
		 & "@LayawayFee, " _
		 & "@ReceiptCount, " _
		 & "@ReceiptCount2, " _
		 & "@EDCTimeout, " _
		 & "@WorkOrderDeposit, " _
		 & "@PriceCalculationRule, " _
		 & "@Options, " _
		 & "@StoreEmail, " _
		 & "@TaxBasis, " _
		 & "@TaxField, " _
		 & "@ItemTaxID, " _
		 & "@DefaultTenderID, " _
		 & "@Options2, " _
		 & "@VoucherExpirationDays, " _
		 & "@EnableGlobalCustomers, " _
		 & "@DefaultGlobalCustomer, " _
		 & "@SoftwareValidation1, " _
		 & "@SoftwareValidation2, " _
		 & "@SoftwareValidation3, " _
		 & "@SoftwareValidation4, " _
		 & "@SoftwareValidation5, " _
		 & "@VATDetailID, " _
		 & "@Options3, " _
		 & "@Options4, " _
		 & "@NextAutoAccountNumber, " _
		 & "@AccountingInterface, " _
		 & "@BillPostingAccount, " _
		 & "@AccountingFilename, " _
		 & "@AccountingCompany, " _
		 & "@PasswordExpireCheck, " _
		 & "@PasswordWillExpire, " _
		 & "@ReminderPeriod, " _
		 & "@KeepPasswordHistory, " _
		 & "@AccountLockedCheck, " _
		 & "@LockOutAttempts, " _
		 & "@LockOutPeriod, " _
		 & "@ComplexityRequired, " _
		 & "@PasswordLength, " _
		 & "@NoOfUpperCase, " _
		 & "@NoOfNumeric, " _
		 & "@NoOfSpecialChar, " _
		 & "@DefaultDistributionMethod, " _
		 & "@UseLandedCost, " _
		 & "@BackorderDeposit, " _
		 & "@NumberFormat, " _
		 & "@NextNumber, " _
		 & "@useAutonumberConfig" _
		 & ")"
		)
		' The Try covers both command construction and execution, so an error raised while
		' building parameters is wrapped the same way as an error from the server.
		Try
			' Using disposes the command on every exit path, including exceptions, but leaves the
			' connection open because disposing a SqlCommand does not close its connection.
			Using cmdInsert As New SqlCommand(
			 cstrSql,
			 scConnection
			)
				' Fifteen seconds is half the SqlClient default of 30. If the server has not
				' finished by then, the call fails with a timeout SqlException, which the handler
				' below wraps.
				cmdInsert.CommandTimeout = 15
				' Each Add fixes the SqlDbType explicitly instead of letting SqlClient infer it
				' from the .NET value. Parameter names must match the placeholders in cstrSql
				' exactly; the order of the Add calls does not matter to the server.
				cmdInsert.Parameters.Add(
				 "@AccountDefaultID",
				 SqlDbType.Int
				).Value = intAccountDefaultID
				' Short arguments go to SmallInt, so the VB type already keeps the value within
				' -32768 to 32767.
				cmdInsert.Parameters.Add(
				 "@AccountMonthlyClosingDay",
				 SqlDbType.SmallInt
				).Value = shtAccountMonthlyClosingDay
				cmdInsert.Parameters.Add(
				 "@CostUpdateMethod",
				 SqlDbType.Int
				).Value = intCostUpdateMethod
				' A Nullable with no value becomes DBNull, so the column is stored as SQL NULL.
				' For example, passing Nothing for the creation date writes NULL, while passing a
				' date writes that date. The Add call appears in both branches only because the
				' value differs.
				If Not dtHQCreationDate.HasValue Then
					cmdInsert.Parameters.Add(
					 "@HQCreationDate",
					 SqlDbType.DateTime
					).Value = DBNull.Value
				Else
					' When HasValue is true, the boxed Nullable becomes the plain DateTime it
					' wraps. SQL datetime accepts only dates from 1753 onward, so an earlier date
					' such as DateTime.MinValue fails at execution and is reported through the
					' wrapper below.
					cmdInsert.Parameters.Add(
					 "@HQCreationDate",
					 SqlDbType.DateTime
					).Value = dtHQCreationDate
				End If
				' The same NULL mapping as the creation date applies here, independently: either
				' date may be NULL while the other is set.
				If Not dtLastBackupMessage.HasValue Then
					cmdInsert.Parameters.Add(
					 "@LastBackupMessage",
					 SqlDbType.DateTime
					).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add(
					 "@LastBackupMessage",
					 SqlDbType.DateTime
					).Value = dtLastBackupMessage
				End If
				' Unlike the two dates above, LastUpdated is a plain DateTime and is always
				' written as a value, never NULL.
				cmdInsert.Parameters.Add(
				 "@LastUpdated",
				 SqlDbType.DateTime
				).Value = dtLastUpdated
				' Single maps to Real and Double to Float, so the deposit and limit values keep
				' binary floating-point precision rather than being rounded to a fixed scale.
				cmdInsert.Parameters.Add(
				 "@LayawayDeposit",
				 SqlDbType.Real
				).Value = sngLayawayDeposit
				cmdInsert.Parameters.Add(
				 "@LimitItem",
				 SqlDbType.Float
				).Value = dblLimitItem
				' Decimal goes to Money, which stores four decimal places, so a value such as
				' 12.34567 is stored as 12.3457.
				cmdInsert.Parameters.Add(
				 "@LimitPurchase",
				 SqlDbType.Money
				).Value = decLimitPurchase
				cmdInsert.Parameters.Add(
				 "@LimitTimeFrame",
				 SqlDbType.Int
				).Value = intLimitTimeFrame
				cmdInsert.Parameters.Add(
				 "@LimitType",
				 SqlDbType.Int
				).Value = intLimitType
				' Nothing becomes SQL NULL. An empty string is not Nothing and is stored as an
				' empty VarChar, so the two cases stay distinguishable in the table.
				If strSerialNumber Is Nothing Then
					cmdInsert.Parameters.Add(
					 "@SerialNumber",
					 SqlDbType.VarChar
					).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add(
					 "@SerialNumber",
					 SqlDbType.VarChar
					).Value = strSerialNumber
				End If
				' There is no Nothing check here, unlike the serial number: the string is assigned
				' to Value exactly as received. NVarChar keeps Unicode text, while the VarChar
				' parameters use the server's code page.
				cmdInsert.Parameters.Add(
				 "@StoreCountry",
				 SqlDbType.NVarChar
				).Value = strStoreCountry
				cmdInsert.Parameters.Add(
				 "@StoreID",
				 SqlDbType.Int
				).Value = intStoreID
				cmdInsert.Parameters.Add(
				 "@StoreState",
				 SqlDbType.NVarChar
				).Value = strStoreState
				cmdInsert.Parameters.Add(
				 "@SyncID",
				 SqlDbType.Int
				).Value = intSyncID
				cmdInsert.Parameters.Add(
				 "@TaxSystem",
				 SqlDbType.Int
				).Value = intTaxSystem
				cmdInsert.Parameters.Add(
				 "@VATRegistrationNumber",
				 SqlDbType.NVarChar
				).Value = strVATRegistrationNumber
				' ID is written from the caller's argument like any other column, so the row is
				' stored under whatever value the caller chose.
				cmdInsert.Parameters.Add(
				 "@ID",
				 SqlDbType.Int
				).Value = intID
				cmdInsert.Parameters.Add(
				 "@StoreName",
				 SqlDbType.NVarChar
				).Value = strStoreName
				cmdInsert.Parameters.Add(
				 "@StoreAddress1",
				 SqlDbType.NVarChar
				).Value = strStoreAddress1
				cmdInsert.Parameters.Add(
				 "@StoreAddress2",
				 SqlDbType.NVarChar
				).Value = strStoreAddress2
				cmdInsert.Parameters.Add(
				 "@StoreCity",
				 SqlDbType.NVarChar
				).Value = strStoreCity
				cmdInsert.Parameters.Add(
				 "@StoreZip",
				 SqlDbType.NVarChar
				).Value = strStoreZip
				cmdInsert.Parameters.Add(
				 "@StorePhone",
				 SqlDbType.NVarChar
				).Value = strStorePhone
				cmdInsert.Parameters.Add(
				 "@StoreFax",
				 SqlDbType.NVarChar
				).Value = strStoreFax
				' The four day counts are Short, matching SmallInt, and are stored exactly as
				' passed, with no range check such as rejecting negatives.
				cmdInsert.Parameters.Add(
				 "@QuoteExpirationDays",
				 SqlDbType.SmallInt
				).Value = shtQuoteExpirationDays
				cmdInsert.Parameters.Add(
				 "@BackOrderExpirationDays",
				 SqlDbType.SmallInt
				).Value = shtBackOrderExpirationDays
				cmdInsert.Parameters.Add(
				 "@LayawayExpirationDays",
				 SqlDbType.SmallInt
				).Value = shtLayawayExpirationDays
				cmdInsert.Parameters.Add(
				 "@WorkOrderDueDays",
				 SqlDbType.SmallInt
				).Value = shtWorkOrderDueDays
				' LayawayFee is a Decimal sent as Money, whereas LayawayDeposit above is a Single
				' sent as Real, so the two layaway amounts are stored with different types and
				' precision.
				cmdInsert.Parameters.Add(
				 "@LayawayFee",
				 SqlDbType.Money
				).Value = decLayawayFee
				cmdInsert.Parameters.Add(
				 "@ReceiptCount",
				 SqlDbType.Int
				).Value = intReceiptCount
				cmdInsert.Parameters.Add(
				 "@ReceiptCount2",
				 SqlDbType.Int
				).Value = intReceiptCount2
				cmdInsert.Parameters.Add(
				 "@EDCTimeout",
				 SqlDbType.Int
				).Value = intEDCTimeout
				' WorkOrderDeposit is a Double sent as Float, unlike the Single used for the
				' layaway deposit.
				cmdInsert.Parameters.Add(
				 "@WorkOrderDeposit",
				 SqlDbType.Float
				).Value = dblWorkOrderDeposit
				cmdInsert.Parameters.Add(
				 "@PriceCalculationRule",
				 SqlDbType.Int
				).Value = intPriceCalculationRule
				cmdInsert.Parameters.Add(
				 "@Options",
				 SqlDbType.Int
				).Value = intOptions
				cmdInsert.Parameters.Add(
				 "@StoreEmail",
				 SqlDbType.NVarChar
				).Value = strStoreEmail
				cmdInsert.Parameters.Add(
				 "@TaxBasis",
				 SqlDbType.Int
				).Value = intTaxBasis
				cmdInsert.Parameters.Add(
				 "@TaxField",
				 SqlDbType.Int
				).Value = intTaxField
				cmdInsert.Parameters.Add(
				 "@ItemTaxID",
				 SqlDbType.Int
				).Value = intItemTaxID
				cmdInsert.Parameters.Add(
				 "@DefaultTenderID",
				 SqlDbType.Int
				).Value = intDefaultTenderID
				cmdInsert.Parameters.Add(
				 "@Options2",
				 SqlDbType.Int
				).Value = intOptions2
				cmdInsert.Parameters.Add(
				 "@VoucherExpirationDays",
				 SqlDbType.Int
				).Value = intVoucherExpirationDays
				' Boolean arguments map to Bit: True is stored as 1 and False as 0.
				cmdInsert.Parameters.Add(
				 "@EnableGlobalCustomers",
				 SqlDbType.Bit
				).Value = blnEnableGlobalCustomers
				cmdInsert.Parameters.Add(
				 "@DefaultGlobalCustomer",
				 SqlDbType.Bit
				).Value = blnDefaultGlobalCustomer
				' Each of the five SoftwareValidation strings gets its own Nothing-to-NULL test,
				' so any subset may be NULL. For example, passing Nothing only for the third
				' stores NULL in that column and the given values in the other four.
				If strSoftwareValidation1 Is Nothing Then
					cmdInsert.Parameters.Add(
					 "@SoftwareValidation1",
					 SqlDbType.VarChar
					).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add(
					 "@SoftwareValidation1",
					 SqlDbType.VarChar
					).Value = strSoftwareValidation1
				End If
				If strSoftwareValidation2 Is Nothing Then
					cmdInsert.Parameters.Add(
					 "@SoftwareValidation2",
					 SqlDbType.VarChar
					).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add(
					 "@SoftwareValidation2",
					 SqlDbType.VarChar
					).Value = strSoftwareValidation2
				End If
				If strSoftwareValidation3 Is Nothing Then
					cmdInsert.Parameters.Add(
					 "@SoftwareValidation3",
					 SqlDbType.VarChar
					).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add(
					 "@SoftwareValidation3",
					 SqlDbType.VarChar
					).Value = strSoftwareValidation3
				End If
				If strSoftwareValidation4 Is Nothing Then
					cmdInsert.Parameters.Add(
					 "@SoftwareValidation4",
					 SqlDbType.VarChar
					).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add(
					 "@SoftwareValidation4",
					 SqlDbType.VarChar
					).Value = strSoftwareValidation4
				End If
				If strSoftwareValidation5 Is Nothing Then
					cmdInsert.Parameters.Add(
					 "@SoftwareValidation5",
					 SqlDbType.VarChar
					).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add(
					 "@SoftwareValidation5",
					 SqlDbType.VarChar
					).Value = strSoftwareValidation5
				End If
				' VATDetailID is bound as NVarChar, unlike the VarChar validation strings above,
				' and is assigned without a Nothing check.
				cmdInsert.Parameters.Add(
				 "@VATDetailID",
				 SqlDbType.NVarChar
				).Value = strVATDetailID
				cmdInsert.Parameters.Add(
				 "@Options3",
				 SqlDbType.Int
				).Value = intOptions3
				cmdInsert.Parameters.Add(
				 "@Options4",
				 SqlDbType.Int
				).Value = intOptions4
				cmdInsert.Parameters.Add(
				 "@NextAutoAccountNumber",
				 SqlDbType.Int
				).Value = intNextAutoAccountNumber
				cmdInsert.Parameters.Add(
				 "@AccountingInterface",
				 SqlDbType.Int
				).Value = intAccountingInterface
				cmdInsert.Parameters.Add(
				 "@BillPostingAccount",
				 SqlDbType.NVarChar
				).Value = strBillPostingAccount
				cmdInsert.Parameters.Add(
				 "@AccountingFilename",
				 SqlDbType.NVarChar
				).Value = strAccountingFilename
				cmdInsert.Parameters.Add(
				 "@AccountingCompany",
				 SqlDbType.NVarChar
				).Value = strAccountingCompany
				' The password and lockout settings from here through NoOfSpecialChar are stored
				' as given. No relationship among them is checked here, such as the minimum length
				' against the required character counts.
				cmdInsert.Parameters.Add(
				 "@PasswordExpireCheck",
				 SqlDbType.Bit
				).Value = blnPasswordExpireCheck
				cmdInsert.Parameters.Add(
				 "@PasswordWillExpire",
				 SqlDbType.Int
				).Value = intPasswordWillExpire
				cmdInsert.Parameters.Add(
				 "@ReminderPeriod",
				 SqlDbType.Int
				).Value = intReminderPeriod
				cmdInsert.Parameters.Add(
				 "@KeepPasswordHistory",
				 SqlDbType.Int
				).Value = intKeepPasswordHistory
				cmdInsert.Parameters.Add(
				 "@AccountLockedCheck",
				 SqlDbType.Bit
				).Value = blnAccountLockedCheck
				cmdInsert.Parameters.Add(
				 "@LockOutAttempts",
				 SqlDbType.Int
				).Value = intLockOutAttempts
				cmdInsert.Parameters.Add(
				 "@LockOutPeriod",
				 SqlDbType.Int
				).Value = intLockOutPeriod
				cmdInsert.Parameters.Add(
				 "@ComplexityRequired",
				 SqlDbType.Bit
				).Value = blnComplexityRequired
				cmdInsert.Parameters.Add(
				 "@PasswordLength",
				 SqlDbType.Int
				).Value = intPasswordLength
				cmdInsert.Parameters.Add(
				 "@NoOfUpperCase",
				 SqlDbType.Int
				).Value = intNoOfUpperCase
				cmdInsert.Parameters.Add(
				 "@NoOfNumeric",
				 SqlDbType.Int
				).Value = intNoOfNumeric
				cmdInsert.Parameters.Add(
				 "@NoOfSpecialChar",
				 SqlDbType.Int
				).Value = intNoOfSpecialChar
				cmdInsert.Parameters.Add(
				 "@DefaultDistributionMethod",
				 SqlDbType.Int
				).Value = intDefaultDistributionMethod
				cmdInsert.Parameters.Add(
				 "@UseLandedCost",
				 SqlDbType.Bit
				).Value = blnUseLandedCost
				' BackorderDeposit follows WorkOrderDeposit in using Double and Float.
				cmdInsert.Parameters.Add(
				 "@BackorderDeposit",
				 SqlDbType.Float
				).Value = dblBackorderDeposit
				' NumberFormat and NextNumber are written as received NVarChar text; NextNumber is
				' passed as a string and is neither incremented nor validated here.
				cmdInsert.Parameters.Add(
				 "@NumberFormat",
				 SqlDbType.NVarChar
				).Value = strNumberFormat
				cmdInsert.Parameters.Add(
				 "@NextNumber",
				 SqlDbType.NVarChar
				).Value = strNextNumber
				' This is the last binding; after it the command text and parameter collection are
				' complete and the statement can run.
				cmdInsert.Parameters.Add(
				 "@useAutonumberConfig",
				 SqlDbType.Bit
				).Value = blnuseAutonumberConfig
				' ExecuteNonQuery throws InvalidOperationException if the connection is not open.
				' If the connection has an open local transaction, the command must be given that
				' transaction or execution throws, and nothing here assigns one. The returned row
				' count is discarded, so success means only that no exception was raised.
				cmdInsert.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' A ThreadAbortException is rethrown unchanged so it keeps its stack trace and is not
			' disguised as an ApplicationException. The runtime would re-raise it at the end of
			' the Catch block anyway.
			Throw
		Catch ex As Exception
			' Every other exception is replaced by an ApplicationException whose message names the
			' method and table and appends the original message. This includes a server
			' SqlException, a timeout, or an InvalidOperationException from a closed connection.
			' The original is kept as InnerException, so callers can still inspect its type, error
			' number and stack.
			Throw New ApplicationException(
			 "clsDbConfiguration.Insert: " _
			 & "Error inserting record to table ""Configuration"": " _
			 & ex.Message,
			 ex
			)
		End Try
	End Sub

End Class
