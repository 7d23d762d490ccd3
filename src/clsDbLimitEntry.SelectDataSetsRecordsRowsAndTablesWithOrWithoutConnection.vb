Partial Friend NotInheritable Class clsDbLimitEntry

	''' <summary>
	''' Retrieves a filled LimitEntryDataSet with records like the supplied criteria
	''' Table-specific field name parameters are in [square brackets].
	''' </summary>
	''' <returns>LimitEntryDataSet</returns>
	''' <param name="aspParams">Any number of SqlParameters of the form "New SqlParameter("@FieldName", "SearchCriteria")"</param>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsLimitEntry
		Try
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

			' Populate the WHERE clauses and Parameters lists with values from objects in the aspParams param array
			For Each sqlParam As SqlClient.SqlParameter In aspParams
				' The leading "@" is required because the same name is used both as the SQL
				' placeholder and, once trimmed, as the column name.
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				' Only string values are compared with LIKE, so the caller supplies any wildcards,
				' e.g. "1%". A string without wildcards matches the whole value. Numbers, dates
				' and Nothing values use "=" instead.
				If TypeOf sqlParam.Value Is String Then
					' The column name comes from the parameter name with the "@" trimmed off. For
					' example "@ItemID" becomes "[ItemID] LIKE @ItemID", so parameter names must
					' match the column names.
					aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
				Else
					aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next

			' With no parameters there is no WHERE clause and every row is returned. Several
			' parameters are joined with AND, so all criteria must hold. For example @ItemID = 5
			' and @Units = "1%" give "WHERE [ItemID] = @ItemID AND [Units] LIKE @Units".
			If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")

			' Connect to the database, retrieve a data set, and disconnect
			Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				oConnection.Open()
				Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)
					' Queries that run longer than 15 seconds fail with a timeout. The timeout is
					' caught below and rethrown as an ApplicationException.
					oCommand.CommandTimeout = 15
					' The caller's SqlParameter objects are added to this command's collection. A
					' parameter can belong to only one collection at a time, so the same instances
					' cannot be passed to another command afterwards.
					oCommand.Parameters.AddRange(aspParams)
					Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
						GetDataSetLike = New clsDsLimitEntry
						' The name "LimitEntry" makes Fill load the rows into the typed data set's
						' existing table. A different name would add a separate untyped table
						' instead.
						oAdapter.Fill(GetDataSetLike, "LimitEntry")
					End Using
				End Using
				oConnection.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is passed on as-is, so it is not wrapped as a data error.
			Throw
		Catch ex As Exception
			' Every other failure is rethrown as an ApplicationException. The original exception
			' is kept as InnerException, and no partly filled result is returned.
			Throw New ApplicationException("clsDbLimitEntry.GetDataSet: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves a filled LimitEntryDataSet with records like the supplied criteria
	''' Table-specific field name parameters are in [square brackets].
	''' </summary>
	''' <param name="strOrderBy">Name of column(s) to sort by. Optionally includes ASC [default] or DESC after column name.</param>
	''' <param name="aspParams">Any number of SqlParameters of the form "New SqlParameter("@FieldName", "SearchCriteria")"</param>
	''' <returns>LimitEntryDataSet</returns>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsLimitEntry
		Try
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

			' Populate the WHERE clauses and Parameters lists with values from objects in the aspParams param array
			For Each sqlParam As SqlClient.SqlParameter In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				If TypeOf sqlParam.Value Is String Then
					aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
				Else
					aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next

			If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
			' The sort text is concatenated into the SQL, so it is checked first. A bad expression
			' throws before any connection is opened.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			' Connect to the database, retrieve a data set, and disconnect
			Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				oConnection.Open()
				Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)
					oCommand.CommandTimeout = 15
					oCommand.Parameters.AddRange(aspParams)
					Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
						GetDataSetLikeSort = New clsDsLimitEntry
						oAdapter.Fill(GetDataSetLikeSort, "LimitEntry")
					End Using
				End Using
				oConnection.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataSet: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves a filled LimitEntryDataSet based on the primary key
	''' </summary>
	''' <param name="intID">Integer</param>
	''' <returns>LimitEntryDataSet</returns>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsLimitEntry
		Try
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry] WHERE [ID] = @ID"

			' Connect to the database, retrieve a data set, and disconnect
			Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				oConnection.Open()
				Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)
					oCommand.CommandTimeout = 15
					' AddWithValue infers an int parameter from intID. Because [ID] is the key, at
					' most one row can come back.
					oCommand.Parameters.AddWithValue("@ID", intID)
					Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
						GetDataSet = New clsDsLimitEntry
						oAdapter.Fill(GetDataSet, "LimitEntry")
					End Using
				End Using
				oConnection.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataSet: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves a filled LimitEntryDataSet based on the primary key
	''' </summary>
	''' <param name="strOrderBy">Name of column(s) to sort by. Optionally includes ASC [default] or DESC after column name.</param>
	''' <param name="intID">Integer</param>
	''' <returns>LimitEntryDataSet</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsLimitEntry
		Try
			' The key filter allows at most one row, but the sort text is still checked and
			' applied.
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)

			' Connect to the database, retrieve a data set, and disconnect
			Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				oConnection.Open()
				Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)
					oCommand.CommandTimeout = 15
					oCommand.Parameters.AddWithValue("@ID", intID)
					Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
						GetDataSetSort = New clsDsLimitEntry
						oAdapter.Fill(GetDataSetSort, "LimitEntry")
					End Using
				End Using
				oConnection.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataSet: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves a filled LimitEntryDataSet based on the primary key
	''' </summary>
	''' <param name="intID">Integer</param>
	''' <returns>LimitEntryDataSet</returns>
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsLimitEntry
		Try
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry] WHERE [ID] = @ID"

			' Connect to the database, retrieve a data set, and disconnect
			Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				oConnection.Open()
				Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)
					oCommand.CommandTimeout = 15
					oCommand.Parameters.AddWithValue("@ID", intID)
					Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
						GetRecord = New clsDsLimitEntry
						oAdapter.Fill(GetRecord, "LimitEntry")
					End Using
				End Using
				oConnection.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetRecord: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves a filled LimitEntryDataSet with records that exactly match the supplied criteria
	''' Table-specific field name parameters are in [square brackets].
	''' </summary>
	''' <returns>LimitEntryDataSet</returns>
	''' <param name="aspParams">Any number of SqlParameters of the form "New SqlParameter("@FieldName", "SearchCriteria")"</param>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsLimitEntry
		Try
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

			' Populate the WHERE clauses and Parameters lists with values from objects in the aspParams param array
			For Each sqlParam As SqlClient.SqlParameter In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				' Unlike the Like variants, every criterion is compared with "=", including
				' strings. Wildcard characters therefore match only themselves.
				aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next

			' As elsewhere, no parameters means no filter, and the whole table is returned.
			If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")

			' Connect to the database, retrieve a data set, and disconnect
			Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				oConnection.Open()
				Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)
					oCommand.CommandTimeout = 15
					oCommand.Parameters.AddRange(aspParams)
					Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
						GetRecord = New clsDsLimitEntry
						oAdapter.Fill(GetRecord, "LimitEntry")
					End Using
				End Using
				oConnection.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetRecord: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves a filled LimitEntryDataSet with records like the supplied criteria
	''' Table-specific field name parameters are in [square brackets].
	''' </summary>
	''' <returns>LimitEntryDataSet</returns>
	''' <param name="aspParams">Any number of SqlParameters of the form "New SqlParameter("@FieldName", "SearchCriteria")"</param>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsLimitEntry
		Try
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

			' Populate the WHERE clauses and Parameters lists with values from objects in the aspParams param array
			For Each sqlParam As SqlClient.SqlParameter In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				If TypeOf sqlParam.Value Is String Then
					aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
				Else
					aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next

			If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")

			' Connect to the database, retrieve a data set, and disconnect
			Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				oConnection.Open()
				Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)
					oCommand.CommandTimeout = 15
					oCommand.Parameters.AddRange(aspParams)
					Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
						GetRecordLike = New clsDsLimitEntry
						oAdapter.Fill(GetRecordLike, "LimitEntry")
					End Using
				End Using
				oConnection.Close()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetRecord: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves the first LimitEntryDataRow from all records
	''' </summary>
	''' <param name="scConnection">SqlConnection on which to operate</param>
	''' <returns>LimitEntryDataRow</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDbLimitEntry.clsDrLimitEntry
		' This initial value is the result when the query returns no rows.
		GetDataRow = Nothing
		Try
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

			' Retrieve a data set
			Using oCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				oCommand.CommandTimeout = 15
				Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
					Using oDataTable As New clsDbLimitEntry.clsDtLimitEntry
						' The caller owns scConnection. Fill opens it if it is closed and leaves
						' it in the state it was in, and this method never disposes it.
						oAdapter.Fill(oDataTable)
						' All matching rows are loaded and only the first is returned. Without an
						' ORDER BY, which row comes first is up to the server. When nothing
						' matches, the method returns the Nothing set above.
						If oDataTable.Rows.Count > 0 Then GetDataRow = DirectCast(oDataTable.Rows(0), clsDbLimitEntry.clsDrLimitEntry)
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataRow: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves the first LimitEntryDataRow that matches the supplied criteria
	''' </summary>
	''' <param name="scConnection">SqlConnection on which to operate</param>
	''' <param name="aspParams">Any number of SqlParameters of the form "New SqlParameter("@FieldName", "SearchCriteria")"</param>
	''' <returns>LimitEntryDataRow</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbLimitEntry.clsDrLimitEntry
		GetDataRow = Nothing
		Try
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

			' Populate the WHERE clauses and Parameters lists with values from objects in the aspParams param array
			For Each sqlParam As SqlClient.SqlParameter In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				' Criteria are always compared with "=". GetDataRowLike is the variant that uses
				' LIKE for string values.
				aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next

			If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")

			' Retrieve a data set
			Using oCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				oCommand.CommandTimeout = 15
				oCommand.Parameters.AddRange(aspParams)
				Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
					Using oDataTable As New clsDbLimitEntry.clsDtLimitEntry
						oAdapter.Fill(oDataTable)
						' The DirectCast relies on the typed table creating its rows as
						' clsDrLimitEntry.
						If oDataTable.Rows.Count > 0 Then GetDataRow = DirectCast(oDataTable.Rows(0), clsDbLimitEntry.clsDrLimitEntry)
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataRow: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves the first LimitEntryDataRow that matches the supplied criteria
	''' </summary>
	''' <param name="scConnection">SqlConnection on which to operate</param>
	''' <param name="aspParams">Any number of SqlParameters of the form "New SqlParameter("@FieldName", "SearchCriteria")"</param>
	''' <returns>LimitEntryDataRow</returns>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbLimitEntry.clsDrLimitEntry
		GetDataRowLike = Nothing
		Try
			Dim aList As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

			' Populate the WHERE clauses and Parameters lists with values from objects in the aspParams param array
			For Each sqlParam As SqlClient.SqlParameter In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				If TypeOf sqlParam.Value Is String Then
					aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
				Else
					aList.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next

			If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")

			' Retrieve a data set
			Using oCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				oCommand.CommandTimeout = 15
				oCommand.Parameters.AddRange(aspParams)
				Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
					Using oDataTable As New clsDbLimitEntry.clsDtLimitEntry
						oAdapter.Fill(oDataTable)
						If oDataTable.Rows.Count > 0 Then GetDataRowLike = DirectCast(oDataTable.Rows(0), clsDbLimitEntry.clsDrLimitEntry)
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataRow: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves the first LimitEntryDataRow that matches the specified primary key
	''' </summary>
	''' <param name="scConnection">SqlConnection on which to operate</param>
	''' <param name="intID">Integer</param>
	''' <returns>LimitEntryDataRow</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDbLimitEntry.clsDrLimitEntry
		GetDataRow = Nothing
		Try
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry] WHERE [ID] = @ID"

			' Retrieve a data set
			Using oCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				oCommand.CommandTimeout = 15
				oCommand.Parameters.AddWithValue("@ID", intID)
				Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
					Using oDataTable As New clsDbLimitEntry.clsDtLimitEntry
						oAdapter.Fill(oDataTable)
						If oDataTable.Rows.Count > 0 Then GetDataRow = DirectCast(oDataTable.Rows(0), clsDbLimitEntry.clsDrLimitEntry)
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataRow: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves an LimitEntryDataTable with all records
	''' </summary>
	''' <param name="scConnection">SqlConnection on which to operate</param>
	''' <returns>LimitEntryDataTable</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDbLimitEntry.clsDtLimitEntry
		Try
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

			' Retrieve a data set
			Using oCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				oCommand.CommandTimeout = 15
				Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
					' The new table is handed to the caller, who becomes responsible for disposing
					' it.
					GetDataTable = New clsDbLimitEntry.clsDtLimitEntry
					oAdapter.Fill(GetDataTable)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataTable: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retrieves a LimitEntryDataTable with all records
	''' </summary>
	''' <param name="strOrderBy">Name of column(s) to sort by. Optionally includes ASC [default] or DESC after column name.</param>
	''' <param name="scConnection">SqlConnection on which to operate</param>
	''' <returns>LimitEntryDataTable</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDbLimitEntry.clsDtLimitEntry
		Try
			Dim strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry] ORDER BY " & CheckOrderBy(strOrderBy)

			' Retrieve a data set
			Using oCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				oCommand.CommandTimeout = 15
				Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
					GetDataTableSort = New clsDbLimitEntry.clsDtLimitEntry
					oAdapter.Fill(GetDataTableSort)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbLimitEntry.GetDataTable: Error retrieving data from table ""LimitEntry"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Accepts only a comma-separated list of this table's columns, each optionally followed by ASC or DESC
	''' </summary>
	''' <param name="strOrderBy">Sort expression to check</param>
	''' <returns>The unchanged sort expression</returns>
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		' This list has to match the SELECT column list used throughout this class. Otherwise
		' sorting on a column that was added here would be refused.
		Dim aColumns() As String = {"ID", "ItemID", "Units", "DBTimeStamp"}
		Dim aDirections() As String = {"ASC", "DESC"}
		' An empty or Nothing sort string yields one empty part, which has no words and is
		' rejected. A trailing comma such as "ID," is rejected the same way, so an ORDER BY is
		' never built without a column.
		For Each strPart As String In Split(strOrderBy, ",")
			Dim aWords() As String = strPart.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
			' Each comma-separated part must be one or two words: a known column, optionally in
			' square brackets, then ASC or DESC. For example "Units DESC, [ItemID]" passes, while
			' "Units DESC DESC" (three words), "Name" (unknown column) and "ID ASCENDING" all
			' throw. Case is ignored for both columns and directions.
			If aWords.Length < 1 OrElse aWords.Length > 2 _
				OrElse Not aColumns.Contains(aWords(0).TrimStart("["c).TrimEnd("]"c), StringComparer.OrdinalIgnoreCase) _
				OrElse (aWords.Length = 2 AndAlso Not aDirections.Contains(aWords(1), StringComparer.OrdinalIgnoreCase)) Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
		Next
		' The caller's text goes into the SQL exactly as given, brackets and spacing included.
		' Only the check above limits what can reach the ORDER BY clause.
		Return strOrderBy
	End Function

End Class
