' Reads rows from the RR_User table through a connection and optional transaction supplied by the
' caller, and returns them as a typed single row, typed table or typed data set. Every query
' selects the same thirteen columns and is narrowed in one of two ways: by an integer ID, or by an
' array of SqlParameter objects whose names, minus the '@', are used as column names and joined
' with AND. The Like variants compare String-valued parameters with LIKE instead of '=', and the
' Sort variants append an ORDER BY clause that is first checked against a pattern. Calls share no
' state: each one builds its own command with a 15-second timeout and fills a new container. Any
' failure other than a thread abort is rethrown as an ApplicationException with a fixed message
' prefix and the original exception as InnerException.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbRR_User

	#Region "Public Methods"

	''' <summary>
	''' Returns the first row where every parameter's column equals its value, or Nothing when no
	''' row matches. With no parameters there is no WHERE clause, so the first row of the whole
	''' table comes back.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrRR_User
		Dim drFound As clsDrRR_User = Nothing

		Try
			Dim aList As New Generic.List(Of String)
			Dim strSql As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"
			' Each parameter name has two roles: it is the placeholder in the SQL and, once the
			' '@' is removed, the column it filters. It must therefore name a column of RR_User.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					' This exception is raised inside the Try, so the Catch below wraps it again.
					' The caller sees it as the inner exception of a second ApplicationException.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' Trim removes '@' from both ends of the name. For example, "@StoreID" becomes
					' the condition "[StoreID] = @StoreID".
					aList.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
				End If
			Next
			' With parameters "@StoreID" and "@Inactive" this appends " WHERE [StoreID] = @StoreID
			' AND [Inactive] = @Inactive". An empty array adds nothing, and the query returns
			' every row.
			If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")

			' The command is enlisted in stTransaction so it sees that transaction's uncommitted
			' changes. Passing Nothing runs it outside any transaction.
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				' CommandTimeout is in seconds, so a query still running after 15 seconds fails
				' and is reported through the Catch below.
				scCommand.CommandTimeout = 15
				' The caller's parameters are attached here unchanged. Their names must be exactly
				' the placeholders written into the WHERE clause above.
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtRR_User
						sdaAdapter.Fill(dtTable)
						' The query has no ORDER BY, so when several rows match, which one comes
						' first depends on the server.
						If dtTable.Rows.Count > 0 Then drFound = CType(dtTable.Rows(0), clsDrRR_User)
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown as is, so it is not hidden inside an
			' ApplicationException.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException. Only its Message is copied into
			' the new text.
			Throw New ApplicationException("clsDbRR_User.GetDataRow: Error retrieving data from table ""RR_User"": " & ex.Message, ex)
		End Try

		Return drFound
	End Function

	''' <summary>
	''' Same as the parameter form of GetDataRow, except that String values are matched with LIKE.
	''' The caller's value therefore controls pattern matching.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrRR_User
		Dim drFound As clsDrRR_User = Nothing

		Try
			Dim aList As New Generic.List(Of String)
			Dim strSql As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' The choice depends on the runtime type of Value. A String such as "Sm%"
					' gives "[Name] LIKE @Name", and a value without % or _ simply matches the
					' text. An Integer, Boolean or DBNull.Value is not a String, so it gets '='.
					If (TypeOf spParam.Value Is String) Then
						aList.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
					Else
						aList.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
					End If
				End If
			Next
			If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtRR_User
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then drFound = CType(dtTable.Rows(0), clsDrRR_User)
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataRow: Error retrieving data from table ""RR_User"": " & ex.Message, ex)
		End Try

		Return drFound
	End Function

	''' <summary>
	''' Fetches the row whose ID equals intID, or Nothing if there is none. The value is sent as a
	''' parameter, not placed into the SQL text.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrRR_User
		Dim drFound As clsDrRR_User = Nothing

		Try
			Dim strSql As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtTable As New clsDtRR_User
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then drFound = CType(dtTable.Rows(0), clsDrRR_User)
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataRow: Error retrieving data from table ""RR_User"": " & ex.Message, ex)
		End Try

		Return drFound
	End Function

	''' <summary>
	''' Returns every row of RR_User in a new table that the caller owns. Unlike the row methods,
	''' this table is not disposed here.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtRR_User
		Try
			Dim strSql As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtRR_User
					sdaAdapter.Fill(dtTable)
					' Returning inside the Using blocks still disposes the adapter and the
					' command. The table itself is not in a Using, so it is returned intact.
					Return dtTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataTable: Error retrieving data from table ""RR_User"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns the whole table, optionally ordered. A Nothing or empty strOrderBy leaves the order
	''' to the server.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtRR_User
		Try
			' The pattern (case-insensitive through (?i)) accepts only a comma-separated list of
			' items. Each item is a bare word or a bracketed name made of word characters and
			' spaces, may be dot-qualified, and may end in ASC or DESC. "[Name] ASC, Number desc"
			' passes, while "Name;" fails because ';' fits none of those pieces. The check runs
			' before the text is concatenated into the SQL.
			If Not String.IsNullOrEmpty(strOrderBy) AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort expression.")
			' For strOrderBy "Name DESC" the statement ends with " ORDER BY Name DESC".
			Dim strSql As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]" & If(String.IsNullOrEmpty(strOrderBy), "", " ORDER BY " & strOrderBy)

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtRR_User
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataTable: Error retrieving data from table ""RR_User"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Table form of the equality filter: all rows whose columns match every parameter. An empty
	''' result gives an empty table, never Nothing.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_User
		Try
			Dim aList As New Generic.List(Of String)
			Dim strSql As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					aList.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
				End If
			Next
			If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtRR_User
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataTable: Error retrieving data from table ""RR_User"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Combines the equality filter with an optional ORDER BY. The ORDER BY is appended after the
	''' WHERE clause, as SQL requires.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_User
		Try
			Dim aList As New Generic.List(Of String)
			Dim strSql As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					aList.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
				End If
			Next
			If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")
			' The sort text is validated after the WHERE clause is built but before any command
			' exists. Both a bad parameter name and a bad sort expression therefore stop the call
			' before the database is contacted.
			If Not String.IsNullOrEmpty(strOrderBy) AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort expression.")
			If Not String.IsNullOrEmpty(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtRR_User
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataTable: Error retrieving data from table ""RR_User"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Table form of the LIKE filter. Every matching row is returned, not only the first.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_User
		Try
			Dim aList As New Generic.List(Of String)
			Dim strSql As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' A parameter whose Value is still Nothing is not a String either, so it also
					' gets '=' rather than LIKE.
					If (TypeOf spParam.Value Is String) Then
						aList.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
					Else
						aList.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
					End If
				End If
			Next
			If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtRR_User
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataTable: Error retrieving data from table ""RR_User"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' LIKE filtering for String values, '=' for all others, then the same validated optional ORDER
	''' BY as the other Sort variants.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_User
		Try
			Dim aList As New Generic.List(Of String)
			Dim strSql As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					If (TypeOf spParam.Value Is String) Then
						aList.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
					Else
						aList.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
					End If
				End If
			Next
			If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray, " AND ")
			If Not String.IsNullOrEmpty(strOrderBy) AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort expression.")
			If Not String.IsNullOrEmpty(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtRR_User
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataTable: Error retrieving data from table ""RR_User"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns the rows whose ID equals intID as a table. When nothing matches, the table is empty
	''' instead of Nothing.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtRR_User
		Try
			Dim strSql As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtRR_User
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataTable: Error retrieving data from table ""RR_User"": " & ex.Message, ex)
		End Try
	End Function

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtRR_User
		Try
			If Not String.IsNullOrEmpty(strOrderBy) AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort expression.")
			Dim strSql As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] WHERE [ID] = @ID" & If(String.IsNullOrEmpty(strOrderBy), "", " ORDER BY " & strOrderBy)

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dtTable As New clsDtRR_User
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataTable: Error retrieving data from table ""RR_User"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns all rows inside a new typed data set rather than a standalone table.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsRR_User
		Try
			Dim strSql As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsSet As New clsDsRR_User
					' Fill loads the rows into the data set's table named "RR_User", creating that
					' table if the data set has none by that name. Callers should read the rows
					' from that table.
					sdaAdapter.Fill(dsSet, "RR_User")
					Return dsSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Data set form of GetDataTableSort, using the same sort-expression check and the same table
	''' name.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsRR_User
		Try
			If Not String.IsNullOrEmpty(strOrderBy) AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort expression.")
			Dim strSql As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]" & If(String.IsNullOrEmpty(strOrderBy), "", " ORDER BY " & strOrderBy)

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsSet As New clsDsRR_User
					sdaAdapter.Fill(dsSet, "RR_User")
					Return dsSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Every failure, including "Invalid sort expression.", reaches the caller under this
			' GetDataSet prefix, with the original exception as InnerException.
			Throw New ApplicationException("clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & ex.Message, ex)
		End Try
	End Function

	#End Region

End Class
