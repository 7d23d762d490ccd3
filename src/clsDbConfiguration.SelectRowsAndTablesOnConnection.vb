' Reads rows of the Configuration table through ADO.NET into the typed table clsDtConfiguration,
' either as a single clsDrConfiguration row or as a whole table. Every method uses the same flow:
' build a SELECT naming the same column list, optionally extend it with a WHERE or ORDER BY
' clause, run it through a SqlDataAdapter with a 15-second timeout, and fill a fresh
' clsDtConfiguration. Filters come in as SqlParameter objects whose names, minus the '@', double
' as column names, so each parameter both names a column and carries its value. Failures are
' rethrown as ApplicationException with the original as InnerException, except
' ThreadAbortException, which passes through unchanged.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbConfiguration

#Region " Select "

	''' <summary>
	''' Returns the first row of the Configuration table as a clsDrConfiguration object.
	''' </summary>
	''' <returns>clsDrConfiguration</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrConfiguration

		' Stays Nothing when the table has no rows, which is how callers tell "no configuration
		' row" apart from an error.
		Dim drData As clsDrConfiguration = Nothing

		Try
			' No WHERE or ORDER BY clause, so "first row" means whichever row SQL Server returns
			' first, not a row picked by key.
			Dim strSELECT As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

			Using cmSELECT As New SqlCommand(strSELECT, scConnection)

				' The timeout is in seconds. A query that runs longer raises a SqlException, which
				' the general Catch wraps.
				cmSELECT.CommandTimeout = 15

				Using daData As New SqlDataAdapter(cmSELECT)

					Using dt As New clsDtConfiguration

						' Fill opens the connection itself if it is closed and closes it again
						' afterwards. A connection the caller already opened is left open.
						daData.Fill(dt)

						If (dt.Rows.Count > 0) Then
							' The cast only works because the typed clsDtConfiguration creates its
							' rows as clsDrConfiguration. A plain DataTable here would make
							' DirectCast throw InvalidCastException.
							drData = DirectCast(dt.Rows(0), clsDrConfiguration)
						End If

					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			' Rethrown as is, so a thread abort is not disguised as a data error by the wrapping
			' below.
			Throw
		Catch ex As Exception
			' Wrapping keeps the original exception as InnerException, so callers see only
			' ApplicationException but can still reach the SqlException or cast failure.
			Throw New ApplicationException("clsDbConfiguration.GetDataRow: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
		End Try

		' Returns Nothing both when the table is empty and when no row matched. It never returns a
		' partly built row.
		Return drData
	End Function

	''' <summary>
	''' Returns the first row of the Configuration table whose columns equal the given parameters.
	''' </summary>
	''' <returns>clsDrConfiguration</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
	  ByVal ParamArray aspParams As SqlParameter()) _
	  As clsDrConfiguration

		' Equality-filter version: each parameter becomes one "column = value" test, and only the
		' first matching row is returned.
		Dim drData As clsDrConfiguration = Nothing

		Try
			' Collects one condition per parameter. The conditions are joined with AND, so a row
			' must satisfy every one.
			Dim lstWhere As New List(Of String)
			Dim strSELECT As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

			' With an empty ParamArray the loop adds nothing, no WHERE clause is appended, and the
			' method behaves like the parameterless overload.
			For Each spParam As SqlParameter In aspParams

				' The name must start with '@' because it is used twice: as the SQL placeholder
				' and, without the '@', as the column name.
				If Not spParam.ParameterName.StartsWith("@") Then
					' Thrown inside the Try, so the general Catch wraps it again into the "Error
					' retrieving data" message.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' For "@StoreID" this yields "[StoreID] = @StoreID". Trim removes '@' from both
				' ends, so the part after '@' must be an existing column name or the query fails
				' at execution.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next spParam

			If lstWhere.Count > 0 Then

				' For example, parameters @StoreID and @StoreName give " WHERE [StoreID] =
				' @StoreID AND [StoreName] = @StoreName".
				strSELECT &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

			End If

			Using cmSELECT As New SqlCommand(strSELECT, scConnection)

				cmSELECT.CommandTimeout = 15

				' The same SqlParameter objects are attached here, so their values reach the
				' placeholders built above. A parameter that already belongs to another command's
				' collection makes AddRange throw, and that error is wrapped below.
				cmSELECT.Parameters.AddRange(aspParams)

				Using daData As New SqlDataAdapter(cmSELECT)

					Using dt As New clsDtConfiguration

						' The query may return several rows, but only the first one that ends up
						' in the table is used.
						daData.Fill(dt)

						If (dt.Rows.Count > 0) Then
							' With no ORDER BY, "first" among several matches is not defined by
							' the query, so callers should filter tightly enough to match one row.
							drData = DirectCast(dt.Rows(0), clsDrConfiguration)
						End If

					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbConfiguration.GetDataRow: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
		End Try

		' Nothing means no row satisfied all the conditions.
		Return drData
	End Function

	''' <summary>
	''' Returns the first row of the Configuration table matching the given parameters, using LIKE for string values.
	''' </summary>
	''' <returns>clsDrConfiguration</returns>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
	  ByVal ParamArray aspParams As SqlParameter()) _
	  As clsDrConfiguration

		' Works like the equality overload, but string-valued parameters are compared with LIKE,
		' so the caller's value may include SQL wildcards such as % and _.
		Dim drData As clsDrConfiguration = Nothing

		Try
			' Holds one condition per parameter, joined with AND like the other filter methods.
			Dim lstWhere As New List(Of String)
			Dim strSELECT As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' The choice depends on the runtime type of Value, not on the parameter's DbType.
				' A parameter whose Value is DBNull or Nothing, or a number, falls to the equality
				' branch.
				If TypeOf spParam.Value Is String Then
					' For @StoreName = "Main%" this yields "[StoreName] LIKE @StoreName", which
					' matches any name starting with "Main". Without a wildcard, LIKE compares the
					' whole value.
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Non-string values keep exact equality, because LIKE applies to character
					' data.
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next spParam

			If lstWhere.Count > 0 Then

				' Mixed filters combine. For example @StoreName "A%" and @StoreID 3 give
				' "[StoreName] LIKE @StoreName AND [StoreID] = @StoreID".
				strSELECT &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

			End If

			Using cmSELECT As New SqlCommand(strSELECT, scConnection)

				cmSELECT.CommandTimeout = 15

				' Attaches the caller's parameters so the LIKE and equality placeholders get their
				' values.
				cmSELECT.Parameters.AddRange(aspParams)

				Using daData As New SqlDataAdapter(cmSELECT)

					Using dt As New clsDtConfiguration

						daData.Fill(dt)

						If (dt.Rows.Count > 0) Then
							' When a wildcard matches several rows, only the first one in the
							' table is returned.
							drData = DirectCast(dt.Rows(0), clsDrConfiguration)
						End If

					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbConfiguration.GetDataRow: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
		End Try

		Return drData
	End Function

	''' <summary>
	''' Returns the row of the Configuration table with the given ID.
	''' </summary>
	''' <returns>clsDrConfiguration</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
	  ByVal intID As Integer) _
	  As clsDrConfiguration

		' Looks up a single row by its ID column, the only overload with a fixed WHERE clause.
		Dim drData As clsDrConfiguration = Nothing

		Try
			' The query has one placeholder, @ID, filled just below. No caller text enters the
			' SQL.
			Dim strSELECT As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration] WHERE [ID] = @ID"

			Using cmSELECT As New SqlCommand(strSELECT, scConnection)

				cmSELECT.CommandTimeout = 15

				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int parameter.
				cmSELECT.Parameters.AddWithValue("@ID", intID)

				Using daData As New SqlDataAdapter(cmSELECT)

					Using dt As New clsDtConfiguration

						' A zero, negative or unknown ID simply leaves the table empty.
						daData.Fill(dt)

						If (dt.Rows.Count > 0) Then
							' At most one row is expected if ID is unique. Any extra rows are
							' ignored.
							drData = DirectCast(dt.Rows(0), clsDrConfiguration)
						End If

					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbConfiguration.GetDataRow: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
		End Try

		Return drData
	End Function

	''' <summary>
	''' Returns a clsDtConfiguration object filled with the data from the Configuration table.
	''' </summary>
	Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtConfiguration

		' Unlike the row methods, the table is returned to the caller rather than disposed in a
		' Using block, so the caller owns it.
		Dim dtData As clsDtConfiguration

		Try
			' Reads every row with no filter, so the table size grows with the table's content.
			Dim strSELECT As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

			Using cmSELECT As New SqlCommand(strSELECT, scConnection)

				cmSELECT.CommandTimeout = 15

				Using daData As New SqlDataAdapter(cmSELECT)

					' Created inside the adapter's Using block, but it outlives both disposals
					' because only the command and adapter are disposed.
					dtData = New clsDtConfiguration

					' An empty Configuration table yields an empty clsDtConfiguration, not
					' Nothing.
					daData.Fill(dtData)

				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
		End Try

		' Assigned only on the success path. Every failure leaves the method by an exception, so a
		' table is returned only after Fill has run.
		Return dtData
	End Function

	''' <summary>
	''' Returns a clsDtConfiguration object filled with the data from the Configuration table, sorted by the given columns.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	  ByVal scConnection As SqlConnection) As clsDtConfiguration

		' Same as GetDataTable, but rows come back in the order given by strOrderBy.
		Dim dtData As clsDtConfiguration

		Try
			' Only a comma-separated list of plain, bracketed or dotted column names, each
			' optionally followed by ASC or DESC, is accepted. For example, "[StoreName] DESC, [ID]"
			' passes, while Nothing or an empty string fails. The exception thrown here is caught by
			' the general Catch below and wrapped a second time.
			If Not Regex.IsMatch(If(strOrderBy, String.Empty), "^\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then
				' Nothing is printed as an empty string here, so the message then ends right after
				' the colon.
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If

			' strOrderBy is appended as raw SQL text, not as a parameter, because ORDER BY cannot
			' take column names as parameters. The regex check above is what limits its form.
			Dim strSELECT As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration] ORDER BY " & strOrderBy

			Using cmSELECT As New SqlCommand(strSELECT, scConnection)

				' Sorting happens on the server, so the order in the returned table follows the
				' ORDER BY clause.
				cmSELECT.CommandTimeout = 15

				Using daData As New SqlDataAdapter(cmSELECT)

					dtData = New clsDtConfiguration

					' An empty table still passes through Fill normally and is returned with zero
					' rows.
					daData.Fill(dtData)

				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
		End Try

		' The rows keep the server's sort order.
		Return dtData
	End Function

	''' <summary>
	''' Returns a clsDtConfiguration object filled with the rows of the Configuration table whose columns equal the given parameters.
	''' </summary>
	Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
	  ByVal ParamArray aspParams As SqlParameter()) As clsDtConfiguration

		' Returns every row that passes the equality filter, not only the first.
		Dim dtData As clsDtConfiguration

		Try
			' One "[Column] = @Column" condition per parameter, joined with AND below.
			Dim lstWhere As New List(Of String)
			Dim strSELECT As String = "SELECT [AccountDefaultID], [AccountMonthlyClosingDay], [CostUpdateMethod], [HQCreationDate], [LastBackupMessage], [LastUpdated], [LayawayDeposit], [LimitItem], [LimitPurchase], [LimitTimeFrame], [LimitType], [SerialNumber], [StoreCountry], [StoreID], [StoreState], [SyncID], [TaxSystem], [VATRegistrationNumber], [ID], [StoreName], [StoreAddress1], [StoreAddress2], [StoreCity], [StoreZip], [StorePhone], [StoreFax], [QuoteExpirationDays], [BackOrderExpirationDays], [LayawayExpirationDays], [WorkOrderDueDays], [LayawayFee], [ReceiptCount], [ReceiptCount2], [EDCTimeout], [WorkOrderDeposit], [PriceCalculationRule], [Options], [StoreEmail], [TaxBasis], [TaxField], [ItemTaxID], [DBTimeStamp], [DefaultTenderID], [Options2], [VoucherExpirationDays], [EnableGlobalCustomers], [DefaultGlobalCustomer], [SoftwareValidation1], [SoftwareValidation2], [SoftwareValidation3], [SoftwareValidation4], [SoftwareValidation5], [VATDetailID], [Options3], [Options4], [NextAutoAccountNumber], [AccountingInterface], [BillPostingAccount], [AccountingFilename], [AccountingCompany], [PasswordExpireCheck], [PasswordWillExpire], [ReminderPeriod], [KeepPasswordHistory], [AccountLockedCheck], [LockOutAttempts], [LockOutPeriod], [ComplexityRequired], [PasswordLength], [NoOfUpperCase], [NoOfNumeric], [NoOfSpecialChar], [DefaultDistributionMethod], [UseLandedCost], [BackorderDeposit], [NumberFormat], [NextNumber], [useAutonumberConfig] FROM [Configuration]"

			' With no parameters, no WHERE clause is added and the whole table is returned, as
			' with the one-argument overload.
			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					' Wrapped again by the general Catch, so the caller sees this message inside
					' "Error retrieving data".
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' The column name comes from the parameter name. For "@LimitType" this gives
				' "[LimitType] = @LimitType", and a name that isn't a column fails when the query
				' runs.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next spParam

			If lstWhere.Count > 0 Then

				' Two filters such as @StoreID and @LimitType give " WHERE [StoreID] = @StoreID
				' AND [LimitType] = @LimitType".
				strSELECT &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

			End If

			Using cmSELECT As New SqlCommand(strSELECT, scConnection)

				cmSELECT.CommandTimeout = 15

				' The caller's SqlParameter objects supply the values, so the placeholder names
				' above must match them exactly, including the '@'.
				cmSELECT.Parameters.AddRange(aspParams)

				Using daData As New SqlDataAdapter(cmSELECT)

					dtData = New clsDtConfiguration

					' Zero matches yield an empty table rather than Nothing.
					daData.Fill(dtData)

				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbConfiguration.GetDataTable: Error retrieving data from table ""Configuration"": " & ex.Message, ex)
		End Try

		' The caller owns and disposes the returned table.
		Return dtData
	End Function


#End Region

End Class
