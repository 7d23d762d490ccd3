' Reads rows of the ImportEntry table into typed row, table and data set objects; each method
' builds one SELECT over the same eight columns, opens its own connection from the shared settings
' string and fills through a SqlDataAdapter. Filters arrive either as an integer bound to @ID or
' as SqlParameters whose names, minus the '@', double as column names joined with AND, and the
' Like variants compare string values with LIKE. Sort text is spliced into the SQL only after
' CheckOrderByClause accepts it. Any failure other than a thread abort is rewrapped in an
' ApplicationException carrying the inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbImportEntry
#Region "Properties"

#End Region

#Region "GetData"
	''' <summary>
	''' Returns the first ImportEntry row whose columns equal every given parameter, or Nothing when
	''' none match; with no parameters there is no WHERE and no ORDER BY, so the row comes from the
	''' whole table in whatever order the server returns.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrImportEntry
		Dim drReturn As clsDrImportEntry = Nothing

		Try
			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT " & _
			 "[ID], " & _
			 "[ImportID], " & _
			 "[ItemID], " & _
			 "[Previous], " & _
			 "[New], " & _
			 "[Field], " & _
			 "[AdditionalInfo], " & _
			 "[DBTimeStamp] " & _
			 "FROM [ImportEntry]"
			' Each parameter name is also the column name, so passing @ImportID = 5 and @ItemID =
			' 12 yields "WHERE [ImportID] = @ImportID AND [ItemID] = @ItemID".
			For Each spParam As SqlParameter In aspParams
				' The name check runs before any connection is opened, so a name like "ID" without
				' the '@' fails fast without touching the database.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim removes '@' from both ends of the name, so "@ID" becomes the column "[ID]"
				' while the parameter placeholder keeps its '@'.
				lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Nothing is appended for an empty ParamArray, which leaves the query unfiltered.
			If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

			' A new connection per call means no connection or transaction is shared between these
			' methods; the Using blocks release it even when Fill throws.
			Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()

				Using sqlCmd As New SqlCommand(strSQL, sqlConn)
					' The timeout is in seconds and applies to this one SELECT.
					sqlCmd.CommandTimeout = 15
					' The caller's own SqlParameter objects are attached to the command, so their
					' values are what the placeholders built above bind to.
					sqlCmd.Parameters.AddRange(aspParams)

					Using sqlDA As New SqlDataAdapter(sqlCmd)
						Using DT As New clsDtImportEntry
							sqlDA.Fill(DT)
							' Only the first filled row is kept and cast to the typed row; any
							' further matches are dropped.
							If DT.Rows.Count > 0 Then drReturn = DT.Rows(0)
						End Using
					End Using
					' Detaching the caller's parameters lets the same SqlParameter objects be
					' added to another command later, since a parameter can belong to only one
					' parameter collection at a time.
					sqlCmd.Parameters.Clear()
				End Using

				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown unchanged so it is not hidden inside the
			' ApplicationException below.
			Throw
		Catch ex As Exception
			' Wrapping keeps the original exception as InnerException, so callers see the table
			' name and message while the provider's details stay reachable.
			Throw New ApplicationException("clsDbImportEntry.GetDataRow: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
		End Try

		Return drReturn
	End Function

	''' <summary>
	''' Same as the parameter-based GetDataRow except that string-valued parameters are matched with
	''' LIKE, so the caller supplies any wildcards in the value itself.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrImportEntry
		Dim drReturn As clsDrImportEntry = Nothing

		Try
			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT " & _
			 "[ID], " & _
			 "[ImportID], " & _
			 "[ItemID], " & _
			 "[Previous], " & _
			 "[New], " & _
			 "[Field], " & _
			 "[AdditionalInfo], " & _
			 "[DBTimeStamp] " & _
			 "FROM [ImportEntry]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice depends on the runtime type of Value: @Field = "Pri%" gives "[Field]
				' LIKE @Field", while @ImportID = 5 gives "[ImportID] = @ImportID"; a Nothing
				' value is not a String and falls to "=".
				If TypeOf (spParam.Value) Is String Then
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

			Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()

				Using sqlCmd As New SqlCommand(strSQL, sqlConn)
					sqlCmd.CommandTimeout = 15
					sqlCmd.Parameters.AddRange(aspParams)

					Using sqlDA As New SqlDataAdapter(sqlCmd)
						Using DT As New clsDtImportEntry
							sqlDA.Fill(DT)
							' As in GetDataRow, a multi-row match returns only the first row in
							' server order.
							If DT.Rows.Count > 0 Then drReturn = DT.Rows(0)
						End Using
					End Using
				End Using

				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbImportEntry.GetDataRow: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
		End Try

		Return drReturn
	End Function

	''' <summary>
	''' Looks up one row by its ID, returning Nothing when no row has that ID.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrImportEntry
		Dim drReturn As clsDrImportEntry = Nothing

		Try
			Dim strSQL As String = "SELECT " & _
			 "[ID], " & _
			 "[ImportID], " & _
			 "[ItemID], " & _
			 "[Previous], " & _
			 "[New], " & _
			 "[Field], " & _
			 "[AdditionalInfo], " & _
			 "[DBTimeStamp] " & _
			 "FROM [ImportEntry] " & _
			 "WHERE [ID] = @ID"

			Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()

				Using sqlCmd As New SqlCommand(strSQL, sqlConn)
					sqlCmd.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
					' as an int.
					sqlCmd.Parameters.AddWithValue("@ID", intID)

					Using sqlDA As New SqlDataAdapter(sqlCmd)
						Using DT As New clsDtImportEntry
							sqlDA.Fill(DT)
							If DT.Rows.Count > 0 Then drReturn = DT.Rows(0)
						End Using
					End Using
				End Using

				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbImportEntry.GetDataRow: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
		End Try

		Return drReturn
	End Function

	''' <summary>
	''' Returns every ImportEntry row; an empty table yields an empty typed table rather than
	''' Nothing.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtImportEntry
		Dim dt As clsDtImportEntry

		Try
			Dim strSQL As String = "SELECT " & _
			 "[ID], " & _
			 "[ImportID], " & _
			 "[ItemID], " & _
			 "[Previous], " & _
			 "[New], " & _
			 "[Field], " & _
			 "[AdditionalInfo], " & _
			 "[DBTimeStamp] " & _
			 "FROM [ImportEntry]"

			Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()

				Using sqlCmd As New SqlCommand(strSQL, sqlConn)
					sqlCmd.CommandTimeout = 15
					Using sqlDA As New SqlDataAdapter(sqlCmd)
						' The table is created only after the adapter exists, and on any error the
						' method throws rather than returning a partly built table.
						dt = New clsDtImportEntry
						sqlDA.Fill(dt)
					End Using
				End Using

				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns every row ordered by the caller's sort text, which cannot be passed as a parameter
	''' because it names columns.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtImportEntry
		Dim dt As clsDtImportEntry

		Try
			' Validation comes first because strOrderBy is concatenated straight into the SQL
			' below; an invalid value throws here and is rewrapped by the catch.
			CheckOrderByClause(strOrderBy)
			Dim strSQL As String = "SELECT " & _
			 "[ID], " & _
			 "[ImportID], " & _
			 "[ItemID], " & _
			 "[Previous], " & _
			 "[New], " & _
			 "[Field], " & _
			 "[AdditionalInfo], " & _
			 "[DBTimeStamp] " & _
			 "FROM [ImportEntry] " & _
			 "ORDER BY " & strOrderBy

			Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()

				Using sqlCmd As New SqlCommand(strSQL, sqlConn)
					sqlCmd.CommandTimeout = 15
					Using sqlDA As New SqlDataAdapter(sqlCmd)
						dt = New clsDtImportEntry
						sqlDA.Fill(dt)
					End Using
				End Using

				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns all rows whose columns equal every given parameter, using the same name-to-column
	''' rule as GetDataRow; with no parameters every row is returned.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtImportEntry
		Dim dt As clsDtImportEntry

		Try
			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT " & _
			 "[ID], " & _
			 "[ImportID], " & _
			 "[ItemID], " & _
			 "[Previous], " & _
			 "[New], " & _
			 "[Field], " & _
			 "[AdditionalInfo], " & _
			 "[DBTimeStamp] " & _
			 "FROM [ImportEntry]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

			Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()

				Using sqlCmd As New SqlCommand(strSQL, sqlConn)
					sqlCmd.CommandTimeout = 15
					sqlCmd.Parameters.AddRange(aspParams)

					Using sqlDA As New SqlDataAdapter(sqlCmd)
						dt = New clsDtImportEntry
						sqlDA.Fill(dt)
					End Using
				End Using

				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtImportEntry
		Dim dt As clsDtImportEntry

		Try
			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT " & _
			 "[ID], " & _
			 "[ImportID], " & _
			 "[ItemID], " & _
			 "[Previous], " & _
			 "[New], " & _
			 "[Field], " & _
			 "[AdditionalInfo], " & _
			 "[DBTimeStamp] " & _
			 "FROM [ImportEntry]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
			' The ORDER BY is appended after the WHERE clause, the order SQL grammar requires, and
			' only after the sort text passes the check.
			CheckOrderByClause(strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy

			Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()

				Using sqlCmd As New SqlCommand(strSQL, sqlConn)
					sqlCmd.CommandTimeout = 15
					sqlCmd.Parameters.AddRange(aspParams)

					Using sqlDA As New SqlDataAdapter(sqlCmd)
						dt = New clsDtImportEntry
						sqlDA.Fill(dt)
					End Using
				End Using

				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns all rows, comparing string-valued parameters with LIKE and other values with "=".
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtImportEntry
		Dim dt As clsDtImportEntry

		Try
			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT " & _
			 "[ID], " & _
			 "[ImportID], " & _
			 "[ItemID], " & _
			 "[Previous], " & _
			 "[New], " & _
			 "[Field], " & _
			 "[AdditionalInfo], " & _
			 "[DBTimeStamp] " & _
			 "FROM [ImportEntry]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf (spParam.Value) Is String Then
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")

			Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()

				Using sqlCmd As New SqlCommand(strSQL, sqlConn)
					sqlCmd.CommandTimeout = 15
					sqlCmd.Parameters.AddRange(aspParams)

					Using sqlDA As New SqlDataAdapter(sqlCmd)
						dt = New clsDtImportEntry
						sqlDA.Fill(dt)
					End Using
				End Using

				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Like GetDataTableLike but sorted; string values take LIKE, others "=", and the validated
	''' sort text is appended last.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtImportEntry
		Dim dt As clsDtImportEntry

		Try
			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT " & _
			 "[ID], " & _
			 "[ImportID], " & _
			 "[ItemID], " & _
			 "[Previous], " & _
			 "[New], " & _
			 "[Field], " & _
			 "[AdditionalInfo], " & _
			 "[DBTimeStamp] " & _
			 "FROM [ImportEntry]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf (spParam.Value) Is String Then
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstParams.Count > 0 Then strSQL &= " WHERE " & Join(lstParams.ToArray, " AND ")
			' Parameter names are already checked by this point, so a bad sort text is reported
			' only when every parameter name is valid.
			CheckOrderByClause(strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy

			Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()

				Using sqlCmd As New SqlCommand(strSQL, sqlConn)
					sqlCmd.CommandTimeout = 15
					sqlCmd.Parameters.AddRange(aspParams)

					Using sqlDA As New SqlDataAdapter(sqlCmd)
						dt = New clsDtImportEntry
						sqlDA.Fill(dt)
					End Using
				End Using

				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Returns a typed table holding the row with this ID, or an empty table when the ID is absent.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtImportEntry
		Dim dt As clsDtImportEntry

		Try
			Dim strSQL As String = "SELECT " & _
			 "[ID], " & _
			 "[ImportID], " & _
			 "[ItemID], " & _
			 "[Previous], " & _
			 "[New], " & _
			 "[Field], " & _
			 "[AdditionalInfo], " & _
			 "[DBTimeStamp] " & _
			 "FROM [ImportEntry] " & _
			 "WHERE [ID] = @ID"

			Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()

				Using sqlCmd As New SqlCommand(strSQL, sqlConn)
					sqlCmd.CommandTimeout = 15
					sqlCmd.Parameters.AddWithValue("@ID", intID)

					Using sqlDA As New SqlDataAdapter(sqlCmd)
						dt = New clsDtImportEntry
						sqlDA.Fill(dt)
					End Using
				End Using

				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Filters by ID and then sorts; the ID filter matches at most one row when ID is unique, so
	''' the sort matters only otherwise.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtImportEntry
		Dim dt As clsDtImportEntry

		Try
			' The sort text is checked before the SQL string is assembled, because it is
			' concatenated into the statement.
			CheckOrderByClause(strOrderBy)
			Dim strSQL As String = "SELECT " & _
			 "[ID], " & _
			 "[ImportID], " & _
			 "[ItemID], " & _
			 "[Previous], " & _
			 "[New], " & _
			 "[Field], " & _
			 "[AdditionalInfo], " & _
			 "[DBTimeStamp] " & _
			 "FROM [ImportEntry] " & _
			 "WHERE [ID] = @ID " & _
			 "ORDER BY " & strOrderBy

			Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()

				Using sqlCmd As New SqlCommand(strSQL, sqlConn)
					sqlCmd.CommandTimeout = 15
					sqlCmd.Parameters.AddWithValue("@ID", intID)

					Using sqlDA As New SqlDataAdapter(sqlCmd)
						dt = New clsDtImportEntry
						sqlDA.Fill(dt)
					End Using
				End Using

				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbImportEntry.GetDataTable: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
		End Try

		Return dt
	End Function

	''' <summary>
	''' Loads the whole ImportEntry table into a typed data set instead of a standalone table.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsImportEntry
		Dim ds As clsDsImportEntry

		Try
			Dim strSQL As String = "SELECT " & _
			 "[ID], " & _
			 "[ImportID], " & _
			 "[ItemID], " & _
			 "[Previous], " & _
			 "[New], " & _
			 "[Field], " & _
			 "[AdditionalInfo], " & _
			 "[DBTimeStamp] " & _
			 "FROM [ImportEntry]"

			Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()

				Using sqlCmd As New SqlCommand(strSQL, sqlConn)
					sqlCmd.CommandTimeout = 15
					Using sqlDA As New SqlDataAdapter(sqlCmd)
						ds = New clsDsImportEntry
						' Naming the source table maps the results into the data set's table
						' called "ImportEntry", which the adapter creates if the data set lacks
						' one.
						sqlDA.Fill(ds, "ImportEntry")
					End Using
				End Using

				sqlConn.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
		End Try

		' On success the filled data set is returned; any failure has already left the method
		' through the catch, so Nothing is never returned from here.
		Return ds
	End Function

	''' <summary>
	''' Throws if the sort text is not a list of column names with optional ASC or DESC.
	''' </summary>
	Private Shared Sub CheckOrderByClause(ByVal strOrderBy As String)
		' Only a comma-separated list of column names, plain or bracketed and optionally dotted,
		' each with an optional ASC or DESC, passes, e.g. "[ItemID] DESC, [ID]" is accepted, while
		' any other word, ";", quotes, "-" or parentheses is refused; Nothing and "" are not checked.
		If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*((\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*)?$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
	End Sub

#End Region

End Class
