' Reads rows of the RR_Privileges table into typed ADO.NET objects: either a whole
' clsDsRR_Privileges dataset, or the first clsDrRR_Privileges row of a result. Every method builds
' a SELECT of the same seven columns and may add a WHERE clause built from the caller's
' SqlParameter names. Some methods also append an ORDER BY taken verbatim from the caller. The
' query then runs through a SqlDataAdapter with a 15-second timeout. The dataset methods run the
' command on the bare connection, while the row methods also attach the caller's transaction,
' which may be Nothing. Any failure other than a thread abort is rethrown as an
' ApplicationException that carries the original as its inner exception.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRR_Privileges

#Region "Table Retrieve"
	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   [Description]
	''' </summary>
	''' <param name="strOrderBy">Fields to sort by in SQL syntax</param>
	''' <param name="scConnection">SqlConnection object to use</param>
	''' <param name="aspParams">SQL parameters (used in WHERE clause)</param>
	''' <returns>clsDsRR_Privileges object or Nothing</returns>
	''' -------------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort( _
			strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal ParamArray aspParams As SqlParameter() _
		) As clsDsRR_Privileges

		' Returns all rows matching every parameter by equality, sorted by strOrderBy, in a new
		' typed dataset; with no parameters the whole table is read and sorted.
		Try
			' Collects one "[Column] = @Column" fragment per parameter; the fragments are joined
			' with AND below.
			Dim lstWhere As New List(Of String)
			Dim strSQLSelect As String = _
				"SELECT " & _
					"[ID], " & _
					"[HQID], " & _
					"[UserID], " & _
					"[RoleID], " & _
					"[Deleted], " & _
					"[LastUpdated], " & _
					"[DBTimeStamp] " & _
				"FROM [RR_Privileges]"
			' construct where clause
			For Each spParam In aspParams

				' The column name is derived from the parameter name, so the leading '@' is
				' required both to produce the column and to match the placeholder.
				If Not spParam.ParameterName.StartsWith("@") Then
					' This exception is thrown inside the Try, so the general Catch below wraps it
					' again before it reaches the caller.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Trim("@") strips '@' from both ends, so "@UserID" yields "[UserID] = @UserID";
				' the parameter name must equal a column of RR_Privileges or the server rejects
				' the query.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
			Next
			' add where clause to strSQLSelect
			If lstWhere.Count > 0 Then
				' Example: parameters @UserID and @Deleted produce " WHERE [UserID] = @UserID AND
				' [Deleted] = @Deleted"; when aspParams is empty this is skipped and no filter
				' applies.
				strSQLSelect &= " WHERE " & VB.Join(lstWhere.ToArray, " AND ")
			End If

			'sort here
			strSQLSelect &= " ORDER BY " & strOrderBy

			' strOrderBy was placed in the SQL text exactly as given, so it must be a valid ORDER
			' BY list such as "[UserID], [ID] DESC"; an empty string leaves a bare ORDER BY and
			' the query fails with a syntax error.
			Using scCommand As New SqlCommand(strSQLSelect, scConnection)
				' CommandTimeout is in seconds; a query running longer than 15 seconds fails and
				' surfaces as the wrapped ApplicationException.
				scCommand.CommandTimeout = 15
				' The caller's own SqlParameter objects are added and supply the values for the
				' placeholders built above; ADO.NET allows a parameter to sit in only one
				' command's collection at a time.
				scCommand.Parameters.AddRange(aspParams)
				' For Fill, the adapter opens the connection if it is closed and closes it again
				' afterwards, but leaves an already open connection open.
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' create instance of a typed dataset
					Dim dsData As New clsDsRR_Privileges
					' fill
					sdaAdapter.Fill(dsData, "RR_Privileges")

					' Fill loads into the dataset's table named "RR_Privileges", so the rows land
					' in the typed table; zero matches still return an empty dataset, not Nothing.
					Return dsData
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Thread aborts are rethrown unchanged so the general handler below does not wrap
			' them.
			Throw
		Catch ex As Exception
			' Every other error is wrapped with the original kept as InnerException; this message
			' text names GetDataSet for each method that shares it.
			Throw New ApplicationException( _
				"clsDbRR_Privileges.GetDataSet: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

	End Function

	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   [Description]
	''' </summary>
	''' <param name="scConnection">SqlConnection object to use</param>
	''' <param name="aspParams">SQL parameters (used in WHERE clause)</param>
	''' <returns>clsDsRR_Privileges object or Nothing</returns>
	''' -------------------------------------------------------------------------------
	Friend Shared Function GetDataSetLike( _
			ByVal scConnection As SqlConnection, _
			ByVal ParamArray aspParams As SqlParameter() _
		) As clsDsRR_Privileges

		' Same as the equality-filtered read, but unsorted, and string-valued parameters are
		' matched with LIKE instead of equality.
		Try
			Dim lstWhere As New List(Of String)
			Dim strSQLSelect As String = _
				"SELECT " & _
					"[ID], " & _
					"[HQID], " & _
					"[UserID], " & _
					"[RoleID], " & _
					"[Deleted], " & _
					"[LastUpdated], " & _
					"[DBTimeStamp] " & _
				"FROM [RR_Privileges]"
			' construct where clause
			For Each spParam In aspParams

				' The '@' rule and its wrapping behave exactly as in GetDataSetSort.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' The choice depends on the runtime type of Value: a String such as "J%" gives
				' "[UserID] LIKE @UserID", so % and _ inside the value act as wildcards.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
				Else
					' Integer, Boolean, DBNull and Nothing values are not String, so they fall
					' back to an exact comparison.
					lstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
				End If

			Next
			' add where clause to strSQLSelect
			If lstWhere.Count > 0 Then
				' Mixed example: @UserID = "A%" and @Deleted = False yield " WHERE [UserID] LIKE
				' @UserID AND [Deleted] = @Deleted".
				strSQLSelect &= " WHERE " & VB.Join(lstWhere.ToArray, " AND ")
			End If

			' No ORDER BY is added here, so rows come back in whatever order the server returns
			' them.
			Using scCommand As New SqlCommand(strSQLSelect, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' create instance of a typed dataset
					Dim dsData As New clsDsRR_Privileges
					' fill
					sdaAdapter.Fill(dsData, "RR_Privileges")

					' The filled dataset is always returned, empty when nothing matches.
					Return dsData
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbRR_Privileges.GetDataSet: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

	End Function

	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   [Description]
	''' </summary>
	''' <param name="strOrderBy">Fields to sort by in SQL syntax</param>
	''' <param name="scConnection">SqlConnection object to use</param>
	''' <param name="aspParams">SQL parameters (used in WHERE clause)</param>
	''' <returns>clsDsRR_Privileges object or Nothing</returns>
	''' -------------------------------------------------------------------------------
	Friend Shared Function GetDataSetLikeSort( _
			strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal ParamArray aspParams As SqlParameter() _
		) As clsDsRR_Privileges

		' Combines the LIKE-or-equality filter of GetDataSetLike with the caller-supplied ORDER BY
		' of GetDataSetSort.
		Try
			Dim lstWhere As New List(Of String)
			Dim strSQLSelect As String = _
				"SELECT " & _
					"[ID], " & _
					"[HQID], " & _
					"[UserID], " & _
					"[RoleID], " & _
					"[Deleted], " & _
					"[LastUpdated], " & _
					"[DBTimeStamp] " & _
				"FROM [RR_Privileges]"
			' construct where clause
			For Each spParam In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' The value's runtime type again decides between LIKE for strings and "=" for
				' everything else.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
				End If

			Next
			' add where clause to strSQLSelect
			If lstWhere.Count > 0 Then
				' The WHERE clause must precede ORDER BY in SQL, which is why the sort is appended
				' only after this step.
				strSQLSelect &= " WHERE " & VB.Join(lstWhere.ToArray, " AND ")
			End If

			'sort here
			strSQLSelect &= " ORDER BY " & strOrderBy

			' The finished text has the form SELECT ... FROM [RR_Privileges] [WHERE ...] ORDER BY
			' strOrderBy, with strOrderBy inserted unchanged.
			Using scCommand As New SqlCommand(strSQLSelect, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' create instance of a typed dataset
					Dim dsData As New clsDsRR_Privileges
					' fill
					sdaAdapter.Fill(dsData, "RR_Privileges")

					' Returns the sorted, possibly empty, typed dataset.
					Return dsData
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbRR_Privileges.GetDataSet: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

	End Function

	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   [Description]
	''' </summary>
	''' <param name="scConnection">SqlConnection object to use</param>
	''' <param name="intID">[Description]</param>
	''' <returns>clsDsRR_Privileges object or Nothing</returns>
	''' -------------------------------------------------------------------------------
	Friend Shared Function GetDataSet( _
			ByVal scConnection As SqlConnection, _
			ByVal intID As Integer _
		) As clsDsRR_Privileges

		' Reads the rows whose ID equals intID; the SQL can be a constant because only the
		' parameter value varies.
		Try
			Const strSQLSelect As String = _
				"SELECT " & _
					"[ID], " & _
					"[HQID], " & _
					"[UserID], " & _
					"[RoleID], " & _
					"[Deleted], " & _
					"[LastUpdated], " & _
					"[DBTimeStamp] " & _
				"FROM [RR_Privileges] " & _
				"WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSQLSelect, scConnection)
				scCommand.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, giving an int
				' parameter for @ID.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' create instance of a typed dataset
					Dim dsData As New clsDsRR_Privileges
					' fill
					sdaAdapter.Fill(dsData, "RR_Privileges")

					' An ID that matches no row still returns an empty dataset.
					Return dsData
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbRR_Privileges.GetDataSet: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

	End Function

	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   [Description]
	''' </summary>
	''' <param name="strOrderBy">Fields to sort by in SQL syntax</param>
	''' <param name="scConnection">SqlConnection object to use</param>
	''' <param name="intID">[Description]</param>
	''' <returns>clsDsRR_Privileges object or Nothing</returns>
	''' -------------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort( _
			strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal intID As Integer _
		) As clsDsRR_Privileges
		' Same ID lookup as GetDataSet(intID) with an ORDER BY appended; because strOrderBy is
		' concatenated in, the text cannot be a Const.
		Try
			Dim strSQLSelect As String = _
				"SELECT " & _
					"[ID], " & _
					"[HQID], " & _
					"[UserID], " & _
					"[RoleID], " & _
					"[Deleted], " & _
					"[LastUpdated], " & _
					"[DBTimeStamp] " & _
				"FROM [RR_Privileges] " & _
				"WHERE [ID] = @ID " & _
				"ORDER BY " & strOrderBy
			Using scCommand As New SqlCommand(strSQLSelect, scConnection)
				scCommand.CommandTimeout = 15
				' The ID is still passed as a parameter; only the ordering is placed in the text.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' create instance of a typed dataset
					Dim dsData As New clsDsRR_Privileges
					' fill
					sdaAdapter.Fill(dsData, "RR_Privileges")

					' Returns the typed dataset whether or not a row matched.
					Return dsData
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbRR_Privileges.GetDataSet: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

	End Function

	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   [Description]
	''' </summary>
	''' <param name="scConnection">SqlConnection object to use</param>
	''' <param name="intID">[Description]</param>
	''' <returns>clsDsRR_Privileges object or Nothing</returns>
	''' -------------------------------------------------------------------------------
	Friend Shared Function GetRecord( _
			ByVal scConnection As SqlConnection, _
			ByVal intID As Integer _
		) As clsDsRR_Privileges

		' Runs the same query and returns the same kind of result as GetDataSet(intID): a whole
		' dataset, not a single row.
		Try
			Const strSQLSelect As String = _
				"SELECT " & _
					"[ID], " & _
					"[HQID], " & _
					"[UserID], " & _
					"[RoleID], " & _
					"[Deleted], " & _
					"[LastUpdated], " & _
					"[DBTimeStamp] " & _
				"FROM [RR_Privileges] " & _
				"WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSQLSelect, scConnection)
				scCommand.CommandTimeout = 15
				' The value binds to the @ID placeholder in the constant WHERE clause.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' create instance of a typed dataset
					Dim dsData As New clsDsRR_Privileges
					' fill
					sdaAdapter.Fill(dsData, "RR_Privileges")

					' An empty dataset comes back when no row has this ID.
					Return dsData
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Errors from this method carry the GetRecord prefix instead of GetDataSet.
			Throw New ApplicationException( _
				"clsDbRR_Privileges.GetRecord: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

	End Function

	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   [Description]
	''' </summary>
	''' <param name="scConnection">SqlConnection object to use</param>
	''' <param name="aspParams">SQL parameters (used in WHERE clause)</param>
	''' <returns>clsDsRR_Privileges object or Nothing</returns>
	''' -------------------------------------------------------------------------------
	Friend Shared Function GetRecord( _
			ByVal scConnection As SqlConnection, _
			ByVal ParamArray aspParams As SqlParameter() _
		) As clsDsRR_Privileges

		' Builds the same equality-only WHERE clause as GetDataSetSort but adds no ordering, and
		' returns every matching row in the dataset.
		Try
			Dim lstWhere As New List(Of String)
			Dim strSQLSelect As String = _
				"SELECT " & _
					"[ID], " & _
					"[HQID], " & _
					"[UserID], " & _
					"[RoleID], " & _
					"[Deleted], " & _
					"[LastUpdated], " & _
					"[DBTimeStamp] " & _
				"FROM [RR_Privileges]"
			' construct where clause
			For Each spParam In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Example: a single @HQID parameter gives "[HQID] = @HQID".
				lstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
			Next
			' add where clause to strSQLSelect
			If lstWhere.Count > 0 Then
				strSQLSelect &= " WHERE " & VB.Join(lstWhere.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSQLSelect, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' create instance of a typed dataset
					Dim dsData As New clsDsRR_Privileges
					' fill
					sdaAdapter.Fill(dsData, "RR_Privileges")

					' The result can hold several rows despite the method name.
					Return dsData
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbRR_Privileges.GetRecord: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

	End Function

	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   [Description]
	''' </summary>
	''' <param name="scConnection">SqlConnection object to use</param>
	''' <param name="aspParams">SQL parameters (used in WHERE clause)</param>
	''' <returns>clsDsRR_Privileges object or Nothing</returns>
	''' -------------------------------------------------------------------------------
	Friend Shared Function GetRecordLike( _
			ByVal scConnection As SqlConnection, _
			ByVal ParamArray aspParams As SqlParameter() _
		) As clsDsRR_Privileges

		' LIKE-or-equality variant of the parameter GetRecord; its WHERE construction is identical
		' to GetDataSetLike.
		Try
			Dim lstWhere As New List(Of String)
			Dim strSQLSelect As String = _
				"SELECT " & _
					"[ID], " & _
					"[HQID], " & _
					"[UserID], " & _
					"[RoleID], " & _
					"[Deleted], " & _
					"[LastUpdated], " & _
					"[DBTimeStamp] " & _
				"FROM [RR_Privileges]"
			' construct where clause
			For Each spParam In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' A String value switches this column's comparison to LIKE.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
				End If

			Next
			' add where clause to strSQLSelect
			If lstWhere.Count > 0 Then
				strSQLSelect &= " WHERE " & VB.Join(lstWhere.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSQLSelect, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' create instance of a typed dataset
					Dim dsData As New clsDsRR_Privileges
					' fill
					sdaAdapter.Fill(dsData, "RR_Privileges")

					' Returns all matching rows, unsorted, in the typed dataset.
					Return dsData
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbRR_Privileges.GetRecord: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

	End Function
#End Region

#Region "Shared Methods"

	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   [Description]
	''' </summary>
	''' <param name="scConnection">SqlConnection object to use</param>
	''' <param name="stTransaction">SqlTransaction object to use, may be Nothing</param>
	''' <returns>clsDrRR_Privileges object or Nothing</returns>
	''' -------------------------------------------------------------------------------
	Friend Shared Function GetDataRow( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction _
		) As clsDrRR_Privileges

		' Nothing is set first so that an empty result returns Nothing instead of a row.
		GetDataRow = Nothing

		' Reads the whole table with no filter and no ORDER BY, and keeps only the first row the
		' server returns.
		Try
			Const strSQLSelect As String = _
				"SELECT " & _
					"[ID], " & _
					"[HQID], " & _
					"[UserID], " & _
					"[RoleID], " & _
					"[Deleted], " & _
					"[LastUpdated], " & _
					"[DBTimeStamp] " & _
				"FROM [RR_Privileges]"

			' Passing stTransaction enlists the command in the caller's transaction; with Nothing
			' it runs outside one, which SqlClient accepts only when the connection has no pending
			' local transaction.
			Using scCommand As New SqlCommand(strSQLSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' A standalone typed table is filled here instead of a dataset; Fill without a
					' table name loads the rows directly into it.
					Using dtResults As New clsDtRR_Privileges
						sdaAdapter.Fill(dtResults)
						' Rows(0) is typed as DataRow, so assigning it to the clsDrRR_Privileges
						' result converts it at run time, and that succeeds only when the table
						' creates rows of that type.
						If dtResults.Rows.Count > 0 Then
							' return first row
							GetDataRow = dtResults.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Thread aborts pass through unwrapped, as in the dataset methods.
			Throw
		Catch ex As Exception
			' Other errors are wrapped with the GetDataRow prefix and the original as
			' InnerException.
			Throw New ApplicationException( _
				"clsDbRR_Privileges.GetDataRow: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

	End Function

	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   [Description]
	''' </summary>
	''' <param name="scConnection">SqlConnection object to use</param>
	''' <param name="stTransaction">SqlTransaction object to use, may be Nothing</param>
	''' <param name="aspParams">SQL parameters (used in WHERE clause)</param>
	''' <returns>clsDrRR_Privileges object or Nothing</returns>
	''' -------------------------------------------------------------------------------
	Friend Shared Function GetDataRow( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams As SqlParameter() _
		) As clsDrRR_Privileges

		' Returns the first row matching every parameter by equality, or Nothing when none
		' matches.
		GetDataRow = Nothing

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQLSelect As String = _
				"SELECT " & _
					"[ID], " & _
					"[HQID], " & _
					"[UserID], " & _
					"[RoleID], " & _
					"[Deleted], " & _
					"[LastUpdated], " & _
					"[DBTimeStamp] " & _
				"FROM [RR_Privileges]"
			' construct where clause
			For Each spParam In aspParams

				' The '@' requirement is the same as in the dataset methods.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Each parameter adds one equality test, for example "[RoleID] = @RoleID".
				lstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
			Next
			' add where clause to strSQLSelect
			If lstWhere.Count > 0 Then
				' Example: @UserID and @RoleID give " WHERE [UserID] = @UserID AND [RoleID] =
				' @RoleID"; no parameters means the first row of the whole table.
				strSQLSelect &= " WHERE " & VB.Join(lstWhere.ToArray, " AND ")
			End If

			' The caller's transaction, possibly Nothing, is attached so the read sees that
			' transaction's work.
			Using scCommand As New SqlCommand(strSQLSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' The caller's parameter objects supply the placeholder values.
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtResults As New clsDtRR_Privileges
						sdaAdapter.Fill(dtResults)
						' With several matches only the first is kept, in server order since no
						' ORDER BY is given.
						If dtResults.Rows.Count > 0 Then
							' return first row
							GetDataRow = dtResults.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbRR_Privileges.GetDataRow: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

	End Function

	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   [Description]
	''' </summary>
	''' <param name="scConnection">SqlConnection object to use</param>
	''' <param name="stTransaction">SqlTransaction object to use, may be Nothing</param>
	''' <param name="aspParams">SQL parameters (used in WHERE clause)</param>
	''' <returns>clsDrRR_Privileges object or Nothing</returns>
	''' -------------------------------------------------------------------------------
	Friend Shared Function GetDataRowLike( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams As SqlParameter() _
		) As clsDrRR_Privileges

		' LIKE-or-equality variant of GetDataRow: it returns the first matching row, or Nothing.
		GetDataRowLike = Nothing

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQLSelect As String = _
				"SELECT " & _
					"[ID], " & _
					"[HQID], " & _
					"[UserID], " & _
					"[RoleID], " & _
					"[Deleted], " & _
					"[LastUpdated], " & _
					"[DBTimeStamp] " & _
				"FROM [RR_Privileges]"
			' construct where clause
			For Each spParam In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' A String value such as "%x" makes this column use LIKE; other values use "=".
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
				End If

			Next
			' add where clause to strSQLSelect
			If lstWhere.Count > 0 Then
				' Fragments are joined with AND, so a row must satisfy every condition.
				strSQLSelect &= " WHERE " & VB.Join(lstWhere.ToArray, " AND ")
			End If

			' The transaction handling is the same as in GetDataRow.
			Using scCommand As New SqlCommand(strSQLSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtResults As New clsDtRR_Privileges
						sdaAdapter.Fill(dtResults)
						' The first matching row is returned, and any further matches are dropped.
						If dtResults.Rows.Count > 0 Then
							' return first row
							GetDataRowLike = dtResults.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' This error message uses the GetDataRow prefix.
			Throw New ApplicationException( _
				"clsDbRR_Privileges.GetDataRow: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

	End Function

	''' -------------------------------------------------------------------------------
	''' <summary>
	'''   [Description]
	''' </summary>
	''' <param name="scConnection">SqlConnection object to use</param>
	''' <param name="stTransaction">SqlTransaction object to use, may be Nothing</param>
	''' <param name="intID">[Description]</param>
	''' <returns>clsDrRR_Privileges object or Nothing</returns>
	''' -------------------------------------------------------------------------------
	Friend Shared Function GetDataRow( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal intID As Integer _
		) As clsDrRR_Privileges

		' Looks up the row with ID intID within the caller's transaction, returning Nothing when
		' no row has that ID.
		GetDataRow = Nothing

		Try
			Const strSQLSelect As String = _
				"SELECT " & _
					"[ID], " & _
					"[HQID], " & _
					"[UserID], " & _
					"[RoleID], " & _
					"[Deleted], " & _
					"[LastUpdated], " & _
					"[DBTimeStamp] " & _
				"FROM [RR_Privileges] " & _
				"WHERE [ID] = @ID"

			' A Nothing transaction runs the lookup outside any transaction.
			Using scCommand As New SqlCommand(strSQLSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' The Integer ID binds to the constant @ID placeholder.
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dtResults As New clsDtRR_Privileges
						sdaAdapter.Fill(dtResults)
						' If several rows share the ID, only the first the server returns is kept.
						If dtResults.Rows.Count > 0 Then
							' return first row
							GetDataRow = dtResults.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Failures here are also wrapped with the GetDataRow prefix.
			Throw New ApplicationException( _
				"clsDbRR_Privileges.GetDataRow: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
