' Runs read-only SELECT queries against the MRS_Config table and returns its Property and Value
' columns, either as a clsDtMRS_Config table or as a clsDsMRS_Config data set filled into its
' "MRS_Config" table. Each function takes a connection owned by the caller, builds one SqlCommand
' with a 15-second timeout, and lets a SqlDataAdapter fill a new result object. Filters come from
' a single Property value or from a list of SqlParameters whose names double as column names. The
' Like variants match string values with LIKE, and the Sort variants append the caller's ORDER BY
' text. Any failure other than a thread abort is rethrown as an ApplicationException that wraps
' the original.
Partial Friend NotInheritable Class clsDbMRS_Config

#Region " Strongly Typed Functions - GetDataTableLike"

'	 ----------------------------------------------------------------------------------------------------
'	 Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
'		 As clsDbMRS_Config.clsDtMRS_Config
'	 ----------------------------------------------------------------------------------------------------
'	 Retrieves specific records for search SqlParameters and returns them as a
'	 clsDtMRS_Config object.
'	 ----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, _
	   ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
		 As clsDbMRS_Config.clsDtMRS_Config
		' The Try covers both building the SQL and running it, so the name check below is wrapped
		' by the same handler as database errors.
		Try
			' Holds one predicate per parameter. They are joined with AND later, so a row is
			' returned only when it satisfies every supplied parameter.
			Dim lstWhere As New List(Of String)
			' The query starts unfiltered. When aspParams is empty no WHERE clause is added and
			' every row of the table comes back.
			Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				' Each parameter name is used twice, as the SQL placeholder and, with '@' removed,
				' as the column name. A name without '@' is rejected before any SQL is sent, and
				' the resulting ApplicationException is caught below and wrapped again with the
				' table message.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						 "Parameter: " & spParam.ParameterName)
				End If
				' String values are compared with LIKE so callers can pass wildcards. For example,
				' @Property = "Log%" produces "[Property] LIKE @Property" and returns every
				' property that begins with Log. Other value types, including DBNull and Nothing,
				' get an equality test instead.
				If TypeOf spParam.Value Is String Then
					' Trim("@"c) removes '@' from both ends of the name, so "@Value" yields the
					' column reference "[Value]" while the untrimmed name remains the placeholder.
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' Without this check an empty list would leave " WHERE " with no condition after it,
			' and the query would fail.
			If lstWhere.Count > 0 Then
				' Example: a string @Property and a string @Value produce "SELECT [Property],
				' [Value] FROM [MRS_Config] WHERE [Property] LIKE @Property AND [Value] LIKE
				' @Value".
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' The connection is never opened or closed here. SqlDataAdapter.Fill opens a closed
			' connection only for the duration of the fill and leaves an already open connection
			' open, so its state stays under the caller's control.
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				' The timeout is in seconds. A query that runs longer fails with a SqlException,
				' which ends up wrapped by the general handler below.
				cmdSelect.CommandTimeout = 15
				' The caller's own parameter objects are attached to the command, so their names
				' have to match the placeholders generated above exactly.
				cmdSelect.Parameters.AddRange(aspParams)
				Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dtTable As New clsDtMRS_Config
					' Fill adds the matching rows to the new typed table. When nothing matches,
					' the table comes back empty rather than Nothing.
					daTable.Fill(dtTable)
					' Returning from inside the Using blocks still disposes the adapter and the
					' command before the caller receives the table.
					Return dtTable
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown unchanged, so the general handler below does not disguise
			' it as a data error.
			Throw

		Catch ex As Exception
			' The original exception is kept as InnerException, so the SqlException or name-check
			' error, with its stack, stays available to the caller.
			Throw New ApplicationException("clsDbMRS_Config.GetDataTable: " & _
				 "Error retrieving data from table ""MRS_Config"": " & _
				 ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Applies the same filter rules as GetDataTableLike and then sorts the rows with the caller's
	''' ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort _
	   (ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
	   ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
		 As clsDbMRS_Config.clsDtMRS_Config
		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						 "Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' strOrderBy is inserted as raw SQL text after any WHERE clause, not as a parameter,
			' so it has to be valid column text such as "[Property] DESC". An empty string leaves
			' "ORDER BY" with nothing after it, and the query fails.
			strSQL += " ORDER BY " & strOrderBy
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dtTable As New clsDtMRS_Config
					daTable.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataTable: " & _
				 "Error retrieving data from table ""MRS_Config"": " & _
				 ex.Message, ex)

		End Try

	End Function

#End Region

#Region " Strongly Typed Functions - GetDataTable"

	 ' ----------------------------------------------------------------------------------------------------
	 ' Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, 
	 '    ByVal strProperty As String) _
	 ' 		 As clsDbMRS_Config.clsDtMRS_Config
	 ' ----------------------------------------------------------------------------------------------------
	 ' Retrieves specific record for primary key value and returns it as a
	 ' clsDtMRS_Config object.
	 ' ----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
	   ByVal strProperty As String) _
		 As clsDbMRS_Config.clsDtMRS_Config
		' Matches the Property column exactly. Unlike the Like variants, wildcard characters in
		' strProperty are compared literally.
		Try

			Dim strSQL As String = _
				 "SELECT [Property], [Value] FROM [MRS_Config] " & _
				 "WHERE [Property] = @Property"

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				' AddWithValue infers the SQL type from the .NET value, so a String becomes
				' nvarchar. When strProperty is Nothing the parameter carries no value, and SQL
				' Server rejects the query because the parameter was not supplied.
				cmdSelect.Parameters.AddWithValue("@Property", strProperty)
				Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dtTable As New clsDtMRS_Config
					daTable.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataTable: " & _
				 "Error retrieving data from table ""MRS_Config"": " & _
				 ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Performs the same exact Property lookup as GetDataTable and appends the caller's ORDER BY
	''' text, which only changes the result when more than one row carries the requested Property.
	''' </summary>
	Friend Shared Function GetDataTableSort _
	   (ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
	   ByVal strProperty As String) _
		 As clsDbMRS_Config.clsDtMRS_Config
		Try

			' The ORDER BY text directly follows the placeholder, so strOrderBy has to be valid
			' column text, as in GetDataTableLikeSort.
			Dim strSQL As String = _
				 "SELECT [Property], [Value] FROM [MRS_Config] " & _
				 "WHERE [Property] = @Property ORDER BY " & strOrderBy

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@Property", strProperty)
				Using daTable As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dtTable As New clsDtMRS_Config
					daTable.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataTable: " & _
				 "Error retrieving data from table ""MRS_Config"": " & _
				 ex.Message, ex)

		End Try

	End Function

#End Region

#Region " Strongly Typed Functions - GetDataSet"

	 ' ----------------------------------------------------------------------------------------------------
	 ' Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) _
	 '   As clsDsMRS_Config
	 ' ----------------------------------------------------------------------------------------------------
	 ' Retrieves full table data as a clsDsMRS_Config object.
	 ' ----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) _
		 As clsDsMRS_Config

		' Reads the whole table with no filter, so the result grows with every configuration row
		' stored.
		Try

			Dim strSQL As String = _
				 "SELECT [Property], [Value] " & _
				 "FROM [MRS_Config]"

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dsDataSet As New clsDsMRS_Config
					' Passing "MRS_Config" puts the rows into the data set's table of that name.
					' Without it the adapter would fill a table named "Table".
					adpSelect.Fill(dsDataSet, "MRS_Config")
					Return dsDataSet
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataSet: " & _
				 "Error retrieving data from table ""MRS_Config"": " & _
				 ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Whole-table read like GetDataSet, with rows ordered by the caller's ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataSetSort _
	   (ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) _
		 As clsDsMRS_Config

		Try

			' No WHERE clause comes between FROM and ORDER BY here, so strOrderBy is the only text
			' the caller adds to the statement.
			Dim strSQL As String = _
				 "SELECT [Property], [Value] " & _
				 "FROM [MRS_Config] ORDER BY " & strOrderBy

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dsDataSet As New clsDsMRS_Config
					adpSelect.Fill(dsDataSet, "MRS_Config")
					Return dsDataSet
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataSet: " & _
				 "Error retrieving data from table ""MRS_Config"": " & _
				 ex.Message, ex)

		End Try


	End Function

	 ' ----------------------------------------------------------------------------------------------------
	 ' Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
	 '   As clsDsMRS_Config
	 ' ----------------------------------------------------------------------------------------------------
	 ' Retrieves specific records for search SqlParameters and returns it as a
	 ' clsDsMRS_Config object.
	 ' ----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
	   ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
		 As clsDsMRS_Config
		' Uses the same parameter-to-column scheme as GetDataTableLike but returns a data set and
		' never uses LIKE.
		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						 "Parameter: " & spParam.ParameterName)
				End If
				' Every parameter gets "=", including strings, so wildcards are compared
				' literally. For example, @Property = "Log%" matches only a property literally
				' named Log%.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dsDataSet As New clsDsMRS_Config
					' As in GetDataSet, the rows land in the "MRS_Config" table of the typed data
					' set, not in a default-named table.
					adpSelect.Fill(dsDataSet, "MRS_Config")
					Return dsDataSet
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataSet: " & _
				 "Error retrieving data from table ""MRS_Config"": " & _
				 ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Applies the equality filter of the parameter version of GetDataSet and then sorts. With no
	''' parameters it returns the whole table in the requested order.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection _
	   As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
		 As clsDsMRS_Config
		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						 "Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' The ORDER BY is appended only after the optional WHERE clause, because SQL requires
			' that order.
			strSQL = strSQL & " ORDER BY " & strOrderBy
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dsDataSet As New clsDsMRS_Config
					adpSelect.Fill(dsDataSet, "MRS_Config")
					Return dsDataSet
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataSet: " & _
				 "Error retrieving data from table ""MRS_Config"": " & _
				 ex.Message, ex)

		End Try

	End Function


	'	 ----------------------------------------------------------------------------------------------------
	'	 Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
	'		 As clsDsMRS_Config
	'	 ----------------------------------------------------------------------------------------------------
	'	 Retrieves specific records for search SqlParameters and returns them as a
	'	 clsDsMRS_Config object.
	'	 ----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
	   ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
		 As clsDsMRS_Config
		' Data set counterpart of GetDataTableLike: string values use LIKE, and all other values
		' use equality.
		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						 "Parameter: " & spParam.ParameterName)
				End If
				' The choice between LIKE and = depends on the runtime type of each value, so the
				' same parameter name can filter differently from call to call.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dsDataSet As New clsDsMRS_Config
					adpSelect.Fill(dsDataSet, "MRS_Config")
					Return dsDataSet
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataSet: " & _
				 "Error retrieving data from table ""MRS_Config"": " & _
				 ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Combines the LIKE filtering of GetDataSetLike with the caller's ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection _
	   As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
		 As clsDsMRS_Config
		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						 "Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' The sort is added after the joined predicates. When no parameters are given, the
			' whole table is returned sorted.
			strSQL = strSQL & " ORDER BY " & strOrderBy
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dsDataSet As New clsDsMRS_Config
					adpSelect.Fill(dsDataSet, "MRS_Config")
					Return dsDataSet
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataSet: " & _
				 "Error retrieving data from table ""MRS_Config"": " & _
				 ex.Message, ex)

		End Try

	End Function

	 ' ----------------------------------------------------------------------------------------------------
	 ' Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, 
	 '    ByVal strProperty As String) _
	 '  As clsDsMRS_Config
	 ' ----------------------------------------------------------------------------------------------------
	 ' Retrieves specific record for primary key value and returns it as a
	 ' clsDsMRS_Config object.
	 ' ----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSet(ByVal scConnection As _
	   SqlClient.SqlConnection, ByVal strProperty As String) _
		 As clsDsMRS_Config
		' Exact Property lookup like GetDataTable, but the result is wrapped in a clsDsMRS_Config
		' data set.
		Try

			Dim strSQL As String = _
				 "SELECT [Property], [Value] " & _
				 "FROM [MRS_Config] " & _
				 "WHERE [Property] = @Property"

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				' Only the @Property placeholder is bound, and its type is inferred from
				' strProperty as in GetDataTable.
				cmdSelect.Parameters.AddWithValue("@Property", strProperty)
				Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dsDataSet As New clsDsMRS_Config
					adpSelect.Fill(dsDataSet, "MRS_Config")
					Return dsDataSet
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataSet: " & _
				 "Error retrieving data from table ""MRS_Config"": " & _
				 ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Exact Property lookup returned as a data set, with the caller's ORDER BY text appended after
	''' the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As _
	   SqlClient.SqlConnection, ByVal strProperty As String) _
		 As clsDsMRS_Config
		Try

			Dim strSQL As String = _
				 "SELECT [Property], [Value] " & _
				 "FROM [MRS_Config] " & _
				 "WHERE [Property] = @Property ORDER BY " & strOrderBy

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@Property", strProperty)
				Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dsDataSet As New clsDsMRS_Config
					adpSelect.Fill(dsDataSet, "MRS_Config")
					Return dsDataSet
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetDataSet: " & _
				 "Error retrieving data from table ""MRS_Config"": " & _
				 ex.Message, ex)

		End Try

	End Function

#End Region

#Region " Strongly Typed Functions - GetRecord"

	 ' ----------------------------------------------------------------------------------------------------
	 ' Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, 
	 '    ByVal strProperty As String) _
	 '  As clsDsMRS_Config
	 ' ----------------------------------------------------------------------------------------------------
	 ' Retrieves specific record for primary key value and returns it as a
	 ' clsDsMRS_Config object.
	 ' ----------------------------------------------------------------------------------------------------
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
	   ByVal strProperty As String) _
		 As clsDsMRS_Config
		' Runs the same query as GetDataSet with a Property value and returns the same kind of
		' data set. The only difference is the function name in the error message.
		Try

			Dim strSQL As String = _
				 "SELECT [Property], [Value] " & _
				 "FROM [MRS_Config] " & _
				 "WHERE [Property] = @Property"

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				' With no row for strProperty, the returned data set holds an empty "MRS_Config"
				' table rather than Nothing, so callers check the row count before reading values.
				cmdSelect.Parameters.AddWithValue("@Property", strProperty)
				Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dsDataSet As New clsDsMRS_Config
					adpSelect.Fill(dsDataSet, "MRS_Config")
					Return dsDataSet
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Config.GetRecord: " & _
				 "Error retrieving data from table ""MRS_Config"": " & _
				 ex.Message, ex)

		End Try

	End Function

	 ' ----------------------------------------------------------------------------------------------------
	 ' Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
	 '   As clsDsMRS_Config
	 ' ----------------------------------------------------------------------------------------------------
	 ' Retrieves specific records for search SqlParameters and returns it as a
	 ' clsDsMRS_Config object.
	 ' ----------------------------------------------------------------------------------------------------
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
	   ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
		 As clsDsMRS_Config
		' Parameter version of GetRecord. It builds the same equality-only filter as GetDataSet
		' with parameters.
		Try
			' Build WHERE clause based on SqlParameters:
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " & _
						 "Parameter: " & spParam.ParameterName)
				End If
				' Each name becomes "[Column] = @Column" whatever the value's type, so string
				' wildcards are not interpreted here.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
					 spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				' The parameters are added after the SQL text is fixed. Any parameter whose name
				' does not match a generated placeholder would have caused the name check above to
				' throw first.
				cmdSelect.Parameters.AddRange(aspParams)

				Using adpSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dsDataSet As New clsDsMRS_Config
					adpSelect.Fill(dsDataSet, "MRS_Config")
					Return dsDataSet
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Failures are reported under the GetRecord name, which lets callers tell from the
			' message which entry point failed.
			Throw New ApplicationException("clsDbMRS_Config.GetRecord: " & _
				 "Error retrieving data from table ""MRS_Config"": " & _
				 ex.Message, ex)

		End Try

	End Function

#End Region

End Class
