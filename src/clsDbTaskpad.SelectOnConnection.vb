Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTaskpad

	''' <summary>
	''' Fill a DataRow with data whose values match those of the provided values 
	''' </summary>
	''' <param name="scConnection">Connection to query on</param>
	''' <param name="aspParams">List of parameters. Column name/value matches are used to fill the returned value (Use "[columnname] LIKE @columnname" for LIKE matching instead of straight equality) – Note: If aspParams is Nothing or empty then all the data rows are returned</param>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDrTaskpad
		Dim drData As clsDrTaskpad = Nothing
		Try
			' -- Generate an SQL command without using WHERE conditions
			Dim lstStrWhere As New List(Of String)
			' Parameter names double as column names, so "@HQID" with 0 and "@TaskpadName" with
			' "Main%" produce "... FROM [Taskpad] WHERE [HQID] = @HQID AND [TaskpadName] LIKE
			' @TaskpadName".
			Dim strCommand As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"
			If aspParams Is Nothing Then aspParams = New SqlParameter() {}
			' -- Add the WHERE conditions
			For Each spCurParam As SqlParameter In aspParams
				' The name must start with '@' because the same name is used as the SQL variable
				' in the clause. Without it, the text after the operator would not be a parameter
				' reference.
				If spCurParam.ParameterName.StartsWith("@") = False Then _
				 Throw New ApplicationException(String.Format("Parameter name missing leading '@'. Parameter: {0}", spCurParam.ParameterName))
				' Only String values take the LIKE branch. Nothing, DBNull, numbers and dates are
				' not strings, so they are compared with "=".
				If TypeOf spCurParam.Value Is String Then
					' Trim removes every leading and trailing '@', so "@TaskpadName" becomes the
					' column [TaskpadName]. The '%' and '_' characters in the value act as
					' wildcards here.
					lstStrWhere.Add(String.Format("[{0}] LIKE {1}", spCurParam.ParameterName.Trim("@"c), spCurParam.ParameterName))
				Else
					' Conditions are joined with AND, so a row must satisfy every parameter to be
					' returned.
					lstStrWhere.Add(String.Format("[{0}] = {1}", spCurParam.ParameterName.Trim("@"c), spCurParam.ParameterName))
				End If
			Next
			' -- Add the WHERE conditions
			If lstStrWhere.Count > 0 Then strCommand &= " WHERE " & String.Join(" AND ", lstStrWhere.ToArray())

			' -- Create the command object
			Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
				' CommandTimeout is measured in seconds, so this query fails after 15 seconds
				' instead of the library default of 30.
				cmdToExecute.CommandTimeout = 15
				' The caller's SqlParameter objects are attached to this command as they are. A
				' SqlParameter can sit in only one parameter collection at a time, so callers
				' should pass new instances on each call.
				cmdToExecute.Parameters.AddRange(aspParams)
				' -- Create the DataAdapter & DataTable
				Using daTaskpad As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					' Fill opens the connection itself when it is closed and closes it again
					' afterwards. A connection that was already open is left open. The table can
					' be disposed here because only one row is handed back.
					Using dtTaskpad As clsDtTaskpad = New clsDtTaskpad
						' -- Fill the DataTable
						daTaskpad.Fill(dtTaskpad)
						' Only the first row is returned and there is no ORDER BY, so when several
						' rows match, which one comes back is not fixed. When no row matches,
						' drData stays Nothing.
						If dtTaskpad.Rows.Count > 0 Then drData = CType(dtTaskpad.Rows(0), clsDrTaskpad)
					End Using	' dtTaskpad
				End Using	' daTaskpad
			End Using	' cmdToExecute
		Catch exThread As Threading.ThreadAbortException
			' The abort is rethrown unchanged so the general handler below does not wrap it into
			' an ApplicationException.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException, and its message is appended after
			' the method and table text.
			Throw New ApplicationException("clsDbTaskpad.GetDataRow: Error retrieving data from table ""Taskpad"": " & ex.Message, ex)
		End Try

		' Returns Nothing when no row matched.
		Return drData
	End Function

	''' <summary>
	''' Fill a DataRow with data whose values match those provided 
	''' </summary>
	''' <param name="scConnection">Connection to query on</param>
	''' <param name="intID">Value used to match ID</param>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) _
	 As clsDrTaskpad
		Dim drData As clsDrTaskpad = Nothing
		Try
			' -- Generate an SQL command with all possible parameters
			Dim strCommand As String = "SELECT [ID], [TaskpadName], [Layout], " _
			 & "[HQID], [DBTimeStamp] " _
			 & "FROM [Taskpad] " _
			 & "WHERE [ID] = @ID"

			' -- Create the command object
			Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
				cmdToExecute.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int.
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				' -- Create the DataAdapter & DataTable
				Using daTaskpad As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Using dtTaskpad As clsDtTaskpad = New clsDtTaskpad
						' -- Fill the DataTable
						daTaskpad.Fill(dtTaskpad)
						' Returns Nothing when no row has this ID. Otherwise the first row of the
						' filled table is returned.
						If dtTaskpad.Rows.Count > 0 Then drData = CType(dtTaskpad.Rows(0), clsDrTaskpad)
					End Using	' dtTaskpad
				End Using	' daTaskpad
			End Using	' cmdToExecute
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpad.GetDataRow: Error retrieving data from table ""Taskpad"": " & ex.Message, ex)
		End Try

		Return drData
	End Function

	''' <summary>
	''' Fills a DataTable with the entire contents of the table
	''' </summary>
	''' <param name="scConnection">Connection to query on</param>
	Friend Shared Function GetDataTable(ByVal scConnection As SQLConnection) _
	 As clsDtTaskpad
		Try
			' -- Generate an SQL command with all possible parameters
			Dim strCommand As String = "SELECT [ID], [TaskpadName], [Layout], " _
			 & "[HQID], [DBTimeStamp] " _
			 & "FROM [Taskpad]"

			' -- Create the command object
			Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
				cmdToExecute.CommandTimeout = 15
				' -- Create the DataAdapter & DataTable
				Using daTaskpad As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					' The table is not placed in a Using block because it is returned to the
					' caller, who then owns it. Only the command and the adapter are disposed on
					' return.
					Dim dtTaskpad As New clsDtTaskpad
					' -- Fill the DataTable
					daTaskpad.Fill(dtTaskpad)

					Return dtTaskpad
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Fills a DataTable with the entire contents of the table
	''' </summary>
	''' <param name="scConnection">Connection to query on</param>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SQLConnection) _
	 As clsDtTaskpad
		' strOrderBy is inserted into the SQL text verbatim, for example "[TaskpadName] DESC". An
		' empty or invalid list makes the statement fail, and that failure surfaces as the wrapped
		' ApplicationException below.
		Try
			' -- Generate an SQL command with all possible parameters
			Dim strCommand As String = "SELECT [ID], [TaskpadName], [Layout], " _
			 & "[HQID], [DBTimeStamp] " _
			 & "FROM [Taskpad] " _
			 & "ORDER BY " & strOrderBy

			' -- Create the command object
			Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
				cmdToExecute.CommandTimeout = 15
				' -- Create the DataAdapter & DataTable
				Using daTaskpad As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dtTaskpad As New clsDtTaskpad
					' -- Fill the DataTable
					daTaskpad.Fill(dtTaskpad)

					Return dtTaskpad
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Fill a DataTable with data whose values match those provided 
	''' </summary>
	''' <param name="scConnection">Connection to query on</param>
	''' <param name="aspParams">List of parameters. Column name/value matches are used to fill the returned value. If no parameters provided then all records are returned.</param>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
	 As clsDtTaskpad
		Try
			' -- Generate an SQL command without using WHERE conditions
			Dim lstStrWhere As New List(Of String)
			' When no parameters are passed, no WHERE clause is added and every row of the table
			' is returned.
			Dim strCommand As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"
			' -- Add the WHERE conditions
			For Each spCurParam As SqlParameter In aspParams
				If spCurParam.ParameterName.StartsWith("@") = False Then _
				 Throw New ApplicationException(String.Format("Parameter name missing leading '@'. Parameter: {0}", spCurParam.ParameterName))
				' Every value is compared with "=", including strings, so '%' and '_' here are
				' matched literally and do not act as wildcards.
				lstStrWhere.Add(String.Format("[{0}] = {1}", spCurParam.ParameterName.Trim("@"c), spCurParam.ParameterName))
			Next
			' -- Add the WHERE conditions
			If lstStrWhere.Count > 0 Then strCommand &= " WHERE " & String.Join(" AND ", lstStrWhere.ToArray())

			' -- Create the command object
			Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
				cmdToExecute.CommandTimeout = 15
				' These parameter objects become attached to this command. Callers must not pass
				' the same instances to another command.
				cmdToExecute.Parameters.AddRange(aspParams)
				' -- Create the DataAdapter & DataTable
				Using daTaskpad As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dtTaskpad As New clsDtTaskpad
					' -- Fill the DataTable
					daTaskpad.Fill(dtTaskpad)

					Return dtTaskpad
				End Using	' daTaskpad
			End Using	' cmdToExecute
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Fill a DataTable with data whose values match those provided 
	''' </summary>
	''' <param name="scConnection">Connection to query on</param>
	''' <param name="aspParams">List of parameters. Column name/value matches are used to fill the returned value. If no parameters provided then all records are returned.</param>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
	 As clsDtTaskpad
		Try
			' -- Generate an SQL command without using WHERE conditions
			Dim lstStrWhere As New List(Of String)
			' The same rules apply as in GetDataTable with parameters: names must start with '@',
			' each name is a column, and the conditions are joined with AND.
			Dim strCommand As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"
			' -- Add the WHERE conditions
			For Each spCurParam As SqlParameter In aspParams
				If spCurParam.ParameterName.StartsWith("@") = False Then _
				 Throw New ApplicationException(String.Format("Parameter name missing leading '@'. Parameter: {0}", spCurParam.ParameterName))
				lstStrWhere.Add(String.Format("[{0}] = {1}", spCurParam.ParameterName.Trim("@"c), spCurParam.ParameterName))
			Next
			' -- Add the WHERE conditions
			If lstStrWhere.Count > 0 Then strCommand &= " WHERE " & String.Join(" AND ", lstStrWhere.ToArray())
			' ORDER BY is appended after the optional WHERE clause because SQL requires that
			' order. strOrderBy goes in as raw text.
			strCommand &= " ORDER BY " & strOrderBy

			' -- Create the command object
			Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				' -- Create the DataAdapter & DataTable
				Using daTaskpad As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dtTaskpad As New clsDtTaskpad
					' -- Fill the DataTable
					daTaskpad.Fill(dtTaskpad)

					Return dtTaskpad
				End Using	' daTaskpad
			End Using	' cmdToExecute
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Fill a DataTable with data whose values match those provided 
	''' </summary>
	''' <param name="scConnection">Connection to query on</param>
	''' <param name="aspParams">List of parameters. Column name/value matches are used to fill the returned value</param>
	''' <remarks>Value matches are tested for equality unless the parameter value is a string, in which case the LIKE operator is used</remarks>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
	 As clsDtTaskpad
		Try
			' -- Generate an SQL command without using WHERE conditions
			Dim lstStrWhere As New List(Of String)
			' String values use LIKE and all other values use "=", as in GetDataRowLike. This
			' method returns every match, not just the first.
			Dim strCommand As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"
			' -- Add the WHERE conditions
			For Each spCurParam As SqlParameter In aspParams
				If spCurParam.ParameterName.StartsWith("@") = False Then _
				 Throw New ApplicationException(String.Format("Parameter name missing leading '@'. Parameter: {0}", spCurParam.ParameterName))
				If TypeOf spCurParam.Value Is String Then
					lstStrWhere.Add(String.Format("[{0}] LIKE {1}", spCurParam.ParameterName.Trim("@"c), spCurParam.ParameterName))
				Else
					lstStrWhere.Add(String.Format("[{0}] = {1}", spCurParam.ParameterName.Trim("@"c), spCurParam.ParameterName))
				End If
			Next
			' -- Add the WHERE conditions
			If lstStrWhere.Count > 0 Then strCommand &= " WHERE " & String.Join(" AND ", lstStrWhere.ToArray())

			' -- Create the command object
			Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				' -- Create the DataAdapter & DataTable
				Using daTaskpad As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dtTaskpad As New clsDtTaskpad
					' -- Fill the DataTable
					daTaskpad.Fill(dtTaskpad)

					Return dtTaskpad
				End Using	' daTaskpad
			End Using	' cmdToExecute
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Fill a DataTable with data whose values match those provided 
	''' </summary>
	''' <param name="scConnection">Connection to query on</param>
	''' <param name="aspParams">List of parameters. Column name/value matches are used to fill the returned value</param>
	''' <remarks>Value matches are tested for equality unless the parameter value is a string, in which case the LIKE operator is used</remarks>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
	 As clsDtTaskpad
		Try
			' -- Generate an SQL command without using WHERE conditions
			Dim lstStrWhere As New List(Of String)
			' String values use LIKE and all other values use "=". The order of the returned rows
			' is set by strOrderBy.
			Dim strCommand As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"
			' -- Add the WHERE conditions
			For Each spCurParam As SqlParameter In aspParams
				If spCurParam.ParameterName.StartsWith("@") = False Then _
				 Throw New ApplicationException(String.Format("Parameter name missing leading '@'. Parameter: {0}", spCurParam.ParameterName))
				If TypeOf spCurParam.Value Is String Then
					lstStrWhere.Add(String.Format("[{0}] LIKE {1}", spCurParam.ParameterName.Trim("@"c), spCurParam.ParameterName))
				Else
					lstStrWhere.Add(String.Format("[{0}] = {1}", spCurParam.ParameterName.Trim("@"c), spCurParam.ParameterName))
				End If
			Next
			' -- Add the WHERE conditions
			If lstStrWhere.Count > 0 Then strCommand &= " WHERE " & String.Join(" AND ", lstStrWhere.ToArray())
			' This must stay after the WHERE clause. strOrderBy is inserted verbatim and must be a
			' valid column list.
			strCommand &= " ORDER BY " & strOrderBy

			' -- Create the command object
			Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				' -- Create the DataAdapter & DataTable
				Using daTaskpad As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dtTaskpad As New clsDtTaskpad
					' -- Fill the DataTable
					daTaskpad.Fill(dtTaskpad)

					Return dtTaskpad
				End Using	' daTaskpad
			End Using	' cmdToExecute
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Fill a DataTable with data whose values match those provided 
	''' </summary>
	''' <param name="scConnection">Connection to query on</param>
	''' <param name="intID">[ID] value to match</param>
	Friend Shared Function GetDataTable(ByVal scConnection As SQLConnection, ByVal intID As Integer) _
	 As clsDtTaskpad
		Try
			' -- Generate an SQL command with all possible parameters
			Dim strCommand As String = "SELECT [ID], [TaskpadName], [Layout], " _
			 & "[HQID], [DBTimeStamp] " _
			 & "FROM [Taskpad] " _
			 & "WHERE [ID] = @ID"

			' -- Create the command object
			Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
				cmdToExecute.CommandTimeout = 15
				' The returned table holds no rows when no record has this ID. This is unlike
				' GetDataRow, which returns Nothing in that case.
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				' -- Create the DataAdapter & DataTable
				Using daTaskpad As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dtTaskpad As New clsDtTaskpad
					' -- Fill the DataTable
					daTaskpad.Fill(dtTaskpad)

					Return dtTaskpad
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Fill a DataTable with data whose values match those provided 
	''' </summary>
	''' <param name="scConnection">Connection to query on</param>
	''' <param name="intID">[ID] value to match</param>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SQLConnection, ByVal intID As Integer) _
	 As clsDtTaskpad
		Try
			' -- Generate an SQL command with all possible parameters
			Dim strCommand As String = "SELECT [ID], [TaskpadName], [Layout], " _
			 & "[HQID], [DBTimeStamp] " _
			 & "FROM [Taskpad] " _
			 & "WHERE [ID] = @ID" _
			 & " ORDER BY " & strOrderBy

			' -- Create the command object
			Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@ID", intID)
				' -- Create the DataAdapter & DataTable
				Using daTaskpad As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dtTaskpad As New clsDtTaskpad
					' -- Fill the DataTable
					daTaskpad.Fill(dtTaskpad)

					Return dtTaskpad
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Fill a DataSet with the entire contents of the table
	''' </summary>
	''' <param name="scConnection">Connection to query on</param>
	''' <remarks>The table name in the DataSet is set to "Taskpad"</remarks>
	Friend Shared Function GetDataSet(ByVal scConnection As SQLConnection) _
	 As clsDsTaskpad
		Try
			' -- Generate an SQL command with all possible parameters
			Dim strCommand As String = "SELECT [ID], [TaskpadName], [Layout], " _
			 & "[HQID], [DBTimeStamp] " _
			 & "FROM [Taskpad]"

			' -- Create the command object
			Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
				cmdToExecute.CommandTimeout = 15
				' -- Create the DataAdapter & DataTable
				Using daTaskpad As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					' Fill loads the rows into the set's table named "Taskpad", so callers must
					' read them by that name.
					Dim dsTaskpad As New clsDsTaskpad
					' -- Fill the DataSet
					daTaskpad.Fill(dsTaskpad, "Taskpad")

					Return dsTaskpad
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpad.GetDataSet: Error retrieving data from table ""Taskpad"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Fill a DataSet with the entire contents of the table
	''' </summary>
	''' <param name="scConnection">Connection to query on</param>
	''' <remarks>The table name in the DataSet is set to "Taskpad"</remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SQLConnection) _
	 As clsDsTaskpad
		Try
			' -- Generate an SQL command with all possible parameters
			Dim strCommand As String = "SELECT [ID], [TaskpadName], [Layout], " _
			 & "[HQID], [DBTimeStamp] " _
			 & "FROM [Taskpad]" _
			 & " ORDER BY " & strOrderBy

			' -- Create the command object
			Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
				cmdToExecute.CommandTimeout = 15
				' -- Create the DataAdapter & DataTable
				Using daTaskpad As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					' The rows land in the "Taskpad" table in the order given by strOrderBy.
					' strOrderBy is raw SQL text.
					Dim dsTaskpad As New clsDsTaskpad
					' -- Fill the DataSet
					daTaskpad.Fill(dsTaskpad, "Taskpad")

					Return dsTaskpad
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpad.GetDataSet: Error retrieving data from table ""Taskpad"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Fill a DataSet with data whose values match those provided 
	''' </summary>
	''' <param name="scConnection">Connection to query on</param>
	''' <param name="aspParams">List of parameters. Column name/value matches are used to fill the returned value. If no parameters provided then all records are returned.</param>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
	 As clsDsTaskpad
		Try
			' -- Generate an SQL command without using WHERE conditions
			Dim lstStrWhere As New List(Of String)
			Dim strCommand As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"
			' -- Add the WHERE conditions
			For Each spCurParam As SqlParameter In aspParams
				If spCurParam.ParameterName.StartsWith("@") = False Then _
				 Throw New ApplicationException(String.Format("Parameter name missing leading '@'. Parameter: {0}", spCurParam.ParameterName))
				' Strings are matched with "=", so wildcards are literal. Use GetDataTableLike for
				' pattern matching.
				lstStrWhere.Add(String.Format("[{0}] = {1}", spCurParam.ParameterName.Trim("@"c), spCurParam.ParameterName))
			Next
			' -- Add the WHERE conditions
			If lstStrWhere.Count > 0 Then strCommand &= " WHERE " & String.Join(" AND ", lstStrWhere.ToArray())

			' -- Create the command object
			Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
				cmdToExecute.CommandTimeout = 15
				' The passed SqlParameter instances are attached to this command, so fresh ones
				' are needed for any further command.
				cmdToExecute.Parameters.AddRange(aspParams)
				' -- Create the DataAdapter & DataTable
				Using daTaskpad As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsTaskpad As New clsDsTaskpad
					' -- Fill the DataSet
					daTaskpad.Fill(dsTaskpad, "Taskpad")

					Return dsTaskpad
				End Using	' daTaskpad
			End Using	' cmdToExecute
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpad.GetDataSet: Error retrieving data from table ""Taskpad"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Fill a DataSet with data whose values match those provided 
	''' </summary>
	''' <param name="scConnection">Connection to query on</param>
	''' <param name="aspParams">List of parameters. Column name/value matches are used to fill the returned value. If no parameters provided then all records are returned.</param>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
	 As clsDsTaskpad
		Try
			' -- Generate an SQL command without using WHERE conditions
			Dim lstStrWhere As New List(Of String)
			Dim strCommand As String = "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"
			' -- Add the WHERE conditions
			For Each spCurParam As SqlParameter In aspParams
				If spCurParam.ParameterName.StartsWith("@") = False Then _
				 Throw New ApplicationException(String.Format("Parameter name missing leading '@'. Parameter: {0}", spCurParam.ParameterName))
				lstStrWhere.Add(String.Format("[{0}] = {1}", spCurParam.ParameterName.Trim("@"c), spCurParam.ParameterName))
			Next
			' -- Add the WHERE conditions
			If lstStrWhere.Count > 0 Then strCommand &= " WHERE " & String.Join(" AND ", lstStrWhere.ToArray())
			' The WHERE clause is built first and ORDER BY is appended after it. An empty
			' strOrderBy makes the statement invalid.
			strCommand &= " ORDER BY " & strOrderBy

			' -- Create the command object
			Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				' -- Create the DataAdapter & DataTable
				Using daTaskpad As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
					Dim dsTaskpad As New clsDsTaskpad
					' -- Fill the DataSet
					daTaskpad.Fill(dsTaskpad, "Taskpad")

					Return dsTaskpad
				End Using	' daTaskpad
			End Using	' cmdToExecute
		Catch exThread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaskpad.GetDataSet: Error retrieving data from table ""Taskpad"": " & ex.Message, ex)
		End Try
	End Function

End Class
