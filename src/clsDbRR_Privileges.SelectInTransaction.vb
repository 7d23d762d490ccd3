' Reads rows of the RR_Privileges table inside a caller-supplied connection and transaction,
' returning them either as a typed clsDtRR_Privileges table or as a clsDsRR_Privileges data set.
' Every method follows the same path: build a SELECT of the same seven columns, optionally add a
' WHERE clause derived from parameter names and an ORDER BY text appended as given, run it through
' a SqlCommand bound to the transaction with a 15-second timeout, and let a SqlDataAdapter fill a
' freshly created result object. The command and adapter are disposed in nested Finally blocks,
' while the connection and transaction stay with the caller. Any failure other than a thread abort
' is rethrown as an ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbRR_Privileges

	#Region "Retrieve Methods"

	''' <summary>
	''' Returns every row with no filter and no ORDER BY, so row order is whatever the server
	''' yields. When the table is empty the result is an empty typed table, not Nothing.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As Data.SqlClient.SqlConnection, ByVal stTransaction As Data.SqlClient.SqlTransaction) As clsDbRR_Privileges.clsDtRR_Privileges

		Dim strSelect As String	' SQL statement
		Dim scmCommand As Data.SqlClient.SqlCommand
		Dim sdaAdapter As Data.SqlClient.SqlDataAdapter

		' The outer Try exists only so the Catch blocks below can wrap failures from building,
		' executing or filling the query.
		Try

			' SQL query to get data from table
			strSelect = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] " & _
						"FROM [RR_Privileges]"

			' Open query
			scmCommand = New Data.SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
			' This Try/Finally disposes the command even when the adapter or Fill throws; the
			' exception then continues to the outer Catch.
			Try
				' A query running longer than 15 seconds raises a SqlException, which the outer
				' Catch turns into an ApplicationException.
				scmCommand.CommandTimeout = 15

				' Get all records
				sdaAdapter = New Data.SqlClient.SqlDataAdapter(scmCommand)
				Try

					' Fill data table
					GetDataTable = New clsDbRR_Privileges.clsDtRR_Privileges()
					' Fill matches result columns to the typed table's columns by name. The return
					' variable is set before Fill, but if Fill throws the exception propagates and
					' the caller receives nothing.
					sdaAdapter.Fill(GetDataTable)

				Finally
					' Runs whether Fill succeeded or threw, releasing the adapter before the
					' command it wraps.
					If Not (sdaAdapter Is Nothing) Then sdaAdapter.Dispose()
				End Try

			Finally
				If Not (scmCommand Is Nothing) Then scmCommand.Dispose()
			End Try

		Catch Ex_ThreadAbort As System.Threading.ThreadAbortException
			' Thread aborts are rethrown unchanged so they are not wrapped; this Catch must stay
			' above the general one, which would otherwise take them first.
			Throw
		Catch Ex As Exception
			' The inner exception's text is appended to the message and the exception itself is
			' kept as InnerException for diagnosis.
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Same as the unfiltered read but with strOrderBy appended verbatim after ORDER BY, e.g.
	''' "[UserID] DESC" yields "SELECT ... FROM [RR_Privileges] ORDER BY [UserID] DESC". The text
	''' must be valid T-SQL ordering; an empty string leaves a bare ORDER BY, which fails at
	''' execution and surfaces as the wrapped exception.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As Data.SqlClient.SqlConnection, ByVal stTransaction As Data.SqlClient.SqlTransaction) As clsDbRR_Privileges.clsDtRR_Privileges

		Dim strSelect As String	' SQL statement
		Dim scmCommand As Data.SqlClient.SqlCommand
		Dim sdaAdapter As Data.SqlClient.SqlDataAdapter

		Try

			' SQL query to get data from table
			strSelect = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] " & _
						"FROM [RR_Privileges] " & _
						"ORDER BY " & strOrderBy

			' Open query
			scmCommand = New Data.SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
			Try
				' Same 15-second limit as the other reads.
				scmCommand.CommandTimeout = 15

				' Get all records
				sdaAdapter = New Data.SqlClient.SqlDataAdapter(scmCommand)
				Try

					' Fill data table
					GetDataTableSort = New clsDbRR_Privileges.clsDtRR_Privileges()
					sdaAdapter.Fill(GetDataTableSort)

				Finally
					If Not (sdaAdapter Is Nothing) Then sdaAdapter.Dispose()
				End Try

			Finally
				If Not (scmCommand Is Nothing) Then scmCommand.Dispose()
			End Try

		Catch Ex_ThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Filters by equality on one column per parameter, where each parameter's name, minus its "@",
	''' doubles as the column name. With no extra arguments, VB overload resolution prefers the
	''' two-argument overload above; an explicitly empty array here produces no WHERE clause and
	''' returns all rows.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As Data.SqlClient.SqlConnection, ByVal stTransaction As Data.SqlClient.SqlTransaction, ByVal ParamArray aspParams() As Data.SqlClient.SqlParameter) As clsDbRR_Privileges.clsDtRR_Privileges

		Dim lstParams As Generic.List(Of String)
		Dim spParam As Data.SqlClient.SqlParameter
		Dim strSelect As String	' SQL statement
		Dim scmCommand As Data.SqlClient.SqlCommand
		Dim sdaAdapter As Data.SqlClient.SqlDataAdapter

		Try

			' Build SQL parameter string
			lstParams = New Generic.List(Of String)

			' SQL query to get data from table
			strSelect = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] " & _
						"FROM [RR_Privileges]"
			For Each spParam In aspParams
				' A name without a leading "@" is rejected before any SQL runs; since this Throw
				' sits inside the outer Try, the caller receives it wrapped in a second
				' ApplicationException.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim removes "@" from both ends of the name, so "@RoleID" becomes "[RoleID] =
				' @RoleID". A name that is not a column of RR_Privileges fails only when the query
				' executes.
				lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstParams.Count > 0 Then
				' Conditions are joined with AND, so a row must satisfy all of them; for example
				' @UserID=5 and @Deleted=False give "WHERE [UserID] = @UserID AND [Deleted] =
				' @Deleted".
				strSelect &= " WHERE " & Join(lstParams.ToArray, " AND ")
			End If

			' Open query
			scmCommand = New Data.SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmCommand.CommandTimeout = 15
				' The same parameter objects are attached that produced the WHERE text, so the
				' placeholder names in the SQL always match the collection.
				scmCommand.Parameters.AddRange(aspParams)

				' Get all records
				sdaAdapter = New Data.SqlClient.SqlDataAdapter(scmCommand)
				Try

					' Fill data table
					GetDataTable = New clsDbRR_Privileges.clsDtRR_Privileges()
					sdaAdapter.Fill(GetDataTable)

				Finally
					If Not (sdaAdapter Is Nothing) Then sdaAdapter.Dispose()
				End Try

			Finally
				If Not (scmCommand Is Nothing) Then scmCommand.Dispose()
			End Try

		Catch Ex_ThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & Ex.Message, Ex)
		End Try
	End Function

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As Data.SqlClient.SqlConnection, ByVal stTransaction As Data.SqlClient.SqlTransaction, ByVal ParamArray aspParams() As Data.SqlClient.SqlParameter) As clsDbRR_Privileges.clsDtRR_Privileges

		Dim lstParams As Generic.List(Of String)
		Dim spParam As Data.SqlClient.SqlParameter
		Dim strSelect As String	' SQL statement
		Dim scmCommand As Data.SqlClient.SqlCommand
		Dim sdaAdapter As Data.SqlClient.SqlDataAdapter

		Try

			' Build SQL parameter string
			lstParams = New Generic.List(Of String)

			' SQL query to get data from table
			strSelect = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] " & _
						"FROM [RR_Privileges]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstParams.Count > 0 Then
				strSelect &= " WHERE " & Join(lstParams.ToArray, " AND ")
			End If
			' Appended even when no parameters were given, so strOrderBy must always be non-empty
			' valid ordering text.
			strSelect &= " ORDER BY " & strOrderBy

			' Open query
			scmCommand = New Data.SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)

				' Get all records
				sdaAdapter = New Data.SqlClient.SqlDataAdapter(scmCommand)
				Try

					' Fill data table
					GetDataTableSort = New clsDbRR_Privileges.clsDtRR_Privileges()
					sdaAdapter.Fill(GetDataTableSort)

				Finally
					If Not (sdaAdapter Is Nothing) Then sdaAdapter.Dispose()
				End Try

			Finally
				If Not (scmCommand Is Nothing) Then scmCommand.Dispose()
			End Try

		Catch Ex_ThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Like the equality filter, except that string-valued parameters are compared with LIKE, so
	''' any wildcards must come from the caller's value; a string with no % or _ behaves like an
	''' equality test under the column's collation.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As Data.SqlClient.SqlConnection, ByVal stTransaction As Data.SqlClient.SqlTransaction, ByVal ParamArray aspParams() As Data.SqlClient.SqlParameter) As clsDbRR_Privileges.clsDtRR_Privileges

		Dim lstParams As Generic.List(Of String)
		Dim spParam As Data.SqlClient.SqlParameter
		Dim strSelect As String	' SQL statement
		Dim scmCommand As Data.SqlClient.SqlCommand
		Dim sdaAdapter As Data.SqlClient.SqlDataAdapter

		Try

			' Build SQL parameter string
			lstParams = New Generic.List(Of String)

			' SQL query to get data from table
			strSelect = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] " & _
						"FROM [RR_Privileges]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The choice is made from the parameter's Value at build time. A Nothing or DBNull
				' value is not a String, so it gets "=", which under default ANSI_NULLS settings
				' matches no rows.
				If TypeOf spParam.Value Is String Then
					' For example @UserID="ad%" and @RoleID=3 give "WHERE [UserID] LIKE @UserID
					' AND [RoleID] = @RoleID".
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstParams.Count > 0 Then
				strSelect &= " WHERE " & Join(lstParams.ToArray, " AND ")
			End If

			' Open query
			scmCommand = New Data.SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmCommand.CommandTimeout = 15
				' The parameters are attached after the SQL text is built so the LIKE or = choice
				' above reflects the same values sent to the server.
				scmCommand.Parameters.AddRange(aspParams)

				' Get all records
				sdaAdapter = New Data.SqlClient.SqlDataAdapter(scmCommand)
				Try

					' Fill data table
					GetDataTableLike = New clsDbRR_Privileges.clsDtRR_Privileges()
					sdaAdapter.Fill(GetDataTableLike)

				Finally
					If Not (sdaAdapter Is Nothing) Then sdaAdapter.Dispose()
				End Try

			Finally
				If Not (scmCommand Is Nothing) Then scmCommand.Dispose()
			End Try

		Catch Ex_ThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' LIKE filtering followed by the caller's ORDER BY text; the same string/non-string rule
	''' decides each condition, and the ordering is appended whether or not any condition was built.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As Data.SqlClient.SqlConnection, ByVal stTransaction As Data.SqlClient.SqlTransaction, ByVal ParamArray aspParams() As Data.SqlClient.SqlParameter) As clsDbRR_Privileges.clsDtRR_Privileges

		Dim lstParams As Generic.List(Of String)
		Dim spParam As Data.SqlClient.SqlParameter
		Dim strSelect As String	' SQL statement
		Dim scmCommand As Data.SqlClient.SqlCommand
		Dim sdaAdapter As Data.SqlClient.SqlDataAdapter

		Try

			' Build SQL parameter string
			lstParams = New Generic.List(Of String)

			' SQL query to get data from table
			strSelect = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] " & _
						"FROM [RR_Privileges]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstParams.Count > 0 Then
				strSelect &= " WHERE " & Join(lstParams.ToArray, " AND ")
			End If
			' Must come after the WHERE clause, and strOrderBy is inserted as raw SQL, not as a
			' parameter.
			strSelect &= " ORDER BY " & strOrderBy

			' Open query
			scmCommand = New Data.SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)

				' Get all records
				sdaAdapter = New Data.SqlClient.SqlDataAdapter(scmCommand)
				Try

					' Fill data table
					GetDataTableLikeSort = New clsDbRR_Privileges.clsDtRR_Privileges()
					sdaAdapter.Fill(GetDataTableLikeSort)

				Finally
					If Not (sdaAdapter Is Nothing) Then sdaAdapter.Dispose()
				End Try

			Finally
				If Not (scmCommand Is Nothing) Then scmCommand.Dispose()
			End Try

		Catch Ex_ThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Fixed filter on the ID column using one integer parameter; the result is an empty table when
	''' no row has that ID.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As Data.SqlClient.SqlConnection, ByVal stTransaction As Data.SqlClient.SqlTransaction, _
	  ByVal intID As Integer _
	  ) As clsDbRR_Privileges.clsDtRR_Privileges

		Dim strSelect As String	' SQL statement
		Dim scmCommand As Data.SqlClient.SqlCommand
		Dim sdaAdapter As Data.SqlClient.SqlDataAdapter

		Try

			' SQL query to get data from table
			strSelect = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] " & _
						"FROM [RR_Privileges] " & _
						"WHERE [ID] = @ID"

			' Open query
			scmCommand = New Data.SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmCommand.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int.
				scmCommand.Parameters.AddWithValue("@ID", intID)

				' Get all records
				sdaAdapter = New Data.SqlClient.SqlDataAdapter(scmCommand)
				Try

					' Fill data table
					GetDataTable = New clsDbRR_Privileges.clsDtRR_Privileges()
					sdaAdapter.Fill(GetDataTable)

				Finally
					If Not (sdaAdapter Is Nothing) Then sdaAdapter.Dispose()
				End Try

			Finally
				If Not (scmCommand Is Nothing) Then scmCommand.Dispose()
			End Try

		Catch Ex_ThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' ID filter plus caller ordering; the ORDER BY applies only among the rows that share the
	''' requested ID.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As Data.SqlClient.SqlConnection, ByVal stTransaction As Data.SqlClient.SqlTransaction, _
	  ByVal intID As Integer _
	  ) As clsDbRR_Privileges.clsDtRR_Privileges

		Dim strSelect As String	' SQL statement
		Dim scmCommand As Data.SqlClient.SqlCommand
		Dim sdaAdapter As Data.SqlClient.SqlDataAdapter

		Try

			' SQL query to get data from table
			strSelect = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] " & _
						"FROM [RR_Privileges] " & _
						"WHERE [ID] = @ID " & _
						"ORDER BY " & strOrderBy

			' Open query
			scmCommand = New Data.SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmCommand.CommandTimeout = 15
				' Bound the same way as in the unsorted ID lookup.
				scmCommand.Parameters.AddWithValue("@ID", intID)

				' Get all records
				sdaAdapter = New Data.SqlClient.SqlDataAdapter(scmCommand)
				Try

					' Fill data table
					GetDataTableSort = New clsDbRR_Privileges.clsDtRR_Privileges()
					sdaAdapter.Fill(GetDataTableSort)

				Finally
					If Not (sdaAdapter Is Nothing) Then sdaAdapter.Dispose()
				End Try

			Finally
				If Not (scmCommand Is Nothing) Then scmCommand.Dispose()
			End Try

		Catch Ex_ThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Same unfiltered query, but the rows go into a new clsDsRR_Privileges data set instead of a
	''' standalone typed table.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As Data.SqlClient.SqlConnection, ByVal stTransaction As Data.SqlClient.SqlTransaction) As clsDsRR_Privileges

		Dim strSelect As String	' SQL statement
		Dim scmCommand As Data.SqlClient.SqlCommand
		Dim sdaAdapter As Data.SqlClient.SqlDataAdapter

		Try

			' SQL query to get data from table
			strSelect = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] " & _
						"FROM [RR_Privileges]"

			' Open query
			scmCommand = New Data.SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmCommand.CommandTimeout = 15

				' Get all records
				sdaAdapter = New Data.SqlClient.SqlDataAdapter(scmCommand)
				Try

					' Fill data set
					GetDataSet = New clsDsRR_Privileges()
					' The table-name argument makes Fill load into the data set's table called
					' "RR_Privileges", creating a table of that name if the set lacks one.
					sdaAdapter.Fill(GetDataSet, "RR_Privileges")

				Finally
					If Not (sdaAdapter Is Nothing) Then sdaAdapter.Dispose()
				End Try

			Finally
				If Not (scmCommand Is Nothing) Then scmCommand.Dispose()
			End Try

		Catch Ex_ThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			' The message names GetDataSet so data-set failures can be told apart from data-table
			' failures.
			Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data from table ""RR_Privileges"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Data-set form of the sorted read; strOrderBy is appended after ORDER BY exactly as given.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As Data.SqlClient.SqlConnection, ByVal stTransaction As Data.SqlClient.SqlTransaction) As clsDsRR_Privileges

		Dim strSelect As String	' SQL statement
		Dim scmCommand As Data.SqlClient.SqlCommand
		Dim sdaAdapter As Data.SqlClient.SqlDataAdapter

		Try

			' SQL query to get data from table
			strSelect = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] " & _
						"FROM [RR_Privileges] " & _
						"ORDER BY " & strOrderBy

			' Open query
			scmCommand = New Data.SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmCommand.CommandTimeout = 15

				' Get all records
				sdaAdapter = New Data.SqlClient.SqlDataAdapter(scmCommand)
				Try

					' Fill data set
					GetDataSetSort = New clsDsRR_Privileges()
					' Loads into the "RR_Privileges" table of the new data set, as the unsorted
					' data-set read does.
					sdaAdapter.Fill(GetDataSetSort, "RR_Privileges")

				Finally
					If Not (sdaAdapter Is Nothing) Then sdaAdapter.Dispose()
				End Try

			Finally
				If Not (scmCommand Is Nothing) Then scmCommand.Dispose()
			End Try

		Catch Ex_ThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data from table ""RR_Privileges"": " & Ex.Message, Ex)
		End Try
	End Function

	Friend Shared Function GetDataSet(ByVal scConnection As Data.SqlClient.SqlConnection, ByVal stTransaction As Data.SqlClient.SqlTransaction, ByVal ParamArray aspParams() As Data.SqlClient.SqlParameter) As clsDsRR_Privileges

		Dim lstParams As Generic.List(Of String)
		Dim spParam As Data.SqlClient.SqlParameter
		Dim strSelect As String	' SQL statement
		Dim scmCommand As Data.SqlClient.SqlCommand
		Dim sdaAdapter As Data.SqlClient.SqlDataAdapter

		Try

			' Build SQL parameter string
			lstParams = New Generic.List(Of String)

			' SQL query to get data from table
			strSelect = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] " & _
						"FROM [RR_Privileges]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					' Raised inside the outer Try, so the caller sees it wrapped by the general
					' Catch below.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstParams.Count > 0 Then
				strSelect &= " WHERE " & Join(lstParams.ToArray, " AND ")
			End If

			' Open query
			scmCommand = New Data.SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)

				' Get all records
				sdaAdapter = New Data.SqlClient.SqlDataAdapter(scmCommand)
				Try

					' Fill data set
					GetDataSet = New clsDsRR_Privileges()
					' The result tables land under the fixed name "RR_Privileges" regardless of
					' the parameters used.
					sdaAdapter.Fill(GetDataSet, "RR_Privileges")

				Finally
					If Not (sdaAdapter Is Nothing) Then sdaAdapter.Dispose()
				End Try

			Finally
				If Not (scmCommand Is Nothing) Then scmCommand.Dispose()
			End Try

		Catch Ex_ThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data from table ""RR_Privileges"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Data-set form of filtering plus ordering; the WHERE clause, if any, is placed before the
	''' ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As Data.SqlClient.SqlConnection, ByVal stTransaction As Data.SqlClient.SqlTransaction, ByVal ParamArray aspParams() As Data.SqlClient.SqlParameter) As clsDsRR_Privileges

		Dim lstParams As Generic.List(Of String)
		Dim spParam As Data.SqlClient.SqlParameter
		Dim strSelect As String	' SQL statement
		Dim scmCommand As Data.SqlClient.SqlCommand
		Dim sdaAdapter As Data.SqlClient.SqlDataAdapter

		Try

			' Build SQL parameter string
			lstParams = New Generic.List(Of String)

			' SQL query to get data from table
			strSelect = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] " & _
						"FROM [RR_Privileges]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstParams.Count > 0 Then
				strSelect &= " WHERE " & Join(lstParams.ToArray, " AND ")
			End If
			' Appended unconditionally, so an empty strOrderBy yields invalid SQL even without
			' filters.
			strSelect &= " ORDER BY " & strOrderBy

			' Open query
			scmCommand = New Data.SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)

				' Get all records
				sdaAdapter = New Data.SqlClient.SqlDataAdapter(scmCommand)
				Try

					' Fill data set
					GetDataSetSort = New clsDsRR_Privileges()
					sdaAdapter.Fill(GetDataSetSort, "RR_Privileges")

				Finally
					If Not (sdaAdapter Is Nothing) Then sdaAdapter.Dispose()
				End Try

			Finally
				If Not (scmCommand Is Nothing) Then scmCommand.Dispose()
			End Try

		Catch Ex_ThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data from table ""RR_Privileges"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Data-set form of the LIKE filter: string values use LIKE and all other values, including
	''' Nothing or DBNull, use "=".
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As Data.SqlClient.SqlConnection, ByVal stTransaction As Data.SqlClient.SqlTransaction, ByVal ParamArray aspParams() As Data.SqlClient.SqlParameter) As clsDsRR_Privileges

		Dim lstParams As Generic.List(Of String)
		Dim spParam As Data.SqlClient.SqlParameter
		Dim strSelect As String	' SQL statement
		Dim scmCommand As Data.SqlClient.SqlCommand
		Dim sdaAdapter As Data.SqlClient.SqlDataAdapter

		Try

			' Build SQL parameter string
			lstParams = New Generic.List(Of String)

			' SQL query to get data from table
			strSelect = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] " & _
						"FROM [RR_Privileges]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Decided per parameter, so one call can mix LIKE and equality conditions.
				If TypeOf spParam.Value Is String Then
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstParams.Count > 0 Then
				strSelect &= " WHERE " & Join(lstParams.ToArray, " AND ")
			End If

			' Open query
			scmCommand = New Data.SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)

				' Get all records
				sdaAdapter = New Data.SqlClient.SqlDataAdapter(scmCommand)
				Try

					' Fill data set
					GetDataSetLike = New clsDsRR_Privileges()
					' Fills the "RR_Privileges" table of a fresh data set, so repeated calls never
					' share rows.
					sdaAdapter.Fill(GetDataSetLike, "RR_Privileges")

				Finally
					If Not (sdaAdapter Is Nothing) Then sdaAdapter.Dispose()
				End Try

			Finally
				If Not (scmCommand Is Nothing) Then scmCommand.Dispose()
			End Try

		Catch Ex_ThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			' Failures, including the missing-"@" rejection above, reach the caller as this
			' ApplicationException with the original kept as InnerException.
			Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data from table ""RR_Privileges"": " & Ex.Message, Ex)
		End Try
	End Function

	#End Region

End Class
