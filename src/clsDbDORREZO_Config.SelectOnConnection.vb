Partial Friend NotInheritable Class clsDbDORREZO_Config
#Region "SELECT METHODS"
	'------------------------------------------------------------------------------------------
	'clsDbDORREZO_Config.ValidateOrderByClause
	''' <summary>Reject sort expressions that could change the meaning of the query.</summary>
	''' <param name="strOrderBy">Sort order of returned data.</param>
	''' <returns>The sort expression, unchanged.</returns>
#If False Then
	Private Shared Function ValidateOrderByClause(ByVal strOrderBy As String) As String
		If strOrderBy Is Nothing Then Return strOrderBy
		' Only statement separators, comment openers and single quotes are rejected. Anything
		' else, such as "[Value] DESC, [ID]", goes into the SQL text exactly as given, so the
		' expression must name columns of DORREZO_Config.
		If strOrderBy.Contains(";") OrElse strOrderBy.Contains("--") OrElse strOrderBy.Contains("/*") OrElse strOrderBy.Contains("'") Then
			' Every caller calls this inside its own Try, so the caller's general Catch wraps this
			' exception in a second ApplicationException with that method's error prefix.
			Throw New ApplicationException("Invalid sort order: " & strOrderBy)
		End If
		Return strOrderBy
	End Function
#End If

	'------------------------------------------------------------------------------------------
	'clsDbDORREZO_Config.GetDataTableSort
	''' <summary>Get a data table of records from table DORREZO_Config, matching the specified criteria.</summary>
	''' <param name="strOrderBy">Sort order of returned data.</param>
	''' <param name="aspParams">Parameters to include in WHERE clause.</param>
	''' <returns>Data table containing matching records.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtDORREZO_Config
		Try
			Dim astrWhereParams As New List(Of String)
			' String values here are compared with "=", so "%" and "_" are matched as literal
			' characters. Use GetDataTableLike for pattern matching.
			Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			'Build our "where" parameters
			For Each spTemp As System.Data.SqlClient.SqlParameter In aspParams
				' The parameter name doubles as the column name: "@Value" becomes the condition
				' "[Value] = @Value". Names must therefore match DORREZO_Config columns exactly.
				If Not spTemp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
				' Trim strips every leading and trailing "@", not just the first one.
				astrWhereParams.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
			Next spTemp

			' With no parameters there is no WHERE clause and every row is returned. Several
			' parameters are combined with AND, never OR, so each one narrows the result.
			If astrWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(astrWhereParams.ToArray, " AND ")

			' ORDER BY has to follow WHERE in the statement, so it is appended only after the
			' conditions are joined.
			strSQL &= " ORDER BY " & ValidateOrderByClause(strOrderBy)

			'Define our command and its parameters
			Using cmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				' This is fifteen seconds, half the SqlCommand default of 30. A slower query fails
				' with a timeout, which the general Catch wraps.
				cmdSelect.CommandTimeout = 15
				' The caller's own SqlParameter objects are attached here. A parameter can belong
				' to only one command's collection at a time, so build new parameter objects for
				' each call rather than reusing them.
				cmdSelect.Parameters.AddRange(aspParams)

				'Create our DataAdapter 
				Using daSelect As New System.Data.SqlClient.SqlDataAdapter(cmdSelect)
					GetDataTableSort = New clsDtDORREZO_Config
					' Fill opens the connection if it is closed and closes it again afterwards; an
					' already open connection stays open. If nothing matches, the result is an
					' empty table, not Nothing.
					daSelect.Fill(GetDataTableSort)
				End Using 'daSelect
			End Using 'cmdSelect
		Catch ex As System.Threading.ThreadAbortException
			'Pass thread aborts through unchanged
			Throw
		Catch ex As System.Exception
			' The original exception is kept as InnerException, so callers can still read the SQL
			' error number and details.
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

	'------------------------------------------------------------------------------------------
	'clsDbDORREZO_Config.GetDataTableLike
	''' <summary>Get a data table of records from table DORREZO_Config, matching the specified criteria.</summary>
	''' <param name="scConnection">SqlConnection to use for database operations.</param>
	''' <param name="aspParams">Parameters to include in WHERE clause.</param>
	''' <returns>Data table containing matching records.</returns>
	Friend Shared Function GetDataTableLike(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtDORREZO_Config
		Try
			Dim astrWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			'Build our "where" parameters
			For Each spTemp As System.Data.SqlClient.SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
				' String values are matched as patterns, so "%" and "_" act as wildcards. For
				' example, "Sync%" matches every value starting with "Sync". A literal percent
				' sign must be written as "[%]".
				If TypeOf spTemp.Value Is String Then
					astrWhereParams.Add("[" & spTemp.ParameterName.Trim("@"c) & "] LIKE " & spTemp.ParameterName)
				Else
					' Non-string values, such as an Integer for [ID], are compared for equality. A
					' DBNull value matches no rows under the default ANSI_NULLS setting.
					astrWhereParams.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
				End If
			Next spTemp

			' Conditions are joined with AND, so adding a parameter can only remove rows from the
			' result.
			If astrWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(astrWhereParams.ToArray, " AND ")

			'Define our command and its parameters
			Using cmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				'Create our DataAdapter 
				Using daSelect As New System.Data.SqlClient.SqlDataAdapter(cmdSelect)
					GetDataTableLike = New clsDtDORREZO_Config
					daSelect.Fill(GetDataTableLike)
				End Using 'daSelect
			End Using 'cmdSelect
		Catch ex As System.Threading.ThreadAbortException
			'Pass thread aborts through unchanged
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

	'------------------------------------------------------------------------------------------
	'clsDbDORREZO_Config.GetDataTableLikeSort
	''' <summary>Get a data table of records from table DORREZO_Config, matching the specified criteria.</summary>
	''' <param name="strOrderBy">Sort order of returned data.</param>
	''' <param name="scConnection">SqlConnection to use for database operations.</param>
	''' <param name="aspParams">Parameters to include in WHERE clause.</param>
	''' <returns>Data table containing matching records.</returns>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtDORREZO_Config
		Try
			Dim astrWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			'Build our "where" parameters
			For Each spTemp As System.Data.SqlClient.SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
				' Same rule as GetDataTableLike: a String value becomes a LIKE pattern and any
				' other value an equality test.
				If TypeOf spTemp.Value Is String Then
					astrWhereParams.Add("[" & spTemp.ParameterName.Trim("@"c) & "] LIKE " & spTemp.ParameterName)
				Else
					astrWhereParams.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
				End If
			Next spTemp

			If astrWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(astrWhereParams.ToArray, " AND ")

			' The sort is appended after the WHERE clause, as SQL requires, and is checked before
			' the command is built.
			strSQL &= " ORDER BY " & ValidateOrderByClause(strOrderBy)

			'Define our command and its parameters
			Using cmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				'Create our DataAdapter 
				Using daSelect As New System.Data.SqlClient.SqlDataAdapter(cmdSelect)
					GetDataTableLikeSort = New clsDtDORREZO_Config
					daSelect.Fill(GetDataTableLikeSort)
				End Using 'daSelect
			End Using 'cmdSelect
		Catch ex As System.Threading.ThreadAbortException
			'Pass thread aborts through unchanged
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

	'------------------------------------------------------------------------------------------
	'clsDbDORREZO_Config.GetDataTable
	''' <summary>Get a data table of records from table DORREZO_Config for the specified record.</summary>
	''' <param name="intID">ID of rtecord to select.</param>
	''' <returns>Data table containing matching records.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal intID As Integer) As clsDtDORREZO_Config
		Try
			' If the ID does not exist, the result is an empty table rather than an error.
			Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] WHERE [ID] = @ID"

			'Define our command and its parameters
			Using cmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Integer argument.
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				'Create our DataAdapter 
				Using daSelect As New System.Data.SqlClient.SqlDataAdapter(cmdSelect)
					GetDataTable = New clsDtDORREZO_Config
					daSelect.Fill(GetDataTable)
				End Using 'daSelect
			End Using 'cmdSelect
		Catch ex As System.Threading.ThreadAbortException
			'Pass thread aborts through unchanged
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function


	'------------------------------------------------------------------------------------------
	'clsDbDORREZO_Config.GetDataTableSort
	''' <summary>Get a data table of records from table DORREZO_Config, for the specified record.</summary>
	''' <param name="strOrderBy">Sort order of returned data.</param>
	''' <param name="scConnection">SqlConnection to use for database operations.</param>
	''' <param name="intID">ID of rtecord to select.</param>
	''' <returns>Data table containing matching records.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal intID As Integer) As clsDtDORREZO_Config
		Try
			' The sort expression is checked while the SQL text is built, inside the Try, so a
			' rejected expression surfaces wrapped like any other query error.
			Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] WHERE [ID] = @ID ORDER BY " & ValidateOrderByClause(strOrderBy)

			'Define our command and its parameters
			Using cmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				'Create our DataAdapter 
				Using daSelect As New System.Data.SqlClient.SqlDataAdapter(cmdSelect)
					GetDataTableSort = New clsDtDORREZO_Config
					daSelect.Fill(GetDataTableSort)
				End Using 'daSelect
			End Using 'cmdSelect
		Catch ex As System.Threading.ThreadAbortException
			'Pass thread aborts through unchanged
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

	'------------------------------------------------------------------------------------------
	'clsDbDORREZO_Config.GetDataSet
	''' <summary>Get a data set of records from table DORREZO_Config.</summary>
	''' <returns>Data set containing matching records.</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As System.Data.SqlClient.SqlConnection) As clsDsDORREZO_Config
		Try
			' There is no WHERE clause, so the whole table is read into memory.
			Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"

			'Define our command and its parameters
			Using cmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				'Create our DataAdapter 
				Using daSelect As New System.Data.SqlClient.SqlDataAdapter(cmdSelect)
					GetDataSet = New clsDsDORREZO_Config
					' Passing the name "DORREZO_Config" makes Fill load rows into the data set's table
					' of that name. If no table had that name, Fill would add a new untyped table,
					' and the typed table would stay empty.
					daSelect.Fill(GetDataSet, "DORREZO_Config")
				End Using 'daSelect
			End Using 'cmdSelect
		Catch ex As System.Threading.ThreadAbortException
			'Pass thread aborts through unchanged
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

	'------------------------------------------------------------------------------------------
	'clsDbDORREZO_Config.GetDataSetSort
	''' <summary>Get a data set of records from table DORREZO_Config, sorted as directed.</summary>
	''' <param name="strOrderBy">Sort order of returned data.</param>
	''' <returns>Data set containing matching records.</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection) As clsDsDORREZO_Config
		Try
			' Every row is returned; only the order is affected by the caller's expression.
			Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] ORDER BY " & ValidateOrderByClause(strOrderBy)

			'Define our command and its parameters
			Using cmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15

				'Create our DataAdapter 
				Using daSelect As New System.Data.SqlClient.SqlDataAdapter(cmdSelect)
					GetDataSetSort = New clsDsDORREZO_Config
					daSelect.Fill(GetDataSetSort, "DORREZO_Config")
				End Using 'daSelect
			End Using 'cmdSelect
		Catch ex As System.Threading.ThreadAbortException
			'Pass thread aborts through unchanged
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

	'------------------------------------------------------------------------------------------
	'clsDbDORREZO_Config.GetDataSet
	''' <summary>Get a data set of records from table DORREZO_Config, complying with the specified criteria.</summary>
	''' <param name="aspParams">Parameters to include in WHERE clause.</param>
	''' <returns>Data set containing matching records.</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsDORREZO_Config
		Try
			Dim astrWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			'Build our "where" parameters
			For Each spTemp As System.Data.SqlClient.SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
				' Unlike GetDataSetLike, string values here are compared with "=", so wildcard
				' characters are matched literally.
				astrWhereParams.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
			Next spTemp

			If astrWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(astrWhereParams.ToArray, " AND ")

			'Define our command and its parameters
			Using cmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				'Create our DataAdapter 
				Using daSelect As New System.Data.SqlClient.SqlDataAdapter(cmdSelect)
					GetDataSet = New clsDsDORREZO_Config
					' The table name must match the typed table in clsDsDORREZO_Config for the rows to
					' reach it.
					daSelect.Fill(GetDataSet, "DORREZO_Config")
				End Using 'daSelect
			End Using 'cmdSelect
		Catch ex As System.Threading.ThreadAbortException
			'Pass thread aborts through unchanged
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

	'------------------------------------------------------------------------------------------
	'clsDbDORREZO_Config.GetDataSetSort
	''' <summary>Get a data set of records from table DORREZO_Config, sorted as directed, complying with the specified criteria.</summary>
	''' <param name="strOrderBy">Sort order of returned data.</param>
	''' <param name="aspParams">Parameters to include in WHERE clause.</param>
	''' <returns>Data set containing matching records.</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsDORREZO_Config
		Try
			Dim astrWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			'Build our "where" parameters
			For Each spTemp As System.Data.SqlClient.SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
				' Equality only: a String value is never treated as a pattern in this overload.
				astrWhereParams.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
			Next spTemp

			If astrWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(astrWhereParams.ToArray, " AND ")

			strSQL &= " ORDER BY " & ValidateOrderByClause(strOrderBy)

			'Define our command and its parameters
			Using cmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				'Create our DataAdapter 
				Using daSelect As New System.Data.SqlClient.SqlDataAdapter(cmdSelect)
					GetDataSetSort = New clsDsDORREZO_Config
					daSelect.Fill(GetDataSetSort, "DORREZO_Config")
				End Using 'daSelect
			End Using 'cmdSelect
		Catch ex As System.Threading.ThreadAbortException
			'Pass thread aborts through unchanged
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

	'------------------------------------------------------------------------------------------
	'clsDbDORREZO_Config.GetDataSetLike
	''' <summary>Get a data set of records from table DORREZO_Config, matching the specified criteria.</summary>
	''' <param name="scConnection">SqlConnection to use for database operations.</param>
	''' <param name="aspParams">Parameters to include in WHERE clause.</param>
	''' <returns>Data set containing matching records.</returns>
	Friend Shared Function GetDataSetLike(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsDORREZO_Config
		Try
			Dim astrWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			'Build our "where" parameters
			For Each spTemp As System.Data.SqlClient.SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
				' A String value becomes a LIKE pattern, with "%" and "_" as wildcards; any other
				' value is an equality test.
				If TypeOf spTemp.Value Is String Then
					astrWhereParams.Add("[" & spTemp.ParameterName.Trim("@"c) & "] LIKE " & spTemp.ParameterName)
				Else
					astrWhereParams.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
				End If
			Next spTemp

			If astrWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(astrWhereParams.ToArray, " AND ")

			'Define our command and its parameters
			Using cmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				'Create our DataAdapter 
				Using daSelect As New System.Data.SqlClient.SqlDataAdapter(cmdSelect)
					GetDataSetLike = New clsDsDORREZO_Config
					daSelect.Fill(GetDataSetLike, "DORREZO_Config")
				End Using 'daSelect
			End Using 'cmdSelect
		Catch ex As System.Threading.ThreadAbortException
			'Pass thread aborts through unchanged
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

	'------------------------------------------------------------------------------------------
	'clsDbDORREZO_Config.GetDataSetLikeSort
	''' <summary>Get a data set of records from table DORREZO_Config, matching the specified criteria.</summary>
	''' <param name="strOrderBy">Sort order of returned data.</param>
	''' <param name="scConnection">SqlConnection to use for database operations.</param>
	''' <param name="aspParams">Parameters to include in WHERE clause.</param>
	''' <returns>Data set containing matching records.</returns>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsDORREZO_Config
		Try
			Dim astrWhereParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
			'Build our "where" parameters
			For Each spTemp As System.Data.SqlClient.SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
				If TypeOf spTemp.Value Is String Then
					' Same pattern rule as GetDataSetLike. The ORDER BY is added after these
					' conditions.
					astrWhereParams.Add("[" & spTemp.ParameterName.Trim("@"c) & "] LIKE " & spTemp.ParameterName)
				Else
					astrWhereParams.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
				End If
			Next spTemp

			If astrWhereParams.Count > 0 Then strSQL &= " WHERE " & Join(astrWhereParams.ToArray, " AND ")

			strSQL &= " ORDER BY " & ValidateOrderByClause(strOrderBy)

			'Define our command and its parameters
			Using cmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				'Create our DataAdapter 
				Using daSelect As New System.Data.SqlClient.SqlDataAdapter(cmdSelect)
					GetDataSetLikeSort = New clsDsDORREZO_Config
					daSelect.Fill(GetDataSetLikeSort, "DORREZO_Config")
				End Using 'daSelect
			End Using 'cmdSelect
		Catch ex As System.Threading.ThreadAbortException
			'Pass thread aborts through unchanged
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

	'------------------------------------------------------------------------------------------
	'clsDbDORREZO_Config.GetDataSet
	''' <summary>Get a data set of records from table DORREZO_Config, given the ID of the entry to select.</summary>
	''' <returns>Data set containing matching records.</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal intID As Integer) As clsDsDORREZO_Config
		Try
			Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] WHERE [ID] = @ID"

			'Define our command and its parameters
			Using cmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Integer argument.
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				'Create our DataAdapter 
				Using daSelect As New System.Data.SqlClient.SqlDataAdapter(cmdSelect)
					GetDataSet = New clsDsDORREZO_Config
					' If the ID is missing, the data set is returned with an empty DORREZO_Config
					' table, never Nothing.
					daSelect.Fill(GetDataSet, "DORREZO_Config")
				End Using 'daSelect
			End Using 'cmdSelect
		Catch ex As System.Threading.ThreadAbortException
			'Pass thread aborts through unchanged
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function


	'------------------------------------------------------------------------------------------
	'clsDbDORREZO_Config.GetDataSetSort
	''' <summary>Get a data set of records from table DORREZO_Config, given the ID of the entry to select.</summary>
	''' <param name="strOrderBy">Sort order of returned data.</param>
	''' <param name="scConnection">SqlConnection to use for database operations.</param>
	''' <param name="intID">ID of rtecord to select.</param>
	''' <returns>Data set containing matching records.</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal intID As Integer) As clsDsDORREZO_Config
		Try
			' The sort is validated while the SQL text is built, inside the Try, so a rejection
			' arrives wrapped in this method's error message.
			Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] WHERE [ID] = @ID ORDER BY " & ValidateOrderByClause(strOrderBy)

			'Define our command and its parameters
			Using cmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				'Create our DataAdapter 
				Using daSelect As New System.Data.SqlClient.SqlDataAdapter(cmdSelect)
					GetDataSetSort = New clsDsDORREZO_Config
					daSelect.Fill(GetDataSetSort, "DORREZO_Config")
				End Using 'daSelect
			End Using 'cmdSelect
		Catch ex As System.Threading.ThreadAbortException
			'Pass thread aborts through unchanged
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

	'------------------------------------------------------------------------------------------
	'clsDbDORREZO_Config.GetRecord
	''' <summary>Get a data set of records from table DORREZO_Config, given the ID of the entry to select.</summary>
	''' <returns>Data set containing matching records.</returns>
	Friend Shared Function GetRecord(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal intID As Integer) As clsDsDORREZO_Config
		Try
			' This is the same query as GetDataSet by ID. The whole data set is returned rather
			' than a single row, so callers must check the row count before reading.
			Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] WHERE [ID] = @ID"

			'Define our command and its parameters
			Using cmdSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				'Create our DataAdapter 
				Using daSelect As New System.Data.SqlClient.SqlDataAdapter(cmdSelect)
					GetRecord = New clsDsDORREZO_Config
					' If nothing matches, the DORREZO_Config table in the data set has zero rows.
					daSelect.Fill(GetRecord, "DORREZO_Config")
				End Using 'daSelect
			End Using 'cmdSelect
		Catch ex As System.Threading.ThreadAbortException
			'Pass thread aborts through unchanged
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbDORREZO_Config.GetRecord: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
		End Try
	End Function

#End Region 'SELECT METHODS

End Class 'clsDbDORREZO_Config
