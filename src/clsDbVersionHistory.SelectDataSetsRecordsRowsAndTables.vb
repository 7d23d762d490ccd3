' Reads rows of the VersionHistory table into typed containers: a typed DataSet
' (clsDsVersionHistory), a single typed row, or a typed table. Every method runs one SELECT of the
' same six columns through a SqlDataAdapter on a connection the caller passes in, with a 15-second
' command timeout. Parameter-array overloads build their WHERE clause from the parameter names,
' one condition per parameter joined with AND; the "Like" variants use LIKE for string values, and
' the "Sort" variants append a caller-supplied ORDER BY once it passes a pattern check. Failures
' other than a thread abort are rethrown as ApplicationException with the original kept as the
' inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbVersionHistory

#Region " Methods "

#Region " Get Typed DataSet "

	#Region " Get DataSet "

		''' <summary>
		''' Fills a new typed DataSet with the VersionHistory rows that equal every supplied
		''' parameter, ordered by strOrderBy when it is not empty. Each parameter name, minus its
		''' '@', must be a column of VersionHistory; otherwise the server rejects the query and the
		''' error comes back wrapped.
		''' </summary>
		Friend Shared Function GetDataSetSort( _
				ByVal strOrderBy As String, _
				ByVal scConnection As SqlConnection, _
				ByVal ParamArray aspParams() As SqlParameter) _
				As clsDsVersionHistory

			Try
				Dim lstWhereColumns As New List(Of String)
				Dim spParam As SqlParameter
				Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"


				' Each parameter adds one equality test, so the filters are ANDed together in the
				' order the caller passed them.
				For Each spParam In aspParams
					' This exception is thrown inside the Try, so the general Catch below wraps it
					' again; callers see an ApplicationException whose inner exception carries
					' this message.
					If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					' Trim("@") strips '@' from both ends, so a parameter named "@StoreID" yields
					' "[StoreID] = @StoreID", and the value itself travels only as a parameter.
					lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
				Next
				' With no parameters there is no WHERE clause, so every row of the table is
				' returned.
				If lstWhereColumns.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhereColumns.ToArray, " AND ")
				' Accepts only a comma-separated list of column names, bare or bracketed and
				' optionally dot-qualified, each optionally followed by ASC or DESC, in any letter
				' case; "[Date] DESC, ID" passes, while anything with parentheses, quotes or
				' semicolons is rejected before it reaches the SQL text.
				If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
				' Nothing and "" both mean no ordering; the pattern check above lets an empty
				' string through, and this test then skips it.
				If Not String.IsNullOrEmpty(strOrderBy) Then strSql = strSql & " ORDER BY " & strOrderBy


				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' The caller's SqlParameter objects are attached directly to this command, and
					' a SqlParameter can belong to only one parameter collection at a time, so the
					' same instances cannot also be added to another command while this one holds
					' them.
					scCommand.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						' The DataSet is created only after the command and adapter exist, so on
						' failure the function returns no partly built result and throws instead.
						GetDataSetSort = New clsDsVersionHistory
						' Fill opens the connection itself if it is closed and closes it again
						' afterwards, and leaves an already open connection open; the rows go into
						' the DataSet's "VersionHistory" table.
						sdaDataAdapter.Fill(GetDataSetSort, "VersionHistory")
					End Using
				End Using

			Catch ex As System.Threading.ThreadAbortException
				' Caught before the general handler so a thread abort is passed on unchanged
				' rather than wrapped in ApplicationException.
				Throw

			Catch ex As System.Exception
				' The original exception is kept as the inner exception, and its message is
				' appended to the table name for context.
				Throw New ApplicationException( _
						"clsDbVersionHistory.GetDataSet: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Like GetDataSetSort with parameters but unordered, and string-valued parameters are
		''' matched with LIKE instead of =.
		''' </summary>
		Friend Shared Function GetDataSetLike( _
				ByVal scConnection As SqlConnection, _
				ByVal ParamArray aspParams() As SqlParameter) _
				As clsDsVersionHistory

			Try
				Dim lstWhereColumns As New List(Of String)
				Dim spParam As SqlParameter
				Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"


				For Each spParam In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					' The value's runtime type picks the operator: a String value is treated as a
					' LIKE pattern, so "@Description" with value "%patch%" finds any description
					' containing that text, and a value without wildcards matches the whole text.
					' Int32, DateTime or DBNull values get "=", and under SQL rules "= NULL" is
					' never true.
					If TypeOf spParam.Value Is String Then
						lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
					Else
						lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
					End If
				Next
				If lstWhereColumns.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhereColumns.ToArray, " AND ")


				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataSetLike = New clsDsVersionHistory
						sdaDataAdapter.Fill(GetDataSetLike, "VersionHistory")
					End Using
				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw

			Catch ex As System.Exception
				Throw New ApplicationException( _
						"clsDbVersionHistory.GetDataSet: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Combines both behaviours: string parameters filter with LIKE, others with =, and a
		''' non-empty, pattern-checked strOrderBy is appended after the WHERE clause.
		''' </summary>
		Friend Shared Function GetDataSetLikeSort( _
				ByVal strOrderBy As String, _
				ByVal scConnection As SqlConnection, _
				ByVal ParamArray aspParams() As SqlParameter) _
				As clsDsVersionHistory

			Try
				Dim lstWhereColumns As New List(Of String)
				Dim spParam As SqlParameter
				Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"


				For Each spParam In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					If TypeOf spParam.Value Is String Then
						lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
					Else
						lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
					End If
				Next
				If lstWhereColumns.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhereColumns.ToArray, " AND ")
				If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
				If Not String.IsNullOrEmpty(strOrderBy) Then strSql = strSql & " ORDER BY " & strOrderBy


				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataSetLikeSort = New clsDsVersionHistory
						sdaDataAdapter.Fill(GetDataSetLikeSort, "VersionHistory")
					End Using
				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw

			Catch ex As System.Exception
				Throw New ApplicationException( _
						"clsDbVersionHistory.GetDataSet: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Fills a new typed DataSet with the row whose ID equals intID; if no row has that ID, the
		''' DataSet comes back with an empty VersionHistory table rather than Nothing.
		''' </summary>
		Friend Shared Function GetDataSet( _
				ByVal scConnection As SqlConnection, _
				ByVal intID As Int32) _
				As clsDsVersionHistory

			Try
				Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory] WHERE [ID] = @ID"

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as
					' an int.
					scCommand.Parameters.AddWithValue("@ID", intID)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataSet = New clsDsVersionHistory
						sdaDataAdapter.Fill(GetDataSet, "VersionHistory")
					End Using
				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw

			Catch ex As System.Exception
				Throw New ApplicationException( _
						"clsDbVersionHistory.GetDataSet: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Same single-ID query as GetDataSet, with an optional ORDER BY; because ID is filtered by
		''' equality, the ordering only matters if several rows can share an ID.
		''' </summary>
		Friend Shared Function GetDataSetSort( _
				ByVal strOrderBy As String, _
				ByVal scConnection As SqlConnection, _
				ByVal intID As Int32) _
				As clsDsVersionHistory

			Try
				' Checked before any SQL is built, so a rejected clause fails without creating a
				' command or touching the connection.
				If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
				Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory] WHERE [ID] = @ID"
				If Not String.IsNullOrEmpty(strOrderBy) Then strSql = strSql & " ORDER BY " & strOrderBy

				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsVersionHistory
						sdaDataAdapter.Fill(GetDataSetSort, "VersionHistory")
					End Using
				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw

			Catch ex As System.Exception
				Throw New ApplicationException( _
						"clsDbVersionHistory.GetDataSet: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
			End Try

		End Function

	#End Region

	#Region " Get Typed Record "

		''' <summary>
		''' Returns the same typed DataSet as GetDataSet for one ID; although it is named for a
		''' record, it returns the whole DataSet rather than a row, and the DataSet is empty when
		''' the ID is not found.
		''' </summary>
		Friend Shared Function GetRecord( _
				ByVal scConnection As SqlConnection, _
				ByVal intID As Int32) _
				As clsDsVersionHistory

			Try
				' Create the command
				Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory] WHERE [ID] = @ID"
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)

					' Create the adapter and fill the record
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetRecord = New clsDsVersionHistory
						sdaDataAdapter.Fill(GetRecord, "VersionHistory")
					End Using
				End Using

			Catch ex As Threading.ThreadAbortException
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbVersionHistory.GetRecord: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Equality-filtered fetch into a typed DataSet; every row matching all parameters is
		''' loaded, not just one, and no parameters means the whole table.
		''' </summary>
		Friend Shared Function GetRecord( _
				ByVal scConnection As SqlConnection, _
				ByVal ParamArray aspParams() As SqlParameter) _
				As clsDsVersionHistory

			Try
				Dim lstWhereColumns As New List(Of String)
				Dim spParam As SqlParameter
				Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"


				For Each spParam In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
				Next
				If lstWhereColumns.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhereColumns.ToArray, " AND ")


				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetRecord = New clsDsVersionHistory
						sdaDataAdapter.Fill(GetRecord, "VersionHistory")
					End Using
				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw

			Catch ex As System.Exception
				Throw New ApplicationException("clsDbVersionHistory.GetRecord: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Typed DataSet fetch that uses LIKE for string parameter values and = for every other
		''' value, ANDing all conditions.
		''' </summary>
		Friend Shared Function GetRecordLike( _
				ByVal scConnection As SqlConnection, _
				ByVal ParamArray aspParams() As SqlParameter) _
				As clsDsVersionHistory

			Try
				Dim lstWhereColumns As New List(Of String)
				Dim spParam As SqlParameter
				Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"


				For Each spParam In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					If TypeOf spParam.Value Is String Then
						lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
					Else
						lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
					End If
				Next
				If lstWhereColumns.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhereColumns.ToArray, " AND ")


				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetRecordLike = New clsDsVersionHistory
						sdaDataAdapter.Fill(GetRecordLike, "VersionHistory")
					End Using
				End Using

			Catch ex As System.Threading.ThreadAbortException
				Throw

			Catch ex As System.Exception
				Throw New ApplicationException("clsDbVersionHistory.GetRecord: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
			End Try

		End Function

	#End Region

	#Region " Get Typed Datarow "

		''' <summary>
		''' Returns the first row of the whole VersionHistory table as a typed row, or Nothing if
		''' the table is empty. The query has no ORDER BY, so SQL does not promise which row comes
		''' first.
		''' </summary>
		Friend Shared Function GetDataRow( _
				ByVal scConnection As SqlConnection, _
				ByVal stTransaction As SqlTransaction) _
				As clsDbVersionHistory.clsDrVersionHistory

			' Set before the Try so the function returns Nothing, not an unassigned value, when
			' the query finds no rows.
			GetDataRow = Nothing
			Try
				Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"
				' The command joins stTransaction; when the connection has an open local
				' transaction, SqlClient requires the command to carry it, so callers inside a
				' transaction must pass that same transaction.
				Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
					scCommand.CommandTimeout = 15
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						' The typed table makes Fill build rows of clsDrVersionHistory, which the
						' DirectCast below depends on.
						Using dtDataTable As New clsDbVersionHistory.clsDtVersionHistory
							sdaDataAdapter.Fill(dtDataTable)
							' Only the first filled row is returned; any further rows are dropped
							' along with the table.
							If dtDataTable.Rows.Count > 0 Then GetDataRow = DirectCast(dtDataTable.Rows(0), clsDbVersionHistory.clsDrVersionHistory)
						End Using
					End Using
				End Using
			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As System.Exception
				Throw New ApplicationException("clsDbVersionHistory.GetDataRow: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Returns the first row matching all equality filters, or Nothing when none match; with
		''' several matches, which row is first is not fixed by the query.
		''' </summary>
		Friend Shared Function GetDataRow( _
				ByVal scConnection As SqlConnection, _
				ByVal stTransaction As SqlTransaction, _
				ByVal ParamArray aspParams() As SqlParameter) _
				As clsDbVersionHistory.clsDrVersionHistory

			GetDataRow = Nothing
			Try
				Dim lstWhereColumns As New List(Of String)
				Dim spParam As SqlParameter
				Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"


				For Each spParam In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
				Next
				If lstWhereColumns.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhereColumns.ToArray, " AND ")


				Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						Using dtDataTable As New clsDbVersionHistory.clsDtVersionHistory
							sdaDataAdapter.Fill(dtDataTable)
							If dtDataTable.Rows.Count > 0 Then GetDataRow = DirectCast(dtDataTable.Rows(0), clsDbVersionHistory.clsDrVersionHistory)
						End Using
					End Using
				End Using
			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As System.Exception
				Throw New ApplicationException("clsDbVersionHistory.GetDataRow: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
			End Try

		End Function

		Friend Shared Function GetDataRowLike( _
				ByVal scConnection As SqlConnection, _
				ByVal stTransaction As SqlTransaction, _
				ByVal ParamArray aspParams() As SqlParameter) _
				As clsDbVersionHistory.clsDrVersionHistory

			GetDataRowLike = Nothing
			Try
				Dim lstWhereColumns As New List(Of String)
				Dim spParam As SqlParameter
				Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"


				For Each spParam In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					If TypeOf spParam.Value Is String Then
						lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
					Else
						lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
					End If
				Next
				If lstWhereColumns.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhereColumns.ToArray, " AND ")


				Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)

					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						Using dtDataTable As New clsDbVersionHistory.clsDtVersionHistory
							sdaDataAdapter.Fill(dtDataTable)
							If dtDataTable.Rows.Count > 0 Then GetDataRowLike = DirectCast(dtDataTable.Rows(0), clsDbVersionHistory.clsDrVersionHistory)
						End Using
					End Using
				End Using
			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As System.Exception
				Throw New ApplicationException("clsDbVersionHistory.GetDataRow: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
			End Try

		End Function

		''' <summary>
		''' Looks up a single row by ID inside the given transaction and returns it typed, or
		''' Nothing when no row has that ID.
		''' </summary>
		Friend Shared Function GetDataRow( _
				ByVal scConnection As SqlConnection, _
				ByVal stTransaction As SqlTransaction, _
				ByVal intID As Int32) _
				As clsDbVersionHistory.clsDrVersionHistory

			GetDataRow = Nothing
			Try
				Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory] WHERE [ID] = @ID"
				Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						Using dtDataTable As New clsDbVersionHistory.clsDtVersionHistory
							sdaDataAdapter.Fill(dtDataTable)
							If dtDataTable.Rows.Count > 0 Then GetDataRow = DirectCast(dtDataTable.Rows(0), clsDbVersionHistory.clsDrVersionHistory)
						End Using
					End Using
				End Using
			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As System.Exception
				Throw New ApplicationException("clsDbVersionHistory.GetDataRow: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
			End Try

		End Function

	#End Region

	#Region " Get Typed Datatable "

		''' <summary>
		''' Loads the entire VersionHistory table, unfiltered and unordered, into a new typed table
		''' inside the given transaction; an empty table is returned when there are no rows.
		''' </summary>
		Friend Shared Function GetDataTable( _
				ByVal scConnection As SqlConnection, _
				ByVal stTransaction As SqlTransaction) _
				As clsDbVersionHistory.clsDtVersionHistory

			Try
				Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"
				Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
					scCommand.CommandTimeout = 15
					Using sdaDataAdapter As New SqlDataAdapter(scCommand)
						GetDataTable = New clsDbVersionHistory.clsDtVersionHistory
						' Fill adds rows to the new table's own columns, so the result is always a
						' clsDtVersionHistory even when no rows are read.
						sdaDataAdapter.Fill(GetDataTable)
					End Using
				End Using
			Catch ex As System.Threading.ThreadAbortException
				Throw
			Catch ex As System.Exception
				Throw New ApplicationException("clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
			End Try

		End Function

	#End Region

#End Region

#End Region

End Class
