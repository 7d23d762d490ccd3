Partial Friend Class clsDbRRTouch_LastSynchronized

	''' <summary>
	''' Retrieve data from table "RRTouch_LastSynchronized" as a DataSet
	''' </summary>
	''' <param name="scConnection">Connection to database with table</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsRRTouch_LastSynchronized

		' Returns every row of the table. Fill opens the connection if it is closed and closes it
		' again afterwards; an already open connection is left open.
		Try
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] " & _
				"FROM [RRTouch_LastSynchronized]"
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				' Timeout is in seconds, half the SqlCommand default of 30.
				scCmd.CommandTimeout = 15
				Using sdaAdapt As New SqlClient.SqlDataAdapter(scCmd)
					GetDataSet = New clsDsRRTouch_LastSynchronized
					' The table name given to Fill must match the table in the typed DataSet, so
					' the rows land in that typed table rather than in a new untyped one.
					sdaAdapt.Fill(GetDataSet, "RRTouch_LastSynchronized")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			' The thread abort is rethrown unchanged so it does not get wrapped in an
			' ApplicationException like other errors.
			Throw
		Catch ex As Exception
			' Any other failure is wrapped with the method and table name, and the original
			' exception is kept as the inner exception.
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataSet: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieve data from table "RRTouch_LastSynchronized" as a DataSet. Returned DataSet is sorted by specified column(s).
	''' </summary>
	''' <param name="strOrderBy">Column(s) that define the sorting order</param>
	''' <param name="scConnection">Connection to database with table</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection) As clsDsRRTouch_LastSynchronized

		' Same query as GetDataSet with an ORDER BY clause added. The sort text is inserted into
		' the SQL as written, so it must name existing columns.
		Try
			' The pattern allows only letters, digits, underscores, square brackets, whitespace,
			' commas and periods, so "[TableName] DESC, ID" passes and anything with quotes,
			' semicolons or dashes is rejected before it reaches the SQL text. An empty string
			' also matches.
			If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] " & _
				"FROM [RRTouch_LastSynchronized]"
			If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then
				strSql &= " ORDER BY " & strOrderBy
			End If
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				Using sdaAdapt As New SqlClient.SqlDataAdapter(scCmd)
					GetDataSetSort = New clsDsRRTouch_LastSynchronized
					sdaAdapt.Fill(GetDataSetSort, "RRTouch_LastSynchronized")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataSet: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieve data from table "RRTouch_LastSynchronized" as a DataSet
	''' </summary>
	''' <param name="scConnection">Connection to database with table</param>
	''' <param name="aspParams">SqlParameter(s) - use column name for parameter name (eg. new SqlClient.SqlParameter("@ID", x))</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
	 ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRRTouch_LastSynchronized

		' Filters on exact equality for each parameter. Parameters are matched to columns by their
		' names.
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] " & _
				"FROM [RRTouch_LastSynchronized]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				' Names without a leading '@' are refused, because the name is used both as the
				' SQL placeholder and to derive the column name.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The column name comes from the parameter name with '@' trimmed from both ends,
				' so "@TableName" becomes "[TableName] = @TableName". The parameter name must
				' therefore match a column exactly.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				' All conditions are combined with AND, e.g. "@TableName" and "@ID" give " WHERE
				' [TableName] = @TableName AND [ID] = @ID". With no parameters there is no WHERE
				' clause and every row is returned.
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				' A SqlParameter can belong to only one parameter collection, so pass instances
				' that are not already attached to another command.
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapt As New SqlClient.SqlDataAdapter(scCmd)
					GetDataSet = New clsDsRRTouch_LastSynchronized
					sdaAdapt.Fill(GetDataSet, "RRTouch_LastSynchronized")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataSet: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieve data from table "RRTouch_LastSynchronized" as a DataSet. Returned DataSet is sorted by specified column(s).
	''' </summary>
	''' <param name="strOrderBy">Column(s) that define the sorting order</param>
	''' <param name="scConnection">Connection to database with table</param>
	''' <param name="aspParams">SqlParameter(s) - use column name for parameter name (eg. new SqlClient.SqlParameter("@ID", x))</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ParamArray aspParams() As SqlClient.SqlParameter) _
	 As clsDsRRTouch_LastSynchronized

		' Combines the equality filter with the checked sort text.
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] " & _
				"FROM [RRTouch_LastSynchronized]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' The sort text is checked only after the WHERE clause is built, but always before it
			' is appended to the SQL.
			If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
			If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then
				strSql &= " ORDER BY " & strOrderBy
			End If
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapt As New SqlClient.SqlDataAdapter(scCmd)
					GetDataSetSort = New clsDsRRTouch_LastSynchronized
					sdaAdapt.Fill(GetDataSetSort, "RRTouch_LastSynchronized")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataSet: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieve data from table "RRTouch_LastSynchronized" as a DataSet. Does a LIKE select.
	''' </summary>
	''' <param name="scConnection">Connection to database with table</param>
	''' <param name="aspParams">SqlParameter(s) - use column name for parameter name (eg. new SqlClient.SqlParameter("@ID", x))</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
	 ParamArray aspParams() As SqlClient.SqlParameter) _
	 As clsDsRRTouch_LastSynchronized

		' Filters using LIKE for string parameters and '=' for all others.
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] " & _
				"FROM [RRTouch_LastSynchronized]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' String values are compared with LIKE, so the caller supplies any wildcards such
				' as '%' or '_' inside the value; a string without wildcards behaves like an exact
				' match. Values of every other type, including DBNull, use '='.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapt As New SqlClient.SqlDataAdapter(scCmd)
					GetDataSetLike = New clsDsRRTouch_LastSynchronized
					sdaAdapt.Fill(GetDataSetLike, "RRTouch_LastSynchronized")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataSet: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieve data from table "RRTouch_LastSynchronized" as a DataSet. Does a LIKE select. Returned DataSet is sorted by specified column(s).
	''' </summary>
	''' <param name="strOrderBy">Column(s) that define the sorting order</param>
	''' <param name="scConnection">Connection to database with table</param>
	''' <param name="aspParams">SqlParameter(s) - use column name for parameter name (eg. new SqlClient.SqlParameter("@ID", x))</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ParamArray aspParams() As SqlClient.SqlParameter) _
	 As clsDsRRTouch_LastSynchronized

		' LIKE filter as in GetDataSetLike, followed by the checked sort text.
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] " & _
				"FROM [RRTouch_LastSynchronized]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
			If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then
				strSql &= " ORDER BY " & strOrderBy
			End If
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapt As New SqlClient.SqlDataAdapter(scCmd)
					GetDataSetLikeSort = New clsDsRRTouch_LastSynchronized
					sdaAdapt.Fill(GetDataSetLikeSort, "RRTouch_LastSynchronized")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataSet: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieve (first) record from table "RRTouch_LastSynchronized" as a (single row) DataSet
	''' </summary>
	''' <param name="scConnection">Connection to database with table</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection) As clsDsRRTouch_LastSynchronized

		Try
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] " & _
				"FROM [RRTouch_LastSynchronized]"
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				Using sdaAdapt As New SqlClient.SqlDataAdapter(scCmd)
					GetRecord = New clsDsRRTouch_LastSynchronized
					sdaAdapt.Fill(GetRecord, "RRTouch_LastSynchronized")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetRecord: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieve record from table "RRTouch_LastSynchronized" as a (single row) DataSet
	''' </summary>
	''' <param name="scConnection">Connection to database with table</param>
	''' <param name="aspParams">SqlParameter(s) - use column name for parameter name (eg. new SqlClient.SqlParameter("@ID", x))</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
	 ParamArray aspParams() As SqlClient.SqlParameter) _
	 As clsDsRRTouch_LastSynchronized

		' Builds the same equality filter as GetDataSet; every matching row is filled.
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] " & _
				"FROM [RRTouch_LastSynchronized]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapt As New SqlClient.SqlDataAdapter(scCmd)
					GetRecord = New clsDsRRTouch_LastSynchronized
					sdaAdapt.Fill(GetRecord, "RRTouch_LastSynchronized")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetRecord: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieve record from table "RRTouch_LastSynchronized" as a (single row) DataSet. Does a LIKE select.
	''' </summary>
	''' <param name="scConnection">Connection to database with table</param>
	''' <param name="aspParams">SqlParameter(s) - use column name for parameter name (eg. new SqlClient.SqlParameter("@ID", x))</param>
	''' <returns>DataSet</returns>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, _
	 ParamArray aspParams() As SqlClient.SqlParameter) _
	 As clsDsRRTouch_LastSynchronized

		' Builds the same LIKE filter as GetDataSetLike; every matching row is filled.
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] " & _
				"FROM [RRTouch_LastSynchronized]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapt As New SqlClient.SqlDataAdapter(scCmd)
					GetRecordLike = New clsDsRRTouch_LastSynchronized
					sdaAdapt.Fill(GetRecordLike, "RRTouch_LastSynchronized")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetRecord: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Retrieve a single row of data from table RRTouch_LastSynchronized as a DataRow.
	''' </summary>
	''' <param name="scConnection">Connection to database with table</param>
	''' <param name="stTransaction">Transaction the connection is enlisted in</param>
	''' <returns>DataRow</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction) _
	 As clsDbRRTouch_LastSynchronized.clsDrRRTouch_LastSynchronized

		' Declared outside the Try so the value is still in scope for the Return after the Using
		' blocks have closed.
		Dim drData As clsDbRRTouch_LastSynchronized.clsDrRRTouch_LastSynchronized = Nothing
		Try
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] " & _
				"FROM [RRTouch_LastSynchronized]"
			' The transaction is passed to the command because a command on a connection with a
			' pending local transaction must carry that transaction, or execution fails.
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				Using sdaAdapt As New SqlClient.SqlDataAdapter(scCmd)
					' The typed table is filled so its rows are clsDrRRTouch_LastSynchronized
					' instances and can be returned as that type.
					Using dtData As New clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
						sdaAdapt.Fill(dtData)
						' Only the first row is kept; when nothing matches, drData stays Nothing
						' and Nothing is returned.
						If dtData.Rows.Count > 0 Then
							drData = dtData.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataRow: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try
		Return drData

	End Function

	''' <summary>
	''' Retrieve a single row of data from table RRTouch_LastSynchronized as a DataRow.
	''' </summary>
	''' <param name="scConnection">Connection to database with table</param>
	''' <param name="stTransaction">Transaction the connection is enlisted in</param>
	''' <param name="aspParams">SqlParameter(s) - use column name for parameter name (eg. new SqlClient.SqlParameter("@ID", x))</param>
	''' <returns>DataRow</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ParamArray aspParams() As SqlClient.SqlParameter) _
	 As clsDbRRTouch_LastSynchronized.clsDrRRTouch_LastSynchronized

		' Equality-filtered version of GetDataRow, run inside the caller's transaction.
		Dim drData As clsDbRRTouch_LastSynchronized.clsDrRRTouch_LastSynchronized = Nothing
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] " & _
				"FROM [RRTouch_LastSynchronized]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' The transaction is passed to the command here for the same reason as in the
			' unfiltered GetDataRow.
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapt As New SqlClient.SqlDataAdapter(scCmd)
					Using dtData As New clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
						sdaAdapt.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							drData = dtData.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataRow: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try
		Return drData

	End Function

	''' <summary>
	''' Retrieve a single row of data from table RRTouch_LastSynchronized as a DataRow. Does a LIKE select.
	''' </summary>
	''' <param name="scConnection">Connection to database with table</param>
	''' <param name="stTransaction">Transaction the connection is enlisted in</param>
	''' <param name="aspParams">SqlParameter(s) - use column name for parameter name (eg. new SqlClient.SqlParameter("@ID", x))</param>
	''' <returns>DataRow</returns>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ParamArray aspParams() As SqlClient.SqlParameter) _
	 As clsDbRRTouch_LastSynchronized.clsDrRRTouch_LastSynchronized

		' LIKE-filtered version of GetDataRow, run inside the caller's transaction.
		Dim drData As clsDbRRTouch_LastSynchronized.clsDrRRTouch_LastSynchronized = Nothing
		Try
			Dim lstWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [TableName], [LastUpdated], [DBTimeStamp] " & _
				"FROM [RRTouch_LastSynchronized]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' As in GetDataSetLike, string values become LIKE patterns and all other values
				' are compared with '='.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapt As New SqlClient.SqlDataAdapter(scCmd)
					Using dtData As New clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
						sdaAdapt.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							drData = dtData.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LastSynchronized.GetDataRow: Error retrieving data from table ""RRTouch_LastSynchronized"": " & ex.Message, ex)
		End Try
		Return drData

	End Function

End Class
