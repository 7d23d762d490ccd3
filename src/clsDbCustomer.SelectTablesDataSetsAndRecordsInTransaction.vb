Partial Friend NotInheritable Class clsDbCustomer

#Region "Methods"

	''' <summary>
	''' Fetch a typesafe DataTable containing the Customer records with the given ID using the given ORDER BY clause.
	''' </summary>
	''' <exception cref="ApplicationException">Thrown when a database related exception occurs.</exception>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDtCustomer

		'Try to fetch the table.
		Try
			'Build the query string.
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] " & _
			 "WHERE [ID] = @ID " & _
			"ORDER BY " & strOrderBy
			'Get a command object.
			Using scmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' The 15-second limit replaces the SqlCommand default of 30; a query that runs
				' longer raises a SqlException, which the general Catch below wraps.
				scmSelect.CommandTimeout = 15
				' An Integer value gives an Int parameter, so [ID] is compared as a number, not as
				' text.
				scmSelect.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmSelect)
					'Create the DataTable and fill it using the sdaAdapter.
					Dim dtCustomer As New clsDtCustomer
					' Fill opens and closes the connection itself if it is closed and leaves an
					' open one open. Zero matches gives an empty table, never Nothing.
					sdaAdapter.Fill(dtCustomer)
					Return dtCustomer
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' This Catch must stay above the general one, because VB takes the first matching
			' Catch. It lets a thread abort pass through unwrapped.
			Throw

		Catch ex As Exception
			' The original exception is kept as InnerException, so callers can still reach the
			' SqlException details.
			Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Fetch a typesafe DataSet containing all Customer records.
	''' </summary>
	''' <exception cref="ApplicationException">Thrown when a database related exception occurs.</exception>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsCustomer

		' Every failure inside this Try reaches callers as an ApplicationException.
		Try
			'Build the query string.
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"
			'Get a command object.
			Using scmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' The 15-second limit covers the whole unfiltered read, so a large Customer table
				' can hit the timeout.
				scmSelect.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmSelect)
					'Create the DataSet and fill it using the sdaAdapater.
					Dim dsCustomer As New clsDsCustomer
					' The name "Customer" makes Fill load the typed Customer table of
					' clsDsCustomer. A different name would make Fill add a new untyped table
					' instead.
					sdaAdapter.Fill(dsCustomer, "Customer")
					' With no rows the data set is returned with an empty Customer table.
					Return dsCustomer
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Kept above the general Catch so a thread abort is not wrapped in an
			' ApplicationException.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Fetch a typesafe DataSet containing all Customer records using the given ORDER BY clause.
	''' </summary>
	''' <exception cref="ApplicationException">Thrown when a database related exception occurs.</exception>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsCustomer

		' strOrderBy is inserted into the SQL text as given, so it must be a valid ORDER BY list,
		' such as "[LastName], [FirstName]". An empty string leaves a bare ORDER BY and fails as a
		' syntax error.
		Try
			'Build the query string.
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] ORDER BY " & strOrderBy
			'Get a command object.
			Using scmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				scmSelect.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmSelect)
					'Create the DataSet and fill it using the sdaAdapater.
					Dim dsCustomer As New clsDsCustomer
					' Must stay "Customer" so rows land in the typed table.
					sdaAdapter.Fill(dsCustomer, "Customer")
					Return dsCustomer
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Fetch a typesafe DataSet containing all Customer records using the given WHERE clause(s).
	''' </summary>
	''' <exception cref="ApplicationException">Thrown when a database related exception occurs.</exception>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomer

		'Try to fetch the data set.
		Try
			'We will hold our WHERE clauses in this List.
			Dim lstWhereClauses As New List(Of String)
			'Build the initial query string.
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"
			'Check for optional WHERE clauses.
			For Each sp As SqlClient.SqlParameter In aspParams
				'Make sure we have a valid SqlParameter.
				If Not sp.ParameterName.StartsWith("@") Then
					' This throw is inside the Try, so the general Catch wraps it again, and
					' callers see the outer GetDataSet message with this text appended.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					 sp.ParameterName)
				End If
				'Append this WHERE clause.
				lstWhereClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			'Do we have any WHERE clauses to process?
			If lstWhereClauses.Count > 0 Then
				'Yes. Append the WHERE clauses.
				strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")
			End If
			'Get a command object.
			Using scmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' Each SqlParameter can belong to only one command's Parameters collection.
				' Callers therefore need new parameter objects for each call rather than reusing
				' ones already passed to another command.
				scmSelect.CommandTimeout = 15
				'Add the optional parameters.
				scmSelect.Parameters.AddRange(aspParams)
				'Get a DataAdapter.
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmSelect)
					'Create the DataSet and fill it using the sdaAdapater.
					Dim dsCustomer As New clsDsCustomer
					' With no parameters there is no WHERE clause, and every Customer row is
					' loaded.
					sdaAdapter.Fill(dsCustomer, "Customer")
					Return dsCustomer
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Fetch a typesafe DataSet containing all Customer records using the given WHERE clause(s) and ORDER BY clause.
	''' </summary>
	''' <exception cref="ApplicationException">Thrown when a database related exception occurs.</exception>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomer

		'Try to fetch the data set.
		Try
			'We will hold our WHERE clauses in this List.
			Dim lstWhereClauses As New List(Of String)
			'Build the initial query string.
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"
			'Check for optional WHERE clauses.
			For Each sp As SqlClient.SqlParameter In aspParams
				'Make sure we have a valid SqlParameter.
				If Not sp.ParameterName.StartsWith("@") Then
					' As in GetDataSet, this exception is caught below and wrapped a second time.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					 sp.ParameterName)
				End If
				'Append this WHERE clause.
				lstWhereClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			'Do we have any WHERE clauses to process?
			If lstWhereClauses.Count > 0 Then
				'Yes. Append the WHERE clauses.
				strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")
			End If
			'Append the ORDER BY clause.
			strSQL &= " ORDER BY " & strOrderBy
			'Get a command object.
			Using scmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' The parameter names were turned into column names above. For example, @LastName
				' becomes "[LastName] = @LastName", joined with AND, so each parameter name must
				' match a Customer column.
				scmSelect.CommandTimeout = 15
				'Add the optional parameters.
				scmSelect.Parameters.AddRange(aspParams)
				'Get a DataAdapter.
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmSelect)
					'Create the DataSet and fill it using the sdaAdapater.
					Dim dsCustomer As New clsDsCustomer
					' The ORDER BY text was appended after WHERE, because SQL requires that order.
					' Zero parameters sorts the whole table.
					sdaAdapter.Fill(dsCustomer, "Customer")
					Return dsCustomer
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Fetch a typesafe DataSet containing all Customer records using the given WHERE clause(s). Uses LIKE comparison for string fields.
	''' </summary>
	''' <exception cref="ApplicationException">Thrown when a database related exception occurs.</exception>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomer

		'Try to fetch the data set.
		Try
			'We will hold our WHERE clauses in this List.
			Dim lstWhereClauses As New List(Of String)
			'Build the initial query string.
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"
			'Check for optional WHERE clauses.
			For Each sp As SqlClient.SqlParameter In aspParams
				'Make sure we have a valid SqlParameter.
				If Not sp.ParameterName.StartsWith("@") Then
					' The leading @ is needed both for SqlClient parameter names and because
					' Trim("@"c) below strips it to get the column name.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					 sp.ParameterName)
				End If
				' The choice between LIKE and = depends on the runtime type of Value, not on
				' DbType. A Value of Nothing or DBNull falls to "=", and "= NULL" matches no rows
				' under default ANSI_NULLS.
				If TypeOf sp.Value Is String Then
					'Append this WHERE LIKE clause.
					lstWhereClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					'Append this WHERE clause.
					lstWhereClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			'Do we have any WHERE clauses to process?
			If lstWhereClauses.Count > 0 Then
				'Yes. Append the WHERE clauses.
				strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")
			End If
			'Get a command object.
			Using scmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' For string values the caller supplies any wildcards. For example, "Sm%" matches
				' "Smith", while "Smith" with no % or _ behaves like an exact match.
				scmSelect.CommandTimeout = 15
				'Add the optional parameters.
				scmSelect.Parameters.AddRange(aspParams)
				'Get a DataAdapter.
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmSelect)
					'Create the DataSet and fill it using the sdaAdapater.
					Dim dsCustomer As New clsDsCustomer
					' Non-string values such as numbers and dates are still matched exactly, so
					' mixed filters combine LIKE and = with AND.
					sdaAdapter.Fill(dsCustomer, "Customer")
					Return dsCustomer
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Fetch a typesafe DataSet containing all Customer records using the given WHERE clause(s) and ORDER BY clause. Uses LIKE comparison for string fields.
	''' </summary>
	''' <exception cref="ApplicationException">Thrown when a database related exception occurs.</exception>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
		 ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
		 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomer

		'Try to fetch the data set.
		Try
			'We will hold our WHERE clauses in this List.
			Dim lstWhereClauses As New List(Of String)
			'Build the initial query string.
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"
			'Check for optional WHERE clauses.
			For Each sp As SqlClient.SqlParameter In aspParams
				'Make sure we have a valid SqlParameter.
				If Not sp.ParameterName.StartsWith("@") Then
					' Wrapped again by the general Catch, like the other validation throws.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					 sp.ParameterName)
				End If
				' As in GetDataSetLike, only a String Value gets LIKE, and callers must put % or _
				' in the value to get a partial match.
				If TypeOf sp.Value Is String Then
					'Append this WHERE LIKE clause.
					lstWhereClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					'Append this WHERE clause.
					lstWhereClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			'Do we have any WHERE clauses to process?
			If lstWhereClauses.Count > 0 Then
				'Yes. Append the WHERE clauses.
				strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")
			End If
			'Append the ORDER BY clause.
			strSQL &= " ORDER BY " & strOrderBy
			'Get a command object.
			Using scmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' strOrderBy was appended as raw text after the WHERE clause, so it must name
				' Customer columns or be an expression SQL Server accepts.
				scmSelect.CommandTimeout = 15
				'Add the optional parameters.
				scmSelect.Parameters.AddRange(aspParams)
				'Get a DataAdapter.
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmSelect)
					'Create the DataSet and fill it using the sdaAdapater.
					Dim dsCustomer As New clsDsCustomer
					' The table name must stay "Customer" to fill the typed table.
					sdaAdapter.Fill(dsCustomer, "Customer")
					Return dsCustomer
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Fetch a typesafe DataSet containing a single Customer record.
	''' </summary>
	''' <exception cref="ApplicationException">Thrown when a database related exception occurs.</exception>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsCustomer

		'Try to fetch the data set.
		Try
			'Build the query string.
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] WHERE [ID] = @ID"
			'Get a command object.
			Using scmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' An Integer value gives an Int parameter that matches the [ID] column's
				' comparison.
				scmSelect.CommandTimeout = 15
				'Define the parameters.
				scmSelect.Parameters.AddWithValue("@ID", intID)
				'Get a DataAdapter.
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmSelect)
					'Create the DataSet and fill it using the sdaAdapater.
					Dim dsCustomer As New clsDsCustomer
					' If no row has this ID, the Customer table comes back empty rather than the
					' method returning Nothing.
					sdaAdapter.Fill(dsCustomer, "Customer")
					Return dsCustomer
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' Fetch a typesafe DataSet containing a single Customer record.
	''' </summary>
	''' <exception cref="ApplicationException">Thrown when a database related exception occurs.</exception>
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer) As clsDsCustomer

		'Try to fetch the data set.
		Try
			'Build the query string.
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] WHERE [ID] = @ID"
			'Get a command object.
			Using scmSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				' GetRecord runs the same query as GetDataSet(scConnection, stTransaction, intID).
				' Only the prefix of its error message differs.
				scmSelect.CommandTimeout = 15
				'Define the parameters.
				scmSelect.Parameters.AddWithValue("@ID", intID)
				'Get a DataAdapter.
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmSelect)
					'Create the DataSet and fill it using the sdaAdapater.
					Dim dsCustomer As New clsDsCustomer
					' Callers should check the Customer table's row count, since a missing ID
					' still returns a data set.
					sdaAdapter.Fill(dsCustomer, "Customer")
					Return dsCustomer
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The message names GetRecord, so failures here can be told apart from the GetDataSet
			' overloads.
			Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)

		End Try

	End Function

#End Region

End Class
