Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbPOP_AdvItemUpdateLayout

#Region " Public Methods - Retrieve Data "

#Region " GetDataRow - By Parameter "

	''' <summary>
	''' Returns the first row that matches every given column filter, joined with AND, or Nothing
	''' when no row matches. There is no ORDER BY, so when several rows match, the server decides
	''' which one comes first.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	  ) As clsDbPOP_AdvItemUpdateLayout.clsDrPOP_AdvItemUpdateLayout

		Dim drTarget As clsDbPOP_AdvItemUpdateLayout.clsDrPOP_AdvItemUpdateLayout = Nothing

		' List to hold parameters
		Dim aryParams As New List(Of String)

		' Formulate SQL statement to retrieve data
		Dim strSQLCommand As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

		' ThreadAbortException is rethrown unchanged so callers still see the abort. Every other
		' error is wrapped in an ApplicationException that names the table and keeps the original
		' error as InnerException.
		Try
			' Append parameters to the SQL statement
			For Each spParam As SqlParameter In aspParams
				' A name without the leading "@" would not be a placeholder in the SQL, so it is
				' rejected before any query runs. The exception is caught below and wrapped again
				' like any other error.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The parameter name without its "@" is used as the column name, so every name
				' must match a column of POP_AdvItemUpdateLayout. For example, "@UserID" becomes
				' "[UserID] = @UserID". Trim also strips any trailing "@" characters.
				aryParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Append WHERE clause to SQL command
			If aryParams.Count > 0 Then strSQLCommand &= " WHERE " & Join(aryParams.ToArray, " AND ")

			' A SqlParameter can belong to only one command's Parameters collection at a time.
			' Pass new parameter objects on each call rather than reusing ones already added here.
			' CommandTimeout is in seconds, so 15 replaces the 30 second default.
			Using scCommand As New SqlClient.SqlCommand(strSQLCommand, scConnection, stTransaction)
				' Set command options
				scCommand.CommandTimeout = 15
				' Add parameters
				scCommand.Parameters.AddRange(aspParams)
				' Create the data adapter
				Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' Create the data table
					Using dtResult As New clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

						' Retrieve the records
						daDataAdapter.Fill(dtResult)
						' Did we get a result?
						If dtResult.Rows.Count > 0 Then drTarget = CType(dtResult.Rows(0), clsDbPOP_AdvItemUpdateLayout.clsDrPOP_AdvItemUpdateLayout)

					End Using		 ' dtResult scope

				End Using		 ' daDataAdapter scope

			End Using		 ' scCommand scope

		Catch ex As ThreadAbortException
			' Do not mask ThreadAbortException
			Throw
		Catch ex As Exception
			' Unexpected Error
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataRow: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try

		' Nothing here means no row matched. Errors never reach this line because every Catch
		' throws.
		Return drTarget

	End Function

#End Region

#Region " GetDataRowLike - By Parameter "

	''' <summary>
	''' Same as GetDataRow, except String values are matched with LIKE. With several matches, the
	''' server decides which row comes first.
	''' </summary>
	Friend Shared Function GetDataRowLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	  ) As clsDbPOP_AdvItemUpdateLayout.clsDrPOP_AdvItemUpdateLayout

		Dim drTarget As clsDbPOP_AdvItemUpdateLayout.clsDrPOP_AdvItemUpdateLayout = Nothing

		' List to hold parameters
		Dim aryParams As New List(Of String)

		' Formulate SQL statement to retrieve data
		Dim strSQLCommand As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

		Try
			' Append parameters to the SQL statement
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Only String values are compared with LIKE, so the caller puts any % or _
				' wildcards in the value itself. Numbers, dates and DBNull fall through to an =
				' comparison.
				If TypeOf spParam.Value Is String Then
					aryParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aryParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' Append WHERE clause to SQL command
			If aryParams.Count > 0 Then strSQLCommand &= " WHERE " & Join(aryParams.ToArray, " AND ")

			Using scCommand As New SqlClient.SqlCommand(strSQLCommand, scConnection, stTransaction)
				' Set command options
				scCommand.CommandTimeout = 15
				' Add parameters
				scCommand.Parameters.AddRange(aspParams)
				' Create the data adapter
				Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' Create the data table
					Using dtResult As New clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

						' Retrieve the records
						daDataAdapter.Fill(dtResult)
						' Did we get a result?
						If dtResult.Rows.Count > 0 Then drTarget = CType(dtResult.Rows(0), clsDbPOP_AdvItemUpdateLayout.clsDrPOP_AdvItemUpdateLayout)

					End Using		 ' dtResult scope

				End Using		 ' daDataAdapter scope

			End Using		 ' scCommand scope

		Catch ex As ThreadAbortException
			' Do not mask ThreadAbortException
			Throw
		Catch ex As Exception
			' Unexpected Error
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataRow: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try

		Return drTarget

	End Function

#End Region

#Region " GetDataTable - All records "

	''' <summary>
	''' Returns every row, unfiltered and unsorted. An empty table comes back as an empty table, not
	''' Nothing.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

		' Has no initial value. It is returned only after Fill has assigned it, because every
		' Catch throws.
		Dim dtResult As clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

		' Formulate SQL statement to retrieve data
		Dim strSQLCommand As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

		Try
			' Fill opens the connection if it is closed and closes it again afterwards; an open
			' connection is left open. stTransaction must be the connection's pending transaction
			' if it has one, or Nothing otherwise.
			Using scCommand As New SqlClient.SqlCommand(strSQLCommand, scConnection, stTransaction)
				' Set command options
				scCommand.CommandTimeout = 15
				' Create the data adapter
				Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' Create the data table
					dtResult = New clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

					' Retrieve the records
					daDataAdapter.Fill(dtResult)

				End Using		 ' daDataAdapter scope

			End Using		 ' scCommand scope

		Catch ex As ThreadAbortException
			' Do not mask ThreadAbortException
			Throw
		Catch ex As Exception
			' Unexpected Error
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try

		' Return to sender
		Return dtResult

	End Function

#End Region

#Region " GetDataTableSort - All records "

	''' <summary>
	''' Returns all rows sorted by strOrderBy, which is appended as it stands and must be valid
	''' ORDER BY text, e.g. "[LastUpdated] DESC". An empty string leaves ORDER BY with nothing after
	''' it, and the query fails with a wrapped error.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

		Dim dtResult As clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

		' Formulate SQL statement to retrieve data
		Dim strSQLCommand As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout] ORDER BY " & strOrderBy

		Try
			Using scCommand As New SqlClient.SqlCommand(strSQLCommand, scConnection, stTransaction)
				' Set command options
				scCommand.CommandTimeout = 15
				' Create the data adapter
				Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' Create the data table
					dtResult = New clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

					' Retrieve the records
					daDataAdapter.Fill(dtResult)

				End Using		 ' daDataAdapter scope

			End Using		 ' scCommand scope

		Catch ex As ThreadAbortException
			' Do not mask ThreadAbortException
			Throw
		Catch ex As Exception
			' Unexpected Error
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try

		' Return to sender
		Return dtResult

	End Function

#End Region

#Region " GetDataTable - By Parameter"

	''' <summary>
	''' Exact-match filter. With no parameters there is no WHERE clause and every row is returned. A
	''' DBNull value matches no row, because NULL never compares equal with = under the default
	''' ANSI_NULLS setting.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	  ) As clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

		Dim dtResult As clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

		' List to hold parameters
		Dim aryParams As New List(Of String)

		' Formulate SQL statement to retrieve data
		Dim strSQLCommand As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

		Try
			' Append parameters to the SQL statement
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				aryParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Append WHERE clause to SQL command
			If aryParams.Count > 0 Then strSQLCommand &= " WHERE " & Join(aryParams.ToArray, " AND ")

			Using scCommand As New SqlClient.SqlCommand(strSQLCommand, scConnection, stTransaction)
				' Set command options
				scCommand.CommandTimeout = 15
				' Add parameters
				scCommand.Parameters.AddRange(aspParams)
				' Create the data adapter
				Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' Create the data table
					dtResult = New clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

					' Retrieve the records
					daDataAdapter.Fill(dtResult)

				End Using		 ' daDataAdapter scope

			End Using		 ' scCommand scope

		Catch ex As ThreadAbortException
			' Do not mask ThreadAbortException
			Throw
		Catch ex As Exception
			' Unexpected Error
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try

		' Return to sender
		Return dtResult

	End Function

#End Region

#Region " GetDataTableSort - By Parameter"

	''' <summary>
	''' Filters as the parameter version of GetDataTable, then sorts by strOrderBy under the same
	''' rules as the unfiltered sort. The WHERE clause is appended before ORDER BY because SQL
	''' requires that order.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	  ) As clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

		Dim dtResult As clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

		' List to hold parameters
		Dim aryParams As New List(Of String)

		' Formulate SQL statement to retrieve data
		Dim strSQLCommand As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

		Try
			' Append parameters to the SQL statement
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				aryParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Append WHERE clause to SQL command
			If aryParams.Count > 0 Then strSQLCommand &= " WHERE " & Join(aryParams.ToArray, " AND ")
			' Append ORDER BY to SQL command
			strSQLCommand &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlClient.SqlCommand(strSQLCommand, scConnection, stTransaction)
				' Set command options
				scCommand.CommandTimeout = 15
				' Add parameters
				scCommand.Parameters.AddRange(aspParams)
				' Create the data adapter
				Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' Create the data table
					dtResult = New clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

					' Retrieve the records
					daDataAdapter.Fill(dtResult)

				End Using		 ' daDataAdapter scope

			End Using		 ' scCommand scope

		Catch ex As ThreadAbortException
			' Do not mask ThreadAbortException
			Throw
		Catch ex As Exception
			' Unexpected Error
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try

		' Return to sender
		Return dtResult

	End Function

#End Region

#Region " GetDataTableLike - By Parameter"

	''' <summary>
	''' Returns every row matching the filters, using LIKE for String values and = for all others,
	''' joined with AND. No parameters means all rows.
	''' </summary>
	Friend Shared Function GetDataTableLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	  ) As clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

		Dim dtResult As clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

		' List to hold parameters
		Dim aryParams As New List(Of String)

		' Formulate SQL statement to retrieve data
		Dim strSQLCommand As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

		Try
			' Append parameters to the SQL statement
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					aryParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aryParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' Append WHERE clause to SQL command
			If aryParams.Count > 0 Then strSQLCommand &= " WHERE " & Join(aryParams.ToArray, " AND ")

			Using scCommand As New SqlClient.SqlCommand(strSQLCommand, scConnection, stTransaction)
				' Set command options
				scCommand.CommandTimeout = 15
				' Add parameters
				scCommand.Parameters.AddRange(aspParams)
				' Create the data adapter
				Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' Create the data table
					dtResult = New clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

					' Retrieve the records
					daDataAdapter.Fill(dtResult)

				End Using		 ' daDataAdapter scope

			End Using		 ' scCommand scope

		Catch ex As ThreadAbortException
			' Do not mask ThreadAbortException
			Throw
		Catch ex As Exception
			' Unexpected Error
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try

		' Return to sender
		Return dtResult

	End Function

#End Region

#Region " GetDataTableLikeSort - By Parameter"

	''' <summary>
	''' LIKE filters as GetDataTableLike, followed by ORDER BY strOrderBy. strOrderBy must be
	''' non-empty ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	  ) As clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

		Dim dtResult As clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

		' List to hold parameters
		Dim aryParams As New List(Of String)

		' Formulate SQL statement to retrieve data
		Dim strSQLCommand As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

		Try
			' Append parameters to the SQL statement
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					aryParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aryParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' Append WHERE clause to SQL command
			If aryParams.Count > 0 Then strSQLCommand &= " WHERE " & Join(aryParams.ToArray, " AND ")
			' Append ORDER BY to SQL command
			strSQLCommand &= " ORDER BY " & strOrderBy

			Using scCommand As New SqlClient.SqlCommand(strSQLCommand, scConnection, stTransaction)
				' Set command options
				scCommand.CommandTimeout = 15
				' Add parameters
				scCommand.Parameters.AddRange(aspParams)
				' Create the data adapter
				Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' Create the data table
					dtResult = New clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout

					' Retrieve the records
					daDataAdapter.Fill(dtResult)

				End Using		 ' daDataAdapter scope

			End Using		 ' scCommand scope

		Catch ex As ThreadAbortException
			' Do not mask ThreadAbortException
			Throw
		Catch ex As Exception
			' Unexpected Error
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try

		' Return to sender
		Return dtResult

	End Function

#End Region

#Region " GetDataSet - All records "

	''' <summary>
	''' Fills the data set under the table name "POP_AdvItemUpdateLayout", so callers find the rows
	''' by that name in its Tables collection.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDsPOP_AdvItemUpdateLayout

		Dim dsResult As clsDsPOP_AdvItemUpdateLayout

		' Formulate SQL statement to retrieve data
		Dim strSQLCommand As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

		Try
			Using scCommand As New SqlClient.SqlCommand(strSQLCommand, scConnection, stTransaction)
				' Set command options
				scCommand.CommandTimeout = 15
				' Create the data adapter
				Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' Create the data set
					dsResult = New clsDsPOP_AdvItemUpdateLayout

					' Retrieve the records
					daDataAdapter.Fill(dsResult, "POP_AdvItemUpdateLayout")

				End Using		 ' daDataAdapter scope

			End Using		 ' scCommand scope

		Catch ex As ThreadAbortException
			' Do not mask ThreadAbortException
			Throw
		Catch ex As Exception
			' Unexpected Error
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try

		' Return to sender
		Return dsResult

	End Function

#End Region

#Region " GetDataSetSort - All records "

	''' <summary>
	''' All rows of the data set table, sorted by strOrderBy. strOrderBy is appended as it stands
	''' and must not be empty.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDsPOP_AdvItemUpdateLayout

		Dim dsResult As clsDsPOP_AdvItemUpdateLayout

		' Formulate SQL statement to retrieve data
		Dim strSQLCommand As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout] ORDER BY " & strOrderBy

		Try
			Using scCommand As New SqlClient.SqlCommand(strSQLCommand, scConnection, stTransaction)
				' Set command options
				scCommand.CommandTimeout = 15
				' Create the data adapter
				Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' Create the data set
					dsResult = New clsDsPOP_AdvItemUpdateLayout

					' Retrieve the records
					daDataAdapter.Fill(dsResult, "POP_AdvItemUpdateLayout")

				End Using		 ' daDataAdapter scope

			End Using		 ' scCommand scope

		Catch ex As ThreadAbortException
			' Do not mask ThreadAbortException
			Throw
		Catch ex As Exception
			' Unexpected Error
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try

		' Return to sender
		Return dsResult

	End Function

#End Region

#Region " GetDataSet - By Parameter"

	''' <summary>
	''' Exact-match filters joined with AND, returned in the data set table
	''' "POP_AdvItemUpdateLayout". No parameters means all rows.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter _
	  ) As clsDsPOP_AdvItemUpdateLayout

		Dim dsResult As clsDsPOP_AdvItemUpdateLayout

		' List to hold parameters
		Dim aryParams As New List(Of String)

		' Formulate SQL statement to retrieve data
		Dim strSQLCommand As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

		Try
			' Append parameters to the SQL statement
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				aryParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Append WHERE clause to SQL command
			If aryParams.Count > 0 Then strSQLCommand &= " WHERE " & Join(aryParams.ToArray, " AND ")

			Using scCommand As New SqlClient.SqlCommand(strSQLCommand, scConnection, stTransaction)
				' Set command options
				scCommand.CommandTimeout = 15
				' Add parameters
				scCommand.Parameters.AddRange(aspParams)
				' Create the data adapter
				Using daDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' Create the data set
					dsResult = New clsDsPOP_AdvItemUpdateLayout

					' Retrieve the records
					daDataAdapter.Fill(dsResult, "POP_AdvItemUpdateLayout")

				End Using		 ' daDataAdapter scope

			End Using		 ' scCommand scope

		Catch ex As ThreadAbortException
			' Do not mask ThreadAbortException
			Throw
		Catch ex As Exception
			' Unexpected Error
			Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
		End Try

		' Return to sender
		Return dsResult

	End Function

#End Region

#End Region

End Class
