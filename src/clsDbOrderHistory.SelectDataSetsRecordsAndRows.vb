' Builds SELECT statements over the ten columns of the OrderHistory table and returns either a
' filled typed dataset or the first typed row of a result. In the filtered variants, each
' SqlParameter becomes one WHERE condition: the column name is the parameter name with its '@'
' removed, the conditions are joined with AND, and the same parameter objects are bound to the
' command. The Like variants compare string values with LIKE instead of '='. The Sort variants
' pass the ORDER BY text through CheckOrderByClause before appending it. Every query uses a
' 15-second timeout, rethrows ThreadAbortException as it is and wraps any other failure in an
' ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text
Imports System.Xml.Serialization

Partial Friend NotInheritable Class clsDbOrderHistory

#Region "Methods - filling typed datasets"

	''' <summary>
	''' Accepts only a comma-separated list of column names, plain, bracketed or dotted, each
	''' optionally followed by ASC or DESC, so "[Date] DESC, [ID]" passes. Quotes, semicolons,
	''' parentheses, dashes and other words throw. Null, empty and blank text also pass.
	''' </summary>
	Private Shared Sub CheckOrderByClause(ByVal strOrderBy As String)
		' One sort item is a plain word name or a bracketed name of word characters and spaces,
		' optionally followed by more dotted parts, then optionally ASC or DESC after whitespace.
		' For example, "dbo.[Order Date] desc" matches. A bracketed part cannot contain ']', so
		' bracket escaping is never accepted.
		Const cstrItem As String = "(\w+|\[[\w\s]+\])(\.(\w+|\[[\w\s]+\]))*(\s+(ASC|DESC))?"
		' The pattern is anchored at both ends and the whole list inside it is optional, so
		' whitespace-only text passes. The null/empty short-circuit keeps Nothing away from
		' Regex.IsMatch, which throws on a null input. "[Date]; DROP" fails because ';' fits no
		' alternative.
		If Not String.IsNullOrEmpty(strOrderBy) AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(" & cstrItem & "(\s*,\s*" & cstrItem & ")*)?\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
			Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
		End If
	End Sub

	''' <summary>
	''' Returns every row of the table, sorted only when strOrderBy holds more than whitespace.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsOrderHistory

		Try
			' The check runs inside the Try, so a rejected clause is caught by the general handler
			' below. The caller then sees the "Invalid ORDER BY" message nested inside a second
			' ApplicationException.
			CheckOrderByClause(strOrderBy)
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"
			' Whitespace-only text passes the check, but because the trimmed length is 0 it
			' appends nothing, so no dangling " ORDER BY " is produced.
			If Not String.IsNullOrEmpty(strOrderBy) AndAlso strOrderBy.Trim().Length > 0 Then strSql &= " ORDER BY " & strOrderBy

			Using cmdTemp As New SqlCommand(strSql, scConnection)
				cmdTemp.CommandTimeout = 15
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsOrderHistory()
					' SqlDataAdapter.Fill opens a closed connection and closes it afterwards, and
					' it leaves an already open connection open, so the caller decides the
					' connection's lifetime.
					daTemp.Fill(dsTemp, "OrderHistory")
					Return dsTemp
				End Using
			End Using
		Catch excThread As System.Threading.ThreadAbortException
			' The thread abort is rethrown before the general handler can wrap it, so callers
			' still see ThreadAbortException itself.
			Throw
		Catch excAny As Exception
			' The inner exception is kept, so the SqlException details stay reachable through
			' InnerException.
			Throw New ApplicationException("clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & excAny.Message, excAny)
		End Try

	End Function

	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrderHistory

		Try
			Dim alWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

			For Each par As SqlParameter In aspParams
				' The parameter name serves as both the column name and the placeholder, so a name
				' without '@' is rejected before any SQL is built or run.
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				' Trim("@"c) removes '@' from both ends. The parameter name, less its '@', must
				' therefore equal a column name, or the server rejects the query.
				alWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
			Next

			If alWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alWhere.ToArray(), " AND ")
			End If

			Using cmdTemp As New SqlCommand(strSql, scConnection)
				cmdTemp.CommandTimeout = 15
				' The caller's own SqlParameter objects are attached to this command. A
				' SqlParameter can belong to only one SqlParameterCollection at a time.
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsOrderHistory()
					daTemp.Fill(dsTemp, "OrderHistory")
					Return dsTemp
				End Using
			End Using
		Catch excThread As System.Threading.ThreadAbortException
			Throw
		Catch excAny As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & excAny.Message, excAny)
		End Try

	End Function

	''' <summary>
	''' Builds the WHERE part before ORDER BY is appended, because SQL requires WHERE to precede
	''' ORDER BY.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrderHistory

		Try
			Dim alWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				alWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
			Next

			If alWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alWhere.ToArray(), " AND ")
			End If

			' Validation happens after the WHERE text is built, but still before the command is
			' created, so an invalid sort never reaches the server.
			CheckOrderByClause(strOrderBy)
			If Not String.IsNullOrEmpty(strOrderBy) AndAlso strOrderBy.Trim().Length > 0 Then strSql &= " ORDER BY " & strOrderBy

			Using cmdTemp As New SqlCommand(strSql, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsOrderHistory()
					daTemp.Fill(dsTemp, "OrderHistory")
					Return dsTemp
				End Using
			End Using
		Catch excThread As System.Threading.ThreadAbortException
			Throw
		Catch excAny As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & excAny.Message, excAny)
		End Try

	End Function

	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrderHistory

		Try
			Dim alWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				' The choice depends on the runtime type of Value. DBNull or Nothing is not a
				' String, so it gets '='. Under the server's default ANSI_NULLS setting, '= NULL'
				' matches no rows.
				If TypeOf par.Value Is String Then
					alWhere.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
				Else
					alWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
				End If
			Next

			If alWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alWhere.ToArray(), " AND ")
			End If

			Using cmdTemp As New SqlCommand(strSql, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsOrderHistory()
					daTemp.Fill(dsTemp, "OrderHistory")
					Return dsTemp
				End Using
			End Using
		Catch excThread As System.Threading.ThreadAbortException
			Throw
		Catch excAny As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & excAny.Message, excAny)
		End Try

	End Function

	''' <summary>
	''' Combines the LIKE/equality filter of GetDataSetLike with a validated ORDER BY that is
	''' appended after the WHERE part.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrderHistory

		Try
			Dim alWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				If TypeOf par.Value Is String Then
					alWhere.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
				Else
					alWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
				End If
			Next

			If alWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alWhere.ToArray(), " AND ")
			End If

			CheckOrderByClause(strOrderBy)
			If Not String.IsNullOrEmpty(strOrderBy) AndAlso strOrderBy.Trim().Length > 0 Then strSql &= " ORDER BY " & strOrderBy

			Using cmdTemp As New SqlCommand(strSql, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsOrderHistory()
					daTemp.Fill(dsTemp, "OrderHistory")
					Return dsTemp
				End Using
			End Using
		Catch excThread As System.Threading.ThreadAbortException
			Throw
		Catch excAny As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & excAny.Message, excAny)
		End Try

	End Function

	''' <summary>
	''' Uses a fixed WHERE on the ID column. AddWithValue infers the SQL type from the Integer
	''' argument.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsOrderHistory

		Try
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory] WHERE [ID] = @ID"

			Using cmdTemp As New SqlCommand(strSql, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsOrderHistory()
					daTemp.Fill(dsTemp, "OrderHistory")
					Return dsTemp
				End Using
			End Using
		Catch excThread As System.Threading.ThreadAbortException
			Throw
		Catch excAny As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & excAny.Message, excAny)
		End Try

	End Function

	''' <summary>
	''' The sort is validated and appended exactly as in the unfiltered overload. It changes the
	''' result only when more than one row shares the ID.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsOrderHistory

		Try
			CheckOrderByClause(strOrderBy)
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory] WHERE [ID] = @ID"
			If Not String.IsNullOrEmpty(strOrderBy) AndAlso strOrderBy.Trim().Length > 0 Then strSql &= " ORDER BY " & strOrderBy

			Using cmdTemp As New SqlCommand(strSql, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsOrderHistory()
					daTemp.Fill(dsTemp, "OrderHistory")
					Return dsTemp
				End Using
			End Using
		Catch excThread As System.Threading.ThreadAbortException
			Throw
		Catch excAny As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & excAny.Message, excAny)
		End Try

	End Function

	''' <summary>
	''' Runs the same query as GetDataSet(scConnection, intID) and still returns the whole dataset
	''' rather than a single row. Only the method name in the error message differs.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsOrderHistory

		Try
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory] WHERE [ID] = @ID"

			Using cmdTemp As New SqlCommand(strSql, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsOrderHistory()
					daTemp.Fill(dsTemp, "OrderHistory")
					Return dsTemp
				End Using
			End Using
		Catch excThread As System.Threading.ThreadAbortException
			Throw
		Catch excAny As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetRecord: Error retrieving data from table ""OrderHistory"": " & excAny.Message, excAny)
		End Try

	End Function

	''' <summary>
	''' Builds its query the same way as the equality-filtered GetDataSet and returns a dataset. Any
	''' number of matching rows is returned, not just one.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrderHistory

		Try
			Dim alWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				alWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
			Next

			If alWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alWhere.ToArray(), " AND ")
			End If

			Using cmdTemp As New SqlCommand(strSql, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsOrderHistory()
					daTemp.Fill(dsTemp, "OrderHistory")
					Return dsTemp
				End Using
			End Using
		Catch excThread As System.Threading.ThreadAbortException
			Throw
		Catch excAny As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetRecord: Error retrieving data from table ""OrderHistory"": " & excAny.Message, excAny)
		End Try

	End Function

	''' <summary>
	''' Mirrors GetDataSetLike: string values use LIKE and all other values use '='. Failures are
	''' reported under the GetRecord name.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsOrderHistory

		Try
			Dim alWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				If TypeOf par.Value Is String Then
					alWhere.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
				Else
					alWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
				End If
			Next

			If alWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alWhere.ToArray(), " AND ")
			End If

			Using cmdTemp As New SqlCommand(strSql, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsOrderHistory()
					daTemp.Fill(dsTemp, "OrderHistory")
					Return dsTemp
				End Using
			End Using
		Catch excThread As System.Threading.ThreadAbortException
			Throw
		Catch excAny As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetRecord: Error retrieving data from table ""OrderHistory"": " & excAny.Message, excAny)
		End Try

	End Function

	''' <summary>
	''' Fills a standalone typed table and returns its first row, or Nothing when the table is
	''' empty. With no ORDER BY, the server decides which row comes first. The command joins
	''' stTransaction, which SqlCommand requires when the connection has a pending local
	''' transaction.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrOrderHistory

		Dim drTemp As clsDrOrderHistory = Nothing

		Try
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

			Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				Using daTemp As New SqlDataAdapter(cmdTemp)
					' The returned row belongs to this temporary table, not to any dataset the
					' caller holds.
					Using dtTemp As New clsDtOrderHistory()
						daTemp.Fill(dtTemp)
						If dtTemp.Rows.Count > 0 Then
							' The cast relies on the typed table creating clsDrOrderHistory rows.
							' Any other row type would raise InvalidCastException, which the
							' handler below wraps.
							drTemp = CType(dtTemp.Rows(0), clsDrOrderHistory)
						End If
					End Using
				End Using
			End Using
		Catch excThread As System.Threading.ThreadAbortException
			Throw
		Catch excAny As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetDataRow: Error retrieving data from table ""OrderHistory"": " & excAny.Message, excAny)
		End Try

		' The return sits after the Try, so an empty result flows out as Nothing instead of
		' raising an error.
		Return drTemp
	End Function

	''' <summary>
	''' Applies the same equality filter as GetDataSet inside the given transaction. When several
	''' rows match, only the first one the server returns is kept.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrOrderHistory

		Dim drTemp As clsDrOrderHistory = Nothing

		Try
			Dim alWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				alWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
			Next

			If alWhere.Count > 0 Then
				strSql &= " WHERE " & Join(alWhere.ToArray(), " AND ")
			End If

			Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Using dtTemp As New clsDtOrderHistory()
						daTemp.Fill(dtTemp)
						If dtTemp.Rows.Count > 0 Then
							drTemp = CType(dtTemp.Rows(0), clsDrOrderHistory)
						End If
					End Using
				End Using
			End Using
		Catch excThread As System.Threading.ThreadAbortException
			Throw
		Catch excAny As Exception
			Throw New ApplicationException("clsDbOrderHistory.GetDataRow: Error retrieving data from table ""OrderHistory"": " & excAny.Message, excAny)
		End Try

		Return drTemp
	End Function

#End Region

End Class
