' Reads rows of the TenderEntry table over SQL Server ADO.NET. Each method issues one SELECT of
' the same fixed column list with a 15-second command timeout, and fills a typed dataset, a typed
' table or a single typed row. Filters come from an ID, from caller-supplied SqlParameters whose
' names double as column names, or from nothing at all; two methods append a caller's ORDER BY
' after checking it against a pattern. The methods share no state and need no call order. Methods
' taking a transaction enlist the command in it, while the others run on the bare connection.
' Every failure except a thread abort is rewrapped as an ApplicationException that keeps the
' original as its inner exception.
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbTenderEntry

#Region "ADO.NET"

#Region "Methods"

	''' <summary>
	''' Returns a new typed dataset holding every row whose ID equals intID; an unmatched ID gives
	''' an empty TenderEntry table rather than Nothing. The command carries no transaction, so
	''' SqlClient rejects it if the connection has an uncommitted local transaction pending.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsTenderEntry

		Try

			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID"

			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				' Fifteen seconds instead of the 30-second SqlCommand default; a slower query
				' raises a timeout SqlException, which the general catch wraps.
				scCmd.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Integer, and the value travels as a
				' parameter rather than as SQL text.
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)

					Dim dsDataSet As New clsDsTenderEntry

					' Fill opens a closed connection and closes it again afterwards, but leaves an
					' open one open. Rows land in the dataset's table named TenderEntry, which
					' Fill creates if no table has that name.
					sdaAdapter.Fill(dsDataSet, "TenderEntry")

					' Returning inside the Using blocks still disposes the command and adapter;
					' the dataset is not disposed and belongs to the caller.
					Return dsDataSet

				End Using
			End Using

		Catch excError As ThreadAbortException
			' This catch must stay ahead of the general one, so a thread abort is rethrown with
			' its own type and stack instead of being wrapped.
			Throw

		Catch excError As Exception

			' The original exception is kept as InnerException, so SqlException details stay
			' reachable.
			Throw (New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError))

		End Try

	End Function

	''' <summary>
	''' Same query and result as GetDataSet, with rows ordered by strOrderBy. A sort string that
	''' fails the pattern check throws before any database work, and that throw is itself caught and
	''' rewrapped by the general handler.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsTenderEntry

		Try

			' Admits only a comma-separated list of word-character-and-dot names, each optionally
			' in square brackets and optionally followed by ASC or DESC in any case. For example,
			' "[Amount] DESC, StoreID asc" passes, "Amount; DELETE" fails on the semicolon, and
			' "Amount DESC2" fails because only whitespace, a comma or the end may follow DESC.
			If Not Regex.IsMatch(strOrderBy, "^\s*\[?[\w.]+\]?(\s+(ASC|DESC))?(\s*,\s*\[?[\w.]+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
				Throw (New ApplicationException("Invalid sort expression: " & strOrderBy))
			End If

			' Column names cannot be SQL parameters, so the checked sort text is concatenated into
			' the statement while the ID stays a parameter.
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)

					Dim dsDataSet As New clsDsTenderEntry

					sdaAdapter.Fill(dsDataSet, "TenderEntry")

					Return dsDataSet

				End Using
			End Using


		Catch excError As ThreadAbortException
			Throw

		Catch excError As Exception

			' The prefix reads GetDataSet, so errors from this method carry the same label as
			' those from GetDataSet.
			Throw (New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError))

		End Try

	End Function

	''' <summary>
	''' Runs the same ID lookup and returns the same kind of dataset as GetDataSet; only the error
	''' prefix differs.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsTenderEntry

		Try

			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID"

			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)

					Dim dsDataSet As New clsDsTenderEntry

					sdaAdapter.Fill(dsDataSet, "TenderEntry")

					Return dsDataSet

				End Using
			End Using

		Catch excError As ThreadAbortException
			Throw

		Catch excError As Exception

			Throw (New ApplicationException("clsDbTenderEntry.GetRecord: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError))

		End Try

	End Function

	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTenderEntry

		Try

			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

			For Each spParam In aspParams
				' The same name serves as the placeholder in the SQL text and as the key SqlClient
				' binds the value to, so it must carry the '@'.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName))
				End If
				' Trim strips '@' from both ends, so "@StoreID" becomes StoreID. A name matching
				' no TenderEntry column makes the server reject the statement, and that error is
				' wrapped below.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				' The caller's own SqlParameter objects are attached to this command. ADO.NET
				' refuses a parameter already held by another command's collection, so passing the
				' same objects to a later call can fail.
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)

					Dim dsDataSet As New clsDsTenderEntry

					sdaAdapter.Fill(dsDataSet, "TenderEntry")

					Return dsDataSet

				End Using
			End Using

		Catch excError As ThreadAbortException
			Throw

		Catch excError As Exception

			Throw (New ApplicationException("clsDbTenderEntry.GetRecord: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError))

		End Try

	End Function

	Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTenderEntry

		Try

			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName))
				End If
				' The choice rests on the runtime type of Value. Integer, Date or DBNull values
				' fall to "=", and under SQL Server's default ANSI_NULLS a NULL compared with "="
				' matches no row.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)

					Dim dsDataSet As New clsDsTenderEntry

					sdaAdapter.Fill(dsDataSet, "TenderEntry")

					Return dsDataSet

				End Using
			End Using

		Catch excError As ThreadAbortException
			Throw

		Catch excError As Exception

			Throw (New ApplicationException("clsDbTenderEntry.GetRecord: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError))

		End Try

	End Function

	''' <summary>
	''' Retrieve data from TenderEntry, supplying the first matching record
	''' </summary>
	''' <param name="scConnection">SqlClient.SqlConnection: Database connection</param>
	''' <param name="stTransaction">SqlClient.SqlTransaction: Database transaction</param>
	''' <returns>clsDbTenderEntry.clsDrTenderEntry: Data row object; otherwise Nothing</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDbTenderEntry.clsDrTenderEntry

		' Stays Nothing unless a row is found, so an empty result returns Nothing rather than
		' raising an exception.
		Dim drData As clsDbTenderEntry.clsDrTenderEntry = Nothing

		Try

			' With no WHERE and no ORDER BY, the whole table is read just to keep one row, and SQL
			' Server decides which row comes first.
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

			' Enlists the command in stTransaction, which must have been begun on scConnection;
			' Nothing is accepted only when no local transaction is pending.
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)
					' The table is disposed when this block ends, yet the row taken from it is
					' still returned and its Table property still points to that disposed table.
					Using dtDataTable As New clsDtTenderEntry
						sdaAdapter.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then
							' DirectCast relies on clsDtTenderEntry producing clsDrTenderEntry
							' rows; any other row type raises InvalidCastException, which the
							' catch wraps.
							drData = DirectCast(dtDataTable.Rows(0), clsDbTenderEntry.clsDrTenderEntry)
						End If
					End Using
				End Using
			End Using

		Catch excError As ThreadAbortException
			Throw

		Catch excError As Exception

			Throw (New ApplicationException("clsDbTenderEntry.GetDataRow: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError))

		End Try

		Return drData

	End Function

	''' <summary>
	''' Retrieve data from TenderEntry, supplying the first matching record
	''' </summary>
	''' <param name="scConnection">SqlClient.SqlConnection: Database connection</param>
	''' <param name="stTransaction">SqlClient.SqlTransaction: Database transaction</param>
	''' <param name="aspParams">SqlClient.SqlParameter(): Fields used to find records</param>
	''' <returns>clsDbTenderEntry.clsDrTenderEntry: Data row object; otherwise Nothing</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbTenderEntry.clsDrTenderEntry

		Dim drData As clsDbTenderEntry.clsDrTenderEntry = Nothing

		Try

			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

			' Same name-to-column rule as GetRecord: each name becomes an equality test and the
			' tests are joined with AND. With no parameters, every row is read and the first is
			' returned.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName))
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)
					Using dtDataTable As New clsDtTenderEntry
						sdaAdapter.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then
							' Only the first row is kept even when several match, and without
							' ORDER BY their order is undefined.
							drData = DirectCast(dtDataTable.Rows(0), clsDbTenderEntry.clsDrTenderEntry)
						End If
					End Using
				End Using
			End Using

		Catch excError As ThreadAbortException
			Throw

		Catch excError As Exception

			Throw (New ApplicationException("clsDbTenderEntry.GetDataRow: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError))

		End Try

		Return drData

	End Function

	''' <summary>
	''' Retrieve data from TenderEntry, supplying the first matching record
	''' </summary>
	''' <param name="scConnection">SqlClient.SqlConnection: Database connection</param>
	''' <param name="stTransaction">SqlClient.SqlTransaction: Database transaction</param>
	''' <param name="aspParams">SqlClient.SqlParameter(): Fields used to find records</param>
	''' <returns>clsDbTenderEntry.clsDrTenderEntry: Data row object; otherwise Nothing</returns>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbTenderEntry.clsDrTenderEntry

		Dim drData As clsDbTenderEntry.clsDrTenderEntry = Nothing

		Try

			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName))
				End If
				' String values switch to LIKE as in GetRecordLike, so "@Description" = "%Card"
				' keeps the first description ending in Card.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)

					Using dtDataTable As New clsDtTenderEntry
						sdaAdapter.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then
							drData = DirectCast(dtDataTable.Rows(0), clsDbTenderEntry.clsDrTenderEntry)
						End If
					End Using

				End Using
			End Using

		Catch excError As ThreadAbortException
			Throw

		Catch excError As Exception

			Throw (New ApplicationException("clsDbTenderEntry.GetDataRow: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError))

		End Try

		Return drData

	End Function

	''' <summary>
	''' Retrieve data from TenderEntry, supplying the first matching record
	''' </summary>
	''' <param name="scConnection">SqlClient.SqlConnection: Database connection</param>
	''' <param name="stTransaction">SqlClient.SqlTransaction: Database transaction</param>
	''' <param name="intID">Integer: ID</param>
	''' <returns>clsDbTenderEntry.clsDrTenderEntry: Data row object; otherwise Nothing</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDbTenderEntry.clsDrTenderEntry

		Dim drData As clsDbTenderEntry.clsDrTenderEntry = Nothing

		Try

			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID"

			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				' Because this ID lookup runs inside stTransaction, it sees rows that transaction
				' has written but not yet committed.
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)
					Using dtDataTable As New clsDtTenderEntry
						sdaAdapter.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then
							drData = DirectCast(dtDataTable.Rows(0), clsDbTenderEntry.clsDrTenderEntry)
						End If
					End Using
				End Using
			End Using

		Catch excError As ThreadAbortException
			Throw

		Catch excError As Exception

			Throw (New ApplicationException("clsDbTenderEntry.GetDataRow: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError))

		End Try

		Return drData

	End Function

	''' <summary>
	''' Retrieve data from TenderEntry
	''' </summary>
	''' <param name="scConnection">SqlClient.SqlConnection: Database connection</param>
	''' <param name="stTransaction">SqlClient.SqlTransaction: Database transaction</param>
	''' <returns>clsDbTenderEntry.clsDtTenderEntry: Data table object</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDbTenderEntry.clsDtTenderEntry

		Try

			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"

			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)
					' Returned undisposed and owned by the caller; an empty table means no rows
					' exist, not an error.
					Dim dtDataTable As New clsDbTenderEntry.clsDtTenderEntry
					sdaAdapter.Fill(dtDataTable)
					Return dtDataTable
				End Using
			End Using

		Catch excError As ThreadAbortException
			Throw

		Catch excError As Exception

			Throw (New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError))

		End Try

	End Function

	''' <summary>
	''' Retrieve data from TenderEntry
	''' </summary>
	''' <param name="strOrderBy">String: Column and direction to sort</param>
	''' <param name="scConnection">SqlClient.SqlConnection: Database connection</param>
	''' <param name="stTransaction">SqlClient.SqlTransaction: Database transaction</param>
	''' <returns>clsDbTenderEntry.clsDtTenderEntry: Data table object</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDbTenderEntry.clsDtTenderEntry

		Try

			' Same sort check as GetDataSetSort; a rejected string is rewrapped with the
			' GetDataTable prefix.
			If Not Regex.IsMatch(strOrderBy, "^\s*\[?[\w.]+\]?(\s+(ASC|DESC))?(\s*,\s*\[?[\w.]+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
				Throw (New ApplicationException("Invalid sort expression: " & strOrderBy))
			End If

			' There is no WHERE, so every row comes back in the requested order.
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] ORDER BY " & strOrderBy

			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)
					Dim dtDataTable As New clsDbTenderEntry.clsDtTenderEntry
					sdaAdapter.Fill(dtDataTable)
					Return dtDataTable
				End Using
			End Using

		Catch excError As ThreadAbortException
			Throw

		Catch excError As Exception

			Throw (New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & excError.Message, excError))

		End Try

	End Function

#End Region

#End Region

End Class
