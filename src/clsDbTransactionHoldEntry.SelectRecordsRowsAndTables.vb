' Reads rows from the TransactionHoldEntry table, always selecting the same 32 columns, and loads
' them into the clsDsTransactionHoldEntry dataset, clsDtTransactionHoldEntry table or
' clsDrTransactionHoldEntry row classes. Filters arrive as SqlParameter arrays. Each parameter's
' name, without its '@', is used as a column name, and the conditions are joined with AND. The
' "Like" methods compare string values with LIKE, and every other filter uses =. GetRecordLike
' opens its own connection from Settings.RmsConnectionString, while every other method runs on the
' connection the caller passes in. Any failure other than ThreadAbortException is rethrown as an
' ApplicationException that keeps the original as its inner exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports ValtaVio.ModDeclarations

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

#Region " Table Functions "

	Friend Shared Overloads Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry

		Dim dsData As clsDsTransactionHoldEntry

		Try

			Dim lstConditions As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

			' Each parameter yields one condition, in array order.
			For Each spParam As SqlParameter In aspParams
				' The parameter name serves both as the SQL placeholder and, with '@' trimmed, as
				' the bracketed column name. In T-SQL a placeholder must begin with '@' to be read
				' as a parameter.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					' Trim("@"c) strips '@' from both ends, so "@Description" yields
					' "[Description] LIKE @Description". The name must match a real column of the
					' table, or the server rejects the query.
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstConditions.Count > 0 Then
				' Conditions are ANDed, so each added parameter narrows the result. With no
				' parameters there is no WHERE clause and the whole table is read.
				strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If

			' This overload creates and disposes its own connection, so the caller supplies none.
			' The Using blocks release the command, adapter and connection even when Fill throws.
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
					' The timeout is in seconds. A query that runs longer raises a SqlException,
					' which surfaces wrapped by the catch below.
					scCommand.CommandTimeout = 15
					' AddRange attaches the caller's own parameter objects to this command. A
					' SqlParameter already held by another command's collection makes this throw,
					' so pass fresh parameter objects on each call.
					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						dsData = New clsDsTransactionHoldEntry
						' Fill loads the rows into the dataset table named "TransactionHoldEntry",
						' which is where callers read the result.
						sdaAdapter.Fill(dsData, "TransactionHoldEntry")
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			' Rethrown unchanged so that a thread abort is not wrapped as an ordinary data error.
			Throw
		Catch ex As Exception
			' Any other failure, including the name check above, becomes an ApplicationException
			' whose inner exception keeps the original error and its stack.
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetRecord: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

		' Reached only after a successful Fill, so dsData is assigned here.
		Return dsData

	End Function

	''' <summary>
	''' Returns the first row of the whole table, or Nothing when the table is empty. With no WHERE
	''' or ORDER BY clause, the server decides which row comes first. Fill opens the passed
	''' connection if it is closed and closes it again afterwards; an already open connection is
	''' left open.
	''' </summary>
	Friend Shared Overloads Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrTransactionHoldEntry

		Dim drData As clsDrTransactionHoldEntry = Nothing

		Try

			Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtData As New clsDtTransactionHoldEntry
						sdaAdapter.Fill(dtData)
						' Only the first row is returned, and any further rows are dropped along
						' with the table.
						If dtData.Rows.Count > 0 Then
							' The cast relies on clsDtTransactionHoldEntry creating rows of type
							' clsDrTransactionHoldEntry. If it does not, the cast fails and the
							' error surfaces wrapped.
							drData = CType(dtData.Rows(0), clsDrTransactionHoldEntry)
						End If
					End Using
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

		Return drData

	End Function

	Friend Shared Overloads Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrTransactionHoldEntry

		Dim drData As clsDrTransactionHoldEntry = Nothing

		Try

			Dim lstConditions As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Every value uses =, whatever its type.
				lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstConditions.Count > 0 Then
				strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If

			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtData As New clsDtTransactionHoldEntry
						sdaAdapter.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							drData = CType(dtData.Rows(0), clsDrTransactionHoldEntry)
						End If
					End Using
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

		Return drData

	End Function

	Friend Shared Overloads Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrTransactionHoldEntry

		Dim drData As clsDrTransactionHoldEntry = Nothing

		Try

			Dim lstConditions As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstConditions.Count > 0 Then
				strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If

			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtData As New clsDtTransactionHoldEntry
						sdaAdapter.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							drData = CType(dtData.Rows(0), clsDrTransactionHoldEntry)
						End If
					End Using
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

		Return drData

	End Function

	''' <summary>
	''' Looks up a single entry by ID and returns Nothing when no row has that ID.
	''' </summary>
	Friend Shared Overloads Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDrTransactionHoldEntry

		Dim drData As clsDrTransactionHoldEntry = Nothing

		Try

			Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] WHERE [ID] = @ID"

			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				' The ID is bound as a parameter rather than concatenated, so the SQL text stays
				' fixed for every call.
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtData As New clsDtTransactionHoldEntry
						sdaAdapter.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							drData = CType(dtData.Rows(0), clsDrTransactionHoldEntry)
						End If
					End Using
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

		Return drData

	End Function

	''' <summary>
	''' Returns every row of the table. An empty table yields an empty clsDtTransactionHoldEntry,
	''' not Nothing.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtTransactionHoldEntry

		Dim dtData As clsDtTransactionHoldEntry

		Try

			Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' The table is created outside any Using, so it survives the adapter's
					' disposal and is handed to the caller.
					dtData = New clsDtTransactionHoldEntry
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' Returns the whole table sorted by strOrderBy, which is spliced into the SQL text once it
	''' passes the check below.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDtTransactionHoldEntry

		Dim dtData As clsDtTransactionHoldEntry

		Try

			' The ORDER BY text cannot be passed as a parameter, so it is limited to a comma-
			' separated list of column names, each optionally bracketed or dotted and followed by
			' ASC or DESC. For example, "[StoreID] DESC, [ID]" is accepted, while other words,
			' quotes, semicolons, parentheses and hyphens are rejected. An empty string passes
			' this check, but the server then rejects the query and the error comes back wrapped.
			If strOrderBy Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If

			' strOrderBy is appended verbatim, so a name that fits the pattern but is not a column
			' fails on the server, not in the check.
			Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] ORDER BY " & strOrderBy

			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					dtData = New clsDtTransactionHoldEntry
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' Returns all rows whose columns equal every given parameter value, using = for all types.
	''' With no parameters it returns the whole table, and with no match it returns an empty table
	''' rather than Nothing.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHoldEntry

		Dim dtData As clsDtTransactionHoldEntry

		Try

			Dim lstConditions As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstConditions.Count > 0 Then
				strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If

			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					dtData = New clsDtTransactionHoldEntry
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHoldEntry

		Dim dtData As clsDtTransactionHoldEntry

		Try

			Dim lstConditions As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstConditions.Count > 0 Then
				strSQL &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If
			' Uses the same pattern as the sort-only overload. Because parameter names are checked
			' first, a bad name is reported before a bad sort string.
			If strOrderBy Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If
			strSQL &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				' The parameters are attached only after both the WHERE and ORDER BY text are
				' complete, so a rejected sort string leaves the caller's parameters unattached.
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
					dtData = New clsDtTransactionHoldEntry
					sdaAdapter.Fill(dtData)
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

#End Region


End Class
