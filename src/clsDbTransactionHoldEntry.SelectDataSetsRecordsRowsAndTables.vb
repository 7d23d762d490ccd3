' Reads rows of the TransactionHoldEntry table into typed ADO.NET containers: a typed data set, a
' typed data table, or a single typed row. Every method builds the same 32-column SELECT. It then
' either narrows the query by ID, builds a WHERE clause from the names of caller-supplied
' SqlParameter objects, or appends a checked ORDER BY text, and runs it through a SqlDataAdapter
' with a 15-second timeout. The methods are Shared and hold no state, so the caller supplies the
' connection and, for the row and table methods, the transaction. Failures reach the caller as
' ApplicationException wrapping the original error, except thread aborts, which pass through
' unchanged.
Option Strict On
Option Explicit On
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

	''' <summary>
	''' Returns a new typed data set whose TransactionHoldEntry table holds the rows with the given
	''' ID, or no rows when none match. It takes no transaction, and SqlClient refuses to run a
	''' command without one while the connection has a pending local transaction.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsTransactionHoldEntry

		' The column list is the same in every method here. Fill maps result columns to the typed
		' table's columns by name, so a column added to the table must be added to each of these
		' lists.
		Const strSQL As String = "SELECT " & _
		 "[ID], " & _
		 "[EntryKey], " & _
		 "[StoreID], " & _
		 "[TransactionHoldID], " & _
		 "[RecallID], " & _
		 "[Description], " & _
		 "[QuantityPurchased], " & _
		 "[QuantityOnOrder], " & _
		 "[QuantityRTD], " & _
		 "[QuantityReserved], " & _
		 "[Price], " & _
		 "[FullPrice], " & _
		 "[PriceSource], " & _
		 "[Comment], " & _
		 "[DetailID], " & _
		 "[Taxable], " & _
		 "[ItemID], " & _
		 "[SalesRepID], " & _
		 "[SerialNumber1], " & _
		 "[SerialNumber2], " & _
		 "[SerialNumber3], " & _
		 "[VoucherNumber], " & _
		 "[VoucherExpirationDate], " & _
		 "[DBTimeStamp], " & _
		 "[DiscountReasonCodeID], " & _
		 "[ReturnReasonCodeID], " & _
		 "[TaxChangeReasonCodeID], " & _
		 "[ItemTaxID], " & _
		 "[ComponentQuantityReserved], " & _
		 "[TransactionTime], " & _
		 "[IsAddMoney], " & _
		 "[VoucherID] " & _
		 "FROM [TransactionHoldEntry] WHERE [ID] = @ID"

		' Anything thrown inside this block, including by Fill, lands in the Catch clauses below.
		Try

			Using cmdToExecute As New SqlCommand(strSQL, scConnection)
				' SqlCommand.CommandTimeout is in seconds; after 15 seconds the server call fails
				' and the error is wrapped below.
				cmdToExecute.CommandTimeout = 15

				' AddWithValue infers an int parameter from the Integer, so the ID travels as a
				' value and never as SQL text.
				cmdToExecute.Parameters.AddWithValue("@ID", intID)

				Using daTemp As New SqlDataAdapter(cmdToExecute)
					' The result is created just before Fill, so Fill puts its rows into a fresh,
					' empty data set.
					GetDataSet = New clsDsTransactionHoldEntry
					' Naming the target table makes Fill load the typed set's TransactionHoldEntry
					' table by name rather than add a default-named table.
					daTemp.Fill(GetDataSet, "TransactionHoldEntry")
				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException
			' A thread abort is rethrown as is, so it is not wrapped into an ApplicationException
			' like other errors.
			Throw

		Catch exp As Exception
			' The original exception becomes the inner exception, and its message is appended
			' after the method and table name.
			Throw New System.ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Like GetDataSet, but the rows for the ID come back ordered by the caller's sort text. That
	''' text is joined into the SQL rather than passed as a parameter, because ORDER BY column names
	''' cannot be parameters.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsTransactionHoldEntry

		' The sort text is joined in here, before it is checked. The string is only sent to the
		' server after the check below passes.
		Dim strSQL As String = "SELECT " & _
		 "[ID], " & _
		 "[EntryKey], " & _
		 "[StoreID], " & _
		 "[TransactionHoldID], " & _
		 "[RecallID], " & _
		 "[Description], " & _
		 "[QuantityPurchased], " & _
		 "[QuantityOnOrder], " & _
		 "[QuantityRTD], " & _
		 "[QuantityReserved], " & _
		 "[Price], " & _
		 "[FullPrice], " & _
		 "[PriceSource], " & _
		 "[Comment], " & _
		 "[DetailID], " & _
		 "[Taxable], " & _
		 "[ItemID], " & _
		 "[SalesRepID], " & _
		 "[SerialNumber1], " & _
		 "[SerialNumber2], " & _
		 "[SerialNumber3], " & _
		 "[VoucherNumber], " & _
		 "[VoucherExpirationDate], " & _
		 "[DBTimeStamp], " & _
		 "[DiscountReasonCodeID], " & _
		 "[ReturnReasonCodeID], " & _
		 "[TaxChangeReasonCodeID], " & _
		 "[ItemTaxID], " & _
		 "[ComponentQuantityReserved], " & _
		 "[TransactionTime], " & _
		 "[IsAddMoney], " & _
		 "[VoucherID] " & _
		 "FROM [TransactionHoldEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy

		Try

			' The sort text is joined straight into the SQL, so it may hold only a comma-separated
			' list of column names, each optionally bracketed or dotted and followed by ASC or
			' DESC. "[Price] DESC, ID" passes, while "Price-1" fails on the hyphen and extra words
			' fail too. The check runs before the command is built, so a rejected expression
			' never reaches the server.
			If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				' This throw is inside the Try, so the general Catch wraps it. Callers see an
				' ApplicationException whose inner exception carries the "Invalid sort expression"
				' message.
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If

			Using cmdToExecute As New SqlCommand(strSQL, scConnection)
				cmdToExecute.CommandTimeout = 15

				' Only the ID is parameterized; the sort text is already part of strSQL.
				cmdToExecute.Parameters.AddWithValue("@ID", intID)

				Using daTemp As New SqlDataAdapter(cmdToExecute)
					GetDataSetSort = New clsDsTransactionHoldEntry
					' The rows arrive in the server's ORDER BY order, and the typed table keeps
					' them in that order.
					daTemp.Fill(GetDataSetSort, "TransactionHoldEntry")
				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New System.ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Same query and result as GetDataSet: a typed data set holding the rows for one ID.
	''' </summary>
	Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsTransactionHoldEntry

		Const strSQL As String = "SELECT " & _
		 "[ID], " & _
		 "[EntryKey], " & _
		 "[StoreID], " & _
		 "[TransactionHoldID], " & _
		 "[RecallID], " & _
		 "[Description], " & _
		 "[QuantityPurchased], " & _
		 "[QuantityOnOrder], " & _
		 "[QuantityRTD], " & _
		 "[QuantityReserved], " & _
		 "[Price], " & _
		 "[FullPrice], " & _
		 "[PriceSource], " & _
		 "[Comment], " & _
		 "[DetailID], " & _
		 "[Taxable], " & _
		 "[ItemID], " & _
		 "[SalesRepID], " & _
		 "[SerialNumber1], " & _
		 "[SerialNumber2], " & _
		 "[SerialNumber3], " & _
		 "[VoucherNumber], " & _
		 "[VoucherExpirationDate], " & _
		 "[DBTimeStamp], " & _
		 "[DiscountReasonCodeID], " & _
		 "[ReturnReasonCodeID], " & _
		 "[TaxChangeReasonCodeID], " & _
		 "[ItemTaxID], " & _
		 "[ComponentQuantityReserved], " & _
		 "[TransactionTime], " & _
		 "[IsAddMoney], " & _
		 "[VoucherID] " & _
		 "FROM [TransactionHoldEntry] WHERE [ID] = @ID"

		Try

			Using cmdToExecute As New SqlCommand(strSQL, scConnection)
				cmdToExecute.CommandTimeout = 15

				cmdToExecute.Parameters.AddWithValue("@ID", intID)

				Using daTemp As New SqlDataAdapter(cmdToExecute)
					GetRecord = New clsDsTransactionHoldEntry
					daTemp.Fill(GetRecord, "TransactionHoldEntry")
				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New System.ApplicationException("clsDbTransactionHoldEntry.GetRecord: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Builds an equality filter from the parameters. Each parameter name, minus its @, is taken as
	''' a column name. With no parameters there is no WHERE clause, and the whole table is returned.
	''' </summary>
	Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry

		' Collects one condition per parameter; they are joined with AND below.
		Dim astrWhere As New List(Of String)
		Dim spLoop As SqlParameter

		' A Dim rather than a Const because a WHERE clause may be appended below.
		Dim strSQL As String = "SELECT " & _
		 "[ID], " & _
		 "[EntryKey], " & _
		 "[StoreID], " & _
		 "[TransactionHoldID], " & _
		 "[RecallID], " & _
		 "[Description], " & _
		 "[QuantityPurchased], " & _
		 "[QuantityOnOrder], " & _
		 "[QuantityRTD], " & _
		 "[QuantityReserved], " & _
		 "[Price], " & _
		 "[FullPrice], " & _
		 "[PriceSource], " & _
		 "[Comment], " & _
		 "[DetailID], " & _
		 "[Taxable], " & _
		 "[ItemID], " & _
		 "[SalesRepID], " & _
		 "[SerialNumber1], " & _
		 "[SerialNumber2], " & _
		 "[SerialNumber3], " & _
		 "[VoucherNumber], " & _
		 "[VoucherExpirationDate], " & _
		 "[DBTimeStamp], " & _
		 "[DiscountReasonCodeID], " & _
		 "[ReturnReasonCodeID], " & _
		 "[TaxChangeReasonCodeID], " & _
		 "[ItemTaxID], " & _
		 "[ComponentQuantityReserved], " & _
		 "[TransactionTime], " & _
		 "[IsAddMoney], " & _
		 "[VoucherID] " & _
		 "FROM [TransactionHoldEntry]"

		Try

			For Each spLoop In aspParams
				' A name without the leading @ is refused. The throw is caught by the general
				' Catch below and comes back wrapped in an ApplicationException.
				If Not spLoop.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spLoop.ParameterName)
				Else
					' For "@StoreID" this adds "[StoreID] = @StoreID". Trim removes @ from both
					' ends, and the remaining name must match a column of the table, or the server
					' rejects the query.
					astrWhere.Add("[" & spLoop.ParameterName.Trim("@"c) & "] = " & spLoop.ParameterName)
				End If
			Next

			If astrWhere.Count > 0 Then
				' With "@StoreID" and "@TransactionHoldID" this appends " WHERE [StoreID] =
				' @StoreID AND [TransactionHoldID] = @TransactionHoldID". Every condition must
				' hold for a row to be returned.
				strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If

			Using cmdToExecute As New SqlCommand(strSQL, scConnection)
				cmdToExecute.CommandTimeout = 15

				' The caller's own SqlParameter objects are attached here, so their names must
				' match the placeholders built above. ADO.NET refuses a parameter that already
				' belongs to another command's collection, so callers should pass fresh ones.
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daTemp As New SqlDataAdapter(cmdToExecute)
					GetRecord = New clsDsTransactionHoldEntry
					daTemp.Fill(GetRecord, "TransactionHoldEntry")
				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New System.ApplicationException("clsDbTransactionHoldEntry.GetRecord: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)

		End Try

	End Function

	Friend Overloads Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransactionHoldEntry

		Dim astrWhere As New List(Of String)
		Dim spLoop As SqlParameter

		Dim strSQL As String = "SELECT " & _
		 "[ID], " & _
		 "[EntryKey], " & _
		 "[StoreID], " & _
		 "[TransactionHoldID], " & _
		 "[RecallID], " & _
		 "[Description], " & _
		 "[QuantityPurchased], " & _
		 "[QuantityOnOrder], " & _
		 "[QuantityRTD], " & _
		 "[QuantityReserved], " & _
		 "[Price], " & _
		 "[FullPrice], " & _
		 "[PriceSource], " & _
		 "[Comment], " & _
		 "[DetailID], " & _
		 "[Taxable], " & _
		 "[ItemID], " & _
		 "[SalesRepID], " & _
		 "[SerialNumber1], " & _
		 "[SerialNumber2], " & _
		 "[SerialNumber3], " & _
		 "[VoucherNumber], " & _
		 "[VoucherExpirationDate], " & _
		 "[DBTimeStamp], " & _
		 "[DiscountReasonCodeID], " & _
		 "[ReturnReasonCodeID], " & _
		 "[TaxChangeReasonCodeID], " & _
		 "[ItemTaxID], " & _
		 "[ComponentQuantityReserved], " & _
		 "[TransactionTime], " & _
		 "[IsAddMoney], " & _
		 "[VoucherID] " & _
		 "FROM [TransactionHoldEntry]"

		Try

			For Each spLoop In aspParams
				If Not spLoop.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spLoop.ParameterName)
				Else
					' Only a value whose runtime type is String gets LIKE. An Integer, a Date,
					' Nothing or DBNull falls to the equality branch, so @StoreID = 3 still yields
					' "[StoreID] = @StoreID".
					If TypeOf spLoop.Value Is String Then
						' With LIKE, % and _ in the value act as wildcards, so a literal percent
						' sign or underscore in a search string needs escaping by the caller.
						astrWhere.Add("[" & spLoop.ParameterName.Trim("@"c) & "] LIKE " & spLoop.ParameterName)
					Else
						astrWhere.Add("[" & spLoop.ParameterName.Trim("@"c) & "] = " & spLoop.ParameterName)
					End If
				End If
			Next

			If astrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If

			Using cmdToExecute As New SqlCommand(strSQL, scConnection)
				cmdToExecute.CommandTimeout = 15

				' The parameters are attached as given; the LIKE or = choice above only changes
				' the SQL text, not the values sent.
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daTemp As New SqlDataAdapter(cmdToExecute)
					GetRecordLike = New clsDsTransactionHoldEntry
					daTemp.Fill(GetRecordLike, "TransactionHoldEntry")
				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New System.ApplicationException("clsDbTransactionHoldEntry.GetRecord: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Runs an unfiltered SELECT over the whole table inside the caller's transaction and returns
	''' one typed row, or Nothing when the table is empty.
	''' </summary>
	Friend Overloads Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrTransactionHoldEntry

		' Nothing is the result unless a row is found below, so an empty table returns Nothing
		' rather than throwing.
		GetDataRow = Nothing

		Const strSQL As String = "SELECT " & _
		 "[ID], " & _
		 "[EntryKey], " & _
		 "[StoreID], " & _
		 "[TransactionHoldID], " & _
		 "[RecallID], " & _
		 "[Description], " & _
		 "[QuantityPurchased], " & _
		 "[QuantityOnOrder], " & _
		 "[QuantityRTD], " & _
		 "[QuantityReserved], " & _
		 "[Price], " & _
		 "[FullPrice], " & _
		 "[PriceSource], " & _
		 "[Comment], " & _
		 "[DetailID], " & _
		 "[Taxable], " & _
		 "[ItemID], " & _
		 "[SalesRepID], " & _
		 "[SerialNumber1], " & _
		 "[SerialNumber2], " & _
		 "[SerialNumber3], " & _
		 "[VoucherNumber], " & _
		 "[VoucherExpirationDate], " & _
		 "[DBTimeStamp], " & _
		 "[DiscountReasonCodeID], " & _
		 "[ReturnReasonCodeID], " & _
		 "[TaxChangeReasonCodeID], " & _
		 "[ItemTaxID], " & _
		 "[ComponentQuantityReserved], " & _
		 "[TransactionTime], " & _
		 "[IsAddMoney], " & _
		 "[VoucherID] " & _
		 "FROM [TransactionHoldEntry]"

		Try

			' Passing the transaction lets the read run on a connection with a pending local
			' transaction and see that transaction's uncommitted changes.
			Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15

				Using daTemp As New SqlDataAdapter(cmdToExecute)

					' The typed table is filled instead of a plain DataTable. The DirectCast below
					' relies on that table creating clsDrTransactionHoldEntry rows.
					Using dt As New clsDtTransactionHoldEntry
						daTemp.Fill(dt)
						' Only the first row is returned; with no ORDER BY it is whichever row the
						' server sends first, and any further rows are ignored.
						If dt.Rows.Count > 0 Then
							GetDataRow = DirectCast(dt.Rows(0), clsDrTransactionHoldEntry)
						End If
					End Using

				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New System.ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Same equality filter as the parameter overload of GetRecord, run in the caller's
	''' transaction. It returns the first matching typed row, or Nothing when nothing matches.
	''' </summary>
	Friend Overloads Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrTransactionHoldEntry

		GetDataRow = Nothing

		Dim astrWhere As New List(Of String)
		Dim spLoop As SqlParameter

		Dim strSQL As String = "SELECT " & _
		 "[ID], " & _
		 "[EntryKey], " & _
		 "[StoreID], " & _
		 "[TransactionHoldID], " & _
		 "[RecallID], " & _
		 "[Description], " & _
		 "[QuantityPurchased], " & _
		 "[QuantityOnOrder], " & _
		 "[QuantityRTD], " & _
		 "[QuantityReserved], " & _
		 "[Price], " & _
		 "[FullPrice], " & _
		 "[PriceSource], " & _
		 "[Comment], " & _
		 "[DetailID], " & _
		 "[Taxable], " & _
		 "[ItemID], " & _
		 "[SalesRepID], " & _
		 "[SerialNumber1], " & _
		 "[SerialNumber2], " & _
		 "[SerialNumber3], " & _
		 "[VoucherNumber], " & _
		 "[VoucherExpirationDate], " & _
		 "[DBTimeStamp], " & _
		 "[DiscountReasonCodeID], " & _
		 "[ReturnReasonCodeID], " & _
		 "[TaxChangeReasonCodeID], " & _
		 "[ItemTaxID], " & _
		 "[ComponentQuantityReserved], " & _
		 "[TransactionTime], " & _
		 "[IsAddMoney], " & _
		 "[VoucherID] " & _
		 "FROM [TransactionHoldEntry]"

		Try

			For Each spLoop In aspParams
				If Not spLoop.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spLoop.ParameterName)
				Else
					' For "@EntryKey" this yields "[EntryKey] = @EntryKey"; every parameter adds
					' one condition.
					astrWhere.Add("[" & spLoop.ParameterName.Trim("@"c) & "] = " & spLoop.ParameterName)
				End If
			Next

			If astrWhere.Count > 0 Then
				' With no parameters the SQL stays unfiltered, and this behaves like the overload
				' without parameters.
				strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If

			Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15

				cmdToExecute.Parameters.AddRange(aspParams)

				Using daTemp As New SqlDataAdapter(cmdToExecute)

					Using dt As New clsDtTransactionHoldEntry
						daTemp.Fill(dt)
						' Several matching rows are not an error; the first one returned is used
						' and the rest are dropped.
						If dt.Rows.Count > 0 Then
							GetDataRow = DirectCast(dt.Rows(0), clsDrTransactionHoldEntry)
						End If
					End Using

				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New System.ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Combines the LIKE-for-strings filter of GetRecordLike with the single-row, in-transaction
	''' result of GetDataRow.
	''' </summary>
	Friend Overloads Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrTransactionHoldEntry

		GetDataRowLike = Nothing

		Dim astrWhere As New List(Of String)
		Dim spLoop As SqlParameter

		Dim strSQL As String = "SELECT " & _
		 "[ID], " & _
		 "[EntryKey], " & _
		 "[StoreID], " & _
		 "[TransactionHoldID], " & _
		 "[RecallID], " & _
		 "[Description], " & _
		 "[QuantityPurchased], " & _
		 "[QuantityOnOrder], " & _
		 "[QuantityRTD], " & _
		 "[QuantityReserved], " & _
		 "[Price], " & _
		 "[FullPrice], " & _
		 "[PriceSource], " & _
		 "[Comment], " & _
		 "[DetailID], " & _
		 "[Taxable], " & _
		 "[ItemID], " & _
		 "[SalesRepID], " & _
		 "[SerialNumber1], " & _
		 "[SerialNumber2], " & _
		 "[SerialNumber3], " & _
		 "[VoucherNumber], " & _
		 "[VoucherExpirationDate], " & _
		 "[DBTimeStamp], " & _
		 "[DiscountReasonCodeID], " & _
		 "[ReturnReasonCodeID], " & _
		 "[TaxChangeReasonCodeID], " & _
		 "[ItemTaxID], " & _
		 "[ComponentQuantityReserved], " & _
		 "[TransactionTime], " & _
		 "[IsAddMoney], " & _
		 "[VoucherID] " & _
		 "FROM [TransactionHoldEntry]"

		Try

			For Each spLoop In aspParams
				If Not spLoop.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spLoop.ParameterName)
				Else
					' As in GetRecordLike, a String value makes the condition LIKE, so "A%" for
					' @SerialNumber1 returns the first row whose serial starts with "A".
					If TypeOf spLoop.Value Is String Then
						astrWhere.Add("[" & spLoop.ParameterName.Trim("@"c) & "] LIKE " & spLoop.ParameterName)
					Else
						astrWhere.Add("[" & spLoop.ParameterName.Trim("@"c) & "] = " & spLoop.ParameterName)
					End If
				End If
			Next

			If astrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If

			Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15

				cmdToExecute.Parameters.AddRange(aspParams)

				Using daTemp As New SqlDataAdapter(cmdToExecute)

					Using dt As New clsDtTransactionHoldEntry
						daTemp.Fill(dt)
						If dt.Rows.Count > 0 Then
							' Returns the first of possibly many rows that satisfy the LIKE and
							' equality conditions, or leaves Nothing when none do.
							GetDataRowLike = DirectCast(dt.Rows(0), clsDrTransactionHoldEntry)
						End If
					End Using

				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New System.ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Fetches the row with the given ID inside the caller's transaction and returns it typed, or
	''' Nothing when no row has that ID.
	''' </summary>
	Friend Overloads Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrTransactionHoldEntry

		GetDataRow = Nothing

		Const strSQL As String = "SELECT " & _
		 "[ID], " & _
		 "[EntryKey], " & _
		 "[StoreID], " & _
		 "[TransactionHoldID], " & _
		 "[RecallID], " & _
		 "[Description], " & _
		 "[QuantityPurchased], " & _
		 "[QuantityOnOrder], " & _
		 "[QuantityRTD], " & _
		 "[QuantityReserved], " & _
		 "[Price], " & _
		 "[FullPrice], " & _
		 "[PriceSource], " & _
		 "[Comment], " & _
		 "[DetailID], " & _
		 "[Taxable], " & _
		 "[ItemID], " & _
		 "[SalesRepID], " & _
		 "[SerialNumber1], " & _
		 "[SerialNumber2], " & _
		 "[SerialNumber3], " & _
		 "[VoucherNumber], " & _
		 "[VoucherExpirationDate], " & _
		 "[DBTimeStamp], " & _
		 "[DiscountReasonCodeID], " & _
		 "[ReturnReasonCodeID], " & _
		 "[TaxChangeReasonCodeID], " & _
		 "[ItemTaxID], " & _
		 "[ComponentQuantityReserved], " & _
		 "[TransactionTime], " & _
		 "[IsAddMoney], " & _
		 "[VoucherID] " & _
		 "FROM [TransactionHoldEntry] WHERE [ID] = @ID"

		Try

			Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15

				' The ID is bound as a parameter, as in GetDataSet, so only the matching rows come
				' back.
				cmdToExecute.Parameters.AddWithValue("@ID", intID)

				Using daTemp As New SqlDataAdapter(cmdToExecute)

					Using dt As New clsDtTransactionHoldEntry
						daTemp.Fill(dt)
						' An unknown ID leaves dt empty, so the method returns the Nothing set at
						' its start.
						If dt.Rows.Count > 0 Then
							GetDataRow = DirectCast(dt.Rows(0), clsDrTransactionHoldEntry)
						End If
					End Using

				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New System.ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Fill a Data Table from the database
	''' </summary>
	''' <param name="scConnection">Open SQL Client connection</param>
	''' <returns>clsDtTransactionHoldEntry object (inherits from System.Data.DataTable)</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtTransactionHoldEntry

		Const strSQL As String = "SELECT " & _
		 "[ID], " & _
		 "[EntryKey], " & _
		 "[StoreID], " & _
		 "[TransactionHoldID], " & _
		 "[RecallID], " & _
		 "[Description], " & _
		 "[QuantityPurchased], " & _
		 "[QuantityOnOrder], " & _
		 "[QuantityRTD], " & _
		 "[QuantityReserved], " & _
		 "[Price], " & _
		 "[FullPrice], " & _
		 "[PriceSource], " & _
		 "[Comment], " & _
		 "[DetailID], " & _
		 "[Taxable], " & _
		 "[ItemID], " & _
		 "[SalesRepID], " & _
		 "[SerialNumber1], " & _
		 "[SerialNumber2], " & _
		 "[SerialNumber3], " & _
		 "[VoucherNumber], " & _
		 "[VoucherExpirationDate], " & _
		 "[DBTimeStamp], " & _
		 "[DiscountReasonCodeID], " & _
		 "[ReturnReasonCodeID], " & _
		 "[TaxChangeReasonCodeID], " & _
		 "[ItemTaxID], " & _
		 "[ComponentQuantityReserved], " & _
		 "[TransactionTime], " & _
		 "[IsAddMoney], " & _
		 "[VoucherID] " & _
		 "FROM [TransactionHoldEntry]"

		Try

			' The transaction is attached to the command so the read can run while the caller's
			' transaction is open on the connection.
			Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15

				Using daTemp As New SqlDataAdapter(cmdToExecute)
					GetDataTable = New clsDtTransactionHoldEntry
					' Without a table name, Fill loads the typed table directly. The result holds
					' every row of TransactionHoldEntry, or none when the table is empty.
					daTemp.Fill(GetDataTable)
				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New System.ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Fill a sorted Data Table from the database
	''' </summary>
	''' <param name="scConnection">Open SQL Client connection</param>
	''' <returns>clsDtTransactionHoldEntry object (inherits from System.Data.DataTable)</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtTransactionHoldEntry

		Dim strSQL As String = "SELECT " & _
		 "[ID], " & _
		 "[EntryKey], " & _
		 "[StoreID], " & _
		 "[TransactionHoldID], " & _
		 "[RecallID], " & _
		 "[Description], " & _
		 "[QuantityPurchased], " & _
		 "[QuantityOnOrder], " & _
		 "[QuantityRTD], " & _
		 "[QuantityReserved], " & _
		 "[Price], " & _
		 "[FullPrice], " & _
		 "[PriceSource], " & _
		 "[Comment], " & _
		 "[DetailID], " & _
		 "[Taxable], " & _
		 "[ItemID], " & _
		 "[SalesRepID], " & _
		 "[SerialNumber1], " & _
		 "[SerialNumber2], " & _
		 "[SerialNumber3], " & _
		 "[VoucherNumber], " & _
		 "[VoucherExpirationDate], " & _
		 "[DBTimeStamp], " & _
		 "[DiscountReasonCodeID], " & _
		 "[ReturnReasonCodeID], " & _
		 "[TaxChangeReasonCodeID], " & _
		 "[ItemTaxID], " & _
		 "[ComponentQuantityReserved], " & _
		 "[TransactionTime], " & _
		 "[IsAddMoney], " & _
		 "[VoucherID] " & _
		 "FROM [TransactionHoldEntry] ORDER BY " & strOrderBy

		Try

			' Same rule as the ID variant: only a list of column names, each optionally followed by
			' ASC or DESC, may be joined into the ORDER BY text.
			If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\s*\.\s*(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If

			Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
				' The same 15-second limit applies here even though a sorted full-table read may
				' take longer than a single-ID lookup.
				cmdToExecute.CommandTimeout = 15

				Using daTemp As New SqlDataAdapter(cmdToExecute)
					GetDataTableSort = New clsDtTransactionHoldEntry
					' The table keeps the server's ORDER BY order, so row 0 is the first row under
					' the requested sort.
					daTemp.Fill(GetDataTableSort)
				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw

		Catch exp As Exception
			Throw New System.ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & exp.Message, exp)

		End Try

	End Function

End Class
