' Reads rows of the POD_OrderUpdateHistory table into the typed dataset
' clsDsPOD_OrderUpdateHistory, or for the GetDataRow family into a single typed row, always
' selecting the same three columns ID, LastUpdated and RMSID. The filtered overloads turn each
' SqlParameter into a WHERE condition whose column is the parameter name without its '@'. The
' conditions are joined with AND, so callers pick the filter columns by naming their parameters.
' The Like overloads use LIKE for string values. The Sort overloads append a caller-supplied ORDER
' BY only after it passes an identifier-list pattern. Every method wraps failures, except thread
' aborts, in an ApplicationException that keeps the original as inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPOD_OrderUpdateHistory

#Region " Get Data Methods "

	'####################
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsPOD_OrderUpdateHistory
		'####################

		Try
			'''''''''''''''''''''''''''''''''''
			Dim strSQL As String = _
			 "SELECT [ID], [LastUpdated], [RMSID] " & _
			 "FROM [POD_OrderUpdateHistory]"

			'''''''''''''''''''''''''''''''''''
			Using scCommand As New SqlCommand(strSQL, scConnection)
				' Each command in this class gets the same 15-second limit; a query that runs
				' longer raises a SqlException, which the Catch below wraps.
				scCommand.CommandTimeout = 15

				Using sdAdapter As New SqlDataAdapter(scCommand)

					Dim dsReturnDataSet As New clsDsPOD_OrderUpdateHistory
					' Fill loads the rows into the dataset table named POD_OrderUpdateHistory, the
					' same name used by every dataset method here; with no WHERE clause that is
					' the whole table. SqlDataAdapter opens the connection itself if it is closed
					' and closes it again afterwards.
					sdAdapter.Fill(dsReturnDataSet, "POD_OrderUpdateHistory")

					' Returning inside the Using blocks still disposes the command and adapter;
					' the dataset itself is handed to the caller, who owns it.
					Return dsReturnDataSet
				End Using
			End Using
			'''''''''''''''''''''''''''''''''''

		Catch exp As System.Threading.ThreadAbortException
			' Thread aborts are rethrown unchanged so the general handler below does not turn them
			' into an ApplicationException.
			Throw
		Catch exp As Exception
			' Any other failure, including SQL errors and timeouts, becomes an
			' ApplicationException whose message carries the method name, table name and original
			' message, with the original kept as InnerException.
			Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataSet: Error retrieving data from table ""POD_OrderUpdateHistory"": " & exp.Message, exp)
		End Try

	End Function

	'####################
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsPOD_OrderUpdateHistory
		'####################

		Try
			' The ORDER BY text is concatenated into the SQL, so it must match this
			' case-insensitive pattern: comma-separated items, each a plain word or a bracketed
			' name of word characters and spaces, optionally dot-qualified, optionally followed by
			' ASC or DESC. For example "[LastUpdated] DESC, ID" passes, while "ID -1" fails
			' because "-1" is neither a name nor a direction. Nothing, an empty string or blanks
			' also match because the whole list is optional.
			If (Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$")) Then
				' This exception is raised inside the Try, so the general Catch wraps it again and
				' callers find it as the InnerException.
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If

			'''''''''''''''''''''''''''''''''''
			Dim strSQL As String = _
			 "SELECT [ID], [LastUpdated], [RMSID] " & _
			 "FROM [POD_OrderUpdateHistory]" & _
			 " ORDER BY " & strOrderBy

			'''''''''''''''''''''''''''''''''''
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				Using sdAdapter As New SqlDataAdapter(scCommand)

					Dim dsReturnDataSet As New clsDsPOD_OrderUpdateHistory
					sdAdapter.Fill(dsReturnDataSet, "POD_OrderUpdateHistory")

					Return dsReturnDataSet
				End Using
			End Using
			'''''''''''''''''''''''''''''''''''

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			' The message shares GetDataSet's prefix, so only the stack trace shows that the
			' sorted overload failed.
			Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataSet: Error retrieving data from table ""POD_OrderUpdateHistory"": " & exp.Message, exp)
		End Try

	End Function

	'####################
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_OrderUpdateHistory
		'####################

		Try
			'''''''''''''''''''''''''''''''''''
			Dim slParams As New List(Of String)

			Dim spParam As SqlParameter
			Dim strSQL As String =
			 "SELECT [ID], [LastUpdated], [RMSID] " &
			 "FROM [POD_OrderUpdateHistory]"

			' Each parameter becomes one equality test whose column is the parameter name, e.g. a
			' parameter named "@RMSID" yields "[RMSID] = @RMSID", so the name must match a column
			' of the table or the server rejects the query.
			For Each spParam In aspParams
				' Names without a leading '@' are refused before any SQL is sent, because the name
				' serves both as the column and as the placeholder. A Nothing entry in the array
				' fails here on ParameterName and is wrapped like any other error.
				If (spParam.ParameterName.StartsWith("@") = False) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Trim removes '@' from both ends of the name, so "@ID" becomes "ID" inside the
				' brackets.
				slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If (slParams.Count > 0) Then
				' Two parameters @ID and @RMSID give " WHERE [ID] = @ID AND [RMSID] = @RMSID";
				' with none, no WHERE is added and every row is returned.
				strSQL &= " WHERE " & Join(slParams.ToArray, " AND ")
			End If

			'''''''''''''''''''''''''''''''''''
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				' The same SqlParameter objects supply the values for the placeholders built
				' above; AddRange rejects a SqlParameter already contained in another command's
				' collection.
				scCommand.Parameters.AddRange(aspParams)

				Using sdAdapter As New SqlDataAdapter(scCommand)

					Dim dsReturnDataSet As New clsDsPOD_OrderUpdateHistory
					sdAdapter.Fill(dsReturnDataSet, "POD_OrderUpdateHistory")

					Return dsReturnDataSet
				End Using
			End Using
			'''''''''''''''''''''''''''''''''''

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataSet: Error retrieving data from table ""POD_OrderUpdateHistory"": " & exp.Message, exp)
		End Try

	End Function

	'####################
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_OrderUpdateHistory
		'####################

		Try
			'''''''''''''''''''''''''''''''''''
			Dim slParams As New List(Of String)

			Dim spParam As SqlParameter
			Dim strSQL As String =
			 "SELECT [ID], [LastUpdated], [RMSID] " &
			 "FROM [POD_OrderUpdateHistory]"

			' Builds the WHERE conditions exactly as the filtered GetDataSet does.
			For Each spParam In aspParams
				If (spParam.ParameterName.StartsWith("@") = False) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If (slParams.Count > 0) Then
				strSQL &= " WHERE " & Join(slParams.ToArray, " AND ")
			End If

			' Checked after the WHERE clause is built but before ORDER BY is appended and before
			' the command exists, so a rejected sort expression never reaches the server; the
			' pattern is the one GetDataSetSort uses.
			If (Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$")) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If

			' Filters come before ORDER BY, as SQL requires, e.g. " WHERE [ID] = @ID ORDER BY
			' LastUpdated DESC".
			strSQL &= " ORDER BY " & strOrderBy

			'''''''''''''''''''''''''''''''''''
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				' Parameters are attached only after the SQL text is complete; their names must
				' equal the placeholders written into the WHERE clause.
				scCommand.Parameters.AddRange(aspParams)

				Using sdAdapter As New SqlDataAdapter(scCommand)

					Dim dsReturnDataSet As New clsDsPOD_OrderUpdateHistory
					sdAdapter.Fill(dsReturnDataSet, "POD_OrderUpdateHistory")

					Return dsReturnDataSet
				End Using
			End Using
			'''''''''''''''''''''''''''''''''''

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataSet: Error retrieving data from table ""POD_OrderUpdateHistory"": " & exp.Message, exp)
		End Try

	End Function

	'####################
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_OrderUpdateHistory
		'####################

		Try
			'''''''''''''''''''''''''''''''''''
			Dim slParams As New List(Of String)

			Dim spParam As SqlParameter
			Dim strSQL As String =
			 "SELECT [ID], [LastUpdated], [RMSID] " &
			 "FROM [POD_OrderUpdateHistory]"

			For Each spParam In aspParams
				If (spParam.ParameterName.StartsWith("@") = False) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Only values that are .NET Strings switch to LIKE, so wildcards in them apply: a
				' value "ORD%" on @RMSID gives "[RMSID] LIKE @RMSID" and matches values starting
				' with ORD. Numbers, dates, Nothing and DBNull are not strings and stay as
				' equality tests.
				If (TypeOf (spParam.Value) Is String) Then
					slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (slParams.Count > 0) Then
				strSQL &= " WHERE " & Join(slParams.ToArray, " AND ")
			End If

			'''''''''''''''''''''''''''''''''''
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdAdapter As New SqlDataAdapter(scCommand)

					Dim dsReturnDataSet As New clsDsPOD_OrderUpdateHistory
					sdAdapter.Fill(dsReturnDataSet, "POD_OrderUpdateHistory")

					Return dsReturnDataSet
				End Using
			End Using
			'''''''''''''''''''''''''''''''''''

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataSet: Error retrieving data from table ""POD_OrderUpdateHistory"": " & exp.Message, exp)
		End Try

	End Function

	'####################
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_OrderUpdateHistory
		'####################

		Try
			'''''''''''''''''''''''''''''''''''
			Dim slParams As New List(Of String)

			Dim spParam As SqlParameter
			Dim strSQL As String =
			 "SELECT [ID], [LastUpdated], [RMSID] " &
			 "FROM [POD_OrderUpdateHistory]"

			For Each spParam In aspParams
				If (spParam.ParameterName.StartsWith("@") = False) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Same per-parameter choice between LIKE and equality as GetDataSetLike.
				If (TypeOf (spParam.Value) Is String) Then
					slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (slParams.Count > 0) Then
				strSQL &= " WHERE " & Join(slParams.ToArray, " AND ")
			End If

			' Validated only after the filters are built, so when both a parameter name and the
			' sort text are wrong, the parameter error is reported.
			If (Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$")) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If

			strSQL &= " ORDER BY " & strOrderBy

			'''''''''''''''''''''''''''''''''''
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdAdapter As New SqlDataAdapter(scCommand)

					Dim dsReturnDataSet As New clsDsPOD_OrderUpdateHistory
					sdAdapter.Fill(dsReturnDataSet, "POD_OrderUpdateHistory")

					Return dsReturnDataSet
				End Using
			End Using
			'''''''''''''''''''''''''''''''''''

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataSet: Error retrieving data from table ""POD_OrderUpdateHistory"": " & exp.Message, exp)
		End Try

	End Function

	'####################
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection) As clsDsPOD_OrderUpdateHistory
		'####################

		Try
			'''''''''''''''''''''''''''''''''''
			Dim strSQL As String = _
			 "SELECT [ID], [LastUpdated], [RMSID] " & _
			 "FROM [POD_OrderUpdateHistory]"

			'''''''''''''''''''''''''''''''''''
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15

				Using sdAdapter As New SqlDataAdapter(scCommand)

					Dim dsReturnDataSet As New clsDsPOD_OrderUpdateHistory
					' Despite the name, nothing limits the result to one record: without a filter
					' every row of the table is loaded into the dataset.
					sdAdapter.Fill(dsReturnDataSet, "POD_OrderUpdateHistory")

					Return dsReturnDataSet
				End Using
			End Using
			'''''''''''''''''''''''''''''''''''

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetRecord: Error retrieving data from table ""POD_OrderUpdateHistory"": " & exp.Message, exp)
		End Try

	End Function

	'####################
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_OrderUpdateHistory
		'####################

		Try
			'''''''''''''''''''''''''''''''''''
			Dim slParams As New List(Of String)

			Dim spParam As SqlParameter
			Dim strSQL As String = _
			 "SELECT [ID], [LastUpdated], [RMSID] " & _
			 "FROM [POD_OrderUpdateHistory]"

			For Each spParam In aspParams
				If (spParam.ParameterName.StartsWith("@") = False) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Equality filters can still match several rows, and all of them are kept in the
				' returned dataset.
				slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If (slParams.Count > 0) Then
				strSQL &= " WHERE " & Join(slParams.ToArray, " AND ")
			End If

			'''''''''''''''''''''''''''''''''''
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdAdapter As New SqlDataAdapter(scCommand)

					Dim dsReturnDataSet As New clsDsPOD_OrderUpdateHistory
					sdAdapter.Fill(dsReturnDataSet, "POD_OrderUpdateHistory")

					Return dsReturnDataSet
				End Using
			End Using
			'''''''''''''''''''''''''''''''''''

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetRecord: Error retrieving data from table ""POD_OrderUpdateHistory"": " & exp.Message, exp)
		End Try

	End Function

	'####################
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_OrderUpdateHistory
		'####################

		Try
			'''''''''''''''''''''''''''''''''''
			Dim slParams As New List(Of String)

			Dim spParam As SqlParameter
			Dim strSQL As String = _
			 "SELECT [ID], [LastUpdated], [RMSID] " & _
			 "FROM [POD_OrderUpdateHistory]"

			For Each spParam In aspParams
				If (spParam.ParameterName.StartsWith("@") = False) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Same rule as GetDataSetLike: String values use LIKE, all others use equality.
				If (TypeOf (spParam.Value) Is String) Then
					slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (slParams.Count > 0) Then
				strSQL &= " WHERE " & Join(slParams.ToArray, " AND ")
			End If

			'''''''''''''''''''''''''''''''''''
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdAdapter As New SqlDataAdapter(scCommand)

					Dim dsReturnDataSet As New clsDsPOD_OrderUpdateHistory
					sdAdapter.Fill(dsReturnDataSet, "POD_OrderUpdateHistory")

					Return dsReturnDataSet
				End Using
			End Using
			'''''''''''''''''''''''''''''''''''

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetRecord: Error retrieving data from table ""POD_OrderUpdateHistory"": " & exp.Message, exp)
		End Try

	End Function

	'####################
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbPOD_OrderUpdateHistory.clsDrPOD_OrderUpdateHistory
		'####################

		Dim drReturn As clsDbPOD_OrderUpdateHistory.clsDrPOD_OrderUpdateHistory = Nothing

		' Unlike the dataset methods, drReturn is returned after the Try, so it stays Nothing when
		' the query finds no rows.
		Try
			'''''''''''''''''''''''''''''''''''
			Dim strSQL As String = _
				"SELECT [ID], [LastUpdated], [RMSID] " & _
				"FROM [POD_OrderUpdateHistory]"

			'''''''''''''''''''''''''''''''''''
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' The command is tied to stTransaction, so the read sees that transaction's own
				' uncommitted changes and must run on the connection the transaction was started
				' on.
				scCommand.CommandTimeout = 15

				Using sdAdapter As New SqlDataAdapter(scCommand)
					' The typed data table exists only for this call; its first row is what the
					' caller gets back.
					Using dtPOD_OrderUpdateHistory As New clsDbPOD_OrderUpdateHistory.clsDtPOD_OrderUpdateHistory
						sdAdapter.Fill(dtPOD_OrderUpdateHistory)

						' Without ORDER BY the database does not guarantee which row comes first,
						' so with several matches any one of them may be returned.
						If (dtPOD_OrderUpdateHistory.Rows.Count() > 0) Then
							drReturn = dtPOD_OrderUpdateHistory.Rows(0)
						End If

					End Using
				End Using
			End Using
			'''''''''''''''''''''''''''''''''''

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataRow: Error retrieving data from table ""POD_OrderUpdateHistory"": " & exp.Message, exp)
		End Try

		Return drReturn

	End Function

	'####################
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbPOD_OrderUpdateHistory.clsDrPOD_OrderUpdateHistory
		'####################

		Dim drReturn As clsDbPOD_OrderUpdateHistory.clsDrPOD_OrderUpdateHistory = Nothing

		Try
			'''''''''''''''''''''''''''''''''''
			Dim slParams As New List(Of String)

			Dim spParam As SqlParameter
			Dim strSQL As String = _
				"SELECT [ID], [LastUpdated], [RMSID] " & _
				"FROM [POD_OrderUpdateHistory]"

			' Filters are built as in GetDataSet; pass enough parameters to match a single row,
			' since only the first match is returned.
			For Each spParam In aspParams
				If (spParam.ParameterName.StartsWith("@") = False) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If (slParams.Count > 0) Then
				strSQL &= " WHERE " & Join(slParams.ToArray, " AND ")
			End If

			'''''''''''''''''''''''''''''''''''
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdAdapter As New SqlDataAdapter(scCommand)
					Using dtPOD_OrderUpdateHistory As New clsDbPOD_OrderUpdateHistory.clsDtPOD_OrderUpdateHistory
						sdAdapter.Fill(dtPOD_OrderUpdateHistory)

						If (dtPOD_OrderUpdateHistory.Rows.Count() > 0) Then
							drReturn = dtPOD_OrderUpdateHistory.Rows(0)
						End If

					End Using
				End Using
			End Using
			'''''''''''''''''''''''''''''''''''

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataRow: Error retrieving data from table ""POD_OrderUpdateHistory"": " & exp.Message, exp)
		End Try

		Return drReturn

	End Function

	'####################
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbPOD_OrderUpdateHistory.clsDrPOD_OrderUpdateHistory
		'####################

		Dim drReturn As clsDbPOD_OrderUpdateHistory.clsDrPOD_OrderUpdateHistory = Nothing

		Try
			'''''''''''''''''''''''''''''''''''
			Dim slParams As New List(Of String)

			Dim spParam As SqlParameter
			Dim strSQL As String = _
				"SELECT [ID], [LastUpdated], [RMSID] " & _
				"FROM [POD_OrderUpdateHistory]"

			For Each spParam In aspParams
				If (spParam.ParameterName.StartsWith("@") = False) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' As in GetDataSetLike, string values become LIKE tests, so a pattern matching
				' several rows still yields just one of them.
				If (TypeOf (spParam.Value) Is String) Then
					slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					slParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (slParams.Count > 0) Then
				strSQL &= " WHERE " & Join(slParams.ToArray, " AND ")
			End If

			'''''''''''''''''''''''''''''''''''
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdAdapter As New SqlDataAdapter(scCommand)
					Using dtPOD_OrderUpdateHistory As New clsDbPOD_OrderUpdateHistory.clsDtPOD_OrderUpdateHistory
						sdAdapter.Fill(dtPOD_OrderUpdateHistory)

						If (dtPOD_OrderUpdateHistory.Rows.Count() > 0) Then
							drReturn = dtPOD_OrderUpdateHistory.Rows(0)
						End If

					End Using
				End Using
			End Using
			'''''''''''''''''''''''''''''''''''

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataRow: Error retrieving data from table ""POD_OrderUpdateHistory"": " & exp.Message, exp)
		End Try

		' Nothing when no row matched the filters.
		Return drReturn

	End Function

#End Region

End Class
