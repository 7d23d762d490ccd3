' Reads rows of the DimensionAttribute table over SqlClient and returns them either as a filled
' clsDsDimensionAttribute dataset or as the first typed row of a clsDtDimensionAttribute table.
' Every method selects the same six columns. The parameter-array overloads turn each parameter
' name, minus its "@", into a column condition and join the conditions with AND; the Like variants
' use LIKE for string values and the others use equality. The Sort variants check the caller's
' ORDER BY text against a pattern before appending it, and the GetDataRow family runs its command
' inside the given transaction. Calls share no state: each builds, runs and disposes its own
' command and adapter, and every failure except a thread abort comes back as an
' ApplicationException that wraps the original.
Partial Friend NotInheritable Class clsDbDimensionAttribute

	'********************************************************************************
	'* clsDbDimensionAttribute.vb                                                   *
	'* Generated 12-Apr-11 16:35:56.                                                *
	'* Template file: data-layer.vbt                                                *
	'*                                                                              *
	'* Provides methods for retrieving, updating, inserting and deleting records    *
	'* from table "DimensionAttribute".                                             *
	'********************************************************************************

#Region " GetDataSet() methods"

	''' <summary>
	''' Returns every row whose columns equal the given parameters, or all rows when none are given.
	''' SqlDataAdapter.Fill opens a closed connection for the call and closes it afterwards, and it
	''' leaves an open connection open, so the caller may pass either.
	''' </summary>
	Friend Shared Function GetDataSet(scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		Dim astrConds As List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Try
			astrConds = New List(Of String)
			Dim strSql As String = _
				"SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"
			' Add "WHERE" clause.
			For Each spParam In aspParams
				' A name without the leading "@" is refused before any SQL runs, because the
				' column name is taken from it and the same name also serves as the SQL
				' placeholder.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim removes "@" from both ends, so "@DimensionId" becomes "[DimensionId] =
				' @DimensionId". The name goes into the SQL as typed, so it must match a column of
				' the table, or the server's error is wrapped below.
				astrConds.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam
			' Two parameters "@DimensionId" and "@Code" give " WHERE [DimensionId] = @DimensionId
			' AND [Code] = @Code". An empty array adds nothing, and the query returns the whole
			' table.
			If astrConds.Count > 0 Then strSql &= " WHERE " & Join(astrConds.ToArray(), " AND ")
			Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection)
				' Fifteen seconds; a query that runs longer raises a SqlException, which the outer
				' handler wraps.
				cmdToExecute.CommandTimeout = 15
				' Values travel as real parameters, not as text in the SQL. A parameter object
				' that another command's collection still holds is refused here, and that error is
				' wrapped as well.
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
					GetDataSet = New clsDsDimensionAttribute()
					' The table name maps the result into the dataset's DimensionAttribute table.
					' Assigning to the function name sets the return value; if Fill throws, the
					' catch rethrows, so no partly filled dataset reaches the caller.
					daToExecute.Fill(GetDataSet, "DimensionAttribute")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			' Thread aborts pass through unwrapped. This handler must stay ahead of the general
			' one, which would otherwise wrap them.
			Throw
		Catch ex As Exception
			' Every other failure, including a null element or a null parameter array, is wrapped
			' with the table name, and the original stays reachable as InnerException.
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Uses the same filter as the plain overload and appends an optional ORDER BY after the WHERE
	''' clause.
	''' </summary>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		Dim astrConds As List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Try
			astrConds = New List(Of String)
			Dim strSql As String = _
				"SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"
			' Add "WHERE" clause.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				astrConds.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam
			If astrConds.Count > 0 Then strSql &= " WHERE " & Join(astrConds.ToArray(), " AND ")
			' Only word characters, brackets, whitespace, commas and dots may appear.
			' "[DisplayOrder] DESC, [Code]" passes and "Code;" is refused. An empty string passes
			' and leaves the ORDER BY out. A null sort string makes IsMatch throw, which surfaces
			' as the wrapped ApplicationException below.
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' The trim lets a whitespace-only sort string, which the pattern accepts, leave out
			' the ORDER BY instead of producing an empty one.
			If strOrderBy.Trim() <> "" Then strSql &= " ORDER BY " & strOrderBy
			Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
					GetDataSetSort = New clsDsDimensionAttribute()
					daToExecute.Fill(GetDataSetSort, "DimensionAttribute")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

	Friend Shared Function GetDataSetLike(scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		Dim astrConds As List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Try
			astrConds = New List(Of String)
			Dim strSql As String = _
				"SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"
			' Add "WHERE" clause.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The test looks at the runtime value, not the parameter's declared SqlDbType. An
				' integer, a DBNull or an unset value falls through to equality.
				If TypeOf spParam.Value Is String Then
					astrConds.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' With a DBNull value this becomes a comparison with NULL, which matches no
					' row under SQL Server's default ANSI_NULLS setting.
					astrConds.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next spParam
			' Mixed types combine: "@DimensionId" 5 and "@Attribute" "Col%" give " WHERE
			' [DimensionId] = @DimensionId AND [Attribute] LIKE @Attribute".
			If astrConds.Count > 0 Then strSql &= " WHERE " & Join(astrConds.ToArray(), " AND ")
			Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
					GetDataSetLike = New clsDsDimensionAttribute()
					daToExecute.Fill(GetDataSetLike, "DimensionAttribute")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Applies LIKE filtering as in GetDataSetLike, then the validated optional ORDER BY.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		Dim astrConds As List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Try
			astrConds = New List(Of String)
			Dim strSql As String = _
				"SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"
			' Add "WHERE" clause.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					astrConds.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrConds.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next spParam
			If astrConds.Count > 0 Then strSql &= " WHERE " & Join(astrConds.ToArray(), " AND ")
			' Uses the same sort check as GetDataSetSort. "dbo.[DimensionAttribute].[Code] DESC,
			' Id" passes through the dotted-name branch, while "Code--" fails because the dashes
			' match nothing the pattern allows.
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' The ORDER BY goes last, after any WHERE, because SQL requires it at the end of this
			' SELECT.
			If strOrderBy.Trim() <> "" Then strSql &= " ORDER BY " & strOrderBy
			Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
					GetDataSetLikeSort = New clsDsDimensionAttribute()
					daToExecute.Fill(GetDataSetLikeSort, "DimensionAttribute")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region " GetDataSet(@Id) methods"

	''' <summary>
	''' Returns the rows whose Id equals intId. The dataset is empty, not Nothing, when no row has
	''' that id.
	''' </summary>
	Friend Shared Function GetDataSet(scConnection As SqlClient.SqlConnection, intId As Int32) As clsDsDimensionAttribute
		Try
			Dim strSql As String = _
				"SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute] " & _
				"WHERE [Id] = @Id"
			Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Int32 argument, so @Id is sent as an
				' int.
				cmdToExecute.Parameters.AddWithValue("@Id", intId)
				Using daToExecute As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
					GetDataSet = New clsDsDimensionAttribute()
					daToExecute.Fill(GetDataSet, "DimensionAttribute")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' The sort text is checked first, before any SQL is built, so a refused expression never
	''' reaches the server.
	''' </summary>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlClient.SqlConnection, intId As Int32) As clsDsDimensionAttribute
		Try
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' The If operator appends " ORDER BY " only for a non-blank sort string; a blank one
			' leaves the plain Id query.
			Dim strSql As String = _
				"SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute] " & _
				"WHERE [Id] = @Id" & _
				If(strOrderBy.Trim() = "", "", " ORDER BY " & strOrderBy)
			Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@Id", intId)
				Using daToExecute As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
					GetDataSetSort = New clsDsDimensionAttribute()
					daToExecute.Fill(GetDataSetSort, "DimensionAttribute")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region " GetRecord() methods"

	''' <summary>
	''' Runs the same Id query as GetDataSet(scConnection, intId) and also returns a whole dataset,
	''' not a single row. Callers read the row from its DimensionAttribute table.
	''' </summary>
	Friend Shared Function GetRecord(scConnection As SqlClient.SqlConnection, intId As Int32) As clsDsDimensionAttribute
		Try
			Dim strSql As String = _
				"SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute] " & _
				"WHERE [Id] = @Id"
			Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddWithValue("@Id", intId)
				Using daToExecute As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
					GetRecord = New clsDsDimensionAttribute()
					daToExecute.Fill(GetRecord, "DimensionAttribute")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetRecord: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Builds its equality filter the same way as the parameter-array GetDataSet, so every matching
	''' row comes back, not only the first.
	''' </summary>
	Friend Shared Function GetRecord(scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		Dim astrConds As List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Try
			astrConds = New List(Of String)
			Dim strSql As String = _
				"SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"
			' Add "WHERE" clause.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				astrConds.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam
			If astrConds.Count > 0 Then strSql &= " WHERE " & Join(astrConds.ToArray(), " AND ")
			Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
					GetRecord = New clsDsDimensionAttribute()
					daToExecute.Fill(GetRecord, "DimensionAttribute")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetRecord: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' String values use LIKE as in GetDataSetLike, and the result is the full dataset of matches.
	''' </summary>
	Friend Shared Function GetRecordLike(scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDimensionAttribute
		Dim astrConds As List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Try
			astrConds = New List(Of String)
			Dim strSql As String = _
				"SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"
			' Add "WHERE" clause.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					astrConds.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrConds.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next spParam
			If astrConds.Count > 0 Then strSql &= " WHERE " & Join(astrConds.ToArray(), " AND ")
			Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
					GetRecordLike = New clsDsDimensionAttribute()
					daToExecute.Fill(GetRecordLike, "DimensionAttribute")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetRecord: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region " GetDataRow() methods"

	''' <summary>
	''' Returns the first row of the unfiltered table, or Nothing when the table is empty. With no
	''' ORDER BY, the server decides which row comes first.
	''' </summary>
	Friend Shared Function GetDataRow(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction) As clsDbDimensionAttribute.clsDrDimensionAttribute
		' Preset so that an empty result leaves Nothing as the return value.
		GetDataRow = Nothing
		Try
			Dim strSql As String = _
				"SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"
			' When a local transaction is pending on this connection, it must be passed here,
			' because SqlCommand refuses to run on such a connection without it. Nothing is
			' accepted when no transaction is pending.
			Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				Using daToExecute As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
					Using tblToFill As clsDbDimensionAttribute.clsDtDimensionAttribute = New clsDbDimensionAttribute.clsDtDimensionAttribute()
						' Fill loads every selected row, even though only the first is kept.
						daToExecute.Fill(tblToFill)
						If tblToFill.Rows.Count > 0 Then
							' The cast relies on the typed table producing clsDrDimensionAttribute
							' rows; if it did not, the InvalidCastException would be wrapped
							' below.
							GetDataRow = DirectCast(tblToFill.Rows(0), clsDbDimensionAttribute.clsDrDimensionAttribute)
						End If
					End Using
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataRow: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Filters by equality like the parameter-array GetDataSet, within the given transaction, and
	''' keeps only the first matching row.
	''' </summary>
	Friend Shared Function GetDataRow(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter) As clsDbDimensionAttribute.clsDrDimensionAttribute
		Dim astrConds As List(Of String)
		Dim spParam As SqlClient.SqlParameter
		GetDataRow = Nothing
		Try
			astrConds = New List(Of String)
			Dim strSql As String = _
				"SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"
			' Add "WHERE" clause.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				astrConds.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam
			If astrConds.Count > 0 Then strSql &= " WHERE " & Join(astrConds.ToArray(), " AND ")
			Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
					Using tblToFill As clsDbDimensionAttribute.clsDtDimensionAttribute = New clsDbDimensionAttribute.clsDtDimensionAttribute()
						daToExecute.Fill(tblToFill)
						' When several rows match, the first one returned is kept; when none
						' match, the preset Nothing stays.
						If tblToFill.Rows.Count > 0 Then
							GetDataRow = DirectCast(tblToFill.Rows(0), clsDbDimensionAttribute.clsDrDimensionAttribute)
						End If
					End Using
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataRow: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

	Friend Shared Function GetDataRowLike(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter) As clsDbDimensionAttribute.clsDrDimensionAttribute
		Dim astrConds As List(Of String)
		Dim spParam As SqlClient.SqlParameter
		GetDataRowLike = Nothing
		Try
			astrConds = New List(Of String)
			Dim strSql As String = _
				"SELECT [Id], [Attribute], [Code], [DisplayOrder], [DimensionId], [DBTimeStamp] " & _
				"FROM [DimensionAttribute]"
			' Add "WHERE" clause.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The same runtime-type test as in GetDataSetLike chooses between LIKE and
				' equality for each parameter.
				If TypeOf spParam.Value Is String Then
					astrConds.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					astrConds.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next spParam
			If astrConds.Count > 0 Then strSql &= " WHERE " & Join(astrConds.ToArray(), " AND ")
			Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)
				Using daToExecute As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)
					Using tblToFill As clsDbDimensionAttribute.clsDtDimensionAttribute = New clsDbDimensionAttribute.clsDtDimensionAttribute()
						daToExecute.Fill(tblToFill)
						If tblToFill.Rows.Count > 0 Then
							GetDataRowLike = DirectCast(tblToFill.Rows(0), clsDbDimensionAttribute.clsDrDimensionAttribute)
						End If
					End Using
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDimensionAttribute.GetDataRow: Error retrieving data from table ""DimensionAttribute"": " & ex.Message, ex)
		End Try
	End Function

#End Region

End Class
