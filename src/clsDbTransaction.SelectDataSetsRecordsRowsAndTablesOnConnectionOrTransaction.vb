' Reads rows of the Transaction table over a caller-supplied SqlConnection and returns them as a
' typed DataSet, a typed DataTable or the first typed row. Every method selects the same eighteen
' columns and adds filters in one of three ways: a fixed TransactionNumber filter, a WHERE clause
' built from the names of the SqlParameters passed in, or no filter. Methods with a sort argument
' append an ORDER BY that CheckOrderBy has checked first. Overloads that take an SqlTransaction
' enlist their command in it, and the others run the command bare. Each method wraps its failures
' in an ApplicationException labelled with its own name, but lets ThreadAbortException through
' unchanged.
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransaction

#Region "Select Methods"

	''' <summary>
	''' Checks ORDER BY text, which callers concatenate straight into SQL rather than passing as a
	''' parameter, and returns it unchanged if it passes. The text must be a comma-separated list of
	''' names made only of word characters, dots and square brackets, each optionally followed by
	''' ASC or DESC in any case. For example, "[Time] DESC, StoreID" passes. "Time; DELETE" fails on
	''' the semicolon, and "[Ship To]" fails because brackets may not hold spaces. Nothing and the
	''' empty string also fail.
	''' </summary>
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*[\w\.\[\]]+(\s+(ASC|DESC))?(\s*,\s*[\w\.\[\]]+(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
			Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
		End If

		CheckOrderBy = strOrderBy
	End Function

	''' <summary>
	''' Returns every row with the given TransactionNumber in the caller's sort order, filled into
	''' the "Transaction" table of a new typed DataSet. No SqlTransaction is set on the command, so
	''' this cannot be used on a connection that has a pending local transaction.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intTransactionNumber As Integer) As clsDsTransaction
		Const THIS_METHOD As String = "clsDbTransaction.GetDataSet"
		Dim strSql As String

		Try
			' CheckOrderBy runs inside the Try, so a rejected sort comes out wrapped by the
			' handler below with this method's label in front.
			strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber ORDER BY " & CheckOrderBy(strOrderBy)

			Using scCommand As New SqlCommand(strSql, scConnection)
				' Fifteen seconds per query. A longer run fails in SqlClient and surfaces through
				' the wrapping handler.
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)

				Using daAdapter As New SqlDataAdapter(scCommand)
					Dim ds As New clsDsTransaction

					' Fill opens the connection if it is closed and returns it to that state
					' afterwards. The table name ties the rows to the typed table of the same name
					' in the DataSet.
					daAdapter.Fill(ds, "Transaction")

					GetDataSetSort = ds
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			' Rethrown bare so that a thread abort is not disguised as an ApplicationException.
			Throw
		Catch ex As Exception
			' The original exception stays as InnerException, and its message is repeated after
			' the label for logs that print only the outer message.
			Throw New ApplicationException(THIS_METHOD & ": Error retrieving data from table ""Transaction"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Unsorted version of GetDataSetSort: every row whose TransactionNumber equals the argument,
	''' in whatever order the server returns. It has no SqlTransaction argument either.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intTransactionNumber As Integer) As clsDsTransaction
		Const THIS_METHOD As String = "clsDbTransaction.GetRecord"
		Dim strSql As String

		Try
			strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber"

			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)

				Using daAdapter As New SqlDataAdapter(scCommand)
					Dim ds As New clsDsTransaction

					daAdapter.Fill(ds, "Transaction")

					GetRecord = ds
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException(THIS_METHOD & ": Error retrieving data from table ""Transaction"": " & ex.Message, ex)
		End Try
	End Function

	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction
		Const THIS_METHOD As String = "clsDbTransaction.GetRecord"
		Dim alsColumns As New List(Of String)
		Dim sp As SqlParameter

		Try
			Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction]"

			For Each sp In aspParams
				' A name without the leading at-sign would be both a wrong column and an unbound
				' SQL parameter, so it is rejected before any SQL is built.
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If

				' Trim removes at-signs from both ends of the name, so a column name can never end
				' in one.
				alsColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			' Build the AND-delimited list of WHERE clauses
			If alsColumns.Count > 0 Then strSql &= " WHERE " & Join(alsColumns.ToArray, " AND ")

			' Create and fill the DataSet
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' The caller's own parameter objects go into this command's collection; they are
				' not copied. Their values and types are what the server receives.
				scCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(scCommand)
					Dim ds As New clsDsTransaction

					daAdapter.Fill(ds, "Transaction")

					GetRecord = ds
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException(THIS_METHOD & ": Error retrieving data from table ""Transaction"": " & ex.Message, ex)
		End Try
	End Function

	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction
		Const THIS_METHOD As String = "clsDbTransaction.GetRecord"
		Dim alsColumns As New List(Of String)
		Dim sp As SqlParameter

		Try
			Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction]"

			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If

				' The choice between LIKE and equality depends on the runtime type of Value at
				' call time, not on the parameter's declared SqlDbType. A DBNull or numeric value
				' always takes the equality branch.
				If TypeOf (sp.Value) Is String Then
					alsColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					alsColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			' Build the AND-delimited list of WHERE clauses
			If alsColumns.Count > 0 Then strSql &= " WHERE " & Join(alsColumns.ToArray, " AND ")

			' Create and fill the DataSet
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(scCommand)
					Dim ds As New clsDsTransaction

					daAdapter.Fill(ds, "Transaction")

					GetRecordLike = ds
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException(THIS_METHOD & ": Error retrieving data from table ""Transaction"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Reads the whole table inside the given transaction and returns only its first row, or
	''' Nothing if the table is empty. With no ORDER BY, which row comes first is up to the server.
	''' Passing Nothing for the transaction runs the query outside any transaction.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrTransaction
		Const THIS_METHOD As String = "clsDbTransaction.GetDataRow"
		Dim drReturn As clsDrTransaction = Nothing
		Dim strSql As String

		Try
			strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction]"

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				Using daAdapter As New SqlDataAdapter(scCommand)
					Using dtTransaction As New clsDtTransaction
						daAdapter.Fill(dtTransaction)

						' Only the first row is kept. Any further rows are dropped with the table
						' when the Using block ends.
						If dtTransaction.Rows.Count > 0 Then drReturn = dtTransaction.Rows(0)
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException(THIS_METHOD & ": Error retrieving data from table ""Transaction"": " & ex.Message, ex)
		End Try

		' Assigned after the Try so that the no-rows case returns Nothing instead of raising an
		' error.
		GetDataRow = drReturn
	End Function

	''' <summary>
	''' Same name-to-column equality filter as GetRecord, run inside the given transaction. It
	''' returns the first matching row, or Nothing if no row matches.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrTransaction
		Const THIS_METHOD As String = "clsDbTransaction.GetDataRow"
		Dim drReturn As clsDrTransaction = Nothing
		Dim alsColumns As New List(Of String)
		Dim sp As SqlParameter

		Try
			Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction]"

			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If

				alsColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			' Build the AND-delimited list of WHERE clauses
			If alsColumns.Count > 0 Then strSql &= " WHERE " & Join(alsColumns.ToArray, " AND ")

			' Create and fill the DataTable
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(scCommand)
					Using dtTransaction As New clsDtTransaction
						daAdapter.Fill(dtTransaction)

						If dtTransaction.Rows.Count > 0 Then drReturn = dtTransaction.Rows(0)
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException(THIS_METHOD & ": Error retrieving data from table ""Transaction"": " & ex.Message, ex)
		End Try

		GetDataRow = drReturn
	End Function

	''' <summary>
	''' LIKE-for-strings variant of the filtered GetDataRow, inside the given transaction. Only the
	''' first match is returned, so a broad pattern such as "%" yields an arbitrary single row.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrTransaction
		Const THIS_METHOD As String = "clsDbTransaction.GetDataRow"
		Dim drReturn As clsDrTransaction = Nothing
		Dim alsColumns As New List(Of String)
		Dim sp As SqlParameter

		Try
			Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction]"

			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If

				If TypeOf (sp.Value) Is String Then
					alsColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					alsColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			' Build the AND-delimited list of WHERE clauses
			If alsColumns.Count > 0 Then strSql &= " WHERE " & Join(alsColumns.ToArray, " AND ")

			' Create and fill the DataTable
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(scCommand)
					Using dtTransaction As New clsDtTransaction
						daAdapter.Fill(dtTransaction)

						If dtTransaction.Rows.Count > 0 Then drReturn = dtTransaction.Rows(0)
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException(THIS_METHOD & ": Error retrieving data from table ""Transaction"": " & ex.Message, ex)
		End Try

		GetDataRowLike = drReturn
	End Function
	''' <summary>
	''' Fetches the row with the given TransactionNumber inside the transaction. If several rows
	''' share that number, only the first one the server returns is used. It returns Nothing when
	''' none match.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intTransactionNumber As Integer) As clsDrTransaction
		Const THIS_METHOD As String = "clsDbTransaction.GetDataRow"
		Dim drReturn As clsDrTransaction = Nothing
		Dim strSql As String

		Try
			strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber"

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)

				Using daAdapter As New SqlDataAdapter(scCommand)
					Using dtTransaction As New clsDtTransaction
						daAdapter.Fill(dtTransaction)

						If dtTransaction.Rows.Count > 0 Then drReturn = dtTransaction.Rows(0)
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException(THIS_METHOD & ": Error retrieving data from table ""Transaction"": " & ex.Message, ex)
		End Try

		GetDataRow = drReturn
	End Function

	''' <summary>
	''' Returns the whole table as a typed DataTable inside the given transaction. Unlike
	''' GetDataRow, the table is not disposed here, so the caller owns it.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtTransaction
		Const THIS_METHOD As String = "clsDbTransaction.GetDataTable"
		Dim strSql As String

		Try
			strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction]"

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				Using daAdapter As New SqlDataAdapter(scCommand)
					Dim dtTransaction As New clsDtTransaction

					daAdapter.Fill(dtTransaction)

					GetDataTable = dtTransaction
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException(THIS_METHOD & ": Error retrieving data from table ""Transaction"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Whole table in the caller's validated sort order, inside the given transaction.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtTransaction
		Const THIS_METHOD As String = "clsDbTransaction.GetDataTable"
		Dim strSql As String

		Try
			strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction] ORDER BY " & CheckOrderBy(strOrderBy)

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				Using daAdapter As New SqlDataAdapter(scCommand)
					Dim dtTransaction As New clsDtTransaction

					daAdapter.Fill(dtTransaction)

					GetDataTableSort = dtTransaction
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException(THIS_METHOD & ": Error retrieving data from table ""Transaction"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same equality filter as GetRecord, but returns all matches as a typed DataTable read inside
	''' the given transaction.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransaction
		Const THIS_METHOD As String = "clsDbTransaction.GetDataTable"
		Dim alsColumns As New List(Of String)
		Dim sp As SqlParameter

		Try
			Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction]"

			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If

				alsColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			' Build the AND-delimited list of WHERE clauses
			If alsColumns.Count > 0 Then strSql &= " WHERE " & Join(alsColumns.ToArray, " AND ")

			' Create and fill the DataTable
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(scCommand)
					Dim dtTransaction As New clsDtTransaction

					daAdapter.Fill(dtTransaction)

					GetDataTable = dtTransaction
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException(THIS_METHOD & ": Error retrieving data from table ""Transaction"": " & ex.Message, ex)
		End Try
	End Function

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransaction
		Const THIS_METHOD As String = "clsDbTransaction.GetDataTable"
		Dim alsColumns As New List(Of String)
		Dim sp As SqlParameter

		Try
			Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction]"

			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If

				alsColumns.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			' Build the AND-delimited list of WHERE clauses
			If alsColumns.Count > 0 Then strSql &= " WHERE " & Join(alsColumns.ToArray, " AND ")
			' Appended only after the WHERE clause, as SQL requires. Because parameter names are
			' checked first, a bad name is reported before a bad sort.
			strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

			' Create and fill the DataTable
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(scCommand)
					Dim dtTransaction As New clsDtTransaction

					daAdapter.Fill(dtTransaction)

					GetDataTableSort = dtTransaction
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException(THIS_METHOD & ": Error retrieving data from table ""Transaction"": " & ex.Message, ex)
		End Try
	End Function

#End Region

End Class
