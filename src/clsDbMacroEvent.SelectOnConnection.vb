Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbMacroEvent
	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Return row(s) from database table 'MacroEvent' as typed DataRow
	''' </summary>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="aspParams">SqlParameter array</param>
	''' <returns>clsDrMacroEvent object or Nothing</returns>
	''' <remarks>
	''' Parameters must be compatible with SQL string "WHERE A = @A AND B = @B AND ..."
	''' </remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDbMacroEvent.clsDrMacroEvent

		Dim drSelected As clsDbMacroEvent.clsDrMacroEvent = Nothing

		Try

			'Build SQL string, eg:
			'SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], _
			' [hWnd], [DBTimeStamp] _
			' FROM [MacroEvent] WHERE [A] = @A AND [B] = @B AND ...

			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH]," & _
			 " [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"

			Dim lstParam As New List(Of String)

			Dim spThis As SqlParameter
			For Each spThis In aspParams
				' This check runs first so that a name without '@' gets its own message.
				' IsSafeParamName would reject that name as well.
				If Not (spThis.ParameterName.StartsWith("@")) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				If Not IsSafeParamName(spThis.ParameterName) Then _
				 Throw New ApplicationException("Invalid parameter name. Parameter: " & spThis.ParameterName)
				If TypeOf spThis.Value Is String Then
					' String values become LIKE patterns, so '%' and '_' in the value act as
					' wildcards. All other types, including DBNull.Value, take the '=' branch.
					' With ANSI_NULLS on, '= NULL' matches no row. The column name is the
					' parameter name without '@', so each parameter must be named after a
					' MacroEvent column.
					lstParam.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					lstParam.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next
			' With no parameters, no WHERE is added and every row is read, so the first row of the
			' whole table is returned.
			If lstParam.Count > 0 Then strSql &= " WHERE " & Join(lstParam.ToArray, " AND ")

			Using cmdThis As New SqlCommand(strSql, scConnection)
				' Value in seconds. A timeout raises SqlException, which the Catch below wraps.
				cmdThis.CommandTimeout = 15
				' The caller's own SqlParameter objects are attached to this command. A
				' SqlParameter can sit in only one SqlParameterCollection at a time. Duplicate
				' names make the server reject the batch, which surfaces as the wrapped
				' ApplicationException.
				cmdThis.Parameters.AddRange(aspParams)
				Using daThis As New SqlDataAdapter(cmdThis)
					Using dtThis As New clsDbMacroEvent.clsDtMacroEvent
						' Fill opens a closed connection and closes it again afterwards. An
						' already open connection is left open, so the caller keeps ownership of
						' it.
						daThis.Fill(dtThis)
						' Only the first row is kept. Without ORDER BY, SQL does not define which
						' matching row comes first.
						If dtThis.Rows.Count > 0 Then drSelected = CType(dtThis.Rows(0), clsDbMacroEvent.clsDrMacroEvent)
					End Using 'dtThis
				End Using 'daThis
			End Using 'cmdThis

		Catch expError As System.Threading.ThreadAbortException
			' Rethrown unchanged so that callers see the abort as such and not wrapped in
			' ApplicationException.
			Throw '-- expected error
		Catch expError As Exception
			' All other errors are wrapped, with the original kept as InnerException.
			Throw New ApplicationException("clsDbMacroEvent.GetDataRow: Error retrieving data from table ""MacroEvent"": " & _
			 expError.Message, expError)
		End Try

		' Nothing when no row matched.
		Return drSelected

	End Function

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Return row(s) from database table 'MacroEvent' as typed DataRow
	''' </summary>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="intID">int containing ID</param>
	''' <returns>clsDrMacroEvent object or Nothing</returns>
	''' <remarks></remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer) As clsDbMacroEvent.clsDrMacroEvent

		Dim drSelected As clsDbMacroEvent.clsDrMacroEvent = Nothing

		Try

			'Build SQL string, eg:
			'SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], _
			' [hWnd], [DBTimeStamp] _
			' FROM [MacroEvent] WHERE [ID] = @ID

			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH]," & _
			 " [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] WHERE [ID] = @ID"

			Using cmdThis As New SqlCommand(strSql, scConnection)
				cmdThis.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Integer argument.
				cmdThis.Parameters.AddWithValue("@ID", intID)
				Using daThis As New SqlDataAdapter(cmdThis)
					Using dtThis As New clsDbMacroEvent.clsDtMacroEvent
						daThis.Fill(dtThis)
						' At most the first row is kept, so the result does not depend on how many
						' rows share the ID.
						If dtThis.Rows.Count > 0 Then drSelected = CType(dtThis.Rows(0), clsDbMacroEvent.clsDrMacroEvent)
					End Using 'dtThis
				End Using 'daThis
			End Using 'cmdThis

		Catch expError As System.Threading.ThreadAbortException
			Throw '-- expected error
		Catch expError As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataRow: Error retrieving data from table ""MacroEvent"": " & _
			 expError.Message, expError)
		End Try

		' Nothing when no row has this ID.
		Return drSelected

	End Function

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Return Typed DataTable of all records in database table 'MacroEvent'
	''' </summary>
	''' <param name="scConnection">SqlConnection</param>
	''' <returns>clsDtMacroEvent object or Nothing</returns>
	''' <remarks></remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As _
	 clsDbMacroEvent.clsDtMacroEvent

		' Assigned only inside Try. Every failure path throws, so Return is reached only after
		' Fill has run.
		Dim dtSelected As clsDbMacroEvent.clsDtMacroEvent
		Try
			'Build SQL string:
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH]," & _
			 " [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"

			Using cmdThis As New SqlCommand(strSql, scConnection)
				cmdThis.CommandTimeout = 15
				Using daThis As New SqlDataAdapter(cmdThis)
					' A new table is built on each call, so rows never pile up from earlier calls.
					' Columns are filled by matching names with the SELECT list.
					dtSelected = New clsDbMacroEvent.clsDtMacroEvent
					daThis.Fill(dtSelected)
				End Using 'daThis
			End Using 'cmdThis
		Catch expError As System.Threading.ThreadAbortException
			Throw '-- expected error
		Catch expError As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & _
			 expError.Message, expError)
		End Try

		Return dtSelected

	End Function

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Return Typed DataTable of all records in database table 'MacroEvent', sorted
	''' </summary>
	''' <param name="strOrderBy">string</param>
	''' <param name="scConnection">SqlConnection</param>
	''' <returns>clsDtMacroEvent object or Nothing</returns>
	''' <remarks></remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As _
	 clsDbMacroEvent.clsDtMacroEvent

		Dim dtSelected As clsDbMacroEvent.clsDtMacroEvent
		Try
			'Build SQL string:
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time]," & _
			 " [hWnd], [DBTimeStamp] FROM [MacroEvent] ORDER BY " & SafeOrderBy(strOrderBy)

			Using cmdThis As New SqlCommand(strSql, scConnection)
				cmdThis.CommandTimeout = 15
				Using daThis As New SqlDataAdapter(cmdThis)
					dtSelected = New clsDbMacroEvent.clsDtMacroEvent
					daThis.Fill(dtSelected)
				End Using 'daThis
			End Using 'cmdThis
		Catch expError As System.Threading.ThreadAbortException
			Throw '-- expected error
		Catch expError As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & _
			 expError.Message, expError)
		End Try

		Return dtSelected

	End Function


	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Return Typed DataTable of all records in database table 'MacroEvent'
	''' </summary>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="aspParams">SqlParameter array</param>
	''' <returns>clsDtMacroEvent object or Nothing</returns>
	''' <remarks>
	''' Parameters must be compatible with SQL string "WHERE A = @A AND B = @B AND ..."
	''' </remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDbMacroEvent.clsDtMacroEvent

		Dim dtSelected As clsDbMacroEvent.clsDtMacroEvent

		Try

			'Build SQL string, eg:
			'SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], _
			' [hWnd], [DBTimeStamp] _
			' FROM [MacroEvent] WHERE [A] = @A AND [B] = @B AND ...

			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH]," & _
			 " [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"

			Dim lstParam As New List(Of String)

			Dim spThis As SqlParameter
			For Each spThis In aspParams
				If Not (spThis.ParameterName.StartsWith("@")) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				If Not IsSafeParamName(spThis.ParameterName) Then _
				 Throw New ApplicationException("Invalid parameter name. Parameter: " & spThis.ParameterName)
				' Unlike the Like variants, every value, strings included, is compared with '='.
				' Strings therefore match exactly, under the column collation, and '%' has no
				' special meaning.
				lstParam.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
			Next
			' With no parameters, the whole table is returned.
			If lstParam.Count > 0 Then strSql &= " WHERE " & Join(lstParam.ToArray, " AND ")

			Using cmdThis As New SqlCommand(strSql, scConnection)
				cmdThis.CommandTimeout = 15
				cmdThis.Parameters.AddRange(aspParams)
				Using daThis As New SqlDataAdapter(cmdThis)
					dtSelected = New clsDbMacroEvent.clsDtMacroEvent
					daThis.Fill(dtSelected)
				End Using 'daThis
			End Using 'cmdThis
		Catch expError As System.Threading.ThreadAbortException
			Throw '-- expected error
		Catch expError As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & _
			 expError.Message, expError)
		End Try

		Return dtSelected

	End Function

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Return Typed DataTable of all records in database table 'MacroEvent', conditional and sorted
	''' </summary>
	''' <param name="strOrderBy">string</param>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="aspParams">SqlParameter array</param>
	''' <returns>clsDtMacroEvent object or Nothing</returns>
	''' <remarks>
	''' Parameters must be compatible with SQL string "WHERE A = @A AND B = @B AND ..."
	''' </remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDbMacroEvent.clsDtMacroEvent

		Dim dtSelected As clsDbMacroEvent.clsDtMacroEvent

		Try

			'Build SQL string, eg:
			'SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], _
			' [hWnd], [DBTimeStamp] _
			' FROM [MacroEvent] WHERE [A] = @A AND [B] = @B AND ... ORDER BY BY [A], [B]...

			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH]," & _
			 " [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"

			Dim lstParam As New List(Of String)

			Dim spThis As SqlParameter
			For Each spThis In aspParams
				If Not (spThis.ParameterName.StartsWith("@")) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				If Not IsSafeParamName(spThis.ParameterName) Then _
				 Throw New ApplicationException("Invalid parameter name. Parameter: " & spThis.ParameterName)
				' Same exact-match rule as GetDataTable: strings use '=' here, not LIKE.
				lstParam.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
			Next
			If lstParam.Count > 0 Then strSql &= " WHERE " & Join(lstParam.ToArray, " AND ")

			' ORDER BY has to follow WHERE in the SQL text, so it is appended only after all
			' conditions are in place.
			strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)

			Using cmdThis As New SqlCommand(strSql, scConnection)
				cmdThis.CommandTimeout = 15
				cmdThis.Parameters.AddRange(aspParams)
				Using daThis As New SqlDataAdapter(cmdThis)
					dtSelected = New clsDbMacroEvent.clsDtMacroEvent
					daThis.Fill(dtSelected)
				End Using 'daThis
			End Using 'cmdThis
		Catch expError As System.Threading.ThreadAbortException
			Throw '-- expected error
		Catch expError As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & _
			 expError.Message, expError)
		End Try

		Return dtSelected

	End Function

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Return Typed DataTable of all matching records in database table 'MacroEvent'
	''' </summary>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="aspParams">SqlParameter array</param>
	''' <returns>clsDtMacroEvent object or Nothing</returns>
	''' <remarks>
	''' Parameters must be compatible with SQL string "WHERE A LIKE @A AND B = @B AND ..."
	''' </remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDbMacroEvent.clsDtMacroEvent

		Dim dtSelected As clsDbMacroEvent.clsDtMacroEvent

		Try

			'Build SQL string, eg:
			'SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], _
			' [hWnd], [DBTimeStamp] _
			' FROM [MacroEvent] WHERE [A] LIKE @A AND [B] = @B AND ...

			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH]," & _
			 " [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"

			Dim lstParam As New List(Of String)

			Dim spThis As SqlParameter
			For Each spThis In aspParams
				If Not (spThis.ParameterName.StartsWith("@")) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				If Not IsSafeParamName(spThis.ParameterName) Then _
				 Throw New ApplicationException("Invalid parameter name. Parameter: " & spThis.ParameterName)
				' Each string parameter gives a LIKE condition and each other value an '='
				' condition. Callers can mix both in one call, for example a string pattern on
				' Message together with an integer on MacroID.
				If TypeOf spThis.Value Is String Then
					lstParam.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					lstParam.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next
			' All conditions are joined with AND, so each parameter added narrows the result
			' further.
			If lstParam.Count > 0 Then strSql &= " WHERE " & Join(lstParam.ToArray, " AND ")

			Using cmdThis As New SqlCommand(strSql, scConnection)
				cmdThis.CommandTimeout = 15
				cmdThis.Parameters.AddRange(aspParams)
				Using daThis As New SqlDataAdapter(cmdThis)
					dtSelected = New clsDbMacroEvent.clsDtMacroEvent
					daThis.Fill(dtSelected)
				End Using 'daThis
			End Using 'cmdThis
		Catch expError As System.Threading.ThreadAbortException
			Throw '-- expected error
		Catch expError As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & _
			 expError.Message, expError)
		End Try

		Return dtSelected

	End Function

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Return Typed DataTable of all matching records in database table 'MacroEvent', sorted
	''' </summary>
	''' <param name="strOrderBy">string</param>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="aspParams">SqlParameter array</param>
	''' <returns>clsDtMacroEvent object or Nothing</returns>
	''' <remarks>
	''' Parameters must be compatible with SQL string "WHERE A LIKE @A AND B = @B AND ..."
	''' </remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDbMacroEvent.clsDtMacroEvent

		Dim dtSelected As clsDbMacroEvent.clsDtMacroEvent

		Try

			'Build SQL string, eg:
			'SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], _
			' [hWnd], [DBTimeStamp] _
			' FROM [MacroEvent] WHERE [A] LIKE @A AND [B] = @B AND ...

			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH]," & _
			 " [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"

			Dim lstParam As New List(Of String)

			Dim spThis As SqlParameter
			For Each spThis In aspParams
				If Not (spThis.ParameterName.StartsWith("@")) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				If Not IsSafeParamName(spThis.ParameterName) Then _
				 Throw New ApplicationException("Invalid parameter name. Parameter: " & spThis.ParameterName)
				' '%' and '_' in string values act as LIKE wildcards, and DBNull.Value takes the
				' '=' branch.
				If TypeOf spThis.Value Is String Then
					lstParam.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					lstParam.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next
			If lstParam.Count > 0 Then strSql &= " WHERE " & Join(lstParam.ToArray, " AND ")

			' Appended after the WHERE conditions, as the SQL grammar requires.
			strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)

			Using cmdThis As New SqlCommand(strSql, scConnection)
				cmdThis.CommandTimeout = 15
				cmdThis.Parameters.AddRange(aspParams)
				Using daThis As New SqlDataAdapter(cmdThis)
					dtSelected = New clsDbMacroEvent.clsDtMacroEvent
					daThis.Fill(dtSelected)
				End Using 'daThis
			End Using 'cmdThis
		Catch expError As System.Threading.ThreadAbortException
			Throw '-- expected error
		Catch expError As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & _
			 expError.Message, expError)
		End Try

		Return dtSelected

	End Function

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Return Typed DataTable of all records in database table 'MacroEvent'
	''' </summary>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="intID">Integer</param>
	''' <returns>clsDtMacroEvent object or Nothing</returns>
	''' <remarks></remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer) As clsDbMacroEvent.clsDtMacroEvent

		Dim dtSelected As clsDbMacroEvent.clsDtMacroEvent

		Try
			'Build SQL string, eg:
			'SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], _
			' [Time], [hWnd], [DBTimeStamp] _
			' FROM [MacroEvent] WHERE [ID] = @ID

			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH]," & _
			 " [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent] WHERE [ID] = @ID"

			Using cmdThis As New SqlCommand(strSql, scConnection)
				cmdThis.CommandTimeout = 15
				' Returns a table, not a row, so no ID match gives an empty table, never Nothing.
				cmdThis.Parameters.AddWithValue("@ID", intID)
				Using daThis As New SqlDataAdapter(cmdThis)
					dtSelected = New clsDbMacroEvent.clsDtMacroEvent
					daThis.Fill(dtSelected)
				End Using 'daThis
			End Using 'cmdThis
		Catch expError As System.Threading.ThreadAbortException
			Throw '-- expected error
		Catch expError As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & _
			 expError.Message, expError)
		End Try

		Return dtSelected

	End Function

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Return Typed DataTable of all records in database table 'MacroEvent', sorted
	''' </summary>
	''' <param name="strOrderBy">string</param>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="intID">Integer</param>
	''' <returns>clsDtMacroEvent object or Nothing</returns>
	''' <remarks></remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer) As clsDbMacroEvent.clsDtMacroEvent

		Dim dtSelected As clsDbMacroEvent.clsDtMacroEvent

		Try
			'Build SQL string, eg:
			'SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] _
			' FROM [MacroEvent] WHERE [ID] = @ID ORDER BY M_UOM

			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time]," & _
			 " [hWnd], [DBTimeStamp] FROM [MacroEvent] WHERE [ID] = @ID ORDER BY " & SafeOrderBy(strOrderBy)

			Using cmdThis As New SqlCommand(strSql, scConnection)
				cmdThis.CommandTimeout = 15
				cmdThis.Parameters.AddWithValue("@ID", intID)
				Using daThis As New SqlDataAdapter(cmdThis)
					dtSelected = New clsDbMacroEvent.clsDtMacroEvent
					daThis.Fill(dtSelected)
				End Using 'daThis
			End Using 'cmdThis
		Catch expError As System.Threading.ThreadAbortException
			Throw '-- expected error
		Catch expError As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataTable: Error retrieving data from table ""MacroEvent"": " & _
			 expError.Message, expError)
		End Try

		Return dtSelected

	End Function


	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Return Dataset of all records in database table 'MacroEvent'
	''' </summary>
	''' <param name="scConnection">SqlConnection</param>
	''' <returns>clsDsMacroEvent object or Nothing</returns>
	''' <remarks></remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As _
	 clsDsMacroEvent

		Dim dsSelected As clsDsMacroEvent
		Try
			'Build SQL string:
			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH]," & _
			 " [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"

			Using cmdThis As New SqlCommand(strSql, scConnection)
				cmdThis.CommandTimeout = 15
				Using daThis As New SqlDataAdapter(cmdThis)
					dsSelected = New clsDsMacroEvent
					' Fill puts the rows into the DataSet table named "MacroEvent". If the typed
					' DataSet held no table by that name, Fill would add a new untyped one, so
					' this name must match the typed table.
					daThis.Fill(dsSelected, "MacroEvent")
				End Using 'daThis
			End Using 'cmdThis
		Catch expError As System.Threading.ThreadAbortException
			Throw '-- expected error
		Catch expError As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & _
			 expError.Message, expError)
		End Try

		Return dsSelected

	End Function

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Return DataSet of all records in database table 'MacroEvent', sorted
	''' </summary>
	''' <param name="strOrderBy">string</param>
	''' <param name="scConnection">SqlConnection</param>
	''' <returns>clsDsMacroEvent object or Nothing</returns>
	''' <remarks></remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Overloads Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As _
	 clsDsMacroEvent

		Dim dsSelected As clsDsMacroEvent
		Try
			'Build SQL string:
			'SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], [hWnd], [DBTimeStamp] _
			' FROM [MacroEvent] ORDER BY M_UOM

			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time]," & _
			 " [hWnd], [DBTimeStamp] FROM [MacroEvent] ORDER BY " & SafeOrderBy(strOrderBy)

			Using cmdThis As New SqlCommand(strSql, scConnection)
				cmdThis.CommandTimeout = 15
				Using daThis As New SqlDataAdapter(cmdThis)
					dsSelected = New clsDsMacroEvent
					' The table name must match the typed DataSet table, as in GetDataSet.
					daThis.Fill(dsSelected, "MacroEvent")
				End Using 'daThis
			End Using 'cmdThis
		Catch expError As System.Threading.ThreadAbortException
			Throw '-- expected error
		Catch expError As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & _
			 expError.Message, expError)
		End Try

		Return dsSelected

	End Function

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Return DataSet of all records in database table 'MacroEvent'
	''' </summary>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="aspParams">SqlParameter array</param>
	''' <returns>clsDsMacroEvent object or Nothing</returns>
	''' <remarks>
	''' Parameters must be compatible with SQL string "WHERE A = @A AND B = @B AND ..."
	''' </remarks>
	''' -------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsMacroEvent

		Dim dsSelected As clsDsMacroEvent

		Try

			'Build SQL string, eg:
			'SELECT [ID], [MacroID], [Message], [ParamL], [ParamH], [Time], _
			' [hWnd], [DBTimeStamp] _
			' FROM [MacroEvent] WHERE [A] = @A AND [B] = @B AND ...

			Dim strSql As String = "SELECT [ID], [MacroID], [Message], [ParamL], [ParamH]," & _
			 " [Time], [hWnd], [DBTimeStamp] FROM [MacroEvent]"

			Dim lstParam As New List(Of String)

			Dim spThis As SqlParameter
			For Each spThis In aspParams
				If Not (spThis.ParameterName.StartsWith("@")) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				If Not IsSafeParamName(spThis.ParameterName) Then _
				 Throw New ApplicationException("Invalid parameter name. Parameter: " & spThis.ParameterName)
				' Strings compare with '=' here, as in GetDataTable, not with LIKE.
				lstParam.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
			Next
			' With no parameters, the DataSet receives the whole table.
			If lstParam.Count > 0 Then strSql &= " WHERE " & Join(lstParam.ToArray, " AND ")

			Using cmdThis As New SqlCommand(strSql, scConnection)
				cmdThis.CommandTimeout = 15
				cmdThis.Parameters.AddRange(aspParams)
				Using daThis As New SqlDataAdapter(cmdThis)
					dsSelected = New clsDsMacroEvent
					' The table name must match the typed DataSet table, as in GetDataSet.
					daThis.Fill(dsSelected, "MacroEvent")
				End Using 'daThis
			End Using 'cmdThis
		Catch expError As System.Threading.ThreadAbortException
			Throw '-- expected error
		Catch expError As Exception
			Throw New ApplicationException("clsDbMacroEvent.GetDataSet: Error retrieving data from table ""MacroEvent"": " & _
			 expError.Message, expError)
		End Try

		Return dsSelected

	End Function

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Check that an ORDER BY clause holds only column names with optional ASC/DESC
	''' </summary>
	''' <param name="strOrderBy">string</param>
	''' <returns>the unchanged clause</returns>
	''' -------------------------------------------------------------------------------------------
	Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String
		' The pattern accepts only a comma-separated list of names, each bare (word characters) or
		' in square brackets, with at most one dot-qualified part and an optional ASC or DESC, in
		' any letter case. For example, "[Time] DESC, ID" passes, while "ID; x", "ID ASC DESC", an
		' empty string or Nothing throws. The clause is returned unchanged, so any text that
		' passes is put straight into the SQL. Every caller runs this inside its Try, so the
		' exception reaches the caller wrapped in the caller's own ApplicationException.
		If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, _
		 "^\s*(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))?(\s+(ASC|DESC))?(\s*,\s*(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))?(\s+(ASC|DESC))?)*\s*$", _
		 RegexOptions.IgnoreCase) Then _
		 Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
		Return strOrderBy
	End Function

	''' -------------------------------------------------------------------------------------------
	''' <summary>
	''' Check that a parameter name is a plain identifier with leading '@'
	''' </summary>
	''' <param name="strName">string</param>
	''' <returns>True if the name is safe to use in SQL text</returns>
	''' -------------------------------------------------------------------------------------------
	Private Shared Function IsSafeParamName(ByVal strName As String) As Boolean
		' \w matches letters, digits and underscore, and the match must cover the whole name.
		' Because '@' is not a word character, the name can hold no '@' after the first one. That
		' is why Trim("@"c) in the callers leaves exactly the column name, for example "@MacroID"
		' becomes "MacroID".
		Return strName IsNot Nothing AndAlso Regex.IsMatch(strName, "^@\w+$")
	End Function

End Class
