' Reads and updates rows of the RR_AppRole table through ADO.NET. Update runs on a connection and
' transaction that the caller supplies. Every read opens its own connection from
' Settings.RmsConnectionString, selects the same ten columns, fills a new clsDtRR_AppRole and
' returns either its first row or the whole table. Filters arrive as SqlParameter objects whose
' names, without the '@', also serve as column names, and any sort text is checked against a
' regular expression before it is appended. Failures other than a thread abort are rethrown as
' ApplicationException, with the original exception as InnerException.
Partial Friend NotInheritable Class clsDbRR_AppRole

	Friend Shared Sub Update(
			ByVal scConnection As SqlClient.SqlConnection,
			ByVal stTransaction As SqlClient.SqlTransaction,
			ByVal intID As Integer,
			ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		Dim strSQL As String
		Dim lstColumns As New Generic.List(Of String)

		Try
			For Each spParam As SqlClient.SqlParameter In aspParams
				' Each name must carry the '@' because the same string serves as the SQL
				' placeholder and, with the '@' removed, as the bracketed column name. This
				' exception, like any other raised inside the Try, reaches the caller wrapped by
				' the general Catch below.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next
			strSQL = "UPDATE [RR_AppRole] SET" & _
					" " & String.Join(", ", lstColumns.ToArray) & _
					" WHERE [ID] = @ID"
			Using cmdData As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				cmdData.CommandTimeout = 15
				' The ID parameter is added first and typed as Int. The caller's parameters follow
				' and are bound by name, so their order does not matter.
				cmdData.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' A SqlParameter can belong to only one command's parameter collection, so each
				' call needs parameter objects that have not already been added to another
				' command.
				cmdData.Parameters.AddRange(aspParams)
				cmdData.ExecuteNonQuery()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.Update: Error updating record in table ""RR_AppRole"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Returns the first row of an unfiltered, unsorted SELECT, or Nothing when the table is empty.
	''' With no ORDER BY, the server decides which row comes first.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrRR_AppRole

		Dim drData As clsDrRR_AppRole = Nothing
		Dim strSQL As String

		Try
			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"
			Using cnData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnData.Open()
				Using cmdData As New SqlClient.SqlCommand(strSQL, cnData)
					cmdData.CommandTimeout = 15
					Using daData As New SqlClient.SqlDataAdapter(cmdData)
						Using dtData As New clsDtRR_AppRole
							daData.Fill(dtData)
							' Only the first row is kept. The cast expects the typed table to hold
							' clsDrRR_AppRole rows.
							If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDrRR_AppRole)
						End Using
					End Using
				End Using
				cnData.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataRow: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try

		Return drData
	End Function

	''' <summary>
	''' Returns the first row that matches every parameter by equality, or Nothing when no row
	''' matches. With no parameters, no WHERE clause is added and the result is the same as the
	''' parameterless overload.
	''' </summary>
	Friend Shared Function GetDataRow(
			ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrRR_AppRole

		Dim drData As clsDrRR_AppRole = Nothing
		Dim lstWhere As New Generic.List(Of String)
		Dim strSQL As String

		Try
			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim removes '@' from both ends of the name, so "@AppID" yields the clause
				' "[AppID] = @AppID".
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' The clauses are joined with AND, so a row must match every parameter. For @AppID and
			' @Code the filter is " WHERE [AppID] = @AppID AND [Code] = @Code".
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			Using cnData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnData.Open()
				Using cmdData As New SqlClient.SqlCommand(strSQL, cnData)
					cmdData.CommandTimeout = 15
					' A parameter whose Value is DBNull produces "[Column] = @Column". Under the
					' default ANSI_NULLS setting that comparison matches no rows.
					cmdData.Parameters.AddRange(aspParams)
					Using daData As New SqlClient.SqlDataAdapter(cmdData)
						Using dtData As New clsDtRR_AppRole
							daData.Fill(dtData)
							If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDrRR_AppRole)
						End Using
					End Using
				End Using
				cnData.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataRow: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try

		Return drData
	End Function

	''' <summary>
	''' Works like the parameter overload of GetDataRow, but string values are compared with LIKE so
	''' they can carry SQL wildcards such as % and _. Other values still use equality.
	''' </summary>
	Friend Shared Function GetDataRowLike(
			ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrRR_AppRole

		Dim drData As clsDrRR_AppRole = Nothing
		Dim lstWhere As New Generic.List(Of String)
		Dim strSQL As String

		Try
			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The choice rests on the runtime type of Value: "Adm%" gives "[Code] LIKE @Code",
				' while 3 gives "[AppID] = @AppID". A Nothing or DBNull value is not a String, so
				' it takes the equality branch.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			Using cnData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnData.Open()
				Using cmdData As New SqlClient.SqlCommand(strSQL, cnData)
					cmdData.CommandTimeout = 15
					cmdData.Parameters.AddRange(aspParams)
					Using daData As New SqlClient.SqlDataAdapter(cmdData)
						Using dtData As New clsDtRR_AppRole
							daData.Fill(dtData)
							If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDrRR_AppRole)
						End Using
					End Using
				End Using
				cnData.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataRow: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try

		Return drData
	End Function

	''' <summary>
	''' Fetches the row with the given ID, or Nothing if none exists.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrRR_AppRole

		Dim drData As clsDrRR_AppRole = Nothing
		Dim strSQL As String

		Try
			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole] WHERE [ID] = @ID"
			Using cnData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnData.Open()
				Using cmdData As New SqlClient.SqlCommand(strSQL, cnData)
					cmdData.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument, which gives an
					' int parameter.
					cmdData.Parameters.AddWithValue("@ID", intID)
					Using daData As New SqlClient.SqlDataAdapter(cmdData)
						Using dtData As New clsDtRR_AppRole
							daData.Fill(dtData)
							If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDrRR_AppRole)
						End Using
					End Using
				End Using
				cnData.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataRow: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try

		Return drData
	End Function

	''' <summary>
	''' Returns every row of the table in a new clsDtRR_AppRole, in no defined order. An empty table
	''' yields an empty result, not Nothing.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtRR_AppRole

		Dim dtData As clsDtRR_AppRole
		Dim strSQL As String

		Try
			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"
			Using cnData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnData.Open()
				Using cmdData As New SqlClient.SqlCommand(strSQL, cnData)
					cmdData.CommandTimeout = 15
					Using daData As New SqlClient.SqlDataAdapter(cmdData)
						' The table is created outside any Using, so it stays alive after the
						' adapter and connection are closed and is handed to the caller.
						dtData = New clsDtRR_AppRole
						daData.Fill(dtData)
					End Using
				End Using
				cnData.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	''' <summary>
	''' Returns every row ordered by strOrderBy. That text is spliced into the SQL rather than bound
	''' as a parameter, which is why it is validated first.
	''' </summary>
	Friend Shared Function GetDataTableSort(
			ByVal strOrderBy As String) As clsDtRR_AppRole

		Dim dtData As clsDtRR_AppRole
		Dim strSQL As String

		Try
			' The case-insensitive pattern accepts a comma-separated list of column names. Each
			' name is either bare word characters or bracketed words and spaces, may be
			' dot-qualified, and may be followed by ASC or DESC. "[Name] DESC, Code" passes, while
			' text with semicolons, quotes, parentheses or other punctuation fails. The
			' ArgumentException is wrapped by the general Catch, so the caller sees an
			' ApplicationException.
			If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ArgumentException("Invalid sort expression.", "strOrderBy")
			End If
			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole] ORDER BY " & strOrderBy
			Using cnData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnData.Open()
				Using cmdData As New SqlClient.SqlCommand(strSQL, cnData)
					cmdData.CommandTimeout = 15
					Using daData As New SqlClient.SqlDataAdapter(cmdData)
						dtData = New clsDtRR_AppRole
						daData.Fill(dtData)
					End Using
				End Using
				cnData.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	''' <summary>
	''' Returns all rows that match every parameter by equality. The WHERE text is built as in the
	''' single-row overload, but every matching row is kept.
	''' </summary>
	Friend Shared Function GetDataTable(
			ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_AppRole

		Dim dtData As clsDtRR_AppRole
		Dim lstWhere As New Generic.List(Of String)
		Dim strSQL As String

		Try
			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			Using cnData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnData.Open()
				Using cmdData As New SqlClient.SqlCommand(strSQL, cnData)
					cmdData.CommandTimeout = 15
					cmdData.Parameters.AddRange(aspParams)
					Using daData As New SqlClient.SqlDataAdapter(cmdData)
						dtData = New clsDtRR_AppRole
						daData.Fill(dtData)
					End Using
				End Using
				cnData.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	''' <summary>
	''' Combines the equality filter with a validated sort. WHERE is appended before ORDER BY
	''' because SQL requires the clauses in that order.
	''' </summary>
	Friend Shared Function GetDataTableSort(
			ByVal strOrderBy As String,
			ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_AppRole

		Dim dtData As clsDtRR_AppRole
		Dim lstWhere As New Generic.List(Of String)
		Dim strSQL As String

		Try
			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' Uses the same check as GetDataTableSort. It runs after the WHERE list is built, so a
			' parameter name without '@' is reported before a bad sort expression.
			If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ArgumentException("Invalid sort expression.", "strOrderBy")
			End If
			strSQL &= " ORDER BY " & strOrderBy
			Using cnData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnData.Open()
				Using cmdData As New SqlClient.SqlCommand(strSQL, cnData)
					cmdData.CommandTimeout = 15
					cmdData.Parameters.AddRange(aspParams)
					Using daData As New SqlClient.SqlDataAdapter(cmdData)
						dtData = New clsDtRR_AppRole
						daData.Fill(dtData)
					End Using
				End Using
				cnData.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	Friend Shared Function GetDataTableLike(
			ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_AppRole

		Dim dtData As clsDtRR_AppRole
		Dim lstWhere As New Generic.List(Of String)
		Dim strSQL As String

		Try
			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The branch is decided per parameter, so one call can mix LIKE and equality
				' clauses, for example "[Code] LIKE @Code AND [Inactive] = @Inactive".
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			Using cnData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnData.Open()
				Using cmdData As New SqlClient.SqlCommand(strSQL, cnData)
					cmdData.CommandTimeout = 15
					cmdData.Parameters.AddRange(aspParams)
					Using daData As New SqlClient.SqlDataAdapter(cmdData)
						dtData = New clsDtRR_AppRole
						daData.Fill(dtData)
					End Using
				End Using
				cnData.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	Friend Shared Function GetDataTableLikeSort(
			ByVal strOrderBy As String,
			ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_AppRole

		Dim dtData As clsDtRR_AppRole
		Dim lstWhere As New Generic.List(Of String)
		Dim strSQL As String

		Try
			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' The sort text is checked only after the filter clauses are built, and it is appended
			' unchanged once it passes.
			If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ArgumentException("Invalid sort expression.", "strOrderBy")
			End If
			strSQL &= " ORDER BY " & strOrderBy
			Using cnData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnData.Open()
				Using cmdData As New SqlClient.SqlCommand(strSQL, cnData)
					cmdData.CommandTimeout = 15
					cmdData.Parameters.AddRange(aspParams)
					Using daData As New SqlClient.SqlDataAdapter(cmdData)
						dtData = New clsDtRR_AppRole
						daData.Fill(dtData)
					End Using
				End Using
				cnData.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

End Class
