' Reads rows of the TenderEntry table into a typed table (clsDtTenderEntry) or a typed dataset
' (clsDsTenderEntry), using the same fixed list of columns in every query. Each method builds its
' SELECT text, optionally adds a WHERE clause built from the names of the SqlParameter objects it
' is given, and optionally adds an ORDER BY that IsValidOrderByClause must first accept. It then
' opens a new connection from Settings.RmsConnectionString, runs the command with a 15-second
' timeout and fills the result through a SqlDataAdapter. No state is kept between calls; every
' method opens and disposes its own connection, command and adapter. Any failure except
' ThreadAbortException comes back as an ApplicationException that keeps the original error as its
' inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTenderEntry
	
	'''<summary>
	'''Checks that a sort expression only holds column names with an optional ASC or DESC
	'''</summary>
	Private Shared Function IsValidOrderByClause(ByVal strOrderBy As String) As Boolean
		' A null sort expression is rejected here rather than passed to Regex.IsMatch, so callers
		' get the usual "Invalid sort expression" ArgumentException. An empty or blank string also
		' fails, because the pattern needs at least one word character.
		If strOrderBy Is Nothing Then Return False
		' The pattern accepts a comma-separated list of names made of word characters, each
		' optionally in brackets and optionally followed by ASC or DESC in any case. For example,
		' "StoreID, [Amount] desc" matches, while "t.ID" fails because of the dot and "ID; x"
		' fails because of the semicolon. Since nothing else may appear, the accepted text can be
		' concatenated straight into ORDER BY.
		Return Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase)
	End Function
	
	'''<summary>
	'''Retrieves a TenderEntry table
	'''</summary>
	'''<param name="strOrderBy">
	'''Ex: "FirstName, LastName DESC"
	'''</param>
	'''<param name="aspParams">
	'''Parameters for the SQL WHERE clause
	'''</param>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderEntry
		Try
			' Collects one condition per parameter; the conditions are joined with AND below.
			Dim aList As New List(Of String)
		
			' Every method repeats this column list, so a column change has to be made in every
			' copy.
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
			For Each aParam As SqlParameter In aspParams
				' The column name comes from the parameter name with "@" trimmed from both ends.
				' For example, "@Description" holding the String "Visa%" becomes "[Description]
				' LIKE @Description", and "@StoreID" holding 3 becomes "[StoreID] = @StoreID". A
				' name without a leading "@" is refused, because it could not also serve as the
				' placeholder.
				If Not aParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aParam.ParameterName)
				ElseIf TypeOf aParam.Value Is String Then
					aList.Add("[" & aParam.ParameterName.Trim("@"c) & "] LIKE " & aParam.ParameterName)
				Else
					aList.Add("[" & aParam.ParameterName.Trim("@"c) & "] = " & aParam.ParameterName)
				End If
			Next
			' With no parameters there is no WHERE clause and the whole table is read.
			If aList.Count > 0 Then
				strSql &= " WHERE " & Join(aList.ToArray, " AND ")
			End If
			' The sort text is checked only after the WHERE text has been built. The sort is
			' required: a null or empty value throws instead of leaving the rows unsorted.
			If Not IsValidOrderByClause(strOrderBy) Then
				Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			End If
			strSql &= " ORDER BY " & strOrderBy
			' The connection is opened for this call alone and disposed at the end of the Using
			' block, even when Fill throws.
			Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
				SqlConnection.Open()
				Using SqlCommand As New SqlCommand(strSql, SqlConnection)
					' Queries that run longer than 15 seconds fail and are reported through the
					' ApplicationException below.
					SqlCommand.CommandTimeout = 15
					' The caller's own SqlParameter objects are attached, so their names must
					' match the placeholders written into the WHERE text above.
					SqlCommand.Parameters.AddRange(aspParams)
					Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
						Dim dt As New clsDtTenderEntry
						' Fill adds one row to the typed table for each returned row. If nothing
						' matches, the table comes back empty rather than Nothing.
						SqlDataAdapter.Fill(dt)
						' Assigning to the function name sets the return value; the table stays
						' valid after the adapter and connection are disposed.
						GetDataTableLikeSort = dt
					End Using
				End Using
				' The explicit Close comes before the Using block disposes the connection, and has
				' no extra effect on the result.
				SqlConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Everything else, including the ArgumentException for a rejected sort or the
			' ApplicationException for a bad parameter name, is wrapped here. Callers therefore
			' see only ApplicationException and must read InnerException to tell the cases apart.
			Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function
	
	'''<summary>
	'''Retrieves a TenderEntry table
	'''</summary>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtTenderEntry
		Try
			' The lookup matches ID exactly through the @ID parameter. The table holds whatever
			' rows share that ID, which may be none.
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID"
			Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
				SqlConnection.Open()
				Using SqlCommand As New SqlCommand(strSql, SqlConnection)
					SqlCommand.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument.
					SqlCommand.Parameters.AddWithValue("@ID", intID)
					Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
						Dim dt As New clsDtTenderEntry
						SqlDataAdapter.Fill(dt)
						GetDataTable = dt
					End Using
				End Using
				SqlConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function
	
	'''<summary>
	'''Retrieves a TenderEntry table
	'''</summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtTenderEntry
		Try
			' Here the sort is checked before any SQL is built, but a rejection is still wrapped
			' as an ApplicationException by the Catch below.
			If Not IsValidOrderByClause(strOrderBy) Then
				Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			End If
			' The validated sort text is concatenated after the fixed WHERE [ID] = @ID filter.
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
				SqlConnection.Open()
				Using SqlCommand As New SqlCommand(strSql, SqlConnection)
					SqlCommand.CommandTimeout = 15
					SqlCommand.Parameters.AddWithValue("@ID", intID)
					Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
						Dim dt As New clsDtTenderEntry
						SqlDataAdapter.Fill(dt)
						GetDataTableSort = dt
					End Using
				End Using
				SqlConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function
	
	''' <summary>
	''' Reads the whole table with no filter or sort into a new typed dataset.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsTenderEntry
		Try
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
			Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
				SqlConnection.Open()
				Using SqlCommand As New SqlCommand(strSql, SqlConnection)
					SqlCommand.CommandTimeout = 15
					Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
						Dim ds As New clsDsTenderEntry
						' The name "TenderEntry" chooses which table in the dataset receives the
						' rows; Fill adds a table of that name if the dataset lacks one.
						SqlDataAdapter.Fill(ds, "TenderEntry")
						GetDataSet = ds
					End Using
				End Using
				SqlConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Failures are wrapped the same way as in the table methods, with the original
			' exception kept as InnerException.
			Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function
	
	''' <summary>
	''' Reads the whole table into a dataset, ordered by a sort expression that must pass
	''' IsValidOrderByClause.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTenderEntry
		Try
			' A null, empty or non-matching sort is rejected before any connection is opened.
			If Not IsValidOrderByClause(strOrderBy) Then
				Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			End If
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] ORDER BY " & strOrderBy
			Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
				SqlConnection.Open()
				Using SqlCommand As New SqlCommand(strSql, SqlConnection)
					SqlCommand.CommandTimeout = 15
					Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
						Dim ds As New clsDsTenderEntry
						SqlDataAdapter.Fill(ds, "TenderEntry")
						GetDataSetSort = ds
					End Using
				End Using
				SqlConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function
	
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderEntry
		Try
			Dim aList As New List(Of String)
		
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
			For Each aParam As SqlParameter In aspParams
				' The same "@" rule as the other filter methods applies, because the trimmed name
				' becomes the bracketed column.
				If Not aParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aParam.ParameterName)
				Else
					aList.Add("[" & aParam.ParameterName.Trim("@"c) & "] = " & aParam.ParameterName)
				End If
			Next
			' Calling this method with no parameters gives the same query as the parameterless
			' GetDataSet.
			If aList.Count > 0 Then
				strSql &= " WHERE " & Join(aList.ToArray, " AND ")
			End If
			Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
				SqlConnection.Open()
				Using SqlCommand As New SqlCommand(strSql, SqlConnection)
					SqlCommand.CommandTimeout = 15
					' The placeholders in the WHERE text are bound to the caller's values here;
					' the values are never spliced into the SQL.
					SqlCommand.Parameters.AddRange(aspParams)
					Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
						Dim ds As New clsDsTenderEntry
						SqlDataAdapter.Fill(ds, "TenderEntry")
						GetDataSet = ds
					End Using
				End Using
				SqlConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function
	
	''' <summary>
	''' Combines exact-match filtering with a required sort, so a valid sort must be given even when
	''' there are no parameters.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderEntry
		Try
			Dim aList As New List(Of String)
		
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
			For Each aParam As SqlParameter In aspParams
				If Not aParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aParam.ParameterName)
				Else
					aList.Add("[" & aParam.ParameterName.Trim("@"c) & "] = " & aParam.ParameterName)
				End If
			Next
			If aList.Count > 0 Then
				strSql &= " WHERE " & Join(aList.ToArray, " AND ")
			End If
			' The check runs after the WHERE list is built, so a bad parameter name is reported
			' before a bad sort.
			If Not IsValidOrderByClause(strOrderBy) Then
				Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			End If
			' ORDER BY follows WHERE, as SQL requires.
			strSql &= " ORDER BY " & strOrderBy
			Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
				SqlConnection.Open()
				Using SqlCommand As New SqlCommand(strSql, SqlConnection)
					SqlCommand.CommandTimeout = 15
					SqlCommand.Parameters.AddRange(aspParams)
					Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
						Dim ds As New clsDsTenderEntry
						SqlDataAdapter.Fill(ds, "TenderEntry")
						GetDataSetSort = ds
					End Using
				End Using
				SqlConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function
	
	''' <summary>
	''' Like GetDataSet with parameters, except that String values use LIKE. Without an ORDER BY the
	''' database does not guarantee any row order.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderEntry
		Try
			Dim aList As New List(Of String)
		
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
			For Each aParam As SqlParameter In aspParams
				If Not aParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aParam.ParameterName)
				ElseIf TypeOf aParam.Value Is String Then
					aList.Add("[" & aParam.ParameterName.Trim("@"c) & "] LIKE " & aParam.ParameterName)
				Else
					aList.Add("[" & aParam.ParameterName.Trim("@"c) & "] = " & aParam.ParameterName)
				End If
			Next
			If aList.Count > 0 Then
				strSql &= " WHERE " & Join(aList.ToArray, " AND ")
			End If
			Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
				SqlConnection.Open()
				Using SqlCommand As New SqlCommand(strSql, SqlConnection)
					SqlCommand.CommandTimeout = 15
					' Parameters are bound after the WHERE text is complete, so the names listed
					' there and the bound names come from the same objects.
					SqlCommand.Parameters.AddRange(aspParams)
					Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
						Dim ds As New clsDsTenderEntry
						SqlDataAdapter.Fill(ds, "TenderEntry")
						GetDataSetLike = ds
					End Using
				End Using
				SqlConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function
	
	''' <summary>
	''' Joins the LIKE filtering of GetDataSetLike with a required, validated sort, giving the
	''' dataset counterpart of GetDataTableLikeSort.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderEntry
		Try
			Dim aList As New List(Of String)
		
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
			For Each aParam As SqlParameter In aspParams
				If Not aParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aParam.ParameterName)
				ElseIf TypeOf aParam.Value Is String Then
					aList.Add("[" & aParam.ParameterName.Trim("@"c) & "] LIKE " & aParam.ParameterName)
				Else
					aList.Add("[" & aParam.ParameterName.Trim("@"c) & "] = " & aParam.ParameterName)
				End If
			Next
			If aList.Count > 0 Then
				strSql &= " WHERE " & Join(aList.ToArray, " AND ")
			End If
			' An invalid sort is caught only after the filter has been assembled.
			If Not IsValidOrderByClause(strOrderBy) Then
				Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			End If
			strSql &= " ORDER BY " & strOrderBy
			Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
				SqlConnection.Open()
				Using SqlCommand As New SqlCommand(strSql, SqlConnection)
					SqlCommand.CommandTimeout = 15
					SqlCommand.Parameters.AddRange(aspParams)
					Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
						Dim ds As New clsDsTenderEntry
						SqlDataAdapter.Fill(ds, "TenderEntry")
						GetDataSetLikeSort = ds
					End Using
				End Using
				SqlConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function
	
	''' <summary>
	''' Looks up rows by ID and returns them in a dataset table named "TenderEntry" instead of a
	''' standalone typed table.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsTenderEntry
		Try
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID"
			Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
				SqlConnection.Open()
				Using SqlCommand As New SqlCommand(strSql, SqlConnection)
					SqlCommand.CommandTimeout = 15
					' The ID is always sent as a parameter, never concatenated into the SQL text.
					SqlCommand.Parameters.AddWithValue("@ID", intID)
					Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
						Dim ds As New clsDsTenderEntry
						SqlDataAdapter.Fill(ds, "TenderEntry")
						GetDataSet = ds
					End Using
				End Using
				SqlConnection.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function
	
End Class
