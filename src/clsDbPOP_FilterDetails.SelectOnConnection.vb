Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPOP_FilterDetails

	'====================================================================================================
	'GetDataTable Methods
	'====================================================================================================
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOP_FilterDetails

		' Returns rows where every parameter's column equals its value, joined with AND, and
		' sorted by strOrderBy. With no parameters there is no WHERE clause and every row is
		' returned. strOrderBy is inserted as SQL text as it stands, e.g. "[FilterName], [ID]
		' DESC". An empty string leaves a bare ORDER BY, and the query then fails with the wrapped
		' error below.
		Dim dtPOP_FilterDetails As clsDtPOP_FilterDetails
		Dim strSQL As String

		Try

			' Each parameter name is also the column name. "@FilterName" filters column
			' [FilterName], so names must match the selected columns apart from the "@". Trim
			' removes "@" from both ends of the name.
			Dim lstParamFields As New List(Of String)

			'Build the sql statement
			strSQL = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			'Ensure params will be used
			For Each spParam In aspParams

				'Ensure the parameter name begins with "@"
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				'Build params list for WHERE clause (enclose fieldnames in square braces in case they contain spaces)
				lstParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			'Append WHERE clause if required
			If (lstParamFields.Count > 0) Then strSQL &= " WHERE " & Join(lstParamFields.ToArray, " AND ")

			'Append ORDER BY clause
			strSQL &= " ORDER BY " & strOrderBy

			'Create objects
			Using cmdSql As New SqlCommand(strSQL, scConnection)

				' Timeout is in seconds, half the SqlCommand default of 30. A slower query raises
				' a timeout, which the general catch wraps.
				cmdSql.CommandTimeout = 15
				' A SqlParameter can belong to only one command's parameter collection. Callers
				' pass new parameter objects on each call rather than ones already used in an
				' earlier call.
				cmdSql.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdSql)

					'Fill the dataset
					dtPOP_FilterDetails = New clsDtPOP_FilterDetails
					' Fill opens scConnection if it is closed and closes it again afterwards. An
					' already open connection is left open.
					daAdapter.Fill(dtPOP_FilterDetails)

				End Using
			End Using


		Catch expThreadAbort As System.Threading.ThreadAbortException
			' This catch sits before the general Exception catch, so a thread abort propagates as
			' itself instead of being wrapped in an ApplicationException.
			Throw

		Catch expException As Exception
			' The caught exception is kept as InnerException, and its message is also copied into
			' this text.
			Throw (New ApplicationException("clsDbPOP_FilterDetails.GetDataTable: " & _
			 "Error retrieving data from table ""POP_FilterDetails"": " & _
			 expException.Message, expException))

		End Try

		' Only reached after a successful fill, since every catch rethrows, so the result is never
		' Nothing. It may hold zero rows.
		Return dtPOP_FilterDetails

	End Function

	''' <summary>
	''' A String value is matched with LIKE and any other value with "=". No wildcards are added
	''' here, so the caller puts % or _ into the value. "Cust%" matches "Customer A", while "Cust"
	''' alone matches only "Cust".
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOP_FilterDetails

		Dim dtPOP_FilterDetails As clsDtPOP_FilterDetails
		Dim strSQL As String

		Try

			Dim lstParamFields As New List(Of String)

			'Build the sql statement
			strSQL = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			'Ensure params will be used
			For Each spParam In aspParams

				'Ensure the parameter name begins with "@"
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				'Build params list for WHERE clause (enclose fieldnames in square braces in case they contain spaces)
				If (TypeOf spParam.Value Is String) Then
					' The choice follows the .NET type of the value, not the column type. An ID
					' passed as the Integer 5 uses "=", while the string "5" uses LIKE.
					lstParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Nothing and DBNull are not String and arrive here. Under SQL Server's
					' default ANSI_NULLS setting, "= NULL" matches no rows.
					lstParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			'Append WHERE clause if required
			If (lstParamFields.Count > 0) Then strSQL &= " WHERE " & Join(lstParamFields.ToArray, " AND ")

			'Create objects
			Using cmdSql As New SqlCommand(strSQL, scConnection)

				cmdSql.CommandTimeout = 15
				cmdSql.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdSql)

					'Fill the dataset
					dtPOP_FilterDetails = New clsDtPOP_FilterDetails
					daAdapter.Fill(dtPOP_FilterDetails)

				End Using
			End Using


		Catch expThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch expException As Exception
			Throw (New ApplicationException("clsDbPOP_FilterDetails.GetDataTable: " & _
			 "Error retrieving data from table ""POP_FilterDetails"": " & _
			 expException.Message, expException))

		End Try

		Return dtPOP_FilterDetails

	End Function

	''' <summary>
	''' Same LIKE or "=" matching as GetDataTableLike, followed by the ORDER BY from strOrderBy.
	''' That text is inserted as it stands and must not be empty.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOP_FilterDetails

		Dim dtPOP_FilterDetails As clsDtPOP_FilterDetails
		Dim strSQL As String

		Try

			Dim lstParamFields As New List(Of String)

			'Build the sql statement
			strSQL = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			'Ensure params will be used
			For Each spParam In aspParams

				'Ensure the parameter name begins with "@"
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				'Build params list for WHERE clause (enclose fieldnames in square braces in case they contain spaces)
				If (TypeOf spParam.Value Is String) Then
					lstParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			'Append WHERE clause if required
			If (lstParamFields.Count > 0) Then strSQL &= " WHERE " & Join(lstParamFields.ToArray, " AND ")

			'Append ORDER BY clause
			strSQL &= " ORDER BY " & strOrderBy

			'Create objects
			Using cmdSql As New SqlCommand(strSQL, scConnection)

				cmdSql.CommandTimeout = 15
				cmdSql.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdSql)

					'Fill the dataset
					dtPOP_FilterDetails = New clsDtPOP_FilterDetails
					daAdapter.Fill(dtPOP_FilterDetails)

				End Using
			End Using


		Catch expThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch expException As Exception
			Throw (New ApplicationException("clsDbPOP_FilterDetails.GetDataTable: " & _
			 "Error retrieving data from table ""POP_FilterDetails"": " & _
			 expException.Message, expException))

		End Try

		Return dtPOP_FilterDetails

	End Function

	'====================================================================================================
	'GetDataSet Methods
	'====================================================================================================
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsPOP_FilterDetails

		' Returns every row in a typed DataSet, unfiltered and without ORDER BY, so row order is
		' whatever SQL Server returns.
		Dim dsPOP_FilterDetails As clsDsPOP_FilterDetails
		Dim strSQL As String

		Try

			'Build the sql statement
			strSQL = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			'Create objects
			Using cmdSql As New SqlCommand(strSQL, scConnection)

				cmdSql.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(cmdSql)

					'Fill the dataset
					dsPOP_FilterDetails = New clsDsPOP_FilterDetails
					' The table name sends rows into the dataset's POP_FilterDetails table.
					' Without it, Fill writes to a table named "Table".
					daAdapter.Fill(dsPOP_FilterDetails, "POP_FilterDetails")

				End Using
			End Using


		Catch expThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch expException As Exception
			Throw (New ApplicationException("clsDbPOP_FilterDetails.GetDataSet: " & _
			 "Error retrieving data from table ""POP_FilterDetails"": " & _
			 expException.Message, expException))

		End Try

		Return dsPOP_FilterDetails

	End Function

	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsPOP_FilterDetails

		' Every row, sorted by strOrderBy, which is appended straight after ORDER BY with no
		' checks.
		Dim dsPOP_FilterDetails As clsDsPOP_FilterDetails
		Dim strSQL As String

		Try

			'Build the sql statement
			strSQL = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails] ORDER BY " & strOrderBy

			'Create objects
			Using cmdSql As New SqlCommand(strSQL, scConnection)

				cmdSql.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(cmdSql)

					'Fill the dataset
					dsPOP_FilterDetails = New clsDsPOP_FilterDetails
					daAdapter.Fill(dsPOP_FilterDetails, "POP_FilterDetails")

				End Using
			End Using


		Catch expThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch expException As Exception
			Throw (New ApplicationException("clsDbPOP_FilterDetails.GetDataSet: " & _
			 "Error retrieving data from table ""POP_FilterDetails"": " & _
			 expException.Message, expException))

		End Try

		Return dsPOP_FilterDetails

	End Function

	'====================================================================================================
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOP_FilterDetails

		' Exact "=" matching on every parameter, joined with AND. Zero parameters returns the
		' whole table.
		Dim dsPOP_FilterDetails As clsDsPOP_FilterDetails
		Dim strSQL As String

		Try

			Dim lstParamFields As New List(Of String)

			'Build the sql statement
			strSQL = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			'Ensure params will be used
			For Each spParam In aspParams

				'Ensure the parameter name begins with "@"
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				'Build params list for WHERE clause (enclose fieldnames in square braces in case they contain spaces)
				lstParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			'Append WHERE clause if required
			If (lstParamFields.Count > 0) Then strSQL &= " WHERE " & Join(lstParamFields.ToArray, " AND ")

			'Create objects
			Using cmdSql As New SqlCommand(strSQL, scConnection)

				cmdSql.CommandTimeout = 15
				cmdSql.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdSql)

					'Fill the dataset
					dsPOP_FilterDetails = New clsDsPOP_FilterDetails
					daAdapter.Fill(dsPOP_FilterDetails, "POP_FilterDetails")

				End Using
			End Using


		Catch expThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch expException As Exception
			Throw (New ApplicationException("clsDbPOP_FilterDetails.GetDataSet: " & _
			 "Error retrieving data from table ""POP_FilterDetails"": " & _
			 expException.Message, expException))

		End Try

		Return dsPOP_FilterDetails

    End Function

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOP_FilterDetails

		' Exact "=" matching as in GetDataSet, then sorted by strOrderBy. An empty strOrderBy
		' makes the query fail.
		Dim dsPOP_FilterDetails As clsDsPOP_FilterDetails
		Dim strSQL As String

		Try

			Dim lstParamFields As New List(Of String)

			'Build the sql statement
			strSQL = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			'Ensure params will be used
			For Each spParam In aspParams

				'Ensure the parameter name begins with "@"
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				'Build params list for WHERE clause (enclose fieldnames in square braces in case they contain spaces)
				lstParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			'Append WHERE clause if required
			If (lstParamFields.Count > 0) Then strSQL &= " WHERE " & Join(lstParamFields.ToArray, " AND ")

			'Append ORDER BY clause
			strSQL &= " ORDER BY " & strOrderBy

			'Create objects
			Using cmdSql As New SqlCommand(strSQL, scConnection)

				cmdSql.CommandTimeout = 15
				cmdSql.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdSql)

					'Fill the dataset
					dsPOP_FilterDetails = New clsDsPOP_FilterDetails
					daAdapter.Fill(dsPOP_FilterDetails, "POP_FilterDetails")

				End Using
			End Using


		Catch expThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch expException As Exception
			Throw (New ApplicationException("clsDbPOP_FilterDetails.GetDataSet: " & _
			 "Error retrieving data from table ""POP_FilterDetails"": " & _
			 expException.Message, expException))

		End Try

		Return dsPOP_FilterDetails

	End Function

	'====================================================================================================
	Friend Overloads Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOP_FilterDetails

		' DataSet form of GetDataTableLike. String values use LIKE with caller-supplied wildcards,
		' all other values use "=".
		Dim dsPOP_FilterDetails As clsDsPOP_FilterDetails
		Dim strSQL As String

		Try

			Dim lstParamFields As New List(Of String)

			'Build the sql statement
			strSQL = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			'Ensure params will be used
			For Each spParam In aspParams

				'Ensure the parameter name begins with "@"
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				'Build params list for WHERE clause (enclose fieldnames in square braces in case they contain spaces)
				If (TypeOf spParam.Value Is String) Then
					lstParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			'Append WHERE clause if required
			If (lstParamFields.Count > 0) Then strSQL &= " WHERE " & Join(lstParamFields.ToArray, " AND ")

			'Create objects
			Using cmdSql As New SqlCommand(strSQL, scConnection)

				cmdSql.CommandTimeout = 15
				cmdSql.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdSql)

					'Fill the dataset
					dsPOP_FilterDetails = New clsDsPOP_FilterDetails
					daAdapter.Fill(dsPOP_FilterDetails, "POP_FilterDetails")

				End Using
			End Using


		Catch expThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch expException As Exception
			Throw (New ApplicationException("clsDbPOP_FilterDetails.GetDataSet: " & _
			 "Error retrieving data from table ""POP_FilterDetails"": " & _
			 expException.Message, expException))

		End Try

		Return dsPOP_FilterDetails

	End Function

	Friend Overloads Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOP_FilterDetails

		' LIKE or "=" matching as in GetDataSetLike, followed by the ORDER BY text from
		' strOrderBy.
		Dim dsPOP_FilterDetails As clsDsPOP_FilterDetails
		Dim strSQL As String

		Try

			Dim lstParamFields As New List(Of String)

			'Build the sql statement
			strSQL = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			'Ensure params will be used
			For Each spParam In aspParams

				'Ensure the parameter name begins with "@"
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				'Build params list for WHERE clause (enclose fieldnames in square braces in case they contain spaces)
				If (TypeOf spParam.Value Is String) Then
					lstParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			'Append WHERE clause if required
			If (lstParamFields.Count > 0) Then strSQL &= " WHERE " & Join(lstParamFields.ToArray, " AND ")

			'Append ORDER BY clause
			strSQL &= " ORDER BY " & strOrderBy

			'Create objects
			Using cmdSql As New SqlCommand(strSQL, scConnection)

				cmdSql.CommandTimeout = 15
				cmdSql.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdSql)

					'Fill the dataset
					dsPOP_FilterDetails = New clsDsPOP_FilterDetails
					daAdapter.Fill(dsPOP_FilterDetails, "POP_FilterDetails")

				End Using
			End Using


		Catch expThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch expException As Exception
			Throw (New ApplicationException("clsDbPOP_FilterDetails.GetDataSet: " & _
			 "Error retrieving data from table ""POP_FilterDetails"": " & _
			 expException.Message, expException))

		End Try

		Return dsPOP_FilterDetails

	End Function

	'====================================================================================================
	'GetRecord Methods
	'====================================================================================================
	Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection) As clsDsPOP_FilterDetails

		' No WHERE clause, so this returns every row of the table, not a single record.
		Dim dsPOP_FilterDetails As clsDsPOP_FilterDetails
		Dim strSQL As String

		Try

			'Build the sql statement
			strSQL = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			'Create objects
			Using cmdSql As New SqlCommand(strSQL, scConnection)

				cmdSql.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(cmdSql)

					'Fill the dataset
					dsPOP_FilterDetails = New clsDsPOP_FilterDetails()
					daAdapter.Fill(dsPOP_FilterDetails, "POP_FilterDetails")

				End Using
			End Using


		Catch expThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch expException As Exception
			Throw (New ApplicationException("clsDbPOP_FilterDetails.GetRecord: " & _
			 "Error retrieving data from table ""POP_FilterDetails"": " & _
			 expException.Message, expException))

		End Try

		Return dsPOP_FilterDetails

	End Function

	'====================================================================================================
	Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOP_FilterDetails

		' Uses "=" only. One record comes back only when the parameters pin down a single row, for
		' example "@ID". Zero parameters returns the whole table.
		Dim dsPOP_FilterDetails As clsDsPOP_FilterDetails
		Dim strSQL As String

		Try

			Dim lstParamFields As New List(Of String)

			'Build the sql statement
			strSQL = "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], [SelectedAdvFilter], [LastUpdated], [DBTimeStamp] FROM [POP_FilterDetails]"

			'Ensure params will be used
			For Each spParam In aspParams

				'Ensure the parameter name begins with "@"
				If (Not spParam.ParameterName.StartsWith("@")) Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				'Build params list for WHERE clause (enclose fieldnames in square braces in case they contain spaces)
				lstParamFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			'Append WHERE clause if required
			If (lstParamFields.Count > 0) Then strSQL &= " WHERE " & Join(lstParamFields.ToArray, " AND ")

			'Create objects
			Using cmdSql As New SqlCommand(strSQL, scConnection)

				cmdSql.CommandTimeout = 15
				cmdSql.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdSql)

					'Fill the dataset
					dsPOP_FilterDetails = New clsDsPOP_FilterDetails()
					daAdapter.Fill(dsPOP_FilterDetails, "POP_FilterDetails")

				End Using
			End Using


		Catch expThreadAbort As System.Threading.ThreadAbortException
			Throw

		Catch expException As Exception
			Throw (New ApplicationException("clsDbPOP_FilterDetails.GetRecord: " & _
			 "Error retrieving data from table ""POP_FilterDetails"": " & _
			 expException.Message, expException))

		End Try

		Return dsPOP_FilterDetails

	End Function

End Class
