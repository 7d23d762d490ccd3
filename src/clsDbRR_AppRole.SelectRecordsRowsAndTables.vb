Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbRR_AppRole

	' Class Name:	clsDbRR_AppRole
	' Inherits:		NA
	' Description:	Database access methods for the "RR_AppRole" table.

	' *******************************************************************************
	' GetRecordLike(aspParams As SqlParameter)
	' Get a strongly-typed dataset containing records in the "RR_AppRole" table
	' with column values which MATCH CRITERIA DEFINED BY PARAMETERS.
	'
	' aspParams = An array of parameters which should be used to locate qualifying
	'             records.  The table parameter object's name should match the column
	'             name and must be preceded with the "@" character.
	'
	' Returns: A strongly-typed dataset containing the qualifying records.
	' *******************************************************************************
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_AppRole
		Try
			' Filters the RR_AppRole table by the given parameters, using LIKE for strings and "="
			' otherwise, and returns the matches in a new typed dataset.
			Dim lstCriteria As New List(Of String)

			' Build basic select command
			Dim strSql As String = _
				"SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo]" & _
				" FROM [RR_AppRole]"

			' Add where parameters to select command
			For Each par As SqlParameter In aspParams
				' The name serves both as the SQL placeholder and, once trimmed, as the column.
				' Without the leading "@" the text would not refer to the attached parameter.
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				' String values get LIKE and all others get "=", so a string can carry the
				' wildcards % and _. For example, @Code = "AD%" yields "[Code] LIKE @Code" and
				' matches every code starting with AD. A string with no wildcards behaves as an
				' exact match. A DBNull value is not a String, so it gets "=" and matches no row
				' while ANSI_NULLS is on.
				If TypeOf (par.Value) Is String Then
					' The parameter name, with its "@" characters trimmed, is also the column
					' name. For example, "@AppID" becomes "[AppID] LIKE @AppID" or "[AppID] =
					' @AppID". A name that is not a column of RR_AppRole makes the server reject
					' the query.
					lstCriteria.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
				Else
					lstCriteria.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
				End If
			Next

			' Complete select command
			If lstCriteria.Count > 0 Then
				' All criteria are joined with AND. With no parameters there is no WHERE clause,
				' and every row is returned.
				strSql &= " WHERE " & Join(lstCriteria.ToArray(), " AND ")
			End If

			' Open connection.
			Using scCn As New SqlConnection(Settings.RmsConnectionString)
				' Only this method opens its own connection from Settings.RmsConnectionString. The
				' other methods use the caller's connection and leave it as it was.
				scCn.Open()

				' Execute query.
				Using scCmd As New SqlCommand(strSql, scCn)
					' Every query here has a 15-second limit. On timeout Fill throws, and the
					' catch below wraps the error.
					scCmd.CommandTimeout = 15
					' The caller's SqlParameter objects are attached as they are. A SqlParameter
					' can belong to only one SqlParameterCollection at a time.
					scCmd.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCmd)
						Dim dsDataSet As New clsDsRR_AppRole()
						' Filling under the name "RR_AppRole" loads the rows into the dataset's
						' table of that name. Without a name, Fill would map them to a table
						' called "Table".
						sdaAdapter.Fill(dsDataSet, "RR_AppRole")
						Return dsDataSet
					End Using
				End Using

				scCn.Close()
			End Using

		Catch ex As ThreadAbortException
			' A thread abort is rethrown as it is, so it is never wrapped into an
			' ApplicationException.
			Throw
		Catch ex As Exception
			' Any other failure is wrapped with the table name, and the original error is kept as
			' InnerException.
			Throw New ApplicationException("clsDbRR_AppRole.GetRecord: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try
	End Function

	' *******************************************************************************
	' GetDataRow(scConnection As SqlConnection)
	' Get a SINGLE data row with an open SqlConnection where a single row can
	' be expected.
	'
	' scConnection = A valid SqlConnection to use for getting the data row.
	'
	' Returns: A populated clsDrRR_AppRole record representing the record
	'			from the table.
	' *******************************************************************************
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrRR_AppRole
		' With no WHERE and no ORDER BY, this returns whichever row the server sends first. It
		' returns Nothing when the table is empty.
		Dim drItem As clsDrRR_AppRole = Nothing

		Try
			' Build basic select command
			Dim strSql As String = _
				"SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo]" & _
				" FROM [RR_AppRole]"

			' Execute query.
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Using dtTable As New clsDtRR_AppRole()
						sdaAdapter.Fill(dtTable)
						' Only the first row is kept, and any further rows are ignored. Nothing is
						' returned when no row matches.
						If dtTable.Rows.Count > 0 Then
							drItem = dtTable.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataRow: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try

		Return drItem

	End Function

	' *******************************************************************************
	' GetDataRow(scConnection As SqlConnection, aspParams As SqlParameter)
	' Get a SINGLE data row with an open SqlConnection where a single row can
	' be expected with records in the "RR_AppRole" table with column values
	' that MATCH CRITERION DEFINED BY PARAMETERS.
	'
	' scConnection = A valid SqlConnection to use for getting the record.
	' aspParams = An array of parameters which should be used to locate qualifying
	'             records.  The table parameter object's name should match the column
	'             name and must be preceded with the "@" character.
	'
	' Returns: A populated clsDrRR_AppRole representing the record
	'			from the table or NOTHING.
	' *******************************************************************************
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrRR_AppRole
		' Exact-match version: every parameter is compared with "=", including string values.
		Dim drItem As clsDrRR_AppRole = Nothing

		Try
			Dim lstCriteria As New List(Of String)

			' Build basic select command
			Dim strSql As String = _
				"SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo]" & _
				" FROM [RR_AppRole]"

			' Add where parameters to select command
			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				' Strings are compared exactly here, so % and _ have no wildcard meaning.
				lstCriteria.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
			Next

			' Complete select command
			If lstCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(lstCriteria.ToArray(), " AND ")
			End If

			' Execute query.
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Using dtTable As New clsDtRR_AppRole()
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drItem = dtTable.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataRow: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try

		Return drItem

	End Function

	' *******************************************************************************
	' GetDataRowLike(scConnection As SqlConnection, aspParams As SqlParameter)
	' Get a SINGLE data row with an open SqlConnection where a single row can
	' be expected with records in the "RR_AppRole" table with column values
	' which MATCH CRITERIA DEFINED BY PARAMETERS.
	'
	' scConnection = A valid SqlConnection to use for getting the record.
	' aspParams = An array of parameters which should be used to locate qualifying
	'             records.  The table parameter object's name should match the column
	'             name and must be preceded with the "@" character.
	'
	' Returns: A populated clsDrRR_AppRole representing the record
	'			from the table or NOTHING.
	' *******************************************************************************
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrRR_AppRole
		' Same as the exact-match overload, except that string values are compared with LIKE. When
		' several rows match, the first one returned wins.
		Dim drItem As clsDrRR_AppRole = Nothing

		Try
			Dim lstCriteria As New List(Of String)

			' Build basic select command
			Dim strSql As String = _
				"SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo]" & _
				" FROM [RR_AppRole]"

			' Add where parameters to select command
			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				If TypeOf (par.Value) Is String Then
					lstCriteria.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
				Else
					lstCriteria.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
				End If
			Next

			' Complete select command
			If lstCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(lstCriteria.ToArray(), " AND ")
			End If

			' Execute query.
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Using dtTable As New clsDtRR_AppRole()
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drItem = dtTable.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataRow: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try

		Return drItem

	End Function

	' *******************************************************************************
	' GetDataRow(scConnection As SqlConnection, intID As Integer)
	' Get a SINGLE data row with an open SqlConnection where a single row can
	' be expected with a record in the "RR_AppRole" table with a Primary Key
	' that matches the parameter given.
	'
	' scConnection = A valid SqlConnection to use for getting the record.
	' intID = ID column value of the record we want to get a table row for.
	'
	' Returns: A populated clsDrRR_AppRole representing the record
	'			from the table or NOTHING.
	' *******************************************************************************
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrRR_AppRole
		' The ID value is the only criterion. The result is Nothing when no row has that ID.
		Dim drItem As clsDrRR_AppRole = Nothing

		Try
			' Build basic select command
			Dim strSql As String = _
				"SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo]" & _
				" FROM [RR_AppRole]" & _
				" WHERE [ID] = @ID"

			' Execute query.
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument.
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Using dtTable As New clsDtRR_AppRole()
						sdaAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drItem = dtTable.Rows(0)
						End If
					End Using
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataRow: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try

		Return drItem

	End Function

	' *******************************************************************************
	' GetDataTable(scConnection As SqlConnection)
	' Get a strongly-typed data table containing ALL records in the "RR_AppRole" table.
	'
	' scConnection = A valid SqlConnection to use for getting the data table.
	'
	' Returns: A strongly-typed data table containing all records.
	' *******************************************************************************
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtRR_AppRole
		' Returns every row, or an empty table when RR_AppRole has none. Fill opens a closed
		' connection and closes it again, and it leaves an open one open.
		Try
			' Build basic select command
			Dim strSql As String = _
				"SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo]" & _
				" FROM [RR_AppRole]"

			' Execute query.
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					' The table is not disposed here because it is returned, so the caller owns
					' it.
					Dim dtTable As New clsDtRR_AppRole()
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try
	End Function

	' *******************************************************************************
	' GetDataTableSort(strOrderBy As String, scConnection As SqlConnection)
	' Get a strongly-typed data table containing ALL records in the "RR_AppRole" table
	' in the SORT ORDER given.
	'
	' strOrderBy = A string describing the required sort order.
	' scConnection = A valid SqlConnection to use for getting the data table.
	'
	' Returns: A strongly-typed data table containing all records.
	' *******************************************************************************
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtRR_AppRole
		' Same rows as GetDataTable, sorted on the server by strOrderBy.
		Try
			' Build basic select command
			Dim strSql As String = _
				"SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo]" & _
				" FROM [RR_AppRole]"

			' Complete command text
			strSql &= " ORDER BY " & strOrderBy

			' Execute query.
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim dtTable As New clsDtRR_AppRole()
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try
	End Function

	' *******************************************************************************
	' GetDataTable(scConnection As SqlConnection, [column parameter]...)
	' Get a strongly-typed data table containing records in the "RR_AppRole" table
	' with column values that MATCH PARAMETER VALUES.
	'
	' scConnection = A valid SqlConnection to use for getting the data table.
	' [column parameter]... = An array of parameters which should be used to locate qualifying
	'             records.  The table parameter object's name should match the column
	'             name and must be preceded with the "@" character.
	'
	' Returns: A strongly-typed data table containing qualifying records.
	' *******************************************************************************
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_AppRole
		' Every parameter becomes an "[Column] = @Column" test, joined with AND. With no
		' parameters, all rows are returned.
		Try
			Dim lstCriteria As New List(Of String)

			' Build basic select command
			Dim strSql As String = _
				"SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo]" & _
				" FROM [RR_AppRole]"

			' Add where parameters to select command
			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				lstCriteria.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
			Next

			' Complete select command
			If lstCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(lstCriteria.ToArray(), " AND ")
			End If

			' Execute query.
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim dtTable As New clsDtRR_AppRole()
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try
	End Function

	' *******************************************************************************
	' GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, [column parameter]...)
	' Get a strongly-typed data table containing records in the "RR_AppRole" table
	' with column values that MATCH PARAMETER VALUES in the SORT ORDER given.
	'
	' strOrderBy = A string describing the required sort order.
	' scConnection = A valid SqlConnection to use for getting the data table.
	' [column parameter]... = An array of parameters which should be used to locate qualifying
	'             records.  The table parameter object's name should match the column
	'             name and must be preceded with the "@" character.
	'
	' Returns: A strongly-typed data table containing qualifying records.
	' *******************************************************************************
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_AppRole
		' Exact-match filter followed by a server-side sort. Strings are compared with "=" here,
		' not LIKE.
		Try
			Dim lstCriteria As New List(Of String)

			' Build basic select command
			Dim strSql As String = _
				"SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo]" & _
				" FROM [RR_AppRole]"

			' Add where parameters to select command
			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				lstCriteria.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
			Next

			' Complete select command
			If lstCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(lstCriteria.ToArray(), " AND ")
			End If

			' Complete command text
			strSql &= " ORDER BY " & strOrderBy

			' Execute query.
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim dtTable As New clsDtRR_AppRole()
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try
	End Function

	' *******************************************************************************
	' GetDataTableLike(scConnection As SqlConnection, [column parameter]...)
	' Get a strongly-typed data table containing records in the "RR_AppRole" table
	' with column values which MATCH CRITERIA DEFINED BY PARAMETERS.
	'
	' scConnection = A valid SqlConnection to use for getting the data table.
	' [column parameter]... = An array of parameters which should be used to locate qualifying
	'             records.  The table parameter object's name should match the column
	'             name and must be preceded with the "@" character.
	'
	' Returns: A strongly-typed data table containing qualifying records.
	' *******************************************************************************
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_AppRole
		' Like GetDataTable with parameters, except that string values use LIKE, so wildcards in
		' them take effect.
		Try
			Dim lstCriteria As New List(Of String)

			' Build basic select command
			Dim strSql As String = _
				"SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo]" & _
				" FROM [RR_AppRole]"

			' Add where parameters to select command
			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				If TypeOf (par.Value) Is String Then
					lstCriteria.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
				Else
					lstCriteria.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
				End If
			Next

			' Complete select command
			If lstCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(lstCriteria.ToArray(), " AND ")
			End If

			' Execute query.
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim dtTable As New clsDtRR_AppRole()
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try
	End Function

	' *******************************************************************************
	' GetDataTableLikeSort(strOrderBy As String, scConnection As SqlConnection, [column parameter]...)
	' Get a strongly-typed data table containing records in the "RR_AppRole" table
	' with column values that MATCH CRITERIA DEFINED BY PARAMETERS in the SORT ORDER given.
	'
	' strOrderBy = A string describing the required sort order.
	' scConnection = A valid SqlConnection to use for getting the data table.
	' [column parameter]... = An array of parameters which should be used to locate qualifying
	'             records.  The table parameter object's name should match the column
	'             name and must be preceded with the "@" character.
	'
	' Returns: A strongly-typed data table containing qualifying records.
	' *******************************************************************************
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtRR_AppRole
		' Combines the LIKE/"=" filter of GetDataTableLike with the raw ORDER BY text of
		' GetDataTableSort.
		Try
			Dim lstCriteria As New List(Of String)

			' Build basic select command
			Dim strSql As String = _
				"SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo]" & _
				" FROM [RR_AppRole]"

			' Add where parameters to select command
			For Each par As SqlParameter In aspParams
				If Not par.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
				End If
				If TypeOf (par.Value) Is String Then
					lstCriteria.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
				Else
					lstCriteria.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
				End If
			Next

			' Complete select command
			If lstCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(lstCriteria.ToArray(), " AND ")
			End If

			' Complete command text
			strSql &= " ORDER BY " & strOrderBy

			' Execute query.
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim dtTable As New clsDtRR_AppRole()
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try
	End Function

	' *******************************************************************************
	' GetDataTable(scConnection As SqlConnection, intID As Integer)
	' Get a strongly-typed data table containing a SINGLE record in the "RR_AppRole" table
	' matching the parameter given.
	'
	' scConnection = A valid SqlConnection to use for getting the data table.
	' intID = ID column value of the required record.
	'
	' Returns: A strongly-typed data table containing the matching record.
	' *******************************************************************************
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtRR_AppRole
		' Returns a table holding the rows whose ID equals intID, or an empty table when none
		' match.
		Try
			' Build basic select command
			Dim strSql As String = _
				"SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo]" & _
				" FROM [RR_AppRole]" & _
				" WHERE [ID] = @ID"

			' Execute query.
			Using scCmd As New SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCmd)
					Dim dtTable As New clsDtRR_AppRole()
					sdaAdapter.Fill(dtTable)
					Return dtTable
				End Using
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: Error retrieving data from table ""RR_AppRole"": " & ex.Message, ex)
		End Try
	End Function

End Class
