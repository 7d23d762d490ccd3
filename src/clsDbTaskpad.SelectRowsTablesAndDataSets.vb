' Reads rows of the Taskpad table through ADO.NET and returns them as the typed row, table or
' data-set classes clsDrTaskpad, clsDtTaskpad and clsDsTaskpad. Every query selects the same five
' columns. The overloads differ only in how they build the WHERE clause (none, an ID, equality or
' LIKE per parameter) and in whether an ORDER BY is appended. Parameter-driven overloads derive
' each column name from the parameter name, so callers name parameters after columns. Each call
' opens and closes its own connection from Settings.RmsConnectionString, and every failure except
' a thread abort reaches the caller as an ApplicationException wrapping the original, with sort
' text passing through CheckOrderBy before any connection opens.
Partial Friend NotInheritable Class clsDbTaskpad
#Region " GetDataRow Methods "
	''' <summary>
	''' Returns the first row whose columns equal every given parameter, or Nothing when no row
	''' matches. With no parameters there is no WHERE clause, and the first row of the whole table
	''' comes back in whatever order the server returns it.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTaskpad
		Dim drReturn As clsDrTaskpad = Nothing
		Try
			' Build a SQL command based on the parameters.
			Dim lstConditions As New System.Collections.Generic.List(Of String)
			Dim strSql As String = "SELECT [ID], [TaskpadName], " & _
				"[Layout], [HQID], [DBTimeStamp] " & _
				"FROM [Taskpad]"
			Dim prmParam As SqlClient.SqlParameter
			For Each prmParam In aspParams
				' The leading '@' is required because the same name serves both as the placeholder
				' in the SQL and, once stripped, as the column name. This exception is raised
				' inside Try, so callers see it wrapped a second time by the outer catch.
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						prmParam.ParameterName)
				End If
				' Trim removes '@' from both ends, so "@HQID" yields the condition "[HQID] =
				' @HQID". The name goes into the SQL text as written while only the value travels
				' as a parameter, so the name has to be a real column of Taskpad.
				lstConditions.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & _
					prmParam.ParameterName)
			Next
			' Conditions are ANDed together; for example @ID and @HQID give "WHERE [ID] = @ID AND
			' [HQID] = @HQID".
			If lstConditions.Count > 0 Then
				strSql &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' The caller's parameter objects are attached to this command directly, and
					' ADO.NET lets a SqlParameter belong to only one command's collection at a
					' time, so a caller reusing them for another command needs fresh instances.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						Using dtTaskpad As New clsDtTaskpad
							sdaAdapter.Fill(dtTaskpad)
							' Only the first filled row is kept and further matches are dropped;
							' with no ORDER BY, the server decides which row comes first.
							If dtTaskpad.Rows.Count > 0 Then
								drReturn = CType(dtTaskpad.Rows(0), clsDrTaskpad)
							End If
						End Using ' dtTaskpad
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			' The original exception is kept as InnerException, so SQL errors, timeouts and the
			' '@' check all surface through it with their own messages.
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataRow: Error retrieving data from table ""Taskpad"": " & _
				Ex.Message, Ex)
		End Try
		Return drReturn
	End Function
	
	Friend Shared Function GetDataRowLike( _
	ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
	As clsDrTaskpad
		Dim drReturn As clsDrTaskpad = Nothing
		Try
			' Build a SQL command based on the parameters.
			Dim lstConditions As New System.Collections.Generic.List(Of String)
			Dim strSql As String = "SELECT [ID], [TaskpadName], " & _
				"[Layout], [HQID], [DBTimeStamp] " & _
				"FROM [Taskpad]"
			Dim prmParam As SqlClient.SqlParameter
			For Each prmParam In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						prmParam.ParameterName)
				End If
				' The test is on the runtime type of Value, not on the parameter's DbType, so a
				' parameter typed as text but holding Nothing or DBNull falls through to "=".
				If TypeOf prmParam.Value Is String Then
					lstConditions.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & _
						prmParam.ParameterName)
				Else
					lstConditions.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & _
						prmParam.ParameterName)
				End If
			Next
			If lstConditions.Count > 0 Then
				strSql &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						Using dtTaskpad As New clsDtTaskpad
							sdaAdapter.Fill(dtTaskpad)
							If dtTaskpad.Rows.Count > 0 Then
								drReturn = CType(dtTaskpad.Rows(0), clsDrTaskpad)
							End If
						End Using ' dtTaskpad
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataRow: Error retrieving data from table ""Taskpad"": " & _
				Ex.Message, Ex)
		End Try
		Return drReturn
	End Function
	
	''' <summary>
	''' Looks up the row whose ID equals intID. Returns Nothing when there is none, and the first
	''' row returned if several share the ID.
	''' </summary>
	Friend Shared Function GetDataRow( _
	ByVal intID As Integer) As clsDrTaskpad
		Dim drReturn As clsDrTaskpad = Nothing
		Try
			Dim strSql As String = "SELECT [ID], [TaskpadName], " & _
				"[Layout], [HQID], [DBTimeStamp] " & _
				"FROM [Taskpad] WHERE [ID] = @ID"
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer, so @ID is sent to the
					' server as an int.
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						Using dtTaskpad As New clsDtTaskpad
							sdaAdapter.Fill(dtTaskpad)
							If dtTaskpad.Rows.Count > 0 Then
								drReturn = CType(dtTaskpad.Rows(0), clsDrTaskpad)
							End If
						End Using ' dtTaskpad
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataRow: Error retrieving data from table ""Taskpad"": " & _
				Ex.Message, Ex)
		End Try
		Return drReturn
	End Function
#End Region

#Region " GetDataTable Methods "
	''' <summary>
	''' Returns every row of Taskpad, unfiltered and unsorted. An empty table yields an empty
	''' clsDtTaskpad, not Nothing.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtTaskpad
		Dim dtbReturn As clsDtTaskpad
		Try
			Dim strSql As String = "SELECT [ID], [TaskpadName], " & _
				"[Layout], [HQID], [DBTimeStamp] " & _
				"FROM [Taskpad]"
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						' dtbReturn is only assigned here; if anything before this fails, the
						' catch throws, so the Return never sees an unassigned variable.
						dtbReturn = New clsDtTaskpad
						sdaAdapter.Fill(dtbReturn)
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & _
				Ex.Message, Ex)
		End Try
		Return dtbReturn
	End Function
	
	''' <summary>
	''' Returns all rows ordered by strOrderBy, e.g. "TaskpadName ASC, ID DESC". The text is spliced
	''' into the SQL, which is why it is checked first.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	ByVal strOrderBy As String) As clsDtTaskpad
		Dim dtbReturn As clsDtTaskpad
		Try
			' CheckOrderBy runs while the string is built, before the connection opens, so a
			' rejected sort throws without any database round trip.
			Dim strSql As String = "SELECT [ID], [TaskpadName], " & _
				"[Layout], [HQID], [DBTimeStamp] " & _
				"FROM [Taskpad] ORDER BY " & CheckOrderBy(strOrderBy)
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						dtbReturn = New clsDtTaskpad
						sdaAdapter.Fill(dtbReturn)
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & _
				Ex.Message, Ex)
		End Try
		Return dtbReturn
	End Function
	
	''' <summary>
	''' Returns every row whose columns equal all the given parameters, and the whole table for an
	''' empty argument list. A call such as GetDataTable(5) binds to the Integer overload, not this
	''' one.
	''' </summary>
	Friend Shared Function GetDataTable( _
	ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTaskpad
		Dim dtbReturn As clsDtTaskpad
		Try
			' Build a SQL command based on the parameters.
			Dim lstConditions As New System.Collections.Generic.List(Of String)
			Dim strSql As String = "SELECT [ID], [TaskpadName], " & _
				"[Layout], [HQID], [DBTimeStamp] " & _
				"FROM [Taskpad]"
			Dim prmParam As SqlClient.SqlParameter
			For Each prmParam In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						prmParam.ParameterName)
				End If
				lstConditions.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & _
					prmParam.ParameterName)
			Next
			If lstConditions.Count > 0 Then
				strSql &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						dtbReturn = New clsDtTaskpad
						sdaAdapter.Fill(dtbReturn)
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & _
				Ex.Message, Ex)
		End Try
		Return dtbReturn
	End Function
	
	''' <summary>
	''' Combines the equality filter with a checked sort. A call with only a string binds to the
	''' single-string overload instead, which gives the same result.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	ByVal strOrderBy As String, _
	ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
	As clsDtTaskpad
		Dim dtbReturn As clsDtTaskpad
		Try
			' Build a SQL command based on the parameters.
			Dim lstConditions As New System.Collections.Generic.List(Of String)
			Dim strSql As String = "SELECT [ID], [TaskpadName], " & _
				"[Layout], [HQID], [DBTimeStamp] " & _
				"FROM [Taskpad]"
			Dim prmParam As SqlClient.SqlParameter
			For Each prmParam In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						prmParam.ParameterName)
				End If
				lstConditions.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & _
					prmParam.ParameterName)
			Next
			If lstConditions.Count > 0 Then
				strSql &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If
			' ORDER BY must follow the WHERE clause, so it is appended only after all conditions
			' are joined.
			strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						dtbReturn = New clsDtTaskpad
						sdaAdapter.Fill(dtbReturn)
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & _
				Ex.Message, Ex)
		End Try
		Return dtbReturn
	End Function
	
	Friend Shared Function GetDataTableLike( _
	ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
	As clsDtTaskpad
		Dim dtbReturn As clsDtTaskpad
		Try
			' Build a SQL command based on the parameters.
			Dim lstConditions As New System.Collections.Generic.List(Of String)
			Dim strSql As String = "SELECT [ID], [TaskpadName], " & _
				"[Layout], [HQID], [DBTimeStamp] " & _
				"FROM [Taskpad]"
			Dim prmParam As SqlClient.SqlParameter
			For Each prmParam In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						prmParam.ParameterName)
				End If
				If TypeOf prmParam.Value Is String Then
					lstConditions.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & _
						prmParam.ParameterName)
				Else
					lstConditions.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & _
						prmParam.ParameterName)
				End If
			Next
			If lstConditions.Count > 0 Then
				strSql &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						dtbReturn = New clsDtTaskpad
						sdaAdapter.Fill(dtbReturn)
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & _
				Ex.Message, Ex)
		End Try
		Return dtbReturn
	End Function
	
	''' <summary>
	''' Applies the LIKE filtering of GetDataTableLike, then appends the checked ORDER BY after the
	''' WHERE clause.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort( _
	ByVal strOrderBy As String, _
	ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTaskpad
		Dim dtbReturn As clsDtTaskpad
		Try
			' Build a SQL command based on the parameters.
			Dim lstConditions As New System.Collections.Generic.List(Of String)
			Dim strSql As String = "SELECT [ID], [TaskpadName], " & _
				"[Layout], [HQID], [DBTimeStamp] " & _
				"FROM [Taskpad]"
			Dim prmParam As SqlClient.SqlParameter
			For Each prmParam In aspParams
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						prmParam.ParameterName)
				End If
				If TypeOf prmParam.Value Is String Then
					lstConditions.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & _
						prmParam.ParameterName)
				Else
					lstConditions.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & _
						prmParam.ParameterName)
				End If
			Next
			If lstConditions.Count > 0 Then
				strSql &= " WHERE " & Join(lstConditions.ToArray, " AND ")
			End If
			strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						dtbReturn = New clsDtTaskpad
						sdaAdapter.Fill(dtbReturn)
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & _
				Ex.Message, Ex)
		End Try
		Return dtbReturn
	End Function
	
	''' <summary>
	''' Returns a table holding the rows with the given ID, empty when none match, for callers that
	''' want a table rather than a single row.
	''' </summary>
	Friend Shared Function GetDataTable( _
	ByVal intID As Integer) As clsDtTaskpad
		Dim dtbReturn As clsDtTaskpad
		Try
			Dim strSql As String = "SELECT [ID], [TaskpadName], " & _
				"[Layout], [HQID], [DBTimeStamp] " & _
				"FROM [Taskpad] WHERE [ID] = @ID"
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						dtbReturn = New clsDtTaskpad
						sdaAdapter.Fill(dtbReturn)
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & _
				Ex.Message, Ex)
		End Try
		Return dtbReturn
	End Function
	
	''' <summary>
	''' Applies the ID filter plus a checked sort; the ORDER BY only changes the result when several
	''' rows share the ID.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	ByVal strOrderBy As String, _
	ByVal intID As Integer) As clsDtTaskpad
		Dim dtbReturn As clsDtTaskpad
		Try
			Dim strSql As String = "SELECT [ID], [TaskpadName], " & _
				"[Layout], [HQID], [DBTimeStamp] " & _
				"FROM [Taskpad] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						dtbReturn = New clsDtTaskpad
						sdaAdapter.Fill(dtbReturn)
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & _
				Ex.Message, Ex)
		End Try
		Return dtbReturn
	End Function
#End Region

#Region " GetDataSet Methods "
	''' <summary>
	''' Fills a new clsDsTaskpad with every Taskpad row, unfiltered and unsorted.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsTaskpad
		Dim dstReturn As clsDsTaskpad
		Try
			Dim strSql As String = "SELECT [ID], [TaskpadName], " & _
				"[Layout], [HQID], [DBTimeStamp] " & _
				"FROM [Taskpad]"
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
						dstReturn = New clsDsTaskpad
						' The name "Taskpad" directs the rows into the data set's table of that
						' name rather than into a default-named table.
						sdaAdapter.Fill(dstReturn, "Taskpad")
					End Using ' sdaAdapter
				End Using ' scCommand
				scConnection.Close()
			End Using ' scConnection
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException( _
				"clsDbTaskpad.GetDataSet: Error retrieving data from table ""Taskpad"": " & _
				Ex.Message, Ex)
		End Try
		Return dstReturn
	End Function
#End Region

#Region " Sort Order Check "
	''' <summary>
	''' Guards the ORDER BY text, which cannot be sent as a SQL parameter. Only a comma list of this
	''' table's five column names is accepted, each optionally bracketed and followed by ASC or
	''' DESC.
	''' </summary>
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		' Allow only the table's columns, each optionally followed by ASC or DESC.
		Dim strColumn As String = "\s*\[?(ID|TaskpadName|Layout|HQID|DBTimeStamp)\]?(\s+(ASC|DESC))?\s*"
		' The ^ and $ anchors make the whole string match, so "ID DESC, Name" fails because Name
		' is not listed, and an empty string fails because at least one column is required.
		' Nothing is rejected before the regex is called, so the regex never receives a null
		' input.
		If strOrderBy Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch( _
			strOrderBy, "^" & strColumn & "(," & strColumn & ")*$", _
			System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
			Throw New ApplicationException("Invalid sort order: " & strOrderBy)
		End If
		' The accepted text is returned unchanged, keeping the caller's case and spacing.
		Return strOrderBy
	End Function
#End Region

End Class
