' Reads rows of the RR_User table into typed table, data set and row classes, and every query
' selects the same thirteen columns. Each reader builds a SELECT and may narrow it with a WHERE
' built from an ID or from caller parameters. A sort expression first passes through CheckOrderBy
' and is then appended as the ORDER BY. The query runs through a SqlDataAdapter with a 15-second
' timeout. In the Like variants string values are tested with LIKE, and every other test uses
' equality. Any failure other than a thread abort is rethrown as an ApplicationException that
' keeps the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbRR_User
	#Region " Public Functions "
	#Region " Typed Data Set Methods "
	''' <summary>
	''' Loads into a bare typed table, not a data set, the rows whose ID equals intID, ordered by
	''' the checked strOrderBy.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtRR_User
		Try
			' Only the ID is a parameter; ORDER BY text cannot be parameterised, so it is
			' concatenated once CheckOrderBy accepts it, and an empty strOrderBy yields ORDER BY
			' (SELECT NULL).
			Dim strSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				' Fifteen seconds is half the SqlCommand default of 30, which limits how long a
				' slow query blocks before its timeout is wrapped and rethrown.
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)

				Using sdaTemp As New SqlDataAdapter(cmdTemp)
					' Assigning to the function name sets the return value; the table must exist
					' before Fill, and if Fill throws, the caller gets the wrapped exception
					' rather than this table.
					GetDataTableSort = New clsDtRR_User
					' SqlDataAdapter.Fill opens scConnection if it is closed and closes it
					' afterwards, but leaves an already open connection open.
					sdaTemp.Fill(GetDataTableSort)
				End Using
			End Using
		Catch eTemp As System.Threading.ThreadAbortException
			' A thread abort is rethrown as is, so it is not hidden inside the
			' ApplicationException below.
			Throw

		Catch eTemp As Exception
			' Wraps every other error, including a sort expression rejected by CheckOrderBy,
			' keeping the original as InnerException and its message in the text.
			Throw New ApplicationException("clsDbRR_User.GetDataTable: Error retrieving data from table ""RR_User"": " & eTemp.Message, eTemp)

		End Try
	End Function

	''' <summary>
	''' Returns all rows of RR_User, unfiltered and in whatever order the server produces, in a new
	''' typed data set.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsRR_User
		Try
			Dim strSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15

				Using sdaTemp As New SqlDataAdapter(cmdTemp)
					GetDataSet = New clsDsRR_User
					' The table name maps the result onto the data set's RR_User table rather than
					' a default-named table.
					sdaTemp.Fill(GetDataSet, "RR_User")
				End Using
			End Using
		Catch eTemp As System.Threading.ThreadAbortException
			Throw

		Catch eTemp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & eTemp.Message, eTemp)

		End Try
	End Function

	''' <summary>
	''' Same query as the parameterless GetDataSet, with a checked ORDER BY so callers control row
	''' order.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsRR_User
		Try
			Dim strSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15

				Using sdaTemp As New SqlDataAdapter(cmdTemp)
					GetDataSetSort = New clsDsRR_User
					sdaTemp.Fill(GetDataSetSort, "RR_User")
				End Using
			End Using
		Catch eTemp As System.Threading.ThreadAbortException
			Throw

		Catch eTemp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & eTemp.Message, eTemp)

		End Try
	End Function

	''' <summary>
	''' Filters on the columns named by the parameters and joins all the tests with AND; with no
	''' parameters it returns the same rows as the unfiltered GetDataSet.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User
		Try
			Dim lstNames As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			For Each spTemp As SqlParameter In aspParams
				' Each name is checked before any SQL runs, because it supplies both the column
				' name and the placeholder in the WHERE text.
				If Not spTemp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)

				Else
					' Example: a parameter named @StoreID becomes [StoreID] = @StoreID; Trim
					' strips @ from both ends of the name, and the bracketed column must exist in
					' RR_User or the query fails when run.
					lstNames.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
				End If
			Next

			' Example: @StoreID and @Inactive give WHERE [StoreID] = @StoreID AND [Inactive] =
			' @Inactive, while an empty ParamArray leaves the SELECT with no WHERE.
			If lstNames.Count > 0 Then strSQL &= " WHERE " & Join(lstNames.ToArray, " AND ")

			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15

				' The caller's own SqlParameter objects are added, and they supply the values for
				' the placeholders built above.
				cmdTemp.Parameters.AddRange(aspParams)

				Using sdaTemp As New SqlDataAdapter(cmdTemp)
					GetDataSet = New clsDsRR_User
					sdaTemp.Fill(GetDataSet, "RR_User")
				End Using
			End Using
		Catch eTemp As System.Threading.ThreadAbortException
			Throw

		Catch eTemp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & eTemp.Message, eTemp)

		End Try
	End Function

	''' <summary>
	''' Combines the parameter filter of GetDataSet with the checked sort of GetDataSetSort.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User
		Try
			Dim lstNames As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			For Each spTemp As SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)

				Else
					lstNames.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
				End If
			Next

			If lstNames.Count > 0 Then strSQL &= " WHERE " & Join(lstNames.ToArray, " AND ")
			' Appended only after the WHERE, because SQL requires ORDER BY to come last.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15

				cmdTemp.Parameters.AddRange(aspParams)

				Using sdaTemp As New SqlDataAdapter(cmdTemp)
					GetDataSetSort = New clsDsRR_User
					sdaTemp.Fill(GetDataSetSort, "RR_User")
				End Using
			End Using
		Catch eTemp As System.Threading.ThreadAbortException
			Throw

		Catch eTemp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & eTemp.Message, eTemp)

		End Try
	End Function

	''' <summary>
	''' Works like the parameter overload of GetDataSet, except that a string value is matched with
	''' LIKE, so the caller puts wildcards such as % or _ into the value itself.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User
		Try
			Dim lstNames As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			For Each spTemp As SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)

				ElseIf TypeOf spTemp.Value Is String Then
					' Example: @Name with value Sm% gives [Name] LIKE @Name and matches names
					' beginning with Sm; with no wildcard the whole value is compared.
					lstNames.Add("[" & spTemp.ParameterName.Trim("@"c) & "] LIKE " & spTemp.ParameterName)

				Else
					' Non-string values, including a Value of Nothing, take the equality branch
					' because TypeOf Nothing Is String is False.
					lstNames.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
				End If
			Next

			If lstNames.Count > 0 Then strSQL &= " WHERE " & Join(lstNames.ToArray, " AND ")

			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15

				cmdTemp.Parameters.AddRange(aspParams)

				Using sdaTemp As New SqlDataAdapter(cmdTemp)
					GetDataSetLike = New clsDsRR_User
					sdaTemp.Fill(GetDataSetLike, "RR_User")
				End Using
			End Using
		Catch eTemp As System.Threading.ThreadAbortException
			Throw

		Catch eTemp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & eTemp.Message, eTemp)

		End Try
	End Function

	''' <summary>
	''' Applies the LIKE filtering first and then the checked ORDER BY, in that order within the SQL
	''' string.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User
		Try
			Dim lstNames As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			For Each spTemp As SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)

				ElseIf TypeOf spTemp.Value Is String Then
					lstNames.Add("[" & spTemp.ParameterName.Trim("@"c) & "] LIKE " & spTemp.ParameterName)

				Else
					lstNames.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
				End If
			Next

			If lstNames.Count > 0 Then strSQL &= " WHERE " & Join(lstNames.ToArray, " AND ")
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15

				cmdTemp.Parameters.AddRange(aspParams)

				Using sdaTemp As New SqlDataAdapter(cmdTemp)
					GetDataSetLikeSort = New clsDsRR_User
					sdaTemp.Fill(GetDataSetLikeSort, "RR_User")
				End Using
			End Using
		Catch eTemp As System.Threading.ThreadAbortException
			Throw

		Catch eTemp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & eTemp.Message, eTemp)

		End Try
	End Function

	''' <summary>
	''' Fetches the rows with the given ID into a data set, running the same SQL as the ID overload
	''' of GetRecord.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsRR_User
		Try
			Dim strSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] WHERE [ID] = @ID"

			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)

				Using sdaTemp As New SqlDataAdapter(cmdTemp)
					GetDataSet = New clsDsRR_User
					sdaTemp.Fill(GetDataSet, "RR_User")
				End Using
			End Using
		Catch eTemp As System.Threading.ThreadAbortException
			Throw

		Catch eTemp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & eTemp.Message, eTemp)

		End Try
	End Function

	''' <summary>
	''' Adds a checked ORDER BY after the ID filter in a single SQL string.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsRR_User
		Try
			Dim strSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)

				Using sdaTemp As New SqlDataAdapter(cmdTemp)
					GetDataSetSort = New clsDsRR_User
					sdaTemp.Fill(GetDataSetSort, "RR_User")
				End Using
			End Using
		Catch eTemp As System.Threading.ThreadAbortException
			Throw

		Catch eTemp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataSet: Error retrieving data from table ""RR_User"": " & eTemp.Message, eTemp)

		End Try
	End Function

	''' <summary>
	''' Returns a data set rather than a row; an ID with no match gives an empty RR_User table, not
	''' Nothing.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsRR_User
		Try
			Dim strSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User] WHERE [ID] = @ID"

			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)

				Using sdaTemp As New SqlDataAdapter(cmdTemp)
					GetRecord = New clsDsRR_User
					sdaTemp.Fill(GetRecord, "RR_User")
				End Using
			End Using
		Catch eTemp As System.Threading.ThreadAbortException
			Throw

		Catch eTemp As Exception
			Throw New ApplicationException("clsDbRR_User.GetRecord: Error retrieving data from table ""RR_User"": " & eTemp.Message, eTemp)

		End Try
	End Function

	''' <summary>
	''' Builds its filter the same way as the parameter overload of GetDataSet; only the method name
	''' in the error text differs.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User
		Try
			Dim lstNames As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			For Each spTemp As SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)

				Else
					lstNames.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
				End If
			Next

			If lstNames.Count > 0 Then strSQL &= " WHERE " & Join(lstNames.ToArray, " AND ")

			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15

				cmdTemp.Parameters.AddRange(aspParams)

				Using sdaTemp As New SqlDataAdapter(cmdTemp)
					GetRecord = New clsDsRR_User
					sdaTemp.Fill(GetRecord, "RR_User")
				End Using
			End Using
		Catch eTemp As System.Threading.ThreadAbortException
			Throw

		Catch eTemp As Exception
			Throw New ApplicationException("clsDbRR_User.GetRecord: Error retrieving data from table ""RR_User"": " & eTemp.Message, eTemp)

		End Try
	End Function

	''' <summary>
	''' Applies the LIKE rule to string parameters, so a wildcard can make several rows come back.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_User
		Try
			Dim lstNames As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			For Each spTemp As SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)

				ElseIf TypeOf spTemp.Value Is String Then
					lstNames.Add("[" & spTemp.ParameterName.Trim("@"c) & "] LIKE " & spTemp.ParameterName)

				Else
					lstNames.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
				End If
			Next

			If lstNames.Count > 0 Then strSQL &= " WHERE " & Join(lstNames.ToArray, " AND ")

			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15

				cmdTemp.Parameters.AddRange(aspParams)

				Using sdaTemp As New SqlDataAdapter(cmdTemp)
					GetRecordLike = New clsDsRR_User
					sdaTemp.Fill(GetRecordLike, "RR_User")
				End Using
			End Using
		Catch eTemp As System.Threading.ThreadAbortException
			Throw

		Catch eTemp As Exception
			Throw New ApplicationException("clsDbRR_User.GetRecord: Error retrieving data from table ""RR_User"": " & eTemp.Message, eTemp)

		End Try
	End Function

	''' <summary>
	''' Runs an unfiltered SELECT inside stTransaction and returns the first row read as a typed
	''' row.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrRR_User
		' Makes the empty-result case explicit, so the function returns Nothing when no row is
		' read.
		GetDataRow = Nothing

		Try
			Dim strSQL As String = "SELECT [ID], [HQID], [Number], [StoreID], [Password], [Name], [Telephone], [EmailID], [Deleted], [LastUpdated], [DBTimeStamp], [Privileges], [Inactive] FROM [RR_User]"

			' Passing stTransaction enlists the command in it; SqlCommand requires this when
			' scConnection has a pending local transaction.
			Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15

				Using sdaTemp As New SqlDataAdapter(cmdTemp)
					Using tblTemp As New clsDtRR_User
						sdaTemp.Fill(tblTemp)
						' With no ORDER BY, the server decides which row comes first; an empty
						' result leaves the Nothing set above.
						If tblTemp.Rows.Count > 0 Then GetDataRow = DirectCast(tblTemp.Rows(0), clsDrRR_User)
					End Using
				End Using
			End Using
		Catch eTemp As System.Threading.ThreadAbortException
			Throw

		Catch eTemp As Exception
			Throw New ApplicationException("clsDbRR_User.GetDataRow: Error retrieving data from table ""RR_User"": " & eTemp.Message, eTemp)

		End Try
	End Function
	#End Region

	#End Region

	' Accepts only column names (optionally bracketed or qualified) with an optional ASC or DESC, separated by commas.
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		' An empty or Nothing sort expression becomes a constant sort, so rows come back unsorted.
		If String.IsNullOrEmpty(strOrderBy) Then Return "(SELECT NULL)"

		' Each term must be a bracketed name or an identifier, optionally followed by further
		' dotted parts, then an optional ASC or DESC; IgnoreCase lets asc or Desc pass.
		Dim strPattern As String = "^\s*(\[[^\]]+\]|[A-Za-z_][A-Za-z0-9_]*)(\.(\[[^\]]+\]|[A-Za-z_][A-Za-z0-9_]*))*(\s+(ASC|DESC))?\s*$"

		' Example: [Name] DESC, Number splits into "[Name] DESC" and " Number", and both match.
		' Name; DROP fails because ; fits neither name form, so the whole expression is rejected.
		For Each strTerm As String In strOrderBy.Split(","c)
			If Not Regex.IsMatch(strTerm, strPattern, RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
		Next

		' The accepted text is returned unchanged, keeping its original spacing and casing, for
		' splicing after ORDER BY.
		Return strOrderBy
	End Function

End Class
