' Reads rows of the Configuration table, from the database named by Settings.RmsConnectionString,
' into a new clsDsConfiguration dataset under the table name "Configuration". Every method selects
' the same fixed column list. They differ only in how the WHERE clause is built: either an integer
' bound to @ID, or a ParamArray of SqlParameter objects whose names, without the leading @, become
' column names. The Like variants compare String values with LIKE and other values with =, while
' GetRecord with parameters uses = throughout; the Sort variants also append a checked ORDER BY.
' Each call creates and disposes its own connection, command and adapter, so calls share no state
' and need no order. Failures other than thread aborts come back as an ApplicationException that
' wraps the original.
Partial Friend NotInheritable Class clsDbConfiguration

#Region " Public Shared Methods "

		Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As _
		 clsDsConfiguration
			Try
				' Holds one condition text per parameter, in the order the parameters were passed,
				' for the later Join.
				Dim aslstParameters As New List(Of String)
				' The same column list is repeated in each method here, so a column change has to
				' be made in every copy to keep the datasets alike.
				Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], " & _
				 "[HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], " & _
				 "[LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], " & _
				 "[StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], " & _
				 "[StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], " & _
				 "[QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], " & _
				 "[LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], " & _
				 "[PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], " & _
				 "[DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], " & _
				 "[EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], " & _
				 "[SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], " & _
				 "[SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], " & _
				 "[AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], " & _
				 "[PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], " & _
				 "[AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], " & _
				 "[PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], " & _
				 "[DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], " & _
				 "[NextNumber], [useAutonumberConfig] " & _
				 "FROM [Configuration]"

				Dim objParam As SqlClient.SqlParameter

				' Parameter names stand directly for column names, so the part after @ must be a
				' column of Configuration; an unknown name makes SQL Server reject the query, and
				' that error reaches the general Catch below.
				For Each objParam In aspParams
					' This check runs before any connection opens, but the exception is still
					' inside the Try, so callers receive it wrapped by the general handler.
					If Not objParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
						 objParam.ParameterName)
					Else
						' The choice depends on the runtime type of Value, not on SqlDbType, so
						' only a String turns on LIKE and lets % and _ in the value act as
						' wildcards.
						If TypeOf objParam.Value Is String Then
							' Trim removes @ from both ends of the name, so "@StoreName" gives the
							' column [StoreName] while the placeholder keeps its @.
							aslstParameters.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & _
							 "] LIKE " & objParam.ParameterName)
						Else
							aslstParameters.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & _
							 "] = " & objParam.ParameterName)
						End If
					End If
				Next objParam

				' With an empty ParamArray the list stays empty, no WHERE is added, and the whole
				' table is read.
				If (aslstParameters.Count > 0) Then
					strSQL &= " WHERE " & Join(aslstParameters.ToArray(), " AND ")
				End If

				' The nested Using blocks dispose the connection, command and adapter even when
				' Open or Fill throws.
				Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
					cnSql.Open()
					Using cmSql As New SqlClient.SqlCommand(strSQL, cnSql)
						' The 15-second limit covers the query that Fill runs below.
						cmSql.CommandTimeout = 15
						' The same parameter objects are bound here, so their names match the
						' placeholders written into the WHERE text above.
						cmSql.Parameters.AddRange(aspParams)
						Using adpSql As New SqlClient.SqlDataAdapter(cmSql)
							' The function name holds the result, so each call returns a fresh
							' dataset; when no row matches, the caller gets a dataset whose table
							' has zero rows, not Nothing.
							GetDataSetLike = New clsDsConfiguration()
							' Fill uses the connection that is already open and puts the rows
							' under the table name "Configuration", creating that table if the
							' dataset lacks it.
							adpSql.Fill(GetDataSetLike, "Configuration")
						End Using
					End Using
					cnSql.Close()
				End Using
			Catch exThreadAbort As System.Threading.ThreadAbortException
				' A thread abort is rethrown unchanged, so it is not reported as a data error.
				Throw

			Catch ex As Exception
				' Every other failure, including the @-name check above, becomes one
				' ApplicationException that carries the table name and the original message, and
				' keeps the original as InnerException.
				Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data " & _
				 "from table ""Configuration"": " & ex.Message, ex)
			End Try
		End Function


		Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
		 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsConfiguration
			Try
				Dim aslstParameters As New List(Of String)
				Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], " & _
				 "[HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], " & _
				 "[LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], " & _
				 "[StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], " & _
				 "[StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], " & _
				 "[QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], " & _
				 "[LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], " & _
				 "[PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], " & _
				 "[DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], " & _
				 "[EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], " & _
				 "[SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], " & _
				 "[SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], " & _
				 "[AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], " & _
				 "[PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], " & _
				 "[AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], " & _
				 "[PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], " & _
				 "[DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], " & _
				 "[NextNumber], [useAutonumberConfig] " & _
				 "FROM [Configuration]"

				Dim objParam As SqlClient.SqlParameter

				' Builds the conditions exactly as GetDataSetLike does, so both methods accept the
				' same parameters.
				For Each objParam In aspParams
					If Not objParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
						 objParam.ParameterName)
					Else
						' A String value gives LIKE and any other value gives =, as in the other
						' Like methods.
						If TypeOf objParam.Value Is String Then
							aslstParameters.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & _
							 "] LIKE " & objParam.ParameterName)
						Else
							aslstParameters.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & _
							 "] = " & objParam.ParameterName)
						End If
					End If
				Next objParam

				' The WHERE is added before the sort text, because SQL requires ORDER BY to come
				' after WHERE.
				If (aslstParameters.Count > 0) Then
					strSQL &= " WHERE " & Join(aslstParameters.ToArray(), " AND ")
				End If
				' The pattern allows only a comma-separated list of column names, each optionally
				' followed by ASC or DESC, as in "[StoreName] DESC, [ID]". Anything else throws before
				' the connection opens. Nothing skips the check, and an empty string matches the
				' pattern; either leaves the ORDER BY out.
				If strOrderBy IsNot Nothing AndAlso _
				 Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*((\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
					' Thrown inside the Try, so the caller sees it wrapped by the general handler
					' below with this message as the inner text.
					Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
				End If
				' A whitespace-only value such as "   " also passes the pattern through its
				' leading \s*, and this test skips it so that no bare ORDER BY is written.
				If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

				Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
					cnSql.Open()
					Using cmSql As New SqlClient.SqlCommand(strSQL, cnSql)
						cmSql.CommandTimeout = 15
						' Only the filter values are bound as parameters; the sort text is part of
						' the SQL string itself, which is why the pattern check above comes first.
						cmSql.Parameters.AddRange(aspParams)
						Using adpSql As New SqlClient.SqlDataAdapter(cmSql)
							GetDataSetLikeSort = New clsDsConfiguration()
							' Rows arrive in the requested order, and Fill keeps that order in the
							' table.
							adpSql.Fill(GetDataSetLikeSort, "Configuration")
						End Using
					End Using
					cnSql.Close()
				End Using
			Catch exThreadAbort As System.Threading.ThreadAbortException
				Throw

			Catch ex As Exception
				' Wraps the failure the same way as the other methods, keeping the original
				' exception as InnerException.
				Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data " & _
				 "from table ""Configuration"": " & ex.Message, ex)
			End Try
		End Function

		''' <summary>
		''' Returns the rows whose ID equals intID; if none match, the returned dataset has an empty
		''' Configuration table rather than being Nothing.
		''' </summary>
		Friend Shared Overloads Function GetDataSet(ByVal intID As Integer) As clsDsConfiguration
			Try
				Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], " & _
				 "[HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], " & _
				 "[LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], " & _
				 "[StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], " & _
				 "[StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], " & _
				 "[QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], " & _
				 "[LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], " & _
				 "[PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], " & _
				 "[DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], " & _
				 "[EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], " & _
				 "[SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], " & _
				 "[SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], " & _
				 "[AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], " & _
				 "[PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], " & _
				 "[AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], " & _
				 "[PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], " & _
				 "[DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], " & _
				 "[NextNumber], [useAutonumberConfig] " & _
				 "FROM [Configuration] WHERE [ID] = @ID"

				Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
					cnSql.Open()
					Using cmSql As New SqlClient.SqlCommand(strSQL, cnSql)
						cmSql.CommandTimeout = 15
						' AddWithValue infers the SQL type from the Integer argument, so @ID is
						' sent as an int.
						cmSql.Parameters.AddWithValue("@ID", intID)
						Using adpSql As New SqlClient.SqlDataAdapter(cmSql)
							GetDataSet = New clsDsConfiguration()
							' The result table is named "Configuration" here too, so callers can
							' read it the same way whichever method filled it.
							adpSql.Fill(GetDataSet, "Configuration")
						End Using
					End Using
					cnSql.Close()
				End Using
			Catch exThreadAbort As System.Threading.ThreadAbortException
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data " & _
				 "from table ""Configuration"": " & ex.Message, ex)
			End Try
		End Function


		''' <summary>
		''' Like GetDataSet(intID), but with an optional sort; the sort text is checked before the
		''' SQL is built, so a bad expression fails without touching the database.
		''' </summary>
		Friend Shared Overloads Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As _
		 clsDsConfiguration
			Try
				' Uses the same pattern as GetDataSetLikeSort, so both methods accept and reject
				' the same sort expressions.
				If strOrderBy IsNot Nothing AndAlso _
				 Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*((\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
					Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
				End If
				Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], " & _
				 "[HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], " & _
				 "[LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], " & _
				 "[StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], " & _
				 "[StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], " & _
				 "[QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], " & _
				 "[LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], " & _
				 "[PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], " & _
				 "[DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], " & _
				 "[EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], " & _
				 "[SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], " & _
				 "[SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], " & _
				 "[AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], " & _
				 "[PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], " & _
				 "[AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], " & _
				 "[PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], " & _
				 "[DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], " & _
				 "[NextNumber], [useAutonumberConfig] " & _
				 "FROM [Configuration] WHERE [ID] = @ID"
				' The sort is added after "WHERE [ID] = @ID"; Nothing, empty or whitespace-only
				' text leaves the query unsorted.
				If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

				Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
					cnSql.Open()
					Using cmSql As New SqlClient.SqlCommand(strSQL, cnSql)
						cmSql.CommandTimeout = 15
						' Only intID is bound as a parameter; the sort text is already part of
						' strSQL.
						cmSql.Parameters.AddWithValue("@ID", intID)
						Using adpSql As New SqlClient.SqlDataAdapter(cmSql)
							GetDataSetSort = New clsDsConfiguration()
							adpSql.Fill(GetDataSetSort, "Configuration")
						End Using
					End Using
					cnSql.Close()
				End Using
			Catch exThreadAbort As System.Threading.ThreadAbortException
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbConfiguration.GetDataSet: Error retrieving data " & _
				 "from table ""Configuration"": " & ex.Message, ex)
			End Try
		End Function

		''' <summary>
		''' Runs the same query as GetDataSet(intID) and returns the whole dataset, not a single
		''' row; callers must check the row count of the Configuration table themselves.
		''' </summary>
		Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsConfiguration
			Try
				Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], " & _
				 "[HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], " & _
				 "[LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], " & _
				 "[StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], " & _
				 "[StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], " & _
				 "[QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], " & _
				 "[LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], " & _
				 "[PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], " & _
				 "[DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], " & _
				 "[EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], " & _
				 "[SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], " & _
				 "[SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], " & _
				 "[AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], " & _
				 "[PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], " & _
				 "[AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], " & _
				 "[PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], " & _
				 "[DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], " & _
				 "[NextNumber], [useAutonumberConfig] " & _
				 "FROM [Configuration] WHERE [ID] = @ID"

				Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
					cnSql.Open()
					Using cmSql As New SqlClient.SqlCommand(strSQL, cnSql)
						cmSql.CommandTimeout = 15
						' @ID is the only placeholder in strSQL, so this one parameter is all the
						' command needs.
						cmSql.Parameters.AddWithValue("@ID", intID)
						Using adpSql As New SqlClient.SqlDataAdapter(cmSql)
							GetRecord = New clsDsConfiguration()
							adpSql.Fill(GetRecord, "Configuration")
						End Using
					End Using
					cnSql.Close()
				End Using
			Catch exThreadAbort As System.Threading.ThreadAbortException
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbConfiguration.GetRecord: Error retrieving data " & _
				 "from table ""Configuration"": " & ex.Message, ex)
			End Try
		End Function

		''' <summary>
		''' Unlike the Like methods, this one compares every parameter with =, String or not, so
		''' "Main%" matches only that literal text. Passing no parameters reads the whole table.
		''' </summary>
		Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As _
		 clsDsConfiguration
			Try
				Dim aslstParameters As New List(Of String)
				Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], " & _
				 "[HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], " & _
				 "[LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], " & _
				 "[StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], " & _
				 "[StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], " & _
				 "[QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], " & _
				 "[LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], " & _
				 "[PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], " & _
				 "[DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], " & _
				 "[EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], " & _
				 "[SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], " & _
				 "[SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], " & _
				 "[AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], " & _
				 "[PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], " & _
				 "[AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], " & _
				 "[PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], " & _
				 "[DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], " & _
				 "[NextNumber], [useAutonumberConfig] " & _
				 "FROM [Configuration]"
				Dim objParam As SqlClient.SqlParameter
				' Every name must start with @, as in the other ParamArray methods; the part after
				' @ is used as the column name.
				For Each objParam In aspParams
					If Not objParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
						 objParam.ParameterName)
					Else
						' There is no type test here: each condition is an equality, joined by AND
						' below.
						aslstParameters.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & _
						 "] = " & objParam.ParameterName)
					End If
				Next objParam

				If (aslstParameters.Count > 0) Then
					strSQL &= " WHERE " & Join(aslstParameters.ToArray(), " AND ")
				End If

				Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
					cnSql.Open()
					Using cmSql As New SqlClient.SqlCommand(strSQL, cnSql)
						cmSql.CommandTimeout = 15
						' The bound parameters must keep the names used in the WHERE text,
						' otherwise SQL Server reports an undeclared variable.
						cmSql.Parameters.AddRange(aspParams)
						Using adpSql As New SqlClient.SqlDataAdapter(cmSql)
							GetRecord = New clsDsConfiguration()
							adpSql.Fill(GetRecord, "Configuration")
						End Using
					End Using
					cnSql.Close()
				End Using

			Catch exThreadAbort As System.Threading.ThreadAbortException
				' Thread aborts pass through unwrapped, as in the other methods.
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbConfiguration.GetRecord: Error retrieving data " & _
				 "from table ""Configuration"": " & ex.Message, ex)
			End Try
		End Function

		''' <summary>
		''' Builds its query the same way as GetDataSetLike: String values become LIKE conditions
		''' and others become = conditions, all joined by AND.
		''' </summary>
		Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As _
		 clsDsConfiguration
			Try
				Dim aslstParameters As New List(Of String)
				Dim strSQL As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], " & _
				 "[HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], " & _
				 "[LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], " & _
				 "[StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], " & _
				 "[StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], " & _
				 "[QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], " & _
				 "[LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], " & _
				 "[PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], " & _
				 "[DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], " & _
				 "[EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], " & _
				 "[SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], " & _
				 "[SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], " & _
				 "[AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], " & _
				 "[PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], " & _
				 "[AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], " & _
				 "[PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], " & _
				 "[DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], " & _
				 "[NextNumber], [useAutonumberConfig] " & _
				 "FROM [Configuration]"
				Dim objParam As SqlClient.SqlParameter
				For Each objParam In aspParams
					If Not objParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
						 objParam.ParameterName)
					Else
						' For example, @StoreCity = "Spr%" gives "[StoreCity] LIKE @StoreCity",
						' while @StoreID = 5 gives "[StoreID] = @StoreID".
						If TypeOf objParam.Value Is String Then
							aslstParameters.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & _
							 "] LIKE " & objParam.ParameterName)
						Else
							aslstParameters.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & _
							 "] = " & objParam.ParameterName)
						End If
					End If
				Next objParam

				' With no parameters the query has no WHERE, and every row comes back.
				If (aslstParameters.Count > 0) Then
					strSQL &= " WHERE " & Join(aslstParameters.ToArray(), " AND ")
				End If

				Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
					cnSql.Open()
					Using cmSql As New SqlClient.SqlCommand(strSQL, cnSql)
						cmSql.CommandTimeout = 15
						cmSql.Parameters.AddRange(aspParams)
						Using adpSql As New SqlClient.SqlDataAdapter(cmSql)
							GetRecordLike = New clsDsConfiguration()
							' Zero, one or many rows may come back; nothing limits the result to a
							' single record.
							adpSql.Fill(GetRecordLike, "Configuration")
						End Using
					End Using
					cnSql.Close()
				End Using

			Catch exThreadAbort As System.Threading.ThreadAbortException
				Throw

			Catch ex As Exception
				' The original exception stays available as InnerException for callers who need
				' more than the message.
				Throw New ApplicationException("clsDbConfiguration.GetRecord: Error retrieving data " & _
				 "from table ""Configuration"": " & ex.Message, ex)
			End Try
		End Function

#End Region

End Class
