' Runs read-only SELECT queries against the TenderEntry table and returns the rows as a typed
' DataSet (clsDsTenderEntry), a typed DataTable (clsDtTenderEntry) or a single typed row
' (clsDrTenderEntry), always selecting the same 27-column list. The DataSet-returning methods open
' and dispose their own connection built from Settings.RmsConnectionString, while the DataTable
' and DataRow methods run on a connection the caller supplies and leave it to the caller. Filters
' are either a fixed ID parameter or a WHERE clause derived from the names of caller-supplied
' SqlParameters, and sort variants append caller text after ORDER BY once it passes a character
' check. Any failure other than a thread abort is rethrown as an ApplicationException carrying the
' original exception as InnerException.
Partial Friend NotInheritable Class clsDbTenderEntry

#Region "Select Methods"
	'''<summary>Returns a strongly typed DataSet for table "TenderEntry". The data is sorted according to the parameters, the result set filtered by the "WHERE [ID] = @ID" clause.</summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDsTenderEntry
		Try
			If strOrderBy IsNot Nothing AndAlso (strOrderBy.Contains(";") OrElse strOrderBy.Contains("'") OrElse strOrderBy.Contains("--") OrElse strOrderBy.Contains("/*")) Then
				Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			End If
			' With strOrderBy = "[Amount] DESC", the statement ends "WHERE [ID] = @ID ORDER BY
			' [Amount] DESC"; because the filter is on ID, ordering only matters if more than one
			' row shares the same ID.
			Dim strSelectSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID ORDER BY " + strOrderBy
			' This connection is owned here and disposed by the Using block even when Fill throws
			' or the Return below leaves the block early.
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSelectSql, scConnection)
					' The timeout is in seconds, so a query running longer than 15 seconds fails
					' with a SqlException that the catch below wraps.
					scCommand.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as
					' an int.
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						Dim dsData As New clsDsTenderEntry
						' Passing "TenderEntry" as the source table name makes Fill put the rows
						' into the typed DataSet's TenderEntry table instead of creating a new
						' table named "Table"; zero matching rows still returns the DataSet with
						' that table empty.
						sdaAdapter.Fill(dsData, "TenderEntry")
						Return dsData
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException, so callers can still reach the
			' SqlException details behind the prefixed message.
			Throw New ApplicationException("clsDbTenderEntry.GetDataSet: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function ' GetDataSetSort

	'''<summary>Returns a strongly typed DataSet for table "TenderEntry". The result set is filtered by the "WHERE [ID] = @ID" clause.</summary>
	Friend Shared Function GetRecord(ByVal intID As Int32) As clsDsTenderEntry
		Try
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID"
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' The value is bound rather than concatenated, so the same statement text is
					' sent whatever the ID is.
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						Dim dsData As New clsDsTenderEntry
						sdaAdapter.Fill(dsData, "TenderEntry")
						Return dsData
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetRecord: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function ' GetRecord

	'''<summary>Returns a strongly typed DataSet for table "TenderEntry".</summary>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTenderEntry
		Try
			' Each parameter contributes one equality condition, joined with AND, so a row must
			' match every supplied value.
			Dim lstWhereColumns As New List(Of String)
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				' The parameter name doubles as the column name, so it must carry the leading "@"
				' that SQL Server expects for a parameter; a name without it is rejected before
				' the query is built.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim removes every "@" at both ends, so "@StoreID" becomes the condition
				' "[StoreID] = @StoreID"; a parameter whose name does not match a TenderEntry
				' column makes the server reject the whole query.
				lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters the WHERE clause is omitted and the whole table is returned; with
			' @StoreID and @TenderID the clause is "WHERE [StoreID] = @StoreID AND [TenderID] =
			' @TenderID".
			If lstWhereColumns.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhereColumns.ToArray, " AND ")
			End If
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' The caller's SqlParameter objects themselves are attached to this command's
					' collection, and ADO.NET does not allow one SqlParameter to belong to two
					' collections at once, so the same instances cannot simply be passed to
					' another command call.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						Dim dsData As New clsDsTenderEntry
						sdaAdapter.Fill(dsData, "TenderEntry")
						Return dsData
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetRecord: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function ' GetRecord

	'''<summary>Returns a strongly typed DataSet for table "TenderEntry".</summary>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTenderEntry
		Try
			Dim lstWhereColumns As New List(Of String)
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The choice between LIKE and equality is made from the runtime type of each
				' value: only a String value gets LIKE, while numbers, dates, Nothing and
				' DBNull.Value get "=".
				If TypeOf spParam.Value Is String Then
					' LIKE does no wildcard insertion here, so the caller puts the pattern in the
					' value, for example @Description = "VI%" together with @StoreID = 3 yields
					' "[Description] LIKE @Description AND [StoreID] = @StoreID".
					lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhereColumns.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhereColumns.ToArray, " AND ")
			End If
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						Dim dsData As New clsDsTenderEntry
						sdaAdapter.Fill(dsData, "TenderEntry")
						Return dsData
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetRecord: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function ' GetRecordLike

	'''<summary>Returns a strongly typed DataRow for table "TenderEntry".</summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrTenderEntry
		' Stays Nothing unless the query returns at least one row, so callers must test the result
		' for Nothing.
		Dim drRecord As clsDrTenderEntry = Nothing
		Try
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
			' The connection belongs to the caller and is not disposed here; Fill opens a closed
			' connection for the duration of the call and closes it again, while an already open
			' one is left open.
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtData As New clsDtTenderEntry
						' No WHERE or ORDER BY is applied, so the whole table is read into memory
						' just to take one row.
						sdaAdapter.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							' Only the first row is kept, in whatever order the server returns it;
							' any further rows are discarded with the table.
							drRecord = CType(dtData.Rows(0), clsDrTenderEntry)
						End If
					End Using
				End Using
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataRow: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
		' Returning after the Try keeps one exit point for both the found and the not-found case.
		Return drRecord
	End Function ' GetDataRow

	'''<summary>Returns a strongly typed DataRow for table "TenderEntry".</summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTenderEntry
		Dim drRecord As clsDrTenderEntry = Nothing
		Try
			Dim lstWhereColumns As New List(Of String)
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Conditions are built exactly as in the parameter overload of GetRecord, but only
				' the first matching row is returned.
				lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhereColumns.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhereColumns.ToArray, " AND ")
			End If
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtData As New clsDtTenderEntry
						sdaAdapter.Fill(dtData)
						' When several rows match the parameters, which one comes first is up to
						' the server, since the query has no ORDER BY.
						If dtData.Rows.Count > 0 Then
							drRecord = CType(dtData.Rows(0), clsDrTenderEntry)
						End If
					End Using
				End Using
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataRow: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
		Return drRecord
	End Function ' GetDataRow

	'''<summary>Returns a strongly typed DataRow for table "TenderEntry".</summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTenderEntry
		Dim drRecord As clsDrTenderEntry = Nothing
		Try
			Dim lstWhereColumns As New List(Of String)
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Same LIKE-versus-equality rule as GetRecordLike, with a String value becoming a
				' LIKE pattern and any other value an equality test.
				If TypeOf spParam.Value Is String Then
					lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhereColumns.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhereColumns.ToArray, " AND ")
			End If
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' The caller's parameter instances become attached to this command, so the same
				' instances cannot also be passed to another command while they stay attached.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtData As New clsDtTenderEntry
						sdaAdapter.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							drRecord = CType(dtData.Rows(0), clsDrTenderEntry)
						End If
					End Using
				End Using
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataRow: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
		Return drRecord
	End Function ' GetDataRowLike

	'''<summary>Returns a strongly typed DataRow for table "TenderEntry". The result set is filtered by the "WHERE [ID] = @ID" clause.</summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Int32) As clsDrTenderEntry
		' For an ID that exists this returns the row, and for a missing ID it returns Nothing
		' rather than throwing.
		Dim drRecord As clsDrTenderEntry = Nothing
		Try
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] WHERE [ID] = @ID"
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtData As New clsDtTenderEntry
						sdaAdapter.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							drRecord = CType(dtData.Rows(0), clsDrTenderEntry)
						End If
					End Using
				End Using
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataRow: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
		Return drRecord
	End Function ' GetDataRow

	'''<summary>Returns a strongly typed DataTable for table "TenderEntry".</summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtTenderEntry
		Try
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
			' The caller's connection is used as-is and its open or closed state is kept, because
			' Fill restores the state it found.
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Dim dtData As New clsDtTenderEntry
					' The whole TenderEntry table is loaded into the typed table; an empty table
					' yields a DataTable with zero rows, not Nothing.
					sdaAdapter.Fill(dtData)
					Return dtData
				End Using
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function ' GetDataTable

	'''<summary>Returns a strongly typed DataTable for table "TenderEntry". The data is sorted according to the parameters.</summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDtTenderEntry
		Try
			' The same character check as GetDataSetSort guards the sort text that is appended
			' after ORDER BY.
			If strOrderBy IsNot Nothing AndAlso (strOrderBy.Contains(";") OrElse strOrderBy.Contains("'") OrElse strOrderBy.Contains("--") OrElse strOrderBy.Contains("/*")) Then
				Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
			End If
			' Without a WHERE clause the sort applies to the whole table, for example
			' "[BatchNumber], [TransactionNumber]" orders by batch and then by transaction within
			' each batch.
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry] ORDER BY " + strOrderBy
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Dim dtData As New clsDtTenderEntry
					sdaAdapter.Fill(dtData)
					Return dtData
				End Using
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function ' GetDataTableSort

	'''<summary>Returns a strongly typed DataTable for table "TenderEntry".</summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTenderEntry
		Try
			Dim lstWhereColumns As New List(Of String)
			Dim strSql As String = "SELECT [BatchNumber], [CreditCardExpiration], [OrderHistoryID], [DropPayoutID], [StoreID], [ID], [TransactionNumber], [TenderID], [PaymentID], [Description], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [AccountHolder], [DBTimeStamp], [RoundingError], [AmountForeign], [BankNumber], [SerialNumber], [State], [License], [BirthDate], [TransitNumber], [VisaNetAuthorizationID], [DebitSurcharge], [CashBackSurcharge], [IsCreateNew] FROM [TenderEntry]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Conditions use equality only, even for String values, so text must match exactly
				' as the column's collation compares it.
				lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhereColumns.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhereColumns.ToArray, " AND ")
			End If
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' An empty ParamArray adds nothing here and leaves the query without a WHERE
				' clause, returning the full table.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Dim dtData As New clsDtTenderEntry
					' The returned DataTable is not disposed here; the caller owns it once it is
					' returned.
					sdaAdapter.Fill(dtData)
					Return dtData
				End Using
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTenderEntry.GetDataTable: Error retrieving data from table ""TenderEntry"": " & ex.Message, ex)
		End Try
	End Function ' GetDataTable

#End Region

End Class ' clsDbTenderEntry
