' Reads rows of the TransactionHoldEntry table into typed data tables or data sets, always through
' a SqlConnection the caller supplies. Each function starts from the same fixed column list. It
' may add a WHERE clause built from an ID or from SqlParameter names, and may append an ORDER BY
' that is checked first. It then runs the query through a SqlDataAdapter with a 15-second command
' timeout. The Like functions compare string-valued parameters with LIKE and all other values with
' =, while the other parameter functions use = throughout. Any failure other than a thread abort
' reaches the caller as an ApplicationException that wraps the original error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbTransactionHoldEntry
#Region "Functions"
	' Function to retrieve data via a data table ===============================================
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHoldEntry
		Dim strSql As String
		Dim scCommand As SqlCommand		' SQL command
		Dim daAdapter As SqlDataAdapter	' Data adapter

		' The name check below throws inside this Try, so a missing '@' reaches the caller wrapped
		' by the Catch at the bottom, with the specific message kept as InnerException.
		Try
			' Generate SQL
			Dim lstCriteria As New List(Of String)
			strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

			For Each spParam As SqlParameter In aspParams
				' The '@' is required because the same name serves twice: once to derive the
				' column and once as the placeholder in the SQL text.
				If Not spParam.ParameterName.StartsWith("@") Then	  ' Ensure correct names
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' For strings, use LIKE
				If TypeOf spParam.Value Is String Then
					' Trim strips '@' from both ends, so @StoreID becomes [StoreID]; the name goes
					' into the SQL text as written, so it must match a real column or the server
					' rejects the query.
					lstCriteria.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					' Any value that is not a String, including Nothing or DBNull.Value, takes
					' this branch; under the default ANSI_NULLS setting, = compared with NULL
					' matches no row.
					lstCriteria.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstCriteria.Count > 0 Then   ' Add criteria if specified
				' Criteria are joined with AND, so a row must meet every parameter: @StoreID = 3
				' and @Comment = "%void%" give WHERE [StoreID] = @StoreID AND [Comment] LIKE
				' @Comment.
				strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
			End If

			scCommand = New SqlCommand(strSql, scConnection) ' Create command
			Try
				' A query that runs past 15 seconds raises a SqlException, which the outer Catch
				' wraps like any other error.
				scCommand.CommandTimeout = 15
				' The caller's SqlParameter objects are attached to this command, and
				' SqlParameterCollection refuses a parameter already held by another collection,
				' so the same objects cannot be passed to a second call unchanged.
				scCommand.Parameters.AddRange(aspParams)
				daAdapter = New SqlDataAdapter(scCommand)	   ' create adapter
				Try
					GetDataTableLike = New clsDtTransactionHoldEntry  ' Create new data table
					' Fill opens the connection if it is closed and closes it again afterwards,
					' but leaves an already open connection open, so the caller keeps control of
					' its state.
					daAdapter.Fill(GetDataTableLike)		  ' Attach data
				Finally
					' The adapter is disposed even when Fill throws; the connection is not, since
					' it belongs to the caller.
					If Not daAdapter Is Nothing Then daAdapter.Dispose()
				End Try
			Finally
				If Not scCommand Is Nothing Then scCommand.Dispose()
			End Try
		Catch ex As ThreadAbortException
			' A thread abort is rethrown as it is, not wrapped, so code further up still sees its
			' own type.
			Throw
		Catch ex As Exception
			' Every other error, the name and sort checks included, is wrapped with the table
			' name, and the original is kept as InnerException.
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
										   "Error retrieving data from table ""TransactionHoldEntry"": " & _
										   ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Filters the same way as GetDataTableLike, then appends ORDER BY strOrderBy. The sort text is
	''' concatenated into the SQL rather than sent as a parameter, which is why it is matched
	''' against the pattern below before it is used.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHoldEntry
		Dim strSql As String
		Dim scCommand As SqlCommand		' SQL command
		Dim daAdapter As SqlDataAdapter	' Data adapter

		Try
			' Generate SQL
			Dim lstCriteria As New List(Of String)
			strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then	  ' Ensure correct names
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' For strings, use LIKE
				If TypeOf spParam.Value Is String Then
					lstCriteria.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					lstCriteria.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstCriteria.Count > 0 Then   ' Add criteria if specified
				strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
			End If

			' Only allow column names, each optionally followed by ASC or DESC, in the sort
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
				' The pattern allows a comma-separated list of column names, each optionally
				' bracketed or dotted and followed by ASC or DESC. That is enough for "[StoreID],
				' [ID] DESC", while any other word, a semicolon, quote, hyphen or parenthesis
				' makes it fail.
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			' The sort is appended only after the WHERE clause is complete, since SQL requires
			' ORDER BY to come last.
			strSql &= " ORDER BY " & strOrderBy	 ' Add sort

			scCommand = New SqlCommand(strSql, scConnection) ' Create command
			Try
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				daAdapter = New SqlDataAdapter(scCommand)	   ' create adapter
				Try
					GetDataTableLikeSort = New clsDtTransactionHoldEntry  ' Create new data table
					daAdapter.Fill(GetDataTableLikeSort)		  ' Attach data
				Finally
					If Not daAdapter Is Nothing Then daAdapter.Dispose()
				End Try
			Finally
				If Not scCommand Is Nothing Then scCommand.Dispose()
			End Try
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
										   "Error retrieving data from table ""TransactionHoldEntry"": " & _
										   ex.Message, ex)
		End Try
	End Function

	' Function to retrieve data via a data table ===============================================
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtTransactionHoldEntry
		Dim strSql As String
		Dim scCommand As SqlCommand		' SQL command
		Dim daAdapter As SqlDataAdapter	' Data adapter

		Try
			' Generate SQL
			strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] WHERE [ID] = @ID" ' Generate SQL

			scCommand = New SqlCommand(strSql, scConnection) ' Create command
			Try
				scCommand.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Integer argument, and the ID is sent
				' as a parameter, never placed in the SQL text.
				scCommand.Parameters.AddWithValue("@ID", intID)
				daAdapter = New SqlDataAdapter(scCommand)	   ' create adapter
				Try
					GetDataTable = New clsDtTransactionHoldEntry	  ' Create new data table
					daAdapter.Fill(GetDataTable)		  ' Attach data
				Finally
					If Not daAdapter Is Nothing Then daAdapter.Dispose()
				End Try
			Finally
				If Not scCommand Is Nothing Then scCommand.Dispose()
			End Try
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
										   "Error retrieving data from table ""TransactionHoldEntry"": " & _
										   ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Reads the same rows as GetDataTable and orders them by strOrderBy; because every row has the
	''' same ID, the sort only changes the order among those rows.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtTransactionHoldEntry
		Dim strSql As String
		Dim scCommand As SqlCommand		' SQL command
		Dim daAdapter As SqlDataAdapter	' Data adapter

		Try
			' Only allow column names, each optionally followed by ASC or DESC, in the sort
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
				' The pattern accepts only names, dots, commas, brackets, ASC and DESC, ignoring
				' case: [TransactionHoldEntry].[ID] desc passes, while "ID DESC; DELETE" fails at
				' the semicolon and lands here before any command is created.
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If

			' Generate SQL
			strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy ' Generate SQL

			scCommand = New SqlCommand(strSql, scConnection) ' Create command
			Try
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				daAdapter = New SqlDataAdapter(scCommand)	   ' create adapter
				Try
					GetDataTableSort = New clsDtTransactionHoldEntry  ' Create new data table
					daAdapter.Fill(GetDataTableSort)		  ' Attach data
				Finally
					If Not daAdapter Is Nothing Then daAdapter.Dispose()
				End Try
			Finally
				If Not scCommand Is Nothing Then scCommand.Dispose()
			End Try
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
										   "Error retrieving data from table ""TransactionHoldEntry"": " & _
										   ex.Message, ex)
		End Try
	End Function

	' Function to retrieve data via a data set =================================================
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsTransactionHoldEntry
		Dim strSql As String
		Dim scCommand As SqlCommand		' SQL command
		Dim daAdapter As SqlDataAdapter	' Data adapter

		Try
			' Generate SQL
			strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]" ' Generate SQL

			scCommand = New SqlCommand(strSql, scConnection) ' Create command
			Try
				scCommand.CommandTimeout = 15
				daAdapter = New SqlDataAdapter(scCommand)	   ' create adapter
				Try
					GetDataSet = New clsDsTransactionHoldEntry	 ' Create new data Set
					' Fill adds the rows to the data set's table named TransactionHoldEntry, and
					' creates a table of that name if the data set has none.
					daAdapter.Fill(GetDataSet, "TransactionHoldEntry")	' Attach data
				Finally
					If Not daAdapter Is Nothing Then daAdapter.Dispose()
				End Try
			Finally
				If Not scCommand Is Nothing Then scCommand.Dispose()
			End Try
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: " & _
										   "Error retrieving data from table ""TransactionHoldEntry"": " & _
										   ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Reads the whole table sorted by strOrderBy; the sort is the only variable part of the SQL,
	''' so it is checked before the statement is built.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsTransactionHoldEntry
		Dim strSql As String
		Dim scCommand As SqlCommand		' SQL command
		Dim daAdapter As SqlDataAdapter	' Data adapter

		Try
			' Only allow column names, each optionally followed by ASC or DESC, in the sort
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If

			' Generate SQL
			strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] ORDER BY " & strOrderBy ' Generate SQL

			scCommand = New SqlCommand(strSql, scConnection) ' Create command
			Try
				scCommand.CommandTimeout = 15
				daAdapter = New SqlDataAdapter(scCommand)	   ' create adapter
				Try
					GetDataSetSort = New clsDsTransactionHoldEntry	 ' Create new data Set
					daAdapter.Fill(GetDataSetSort, "TransactionHoldEntry")	' Attach data
				Finally
					If Not daAdapter Is Nothing Then daAdapter.Dispose()
				End Try
			Finally
				If Not scCommand Is Nothing Then scCommand.Dispose()
			End Try
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: " & _
										   "Error retrieving data from table ""TransactionHoldEntry"": " & _
										   ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' The data set version of the parameter filter, but every value is compared with =, strings
	''' included. Here "Gift%" matches only that literal text; GetDataSetLike is the function that
	''' treats it as a pattern.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry
		Dim strSql As String
		Dim scCommand As SqlCommand		' SQL command
		Dim daAdapter As SqlDataAdapter	' Data adapter

		Try
			' Generate SQL
			Dim lstCriteria As New List(Of String)
			strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then	  ' Ensure correct names
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' There is no LIKE branch here: @Description = "Gift" gives [Description] =
				' @Description, and a null value matches nothing.
				lstCriteria.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next

			If lstCriteria.Count > 0 Then   ' Add criteria if specified
				strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
			End If

			scCommand = New SqlCommand(strSql, scConnection) ' Create command
			Try
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				daAdapter = New SqlDataAdapter(scCommand)	   ' create adapter
				Try
					GetDataSet = New clsDsTransactionHoldEntry	 ' Create new data Set
					' Each call returns a new data set, so rows from earlier calls are never
					' merged into it.
					daAdapter.Fill(GetDataSet, "TransactionHoldEntry")	' Attach data
				Finally
					If Not daAdapter Is Nothing Then daAdapter.Dispose()
				End Try
			Finally
				If Not scCommand Is Nothing Then scCommand.Dispose()
			End Try
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: " & _
										   "Error retrieving data from table ""TransactionHoldEntry"": " & _
										   ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Builds the equality-only WHERE clause used by GetDataSet, then applies the same sort check
	''' and ORDER BY as the other Sort functions.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry
		Dim strSql As String
		Dim scCommand As SqlCommand		' SQL command
		Dim daAdapter As SqlDataAdapter	' Data adapter

		Try
			' Generate SQL
			Dim lstCriteria As New List(Of String)
			strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then	  ' Ensure correct names
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstCriteria.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next

			If lstCriteria.Count > 0 Then   ' Add criteria if specified
				strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
			End If

			' Only allow column names, each optionally followed by ASC or DESC, in the sort
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			' The sort follows the AND-joined criteria, so with @StoreID and "ID DESC" the
			' statement ends in WHERE [StoreID] = @StoreID ORDER BY ID DESC.
			strSql &= " ORDER BY " & strOrderBy	 ' Add sort

			scCommand = New SqlCommand(strSql, scConnection) ' Create command
			Try
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				daAdapter = New SqlDataAdapter(scCommand)	   ' create adapter
				Try
					GetDataSetSort = New clsDsTransactionHoldEntry	 ' Create new data Set
					daAdapter.Fill(GetDataSetSort, "TransactionHoldEntry")	' Attach data
				Finally
					If Not daAdapter Is Nothing Then daAdapter.Dispose()
				End Try
			Finally
				If Not scCommand Is Nothing Then scCommand.Dispose()
			End Try
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: " & _
										   "Error retrieving data from table ""TransactionHoldEntry"": " & _
										   ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' The data set version of GetDataTableLike: string values use LIKE, all other values use =,
	''' and the criteria are joined with AND.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry
		Dim strSql As String
		Dim scCommand As SqlCommand		' SQL command
		Dim daAdapter As SqlDataAdapter	' Data adapter

		Try
			' Generate SQL
			Dim lstCriteria As New List(Of String)
			strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then	  ' Ensure correct names
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' For strings, use LIKE
				If TypeOf spParam.Value Is String Then
					' A string value with no wildcard still takes this branch, and LIKE then
					' behaves like equality; "ABC" matches only ABC.
					lstCriteria.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					lstCriteria.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstCriteria.Count > 0 Then   ' Add criteria if specified
				strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
			End If

			scCommand = New SqlCommand(strSql, scConnection) ' Create command
			Try
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				daAdapter = New SqlDataAdapter(scCommand)	   ' create adapter
				Try
					GetDataSetLike = New clsDsTransactionHoldEntry	 ' Create new data Set
					daAdapter.Fill(GetDataSetLike, "TransactionHoldEntry")	' Attach data
				Finally
					If Not daAdapter Is Nothing Then daAdapter.Dispose()
				End Try
			Finally
				If Not scCommand Is Nothing Then scCommand.Dispose()
			End Try
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: " & _
										   "Error retrieving data from table ""TransactionHoldEntry"": " & _
										   ex.Message, ex)
		End Try
		End Function

	''' <summary>
	''' The data set version of GetDataTableLikeSort. The WHERE clause is built first, and the sort
	''' is checked before the command is created, so a rejected sort never reaches the server.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry
		Dim strSql As String
		Dim scCommand As SqlCommand		' SQL command
		Dim daAdapter As SqlDataAdapter	' Data adapter

		Try
			' Generate SQL
			Dim lstCriteria As New List(Of String)
			strSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then	  ' Ensure correct names
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' For strings, use LIKE
				If TypeOf spParam.Value Is String Then
					lstCriteria.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					lstCriteria.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstCriteria.Count > 0 Then   ' Add criteria if specified
				strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
			End If

			' Only allow column names, each optionally followed by ASC or DESC, in the sort
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			strSql &= " ORDER BY " & strOrderBy	 ' Add sort

			scCommand = New SqlCommand(strSql, scConnection) ' Create command
			Try
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				daAdapter = New SqlDataAdapter(scCommand)	   ' create adapter
				Try
					GetDataSetLikeSort = New clsDsTransactionHoldEntry	 ' Create new data Set
					' The result is assigned to the function name before Fill, but if Fill throws,
					' the Catch replaces the return with an exception and no partly filled data
					' set reaches the caller.
					daAdapter.Fill(GetDataSetLikeSort, "TransactionHoldEntry")	' Attach data
				Finally
					If Not daAdapter Is Nothing Then daAdapter.Dispose()
				End Try
			Finally
				' Disposing the command leaves scConnection as it was; opening, closing and
				' disposing the connection stay with the caller.
				If Not scCommand Is Nothing Then scCommand.Dispose()
			End Try
		Catch ex As ThreadAbortException
			' Rethrown for the same reason as in the other functions: wrapping a thread abort
			' would hide its type from the code that handles it.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: " & _
										   "Error retrieving data from table ""TransactionHoldEntry"": " & _
										   ex.Message, ex)
		End Try
	End Function
#End Region
End Class	'EOF clsDbTransactionHoldEntry
