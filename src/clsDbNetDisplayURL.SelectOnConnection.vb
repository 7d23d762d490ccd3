Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbNetDisplayURL

#Region "Select Methods"

	''' <summary>
	''' Checks that an Order By clause only holds column names, brackets, commas, dots and sort keywords.
	''' </summary>
	''' <param name="strOrderBy">String containing the Order By clause</param>
	''' <returns>True if the clause may be appended to the query.</returns>
	Private Shared Function IsSafeOrderBy(ByVal strOrderBy As String) As Boolean
		' The pattern accepts only letters, digits, underscores, whitespace, square brackets,
		' commas and dots, and needs at least one character. "[OrderPosition] DESC, [ID]" passes,
		' while Nothing, an empty string, or anything with quotes, semicolons, dashes or
		' parentheses returns False.
		Return strOrderBy IsNot Nothing AndAlso Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$")
	End Function	'IsSafeOrderBy

	''' <summary>
	''' Query the NetDisplayURL table to return one row via a SqlDataAdapter. 
	''' </summary>    
	''' <param name="scConnection">An existing SQL connection object.</param>
	''' <returns>First <see cref="clsDbNetDisplayURL.clsDrNetDisplayURL"/> or Nothing</returns>
	''' <remarks>This method executes this query on the passed connection:<br/>
	''' <code>
	'''SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] 
	''' FROM [NetDisplayURL]
	''' WHERE  [ParamName] = ParamValue [ AND ... ]</code>
	''' </remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrNetDisplayURL

		' This stays Nothing when no row matches, so callers must check for Nothing rather than
		' expect an exception.
		Dim drNetDisplayURL As clsDrNetDisplayURL = Nothing

		Try
			Dim alParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

			For Each sp As SqlParameter In aspParams
				' A name without a leading '@', including an empty one, is rejected before any SQL
				' runs. That throw happens inside the Try, so callers receive it wrapped in the
				' ApplicationException below.
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' The column name comes from the parameter name with every leading and trailing
				' '@' removed. "@ChannelID" becomes "[ChannelID] = @ChannelID", so the parameter
				' must be named exactly after the column it filters.
				alParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			If alParams.Count > 0 Then
				' All conditions must hold. "@ChannelID" and "@URL" give " WHERE [ChannelID] =
				' @ChannelID AND [URL] = @URL". With no parameters, no WHERE is added and the
				' whole table is read.
				strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
			End If

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				' A query that runs longer than 15 seconds fails with a SqlException, which the
				' catch below wraps.
				cmSelect.CommandTimeout = 15
				' A SqlParameter can belong to only one command's parameter collection at a time,
				' and disposing the command does not release it. Callers should build new
				' parameter objects for each call rather than reuse ones already passed here.
				cmSelect.Parameters.AddRange(aspParams)
				Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
					Using dtNetDisplayURL As New clsDtNetDisplayURL()
						' Fill opens the connection if it is closed and closes it again
						' afterwards. A connection that is already open stays open.
						daNetDisplayURL.Fill(dtNetDisplayURL)
						If dtNetDisplayURL.Rows.Count > 0 Then
							' With no ORDER BY, the row returned when several rows match is not in
							' any defined order.
							drNetDisplayURL = CType(dtNetDisplayURL.Rows(0), clsDrNetDisplayURL)
						End If 'If dtNetDisplayURL.Rows.Count > 0 Then
					End Using	'Using dtNetDisplayURL As New clsDtNetDisplayURL()
				End Using	'Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
			End Using	'Using cmSelect As New SqlCommand(strSQL,scConnection)	

		Catch pEx As Threading.ThreadAbortException
			' This is rethrown unchanged so the general handler below does not wrap an abort in
			' ApplicationException. The runtime raises the abort again at the end of any catch
			' block anyway.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException. Only its message is copied into
			' the new text.
			Throw New ApplicationException( _
				"clsDbNetDisplayURL.GetDataRow: Error retrieving data from table ""NetDisplayURL"": " & _
				ex.Message, ex)
		End Try

		Return drNetDisplayURL

	End Function	'GetDataRow

	''' <summary>
	''' Query the NetDisplayURL table to return one row via a SqlDataAdapter. 
	''' <para>
	''' This overload uses "LIKE" on String values
	''' </para>
	''' </summary>    
	''' <param name="scConnection">An existing SQL connection object.</param>
	''' <returns>First <see cref="clsDbNetDisplayURL.clsDrNetDisplayURL"/> or Nothing</returns>
	''' <remarks>This method executes this query on the passed connection:<br/>
	''' <code>
	'''SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] 
	''' FROM [NetDisplayURL]
	''' WHERE  [ParamName] LIKE ParamValue [ AND ... ]</code>
	''' </remarks>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrNetDisplayURL

		Dim drNetDisplayURL As clsDrNetDisplayURL = Nothing

		Try
			Dim alParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' LIKE is chosen only when the value is a String at call time. DBNull, numbers and
				' dates still use "=". The % and _ characters in a string value act as SQL Server
				' wildcards, so "http%" matches every URL starting with http.
				If TypeOf sp.Value Is String Then
					alParams.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					alParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			If alParams.Count > 0 Then
				strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
			End If

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				' The same parameter objects supply both the generated names and the values, so
				' each one may belong to only this command.
				cmSelect.Parameters.AddRange(aspParams)
				Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
					Using dtNetDisplayURL As New clsDtNetDisplayURL()
						daNetDisplayURL.Fill(dtNetDisplayURL)
						' When no row matches, the method returns Nothing.
						If dtNetDisplayURL.Rows.Count > 0 Then
							drNetDisplayURL = CType(dtNetDisplayURL.Rows(0), clsDrNetDisplayURL)
						End If 'If dtNetDisplayURL.Rows.Count > 0 Then
					End Using	'Using dtNetDisplayURL As New clsDtNetDisplayURL()
				End Using	'Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
			End Using	'Using cmSelect As New SqlCommand(strSQL,scConnection)	

		Catch pEx As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNetDisplayURL.GetDataRow: Error retrieving data from table ""NetDisplayURL"": " & _
				ex.Message, ex)
		End Try

		Return drNetDisplayURL

	End Function	'GetDataRowLike

	''' <summary>
	''' Query the NetDisplayURL table to return one row via a SqlDataAdapter. 
	''' </summary>    
	''' <param name="scConnection">An existing SQL connection object.</param>
	''' <returns>First <see cref="clsDbNetDisplayURL.clsDrNetDisplayURL"/> or Nothing</returns>
	''' <remarks>This method executes this query on the passed connection:<br/>
	''' <code>
	'''SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] 
	''' FROM [NetDisplayURL]
	''' WHERE [ID] = @ID</code>
	''' </remarks>
	Friend Shared Function GetDataRow( _
		ByVal scConnection As SqlConnection, _
		ByVal intID As Int32 _
		) As clsDrNetDisplayURL

		Dim drNetDisplayURL As clsDrNetDisplayURL = Nothing

		Try
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL] WHERE [ID] = @ID"

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Int32 argument, which matches the
				' [ID] comparison without any conversion.
				cmSelect.Parameters.AddWithValue("@ID", intID)
				Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
					Using dtNetDisplayURL As New clsDtNetDisplayURL()
						daNetDisplayURL.Fill(dtNetDisplayURL)
						If dtNetDisplayURL.Rows.Count > 0 Then
							drNetDisplayURL = CType(dtNetDisplayURL.Rows(0), clsDrNetDisplayURL)
						End If 'If dtNetDisplayURL.Rows.Count > 0 Then
					End Using	'Using dtNetDisplayURL As New clsDtNetDisplayURL()
				End Using	'Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
			End Using	'Using cmSelect As New SqlCommand(strSQL,scConnection)
		Catch pEx As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNetDisplayURL.GetDataRow: Error retrieving data from table ""NetDisplayURL"": " & _
				ex.Message, ex)
		End Try

		Return drNetDisplayURL

	End Function	'GetDataRow

	''' <summary>
	''' Query the NetDisplayURL table to return unordered <see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/> via a SqlDataAdapter. 
	''' </summary>
	''' <param name="scConnection">An existing SQL connection object.</param>
	''' <returns><see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/></returns>
	''' <remarks>This method executes this query on the passed connection:<br/>
	''' <code>
	'''SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] 
	''' FROM [NetDisplayURL]
	''' </code>
	''' </remarks>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
					dtNetDisplayURL = New clsDtNetDisplayURL()
					' The table is created before Fill, so a query that matches nothing returns an
					' empty table, never Nothing.
					daNetDisplayURL.Fill(dtNetDisplayURL)
				End Using
			End Using
		Catch pEx As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & _
				ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function	'GetDataTable

	''' <summary>
	''' Query the NetDisplayURL table to return ordered <see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/> via a SqlDataAdapter. 
	''' </summary>
	''' <param name="strOrderBy">String containing the Order By clause</param>
	''' <param name="scConnection">An existing SQL connection object.</param>
	''' <returns><see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/></returns>
	''' <remarks>This method executes this query on the passed connection:<br/>
	''' <code>
	'''SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] 
	''' FROM [NetDisplayURL]
	''' ORDER BY <em>Passed order by SQL String</em></code>
	''' </remarks>
	Friend Shared Function GetDataTableSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection) As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try
			' The clause is checked before it is concatenated into the SQL, because it cannot be
			' sent as a parameter. A rejected clause is thrown inside the Try and reaches the
			' caller wrapped with the retrieval-error prefix.
			If Not IsSafeOrderBy(strOrderBy) Then
				Throw New ApplicationException("Invalid Order By clause: " & strOrderBy)
			End If

			' strOrderBy goes into the SQL text verbatim, so column names in it must match the
			' table's columns or the server rejects the query.
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL] ORDER BY " & strOrderBy

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
					dtNetDisplayURL = New clsDtNetDisplayURL()
					daNetDisplayURL.Fill(dtNetDisplayURL)
				End Using
			End Using
		Catch pEx As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & _
				ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function	'GetDataTableSort

	''' <summary>
	''' Query the NetDisplayURL table to return unordered <see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/> via a SqlDataAdapter. 
	''' </summary>
	''' <param name="scConnection">An existing SQL connection object.</param>
	''' <returns><see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/></returns>
	''' <remarks>This method executes this query on the passed connection:<br/>
	''' <code>
	'''
	'''SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] 
	''' FROM [NetDisplayURL]
	''' WHERE  [ParamName] = ParamValue [ AND ... ]</code>
	''' </remarks>
	Friend Shared Function GetDataTable( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try
			Dim alParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				alParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			If alParams.Count > 0 Then
				strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
			End If

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				' Parameter objects already attached to another command cannot be added here, so
				' each call needs new ones.
				cmSelect.Parameters.AddRange(aspParams)
				Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
					' An empty result gives an empty table rather than Nothing.
					dtNetDisplayURL = New clsDtNetDisplayURL()
					daNetDisplayURL.Fill(dtNetDisplayURL)
				End Using
			End Using
		Catch pEx As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & _
				ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function	'GetDataTable

	''' <summary>
	''' Query the NetDisplayURL table to return ordered <see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/> via a SqlDataAdapter. 
	''' </summary>
	''' <param name="strOrderBy">String containing the Order By clause</param>
	''' <param name="scConnection">An existing SQL connection object.</param>
	''' <returns><see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/></returns>
	''' <remarks>This method executes this query on the passed connection:<br/>
	''' <code>
	'''
	'''SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] 
	''' FROM [NetDisplayURL]
	''' WHERE  [ParamName] = ParamValue [ AND ... ] 
	''' ORDER BY <em>Passed order by SQL String</em></code>
	''' </remarks>
	Friend Shared Function GetDataTableSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try
			If Not IsSafeOrderBy(strOrderBy) Then
				Throw New ApplicationException("Invalid Order By clause: " & strOrderBy)
			End If

			Dim alParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Each column can be filtered only once, because the parameter name doubles as the
				' column name and two identical names would be declared twice.
				alParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			If alParams.Count > 0 Then
				strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
			End If

			' ORDER BY must come after the WHERE clause, so it is appended only once all
			' conditions are joined.
			strSQL &= " ORDER BY " & strOrderBy

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				' The parameters added here must be the same ones whose names built the WHERE
				' clause above.
				cmSelect.Parameters.AddRange(aspParams)
				Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
					dtNetDisplayURL = New clsDtNetDisplayURL()
					daNetDisplayURL.Fill(dtNetDisplayURL)
				End Using
			End Using
		Catch pEx As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & _
				ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function	'GetDataTableSort

	''' <summary>
	''' Query the NetDisplayURL table to return unordered <see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/> via a SqlDataAdapter
	''' This overload uses Like for String values.
	''' </summary>
	''' <param name="scConnection">An existing SQL connection object.</param>
	''' <returns><see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/></returns>
	''' <remarks>This method executes this query on the passed connection:<br/>
	''' <code>
	'''
	'''SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] 
	''' FROM [NetDisplayURL]
	''' WHERE  [ParamName] LIKE ParamValue [ AND ... ]</code>
	''' </remarks>
	Friend Shared Function GetDataTableLike( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try
			Dim alParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Like GetDataRowLike, only String values switch to LIKE; every other value type
				' is compared with "=".
				If TypeOf sp.Value Is String Then
					alParams.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					alParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			If alParams.Count > 0 Then
				strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
			End If

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddRange(aspParams)
				Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
					dtNetDisplayURL = New clsDtNetDisplayURL()
					daNetDisplayURL.Fill(dtNetDisplayURL)
				End Using
			End Using
		Catch pEx As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & _
				ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function	'GetDataTableLike

	''' <summary>
	''' Query the NetDisplayURL table to return ordered <see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/> via a SqlDataAdapter. 
	''' This overload uses Like for String values.
	''' </summary>
	''' <param name="strOrderBy">String containing the Order By clause</param>
	''' <param name="scConnection">An existing SQL connection object.</param>
	''' <returns><see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/></returns>
	''' <remarks>This method executes this query on the passed connection:<br/>
	''' <code>
	'''
	'''SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] 
	''' FROM [NetDisplayURL]
	''' WHERE  [ParamName] LIKE ParamValue [ AND ... ] 
	''' ORDER BY <em>Passed order by SQL String</em></code>
	''' </remarks>
	Friend Shared Function GetDataTableLikeSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try
			If Not IsSafeOrderBy(strOrderBy) Then
				Throw New ApplicationException("Invalid Order By clause: " & strOrderBy)
			End If

			Dim alParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Only String values switch to LIKE; other values use "=", and the order clause
				' was already checked above.
				If TypeOf sp.Value Is String Then
					alParams.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					alParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			If alParams.Count > 0 Then
				strSQL &= " WHERE " & Join(alParams.ToArray, " AND ")
			End If

			' ORDER BY must follow the WHERE clause, so it is appended last.
			strSQL &= " ORDER BY " & strOrderBy

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				' The parameters added here must be the same ones whose names built the WHERE and
				' LIKE conditions above.
				cmSelect.Parameters.AddRange(aspParams)
				Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
					dtNetDisplayURL = New clsDtNetDisplayURL()
					daNetDisplayURL.Fill(dtNetDisplayURL)
				End Using
			End Using
		Catch pEx As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & _
				ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function	'GetDataTableLikeSort

	''' <summary>
	''' Query the NetDisplayURL table to return unordered <see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/> via a SqlDataAdapter. 
	''' </summary>
	''' <param name="scConnection">An existing SQL connection object.</param>
	''' <returns><see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/></returns>
	''' <remarks>This method executes this query on the passed connection:<br/>
	''' <code>
	'''
	'''SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] 
	''' FROM [NetDisplayURL]
	''' WHERE [ID] = @ID</code>
	''' </remarks>
	Friend Shared Function GetDataTable( _
		ByVal scConnection As SqlConnection, _
		ByVal intID As Int32 _
		) As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL] WHERE [ID] = @ID"

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				' The Int32 argument makes the parameter SqlDbType.Int.
				cmSelect.Parameters.AddWithValue("@ID", intID)
				Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
					dtNetDisplayURL = New clsDtNetDisplayURL()
					daNetDisplayURL.Fill(dtNetDisplayURL)
				End Using
			End Using
		Catch pEx As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & _
				ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function	'GetDataTable

	''' <summary>
	''' Query the NetDisplayURL table to return ordered <see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/> via a SqlDataAdapter. 
	''' </summary>
	''' <param name="strOrderBy">String containing the Order By clause</param>
	''' <param name="scConnection">An existing SQL connection object.</param>
	''' <returns><see cref="clsDbNetDisplayURL.clsDtNetDisplayURL"/></returns>
	''' <remarks>This method executes this query on the passed connection:<br/>
	''' <code>
	'''
	'''SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] 
	''' FROM [NetDisplayURL]
	''' WHERE [ID] = @ID
	''' ORDER BY <em>Passed order by SQL String</em></code>
	''' </remarks>
	Friend Shared Function GetDataTableSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal intID As Int32) As clsDtNetDisplayURL

		Dim dtNetDisplayURL As clsDtNetDisplayURL

		Try
			If Not IsSafeOrderBy(strOrderBy) Then
				Throw New ApplicationException("Invalid Order By clause: " & strOrderBy)
			End If

			' The ID filter and the checked order clause are combined into one statement. Only @ID
			' is parameterised.
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				cmSelect.Parameters.AddWithValue("@ID", intID)
				Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
					dtNetDisplayURL = New clsDtNetDisplayURL()
					daNetDisplayURL.Fill(dtNetDisplayURL)
				End Using
			End Using
		Catch pEx As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNetDisplayURL.GetDataTable: Error retrieving data from table ""NetDisplayURL"": " & _
				ex.Message, ex)
		End Try

		Return dtNetDisplayURL

	End Function	'GetDataTableSort
#End Region

#Region "Select DataSet methods"

	''' <summary>
	''' Query the NetDisplayURL table to return unordered <see cref="clsDsNetDisplayURL"/> via a SqlDataAdapter. 
	''' </summary>
	''' <param name="scConnection">An existing SQL connection object.</param>
	''' <returns><see cref="clsDsNetDisplayURL"/></returns>
	''' <remarks>This method executes this query on the passed connection:<br/>
	''' <code>
	'''SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] 
	''' FROM [NetDisplayURL]
	'''</code>
	''' </remarks>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsNetDisplayURL

		Dim dsNetDisplayURL As clsDsNetDisplayURL

		Try
			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
					dsNetDisplayURL = New clsDsNetDisplayURL()
					' Rows are loaded into the dataset table named "NetDisplayURL". A different
					' name here would make Fill add a separate table instead.
					daNetDisplayURL.Fill(dsNetDisplayURL, "NetDisplayURL")
				End Using
			End Using
		Catch pEx As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " & _
				ex.Message, ex)
		End Try

		Return dsNetDisplayURL

	End Function	'GetDataSet

	''' <summary>
	''' Query the NetDisplayURL table to return ordered <see cref="clsDsNetDisplayURL"/> via a SqlDataAdapter. 
	''' </summary>
	''' <param name="strOrderBy">String containing the Order By clause</param>
	''' <param name="scConnection">An existing SQL connection object.</param>
	''' <returns><see cref="clsDsNetDisplayURL"/></returns>
	''' <remarks>This method executes this query on the passed connection:<br/>
	''' <code>
	'''SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] 
	''' FROM [NetDisplayURL]
	''' ORDER BY <em>Passed order by SQL String</em></code>
	''' </remarks>
	Friend Shared Function GetDataSetSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection) As clsDsNetDisplayURL

		Dim dsNetDisplayURL As clsDsNetDisplayURL

		Try
			' The clause is checked before use, and a failure is thrown inside the Try, so it
			' reaches the caller wrapped.
			If Not IsSafeOrderBy(strOrderBy) Then
				Throw New ApplicationException("Invalid Order By clause: " & strOrderBy)
			End If

			Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL] ORDER BY " & strOrderBy

			Using cmSelect As New SqlCommand(strSQL, scConnection)
				cmSelect.CommandTimeout = 15
				Using daNetDisplayURL As New SqlDataAdapter(cmSelect)
					dsNetDisplayURL = New clsDsNetDisplayURL()
					' The table name must match the dataset's own table so rows land there and not
					' in a newly added table.
					daNetDisplayURL.Fill(dsNetDisplayURL, "NetDisplayURL")
				End Using
			End Using
		Catch pEx As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " & _
				ex.Message, ex)
		End Try

		Return dsNetDisplayURL

	End Function	'GetDataSetSort

#End Region

End Class	'clsDbNetDisplayURL
