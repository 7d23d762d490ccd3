' Reads rows of the MacroEvent table from SQL Server, always selecting the same eight columns. It
' either fills a typed clsDsMacroEvent data set or returns the first row of a typed
' clsDtMacroEvent table. Filters come from an ID or from SqlParameter objects whose names double
' as column names, joined with AND. The Like variants compare string values with LIKE instead of
' equality, and the Sort variants append a caller-supplied ORDER BY clause. The data-set methods
' run on a bare connection, while the row methods also take a transaction that the command joins.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbMacroEvent

#Region " Generated Code "

	''' <summary>
	''' Builds an equality filter from each parameter and sorts by strOrderBy, which is pasted into
	''' the SQL text as is, so it must be a valid ORDER BY list such as "[Time] DESC". With no
	''' parameters the query has no WHERE clause and returns every row, sorted.
	''' </summary>
	Friend Shared Overloads Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsMacroEvent
		Try
			Dim lstFields As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"

			' The column name is the parameter name with its '@' characters trimmed from both
			' ends, so a parameter named "@MacroID" yields "[MacroID] = @MacroID". Two parameters,
			' @MacroID and @hWnd, give "WHERE [MacroID] = @MacroID AND [hWnd] = @hWnd".
			For Each spParam In aspParams
				' This check runs inside the Try, so its ApplicationException is caught below and
				' wrapped again with the table message.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If (lstFields.Count > 0) Then strSql &= " WHERE " & Join(lstFields.ToArray, " AND ")
			strSql &= " ORDER BY " & strOrderBy

			Using SqlCmd As New SqlCommand(strSql, scConnection)
				' Time limit in seconds for the query to run before SqlClient gives up.
				SqlCmd.CommandTimeout = 15
				' The caller's parameter objects themselves are attached to the command, so their
				' names must match the placeholders built above.
				SqlCmd.Parameters.AddRange(aspParams)
				Using da As New SqlDataAdapter(SqlCmd)
					Dim ds As New clsDsMacroEvent
					' Fill opens the connection if it is closed and closes it again afterwards,
					' and leaves an open connection open; rows land in the data set's table named
					' MacroEvent.
					da.Fill(ds, "MacroEvent")
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			' Thread aborts pass through unchanged rather than being hidden inside an
			' ApplicationException.
			Throw

		Catch ex As Exception
			' Any other error, including a bad parameter name, becomes an ApplicationException
			' carrying the database message, with the original kept as the inner exception.
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Same as the equality filter, except that string-valued parameters are compared with LIKE, so
	''' wildcards in the value take effect; no ORDER BY is added.
	''' </summary>
	Friend Shared Overloads Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsMacroEvent
		Try
			Dim lstFields As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice follows the runtime type of Value. A value of "%Key%" for @Message
				' yields "[Message] LIKE @Message", while an Integer 5 for @MacroID yields
				' "[MacroID] = @MacroID". A Nothing or DBNull value is not a String and takes the
				' equality branch, and in SQL an equality with NULL matches no row.
				If TypeOf spParam.Value Is String Then
					lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (lstFields.Count > 0) Then strSql &= " WHERE " & Join(lstFields.ToArray, " AND ")

			Using SqlCmd As New SqlCommand(strSql, scConnection)
				SqlCmd.CommandTimeout = 15
				SqlCmd.Parameters.AddRange(aspParams)
				Using da As New SqlDataAdapter(SqlCmd)
					Dim ds As New clsDsMacroEvent
					da.Fill(ds, "MacroEvent")
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Combines the LIKE rule of GetDataSetLike with the ORDER BY of GetDataSetSort.
	''' </summary>
	Friend Shared Overloads Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsMacroEvent
		Try
			Dim lstFields As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (lstFields.Count > 0) Then strSql &= " WHERE " & Join(lstFields.ToArray, " AND ")
			' The sort clause goes after any WHERE clause, the only order SQL accepts.
			strSql &= " ORDER BY " & strOrderBy

			Using SqlCmd As New SqlCommand(strSql, scConnection)
				SqlCmd.CommandTimeout = 15
				SqlCmd.Parameters.AddRange(aspParams)
				Using da As New SqlDataAdapter(SqlCmd)
					Dim ds As New clsDsMacroEvent
					da.Fill(ds, "MacroEvent")
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Filters on a single ID; the data set holds zero rows when no row has that ID.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsMacroEvent
		Try
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] WHERE [ID] = @ID"
			Using SqlCmd As New SqlCommand(strSql, scConnection)
				SqlCmd.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument.
				SqlCmd.Parameters.AddWithValue("@ID", intID)
				Using da As New SqlDataAdapter(SqlCmd)
					Dim ds As New clsDsMacroEvent
					da.Fill(ds, "MacroEvent")
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' The sort clause is appended to a query already limited to one ID, so it only decides the
	''' order among rows sharing that ID.
	''' </summary>
	Friend Shared Overloads Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsMacroEvent
		Try
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Using SqlCmd As New SqlCommand(strSql, scConnection)
				SqlCmd.CommandTimeout = 15
				SqlCmd.Parameters.AddWithValue("@ID", intID)
				Using da As New SqlDataAdapter(SqlCmd)
					Dim ds As New clsDsMacroEvent
					da.Fill(ds, "MacroEvent")
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Runs the same query as GetDataSet by ID; only the method name in its error message differs.
	''' </summary>
	Friend Shared Overloads Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsMacroEvent
		Try
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] WHERE [ID] = @ID"

			Using SqlCmd As New SqlCommand(strSql, scConnection)
				SqlCmd.CommandTimeout = 15
				SqlCmd.Parameters.AddWithValue("@ID", intID)
				Using da As New SqlDataAdapter(SqlCmd)
					Dim ds As New clsDsMacroEvent
					da.Fill(ds, "MacroEvent")
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetRecord: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Equality filter over the given parameters without sorting; the result is a whole data set
	''' and may hold any number of rows.
	''' </summary>
	Friend Shared Overloads Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsMacroEvent
		Try
			Dim lstFields As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If (lstFields.Count > 0) Then strSql &= " WHERE " & Join(lstFields.ToArray, " AND ")

			Using SqlCmd As New SqlCommand(strSql, scConnection)
				SqlCmd.CommandTimeout = 15
				SqlCmd.Parameters.AddRange(aspParams)
				Using da As New SqlDataAdapter(SqlCmd)
					Dim ds As New clsDsMacroEvent
					da.Fill(ds, "MacroEvent")
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetRecord: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' The LIKE counterpart of GetRecord, with its filter built the same way as in GetDataSetLike.
	''' </summary>
	Friend Shared Overloads Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsMacroEvent
		Try
			Dim lstFields As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (lstFields.Count > 0) Then strSql &= " WHERE " & Join(lstFields.ToArray, " AND ")

			Using SqlCmd As New SqlCommand(strSql, scConnection)
				SqlCmd.CommandTimeout = 15
				SqlCmd.Parameters.AddRange(aspParams)
				Using da As New SqlDataAdapter(SqlCmd)
					Dim ds As New clsDsMacroEvent
					da.Fill(ds, "MacroEvent")
					Return ds
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetRecord: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try
	End Function

	''' <summary>
	''' Returns the first row of the unfiltered table, or Nothing when the table is empty; with no
	''' ORDER BY, the server decides which row comes first.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrMacroEvent
		Dim drMacroEvent As clsDrMacroEvent = Nothing
		Try
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"
			' Passing the transaction enlists the command in it, which SqlClient requires when the
			' connection has an active local transaction; the transaction must belong to
			' scConnection.
			Using SqlCmd As New SqlCommand(strSql, scConnection, stTransaction)
				SqlCmd.CommandTimeout = 15
				Using da As New SqlDataAdapter(SqlCmd)
					Using dt As New clsDtMacroEvent
						' Fill loads every matching row into the typed table, not only the first.
						da.Fill(dt)
						' Only row 0 is kept. Further matches are dropped, and drMacroEvent stays
						' Nothing when nothing matches.
						If dt.Rows.Count > 0 Then drMacroEvent = CType(dt.Rows(0), clsDrMacroEvent)
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataRow: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try
		' The Return sits outside the Try, so the Nothing result reaches the caller when no row
		' was found.
		Return drMacroEvent
	End Function

	''' <summary>
	''' Works like the row method above, but filters by equality on each parameter, built the same
	''' way as in GetRecord. An empty parameter list gives the first row of the whole table.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrMacroEvent
		Dim drMacroEvent As clsDrMacroEvent = Nothing
		Try
			Dim lstFields As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If (lstFields.Count > 0) Then strSql &= " WHERE " & Join(lstFields.ToArray, " AND ")

			Using SqlCmd As New SqlCommand(strSql, scConnection, stTransaction)
				SqlCmd.CommandTimeout = 15
				SqlCmd.Parameters.AddRange(aspParams)
				Using da As New SqlDataAdapter(SqlCmd)
					Using dt As New clsDtMacroEvent
						da.Fill(dt)
						If dt.Rows.Count > 0 Then drMacroEvent = CType(dt.Rows(0), clsDrMacroEvent)
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataRow: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try
		Return drMacroEvent
	End Function

	''' <summary>
	''' LIKE variant of the filtered row lookup. A pattern such as "Key%" may match several rows,
	''' and only the first one returned is kept.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrMacroEvent
		Dim drMacroEvent As clsDrMacroEvent = Nothing
		Try
			Dim lstFields As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If (lstFields.Count > 0) Then strSql &= " WHERE " & Join(lstFields.ToArray, " AND ")

			Using SqlCmd As New SqlCommand(strSql, scConnection, stTransaction)
				SqlCmd.CommandTimeout = 15
				SqlCmd.Parameters.AddRange(aspParams)
				Using da As New SqlDataAdapter(SqlCmd)
					Using dt As New clsDtMacroEvent
						da.Fill(dt)
						If dt.Rows.Count > 0 Then drMacroEvent = CType(dt.Rows(0), clsDrMacroEvent)
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataRow: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try
		Return drMacroEvent
	End Function

	''' <summary>
	''' Looks up a row by ID inside the given transaction, so it sees that transaction's uncommitted
	''' changes; returns Nothing when the ID is absent.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrMacroEvent
		Dim drMacroEvent As clsDrMacroEvent = Nothing
		Try
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] WHERE [ID] = @ID"
			Using SqlCmd As New SqlCommand(strSql, scConnection, stTransaction)
				SqlCmd.CommandTimeout = 15
				SqlCmd.Parameters.AddWithValue("@ID", intID)
				Using da As New SqlDataAdapter(SqlCmd)
					Using dt As New clsDtMacroEvent
						da.Fill(dt)
						If dt.Rows.Count > 0 Then drMacroEvent = CType(dt.Rows(0), clsDrMacroEvent)
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataRow: Error retrieving data from table ""MacroEvent"": " & ex.Message, ex)

		End Try
		Return drMacroEvent
	End Function

#End Region

End Class
