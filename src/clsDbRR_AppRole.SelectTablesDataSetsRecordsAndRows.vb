Partial Friend NotInheritable Class clsDbRR_AppRole

#Region "Select Methods"

#Region "Get Data Table"

#Region "Get Data Table Sort"

	''' <summary>
	''' Reads the rows with the given ID into a typed table, sorted by the validated order list. An
	''' invalid sort list throws before the query runs.
	''' </summary>
	Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlClient.SqlConnection, intID As Integer) As clsDtRR_AppRole

		Dim strSQL As String

		Try

			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] " & _
				"FROM [RR_AppRole] " & _
				"WHERE [ID] = @ID ORDER BY " & ValidatedOrderBy(strOrderBy)

			Using cmdTmp As New SqlClient.SqlCommand(strSQL, scConnection)

				' Timeout is in seconds. A timeout surfaces as a SqlException and is rethrown
				' below wrapped in an ApplicationException.
				cmdTmp.CommandTimeout = 15
				cmdTmp.Parameters.AddWithValue("@ID", intID)

				Using daTmp As New SqlClient.SqlDataAdapter(cmdTmp)
					Dim dtData As New clsDtRR_AppRole
					' Fill opens the connection if it is closed and closes it again afterwards. An
					' already open connection is left open.
					daTmp.Fill(dtData)
					GetDataTableSort = dtData
				End Using

			End Using

		Catch saEx As Threading.ThreadAbortException

			'Thrown by: Server.Transfer, Response.Redirect, & Response.End
			'Cause: Known
			'Solution: N/A
			'Notes: N/A
			Throw

		Catch ex As Exception

			'Cause: Unknown
			'Solution: N/A
			'Notes: Possibilities <Need to be enhanced>
			'	1. Incorrect database script for user security level
			'	2. Corrupted data
			Throw New ApplicationException("clsDbRR_AppRole.GetDataTable: " & _
			  "Error retrieving data from table ""RR_AppRole"": " & _
			  ex.Message, ex)

		End Try

	End Function

#End Region

#End Region

#Region "Get Data Set"

#Region "Get Data Set All Records"

	''' <summary>
	''' Returns every row of RR_AppRole in a typed data set.
	''' </summary>
	Friend Shared Function GetDataSet(scConnection As SqlClient.SqlConnection) As clsDsRR_AppRole

		Dim strSQL As String

		Try

			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] " & _
				"FROM [RR_AppRole]"

			Using cmdTmp As New SqlClient.SqlCommand(strSQL, scConnection)

				cmdTmp.CommandTimeout = 15

				Using daTmp As New SqlClient.SqlDataAdapter(cmdTmp)
					Dim dsData As New clsDsRR_AppRole
					' The source table name maps the rows into the typed "RR_AppRole" table of the
					' data set. Another name would make Fill add a separate untyped table.
					daTmp.Fill(dsData, "RR_AppRole")
					GetDataSet = dsData
				End Using

			End Using

		Catch saEx As Threading.ThreadAbortException

			'Thrown by: Server.Transfer, Response.Redirect, & Response.End
			'Cause: Known
			'Solution: N/A
			'Notes: N/A
			Throw

		Catch ex As Exception

			'Cause: Unknown
			'Solution: N/A
			'Notes: Possibilities <Need to be enhanced>
			'	1. Incorrect database script for user security level
			'	2. Corrupted data
			Throw New ApplicationException("clsDbRR_AppRole.GetDataSet: " & _
			  "Error retrieving data from table ""RR_AppRole"": " & _
			  ex.Message, ex)

		End Try

	End Function

#End Region

	''' <summary>
	''' Returns every row, sorted by the validated order list.
	''' </summary>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlClient.SqlConnection) As clsDsRR_AppRole

		Dim strSQL As String

		Try

			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] " & _
					"FROM [RR_AppRole] " & _
					"ORDER BY " & ValidatedOrderBy(strOrderBy)

			Using cmdTmp As New SqlClient.SqlCommand(strSQL, scConnection)

				cmdTmp.CommandTimeout = 15

				Using daTmp As New SqlClient.SqlDataAdapter(cmdTmp)
					Dim dsData As New clsDsRR_AppRole
					daTmp.Fill(dsData, "RR_AppRole")
					GetDataSetSort = dsData
				End Using

			End Using

		Catch saEx As Threading.ThreadAbortException

			'Thrown by: Server.Transfer, Response.Redirect, & Response.End
			'Cause: Known
			'Solution: N/A
			'Notes: N/A
			Throw

		Catch ex As Exception

			'Cause: Unknown
			'Solution: N/A
			'Notes: Possibilities <Need to be enhanced>
			'	1. Incorrect database script for user security level
			'	2. Corrupted data
			Throw New ApplicationException("clsDbRR_AppRole.GetDataSet: " & _
			  "Error retrieving data from table ""RR_AppRole"": " & _
			  ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Each parameter becomes an exact-match condition, all joined with AND.
	''' </summary>
	Friend Shared Function GetDataSet(scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppRole

		Dim alsConstraints As New List(Of String)
		Dim strSQL As String

		Try

			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"

			For Each spParam As SqlClient.SqlParameter In aspParams

				' Without the leading '@' the generated text would compare the column with a bare
				' name instead of the parameter.
				If Not spParam.ParameterName.StartsWith("@") Then

					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					  spParam.ParameterName)

				End If

				' The column name comes from the parameter name with '@' trimmed, so "@Code"
				' becomes "[Code] = @Code". The name must therefore be a column of RR_AppRole, or
				' the query fails.
				alsConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			' With no parameters the WHERE clause is left out and every row is returned.
			If alsConstraints.Count > 0 Then
				strSQL &= " WHERE " & Join(alsConstraints.ToArray, " AND ")
			End If

			Using cmdTmp As New SqlClient.SqlCommand(strSQL, scConnection)

				cmdTmp.CommandTimeout = 15
				' The caller's SqlParameter objects are attached to this command. A parameter
				' already held by another command's collection throws ArgumentException, so each
				' call needs fresh parameter objects.
				cmdTmp.Parameters.AddRange(aspParams)

				Using daTmp As New SqlClient.SqlDataAdapter(cmdTmp)
					Dim dsData As New clsDsRR_AppRole
					daTmp.Fill(dsData, "RR_AppRole")
					GetDataSet = dsData
				End Using

			End Using

		Catch saEx As Threading.ThreadAbortException

			'Thrown by: Server.Transfer, Response.Redirect, & Response.End
			'Cause: Known
			'Solution: N/A
			'Notes: N/A
			Throw

		Catch ex As Exception

			'Cause: Unknown
			'Solution: N/A
			'Notes: Possibilities <Need to be enhanced>
			'	1. Incorrect database script for user security level
			'	2. Corrupted data
			Throw New ApplicationException("clsDbRR_AppRole.GetDataSet: " & _
			  "Error retrieving data from table ""RR_AppRole"": " & _
			  ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' As the unsorted version, with ORDER BY appended after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppRole

		Dim alsConstraints As New List(Of String)
		Dim strSQL As String

		Try

			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"

			For Each spParam As SqlClient.SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then

					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					  spParam.ParameterName)

				End If

				alsConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			If alsConstraints.Count > 0 Then
				strSQL &= " WHERE " & Join(alsConstraints.ToArray, " AND ")
			End If

			' ORDER BY must come after WHERE, so it is appended only once all conditions are in
			' place.
			strSQL &= " ORDER BY " & ValidatedOrderBy(strOrderBy)

			Using cmdTmp As New SqlClient.SqlCommand(strSQL, scConnection)

				cmdTmp.CommandTimeout = 15
				cmdTmp.Parameters.AddRange(aspParams)

				Using daTmp As New SqlClient.SqlDataAdapter(cmdTmp)
					Dim dsData As New clsDsRR_AppRole
					daTmp.Fill(dsData, "RR_AppRole")
					GetDataSetSort = dsData
				End Using

			End Using

		Catch saEx As Threading.ThreadAbortException

			'Thrown by: Server.Transfer, Response.Redirect, & Response.End
			'Cause: Known
			'Solution: N/A
			'Notes: N/A
			Throw

		Catch ex As Exception

			'Cause: Unknown
			'Solution: N/A
			'Notes: Possibilities <Need to be enhanced>
			'	1. Incorrect database script for user security level
			'	2. Corrupted data
			Throw New ApplicationException("clsDbRR_AppRole.GetDataSet: " & _
			  "Error retrieving data from table ""RR_AppRole"": " & _
			  ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Each parameter becomes a condition joined with AND. String values use LIKE, others =.
	''' </summary>
	Friend Shared Function GetDataSetLike(scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppRole

		Dim alsConstraints As New List(Of String)
		Dim strSQL As String

		Try

			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"

			For Each spParam As SqlClient.SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then

					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					  spParam.ParameterName)

				End If

				' Only String values get LIKE, and no wildcards are added here, so the caller puts
				' % or _ in the value. A string without them acts as an exact match. Other values,
				' DBNull included, use =, which matches no NULL column under default ANSI_NULLS.
				If TypeOf spParam.Value Is String Then
					alsConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alsConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			If alsConstraints.Count > 0 Then
				strSQL &= " WHERE " & Join(alsConstraints.ToArray, " AND ")
			End If

			Using cmdTmp As New SqlClient.SqlCommand(strSQL, scConnection)

				cmdTmp.CommandTimeout = 15
				cmdTmp.Parameters.AddRange(aspParams)

				Using daTmp As New SqlClient.SqlDataAdapter(cmdTmp)
					Dim dsData As New clsDsRR_AppRole
					daTmp.Fill(dsData, "RR_AppRole")
					GetDataSetLike = dsData
				End Using

			End Using

		Catch saEx As Threading.ThreadAbortException

			'Thrown by: Server.Transfer, Response.Redirect, & Response.End
			'Cause: Known
			'Solution: N/A
			'Notes: N/A
			Throw

		Catch ex As Exception

			'Cause: Unknown
			'Solution: N/A
			'Notes: Possibilities <Need to be enhanced>
			'	1. Incorrect database script for user security level
			'	2. Corrupted data
			Throw New ApplicationException("clsDbRR_AppRole.GetDataSet: " & _
			  "Error retrieving data from table ""RR_AppRole"": " & _
			  ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' As GetDataSetLike, with the validated ORDER BY appended last.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppRole

		Dim alsConstraints As New List(Of String)
		Dim strSQL As String

		Try

			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"

			For Each spParam As SqlClient.SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then

					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					  spParam.ParameterName)

				End If

				' Same LIKE rule as the unsorted version: String values use LIKE with
				' caller-supplied wildcards, all others use =.
				If TypeOf spParam.Value Is String Then
					alsConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alsConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			If alsConstraints.Count > 0 Then
				strSQL &= " WHERE " & Join(alsConstraints.ToArray, " AND ")
			End If

			strSQL &= " ORDER BY " & ValidatedOrderBy(strOrderBy)

			Using cmdTmp As New SqlClient.SqlCommand(strSQL, scConnection)

				cmdTmp.CommandTimeout = 15
				cmdTmp.Parameters.AddRange(aspParams)

				Using daTmp As New SqlClient.SqlDataAdapter(cmdTmp)
					Dim dsData As New clsDsRR_AppRole
					daTmp.Fill(dsData, "RR_AppRole")
					GetDataSetLikeSort = dsData
				End Using

			End Using

		Catch saEx As Threading.ThreadAbortException

			'Thrown by: Server.Transfer, Response.Redirect, & Response.End
			'Cause: Known
			'Solution: N/A
			'Notes: N/A
			Throw

		Catch ex As Exception

			'Cause: Unknown
			'Solution: N/A
			'Notes: Possibilities <Need to be enhanced>
			'	1. Incorrect database script for user security level
			'	2. Corrupted data
			Throw New ApplicationException("clsDbRR_AppRole.GetDataSet: " & _
			  "Error retrieving data from table ""RR_AppRole"": " & _
			  ex.Message, ex)

		End Try

	End Function

#Region "Get Data Set Constrainted"

	''' <summary>
	''' Returns a data set holding the rows with the given ID, empty when none match.
	''' </summary>
	Friend Shared Function GetDataSet(scConnection As SqlClient.SqlConnection, intID As Integer) As clsDsRR_AppRole

		Dim strSQL As String

		Try

			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] " & _
				"FROM [RR_AppRole] " & _
				"WHERE [ID] = @ID"

			Using cmdTmp As New SqlClient.SqlCommand(strSQL, scConnection)

				cmdTmp.CommandTimeout = 15
				' An Integer value is sent as an int parameter, matching the numeric comparison on
				' [ID].
				cmdTmp.Parameters.AddWithValue("@ID", intID)

				Using daTmp As New SqlClient.SqlDataAdapter(cmdTmp)
					Dim dsData As New clsDsRR_AppRole
					daTmp.Fill(dsData, "RR_AppRole")
					GetDataSet = dsData
				End Using

			End Using

		Catch saEx As Threading.ThreadAbortException

			'Thrown by: Server.Transfer, Response.Redirect, & Response.End
			'Cause: Known
			'Solution: N/A
			'Notes: N/A
			Throw

		Catch ex As Exception

			'Cause: Unknown
			'Solution: N/A
			'Notes: Possibilities <Need to be enhanced>
			'	1. Incorrect database script for user security level
			'	2. Corrupted data
			Throw New ApplicationException("clsDbRR_AppRole.GetDataSet: " & _
			  "Error retrieving data from table ""RR_AppRole"": " & _
			  ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' As the ID version above, sorted by the validated order list.
	''' </summary>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlClient.SqlConnection, intID As Integer) As clsDsRR_AppRole

		Dim strSQL As String

		Try

			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] " & _
					"FROM [RR_AppRole] " & _
					"WHERE [ID] = @ID " & _
					"ORDER BY " & ValidatedOrderBy(strOrderBy)

			Using cmdTmp As New SqlClient.SqlCommand(strSQL, scConnection)

				cmdTmp.CommandTimeout = 15
				cmdTmp.Parameters.AddWithValue("@ID", intID)

				Using daTmp As New SqlClient.SqlDataAdapter(cmdTmp)
					Dim dsData As New clsDsRR_AppRole
					daTmp.Fill(dsData, "RR_AppRole")
					GetDataSetSort = dsData
				End Using

			End Using

		Catch saEx As Threading.ThreadAbortException

			'Thrown by: Server.Transfer, Response.Redirect, & Response.End
			'Cause: Known
			'Solution: N/A
			'Notes: N/A
			Throw

		Catch ex As Exception

			'Cause: Unknown
			'Solution: N/A
			'Notes: Possibilities <Need to be enhanced>
			'	1. Incorrect database script for user security level
			'	2. Corrupted data
			Throw New ApplicationException("clsDbRR_AppRole.GetDataSet: " & _
			  "Error retrieving data from table ""RR_AppRole"": " & _
			  ex.Message, ex)

		End Try

	End Function

#End Region

#End Region

#Region "Get Record"

#Region "Constrainted"

	''' <summary>
	''' Returns a data set, not a single row. It is empty when no row has the ID.
	''' </summary>
	Friend Shared Function GetRecord(scConnection As SqlClient.SqlConnection, intID As Integer) As clsDsRR_AppRole

		Dim strSQL As String

		Try

			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] " & _
					"FROM [RR_AppRole] " & _
					"WHERE [ID] = @ID"

			Using cmdTmp As New SqlClient.SqlCommand(strSQL, scConnection)

				cmdTmp.CommandTimeout = 15
				cmdTmp.Parameters.AddWithValue("@ID", intID)

				Using daTmp As New SqlClient.SqlDataAdapter(cmdTmp)
					Dim dsData As New clsDsRR_AppRole
					daTmp.Fill(dsData, "RR_AppRole")
					GetRecord = dsData
				End Using

			End Using

		Catch saEx As Threading.ThreadAbortException

			'Thrown by: Server.Transfer, Response.Redirect, & Response.End
			'Cause: Known
			'Solution: N/A
			'Notes: N/A
			Throw

		Catch ex As Exception

			'Cause: Unknown
			'Solution: N/A
			'Notes: Possibilities <Need to be enhanced>
			'	1. Incorrect database script for user security level
			'	2. Corrupted data
			Throw New ApplicationException("clsDbRR_AppRole.GetRecord: " & _
			  "Error retrieving data from table ""RR_AppRole"": " & _
			  ex.Message, ex)

		End Try

	End Function

#End Region

#Region "Criteria"

	''' <summary>
	''' Same exact-match criteria as GetDataSet with parameters, returning a data set that may be
	''' empty.
	''' </summary>
	Friend Shared Function GetRecord(scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppRole

		Dim alsConstraints As New List(Of String)
		Dim strSQL As String

		Try

			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"

			For Each spParam As SqlClient.SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then

					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					  spParam.ParameterName)

				End If

				alsConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			If alsConstraints.Count > 0 Then
				strSQL &= " WHERE " & Join(alsConstraints.ToArray, " AND ")
			End If

			Using cmdTmp As New SqlClient.SqlCommand(strSQL, scConnection)

				cmdTmp.CommandTimeout = 15
				cmdTmp.Parameters.AddRange(aspParams)

				Using daTmp As New SqlClient.SqlDataAdapter(cmdTmp)
					Dim dsData As New clsDsRR_AppRole
					daTmp.Fill(dsData, "RR_AppRole")
					GetRecord = dsData
				End Using

			End Using

		Catch saEx As Threading.ThreadAbortException

			'Thrown by: Server.Transfer, Response.Redirect, & Response.End
			'Cause: Known
			'Solution: N/A
			'Notes: N/A
			Throw

		Catch ex As Exception

			'Cause: Unknown
			'Solution: N/A
			'Notes: Possibilities <Need to be enhanced>
			'	1. Incorrect database script for user security level
			'	2. Corrupted data
			Throw New ApplicationException("clsDbRR_AppRole.GetRecord: " & _
			  "Error retrieving data from table ""RR_AppRole"": " & _
			  ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Same LIKE criteria as GetDataSetLike, returning a data set that may be empty.
	''' </summary>
	Friend Shared Function GetRecordLike(scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_AppRole

		Dim alsConstraints As New List(Of String)
		Dim strSQL As String

		Try

			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] FROM [RR_AppRole]"

			For Each spParam As SqlClient.SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then

					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
					  spParam.ParameterName)

				End If

				' Same LIKE rule: String values use LIKE with caller-supplied wildcards, all
				' others use =.
				If TypeOf spParam.Value Is String Then
					alsConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alsConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			If alsConstraints.Count > 0 Then
				strSQL &= " WHERE " & Join(alsConstraints.ToArray, " AND ")
			End If

			Using cmdTmp As New SqlClient.SqlCommand(strSQL, scConnection)

				cmdTmp.CommandTimeout = 15
				cmdTmp.Parameters.AddRange(aspParams)

				Using daTmp As New SqlClient.SqlDataAdapter(cmdTmp)
					Dim dsData As New clsDsRR_AppRole
					daTmp.Fill(dsData, "RR_AppRole")
					GetRecordLike = dsData
				End Using

			End Using

		Catch saEx As Threading.ThreadAbortException

			'Thrown by: Server.Transfer, Response.Redirect, & Response.End
			'Cause: Known
			'Solution: N/A
			'Notes: N/A
			Throw

		Catch ex As Exception

			'Cause: Unknown
			'Solution: N/A
			'Notes: Possibilities <Need to be enhanced>
			'	1. Incorrect database script for user security level
			'	2. Corrupted data
			Throw New ApplicationException("clsDbRR_AppRole.GetRecord: " & _
			  "Error retrieving data from table ""RR_AppRole"": " & _
			  ex.Message, ex)

		End Try

	End Function

#End Region

#End Region

#End Region

#Region "GetDataRow/Record Methods"

	''' <summary>
	''' Returns the first row of RR_AppRole read inside the given transaction, or Nothing when the
	''' table is empty.
	''' </summary>
	Friend Shared Function GetDataRow(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction) As clsDrRR_AppRole

		GetDataRow = Nothing

		Dim strSQL As String

		Try

			strSQL = "SELECT [ID], [DBTimeStamp], [AppID], [Code], [Name], [Inactive], [Options], [Privileges], [Rules], [DefaultTo] " & _
				"FROM [RR_AppRole]"

			' The transaction must be passed because a command on a connection with a pending
			' local transaction has to be enlisted in it, or executing it throws.
			Using cmdTmp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdTmp.CommandTimeout = 15

				Using daTmp As New SqlClient.SqlDataAdapter(cmdTmp)
					Using dtData As New clsDtRR_AppRole
						daTmp.Fill(dtData)
						' There is no ORDER BY, so which row comes first is up to the server.
						If dtData.Rows.Count > 0 Then
							GetDataRow = DirectCast(dtData.Rows(0), clsDbRR_AppRole.clsDrRR_AppRole)
						End If
					End Using
				End Using

			End Using

		Catch saEx As Threading.ThreadAbortException

			'Thrown by: Server.Transfer, Response.Redirect, & Response.End
			'Cause: Known
			'Solution: N/A
			'Notes: N/A
			Throw

		Catch ex As Exception

			'Cause: Unknown
			'Solution: N/A
			'Notes: Possibilities <Need to be enhanced>
			'	1. Incorrect database script for user security level
			'	2. Corrupted data
			Throw New ApplicationException("clsDbRR_AppRole.GetDataRow: " & _
			  "Error retrieving data from table ""RR_AppRole"": " & _
			  ex.Message, ex)

		End Try

	End Function

#End Region

#Region "Sort Validation"

	'Accepts only a comma separated list of this table's columns, each optionally ASC or DESC
	Private Shared Function ValidatedOrderBy(strOrderBy As String) As String

		' Brackets and the ASC or DESC suffix are optional and case is ignored, so "[code] desc"
		' is accepted. A column added to the SELECT lists must also be added here before it can be
		' sorted on.
		Dim rxTerm As New Text.RegularExpressions.Regex( _
		  "^\[?(ID|DBTimeStamp|AppID|Code|Name|Inactive|Options|Privileges|Rules|DefaultTo)\]?(\s+(ASC|DESC))?$", _
		  Text.RegularExpressions.RegexOptions.IgnoreCase)

		' Null, empty or blank input throws instead of producing a bare ORDER BY. Callers call
		' this inside their Try, so they see it wrapped in an ApplicationException.
		If String.IsNullOrWhiteSpace(strOrderBy) Then
			Throw New ArgumentException("Sort order is missing.")
		End If

		' Each comma-separated term is trimmed and checked on its own, so "Name DESC, Code"
		' passes, while "Name; Code" or a column not in this table throws and the query never
		' runs.
		For Each strTerm As String In strOrderBy.Split(","c)
			If Not rxTerm.IsMatch(strTerm.Trim) Then
				Throw New ArgumentException("Invalid sort order: " & strOrderBy)
			End If
		Next

		' The caller's string is returned as given, not rebuilt; it reaches the SQL text only
		' after every term matched the column list above.
		Return strOrderBy

	End Function

#End Region

End Class
