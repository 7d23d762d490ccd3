' Reads, deletes and filters rows of the PIC_OrderHistory table. The parameterised select methods
' turn each SqlParameter name, without its '@', into a bracketed column name. They join the
' resulting conditions with AND, bind the same parameter objects to the command, and fill a new
' clsDsPIC_OrderHistory under the table name "PIC_OrderHistory". The sort variants check the ORDER
' BY text against a pattern before adding it to the SQL. The Delete overloads differ only in who
' owns the connection and transaction. The lookup methods filter a typed table already in memory
' with a DataTable.Select expression built from literals. Every method rethrows
' ThreadAbortException unchanged and wraps other errors in an ApplicationException that names the
' method.
Imports System.Data.SqlClient
Imports System.Text

Partial Friend NotInheritable Class clsDbPIC_OrderHistory

#Region "Select Methods"

	''' <summary>
	''' Returns a populated dataset based on the supplied parameters, and sorts the results based on the supplied string.
	''' </summary>
	''' <returns>clsDsPIC_OrderHistory</returns>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams As SqlParameter()) As clsDsPIC_OrderHistory

		Try

			' Holds one condition per parameter; the parameter name doubles as column name, so
			' "@OrderID" yields "[OrderID] = @OrderID".
			Dim lstSqlParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"

			For Each spParam As SqlParameter In aspParams

				' The name is used both as the placeholder and as the column, so a name without
				' '@' is rejected before any SQL is built.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				lstSqlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next spParam

			' With no parameters there is no WHERE and the whole table is returned; two parameters
			' give e.g. " WHERE [OrderID] = @OrderID AND [Status] = @Status".
			If lstSqlParams.Count > 0 Then strSql &= " WHERE " & Join(lstSqlParams.ToArray, " AND ")

			' The sort text is concatenated into the SQL, so only this shape gets through. It may
			' be empty or blank (& "" turns Nothing into ""), or a comma list of words or
			' bracketed names with spaces, optionally dot-qualified, each optionally followed by
			' ASC/DESC in any case. "[DateOut] DESC, ID" passes; "ID + 1" throws.
			If Not RegularExpressions.Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

			' Blank or Nothing text already passed the pattern, so it simply adds no ORDER BY.
			If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

			Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)

				' Every command in this file uses a 15-second timeout.
				scCmd.CommandTimeout = 15
				' The caller's own SqlParameter objects are attached here. A SqlParameter can
				' belong to only one SqlParameterCollection at a time.
				scCmd.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCmd)

					Dim dsReturn As New clsDsPIC_OrderHistory
					' SqlDataAdapter.Fill opens a closed connection and closes it afterwards, and
					' leaves an already open one open.
					sdaAdapter.Fill(dsReturn, "PIC_OrderHistory")

					Return dsReturn

				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException

			' Lets thread aborts pass through without being wrapped as data errors.
			Throw

		Catch exp As Exception

			' Other failures are wrapped with the underlying message, and the original is kept as
			' InnerException.
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Returns a populated dataset based on the supplied parameters, using LIKE for strings.
	''' </summary>
	''' <returns>clsDsPIC_OrderHistory</returns>
	Friend Shared Function GetDataSetLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams As SqlParameter()) As clsDsPIC_OrderHistory

		Try

			Dim lstSqlParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' String values are compared with LIKE, so the caller can put % or _ wildcards in
				' the value; "@Status" = "Open%" gives "[Status] LIKE @Status".
				If TypeOf spParam.Value Is String Then

					lstSqlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

				Else

					' Non-string values, such as numbers and dates, keep exact equality.
					lstSqlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

				End If

			Next spParam

			' Same AND-joined WHERE as the other parameterised selects; no parameters means all
			' rows.
			If lstSqlParams.Count > 0 Then strSql &= " WHERE " & Join(lstSqlParams.ToArray, " AND ")

			Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)

				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCmd)

					Dim dsReturn As New clsDsPIC_OrderHistory
					' Results land in the "PIC_OrderHistory" table of a fresh typed dataset.
					sdaAdapter.Fill(dsReturn, "PIC_OrderHistory")

					Return dsReturn

				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException

			Throw

		Catch exp As Exception

			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Returns a populated dataset based on the supplied parameters, sorted using the supplied string, and using LIKE for strings.
	''' </summary>
	''' <returns>clsDsPIC_OrderHistory</returns>
	Friend Shared Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams As SqlParameter()) As clsDsPIC_OrderHistory

		Try

			Dim lstSqlParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Same string/LIKE versus non-string/= rule as GetDataSetLike, with sorting added
				' below.
				If TypeOf spParam.Value Is String Then

					lstSqlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

				Else

					lstSqlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

				End If

			Next spParam

			If lstSqlParams.Count > 0 Then strSql &= " WHERE " & Join(lstSqlParams.ToArray, " AND ")

			' Checked after the WHERE is built but before ORDER BY is appended; a rejected sort
			' throws before any database call.
			If Not RegularExpressions.Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

			' ORDER BY always comes after the WHERE clause, so these two steps must stay in this
			' order.
			If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

			Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)

				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCmd)

					Dim dsReturn As New clsDsPIC_OrderHistory
					sdaAdapter.Fill(dsReturn, "PIC_OrderHistory")

					Return dsReturn

				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException

			Throw

		Catch exp As Exception

			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Returns a populated dataset based on the primary key.
	''' </summary>
	''' <returns>clsDsPIC_OrderHistory</returns>
	Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDsPIC_OrderHistory

		Try

			' Fixed lookup by ID; the dataset comes back with an empty table when no row matches.
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] WHERE [ID] = @ID"

			Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)

				scCmd.CommandTimeout = 15
				' AddWithValue infers an integer SQL type from intID.
				scCmd.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlDataAdapter(scCmd)

					Dim dsReturn As New clsDsPIC_OrderHistory
					sdaAdapter.Fill(dsReturn, "PIC_OrderHistory")

					Return dsReturn

				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException

			Throw

		Catch exp As Exception

			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Returns a populated dataset based on the primary key.
	''' </summary>
	''' <returns>clsDsPIC_OrderHistory</returns>
	Friend Shared Function GetRecord(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDsPIC_OrderHistory

		Try

			' Same query and binding as GetDataSet(intID); only the error message prefix differs.
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] WHERE [ID] = @ID"

			Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)

				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlDataAdapter(scCmd)

					Dim dsReturn As New clsDsPIC_OrderHistory
					sdaAdapter.Fill(dsReturn, "PIC_OrderHistory")

					Return dsReturn

				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException

			Throw

		Catch exp As Exception

			Throw New ApplicationException("clsDbPIC_OrderHistory.GetRecord: Error retrieving data from table ""PIC_OrderHistory"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Returns a populated dataset based on the supplied parameters.
	''' </summary>
	''' <returns>clsDsPIC_OrderHistory</returns>
	Friend Shared Function GetRecord(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams As SqlParameter()) As clsDsPIC_OrderHistory

		Try

			Dim lstSqlParams As New List(Of String)
			' Despite the name, every row matching all parameters is returned, not just one.
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				lstSqlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next spParam

			If lstSqlParams.Count > 0 Then strSql &= " WHERE " & Join(lstSqlParams.ToArray, " AND ")

			Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)

				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCmd)

					Dim dsReturn As New clsDsPIC_OrderHistory
					sdaAdapter.Fill(dsReturn, "PIC_OrderHistory")

					Return dsReturn

				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException

			Throw

		Catch exp As Exception

			Throw New ApplicationException("clsDbPIC_OrderHistory.GetRecord: Error retrieving data from table ""PIC_OrderHistory"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Returns a populated dataset based on the supplied parameters, using LIKE for strings.
	''' </summary>
	''' <returns>clsDsPIC_OrderHistory</returns>
	Friend Shared Function GetRecordLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams As SqlParameter()) As clsDsPIC_OrderHistory

		Try

			Dim lstSqlParams As New List(Of String)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' String parameters match with LIKE and all others with =, as in GetDataSetLike.
				If TypeOf spParam.Value Is String Then

					lstSqlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

				Else

					lstSqlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

				End If

			Next spParam

			If lstSqlParams.Count > 0 Then strSql &= " WHERE " & Join(lstSqlParams.ToArray, " AND ")

			Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)

				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCmd)

					Dim dsReturn As New clsDsPIC_OrderHistory
					sdaAdapter.Fill(dsReturn, "PIC_OrderHistory")

					Return dsReturn

				End Using

			End Using

		Catch exp As System.Threading.ThreadAbortException

			Throw

		Catch exp As Exception

			' Wrapped like the other selects, and the InnerException holds the original error.
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetRecord: Error retrieving data from table ""PIC_OrderHistory"": " & exp.Message, exp)

		End Try

	End Function

	''' <summary>
	''' Self-contained delete for callers without a connection of their own.
	''' </summary>
	Friend Shared Sub Delete(intID As Integer)

		Try
			Dim strSQL As String = "DELETE FROM [PIC_OrderHistory] WHERE [ID] = @ID"

			' Opens its own connection from Settings.RmsConnectionString with no transaction, so
			' the delete commits as soon as it runs.
			Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
				sqlConnection.Open()
				Using sqlCommand As New SqlCommand(strSQL, sqlConnection)
					sqlCommand.CommandTimeout = 15
					sqlCommand.Parameters.AddWithValue("@ID", intID)
					' The affected-row count is ignored, so deleting an ID that does not exist
					' completes without error.
					sqlCommand.ExecuteNonQuery()
				End Using
				' The connection is closed explicitly, and the Using block disposes it as well.
				sqlConnection.Close()
			End Using

		Catch exp As System.Threading.ThreadAbortException

			Throw

		Catch exp As Exception

			Throw New ApplicationException("clsDbPIC_OrderHistory.Delete: Error deleting data from table ""PIC_OrderHistory"": " & exp.Message, exp)

		End Try
	End Sub

	''' <summary>
	''' Runs on the caller's connection, which must already be open because ExecuteNonQuery does not
	''' open it.
	''' </summary>
	Friend Shared Sub Delete(scConnection As SqlConnection, intID As Integer)
		Try
			Dim strSql As String = "DELETE FROM [PIC_OrderHistory] WHERE [ID] = @ID"

			' No transaction is attached. If the connection has a pending transaction, SqlCommand
			' requires it to be set, so use the transactional overload then.
			Using scCmd As New SqlCommand(strSql, scConnection)

				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)

				scCmd.ExecuteNonQuery()

			End Using

		Catch exp As System.Threading.ThreadAbortException

			Throw

		Catch exp As Exception

			Throw New ApplicationException("clsDbPIC_OrderHistory.Delete: Error deleting data from table ""PIC_OrderHistory"": " & exp.Message, exp)

		End Try
	End Sub

	''' <summary>
	''' Deletes inside the caller's transaction; committing or rolling back is left to the caller.
	''' </summary>
	Friend Shared Sub Delete(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer)
		Try

			Dim strSql As String = "DELETE FROM [PIC_OrderHistory] WHERE [ID] = @ID"

			Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)

				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)

				' The delete takes effect only when the caller's transaction is committed.
				scCmd.ExecuteNonQuery()

			End Using

		Catch exp As System.Threading.ThreadAbortException

			Throw

		Catch exp As Exception

			Throw New ApplicationException("clsDbPIC_OrderHistory.Delete: Error deleting data from table ""PIC_OrderHistory"": " & exp.Message, exp)

		End Try
	End Sub

#End Region

#Region "LookupDataRowFromTable Methods"

	''' <summary>
	''' Finds the first row of an already-loaded typed table that matches all parameters, without
	''' touching the database.
	''' </summary>
	Friend shared Function LookupDataRowFromTable( _
		dtTable As clsDbPIC_OrderHistory.clsDtPIC_OrderHistory, _
		ParamArray aspParams As SqlParameter() _
	) As clsDbPIC_OrderHistory.clsDrPIC_OrderHistory

		' Collects DataTable filter conditions. Values are written as literals in the expression,
		' because DataTable.Select takes no parameters.
		Dim lstLookup As New List(Of String)

		Try

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				If TypeOf spParam.Value Is String Then

					' Strings are quoted with single quotes doubled, so O'Neil becomes Name =
					' 'O''Neil'. The column name is the parameter name minus its first character
					' and is not bracketed.
					lstLookup.Add(spParam.ParameterName.Substring(1) & " = '" & DirectCast(spParam.Value, String).Replace("'", "''") & "'")

				ElseIf TypeOf spParam.Value Is Boolean Then

					' Booleans are written as the quoted text 'True' or 'False'.
					lstLookup.Add(spParam.ParameterName.Substring(1) & " = '" & CBool(spParam.Value) & "'")

				ElseIf TypeOf spParam.Value Is Date Then

					' Dates are written between # marks in the invariant culture's general
					' date/time format, so the filter reads the same whatever the machine's
					' culture.
					lstLookup.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))

				ElseIf IsNumeric(spParam.Value) Then

					' Strings were caught above, so this handles numeric types. The invariant
					' culture keeps '.' as the decimal point: a Quantity of 2.5 gives "Quantity =
					' 2.5".
					lstLookup.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))

				Else

					' Any value of another type stops the whole lookup with an error naming the
					' type and field.
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")

				End If

			Next

			' With no parameters the filter is an empty string, and Select returns every row.
			Dim drReturn() As DataRow = dtTable.Select(Join(lstLookup.ToArray, " AND "))
			' No match gives Nothing rather than an exception, so callers must check for Nothing.
			If (drReturn Is Nothing) OrElse (drReturn.Length = 0) Then Return Nothing
			' Only the first match in the table's row order is returned, and any further matches
			' are ignored.
			Return DirectCast(drReturn(0), clsDbPIC_OrderHistory.clsDrPIC_OrderHistory)

		Catch exp As System.Threading.ThreadAbortException

			Throw

		Catch exp As Exception

			Throw New ApplicationException("clsDbPIC_OrderHistory.LookupDataRowFromTable: Error filtering data in table ""PIC_OrderHistory"": " & exp.Message, exp)

		End Try

	End Function

#End Region

#Region "LookupDataTableFromTable Methods"

	''' <summary>
	''' Returns all in-memory matches as a new table, leaving the source table unchanged.
	''' </summary>
	Friend shared Function LookupDataTableFromTable( _
		dtTable As clsDbPIC_OrderHistory.clsDtPIC_OrderHistory, _
		ParamArray aspParams As SqlParameter() _
	) As clsDbPIC_OrderHistory.clsDtPIC_OrderHistory

		Dim lstLookup As New List(Of String)

		Try

			' A new empty table with the same typed schema receives copies of the matches.
			Dim dtReturn As New clsDbPIC_OrderHistory.clsDtPIC_OrderHistory

			For Each spParam As SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				If TypeOf spParam.Value Is String Then

					' Filter literals are built exactly as in LookupDataRowFromTable.
					lstLookup.Add(spParam.ParameterName.Substring(1) & " = '" & DirectCast(spParam.Value, String).Replace("'", "''") & "'")

				ElseIf TypeOf spParam.Value Is Boolean Then

					lstLookup.Add(spParam.ParameterName.Substring(1) & " = '" & CBool(spParam.Value) & "'")

				ElseIf TypeOf spParam.Value Is Date Then

					lstLookup.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))

				ElseIf IsNumeric(spParam.Value) Then

					lstLookup.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))

				Else

					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")

				End If

			Next

			' An empty filter matches every row, so calling with no parameters copies the whole
			' table.
			Dim drReturn() As DataRow = dtTable.Select(Join(lstLookup.ToArray, " AND "))

			If drReturn IsNot Nothing Then
				For Each drLoopVariable As clsDbPIC_OrderHistory.clsDrPIC_OrderHistory In drReturn
					' ImportRow copies each row's values and row state into dtReturn, and the
					' source row stays in dtTable.
					dtReturn.ImportRow(drLoopVariable)
				Next
			End If

			' When nothing matches, an empty table is returned rather than Nothing.
			Return dtReturn

		Catch exp As System.Threading.ThreadAbortException

			Throw

		Catch exp As Exception

			Throw New ApplicationException("clsDbPIC_OrderHistory.LookupDataTableFromTable: Error filtering data in table ""PIC_OrderHistory"": " & exp.Message, exp)

		End Try

	End Function

#End Region

End Class
