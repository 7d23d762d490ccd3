' Reads rows of the Kit table into typed containers: a clsDsKit data set, a clsDtKit table, or a
' single clsDrKit row. Each method builds one SELECT of the same five columns. It may add a WHERE
' clause built from parameter names and an ORDER BY text checked against a pattern, then fills
' through a SqlDataAdapter with a 15-second timeout. The data-set methods take only a connection
' and fill a table named "Kit", while the table and row methods also attach a transaction to the
' command. Any failure other than a thread abort is rethrown as an ApplicationException that wraps
' the original.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbKit

#Region " GetDataSet "

	''' <summary>
	''' Fills a new clsDsKit with the Kit rows whose ID equals intID, in the order given by
	''' strOrderBy. An ID with no match gives a data set with no Kit rows rather than Nothing.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsKit

		Try

			' The sort text is pasted into the SQL, so it may hold only a comma-separated list of
			' column names, optionally bracketed and dotted, each with an optional ASC or DESC.
			' "[KitItemID] DESC, [Kit].[Quantity]" passes, while any
			' quote, semicolon, dash or parenthesis is rejected. An empty string fails because the
			' pattern needs at least one character. Nothing makes Regex throw, and that error is
			' wrapped below like any other.
			If Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp]" & _
			 " FROM [Kit]" & _
			 " WHERE [ID] = @ID" & _
			 " ORDER BY " & strOrderBy

			' The connection is used as passed. Fill opens a closed connection and closes it again
			' afterwards, and leaves an already open one open.
			Using cmdToExecute As New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				' AddWithValue takes the parameter type from the Integer argument, so @ID is sent
				' as an int and the ID is never pasted into the SQL text.
				cmdToExecute.Parameters.AddWithValue("@ID", intID)

				Using daToFill As New SqlDataAdapter(cmdToExecute)
					GetDataSetSort = New clsDsKit
					daToFill.Fill(GetDataSetSort, "Kit")
				End Using
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception

			' The original exception stays reachable as InnerException, and its message is
			' appended after the method label so callers see both.
			Throw New ApplicationException("clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & exc.Message, exc)

		End Try

	End Function

	''' <summary>
	''' Same query as GetDataSetSort without ORDER BY, so the row order is whatever the server
	''' returns.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsKit

		Try

			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp]" & _
			 " FROM [Kit]" & _
			 " WHERE [ID] = @ID"

			Using cmdToExecute As New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)

				Using daToFill As New SqlDataAdapter(cmdToExecute)
					GetRecord = New clsDsKit
					daToFill.Fill(GetRecord, "Kit")
				End Using
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception

			Throw New ApplicationException("clsDbKit.GetRecord: Error retrieving data from table ""Kit"": " & exc.Message, exc)

		End Try

	End Function

	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsKit

		Try

			Dim listWhere As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp]" & _
			 " FROM [Kit]"
			For Each parameter As SqlParameter In aspParams
				' The column name comes from stripping the '@', so a name without one is rejected
				' here before any SQL is built. Trim removes '@' from both ends, so "@Quantity"
				' maps to [Quantity].
				If Not parameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
				listWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
			Next
			If listWhere.Count > 0 Then
				strSql &= " WHERE " & Join(listWhere.ToArray, " AND ")
			End If

			Using cmdToExecute As New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				' AddRange attaches the caller's own SqlParameter objects to this command. A
				' parameter still held by another command's collection makes AddRange throw, and
				' that error is wrapped below.
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daToFill As New SqlDataAdapter(cmdToExecute)
					GetRecord = New clsDsKit
					daToFill.Fill(GetRecord, "Kit")
				End Using
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception

			Throw New ApplicationException("clsDbKit.GetRecord: Error retrieving data from table ""Kit"": " & exc.Message, exc)

		End Try

	End Function

	Friend Shared Overloads Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsKit

		Try

			Dim listWhere As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp]" & _
			 " FROM [Kit]"
			For Each parameter As SqlParameter In aspParams
				If Not parameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
				' A value of Nothing or DBNull is not a String, so such parameters fall back to
				' "=".
				If TypeOf parameter.Value Is String Then
					listWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & parameter.ParameterName)
				Else
					listWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
				End If
			Next
			If listWhere.Count > 0 Then
				strSql &= " WHERE " & Join(listWhere.ToArray, " AND ")
			End If

			Using cmdToExecute As New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daToFill As New SqlDataAdapter(cmdToExecute)
					GetRecordLike = New clsDsKit
					daToFill.Fill(GetRecordLike, "Kit")
				End Using
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception

			Throw New ApplicationException("clsDbKit.GetRecord: Error retrieving data from table ""Kit"": " & exc.Message, exc)

		End Try

	End Function

#End Region

#Region " GetDataTable "

	''' <summary>
	''' Returns the first row of the whole Kit table, or Nothing when the table is empty. With no
	''' ORDER BY, the server decides which row comes first.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbKit.clsDrKit

		' Preset so that an empty result returns Nothing instead of throwing.
		GetDataRow = Nothing

		Try

			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp]" & _
			 " FROM [Kit]"

			' When the connection has a pending local transaction, SqlCommand refuses to execute
			' unless that same transaction is passed here. Nothing works only when no transaction
			' is open.
			Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15

				Using daToFill As New SqlDataAdapter(cmdToExecute)
					' The returned row still belongs to this table, so its Table property refers
					' to this instance even after the Using block disposes it.
					Using dt As New clsDbKit.clsDtKit
						daToFill.Fill(dt)
						If dt.Rows.Count > 0 Then
							' The cast assumes the typed table produced clsDrKit rows. Any other
							' row type throws InvalidCastException, which the handler below wraps.
							GetDataRow =  _
							 DirectCast(dt.Rows(0), clsDbKit.clsDrKit)
						End If
					End Using
				End Using
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception

			Throw New ApplicationException("clsDbKit.GetDataRow: Error retrieving data from table ""Kit"": " & exc.Message, exc)

		End Try

	End Function

	''' <summary>
	''' Applies the same AND-joined equality filter as the parameter overload of GetRecord. Only the
	''' first matching row is kept, and further matches are discarded without notice.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDbKit.clsDrKit

		GetDataRow = Nothing

		Try

			Dim listWhere As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp]" & _
			 " FROM [Kit]"
			For Each parameter As SqlParameter In aspParams
				If Not parameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
				listWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
			Next
			If listWhere.Count > 0 Then
				strSql &= " WHERE " & Join(listWhere.ToArray, " AND ")
			End If

			Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daToFill As New SqlDataAdapter(cmdToExecute)
					Using dt As New clsDbKit.clsDtKit
						daToFill.Fill(dt)
						If dt.Rows.Count > 0 Then
							GetDataRow =  _
							 DirectCast(dt.Rows(0), clsDbKit.clsDrKit)
						End If
					End Using
				End Using
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception

			Throw New ApplicationException("clsDbKit.GetDataRow: Error retrieving data from table ""Kit"": " & exc.Message, exc)

		End Try

	End Function

	''' <summary>
	''' Uses the LIKE rule of GetRecordLike for string values and returns only the first match, so a
	''' broad pattern such as "%" yields one arbitrary row.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDbKit.clsDrKit

		GetDataRowLike = Nothing

		Try

			Dim listWhere As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp]" & _
			 " FROM [Kit]"
			For Each parameter As SqlParameter In aspParams
				If Not parameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
				If TypeOf parameter.Value Is String Then
					listWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & parameter.ParameterName)
				Else
					listWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
				End If
			Next
			If listWhere.Count > 0 Then
				strSql &= " WHERE " & Join(listWhere.ToArray, " AND ")
			End If

			Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daToFill As New SqlDataAdapter(cmdToExecute)
					Using dt As New clsDbKit.clsDtKit
						daToFill.Fill(dt)
						If dt.Rows.Count > 0 Then
							GetDataRowLike =  _
							 DirectCast(dt.Rows(0), clsDbKit.clsDrKit)
						End If
					End Using
				End Using
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception

			Throw New ApplicationException("clsDbKit.GetDataRow: Error retrieving data from table ""Kit"": " & exc.Message, exc)

		End Try

	End Function

	''' <summary>
	''' Looks up a single row by ID inside the given transaction. This returns Nothing when the ID
	''' does not exist.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbKit.clsDrKit

		GetDataRow = Nothing

		Try

			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp]" & _
			 " FROM [Kit]" & _
			 " WHERE [ID] = @ID"

			Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)

				Using daToFill As New SqlDataAdapter(cmdToExecute)
					Using dt As New clsDbKit.clsDtKit
						daToFill.Fill(dt)
						If dt.Rows.Count > 0 Then
							GetDataRow =  _
							 DirectCast(dt.Rows(0), clsDbKit.clsDrKit)
						End If
					End Using
				End Using
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception

			Throw New ApplicationException("clsDbKit.GetDataRow: Error retrieving data from table ""Kit"": " & exc.Message, exc)

		End Try

	End Function

	''' <summary>
	''' Loads every Kit row into a new clsDtKit. An empty table gives an empty clsDtKit, not
	''' Nothing.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbKit.clsDtKit

		Try

			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp]" & _
			 " FROM [Kit]"

			Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15

				Using daToFill As New SqlDataAdapter(cmdToExecute)
					GetDataTable = New clsDbKit.clsDtKit
					daToFill.Fill(GetDataTable)
				End Using
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception

			Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & exc.Message, exc)

		End Try

	End Function

	''' <summary>
	''' Loads every Kit row sorted by strOrderBy. The text must pass the same column-list pattern
	''' that GetDataSetSort uses before it is appended to the SQL.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbKit.clsDtKit

		Try

			' For example, "Quantity DESC, ID" passes, while "Quantity)" is rejected before any
			' command is created.
			If Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp]" & _
			 " FROM [Kit]" & _
			 " ORDER BY " & strOrderBy

			Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15

				Using daToFill As New SqlDataAdapter(cmdToExecute)
					GetDataTableSort = New clsDbKit.clsDtKit
					daToFill.Fill(GetDataTableSort)
				End Using
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception

			Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & exc.Message, exc)

		End Try

	End Function

	''' <summary>
	''' Loads all rows that match every parameter by equality, using the column-from-name rule of
	''' the filtered GetRecord.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDbKit.clsDtKit

		Try

			Dim listWhere As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp]" & _
			 " FROM [Kit]"
			For Each parameter As SqlParameter In aspParams
				If Not parameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
				listWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
			Next
			If listWhere.Count > 0 Then
				strSql &= " WHERE " & Join(listWhere.ToArray, " AND ")
			End If

			Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daToFill As New SqlDataAdapter(cmdToExecute)
					GetDataTable = New clsDbKit.clsDtKit
					daToFill.Fill(GetDataTable)
				End Using
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception

			Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & exc.Message, exc)

		End Try

	End Function

	''' <summary>
	''' Combines the equality filter with a checked sort. The WHERE clause is built first because
	''' SQL needs it ahead of ORDER BY.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDbKit.clsDtKit

		Try

			Dim listWhere As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp]" & _
			 " FROM [Kit]"
			For Each parameter As SqlParameter In aspParams
				If Not parameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
				listWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
			Next
			If listWhere.Count > 0 Then
				strSql &= " WHERE " & Join(listWhere.ToArray, " AND ")
			End If
			' The sort check runs after the parameter-name loop, so a bad parameter name is
			' reported before a bad sort text. Either failure throws before the command exists.
			If Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daToFill As New SqlDataAdapter(cmdToExecute)
					GetDataTableSort = New clsDbKit.clsDtKit
					daToFill.Fill(GetDataTableSort)
				End Using
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception

			Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & exc.Message, exc)

		End Try

	End Function

	''' <summary>
	''' Loads all rows matching the parameters, using LIKE for string values and "=" for all others.
	''' With no parameters it returns the whole table.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDbKit.clsDtKit

		Try

			Dim listWhere As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp]" & _
			 " FROM [Kit]"
			For Each parameter As SqlParameter In aspParams
				If Not parameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
				If TypeOf parameter.Value Is String Then
					listWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & parameter.ParameterName)
				Else
					listWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
				End If
			Next
			If listWhere.Count > 0 Then
				strSql &= " WHERE " & Join(listWhere.ToArray, " AND ")
			End If

			Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				Using daToFill As New SqlDataAdapter(cmdToExecute)
					GetDataTableLike = New clsDbKit.clsDtKit
					daToFill.Fill(GetDataTableLike)
				End Using
			End Using

		Catch exc As Threading.ThreadAbortException
			Throw

		Catch exc As Exception

			Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & exc.Message, exc)

		End Try

	End Function

#End Region

End Class
