' Reads rows of the RR_LoginRole table (columns LoginID, AppID and RoleID) into the typed data
' set, data table and data row classes that belong to clsDbRR_LoginRole. The methods in the Select
' region open and close their own connection from Settings.RmsConnectionString and fill a
' clsDsRR_LoginRole. The DataRow and DataTable methods instead run on a connection that the caller
' passes in and keeps. Filters come either from fixed LoginID and AppID arguments or from
' SqlParameter arrays, where each parameter name without its '@' becomes a column name. Every
' method wraps failures in an ApplicationException that carries the original as its inner
' exception, except ThreadAbortException, which passes through unchanged.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRR_LoginRole

#Region "Select Methods"

	'----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDsRR_LoginRole
		' Builds a WHERE clause from the given parameters and appends ORDER BY with strOrderBy
		' inserted verbatim. String-valued parameters are matched with LIKE and all other values
		' with equality. With no parameters, the whole table is returned in the requested order.
		Dim dsDataSet As clsDsRR_LoginRole = Nothing
		Try
			Dim alCriteria As New List(Of String)
			Dim strSql As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			' Each parameter contributes one criterion, and the criteria are joined with AND. The
			' first parameter whose name lacks '@' stops the build and throws before any
			' connection is opened.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				ElseIf TypeOf spParam.Value Is String Then
					' Trim removes '@' from both ends of the name, so a parameter "@RoleID"
					' holding "Adm%" produces "[RoleID] LIKE @RoleID". Wildcards in the value,
					' such as % or _, are therefore honoured by the server.
					alCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Non-string values, including integers and DBNull, fall back to equality. For
					' example, "@LoginID" holding 7 gives "[LoginID] = @LoginID".
					alCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' When no parameters were passed, no WHERE is added and every row is selected. Two
			' parameters produce "WHERE [A] = @A AND [B] LIKE @B".
			If alCriteria.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", alCriteria.ToArray)

			' strOrderBy is concatenated as raw SQL text, so it must be a valid ORDER BY list such
			' as "[RoleID] DESC". An empty string leaves a dangling ORDER BY, which the server
			' rejects.
			strSql &= " ORDER BY " & strOrderBy

			' The connection lives only for this call. The Using block disposes it even when Fill
			' throws, so the explicit Close below only matters on the success path.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using cmdSelect As New SqlCommand(strSql, scConnection)
					cmdSelect.CommandTimeout = 15
					' The same SqlParameter objects that built the WHERE text are bound here, so
					' their names match the placeholders exactly.
					cmdSelect.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlDataAdapter(cmdSelect)
						dsDataSet = New clsDsRR_LoginRole
						' Filling into the table named "RR_LoginRole" lets the typed data set map
						' the result onto its own table rather than creating a new one. No
						' matching rows leaves that table empty, not Nothing.
						daAdapter.Fill(dsDataSet, "RR_LoginRole")
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Rethrowing ThreadAbortException as-is keeps a thread abort from being turned into an
			' ordinary ApplicationException by the handler below.
			Throw

		Catch ex As Exception
			' The database error is kept as InnerException, and its message is appended, so
			' callers see both this method's context and the server's message.
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		' This line is reached only after a successful fill, so the result is always a data set
		' instance, possibly with zero rows.
		Return dsDataSet
	End Function

	'----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSet(ByVal intLoginID As Integer, ByVal intAppID As Integer) As clsDsRR_LoginRole
		' Selects the rows for one LoginID and AppID pair on a private connection and returns them
		' in a new data set.
		Dim dsDataSet As clsDsRR_LoginRole = Nothing
		Try
			Dim strSql As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]" & _
								   " WHERE [LoginID] = @LoginID AND [AppID] = @AppID"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using cmdSelect As New SqlCommand(strSql, scConnection)
					cmdSelect.CommandTimeout = 15
					' AddWithValue infers an integer SQL type from the Integer arguments, so no
					' explicit type or size is needed for these two keys.
					cmdSelect.Parameters.AddWithValue("@LoginID", intLoginID)
					cmdSelect.Parameters.AddWithValue("@AppID", intAppID)

					Using daAdapter As New SqlDataAdapter(cmdSelect)
						dsDataSet = New clsDsRR_LoginRole
						daAdapter.Fill(dsDataSet, "RR_LoginRole")
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		' A pair with no matching row returns a data set whose RR_LoginRole table is empty.
		Return dsDataSet
	End Function

	'----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intLoginID As Integer, ByVal intAppID As Integer) As clsDsRR_LoginRole
		' Works like GetDataSet for one LoginID and AppID pair, but adds an ORDER BY taken from
		' strOrderBy.
		Dim dsDataSet As clsDsRR_LoginRole = Nothing
		Try
			' strOrderBy is spliced into the statement after the fixed WHERE clause, so it must
			' hold only an ORDER BY column list.
			Dim strSql As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]" & _
								   " WHERE [LoginID] = @LoginID AND [AppID] = @AppID ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using cmdSelect As New SqlCommand(strSql, scConnection)
					cmdSelect.CommandTimeout = 15
					cmdSelect.Parameters.AddWithValue("@LoginID", intLoginID)
					cmdSelect.Parameters.AddWithValue("@AppID", intAppID)

					Using daAdapter As New SqlDataAdapter(cmdSelect)
						dsDataSet = New clsDsRR_LoginRole
						daAdapter.Fill(dsDataSet, "RR_LoginRole")
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataSet: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return dsDataSet
	End Function

	'----------------------------------------------------------------------------------------------------
	Friend Shared Overloads Function GetRecord(ByVal intLoginID As Integer, ByVal intAppID As Integer) As clsDsRR_LoginRole
		' Runs the same query as GetDataSet for one LoginID and AppID pair. Any number of matching
		' rows is returned, not just one.
		Dim dsDataSet As clsDsRR_LoginRole = Nothing
		Try
			Dim strSql As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]" & _
								   " WHERE [LoginID] = @LoginID AND [AppID] = @AppID"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using cmdSelect As New SqlCommand(strSql, scConnection)
					cmdSelect.CommandTimeout = 15
					cmdSelect.Parameters.AddWithValue("@LoginID", intLoginID)
					cmdSelect.Parameters.AddWithValue("@AppID", intAppID)

					Using daAdapter As New SqlDataAdapter(cmdSelect)
						dsDataSet = New clsDsRR_LoginRole
						daAdapter.Fill(dsDataSet, "RR_LoginRole")
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetRecord: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return dsDataSet
	End Function

	'----------------------------------------------------------------------------------------------------
	Friend Shared Overloads Function GetRecord(ByVal ParamArray aspParams As SqlParameter()) As clsDsRR_LoginRole
		' Equality-only counterpart of the Like methods: every parameter becomes "[Name] = @Name",
		' regardless of the type of its value.
		Dim dsDataSet As clsDsRR_LoginRole = Nothing
		Try
			Dim alCriteria As New List(Of String)
			Dim strSql As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					' Because Trim strips '@' from both ends, a name such as "@AppID" yields the
					' column [AppID]. The rest of the name must be a real column of RR_LoginRole,
					' or the server raises an error that is wrapped below.
					alCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If alCriteria.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", alCriteria.ToArray)

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using cmdSelect As New SqlCommand(strSql, scConnection)
					cmdSelect.CommandTimeout = 15
					cmdSelect.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlDataAdapter(cmdSelect)
						dsDataSet = New clsDsRR_LoginRole
						daAdapter.Fill(dsDataSet, "RR_LoginRole")
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetRecord: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return dsDataSet
	End Function

	'----------------------------------------------------------------------------------------------------
	Friend Shared Overloads Function GetRecordLike(ByVal ParamArray aspParams As SqlParameter()) As clsDsRR_LoginRole
		' Builds the same mixed LIKE and equality filter as GetDataSetLikeSort but without ORDER
		' BY, so the row order is left to the server.
		Dim dsDataSet As clsDsRR_LoginRole = Nothing
		Try
			Dim alCriteria As New List(Of String)
			Dim strSql As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				ElseIf TypeOf spParam.Value Is String Then
					' Only values whose runtime type is String use LIKE. A numeric value passed as
					' text, such as "7", is therefore compared with LIKE rather than equality.
					alCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If alCriteria.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", alCriteria.ToArray)

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using cmdSelect As New SqlCommand(strSql, scConnection)
					cmdSelect.CommandTimeout = 15
					cmdSelect.Parameters.AddRange(aspParams)

					Using daAdapter As New SqlDataAdapter(cmdSelect)
						dsDataSet = New clsDsRR_LoginRole
						daAdapter.Fill(dsDataSet, "RR_LoginRole")
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetRecord: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return dsDataSet
	End Function

#End Region

#Region "DataRow Methods"

	'----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDbRR_LoginRole.clsDrRR_LoginRole
		' Returns the first row of the whole table on the caller's connection, or Nothing when the
		' table is empty. No ORDER BY is given, so the database decides which row comes first.
		Dim drDataRow As clsDbRR_LoginRole.clsDrRR_LoginRole = Nothing
		Try
			Dim strSql As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			' The connection is not opened or closed here. SqlDataAdapter.Fill opens a closed
			' connection for the fill and closes it again, and it leaves an already open
			' connection open.
			Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
				cmdSelect.CommandTimeout = 15

				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Using dtDataTable As New clsDbRR_LoginRole.clsDtRR_LoginRole
						daAdapter.Fill(dtDataTable)
						' Only the first row is kept when several rows come back. With zero rows,
						' drDataRow stays Nothing.
						If dtDataTable.Rows.Count > 0 Then
							drDataRow = DirectCast(dtDataTable.Rows(0), clsDbRR_LoginRole.clsDrRR_LoginRole)
						End If
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataRow: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return drDataRow
	End Function

	'----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDbRR_LoginRole.clsDrRR_LoginRole
		' Filters by equality on each parameter's column and returns the first matching row, or
		' Nothing when nothing matches. Passing no parameters selects from the whole table.
		Dim drDataRow As clsDbRR_LoginRole.clsDrRR_LoginRole = Nothing
		Try
			Dim alCriteria As New List(Of String)
			Dim strSql As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				Else
					alCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If alCriteria.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", alCriteria.ToArray)

			Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
				cmdSelect.CommandTimeout = 15
				' These parameters become part of this command's collection, so their names must
				' match the placeholders built above.
				cmdSelect.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Using dtDataTable As New clsDbRR_LoginRole.clsDtRR_LoginRole
						daAdapter.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then
							drDataRow = DirectCast(dtDataTable.Rows(0), clsDbRR_LoginRole.clsDrRR_LoginRole)
						End If
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataRow: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return drDataRow
	End Function

	'----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDbRR_LoginRole.clsDrRR_LoginRole
		' Returns the first row that matches the mixed filter: LIKE for string values and equality
		' for all others. Nothing is returned when no row matches.
		Dim drDataRow As clsDbRR_LoginRole.clsDrRR_LoginRole = Nothing
		Try
			Dim alCriteria As New List(Of String)
			Dim strSql As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				ElseIf TypeOf spParam.Value Is String Then
					' A pattern such as "%" on a string column matches every non-null value, so
					' the first row returned then depends on server order.
					alCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If alCriteria.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", alCriteria.ToArray)

			Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Using dtDataTable As New clsDbRR_LoginRole.clsDtRR_LoginRole
						daAdapter.Fill(dtDataTable)
						If dtDataTable.Rows.Count > 0 Then
							drDataRow = DirectCast(dtDataTable.Rows(0), clsDbRR_LoginRole.clsDrRR_LoginRole)
						End If
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataRow: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return drDataRow
	End Function

	'----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intLoginID As Integer, ByVal intAppID As Integer) As clsDbRR_LoginRole.clsDrRR_LoginRole
		' Looks up the row for one LoginID and AppID pair on the caller's connection. The first
		' matching row is returned, or Nothing if there is none.
		Dim drDataRow As clsDbRR_LoginRole.clsDrRR_LoginRole = Nothing
		Try
			Dim strSql As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]" & _
								   " WHERE [LoginID] = @LoginID AND [AppID] = @AppID"

			Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@LoginID", intLoginID)
				cmdSelect.Parameters.AddWithValue("@AppID", intAppID)
				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Using dtDataTable As New clsDbRR_LoginRole.clsDtRR_LoginRole
						daAdapter.Fill(dtDataTable)
						' If more than one row shares the pair, only the first one that the server
						' returns is handed back.
						If dtDataTable.Rows.Count > 0 Then
							drDataRow = DirectCast(dtDataTable.Rows(0), clsDbRR_LoginRole.clsDrRR_LoginRole)
						End If
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataRow: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
		Return drDataRow
	End Function

#End Region

#Region "DataTable Methods"

	'----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDbRR_LoginRole.clsDtRR_LoginRole
		' Loads every row of RR_LoginRole into a new typed data table using the caller's
		' connection. The table is returned rather than disposed, so the caller owns it.
		Try
			Dim strSql As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole]"

			Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
				cmdSelect.CommandTimeout = 15

				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dtDataTable As New clsDbRR_LoginRole.clsDtRR_LoginRole
					daAdapter.Fill(dtDataTable)
					' Returning from inside the Using blocks still disposes the adapter and
					' command, but not the table, which is created outside any Using.
					Return dtDataTable
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
	End Function

	'----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDbRR_LoginRole.clsDtRR_LoginRole
		' Loads the whole table ordered by strOrderBy on the caller's connection. strOrderBy is
		' inserted into the SQL as raw text.
		Try
			Dim strSql As String = "SELECT [LoginID], [AppID], [RoleID] FROM [RR_LoginRole] ORDER BY " & strOrderBy

			Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
				cmdSelect.CommandTimeout = 15

				Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
					Dim dtDataTable As New clsDbRR_LoginRole.clsDtRR_LoginRole
					daAdapter.Fill(dtDataTable)
					' An empty RR_LoginRole table yields an empty data table, never Nothing.
					Return dtDataTable
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_LoginRole.GetDataTable: Error retrieving data from table ""RR_LoginRole"": " & ex.Message, ex)
		End Try
	End Function

#End Region

End Class
