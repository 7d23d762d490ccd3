' Reads rows of the MacroEvent table into the typed dataset clsDsMacroEvent, or into a single
' typed row, through SqlClient. Every query selects the same eight columns; the variants differ
' only in how they add a WHERE clause and an ORDER BY. The WHERE clause is either a fixed ID
' filter or is built from the names of caller-supplied SqlParameter objects. The GetDataSet and
' GetRecord methods each open and dispose their own connection from Settings.RmsConnectionString,
' while GetDataRow runs on a connection the caller passes in. Any failure other than a thread
' abort is rethrown as an ApplicationException that carries the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbMacroEvent

#Region " GetDataSet "

	''' <summary>
	''' Returns every row in the order given by strOrderBy. The text is pasted into the SQL
	''' verbatim, so it must be a valid ORDER BY list such as "[Time] DESC".
	''' </summary>
	Friend Overloads Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsMacroEvent

		Dim strSQL As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp]" &
		 " FROM [MacroEvent]" &
		 " ORDER BY " & strOrderBy

		Try
			' Runs before any connection is opened, so a rejected sort expression throws without
			' touching the server, and the catch below wraps that error.
			ValidateOrderBy(strOrderBy)

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					Using daDataAdaptor As New SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsMacroEvent
						' Fill maps its rows into the dataset's table named "MacroEvent", so the
						' name here must match the typed table in clsDsMacroEvent.
						daDataAdaptor.Fill(GetDataSetSort, "MacroEvent")
					End Using
				End Using
				' Dispose at the end of the Using block also closes the connection, which covers
				' the paths where an exception skips this line.
				scConnection.Close()
			End Using
		Catch Ex As Threading.ThreadAbortException
			' A thread abort is rethrown as-is rather than wrapped, so callers still see the
			' abort.
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Filters by equality on every supplied parameter. Each parameter name, minus its '@', must be
	''' a MacroEvent column name. With no parameters, the query has no WHERE clause and returns the
	''' whole table.
	''' </summary>
	Friend Shared Function GetDataSet(ParamArray ByVal aspParams() As SqlParameter) As clsDsMacroEvent

		Dim lstWhere As List(Of String) = New List(Of String)
		Dim Param As SqlParameter

		Dim strSQL As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp]" &
		 " FROM [MacroEvent]"

		Try
			For Each Param In aspParams
				' The check runs before any SQL is built. A name without '@' would produce a
				' column reference and a parameter placeholder that do not line up.
				If Not Param.ParameterName.StartsWith("@"c) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
				End If
				' Trim removes '@' from both ends of the name, so "@MacroID" yields "[MacroID] =
				' @MacroID".
				lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				' Conditions are ANDed together, so every filter must hold. For example, @MacroID
				' and @hWnd give "WHERE [MacroID] = @MacroID AND [hWnd] = @hWnd".
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					' The same parameter objects that named the columns now supply the values, so
					' the placeholders in the SQL and the collection always match one to one.
					scCommand.Parameters.AddRange(aspParams)
					Using daDataAdaptor As New SqlDataAdapter(scCommand)
						GetDataSet = New clsDsMacroEvent
						daDataAdaptor.Fill(GetDataSet, "MacroEvent")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch Ex As Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Combines the parameter-built WHERE clause with an ORDER BY. The ORDER BY is appended only
	''' after the WHERE clause, because SQL requires it to come last.
	''' </summary>
	Friend Overloads Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsMacroEvent

		Dim lstWhere As List(Of String) = New List(Of String)
		Dim Param As SqlParameter

		Dim strSQL As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp]" &
		 " FROM [MacroEvent]"

		Try
			ValidateOrderBy(strOrderBy)

			For Each Param In aspParams
				If Not Param.ParameterName.StartsWith("@"c) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
				End If
				lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' Appended after the WHERE clause. Putting it earlier would produce invalid SQL
			' whenever any parameters are given.
			strSQL &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using daDataAdaptor As New SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsMacroEvent
						daDataAdaptor.Fill(GetDataSetSort, "MacroEvent")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch Ex As Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Like GetDataSet with parameters, except that a string value is matched with LIKE. The caller
	''' therefore controls wildcards by putting % or _ in the value.
	''' </summary>
	Friend Overloads Shared Function GetDataSetLike(ParamArray ByVal aspParams() As SqlParameter) As clsDsMacroEvent

		Dim lstWhere As List(Of String) = New List(Of String)
		Dim Param As SqlParameter

		Dim strSQL As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp]" &
		 " FROM [MacroEvent]"

		Try
			For Each Param In aspParams
				If Not Param.ParameterName.StartsWith("@"c) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
				End If
				' The choice depends on the runtime type of Value. For example, @Message = "Key%"
				' gives "[Message] LIKE @Message", while @MacroID = 5 gives "[MacroID] =
				' @MacroID". A DBNull value takes the equality branch.
				If TypeOf Param.Value Is String Then
					lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
				Else
					lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using daDataAdaptor As New SqlDataAdapter(scCommand)
						GetDataSetLike = New clsDsMacroEvent
						daDataAdaptor.Fill(GetDataSetLike, "MacroEvent")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch Ex As Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' The LIKE/equality filter of GetDataSetLike, followed by an ORDER BY built from strOrderBy.
	''' </summary>
	Friend Overloads Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsMacroEvent

		Dim lstWhere As List(Of String) = New List(Of String)
		Dim Param As SqlParameter

		Dim strSQL As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp]" &
		 " FROM [MacroEvent]"

		Try
			' The sort text is checked first, so a bad sort expression fails before any parameter
			' checks or database work.
			ValidateOrderBy(strOrderBy)

			For Each Param In aspParams
				If Not Param.ParameterName.StartsWith("@"c) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
				End If
				If TypeOf Param.Value Is String Then
					lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
				Else
					lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' Goes after the optional WHERE clause, for the same reason as in the other sorted
			' overloads.
			strSQL &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using daDataAdaptor As New SqlDataAdapter(scCommand)
						GetDataSetLikeSort = New clsDsMacroEvent
						daDataAdaptor.Fill(GetDataSetLikeSort, "MacroEvent")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch Ex As Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & Ex.Message, Ex)
		End Try
	End Function

	Friend Shared Function GetDataSet(ByVal intID As Int32) As clsDsMacroEvent

		Const strSQL As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp]" &
		 " FROM [MacroEvent]" &
		 " WHERE [ID] = @ID"

		Try
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as
					' an int.
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using daDataAdaptor As New SqlDataAdapter(scCommand)
						GetDataSet = New clsDsMacroEvent
						daDataAdaptor.Fill(GetDataSet, "MacroEvent")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch Ex As Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Same as the ID lookup, with an ORDER BY added. Here the SQL string is fully built, including
	''' strOrderBy, before validation runs; it is executed only after validation passes.
	''' </summary>
	Friend Overloads Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDsMacroEvent

		Dim strSQL As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp]" &
		 " FROM [MacroEvent]" &
		 " WHERE [ID] = @ID" &
		 " ORDER BY " & strOrderBy

		Try
			ValidateOrderBy(strOrderBy)

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using daDataAdaptor As New SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsMacroEvent
						daDataAdaptor.Fill(GetDataSetSort, "MacroEvent")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch Ex As Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & Ex.Message, Ex)
		End Try
	End Function

#If False Then
	''' <summary>
	''' Accepts a comma-separated list of column names, matched case-insensitively. Each name is
	''' either bare word characters or bracketed words and spaces, may be dot-qualified, and may end
	''' in ASC or DESC. For example, "[Time] DESC, ID" matches, while "ID;" or Nothing throws.
	''' </summary>
	Private Shared Sub ValidateOrderBy(ByVal strOrderBy As String)
		If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
			Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
		End If
	End Sub
#End If

#End Region

#Region " GetRecord "

	''' <summary>
	''' Same query and result as GetDataSet(intID). Only the method name in the error message
	''' differs.
	''' </summary>
	Friend Overloads Shared Function GetRecord(ByVal intID As Int32) As clsDsMacroEvent

		Const strSQL As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp]" &
		 " FROM [MacroEvent]" &
		 " WHERE [ID] = @ID"

		Try
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using daDataAdaptor As New SqlDataAdapter(scCommand)
						GetRecord = New clsDsMacroEvent
						daDataAdaptor.Fill(GetRecord, "MacroEvent")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch Ex As Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetRecord: Error retrieving data from table ""MacroEvent"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Equality filter built from parameter names, returning a full dataset. Several rows come back
	''' if more than one matches, and an empty table if none do.
	''' </summary>
	Friend Overloads Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsMacroEvent

		Dim lstWhere As List(Of String) = New List(Of String)
		Dim Param As SqlParameter

		Dim strSQL As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp]" &
		 " FROM [MacroEvent]"

		Try
			For Each Param In aspParams
				If Not Param.ParameterName.StartsWith("@"c) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
				End If
				lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using daDataAdaptor As New SqlDataAdapter(scCommand)
						GetRecord = New clsDsMacroEvent
						daDataAdaptor.Fill(GetRecord, "MacroEvent")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch Ex As Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetRecord: Error retrieving data from table ""MacroEvent"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' The LIKE-for-strings, equals-for-others filter of GetDataSetLike, with errors reported under
	''' the GetRecord name.
	''' </summary>
	Friend Overloads Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsMacroEvent

		Dim lstWhere As List(Of String) = New List(Of String)
		Dim Param As SqlParameter

		Dim strSQL As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp]" &
		 " FROM [MacroEvent]"

		Try
			For Each Param In aspParams
				If Not Param.ParameterName.StartsWith("@"c) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
				End If
				If TypeOf Param.Value Is String Then
					lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
				Else
					lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using daDataAdaptor As New SqlDataAdapter(scCommand)
						GetRecordLike = New clsDsMacroEvent
						daDataAdaptor.Fill(GetRecordLike, "MacroEvent")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch Ex As Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetRecord: Error retrieving data from table ""MacroEvent"": " & Ex.Message, Ex)
		End Try
	End Function

#End Region

#Region " GetDataRow "

	''' <summary>
	''' Returns the first row of an unfiltered, unordered read of MacroEvent, or Nothing if the
	''' table is empty. No ORDER BY is given, so which row comes first is up to the server.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbMacroEvent.clsDrMacroEvent

		' The default result for an empty table, since the assignment below runs only when at
		' least one row comes back.
		GetDataRow = Nothing

		Const strSQL As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp]" &
		 " FROM [MacroEvent]"

		Try
			' The connection belongs to the caller and is neither opened nor disposed here. If it
			' is closed, Fill opens it and closes it again afterwards.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				Using daDataAdaptor As New SqlDataAdapter(scCommand)
					Using dtDataTable As New clsDbMacroEvent.clsDtMacroEvent
						' Fill loads every matching row into the typed table, even though only the
						' first one is returned.
						daDataAdaptor.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then
							GetDataRow = dtDataTable.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch Ex As Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataRow: Error retrieving data from table ""MacroEvent"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' The parameter-filtered form of GetDataRow, using equality conditions on the caller's
	''' connection. It returns only the first matching row, or Nothing when nothing matches.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbMacroEvent.clsDrMacroEvent

		Dim lstWhere As List(Of String) = New List(Of String)
		Dim Param As SqlParameter

		GetDataRow = Nothing

		Dim strSQL As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp]" &
		 " FROM [MacroEvent]"

		Try
			For Each Param In aspParams
				' Same '@' precondition as the other parameter-built queries; a violation is
				' wrapped by the catch below.
				If Not Param.ParameterName.StartsWith("@"c) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
				End If
				lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.CommandTimeout = 15
				' The parameters are added only after the WHERE text is complete, so every
				' placeholder in the SQL has a matching value.
				scCommand.Parameters.AddRange(aspParams)
				Using daDataAdaptor As New SqlDataAdapter(scCommand)
					Using dtDataTable As New clsDbMacroEvent.clsDtMacroEvent
						daDataAdaptor.Fill(dtDataTable)
						' With zero matches, the result stays Nothing from the earlier assignment,
						' and the caller must test for it.
						If dtDataTable.Rows.Count > 0 Then
							GetDataRow = dtDataTable.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch Ex As Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataRow: Error retrieving data from table ""MacroEvent"": " & Ex.Message, Ex)
		End Try
	End Function

#End Region

End Class
