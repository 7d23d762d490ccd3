' Reads rows of the Cashier table into the strongly typed clsDtCashier table and its clsDrCashier
' rows through ADO.NET. Every method follows the same path: build a SELECT over one fixed list of
' columns, optionally add a WHERE clause built from parameter names and an ORDER BY, open a new
' connection from Settings.RmsConnectionString, fill a new clsDtCashier through a SqlDataAdapter,
' and return either the table or its first row. The filtering methods take each column name from
' the parameter name with the '@' removed, so callers must name parameters after the columns. No
' state is shared between calls, because each method opens and disposes its own connection. Any
' failure other than ThreadAbortException reaches the caller as an ApplicationException that keeps
' the original as its inner exception.
Partial Friend NotInheritable Class clsDbCashier

#Region " Select Methods "

	''' <summary>
	''' Returns a strongly-typed DataRow from the Cashier table.
	''' </summary>
	''' <param name="aspParams">SqlParameter array of column/value pairs on which to match records.</param>
	''' <returns>clsDrCashier object.</returns>
	Friend Shared Function GetDataRow( _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrCashier

		' Stays Nothing when no row matches, so an empty result comes back as Nothing rather than
		' as an exception.
		Dim drData As clsDrCashier = Nothing

		Try
			' Collects one condition per parameter; the conditions are joined with AND, so a row
			' must satisfy all of them.
			Dim slstWhereParts As New List(Of String)
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				' A name without the leading '@' is rejected before any connection opens; because
				' this throw is inside the Try, the caller receives it wrapped by the general
				' handler below.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim("@"c) strips '@' from both ends of the name, so "@StoreID" becomes the
				' column "[StoreID]", while the untrimmed name stays as the placeholder that binds
				' the value, giving "[StoreID] = @StoreID".
				slstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters no WHERE is added and every row is selected, of which only the
			' first is returned.
			If slstWhereParts.Count > 0 Then strSql += " WHERE " & Join(slstWhereParts.ToArray(), " AND ")

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					' Gives up after 15 seconds instead of the provider default; a timeout
					' surfaces as the wrapped ApplicationException.
					scCommand.CommandTimeout = 15
					' Binds the caller's own parameter objects, so the placeholder names written
					' into the SQL above match the command's parameters exactly.
					scCommand.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
						Using dtTable As New clsDtCashier
							' The connection is already open, so Fill uses it as it is; result
							' columns map onto the typed table's columns by name.
							daAdapter.Fill(dtTable)
							' When several rows match, only the first in the order the server
							' returns is kept; the DirectCast relies on clsDtCashier creating
							' clsDrCashier rows.
							If dtTable.Rows.Count > 0 Then drData = DirectCast(dtTable.Rows(0), clsDrCashier)
						End Using
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Every other failure, including SQL errors, timeouts and the '@' check above, is
			' wrapped with the table name while the original stays available as InnerException.
			Throw New ApplicationException("clsDbCashier.GetDataRow: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return drData

	End Function

	''' <summary>
	''' Returns a strongly-typed DataRow from the Cashier table, using <c>LIKE</c> operator.
	''' </summary>
	''' <param name="aspParams">SqlParameter array of column/value pairs on which to match records.</param>
	''' <returns>clsDrCashier object.</returns>
	Friend Shared Function GetDataRowLike( _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrCashier

		' Stays Nothing when no row matches the pattern conditions.
		Dim drData As clsDrCashier = Nothing

		Try
			Dim slstWhereParts As New List(Of String)
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Only String values use LIKE; numbers, dates and other types still compare with
				' '='. For example, "@Name" set to "Jo%" gives "[Name] LIKE @Name" and matches any
				' name starting with Jo, while "@StoreID" set to 3 gives "[StoreID] = @StoreID".
				If TypeOf spParam.Value Is String Then
					' Wildcards come only from the caller's value, so a string without % or _
					' matches the way an equality test would.
					slstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					slstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' Conditions are ANDed, and with no parameters the first row of the whole table is
			' returned.
			If slstWhereParts.Count > 0 Then strSql += " WHERE " & Join(slstWhereParts.ToArray(), " AND ")

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
						Using dtTable As New clsDtCashier
							daAdapter.Fill(dtTable)
							' Only the first matching row is kept, so a broad pattern can return
							' any one of several cashiers.
							If dtTable.Rows.Count > 0 Then drData = DirectCast(dtTable.Rows(0), clsDrCashier)
						End Using
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Keeps thread aborts out of the wrapping below.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataRow: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return drData

	End Function

	''' <summary>
	''' Returns a strongly-typed DataRow from the Cashier table.
	''' </summary>
	''' <param name="intID">ID value of row to return.</param>
	''' <returns>clsDrCashier object.</returns>
	Friend Shared Function GetDataRow( _
	   ByVal intID As Integer _
	 ) As clsDrCashier

		Dim drData As clsDrCashier = Nothing

		Try
			' The query text is fixed, and the single value arrives through @ID, so no parameter
			' naming rules apply here.
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] WHERE [ID] = @ID"

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument.
					scCommand.Parameters.AddWithValue("@ID", intID)

					Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
						Using dtTable As New clsDtCashier
							daAdapter.Fill(dtTable)
							' Returns Nothing when no row has this ID; the code does not check
							' that ID is unique and takes the first row.
							If dtTable.Rows.Count > 0 Then drData = DirectCast(dtTable.Rows(0), clsDrCashier)
						End Using
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Thread aborts pass through unwrapped.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataRow: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return drData

	End Function

	''' <summary>
	''' Returns a strongly-typed DataTable from the Cashier table.
	''' </summary>
	''' <returns>clsDtCashier object.</returns>
	Friend Shared Function GetDataTable() As clsDtCashier

		' Needs no initializer: every path that reaches the Return has run the assignment inside
		' the Using blocks, because each failure path throws.
		Dim dtData As clsDtCashier

		Try
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15

					Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
						' The table is created only after the connection has opened, so a
						' connection failure produces an exception and never a partly built
						' result.
						dtData = New clsDtCashier
						' Loads every row of Cashier; an empty table comes back as a table with
						' zero rows, not as Nothing.
						daAdapter.Fill(dtData)
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Thread aborts are not wrapped.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' Returns a strongly-typed, sorted DataTable from the Cashier table.
	''' </summary>
	''' <param name="strOrderBy">Output order that rows appear in DataTable.</param>
	''' <returns>clsDtCashier object.</returns>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String) As clsDtCashier

		Dim dtData As clsDtCashier

		Try
			' strOrderBy is appended as literal SQL text, so it must be a valid ORDER BY list such
			' as "[Name], [ID] DESC"; an empty or invalid value makes the statement fail, and that
			' error arrives wrapped.
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] ORDER BY " & strOrderBy

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15

					Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
						dtData = New clsDtCashier
						' Rows are added in the order the server sorted them, so the table's row
						' order follows strOrderBy.
						daAdapter.Fill(dtData)
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Thread aborts pass through unwrapped.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' Returns a strongly-typed DataTable from the Cashier table.
	''' </summary>
	''' <param name="aspParams">SqlParameter array of column/value pairs on which to match records.</param>
	''' <returns>clsDtCashier object.</returns>
	Friend Shared Function GetDataTable( _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCashier

		Dim dtData As clsDtCashier

		Try
			Dim slstWhereParts As New List(Of String)
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Each parameter adds an equality test on the column named after it; for example
				' "@Inactive" gives "[Inactive] = @Inactive".
				slstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters this returns the whole table, the same as the overload without
			' arguments.
			If slstWhereParts.Count > 0 Then strSql += " WHERE " & Join(slstWhereParts.ToArray(), " AND ")

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' The placeholders built above bind to these parameter objects by name.
					scCommand.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
						dtData = New clsDtCashier
						' A filter that matches nothing yields an empty table rather than Nothing.
						daAdapter.Fill(dtData)
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' Returns a strongly-typed, sorted DataTable from the Cashier table.
	''' </summary>
	''' <param name="strOrderBy">Output order that rows appear in DataTable.</param>
	''' <param name="aspParams">SqlParameter array of column/value pairs on which to match records.</param>
	''' <returns>clsDtCashier object.</returns>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCashier

		Dim dtData As clsDtCashier

		Try
			Dim slstWhereParts As New List(Of String)
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Builds the same equality conditions as the unsorted overload.
				slstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If slstWhereParts.Count > 0 Then strSql += " WHERE " & Join(slstWhereParts.ToArray(), " AND ")
			' ORDER BY is appended after the optional WHERE because SQL requires that order; for
			' example, "@StoreID" with "[Name]" yields "... FROM [Cashier] WHERE [StoreID] =
			' @StoreID ORDER BY [Name]".
			strSql += " ORDER BY " & strOrderBy

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
						dtData = New clsDtCashier
						' The rows arrive filtered and already sorted by the server.
						daAdapter.Fill(dtData)
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' Returns a strongly-typed DataTable from the Cashier table, using <c>LIKE</c> operator.
	''' </summary>
	''' <param name="aspParams">SqlParameter array of column/value pairs on which to match records.</param>
	''' <returns>clsDtCashier object.</returns>
	Friend Shared Function GetDataTableLike( _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCashier

		Dim dtData As clsDtCashier

		Try
			Dim slstWhereParts As New List(Of String)
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' String values become LIKE patterns and other values stay equality tests, so text
				' and numeric filters can be mixed in one call.
				If TypeOf spParam.Value Is String Then
					slstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					slstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' With no parameters every row is returned, unsorted.
			If slstWhereParts.Count > 0 Then strSql += " WHERE " & Join(slstWhereParts.ToArray(), " AND ")

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
						dtData = New clsDtCashier
						' All matching rows are loaded, not only the first, unlike GetDataRowLike.
						daAdapter.Fill(dtData)
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' Returns a strongly-typed, sorted DataTable from the Cashier table, using <c>LIKE</c> operator.
	''' </summary>
	''' <param name="strOrderBy">Output order that rows appear in DataTable.</param>
	''' <param name="aspParams">SqlParameter array of column/value pairs on which to match records.</param>
	''' <returns>clsDtCashier object.</returns>
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCashier

		Dim dtData As clsDtCashier

		Try
			Dim slstWhereParts As New List(Of String)
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Applies the same LIKE or '=' choice per value type as GetDataTableLike.
				If TypeOf spParam.Value Is String Then
					slstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					slstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If slstWhereParts.Count > 0 Then strSql += " WHERE " & Join(slstWhereParts.ToArray(), " AND ")
			' The sort follows the WHERE clause; strOrderBy is inserted as written, so it must
			' name real columns.
			strSql += " ORDER BY " & strOrderBy

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
						dtData = New clsDtCashier
						' The result holds every row that matches the patterns, in strOrderBy
						' order.
						daAdapter.Fill(dtData)
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Thread aborts are not wrapped.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

	''' <summary>
	''' Returns a strongly-typed DataTable from the Cashier table.
	''' </summary>
	''' <param name="intID">ID value of row to return.</param>
	''' <returns>clsDtCashier object.</returns>
	Friend Shared Function GetDataTable( _
	   ByVal intID As Integer _
	 ) As clsDtCashier

		Dim dtData As clsDtCashier

		Try
			' Filters on ID alone through the fixed @ID placeholder.
			Dim strSql As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] WHERE [ID] = @ID"

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' The Integer argument sets the parameter's type through AddWithValue.
					scCommand.Parameters.AddWithValue("@ID", intID)

					Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
						dtData = New clsDtCashier
						' Returns a table with zero or more rows for this ID rather than Nothing,
						' which lets callers bind the result without a null check.
						daAdapter.Fill(dtData)
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' Thread aborts pass through unchanged.
			Throw
		Catch ex As Exception
			' Any other error is wrapped, with the original kept as InnerException.
			Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		Return dtData

	End Function

#End Region

End Class
