' Reads rows of the TenderTotals table into typed datasets, tables or single rows. Every method
' uses the same fixed 13-column SELECT and can add a WHERE clause built from the caller's
' SqlParameter objects. Each parameter's name, minus its '@', is used as the column name, and the
' same objects are attached to the command as values. The dataset methods open and close their own
' connection from the application settings. The row and table methods run on a connection the
' caller supplies and manages. Every failure except a thread abort is rethrown as an
' ApplicationException that wraps the original error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTenderTotals

#Region " SELECT Statements "

	''' <summary>
	''' Builds a filtered SELECT on its own connection and fills a new typed dataset. String-valued
	''' parameters are compared with LIKE and all others with =. With no parameters every row is
	''' returned.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderTotals
	'--------------------------------------------------------------------------------------------------
	' Retrieves a typed dataset of rows from table "TenderTotals" LIKE the specified parameters.

		Try
			' Collects one predicate per parameter; they are joined with AND below, so a row must
			' satisfy every parameter.
			Dim aslstWhere As New List(Of String)
			Dim spParam As SqlParameter
			' Column names are bracketed because Open, Close and Count collide with T-SQL
			' keywords. The column order here fixes the order of columns the adapter maps into the
			' typed table.
			Dim strSQL As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift]" _
									& ", [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign]" _
									& ", [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"
			' WHERE
			For Each spParam In aspParams
				' Validate parameter name
				If Not spParam.ParameterName.StartsWith("@") Then
					' The name check runs before any connection is opened, so a badly named
					' parameter fails fast. It is then wrapped by the general Catch below.
					Throw New ApplicationException( _
							"Parameter name missing leading '@'. Parameter: " _
										& spParam.ParameterName)
				End If
				'
				If TypeOf spParam.Value Is String Then
					' Example: "@TenderID" with the value "CA%" gives "[TenderID] LIKE @TenderID".
					' Wildcards come only from the value, so a string with no % or _ acts much
					' like an equality test.
					aslstWhere.Add("[" & spParam.ParameterName.Trim( _
								New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					' Non-string values (numbers, dates, DBNull and Nothing) use equality, because
					' LIKE only makes sense on text.
					aslstWhere.Add("[" & spParam.ParameterName.Trim( _
								New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next
			' Example: @StoreID=5 and @TenderID="CA%" append " WHERE [StoreID] = @StoreID AND
			' [TenderID] LIKE @TenderID". An empty list leaves the query unfiltered.
			If aslstWhere.Count > 0 Then strSQL &= " WHERE " & Join(aslstWhere.ToArray, " AND ")

			' The connection is owned by this method, and the Using disposes it even when Fill
			' throws.
			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlCommand(strSQL, scConnection)

					' The limit is 15 seconds, half of the SqlCommand default of 30. Large
					' unfiltered reads that exceed it surface as a wrapped timeout exception.
					scCommand.CommandTimeout = 15

					' The caller's own parameter objects are attached, so their names must match
					' the placeholders written into the WHERE clause above. A SqlParameter already
					' held by another command's collection cannot be added and raises
					' ArgumentException.
					scCommand.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						' Assigning to the function name sets the return value. The dataset is
						' created inside the Using blocks, so a failure before this point leaves
						' no partial result.
						GetDataSetLike = New clsDsTenderTotals()

						' Fills the table named "TenderTotals" inside the typed dataset, so
						' callers read the rows from that named table.
						sdaDataAdapter.Fill(GetDataSetLike, "TenderTotals")

					End Using

				End Using

				' This explicit Close runs only on the success path. On failure, the surrounding
				' Using still closes the connection.
				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Rethrowing a thread abort as-is keeps it from being wrapped like ordinary errors
			' below.
			Throw  ' Ignore
		Catch ex As Exception
			' The original exception is kept as InnerException, and its message is appended for
			' logging.
			Throw New ApplicationException( _
					"clsDbTenderTotals.GetDataSet: Error retrieving data from table ""TenderTotals"": " _
										& ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Works like GetDataSetLike, adding an optional ORDER BY. strOrderBy is checked against a
	''' whitelist pattern before it is concatenated into the SQL, because it cannot be passed as a
	''' parameter.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderTotals
	'--------------------------------------------------------------------------------------------------
	' Retrieves a typed dataset of rows from table "TenderTotals" LIKE the specified parameters.

		Try
			Dim aslstWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSQL As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift]" _
									& ", [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign]" _
									& ", [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"
			' WHERE
			For Each spParam In aspParams
				' Validate parameter name
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
							"Parameter name missing leading '@'. Parameter: " _
										& spParam.ParameterName)
				End If
				'
				If TypeOf spParam.Value Is String Then
					aslstWhere.Add("[" & spParam.ParameterName.Trim( _
								New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					aslstWhere.Add("[" & spParam.ParameterName.Trim( _
								New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next
			' The WHERE clause is appended before ORDER BY, because SQL requires that order.
			If aslstWhere.Count > 0 Then strSQL &= " WHERE " & Join(aslstWhere.ToArray, " AND ")

			' Allow only column names, brackets, commas and sort keywords
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				' The pattern admits word characters, whitespace, brackets, commas and dots. An
				' empty string also passes, and the ORDER BY is then left out.
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If
			' Example: "StoreID DESC, [BatchNumber]" appends " ORDER BY StoreID DESC,
			' [BatchNumber]". Nothing, empty or blank strings add no ORDER BY, so the rows come
			' back in whatever order the server chooses.
			If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then strSQL &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

				' The connection is opened before Fill. The adapter then leaves it open, and the
				' explicit Close below ends it.
				scConnection.Open()

				Using scCommand As New SqlCommand(strSQL, scConnection)

					scCommand.CommandTimeout = 15

					scCommand.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataSetLikeSort = New clsDsTenderTotals()

						' The sort order of the query carries into the row order of the filled
						' DataTable.
						sdaDataAdapter.Fill(GetDataSetLikeSort, "TenderTotals")

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw  ' Ignore
		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbTenderTotals.GetDataSet: Error retrieving data from table ""TenderTotals"": " _
										& ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Unfiltered read of the whole table into a new typed dataset, on a connection this method
	''' opens itself.
	''' </summary>
	Friend Shared Function GetRecord() As clsDsTenderTotals
	'--------------------------------------------------------------------------------------------------
	' Retrieves a typed dataset of all rows from table "TenderTotals".

		Try
			' There are no parameters, so no WHERE clause is built and the command has an empty
			' parameter collection.
			Dim strSQL As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift]" _
									& ", [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign]" _
									& ", [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlCommand(strSQL, scConnection)

					scCommand.CommandTimeout = 15

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetRecord = New clsDsTenderTotals()

						' An empty table gives a dataset whose TenderTotals table has zero rows,
						' not Nothing.
						sdaDataAdapter.Fill(GetRecord, "TenderTotals")

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw  ' Ignore
		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbTenderTotals.GetRecord: Error retrieving data from table ""TenderTotals"": " _
										& ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Exact-match overload: every parameter, strings included, is compared with =. Wildcard
	''' characters in a string value are therefore matched literally.
	''' </summary>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) _
			As clsDsTenderTotals
	'--------------------------------------------------------------------------------------------------
	' Retrieves a typed dataset of rows from table "TenderTotals" matching the specified parameters.

		Try
			' A call with no arguments binds to the parameterless overload above, not to this one.
			Dim aslstWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSQL As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift]" _
									& ", [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign]" _
									& ", [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"
			For Each spParam In aspParams
				' Validate parameter name
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
							"Parameter name missing leading '@'. Parameter: " _
										& spParam.ParameterName)
				End If
				'
				aslstWhere.Add("[" & spParam.ParameterName.Trim( _
							New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			' Example: @BatchNumber=12 gives " WHERE [BatchNumber] = @BatchNumber".
			If aslstWhere.Count > 0 Then strSQL &= " WHERE " & Join(aslstWhere.ToArray, " AND ")

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlCommand(strSQL, scConnection)

					scCommand.CommandTimeout = 15

					' The parameters are attached after the SQL text is fixed. Each placeholder in
					' the text has a matching parameter because both come from the same array.
					scCommand.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetRecord = New clsDsTenderTotals()

						sdaDataAdapter.Fill(GetRecord, "TenderTotals")

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw  ' Ignore
		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbTenderTotals.GetRecord: Error retrieving data from table ""TenderTotals"": " _
										& ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Does the same as GetDataSetLike: strings use LIKE, other values use =, and the method opens
	''' its own connection.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) _
			As clsDsTenderTotals
	'--------------------------------------------------------------------------------------------------
	' Retrieves a typed dataset of rows from table "TenderTotals" LIKE the specified parameters.

		Try
			Dim aslstWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSQL As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift]" _
									& ", [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign]" _
									& ", [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"
			' WHERE
			For Each spParam In aspParams
				' Validate parameter name
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
							"Parameter name missing leading '@'. Parameter: " _
										& spParam.ParameterName)
				End If
				'
				If TypeOf spParam.Value Is String Then
					' Example: "@ShiftRoundingError" would become "[ShiftRoundingError]". Only
					' leading or trailing '@' characters are stripped by Trim.
					aslstWhere.Add("[" & spParam.ParameterName.Trim( _
								New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					aslstWhere.Add("[" & spParam.ParameterName.Trim( _
								New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next
			If aslstWhere.Count > 0 Then strSQL &= " WHERE " & Join(aslstWhere.ToArray, " AND ")

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

				scConnection.Open()

				Using scCommand As New SqlCommand(strSQL, scConnection)

					scCommand.CommandTimeout = 15

					scCommand.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetRecordLike = New clsDsTenderTotals()

						' The result is a dataset, not a single record, so callers must read the
						' rows of its TenderTotals table.
						sdaDataAdapter.Fill(GetRecordLike, "TenderTotals")

					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw  ' Ignore
		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbTenderTotals.GetRecord: Error retrieving data from table ""TenderTotals"": " _
										& ex.Message, ex)
		End Try

	End Function

#End Region


#Region " SelectRow functions "

	''' <summary>
	''' Returns the first row of an unfiltered read, or Nothing when the table is empty. Runs on the
	''' caller's connection: Fill opens it when it is closed and closes it again afterwards, and
	''' leaves an open one open.
	''' </summary>
	Friend Shared Function GetDataRow(scConnection As SqlConnection) As clsDrTenderTotals
	'--------------------------------------------------------------------------------------------------
	' Retrieves a typed data row from table "TenderTotals".

		Dim drReturn As clsDrTenderTotals = Nothing

		Try
			Dim strSQL As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift]" _
									& ", [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign]" _
									& ", [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

			' No Using for the connection here, because the caller owns it and may reuse it after
			' this call.
			Using scCommand As New SqlCommand(strSQL, scConnection)

				scCommand.CommandTimeout = 15

				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					' The temporary typed table holds the result. The returned row still belongs
					' to this table after the Using ends.
					Using dtDataTable As New clsDtTenderTotals()

						sdaDataAdapter.Fill(dtDataTable)
						' Without an ORDER BY, which row comes first is decided by the server, so
						' this overload is only predictable when the table holds one row.
						If dtDataTable.Rows.Count > 0 Then drReturn = CType(dtDataTable.Rows(0), clsDrTenderTotals)

					End Using
				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw  ' Ignore
		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbTenderTotals.GetDataRow: Error retrieving data from table ""TenderTotals"": " _
										& ex.Message, ex)
		End Try

		' Nothing tells the caller that no row was found. Errors are thrown, never returned as
		' Nothing.
		Return drReturn

	End Function

	''' <summary>
	''' Filtered version of GetDataRow using exact matches (=) for every parameter on the caller's
	''' connection. When several rows match, only the first one returned by the server is kept.
	''' </summary>
	Friend Shared Function GetDataRow(scConnection As SqlConnection, _
			ByVal ParamArray aspParams() As SqlParameter) _
			As clsDrTenderTotals
	'--------------------------------------------------------------------------------------------------
	' Retrieves a typed data row from table "TenderTotals" matching the specified parameters.

		Dim drReturn As clsDrTenderTotals = Nothing

		Try
			Dim aslstWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSQL As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift]" _
									& ", [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign]" _
									& ", [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

			For Each spParam In aspParams
				' Validate parameter name
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
							"Parameter name missing leading '@'. Parameter: " _
										& spParam.ParameterName)
				End If
				'
				aslstWhere.Add("[" & spParam.ParameterName.Trim( _
							New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			' The predicates are ANDed. With an empty parameter array this behaves like the
			' unfiltered GetDataRow.
			If aslstWhere.Count > 0 Then strSQL &= " WHERE " & Join(aslstWhere.ToArray, " AND ")

			Using scCommand As New SqlCommand(strSQL, scConnection)

				scCommand.CommandTimeout = 15

				' The same parameter objects become attached to this command, so reusing them in
				' another command while this one is alive fails.
				scCommand.Parameters.AddRange(aspParams)

				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Using dtDataTable As New clsDtTenderTotals()

						sdaDataAdapter.Fill(dtDataTable)
						' Example: @StoreID=1 matching three rows returns only one of them. The
						' row count is not checked, so callers must not assume uniqueness.
						If dtDataTable.Rows.Count > 0 Then drReturn = CType(dtDataTable.Rows(0), clsDrTenderTotals)

					End Using
				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw  ' Ignore
		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbTenderTotals.GetDataRow: Error retrieving data from table ""TenderTotals"": " _
										& ex.Message, ex)
		End Try

		Return drReturn

	End Function

	''' <summary>
	''' Single-row lookup like GetDataRow, but string parameters use LIKE, so a pattern such as "A%"
	''' returns the first row whose value starts with A.
	''' </summary>
	Friend Shared Function GetDataRowLike(scConnection As SqlConnection, _
			ByVal ParamArray aspParams() As SqlParameter) _
			As clsDrTenderTotals
	'--------------------------------------------------------------------------------------------------
	' Retrieves a typed data row from table "TenderTotals" LIKE the specified parameters.

		Dim drReturn As clsDrTenderTotals = Nothing

		Try
			Dim aslstWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSQL As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift]" _
									& ", [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign]" _
									& ", [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

			For Each spParam In aspParams
				' Validate parameter name
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
							"Parameter name missing leading '@'. Parameter: " _
										& spParam.ParameterName)
				End If
				'
				If TypeOf spParam.Value Is String Then
					' The LIKE/= choice depends on the runtime type of Value, not on the SqlDbType
					' set on the parameter.
					aslstWhere.Add("[" & spParam.ParameterName.Trim( _
								New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					aslstWhere.Add("[" & spParam.ParameterName.Trim( _
								New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next
			If aslstWhere.Count > 0 Then strSQL &= " WHERE " & Join(aslstWhere.ToArray, " AND ")

			Using scCommand As New SqlCommand(strSQL, scConnection)

				scCommand.CommandTimeout = 15

				scCommand.Parameters.AddRange(aspParams)

				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Using dtDataTable As New clsDtTenderTotals()

						sdaDataAdapter.Fill(dtDataTable)
						' Rows beyond the first are discarded when the local table is disposed.
						If dtDataTable.Rows.Count > 0 Then drReturn = CType(dtDataTable.Rows(0), clsDrTenderTotals)

					End Using
				End Using

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw  ' Ignore
		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbTenderTotals.GetDataRow: Error retrieving data from table ""TenderTotals"": " _
										& ex.Message, ex)
		End Try

		' Returns Nothing when the pattern or values match no row.
		Return drReturn

	End Function

#End Region


#Region " SelectTable functions "

	''' <summary>
	''' Unfiltered read of all rows into a new typed table on the caller's connection. The table is
	''' returned to the caller undisposed.
	''' </summary>
	Friend Shared Function GetDataTable(scConnection As SqlConnection) As clsDtTenderTotals
	'--------------------------------------------------------------------------------------------------
	' Retrieves a typed datatable of all rows from table "TenderTotals".

		Try
			Dim strSQL As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift]" _
									& ", [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign]" _
									& ", [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

			Using scCommand As New SqlCommand(strSQL, scConnection)

				scCommand.CommandTimeout = 15

				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					' The table is created outside any Using because it is the return value; the
					' caller owns it.
					Dim dtData As New clsDtTenderTotals()

					sdaDataAdapter.Fill(dtData)
					' Returning inside the Using blocks still disposes the adapter and command
					' before control leaves.
					Return dtData

				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw  ' Ignore
		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbTenderTotals.GetDataTable: Error retrieving data from table ""TenderTotals"": " _
										& ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Unfiltered read with an optional ORDER BY on the caller's connection. Unlike
	''' GetDataSetLikeSort, the clause is validated before any SQL text is built.
	''' </summary>
	Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection) As clsDtTenderTotals
	'--------------------------------------------------------------------------------------------------
	' Retrieves a typed datatable of all rows from table "TenderTotals".

		Try
			' Allow only column names, brackets, commas and sort keywords
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				' Example: "StoreID; DELETE" fails the pattern because of the semicolon, so no
				' command is created. "dbo.StoreID ASC" passes because dotted names are allowed.
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If
			Dim strSQL As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift]" _
									& ", [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign]" _
									& ", [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"
			' Only non-blank text is appended, so " " gives an unsorted query rather than a
			' dangling ORDER BY.
			If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then strSQL &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSQL, scConnection)

				scCommand.CommandTimeout = 15

				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dtData As New clsDtTenderTotals()

					sdaDataAdapter.Fill(dtData)
					' The row order in the returned table follows the ORDER BY, when one was
					' given.
					Return dtData

				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw  ' Ignore
		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbTenderTotals.GetDataTable: Error retrieving data from table ""TenderTotals"": " _
										& ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Filtered table read with exact (=) matches for every parameter on the caller's connection.
	''' It returns an empty typed table, not Nothing, when no row matches.
	''' </summary>
	Friend Shared Function GetDataTable(scConnection As SqlConnection, _
			ByVal ParamArray aspParams() As SqlParameter) _
			As clsDtTenderTotals
	'--------------------------------------------------------------------------------------------------
	' Retrieves a typed datatable of rows from table "TenderTotals" matching the specified parameters.

		Try
			Dim aslstWhere As New List(Of String)
			Dim spParam As SqlParameter
			Dim strSQL As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift]" _
									& ", [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign]" _
									& ", [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

			For Each spParam In aspParams
				' Validate parameter name
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
							"Parameter name missing leading '@'. Parameter: " _
										& spParam.ParameterName)
				End If
				'
				aslstWhere.Add("[" & spParam.ParameterName.Trim( _
							New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			' Example: @StoreID=2 and @TenderID=7 give " WHERE [StoreID] = @StoreID AND [TenderID]
			' = @TenderID".
			If aslstWhere.Count > 0 Then strSQL &= " WHERE " & Join(aslstWhere.ToArray, " AND ")

			Using scCommand As New SqlCommand(strSQL, scConnection)

				scCommand.CommandTimeout = 15

				' The parameter names must be the real column names with an '@' prefix. An unknown
				' name produces an invalid-column error from the server, which is wrapped below.
				scCommand.Parameters.AddRange(aspParams)

				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dtData As New clsDtTenderTotals()

					sdaDataAdapter.Fill(dtData)
					' The caller receives every matching row, unlike GetDataRow, which keeps only
					' the first.
					Return dtData

				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw  ' Ignore
		Catch ex As Exception
			Throw New ApplicationException( _
					"clsDbTenderTotals.GetDataTable: Error retrieving data from table ""TenderTotals"": " _
										& ex.Message, ex)
		End Try

	End Function

#End Region


End Class
