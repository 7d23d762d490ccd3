Partial Friend NotInheritable Class clsDbNORLELIA_ProjectConfiguration

#Region "Query Methods - Auto-Generated"

	''' <summary>
	''' Gets a clsDtNORLELIA_ProjectConfiguration object filled with records from the NORLELIA_ProjectConfiguration table
	''' </summary>
	''' <param name="strOrderBy">The order by clause</param>
	''' <param name="scConnection">The database connection to use</param>
	''' <param name="stTransaction">The database transaction to use - can be Nothing if no transaction required</param>
	''' <returns>clsDtNORLELIA_ProjectConfiguration</returns>
	''' <remarks>All records are returned</remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
				ByVal scConnection As SqlClient.SqlConnection, _
				ByVal stTransaction As SqlClient.SqlTransaction _
		) As clsDtNORLELIA_ProjectConfiguration

		' strOrderBy goes into the SQL text as is, so it must be a complete sort list such as
		' "[ID]" or "[ProviderID] DESC, [ID]".
		Try

			' Define the query
			Dim strSQL As String = _
				"SELECT [ID], [ProviderID], [Options], [DBTimeStamp]" & _
				" FROM [NORLELIA_ProjectConfiguration]" & _
				" ORDER BY " & strOrderBy

			' Setup the command with the query and the transaction
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				' After 15 seconds the command is cancelled. The resulting timeout error is
				' wrapped in the ApplicationException below like any other failure.
				cmdToExecute.CommandTimeout = 15

				' Setup the adapter
				Using adpFill As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)

					' Fill the data table
					Dim dt As New clsDtNORLELIA_ProjectConfiguration
					' Fill opens scConnection if it is closed and closes it again afterwards; if
					' it is already open it stays open. This method never disposes the connection,
					' so the caller owns it.
					adpFill.Fill(dt)
					' Returning inside the Using blocks still disposes the adapter and command;
					' the filled table is not disposed and stays usable.
					Return dt

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Pass abort errors on unchanged
			Throw

		Catch ex As Exception

			' An error occured
			Throw New System.ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets a clsDtNORLELIA_ProjectConfiguration object filled with records from the NORLELIA_ProjectConfiguration table
	''' </summary>
	''' <param name="scConnection">The database connection to use</param>
	''' <param name="stTransaction">The database transaction to use - can be Nothing if no transaction required</param>
	''' <param name="aspParams">Optional. A list of parameters to use for the where clause. Each parameter name must match a column name.</param>
	''' <returns>clsDtNORLELIA_ProjectConfiguration</returns>
	Friend Shared Function GetDataTable( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ParamArray aspParams() As SqlClient.SqlParameter _
			) As clsDtNORLELIA_ProjectConfiguration

		Try

			' Build the where clause
			Dim aWhereClauses As New List(Of String)()
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

			' Check for parameters
			For Each spParameter As SqlClient.SqlParameter In aspParams
				' The same name is written into the SQL text as the placeholder, so it must carry
				' the '@' prefix. Without it, the text and the parameter collection would not line
				' up.
				If Not spParameter.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
				Else
					' The parameter name does double duty: with the '@' trimmed it becomes the
					' column name, and unchanged it is the placeholder. For example, "@ProviderID"
					' yields "[ProviderID] = @ProviderID". A name that is not a column of the
					' table fails on the server.
					aWhereClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
				End If
			Next spParameter
			' Conditions are ANDed in the order given. Two parameters give " WHERE [ProviderID] =
			' @ProviderID AND [Options] = @Options". An empty parameter list adds no WHERE, so
			' every row is returned.
			If aWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClauses.ToArray(), " AND ")

			' Setup the command with the query and the transaction
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15
				' A SqlParameter can belong to only one command's parameter collection. Callers
				' need fresh parameter objects for each call rather than reusing those from an
				' earlier call.
				cmdToExecute.Parameters.AddRange(aspParams)

				' Setup the adapter
				Using adpFill As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)

					' Fill the data table
					Dim dt As New clsDtNORLELIA_ProjectConfiguration
					adpFill.Fill(dt)
					Return dt

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Pass abort errors on unchanged
			Throw

		Catch ex As Exception

			' An error occured
			Throw New System.ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets a clsDtNORLELIA_ProjectConfiguration object filled with records from the NORLELIA_ProjectConfiguration table
	''' </summary>
	''' <param name="strOrderBy">The order by clause</param>
	''' <param name="scConnection">The database connection to use</param>
	''' <param name="stTransaction">The database transaction to use - can be Nothing if no transaction required</param>
	''' <param name="aspParams">Optional. A list of parameters to use for the where clause. Each parameter name must match a column name.</param>
	''' <returns>clsDtNORLELIA_ProjectConfiguration</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ParamArray aspParams() As SqlClient.SqlParameter _
			) As clsDtNORLELIA_ProjectConfiguration

		Try

			' Build the where clause
			Dim aWhereClauses As New List(Of String)()
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

			' Check for parameters
			For Each spParameter As SqlClient.SqlParameter In aspParams
				If Not spParameter.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
				Else
					' Exact match even for strings; GetDataTableLikeSort is the pattern-matching
					' form.
					aWhereClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
				End If
			Next spParameter
			' With no parameters this reduces to the all-records GetDataTableSort overload.
			If aWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClauses.ToArray(), " AND ")
			' strOrderBy is appended verbatim after the WHERE clause. It must be a complete sort
			' list such as "[ProviderID] DESC". An empty string leaves a bare ORDER BY, which
			' fails on the server and comes back as an ApplicationException.
			strSQL &= " ORDER BY " & strOrderBy

			' Setup the command with the query and the transaction
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				' Setup the adapter
				Using adpFill As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)

					' Fill the data table
					Dim dt As New clsDtNORLELIA_ProjectConfiguration
					adpFill.Fill(dt)
					Return dt

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Pass abort errors on unchanged
			Throw

		Catch ex As Exception

			' An error occured
			Throw New System.ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets a clsDtNORLELIA_ProjectConfiguration object filled with records from the NORLELIA_ProjectConfiguration table
	''' </summary>
	''' <param name="scConnection">The database connection to use</param>
	''' <param name="stTransaction">The database transaction to use - can be Nothing if no transaction required</param>
	''' <param name="aspParams">Optional. A list of parameters to use for the where clause. Each parameter name must match a column name.</param>
	''' <returns>clsDtNORLELIA_ProjectConfiguration</returns>
	''' <remarks>This method uses the LIKE comparison when the parameter is a string</remarks>
	Friend Shared Function GetDataTableLike( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ParamArray aspParams() As SqlClient.SqlParameter _
			) As clsDtNORLELIA_ProjectConfiguration

		Try

			' Build the where clause
			Dim aWhereClauses As New List(Of String)()
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

			' Check for parameters
			For Each spParameter As SqlClient.SqlParameter In aspParams
				If Not spParameter.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
				ElseIf TypeOf spParameter.Value Is String Then
					' Only values whose runtime type is String get LIKE, so % and _ in the value
					' act as wildcards; for example "AB%" matches any text starting with AB. The
					' parameter's DbType plays no part in this choice.
					aWhereClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
				Else
					' Non-string values, including DBNull.Value, fall back to "=". "[Col] = NULL"
					' never matches a row under the default ANSI_NULLS setting, so a DBNull filter
					' returns an empty table.
					aWhereClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
				End If
			Next spParameter
			If aWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClauses.ToArray(), " AND ")

			' Setup the command with the query and the transaction
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				' Setup the adapter
				Using adpFill As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)

					' Fill the data table
					Dim dt As New clsDtNORLELIA_ProjectConfiguration
					adpFill.Fill(dt)
					Return dt

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Pass abort errors on unchanged
			Throw

		Catch ex As Exception

			' An error occured
			Throw New System.ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets a clsDtNORLELIA_ProjectConfiguration object filled with records from the NORLELIA_ProjectConfiguration table
	''' </summary>
	''' <param name="strOrderBy">The order by clause</param>
	''' <param name="scConnection">The database connection to use</param>
	''' <param name="stTransaction">The database transaction to use - can be Nothing if no transaction required</param>
	''' <param name="aspParams">Optional. A list of parameters to use for the where clause. Each parameter name must match a column name.</param>
	''' <returns>clsDtNORLELIA_ProjectConfiguration</returns>
	''' <remarks>This method uses the LIKE comparison when the parameter is a string</remarks>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ParamArray aspParams() As SqlClient.SqlParameter _
			) As clsDtNORLELIA_ProjectConfiguration

		Try

			' Build the where clause
			Dim aWhereClauses As New List(Of String)()
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

			' Check for parameters
			For Each spParameter As SqlClient.SqlParameter In aspParams
				If Not spParameter.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
				ElseIf TypeOf spParameter.Value Is String Then
					' Without wildcards, LIKE behaves like an exact match on the text. For
					' example, "ABC" matches only "ABC".
					aWhereClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
				Else
					' For example, an Integer value 3 for "@ID" gives "[ID] = @ID" even in this
					' LIKE variant.
					aWhereClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
				End If
			Next spParameter
			If aWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClauses.ToArray(), " AND ")
			' Here the sort list is appended after any LIKE or "=" conditions, following the same
			' rules as GetDataTableSort.
			strSQL &= " ORDER BY " & strOrderBy

			' Setup the command with the query and the transaction
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				' Setup the adapter
				Using adpFill As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)

					' Fill the data table
					Dim dt As New clsDtNORLELIA_ProjectConfiguration
					adpFill.Fill(dt)
					Return dt

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Pass abort errors on unchanged
			Throw

		Catch ex As Exception

			' An error occured
			Throw New System.ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets a clsDtNORLELIA_ProjectConfiguration object filled with records from the NORLELIA_ProjectConfiguration table
	''' </summary>
	''' <param name="scConnection">The database connection to use</param>
	''' <param name="stTransaction">The database transaction to use - can be Nothing if no transaction required</param>
	''' <param name="intID">Records must have this value in the ID column</param>
	''' <returns>clsDtNORLELIA_ProjectConfiguration</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal intID As Integer _
		) As clsDtNORLELIA_ProjectConfiguration

		' If scConnection has a pending local transaction, stTransaction must be that transaction;
		' otherwise executing the command raises an error.
		Try

			' Define the query
			Dim strSQL As String = _
				"SELECT [ID], [ProviderID], [Options], [DBTimeStamp]" & _
				" FROM [NORLELIA_ProjectConfiguration]" & _
				" WHERE [ID] = @ID"

			' Setup the command with the query and the transaction
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15

				' Setup the parameters
				cmdToExecute.Parameters.AddWithValue("@ID", intID)

				' Setup the adapter
				Using adpFill As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)

					' Fill the data table
					Dim dt As New clsDtNORLELIA_ProjectConfiguration
					' Fill matches result columns to the typed table's columns by name, so the
					' SELECT list has to keep the column names the typed table defines.
					adpFill.Fill(dt)
					' ID is used as the filter, so the table usually holds zero or one row. An
					' unknown ID gives an empty table, not an error.
					Return dt

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Pass abort errors on unchanged
			Throw

		Catch ex As Exception

			' An error occured
			Throw New System.ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets a clsDtNORLELIA_ProjectConfiguration object filled with records from the NORLELIA_ProjectConfiguration table
	''' </summary>
	''' <param name="strOrderBy">The order by clause</param>
	''' <param name="scConnection">The database connection to use</param>
	''' <param name="stTransaction">The database transaction to use - can be Nothing if no transaction required</param>
	''' <param name="intID">Records must have this value in the ID column</param>
	''' <returns>clsDtNORLELIA_ProjectConfiguration</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal intID As Integer _
		) As clsDtNORLELIA_ProjectConfiguration

		' The ORDER BY is applied after the ID filter, so it only orders the rows that share this
		' ID.
		Try

			' Define the query
			Dim strSQL As String = _
				"SELECT [ID], [ProviderID], [Options], [DBTimeStamp]" & _
				" FROM [NORLELIA_ProjectConfiguration]" & _
				" WHERE [ID] = @ID" & _
				" ORDER BY " & strOrderBy

			' Setup the command with the query and the transaction
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15

				' Setup the parameters
				cmdToExecute.Parameters.AddWithValue("@ID", intID)

				' Setup the adapter
				Using adpFill As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)

					' Fill the data table
					Dim dt As New clsDtNORLELIA_ProjectConfiguration
					adpFill.Fill(dt)
					' A failure here, or anywhere above, leaves the connection and transaction as
					' the caller passed them in; nothing is rolled back by this method.
					Return dt

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Pass abort errors on unchanged
			Throw

		Catch ex As Exception

			' An error occured
			Throw New System.ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets a clsDsNORLELIA_ProjectConfiguration object filled with records from the NORLELIA_ProjectConfiguration table
	''' </summary>
	''' <param name="scConnection">The database connection to use</param>
	''' <param name="stTransaction">The database transaction to use - can be Nothing if no transaction required</param>
	''' <returns>clsDsNORLELIA_ProjectConfiguration</returns>
	''' <remarks>All records are returned</remarks>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction _
		) As clsDsNORLELIA_ProjectConfiguration

		Try

			' Define the query
			Dim strSQL As String = _
				"SELECT [ID], [ProviderID], [Options], [DBTimeStamp]" & _
				" FROM [NORLELIA_ProjectConfiguration]"

			' Setup the command with the query and the transaction
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15

				' Setup the adapter
				Using adpFill As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)

					' Fill the dataset
					Dim ds As New clsDsNORLELIA_ProjectConfiguration
					' The source table name must match the typed dataset's table name. That makes
					' Fill put the rows into the existing typed table instead of adding a new
					' untyped one.
					adpFill.Fill(ds, "NORLELIA_ProjectConfiguration")
					Return ds

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Pass abort errors on unchanged
			Throw

		Catch ex As Exception

			' An error occured
			Throw New System.ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets a clsDsNORLELIA_ProjectConfiguration object filled with records from the NORLELIA_ProjectConfiguration table
	''' </summary>
	''' <param name="strOrderBy">The order by clause</param>
	''' <param name="scConnection">The database connection to use</param>
	''' <param name="stTransaction">The database transaction to use - can be Nothing if no transaction required</param>
	''' <returns>clsDsNORLELIA_ProjectConfiguration</returns>
	''' <remarks>All records are returned</remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction _
		) As clsDsNORLELIA_ProjectConfiguration

		Try

			' Define the query
			Dim strSQL As String = _
				"SELECT [ID], [ProviderID], [Options], [DBTimeStamp]" & _
				" FROM [NORLELIA_ProjectConfiguration]" & _
				" ORDER BY " & strOrderBy

			' Setup the command with the query and the transaction
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15

				' Setup the adapter
				Using adpFill As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)

					' Fill the dataset
					Dim ds As New clsDsNORLELIA_ProjectConfiguration
					' The name here is the same as the typed dataset's table name, so the rows
					' land in the typed table.
					adpFill.Fill(ds, "NORLELIA_ProjectConfiguration")
					Return ds

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Pass abort errors on unchanged
			Throw

		Catch ex As Exception

			' An error occured
			Throw New System.ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets a clsDsNORLELIA_ProjectConfiguration object filled with records from the NORLELIA_ProjectConfiguration table
	''' </summary>
	''' <param name="scConnection">The database connection to use</param>
	''' <param name="stTransaction">The database transaction to use - can be Nothing if no transaction required</param>
	''' <param name="aspParams">Optional. A list of parameters to use for the where clause. Each parameter name must match a column name.</param>
	''' <returns>clsDsNORLELIA_ProjectConfiguration</returns>
	Friend Shared Function GetDataSet( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ParamArray aspParams() As SqlClient.SqlParameter _
			) As clsDsNORLELIA_ProjectConfiguration

		Try

			' Build the where clause
			Dim aWhereClauses As New List(Of String)()
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

			' Check for parameters
			For Each spParameter As SqlClient.SqlParameter In aspParams
				If Not spParameter.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
				Else
					' For example, "@ID" with value 5 yields "[ID] = @ID". Any trailing '@' is
					' trimmed as well.
					aWhereClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
				End If
			Next spParameter
			' Same WHERE rules as GetDataTable: every condition uses "=", and no parameters means
			' all rows are returned.
			If aWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClauses.ToArray(), " AND ")

			' Setup the command with the query and the transaction
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				' Setup the adapter
				Using adpFill As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)

					' Fill the dataset
					Dim ds As New clsDsNORLELIA_ProjectConfiguration
					' The rows go into the typed table named "NORLELIA_ProjectConfiguration" inside
					' the dataset, not into a new table.
					adpFill.Fill(ds, "NORLELIA_ProjectConfiguration")
					Return ds

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Pass abort errors on unchanged
			Throw

		Catch ex As Exception

			' An error occured
			Throw New System.ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets a clsDsNORLELIA_ProjectConfiguration object filled with records from the NORLELIA_ProjectConfiguration table
	''' </summary>
	''' <param name="strOrderBy">The order by clause</param>
	''' <param name="scConnection">The database connection to use</param>
	''' <param name="stTransaction">The database transaction to use - can be Nothing if no transaction required</param>
	''' <param name="aspParams">Optional. A list of parameters to use for the where clause. Each parameter name must match a column name.</param>
	''' <returns>clsDsNORLELIA_ProjectConfiguration</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ParamArray aspParams() As SqlClient.SqlParameter _
			) As clsDsNORLELIA_ProjectConfiguration

		Try

			' Build the where clause
			Dim aWhereClauses As New List(Of String)()
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

			' Check for parameters
			For Each spParameter As SqlClient.SqlParameter In aspParams
				If Not spParameter.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
				Else
					aWhereClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
				End If
			Next spParameter
			If aWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClauses.ToArray(), " AND ")
			' The sort goes after the WHERE clause, as T-SQL requires.
			strSQL &= " ORDER BY " & strOrderBy

			' Setup the command with the query and the transaction
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15
				' The parameters are added only after the SQL text is built, so every placeholder
				' named in the WHERE clause has a matching entry.
				cmdToExecute.Parameters.AddRange(aspParams)

				' Setup the adapter
				Using adpFill As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)

					' Fill the dataset
					Dim ds As New clsDsNORLELIA_ProjectConfiguration
					adpFill.Fill(ds, "NORLELIA_ProjectConfiguration")
					Return ds

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Pass abort errors on unchanged
			Throw

		Catch ex As Exception

			' An error occured
			Throw New System.ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets a clsDsNORLELIA_ProjectConfiguration object filled with records from the NORLELIA_ProjectConfiguration table
	''' </summary>
	''' <param name="scConnection">The database connection to use</param>
	''' <param name="stTransaction">The database transaction to use - can be Nothing if no transaction required</param>
	''' <param name="aspParams">Optional. A list of parameters to use for the where clause. Each parameter name must match a column name.</param>
	''' <returns>clsDsNORLELIA_ProjectConfiguration</returns>
	''' <remarks>This method uses the LIKE comparison when the parameter is a string</remarks>
	Friend Shared Function GetDataSetLike( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ParamArray aspParams() As SqlClient.SqlParameter _
			) As clsDsNORLELIA_ProjectConfiguration

		Try

			' Build the where clause
			Dim aWhereClauses As New List(Of String)()
			Dim strSQL As String = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

			' Check for parameters
			For Each spParameter As SqlClient.SqlParameter In aspParams
				If Not spParameter.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
				ElseIf TypeOf spParameter.Value Is String Then
					' A string value containing no % or _ still filters as an exact match, so
					' passing a plain string is harmless here.
					aWhereClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
				Else
					' Numbers, dates and DBNull.Value compare with "=", as in GetDataSet.
					aWhereClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
				End If
			Next spParameter
			If aWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(aWhereClauses.ToArray(), " AND ")

			' Setup the command with the query and the transaction
			Using cmdToExecute As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				' Setup the adapter
				Using adpFill As New System.Data.SqlClient.SqlDataAdapter(cmdToExecute)

					' Fill the dataset
					Dim ds As New clsDsNORLELIA_ProjectConfiguration
					adpFill.Fill(ds, "NORLELIA_ProjectConfiguration")
					' The dataset is returned with only this one table filled.
					Return ds

				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Pass abort errors on unchanged
			Throw

		Catch ex As Exception

			' An error occured
			Throw New System.ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)

		End Try

	End Function

#End Region

End Class
