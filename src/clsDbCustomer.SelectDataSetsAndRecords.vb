' Reads rows of the Customer table from SQL Server into a new clsDsCustomer typed data set. It can
' return the whole table, rows matching exact or LIKE conditions built from SqlParameter names, or
' rows with one ID, and any of these can take a caller-supplied ORDER BY. Every method follows the
' same path: build the SELECT text with the fixed column list, open a connection from
' Settings.RmsConnectionString, attach parameters to a command with a 15-second timeout, and let a
' SqlDataAdapter fill the table named "Customer". No state is shared between calls, since each
' opens and disposes its own connection. Failures other than a thread abort are rethrown as
' ApplicationException, with the original kept as InnerException.
Imports System.Data.OleDb



Partial Friend NotInheritable Class clsDbCustomer

	''' <summary>
	''' Returns every row in Customer with no filter and no ORDER BY, so the row order is whatever
	''' the server chooses.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsCustomer

		Try
			' The column list is repeated word for word in every method of this file, so adding or
			' removing a column here must be done in all of them to keep every returned data set
			' the same shape.
			Dim strSql As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				' The connection is opened before Fill, and the adapter leaves it in the state it
				' found it. The Close below and the Using disposal release it, and disposal still
				' does so when Fill throws and Close is skipped.
				cn.Open()
				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					' This is how long the command may run before SqlClient gives up with a
					' timeout error, which the catch below wraps.
					cmd.CommandTimeout = 15
					Using da As New SqlClient.SqlDataAdapter(cmd)
						' The result variable is set only here, so on any failure the function
						' throws rather than returning a half-filled set.
						GetDataSet = New clsDsCustomer
						' Rows are loaded into the data set's table named "Customer". If
						' clsDsCustomer already defines that table, the matching result columns
						' fill its columns.
						da.Fill(GetDataSet, "Customer")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			' A thread abort is passed on untouched so that it is not hidden inside an
			' ApplicationException.
			Throw
		Catch ex As Exception
			' Every other error is wrapped with the table name and the original message, including
			' a failure to connect, a timeout or a failed fill, and the original exception is kept
			' as InnerException.
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function


	''' <summary>
	''' Works like the unfiltered read but appends strOrderBy after ORDER BY once it passes the
	''' pattern check below. Text that fails the check throws before any connection is opened.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsCustomer

		Try
			' The sort text is joined straight into the SQL, so it may hold only a comma-separated
			' list of plain, bracketed or dotted column names, each optionally followed by ASC or
			' DESC. "[LastName] DESC" passes and "LastName;" is rejected. A Nothing argument makes
			' Regex.IsMatch throw, and that is wrapped below.
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' ORDER BY must come last in the statement, so the checked sort text is simply
			' appended to the end of the fixed SELECT.
			Dim strSql As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] ORDER BY " & strOrderBy

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetDataSetSort = New clsDsCustomer
						da.Fill(GetDataSetSort, "Customer")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Filters by exact match, one column per parameter: each parameter name, without its '@', is
	''' taken as the column name, and all conditions are joined with AND. With an empty argument
	''' list there is no WHERE clause and the whole table comes back.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomer

		Try
			Dim aslstWhere As New List(Of String)
			Dim strSql As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

			For Each par As SqlClient.SqlParameter In aspParams
				' The '@' check runs before any SQL is built, so a bad name throws, and is wrapped
				' as a retrieval error, without touching the database.
				If Not par.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				' Trim removes '@' from both ends of the name, so "@City" becomes the condition
				' "[City] = @City". The value itself never enters the SQL text and is sent only as
				' the parameter.
				aslstWhere.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] = " & par.ParameterName)
			Next
			' For example, parameters @City and @State give " WHERE [City] = @City AND [State] =
			' @State".
			If aslstWhere.Count > 0 Then strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")


			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15
					' The same parameter objects named in the WHERE text are attached here, so
					' each @name in the SQL receives its value.
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetDataSet = New clsDsCustomer
						da.Fill(GetDataSet, "Customer")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Combines the exact-match filter with a sort. The WHERE clause is built first because SQL
	''' requires it to come before ORDER BY.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomer

		Try
			Dim aslstWhere As New List(Of String)
			Dim strSql As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

			For Each par As SqlClient.SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				aslstWhere.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] = " & par.ParameterName)
			Next

			If aslstWhere.Count > 0 Then strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")

			' Here the sort text is checked only after the parameter names, so a bad name is
			' reported ahead of a bad sort. As in the other sorted reads, text that fails the
			' check throws before the connection opens.
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetDataSetSort = New clsDsCustomer
						da.Fill(GetDataSetSort, "Customer")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Works like the exact-match parameter filter, except that a parameter whose Value is a String
	''' is compared with LIKE, so any wildcards come from the caller's value. Every other value uses
	''' '=', including Nothing and DBNull.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomer

		Try
			Dim aslstWhere As New List(Of String)
			Dim strSql As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

			For Each par As SqlClient.SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				' The choice goes by the runtime type of Value, not by the parameter's SqlDbType.
				' For example, @City set to "Sp%" gives "[City] LIKE @City" and matches any city
				' beginning with Sp, while @StoreID set to 3 gives "[StoreID] = @StoreID".
				If TypeOf par.Value Is System.String Then
					aslstWhere.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & par.ParameterName)
				Else
					aslstWhere.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] = " & par.ParameterName)
				End If
			Next
			If aslstWhere.Count > 0 Then strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")


			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetDataSetLike = New clsDsCustomer
						da.Fill(GetDataSetLike, "Customer")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Builds the same mixed LIKE and equals filter as GetDataSetLike, then appends the checked
	''' sort text after it.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomer

		Try
			Dim aslstWhere As New List(Of String)
			Dim strSql As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

			For Each par As SqlClient.SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				If TypeOf par.Value Is System.String Then
					aslstWhere.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & par.ParameterName)
				Else
					aslstWhere.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] = " & par.ParameterName)
				End If
			Next

			' Conditions are joined in the order the parameters were passed; since they are
			' combined with AND, that order does not change which rows come back.
			If aslstWhere.Count > 0 Then strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")

			' The pattern accepts a comma-separated list of column names, each either bare or in
			' brackets, optionally joined with dots and optionally followed by ASC or DESC. For
			' example, "[City], c.LastName DESC" passes.
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetDataSetLikeSort = New clsDsCustomer
						da.Fill(GetDataSetLikeSort, "Customer")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns the rows whose ID equals intID. An ID with no match gives an empty Customer table,
	''' not Nothing and not an error.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsCustomer

		Try
			Dim strSql As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] WHERE [ID] = @ID"

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15
					' AddWithValue infers the parameter type from the Integer argument, so @ID is
					' sent as an int value and is never part of the SQL text.
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetDataSet = New clsDsCustomer
						da.Fill(GetDataSet, "Customer")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Applies the same ID filter with a caller-supplied sort. The sort text is checked first,
	''' before the SQL string is built.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsCustomer

		Try
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			Dim strSql As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetDataSetSort = New clsDsCustomer
						da.Fill(GetDataSetSort, "Customer")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Runs the same ID query as GetDataSet(intID) and returns the same kind of result. It differs
	''' only in the method name reported in its error message.
	''' </summary>
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsCustomer

		Try
			Dim strSql As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] WHERE [ID] = @ID"

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlClient.SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetRecord = New clsDsCustomer
						da.Fill(GetRecord, "Customer")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The message names GetRecord, so a caller's logs can tell this path apart from the
			' other reads in this file.
			Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

End Class
