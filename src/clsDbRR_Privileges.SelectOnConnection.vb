' Reads rows of the RR_Privileges table over a connection the caller supplies, returning a single
' typed row, a typed table or a typed DataSet. Every method selects the same seven columns. They
' differ only in the filter (none, an ID, or a list of SqlParameter objects) and in an optional
' caller-supplied ORDER BY. For a parameter list, each parameter's name serves both as the column
' name and as the SQL placeholder. Each method sets a 15-second timeout and lets
' SqlDataAdapter.Fill run the query. It wraps any failure other than a thread abort in an
' ApplicationException that keeps the original as InnerException, and the methods share no state.
Imports System.Data.SqlClient
Imports System.Threading

Partial NotInheritable Class clsDbRR_Privileges	' TableAdapter

	
	''' <summary>
	''' Retrieve a single row matching the supplied fields.
	''' </summary>

	Friend Shared Function GetDataRowLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDrRR_Privileges 

		' Initialize output
		Dim drOutput As clsDrRR_Privileges = Nothing

		' Builds the WHERE clause from the supplied parameters and hands back only the first row
		' filled, or Nothing when nothing matches. With no parameters there is no WHERE, so the
		' whole table is read and its first row is returned.
		Try
			' Build SELECT command
			Dim asCols As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
			For Each spParam In aspParams
				' The name is used twice, trimmed as the bracketed column name and verbatim as the
				' placeholder, so it must start with "@". This exception is raised inside the Try,
				' so the caller receives it wrapped by the Catch below.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					' A String value switches the comparison to LIKE, so % and _ in the value act
					' as wildcards. For example, "@HQID" holding "A%" yields "[HQID] LIKE @HQID".
					' Trim removes "@" from both ends of the name.
					asCols.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Any value that is not a String, including numbers and DBNull, is compared
					' with "=". For example, "@RoleID" holding the Integer 3 yields "[RoleID] =
					' @RoleID".
					asCols.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If asCols.Count > 0 Then
				' Conditions are ANDed in parameter order. For example, "@UserID" and "@RoleID"
				' give " WHERE [UserID] = @UserID AND [RoleID] = @RoleID", and an empty list
				' leaves the WHERE off entirely.
				strSQL &= " WHERE " & Join(asCols.ToArray(), " AND ")
			End If

			' Execute command
			Using scCmd As New SqlCommand(strSQL, scConnection)
				' The timeout is in seconds; a query that runs longer raises a SqlException, which
				' the Catch wraps.
				scCmd.CommandTimeout = 15
				' The caller's own parameter objects are attached, so the placeholder names in the
				' SQL text and the names in the collection come from the same source and always
				' line up.
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Using dtTable As New clsDtRR_Privileges
						' Fill opens the connection if it is closed and closes it again
						' afterwards, but leaves an already open connection open, so the caller
						' owns the connection's lifetime.
						sdaAdapter.Fill(dtTable)
						' Only the first row is taken; any further matches are ignored.
						If dtTable.Rows.Count > 0 Then drOutput = dtTable.Rows(0)
					End Using
				End Using
			End Using
		Catch ex As ThreadAbortException
			' A thread abort is rethrown unchanged, so it is not reported as a data error.
			Throw
		Catch ex As Exception
			' Every other failure, SQL errors and the "@" check above included, becomes an
			' ApplicationException carrying the original message text and the original exception
			' as InnerException.
			Throw New ApplicationException("clsDbRR_Privileges.GetDataRow: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

		Return drOutput
	End Function

	''' <summary>
	''' Retrieve a single row by ID.
	''' </summary>
	Friend Shared Function GetDataRow(scConnection As SqlConnection, intID As Integer) As clsDrRR_Privileges
		' Get a row with matching fields (all fields are compared with "=").

		' Initialize output
		Dim drOutput As clsDrRR_Privileges = Nothing

		' Looks up by ID and returns the first matching row, or Nothing when the ID is not found.
		Try
			' Build SELECT command
			Dim strSQL As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]" & " WHERE [ID] = @ID"
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15

				' AddWithValue infers an int parameter from the Integer argument.
				scCmd.Parameters.AddWithValue("@ID", intID)

				' Execute command
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Using dtTable As New clsDtRR_Privileges
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then drOutput = dtTable.Rows(0)
					End Using
				End Using
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataRow: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

		Return drOutput
	End Function
	''' <summary>
	''' Retrieve all rows in the table.
	''' </summary>
	Friend Shared Function GetDataTable(scConnection As SqlConnection) As clsDtRR_Privileges
		' Returns all fields

		' Initialize output
		Dim dtOutput As clsDtRR_Privileges

		' Returns every row, unfiltered and in server order; an empty table comes back with zero
		' rows rather than Nothing.
		Try
			' Build SELECT command
			Dim strSQL As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
			' Execute command
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCmd)
					' The table is created only once command and adapter exist; if anything fails
					' earlier the method throws, so it never returns an unassigned table.
					dtOutput = New clsDtRR_Privileges
					sdaAdapter.Fill(dtOutput)
				End Using
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

		Return dtOutput
	End Function
	''' <summary>
	''' Returns every row ordered by strOrderBy, which is appended to the SQL text as-is and must be
	''' a valid ORDER BY list such as "[UserID], [ID] DESC". An empty string leaves a bare "ORDER
	''' BY", which SQL Server rejects, and the caller sees that as an ApplicationException.
	''' </summary>
	Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection) As clsDtRR_Privileges
		' Returns all fields

		' Initialize output
		Dim dtOutput As clsDtRR_Privileges

		Try
			' Build SELECT command
			Dim strSQL As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]" & " ORDER BY " & strOrderBy
			' Execute command
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15

				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dtOutput = New clsDtRR_Privileges
					sdaAdapter.Fill(dtOutput)
				End Using
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

		Return dtOutput
	End Function
	''' <summary>
	''' Retrieve one or more rows
	''' </summary>
	Friend Shared Function GetDataTable(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtRR_Privileges
		' Get rows matching all supplied fields (all fields are compared with "=" and AND'ed together).

		' Initialize output
		Dim dtOutput As clsDtRR_Privileges

		' Every parameter is compared with "=", String values included, unlike the Like variants.
		' A String such as "A%" is therefore matched literally.
		Try
			' Build SELECT command
			Dim asCols As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' For example, "@Deleted" becomes "[Deleted] = @Deleted".
				asCols.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If asCols.Count > 0 Then
				' Without parameters no WHERE is added, so this overload then behaves like the
				' one-argument GetDataTable.
				strSQL &= " WHERE " & Join(asCols.ToArray(), " AND ")
			End If

			' Execute command
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dtOutput = New clsDtRR_Privileges
					sdaAdapter.Fill(dtOutput)
				End Using
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

		Return dtOutput
	End Function
	''' <summary>
	''' Applies the same equality filter as GetDataTable with parameters, then sorts the result.
	''' </summary>
	Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtRR_Privileges
		' Get rows matching all supplied fields (all fields are compared with "=" and AND'ed together).

		' Initialize output
		Dim dtOutput As clsDtRR_Privileges

		Try
			' Build SELECT command
			Dim asCols As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				asCols.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If asCols.Count > 0 Then
				strSQL &= " WHERE " & Join(asCols.ToArray(), " AND ")
			End If
			' ORDER BY has to follow the WHERE clause in SQL, so it is appended only after the
			' filter is finished.
			strSQL &= " ORDER BY " & strOrderBy
			' Execute command
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dtOutput = New clsDtRR_Privileges
					sdaAdapter.Fill(dtOutput)
				End Using
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

		Return dtOutput
	End Function
	''' <summary>
	''' Retrieve one or more rows
	''' </summary>
	Friend Shared Function GetDataTableLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtRR_Privileges
		' Get rows matching supplied fields.  If string, field is compared with "LIKE", else field is compared with "=".

		' Initialize output
		Dim dtOutput As clsDtRR_Privileges

		' Returns all matching rows using the same LIKE-for-String, "=" otherwise rule as
		' GetDataRowLike.
		Try
			' Build SELECT command
			Dim asCols As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					asCols.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					asCols.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If asCols.Count > 0 Then
				strSQL &= " WHERE " & Join(asCols.ToArray(), " AND ")
			End If

			' Execute command
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dtOutput = New clsDtRR_Privileges
					sdaAdapter.Fill(dtOutput)
				End Using
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

		Return dtOutput
	End Function
	''' <summary>
	''' Combines the LIKE filter of GetDataTableLike with the caller's ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtRR_Privileges
		' Get rows matching supplied fields.  If string, field is compared with "LIKE", else field is compared with "=".

		' Initialize output
		Dim dtOutput As clsDtRR_Privileges

		Try
			' Build SELECT command
			Dim asCols As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					asCols.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					asCols.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If asCols.Count > 0 Then
				strSQL &= " WHERE " & Join(asCols.ToArray(), " AND ")
			End If
			' Appended after the WHERE clause, for example giving "... WHERE [HQID] LIKE @HQID
			' ORDER BY [UserID]".
			strSQL &= " ORDER BY " & strOrderBy
			' Execute command
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dtOutput = New clsDtRR_Privileges
					sdaAdapter.Fill(dtOutput)
				End Using
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

		Return dtOutput
	End Function
	''' <summary>
	''' Retrieve one or more rows
	''' </summary>

	Friend Shared Function GetDataTable(scConnection As SqlConnection, intID As Integer) As clsDtRR_Privileges
		' Get a row with matching fields (all fields are compared with "=").

		' Initialize output
		Dim dtOutput As clsDtRR_Privileges

		' Unlike GetDataRow, this returns a table, which is empty when the ID is not found.
		Try
			' Build SELECT command
			Dim strSQL As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]" & " WHERE [ID] = @ID"
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15

				scCmd.Parameters.AddWithValue("@ID", intID)

				' Execute command
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dtOutput = New clsDtRR_Privileges
					sdaAdapter.Fill(dtOutput)
				End Using
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

		Return dtOutput
	End Function
	Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, intID As Integer) As clsDtRR_Privileges
		' Get a row with matching fields (all fields are compared with "=").

		' Initialize output
		Dim dtOutput As clsDtRR_Privileges

		Try
			' Build SELECT command
			Dim strSQL As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]" & " WHERE [ID] = @ID"
			' Sorting still runs on the rows matching the single ID, so the order only matters
			' when that ID matches more than one row.
			strSQL &= " ORDER BY " & strOrderBy
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15

				scCmd.Parameters.AddWithValue("@ID", intID)

				' Execute command
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dtOutput = New clsDtRR_Privileges
					sdaAdapter.Fill(dtOutput)
				End Using
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataTable: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

		Return dtOutput
	End Function

	''' <summary>
	''' Retrieve all rows into a DataSet
	''' </summary>
	Friend Shared Function GetDataSet(scConnection As SqlConnection) As clsDsRR_Privileges
		' Returns all fields

		' Initialize output
		Dim dsOutput As clsDsRR_Privileges

		' Reads the whole table into a typed DataSet rather than a standalone DataTable.
		Try
			' Build SELECT command
			Dim strSQL As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
			' Execute command
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dsOutput = New clsDsRR_Privileges
					' Rows land in the DataSet table named "RR_Privileges"; if the DataSet has no
					' table of that name, Fill creates one.
					sdaAdapter.Fill(dsOutput, "RR_Privileges")
				End Using
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

		Return dsOutput
	End Function

	''' <summary>
	''' Retrieve all rows into a DataSet
	''' </summary>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection) As clsDsRR_Privileges
		' Returns all fields

		' Initialize output
		Dim dsOutput As clsDsRR_Privileges

		Try
			' Build SELECT command
			Dim strSQL As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
			' The order text follows the same rules as in GetDataTableSort and is inserted
			' verbatim.
			strSQL &= " ORDER BY " & strOrderBy
			' Execute command
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dsOutput = New clsDsRR_Privileges
					sdaAdapter.Fill(dsOutput, "RR_Privileges")
				End Using
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

		Return dsOutput
	End Function

	''' <summary>
	''' Applies the equality-only filter of GetDataTable with parameters but returns the rows inside
	''' a typed DataSet.
	''' </summary>
	Friend Shared Function GetDataSet(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsRR_Privileges
		' Returns all fields

		' Initialize output
		Dim dsOutput As clsDsRR_Privileges

		Try
			' Build SELECT command
			Dim asCols As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Privileges]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				asCols.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If asCols.Count > 0 Then
				strSQL &= " WHERE " & Join(asCols.ToArray(), " AND ")
			End If
			' Execute command
			Using scCmd As New SqlCommand(strSQL, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					dsOutput = New clsDsRR_Privileges
					' Uses the same "RR_Privileges" table name as the unfiltered GetDataSet, so
					' both overloads fill a table of the same name.
					sdaAdapter.Fill(dsOutput, "RR_Privileges")
				End Using
			End Using
		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_Privileges.GetDataSet: Error retrieving data from table ""RR_Privileges"": " & ex.Message, ex)
		End Try

		Return dsOutput
	End Function


End Class
