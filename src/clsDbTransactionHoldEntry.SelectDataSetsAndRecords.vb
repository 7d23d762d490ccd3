' Reads rows of the TransactionHoldEntry table into a new clsDsTransactionHoldEntry, filling its
' table named "TransactionHoldEntry" with the same fixed column list in every method. Each call
' opens its own connection from Settings.RmsConnectionString, runs one SELECT with a 15-second
' timeout, and disposes the connection, so calls share no state and need no order. Filters arrive
' either as an Integer bound to @ID or as SqlParameters whose names, without the '@', double as
' column names and are joined with AND. The Like variants compare String values with LIKE. Sort
' text is checked against one column-list pattern before it is appended after ORDER BY, and any
' failure except a thread abort reaches the caller wrapped in an ApplicationException.
Partial Friend NotInheritable Class clsDbTransactionHoldEntry

#Region " Public Methods "

#Region " Get Data "

	''' <summary>
	''' Returns every row ordered by strOrderBy. The sort text is spliced into the SQL, so it may
	''' hold only a comma-separated list of column names, each optionally bracketed or dotted and
	''' followed by ASC or DESC. "[StoreID], ID DESC" passes and "ID; DROP" does not.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTransactionHoldEntry
		' The sort text is checked before any SQL is built, so a rejected expression never opens a
		' connection.
		Try
			' Nothing becomes "", which fails the match, so a missing sort expression
			' throws. That throw is inside Try, so the caller gets it wrapped by the catch below,
			' with the original as InnerException.
			If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "^\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then _
			 Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' With no WHERE clause every row of the table is returned. The pattern checks only the
			' shape of the sort text, not that the columns exist, so a well-formed but unknown
			' name passes the check and fails at the server, reaching the caller through the catch
			' below.
			Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] ORDER BY " & strOrderBy
			' The Using block disposes the connection even when Fill throws; the explicit Close
			' below runs only on the success path.
			Using cnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnn.Open()
				Using cmd As New SqlClient.SqlCommand(strSQL, cnn)
					' CommandTimeout is in seconds; a query still running after 15 raises a
					' SqlException, which the catch wraps like any other failure.
					cmd.CommandTimeout = 15
					Using da As New SqlClient.SqlDataAdapter(cmd)
						' The result is assigned to the function name only here, so a failure
						' before this point leaves nothing to return and the method throws
						' instead. Fill adds rows to the dataset table named
						' "TransactionHoldEntry", and a query matching no rows gives an empty
						' table rather than Nothing.
						GetDataSetSort = New clsDsTransactionHoldEntry
						da.Fill(GetDataSetSort, "TransactionHoldEntry")
					End Using
				End Using
				cnn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown as is, ahead of the general catch, so it is never wrapped
			' into an ApplicationException.
			Throw
		Catch ex As Exception
			' Every other exception is wrapped again here with the table name and original message
			' prepended, including the sort-check ApplicationException thrown inside the Try.
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try
	End Function 'GetDataSetSort

	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHoldEntry
		Try
			Dim lstParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				' The name must start with '@' because it serves both as the SQL placeholder and,
				' stripped, as the column name; a bare "StoreID" is rejected before any connection
				' opens.
				If (Not spParam.ParameterName.StartsWith("@")) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim removes '@' from both ends of the name, so "@StoreID" gives the column
				' [StoreID] while the placeholder keeps "@StoreID".
				lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Join puts " AND " only between terms, so a single parameter yields one condition
			' with no dangling operator.
			If (lstParams.Count > 0) Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
			Using cnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnn.Open()
				' strSQL and strSql name the same local, since Visual Basic identifiers ignore
				' case, so the command receives the WHERE text built above.
				Using cmd As New SqlClient.SqlCommand(strSQL, cnn)
					cmd.CommandTimeout = 15
					' The caller's own parameter objects are attached to the command and supply
					' the values; their names match the placeholders because both come from
					' ParameterName.
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetDataSet = New clsDsTransactionHoldEntry
						da.Fill(GetDataSet, "TransactionHoldEntry")
					End Using
				End Using
				cnn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try
	End Function 'GetDataSet()

	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHoldEntry
		Try
			Dim lstParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (lstParams.Count > 0) Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
			' The pattern accepts one or more comma-separated terms, each a bare word or a
			' bracketed run of word characters and spaces, optionally dotted into parts such as
			' "h.[Item ID]" and optionally ending in ASC or DESC in any letter case; anything
			' else, including an empty string, fails.
			If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "^\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then _
			 Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' Parameter names are checked before the sort here, so a name lacking '@' is reported
			' ahead of a bad sort expression.
			strSql &= " ORDER BY " & strOrderBy
			Using cnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnn.Open()
				Using cmd As New SqlClient.SqlCommand(strSQL, cnn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetDataSetSort = New clsDsTransactionHoldEntry
						da.Fill(GetDataSetSort, "TransactionHoldEntry")
					End Using
				End Using
				cnn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try
	End Function 'GetDataSetSort()

	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHoldEntry
		Try
			Dim lstParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice rests on the runtime type of Value, not on the parameter's SqlDbType,
				' so a String value always gets LIKE, while DBNull.Value or Nothing is not a
				' String and gets "=".
				If TypeOf spParam.Value Is String Then
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Numbers, dates and other non-string values keep exact equality, so @StoreID
					' set to 3 stays "[StoreID] = @StoreID".
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (lstParams.Count > 0) Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
			Using cnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnn.Open()
				Using cmd As New SqlClient.SqlCommand(strSQL, cnn)
					cmd.CommandTimeout = 15
					' The placeholders written above are filled from these same objects, so LIKE
					' terms receive the caller's String values with their wildcards untouched.
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetDataSetLike = New clsDsTransactionHoldEntry
						da.Fill(GetDataSetLike, "TransactionHoldEntry")
					End Using
				End Using
				cnn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try
	End Function 'GetDataSetLike()

	''' <summary>
	''' Adds to GetDataSetLike the same checked ORDER BY used by the sorted overloads, appended
	''' after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHoldEntry
		Try
			Dim lstParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (lstParams.Count > 0) Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
			' A null sort expression becomes "" and fails here, so this overload always needs a
			' sort; the wrapped exception names GetDataSet, not this method.
			If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "^\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then _
			 Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			strSql &= " ORDER BY " & strOrderBy
			Using cnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnn.Open()
				Using cmd As New SqlClient.SqlCommand(strSQL, cnn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetDataSetLikeSort = New clsDsTransactionHoldEntry
						da.Fill(GetDataSetLikeSort, "TransactionHoldEntry")
					End Using
				End Using
				cnn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try
	End Function 'GetDataSetLikeSort()

	''' <summary>
	''' Fetches rows whose ID equals intID through the same query as GetRecord(intID); the ID always
	''' travels as a parameter, never as SQL text.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsTransactionHoldEntry
		Try
			Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] WHERE [ID] = @ID"
			Using cnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnn.Open()
				Using cmd As New SqlClient.SqlCommand(strSQL, cnn)
					cmd.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument, so @ID is bound
					' as an int.
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetDataSet = New clsDsTransactionHoldEntry
						da.Fill(GetDataSet, "TransactionHoldEntry")
					End Using
				End Using
				cnn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try
	End Function 'GetDataSet()
	
	''' <summary>
	''' Filters on one ID and still applies a checked sort, which changes the result order only when
	''' several rows share that ID.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsTransactionHoldEntry
		Try
			If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "^\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then _
			 Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' The WHERE on @ID comes before the spliced ORDER BY, and the sort text is the only
			' caller input concatenated into this SQL.
			Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Using cnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnn.Open()
				Using cmd As New SqlClient.SqlCommand(strSQL, cnn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetDataSetSort = New clsDsTransactionHoldEntry
						da.Fill(GetDataSetSort, "TransactionHoldEntry")
					End Using
				End Using
				cnn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try
	End Function 'GetDataSetSort()

	''' <summary>
	''' Returns the same dataset shape as GetDataSet(intID); the record is read from the
	''' "TransactionHoldEntry" table of the result, which is empty when no row has that ID.
	''' </summary>
	Friend Shared Overloads Function GetRecord(ByVal intID As Integer) As clsDsTransactionHoldEntry
		Try
			Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] WHERE [ID] = @ID"
			Using cnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnn.Open()
				Using cmd As New SqlClient.SqlCommand(strSQL, cnn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetRecord = New clsDsTransactionHoldEntry
						da.Fill(GetRecord, "TransactionHoldEntry")
					End Using
				End Using
				cnn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetRecord: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try
	End Function 'GetRecord

	''' <summary>
	''' Builds the same equality filter as the parameter form of GetDataSet, joined with AND, and
	''' returns the whole table when no parameters are given.
	''' </summary>
	Friend Shared Overloads Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTransactionHoldEntry
		Try
			Dim lstParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (lstParams.Count > 0) Then strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
			Using cnn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnn.Open()
				Using cmd As New SqlClient.SqlCommand(strSQL, cnn)
					cmd.CommandTimeout = 15
					' The parameters supply values for the placeholders built from their own
					' names, so renaming one after the loop would break the match between text and
					' values.
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cmd)
						GetRecord = New clsDsTransactionHoldEntry
						da.Fill(GetRecord, "TransactionHoldEntry")
					End Using
				End Using
				cnn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetRecord: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try
	End Function 'GetRecord()

#End Region 'Get Data

#End Region 'Public Methods

End Class 'clsDbTransactionHoldEntry
