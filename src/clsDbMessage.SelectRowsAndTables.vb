' Reads rows of the Message table through SqlClient, returning either the first matching
' clsDrMessage row or a whole clsDtMessage table. Each method opens its own connection from
' Settings.RmsConnectionString, runs one SELECT of the same ten columns, fills a new clsDtMessage
' with a SqlDataAdapter and closes everything before returning, so calls share no state and need
' no set order. Filters arrive as SqlParameter objects whose names double as column names and are
' joined with AND into a WHERE clause. The Like variants compare String values with LIKE, and the
' Sort variants append ORDER BY with the text CheckOrderBy returns. Every failure except a thread
' abort is rethrown as an ApplicationException with a clsDbMessage prefix and the original as
' InnerException.
Partial Friend NotInheritable Class clsDbMessage

#Region "GetDataRow"

	''' <summary>
	''' Populate a single drMessage object with values from the database.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrMessage

		' Stays Nothing when no row comes back, so callers must check for Nothing.
		Dim drMessage As clsDrMessage = Nothing
		' With neither WHERE nor ORDER BY, the kept row is whichever the server sends first,
		' because SQL Server guarantees no row order without ORDER BY.
		Const strSqlCmd As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

		Try
			Using cnSql As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmdSql As New SqlClient.SqlCommand(strSqlCmd, cnSql)
					cmdSql.CommandTimeout = 15     ' seconds
					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						Using dtMessage As New clsDtMessage
							daSql.Fill(dtMessage)
							' Only the first row is kept, even when the query returns several.
							If dtMessage.Rows.Count > 0 Then drMessage = dtMessage.Rows(0)
						End Using
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch tex As Threading.ThreadAbortException
			' Thread aborts pass through unchanged instead of being wrapped by the general handler
			' below.
			Throw
		Catch ex As Exception
			' Wraps every other failure, such as a failed Open, a timeout or an SQL error, and
			' keeps the original as InnerException.
			Throw New ApplicationException("clsDbMessage.GetDataRow: Error retrieving data from table ""Message"": " & ex.Message, ex)
		End Try

		Return drMessage
	End Function

	''' <summary>
	''' Populate a single drMessage object with values from the database.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrMessage

		Dim drMessage As clsDrMessage = Nothing
		Dim listWhere As New List(Of String)
		Dim strWhere As String
		Const strSqlCmd As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

		Try
			' Each parameter name, minus its '@', is used as a column name, so it must match a
			' Message column. For example, @StoreID with Value 3 becomes [StoreID] = @StoreID.
			For Each sp As SqlClient.SqlParameter In aspParams
				' This check sits inside the Try, so a name such as "StoreID" is wrapped again.
				' The caller sees an ApplicationException that starts with the
				' clsDbMessage.GetDataRow prefix and ends with the missing '@' text.
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' Trim strips every '@' from both ends, so '@@ID' still yields [ID]. The value is
				' referred to only by parameter name and never becomes part of the SQL text.
				listWhere.Add("[" & sp.ParameterName.Trim({"@"c}) & "] = " & sp.ParameterName)
			Next
			' Conditions are joined with AND. For example, @ToCashierID and @Deleted give " WHERE
			' [ToCashierID] = @ToCashierID AND [Deleted] = @Deleted". With no parameters the
			' clause is empty and the first row of the whole table is returned.
			strWhere = If(listWhere.Count > 0, " WHERE " & Join(listWhere.ToArray, " AND "), "")
			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmdSql As New SqlClient.SqlCommand(strSqlCmd & strWhere, cnSql)
					cmdSql.CommandTimeout = 15     ' seconds
					' The same SqlParameter objects named in the WHERE text are attached here. A
					' SqlParameter can belong to only one command's Parameters collection at a
					' time.
					cmdSql.Parameters.AddRange(aspParams)
					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						Using dtMessage As New clsDtMessage
							daSql.Fill(dtMessage)
							If dtMessage.Rows.Count > 0 Then drMessage = dtMessage.Rows(0)
						End Using
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMessage.GetDataRow: Error retrieving data from table ""Message"": " & ex.Message, ex)
		End Try

		Return drMessage
	End Function

	''' <summary>
	''' Populate a single drMessage object with values from the database,
	''' using LIKE for all columns with string datatypes.
	''' </summary>
	Friend Shared Overloads Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrMessage

		Dim drMessage As clsDrMessage = Nothing
		Dim listWhere As New List(Of String)
		Dim strWhere As String
		Const strSqlCmd As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

		Try
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' A String Value is compared with LIKE, so wildcards the caller puts in the value
				' take effect. For example, @Title = "Re%" gives [Title] LIKE @Title, which
				' matches titles starting with Re. A Value of any other type, including Nothing
				' and DBNull, uses =.
				If TypeOf sp.Value Is String Then
					listWhere.Add("[" & sp.ParameterName.Trim({"@"c}) & "] LIKE " & sp.ParameterName)
				Else
					listWhere.Add("[" & sp.ParameterName.Trim({"@"c}) & "] = " & sp.ParameterName)
				End If
			Next
			' For example, @Title "Re%" plus @StoreID 3 yields " WHERE [Title] LIKE @Title AND
			' [StoreID] = @StoreID".
			strWhere = If(listWhere.Count > 0, " WHERE " & Join(listWhere.ToArray, " AND "), "")
			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmdSql As New SqlClient.SqlCommand(strSqlCmd & strWhere, cnSql)
					cmdSql.CommandTimeout = 15     ' seconds
					cmdSql.Parameters.AddRange(aspParams)
					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						Using dtMessage As New clsDtMessage
							daSql.Fill(dtMessage)
							' As in GetDataRow, only the first matching row is returned, or
							' Nothing when none match.
							If dtMessage.Rows.Count > 0 Then drMessage = dtMessage.Rows(0)
						End Using
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMessage.GetDataRow: Error retrieving data from table ""Message"": " & ex.Message, ex)
		End Try

		Return drMessage
	End Function


	''' <summary>
	''' Populate a single drMessage object with values from the database, filtered by our primary key.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal intID As Int32) As clsDrMessage

		Dim drMessage As clsDrMessage = Nothing
		' Filters on [ID] through the @ID parameter, so intID is never placed in the SQL text.
		Const strSqlCmd As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message] WHERE [ID] = @ID"

		Try
			Using cnSql As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmdSql As New SqlClient.SqlCommand(strSqlCmd, cnSql)
					cmdSql.CommandTimeout = 15     ' seconds
					' AddWithValue infers SqlDbType.Int from the Int32 argument.
					cmdSql.Parameters.AddWithValue("@ID", intID)
					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						Using dtMessage As New clsDtMessage
							daSql.Fill(dtMessage)
							' An intID with no matching row leaves drMessage as Nothing.
							If dtMessage.Rows.Count > 0 Then drMessage = dtMessage.Rows(0)
						End Using
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMessage.GetDataRow: Error retrieving data from table ""Message"": " & ex.Message, ex)
		End Try

		Return drMessage
	End Function

#End Region

#Region "GetDataTable"

	''' <summary>
	''' Accept only a list of column names, each optionally followed by ASC or DESC, as a sort expression.
	''' </summary>
#If False Then
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

		If strOrderBy Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
			Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
		End If

		Return strOrderBy
	End Function
#End If

	''' <summary>
	''' Retrieve all rows as a DataTable.
	''' </summary>
	Friend Shared Overloads Function GetDataTable() As clsDtMessage

		' Assigned only inside the Using blocks. If anything fails, the method throws instead of
		' returning.
		Dim dtMessage As clsDtMessage
		Const strSqlCmd As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

		Try
			Using cnSql As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmdSql As New SqlClient.SqlCommand(strSqlCmd, cnSql)
					cmdSql.CommandTimeout = 15     ' seconds
					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						' The table is created here and not disposed, because it is handed to the
						' caller, who then owns it.
						dtMessage = New clsDtMessage
						' Fill adds one DataRow per result row, so an empty Message table yields
						' an empty table rather than Nothing.
						daSql.Fill(dtMessage)
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMessage.GetDataTable: Error retrieving data from table ""Message"": " & ex.Message, ex)
		End Try

		Return dtMessage
	End Function

	''' <summary>
	''' Retrieve all rows as a DataTable, sorted according to strOrderBy
	''' </summary>
	Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String) As clsDtMessage

		Dim dtMessage As clsDtMessage
		' The sort text is concatenated into the SQL instead of passed as a parameter, because
		' ORDER BY cannot take column names from parameters. Only what CheckOrderBy returns is
		' appended. This line runs before the Try, so anything CheckOrderBy throws reaches the
		' caller unwrapped.
		Dim strSqlCmd As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message] ORDER BY " & CheckOrderBy(strOrderBy)

		Try
			Using cnSql As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmdSql As New SqlClient.SqlCommand(strSqlCmd, cnSql)
					cmdSql.CommandTimeout = 15     ' seconds
					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dtMessage = New clsDtMessage
						daSql.Fill(dtMessage)
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMessage.GetDataTable: Error retrieving data from table ""Message"": " & ex.Message, ex)
		End Try

		Return dtMessage
	End Function

	''' <summary>
	''' Retrieve selected rows as a DataTable.
	''' </summary>
	Friend Shared Overloads Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtMessage

		Dim dtMessage As clsDtMessage
		Dim listWhere As New List(Of String)
		Dim strWhere As String
		Const strSqlCmd As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

		Try
			' Builds the same equality-only WHERE clause as the parameter overload of GetDataRow,
			' but every matching row is kept.
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				listWhere.Add("[" & sp.ParameterName.Trim({"@"c}) & "] = " & sp.ParameterName)
			Next
			' No parameters means no WHERE clause, and every row of Message is returned.
			strWhere = If(listWhere.Count > 0, " WHERE " & Join(listWhere.ToArray, " AND "), "")
			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmdSql As New SqlClient.SqlCommand(strSqlCmd & strWhere, cnSql)
					cmdSql.CommandTimeout = 15     ' seconds
					cmdSql.Parameters.AddRange(aspParams)
					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dtMessage = New clsDtMessage
						daSql.Fill(dtMessage)
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMessage.GetDataTable: Error retrieving data from table ""Message"": " & ex.Message, ex)
		End Try

		Return dtMessage
	End Function

	''' <summary>
	''' Retrieve selected rows as a DataTable, sorted according to strOrderBy
	''' </summary>
	Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtMessage

		Dim dtMessage As clsDtMessage
		Dim listWhere As New List(Of String)
		Dim strWhere As String
		' Not Const, because the WHERE and ORDER BY text is appended below.
		Dim strSqlCmd As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

		Try
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				listWhere.Add("[" & sp.ParameterName.Trim({"@"c}) & "] = " & sp.ParameterName)
			Next
			strWhere = If(listWhere.Count > 0, " WHERE " & Join(listWhere.ToArray, " AND "), "")
			' ORDER BY must follow WHERE in the statement, so it is appended after strWhere. For
			' example, if CheckOrderBy returns "DateSent DESC" and @ToCashierID is passed, the
			' command ends "WHERE [ToCashierID] = @ToCashierID ORDER BY DateSent DESC". Unlike the
			' one-argument sort overload, CheckOrderBy runs inside the Try here, so its exceptions
			' are wrapped.
			strSqlCmd &= strWhere & " ORDER BY " & CheckOrderBy(strOrderBy)
			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmdSql As New SqlClient.SqlCommand(strSqlCmd, cnSql)
					cmdSql.CommandTimeout = 15     ' seconds
					cmdSql.Parameters.AddRange(aspParams)
					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dtMessage = New clsDtMessage
						daSql.Fill(dtMessage)
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMessage.GetDataTable: Error retrieving data from table ""Message"": " & ex.Message, ex)
		End Try

		Return dtMessage
	End Function

	''' <summary>
	''' Retrieve selected rows as a DataTable,
	''' using LIKE for all columns with string datatypes.
	''' </summary>
	Friend Shared Overloads Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtMessage

		Dim dtMessage As clsDtMessage
		Dim listWhere As New List(Of String)
		Dim strWhere As String
		Const strSqlCmd As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

		Try
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' Same rule as GetDataRowLike: String values use LIKE and all others use =, but
				' every matching row is returned.
				If TypeOf sp.Value Is String Then
					listWhere.Add("[" & sp.ParameterName.Trim({"@"c}) & "] LIKE " & sp.ParameterName)
				Else
					listWhere.Add("[" & sp.ParameterName.Trim({"@"c}) & "] = " & sp.ParameterName)
				End If
			Next
			' For example, no parameters gives no WHERE clause, and a single @Text "%urgent%"
			' gives " WHERE [Text] LIKE @Text".
			strWhere = If(listWhere.Count > 0, " WHERE " & Join(listWhere.ToArray, " AND "), "")
			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmdSql As New SqlClient.SqlCommand(strSqlCmd & strWhere, cnSql)
					cmdSql.CommandTimeout = 15     ' seconds
					cmdSql.Parameters.AddRange(aspParams)
					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dtMessage = New clsDtMessage
						daSql.Fill(dtMessage)
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMessage.GetDataTable: Error retrieving data from table ""Message"": " & ex.Message, ex)
		End Try

		Return dtMessage
	End Function

	''' <summary>
	''' Retrieve selected rows as a DataTable, sorted according to strOrderBy
	''' using LIKE for all columns with string datatypes.
	''' </summary>
	Friend Shared Overloads Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtMessage

		Dim dtMessage As clsDtMessage
		Dim listWhere As New List(Of String)
		Dim strWhere As String
		Dim strSqlCmd As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

		Try
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' Combines the LIKE rule for String values with the ORDER BY added after the loop.
				If TypeOf sp.Value Is String Then
					listWhere.Add("[" & sp.ParameterName.Trim({"@"c}) & "] LIKE " & sp.ParameterName)
				Else
					listWhere.Add("[" & sp.ParameterName.Trim({"@"c}) & "] = " & sp.ParameterName)
				End If
			Next
			strWhere = If(listWhere.Count > 0, " WHERE " & Join(listWhere.ToArray, " AND "), "")
			' WHERE comes before ORDER BY, as in GetDataTableSort. CheckOrderBy again runs inside
			' the Try, so its exceptions are wrapped.
			strSqlCmd &= strWhere & " ORDER BY " & CheckOrderBy(strOrderBy)
			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmdSql As New SqlClient.SqlCommand(strSqlCmd, cnSql)
					cmdSql.CommandTimeout = 15     ' seconds
					cmdSql.Parameters.AddRange(aspParams)
					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dtMessage = New clsDtMessage
						daSql.Fill(dtMessage)
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMessage.GetDataTable: Error retrieving data from table ""Message"": " & ex.Message, ex)
		End Try

		Return dtMessage
	End Function

	''' <summary>
	''' Retrieve as DataTable, filtered by our primary key
	''' </summary>
	Friend Shared Overloads Function GetDataTable(ByVal intID As Int32) As clsDtMessage

		Dim dtMessage As clsDtMessage
		' Returns a table rather than a row. The table holds zero rows when intID does not exist.
		Const strSqlCmd As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message] WHERE [ID] = @ID"

		Try
			Using cnSql As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmdSql As New SqlClient.SqlCommand(strSqlCmd, cnSql)
					cmdSql.CommandTimeout = 15     ' seconds
					' As in the row version, intID is bound as an Int parameter rather than
					' written into the SQL.
					cmdSql.Parameters.AddWithValue("@ID", intID)
					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dtMessage = New clsDtMessage
						daSql.Fill(dtMessage)
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMessage.GetDataTable: Error retrieving data from table ""Message"": " & ex.Message, ex)
		End Try

		Return dtMessage
	End Function

	''' <summary>
	''' Retrieve as DataTable, filtered by our primary key, sorted according to strOrderBy
	''' </summary>
	Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDtMessage

		Dim dtMessage As clsDtMessage
		' The constant ends in "ORDER BY " with a trailing space, so the text from CheckOrderBy
		' can be appended directly when the command is built.
		Const strSqlCmd As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message] WHERE [ID] = @ID ORDER BY "

		Try
			Using cnSql As New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				' CheckOrderBy is called here, after the connection is open and inside the Try, so
				' its exceptions are wrapped like query errors.
				Using cmdSql As New SqlClient.SqlCommand(strSqlCmd & CheckOrderBy(strOrderBy), cnSql)
					cmdSql.CommandTimeout = 15     ' seconds
					cmdSql.Parameters.AddWithValue("@ID", intID)
					Using daSql As New SqlClient.SqlDataAdapter(cmdSql)
						dtMessage = New clsDtMessage
						daSql.Fill(dtMessage)
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch tex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMessage.GetDataTable: Error retrieving data from table ""Message"": " & ex.Message, ex)
		End Try

		Return dtMessage
	End Function


#End Region

End Class
