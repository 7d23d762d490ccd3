' Reads rows of the Taskpad table through SqlClient and returns them as a filled clsDsTaskpad, a
' clsDtTaskpad, or a single clsDrTaskpad. Every method selects the same five columns. Each either
' filters on one ID, builds a WHERE clause from caller-supplied SqlParameters, or reads the whole
' table, and the Sort variants append the caller's ORDER BY text. Each method sets a 15-second
' command timeout and lets a SqlDataAdapter fill the result. Any failure other than a thread abort
' is wrapped in an ApplicationException that keeps the original as its inner exception. The
' methods share no state, and the row and table methods take a SqlTransaction so that the read
' runs inside the caller's transaction.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTaskpad

#Region " Get a filled dataset with name pattern "

	'///<summary>Gets a dataset with all fields intialised with name like</summary>
	Friend Shared Function GetDataSetLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsTaskpad

		' Wrapping everything except a thread abort gives callers one exception type for
		' connection, SQL and query-building errors alike, while InnerException keeps the original
		' cause.
		Try
			Dim astrKeyValues As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"

			' Each parameter's name, stripped of '@', is used as the column name, so a caller
			' filters a column by naming the parameter after it. For example, @TaskpadName with
			' value "Tool%" yields "[TaskpadName] LIKE @TaskpadName", and @HQID with value 3
			' yields "[HQID] = @HQID".
			For Each spThis As SqlParameter In aspParams
				' The name check runs before any SQL is sent, so a misnamed parameter fails before
				' the database is reached; this ApplicationException is then caught below and
				' wrapped again.
				If Not spThis.ParameterName.StartsWith("@") Then Throw _
				 New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				' Only values whose runtime type is String get LIKE, so the caller controls
				' matching by putting % or _ wildcards into the value itself; all other value
				' types get an equality test.
				If TypeOf spThis.Value Is System.String Then
					astrKeyValues.Add( _
					 "[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					astrKeyValues.Add( _
					 "[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next

			' With no parameters the list stays empty, no WHERE is added, and every row of Taskpad
			' is returned. Several conditions are joined with AND: @HQID = 3 plus @TaskpadName =
			' "A%" gives "WHERE [HQID] = @HQID AND [TaskpadName] LIKE @TaskpadName".
			If astrKeyValues.Count > 0 Then
				strSql &= " WHERE " & Join(astrKeyValues.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSql, scConnection)
				With scCommand
					' The timeout is in seconds, so a query still running after 15 seconds raises
					' a SqlException, which the Catch below wraps.
					.CommandTimeout = 15
					' AddRange attaches the caller's SqlParameter objects themselves, and
					' SqlClient refuses a parameter already held by another command's collection,
					' so callers should pass new parameter objects on each call.
					.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						' Fill opens the connection if it is closed and closes it again
						' afterwards, leaving an already open connection open. The rows go into
						' the table named Taskpad inside the new clsDsTaskpad.
						GetDataSetLike = New clsDsTaskpad
						sdaDataAdapter.Fill(GetDataSetLike, "Taskpad")
					End Using
				End With
			End Using

		Catch exc As System.Threading.ThreadAbortException
			' A thread abort is rethrown untouched so it is not turned into the
			' ApplicationException below.
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTaskpad.GetDataSet: Error retrieving data from table ""Taskpad"": " & _
			 exc.Message, exc)

		End Try
	End Function

	'///<summary>Gets a dataset with all fields intialised with name like</summary>
	Friend Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsTaskpad

		' Builds the same filter as GetDataSetLike; the only difference is the ORDER BY added
		' after the WHERE clause.
		Try
			Dim astrKeyValues As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"

			For Each spThis As SqlParameter In aspParams
				If Not spThis.ParameterName.StartsWith("@") Then Throw _
				 New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				If TypeOf spThis.Value Is System.String Then
					astrKeyValues.Add( _
					 "[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					astrKeyValues.Add( _
					 "[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next

			If astrKeyValues.Count > 0 Then
				strSql &= " WHERE " & Join(astrKeyValues.ToArray, " AND ")
			End If

			' strOrderBy is inserted into the SQL text as written, not as a parameter, so it must
			' be a valid ORDER BY list such as "[TaskpadName] DESC, [ID]". It is appended after
			' the WHERE clause because SQL requires ORDER BY to come last.
			strSql &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSql, scConnection)
				With scCommand
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataSetLikeSort = New clsDsTaskpad
						sdaDataAdapter.Fill(GetDataSetLikeSort, "Taskpad")
					End Using
				End With
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTaskpad.GetDataSet: Error retrieving data from table ""Taskpad"": " & _
			 exc.Message, exc)

		End Try
	End Function

#End Region

#Region " Get a filled dataset "

	'///<summary>Gets a dataset with all fields intialised</summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	 ) As clsDsTaskpad

		' If no row has intID, the Taskpad table in the returned dataset is simply empty; the
		' dataset itself is still returned.
		Try
			Dim strSql As String = _
			 "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad] WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSql, scConnection)
				With scCommand
					.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int.
					.Parameters.AddWithValue("@ID", intID)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataSet = New clsDsTaskpad
						sdaDataAdapter.Fill(GetDataSet, "Taskpad")
					End Using
				End With
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTaskpad.GetDataSet: Error retrieving data from table ""Taskpad"": " & _
			 exc.Message, exc)

		End Try
	End Function

	'///<summary>Gets a dataset with all fields intialised</summary>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	 ) As clsDsTaskpad

		Try
			' With a single ID the ORDER BY only affects the result when several rows share that
			' ID; the order text is appended as written, as in GetDataSetLikeSort.
			Dim strSql As String = _
			 "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad] WHERE [ID] = @ID" & _
			 " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSql, scConnection)
				With scCommand
					.CommandTimeout = 15
					.Parameters.AddWithValue("@ID", intID)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsTaskpad
						sdaDataAdapter.Fill(GetDataSetSort, "Taskpad")
					End Using
				End With
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTaskpad.GetDataSet: Error retrieving data from table ""Taskpad"": " & _
			 exc.Message, exc)

		End Try
	End Function

#End Region

#Region " Get a record "

	'///<summary>Gets a dataset with all fields intialised</summary>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer _
	 ) As clsDsTaskpad

		' Runs the same query and returns the same result as GetDataSet; only the wording of the
		' wrapped error message differs.
		Try
			Dim strSql As String = _
			 "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad] WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSql, scConnection)
				With scCommand
					.CommandTimeout = 15
					.Parameters.AddWithValue("@ID", intID)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetRecord = New clsDsTaskpad
						sdaDataAdapter.Fill(GetRecord, "Taskpad")
					End Using
				End With
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTaskpad.GetRecord: Error retrieving data from table ""Taskpad"": " & _
			 exc.Message, exc)

		End Try
	End Function

	'///<summary>Gets a dataset with all fields intialised</summary>
	Friend Shared Function GetRecord( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsTaskpad

		' Unlike the Like variants, every condition here is an equality test whatever the value
		' type, so a String value is matched exactly and % is not treated as a wildcard.
		Try
			Dim astrKeyValues As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"

			' A call such as GetRecord(conn, 5) resolves to the Integer overload above, so this
			' overload runs only when SqlParameter arguments are passed.
			For Each spThis As SqlParameter In aspParams
				If Not spThis.ParameterName.StartsWith("@") Then Throw _
				 New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				astrKeyValues.Add( _
				 "[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
			Next

			If astrKeyValues.Count > 0 Then
				strSql &= " WHERE " & Join(astrKeyValues.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSql, scConnection)
				With scCommand
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetRecord = New clsDsTaskpad
						sdaDataAdapter.Fill(GetRecord, "Taskpad")
					End Using
				End With
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTaskpad.GetRecord: Error retrieving data from table ""Taskpad"": " & _
			 exc.Message, exc)

		End Try
	End Function

	'///<summary>Gets a dataset with all fields intialised</summary>
	Friend Shared Function GetRecordLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsTaskpad

		' Applies the same LIKE-for-strings rule as GetDataSetLike and returns the same result
		' type as GetRecord.
		Try
			Dim astrKeyValues As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"

			For Each spThis As SqlParameter In aspParams
				If Not spThis.ParameterName.StartsWith("@") Then Throw _
				 New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				If TypeOf spThis.Value Is System.String Then
					astrKeyValues.Add( _
					 "[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					astrKeyValues.Add( _
					 "[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next

			If astrKeyValues.Count > 0 Then
				strSql &= " WHERE " & Join(astrKeyValues.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSql, scConnection)
				With scCommand
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetRecordLike = New clsDsTaskpad
						sdaDataAdapter.Fill(GetRecordLike, "Taskpad")
					End Using
				End With
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTaskpad.GetRecord: Error retrieving data from table ""Taskpad"": " & _
			 exc.Message, exc)

		End Try
	End Function

#End Region

#Region " Get a data row "

	'///<summary>Gets the first datarow of the table</summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction _
	 ) As clsDbTaskpad.clsDrTaskpad
		' Starting from Nothing lets the method return Nothing when the query yields no rows.
		GetDataRow = Nothing

		Try
			Dim strSql As String = _
			 "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"

			' Passing stTransaction enlists the command in the caller's transaction. SqlClient
			' rejects a command without it while the connection has a pending local transaction,
			' and accepts Nothing when there is none.
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				With scCommand
					.CommandTimeout = 15

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						Using dtTable As New clsDbTaskpad.clsDtTaskpad
							' The whole table is read and then only its first row is kept; because
							' the query has no ORDER BY, which row comes first is up to the
							' server.
							sdaDataAdapter.Fill(dtTable)
							If dtTable.Rows.Count > 0 Then
								' The CType succeeds only if clsDtTaskpad creates its rows as
								' clsDrTaskpad; any other row type would raise an exception, which
								' the Catch below wraps.
								GetDataRow = CType(dtTable.Rows(0), clsDbTaskpad.clsDrTaskpad)
							End If
						End Using
					End Using
				End With
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTaskpad.GetDataRow: Error retrieving data from table ""Taskpad"": " & _
			 exc.Message, exc)

		End Try
	End Function

	'///<summary>Gets a datarow with one database key field</summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDbTaskpad.clsDrTaskpad
		' Filters with an equality test on every parameter, as GetRecord does, but keeps only the
		' first matching row or returns Nothing. If several rows match, the rest are discarded.
		GetDataRow = Nothing

		Try
			Dim astrKeyValues As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"
			For Each spThis As SqlParameter In aspParams
				If Not spThis.ParameterName.StartsWith("@") Then Throw _
				 New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				astrKeyValues.Add( _
				 "[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
			Next

			' With no conditions the query covers the whole table, so the result is the same first
			' row the parameterless overload returns.
			If astrKeyValues.Count > 0 Then
				strSql &= " WHERE " & Join(astrKeyValues.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				With scCommand
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						Using dtTable As New clsDbTaskpad.clsDtTaskpad
							sdaDataAdapter.Fill(dtTable)
							If dtTable.Rows.Count > 0 Then
								GetDataRow = CType(dtTable.Rows(0), clsDbTaskpad.clsDrTaskpad)
							End If
						End Using
					End Using
				End With
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTaskpad.GetDataRow: Error retrieving data from table ""Taskpad"": " & _
			 exc.Message, exc)

		End Try
	End Function

	'///<summary>Gets a datarow with one database key field</summary>
	Friend Shared Function GetDataRowLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDbTaskpad.clsDrTaskpad
		' Combines the LIKE-for-strings filter with first-row selection, so a pattern such as
		' "Tool%" that matches several rows returns just one of them, chosen by the order the
		' server returns.
		GetDataRowLike = Nothing

		Try
			Dim astrKeyValues As New List(Of String)
			Dim strSql As String = _
			 "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"
			For Each spThis As SqlParameter In aspParams
				If Not spThis.ParameterName.StartsWith("@") Then Throw _
				 New ApplicationException( _
				 "Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
				If TypeOf spThis.Value Is System.String Then
					astrKeyValues.Add( _
					 "[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
				Else
					astrKeyValues.Add( _
					 "[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
				End If
			Next

			If astrKeyValues.Count > 0 Then
				strSql &= " WHERE " & Join(astrKeyValues.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				With scCommand
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						Using dtTable As New clsDbTaskpad.clsDtTaskpad
							sdaDataAdapter.Fill(dtTable)
							If dtTable.Rows.Count > 0 Then
								GetDataRowLike = CType(dtTable.Rows(0), clsDbTaskpad.clsDrTaskpad)
							End If
						End Using
					End Using
				End With
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTaskpad.GetDataRow: Error retrieving data from table ""Taskpad"": " & _
			 exc.Message, exc)

		End Try
	End Function

	'///<summary>Gets a datarow with one database key field</summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer _
	 ) As clsDbTaskpad.clsDrTaskpad
		' Returns Nothing when no row has intID, so callers must check for Nothing before reading
		' any field.
		GetDataRow = Nothing

		Try
			Dim strSql As String = _
			 "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad] WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				With scCommand
					.CommandTimeout = 15
					.Parameters.AddWithValue("@ID", intID)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						Using dtTable As New clsDbTaskpad.clsDtTaskpad
							sdaDataAdapter.Fill(dtTable)
							If dtTable.Rows.Count > 0 Then
								GetDataRow = CType(dtTable.Rows(0), clsDbTaskpad.clsDrTaskpad)
							End If
						End Using
					End Using
				End With
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTaskpad.GetDataRow: Error retrieving data from table ""Taskpad"": " & _
			 exc.Message, exc)

		End Try
	End Function

#End Region

#Region " Get a data table "

	''' <summary>
	''' Returns every row of Taskpad in a clsDtTaskpad filled directly, without a surrounding
	''' dataset.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction _
	 ) As clsDbTaskpad.clsDtTaskpad

		Try
			Dim strSql As String = _
			 "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]"

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				With scCommand
					.CommandTimeout = 15

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						' Unlike the table in the GetDataRow methods, this one is not placed in a
						' Using block because it is the return value and must stay usable after
						' the method ends.
						GetDataTable = New clsDbTaskpad.clsDtTaskpad
						sdaDataAdapter.Fill(GetDataTable)
					End Using
				End With
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & _
			 exc.Message, exc)

		End Try
	End Function

	''' <summary>
	''' Reads the whole table as GetDataTable does, with strOrderBy appended as written as the
	''' query's only ordering.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction _
	 ) As clsDbTaskpad.clsDtTaskpad

		Try
			Dim strSql As String = _
			 "SELECT [ID], [TaskpadName], [Layout], [HQID], [DBTimeStamp] FROM [Taskpad]" & _
			 " ORDER BY " & strOrderBy

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				With scCommand
					.CommandTimeout = 15

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataTableSort = New clsDbTaskpad.clsDtTaskpad
						sdaDataAdapter.Fill(GetDataTableSort)
					End Using
				End With
			End Using

		Catch exc As System.Threading.ThreadAbortException
			Throw

		Catch exc As Exception
			Throw New ApplicationException( _
			 "clsDbTaskpad.GetDataTable: Error retrieving data from table ""Taskpad"": " & _
			 exc.Message, exc)

		End Try
	End Function

#End Region

End Class
