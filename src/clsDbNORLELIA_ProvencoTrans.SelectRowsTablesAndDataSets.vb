Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbNORLELIA_ProvencoTrans

#Region " Get Data Row Methods "

	''' <summary>
	''' Returns the first row matching every parameter, or Nothing when none match. With no ORDER
	''' BY, SQL Server doesn't define which row comes first when several match.
	''' </summary>
	Friend Shared Function GetDataRowLike(
			ByVal ParamArray aspParams As SqlParameter()) As clsDrNORLELIA_ProvencoTrans

		Dim drReturn As clsDrNORLELIA_ProvencoTrans = Nothing

		Try

			' Define query to get datarow based on parameters.
			Dim slWhereTerms As New List(Of String)
			' Every query in this class selects these same five columns, which must match the
			' columns of clsDtNORLELIA_ProvencoTrans so Fill loads into them.
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ProvencoTransNo], " & _
					"[RMSTransactionNo], " & _
					"[RctData], " & _
					"[ProFlag] " & _
				"FROM [NORLELIA_ProvencoTrans]"

			' Build parameterised where clause if we have any parameters.
			For Each spItem As SqlParameter In aspParams
				' The parameter name minus its '@' becomes the column name, so "@ProFlag" gives
				' "[ProFlag] ...". A name that isn't a column of NORLELIA_ProvencoTrans only fails
				' when the query runs. Trim strips '@' from both ends of the name.
				If Not spItem.ParameterName.StartsWith("@") Then Throw New ApplicationException(
						"Parameter name missing leading '@'. Parameter: " & spItem.ParameterName)
				' Only String values are matched as patterns, so '%' and '_' in them act as
				' wildcards. Values of any other type, including DBNull, are compared with '='.
				If TypeOf spItem.Value Is String Then
					slWhereTerms.Add(
						"[" & spItem.ParameterName.Trim("@"c) & "] LIKE " & spItem.ParameterName)
				Else ' Not string
					slWhereTerms.Add(
						"[" & spItem.ParameterName.Trim("@"c) & "] = " & spItem.ParameterName)
				End If ' Not string
			Next ' spItem

			' Add where clause to SQL if we have any where terms.
			If slWhereTerms.Count > 0 Then strSQL &= " WHERE " & Join(slWhereTerms.ToArray, " AND ")

			' Open a connection to the data store.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				' Create command we'll use to retrieve a single row of data.
				Using cmdSelect As New SqlCommand(strSQL, scConnection)
					' Change command timeout.
					cmdSelect.CommandTimeout = 15

					' Add parameters to command object based on parameters to this function.
					cmdSelect.Parameters.AddRange(aspParams)

					' Create database adapter for executing select command.
					Using daSelect As New SqlDataAdapter(cmdSelect)

						' Create datatable to hold the data.
						Using dtTable As New clsDtNORLELIA_ProvencoTrans

							' Retrieve data from the database.
							daSelect.Fill(dtTable)

							' If we have data, create datarow object.
							If dtTable.Rows.Count > 0 Then drReturn = DirectCast(dtTable.Rows(0), clsDrNORLELIA_ProvencoTrans)

						End Using ' dtTable

					End Using ' daSelect

				End Using ' cmdSelect

				scConnection.Close()
			End Using ' scConnection

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Re-throw exception.
			Throw New ApplicationException(
				"clsDbNORLELIA_ProvencoTrans.GetDataRow: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & _
				ex.Message, ex)
		End Try

		' Return the datarow.
		Return drReturn

	End Function

#End Region

#Region " Get Data Table Methods "

	''' <summary>
	''' Returns every row of the table in no defined order, as a new typed table.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtNORLELIA_ProvencoTrans

		Dim dtReturn As clsDtNORLELIA_ProvencoTrans

		Try

			' Define query to get datatable.
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ProvencoTransNo], " & _
					"[RMSTransactionNo], " & _
					"[RctData], " & _
					"[ProFlag] " & _
				"FROM [NORLELIA_ProvencoTrans]"

			' Open a connection to the data store.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				' Create command we'll use to retrieve data.
				Using cmdSelect As New SqlCommand(strSQL, scConnection)
					' Change command timeout.
					cmdSelect.CommandTimeout = 15

					' Create database adapter for executing select command.
					Using daSelect As New SqlDataAdapter(cmdSelect)

						' Create datatable to hold the data.
						dtReturn = New clsDtNORLELIA_ProvencoTrans

						' Retrieve data from the database.
						daSelect.Fill(dtReturn)

					End Using ' daSelect

				End Using ' cmdSelect

				scConnection.Close()
			End Using ' scConnection

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Re-throw exception.
			Throw New ApplicationException(
				"clsDbNORLELIA_ProvencoTrans.GetDataTable: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & _
				ex.Message, ex)
		End Try

		' Return datatable.
		Return dtReturn

	End Function

	''' <summary>
	''' Returns every row, sorted by strOrderBy. Nothing or an empty string is rejected, so a sort
	''' order is required.
	''' </summary>
	Friend Shared Function GetDataTableSort(
			ByVal strOrderBy As String) As clsDtNORLELIA_ProvencoTrans

		Dim dtReturn As clsDtNORLELIA_ProvencoTrans

		Try

			' Define query to get datatable.
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ProvencoTransNo], " & _
					"[RMSTransactionNo], " & _
					"[RctData], " & _
					"[ProFlag] " & _
				"FROM [NORLELIA_ProvencoTrans] " & _
				"ORDER BY " & GetCheckedOrderBy(strOrderBy)

			' Open a connection to the data store.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				' Create command we'll use to retrieve data.
				Using cmdSelect As New SqlCommand(strSQL, scConnection)
					' Change command timeout.
					cmdSelect.CommandTimeout = 15

					' Create database adapter for executing select command.
					Using daSelect As New SqlDataAdapter(cmdSelect)

						' Create datatable to hold the data.
						dtReturn = New clsDtNORLELIA_ProvencoTrans

						' Retrieve data from the database.
						daSelect.Fill(dtReturn)

					End Using ' daSelect

				End Using ' cmdSelect

				scConnection.Close()
			End Using ' scConnection

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Re-throw exception.
			Throw New ApplicationException(
				"clsDbNORLELIA_ProvencoTrans.GetDataTable: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & _
				ex.Message, ex)
		End Try

		' Return datatable.
		Return dtReturn

	End Function

	''' <summary>
	''' Filters by exact equality on every parameter, string values included. For pattern matching,
	''' use GetDataTableLike.
	''' </summary>
	Friend Shared Function GetDataTable(
		ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_ProvencoTrans

		Dim dtReturn As clsDtNORLELIA_ProvencoTrans

		Try

			' Define query to get datatable.
			Dim slWhereTerms As New List(Of String)
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ProvencoTransNo], " & _
					"[RMSTransactionNo], " & _
					"[RctData], " & _
					"[ProFlag] " & _
				"FROM [NORLELIA_ProvencoTrans]"

			' Build parameterised where clause if we have any parameters.
			For Each spItem As SqlParameter In aspParams
				If Not spItem.ParameterName.StartsWith("@") Then Throw New ApplicationException(
						"Parameter name missing leading '@'. Parameter: " & spItem.ParameterName)
				' Unlike the Like overloads, a string value here is compared with '=', so "%"
				' matches only a literal "%".
				slWhereTerms.Add(
					"[" & spItem.ParameterName.Trim("@"c) & "] = " & spItem.ParameterName)
			Next ' spItem

			' Add where clause to SQL if we have any where terms.
			If slWhereTerms.Count > 0 Then strSQL &= " WHERE " & Join(slWhereTerms.ToArray, " AND ")

			' Open a connection to the data store.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				' Create command we'll use to retrieve data.
				Using cmdSelect As New SqlCommand(strSQL, scConnection)
					' Change command timeout.
					cmdSelect.CommandTimeout = 15

					' Add parameters to command object.
					cmdSelect.Parameters.AddRange(aspParams)

					' Create database adapter for executing select command.
					Using daSelect As New SqlDataAdapter(cmdSelect)

						' Create datatable to hold the data.
						dtReturn = New clsDtNORLELIA_ProvencoTrans

						' Retrieve filtered data from the database.
						daSelect.Fill(dtReturn)

					End Using ' daSelect

				End Using ' cmdSelect

				scConnection.Close()
			End Using ' scConnection

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Re-throw exception.
			Throw New ApplicationException(
				"clsDbNORLELIA_ProvencoTrans.GetDataTable: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & _
				ex.Message, ex)
		End Try

		' Return datatable.
		Return dtReturn

	End Function

	''' <summary>
	''' Exact-match filter plus sort. An empty parameter list returns all rows sorted.
	''' </summary>
	Friend Shared Function GetDataTableSort(
		ByVal strOrderBy As String,
		ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_ProvencoTrans

		Dim dtReturn As clsDtNORLELIA_ProvencoTrans

		Try

			' Define query to get datatable.
			Dim slWhereTerms As New List(Of String)
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ProvencoTransNo], " & _
					"[RMSTransactionNo], " & _
					"[RctData], " & _
					"[ProFlag] " & _
				"FROM [NORLELIA_ProvencoTrans]"

			' Build parameterised where clause if we have any parameters.
			For Each spItem As SqlParameter In aspParams
				If Not spItem.ParameterName.StartsWith("@") Then Throw New ApplicationException(
						"Parameter name missing leading '@'. Parameter: " & spItem.ParameterName)
				slWhereTerms.Add(
					"[" & spItem.ParameterName.Trim("@"c) & "] = " & spItem.ParameterName)
			Next ' spItem

			' Add where clause to SQL if we have any where terms.
			If slWhereTerms.Count > 0 Then strSQL &= " WHERE " & Join(slWhereTerms.ToArray, " AND ")

			' Add on the order by clause.
			strSQL &= " ORDER BY " & GetCheckedOrderBy(strOrderBy)

			' Open a connection to the data store.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				' Create command we'll use to retrieve data.
				Using cmdSelect As New SqlCommand(strSQL, scConnection)
					' Change command timeout.
					cmdSelect.CommandTimeout = 15

					' Add parameters to command object.
					cmdSelect.Parameters.AddRange(aspParams)

					' Create database adapter for executing select command.
					Using daSelect As New SqlDataAdapter(cmdSelect)

						' Create datatable to hold the data.
						dtReturn = New clsDtNORLELIA_ProvencoTrans

						' Retrieve filtered data from the database.
						daSelect.Fill(dtReturn)

					End Using ' daSelect

				End Using ' cmdSelect

				scConnection.Close()
			End Using ' scConnection

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Re-throw exception.
			Throw New ApplicationException(
				"clsDbNORLELIA_ProvencoTrans.GetDataTable: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & _
				ex.Message, ex)
		End Try

		' Return datatable.
		Return dtReturn

	End Function

	''' <summary>
	''' Like GetDataTable with parameters, except string values are matched with LIKE. A string with
	''' no wildcards then behaves like an equality test.
	''' </summary>
	Friend Shared Function GetDataTableLike(
		ByVal ParamArray aspParams As SqlParameter()) As clsDtNORLELIA_ProvencoTrans

		Dim dtReturn As clsDtNORLELIA_ProvencoTrans

		Try

			' Define query to get datatable.
			Dim slWhereTerms As New List(Of String)
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ProvencoTransNo], " & _
					"[RMSTransactionNo], " & _
					"[RctData], " & _
					"[ProFlag] " & _
				"FROM [NORLELIA_ProvencoTrans]"

			' Build parameterised where clause if we have any parameters.
			For Each spItem As SqlParameter In aspParams
				If Not spItem.ParameterName.StartsWith("@") Then Throw New ApplicationException(
						"Parameter name missing leading '@'. Parameter: " & spItem.ParameterName)
				If TypeOf spItem.Value Is String Then
					slWhereTerms.Add(
						"[" & spItem.ParameterName.Trim("@"c) & "] LIKE " & spItem.ParameterName)
				Else ' Not string
					slWhereTerms.Add(
						"[" & spItem.ParameterName.Trim("@"c) & "] = " & spItem.ParameterName)
				End If ' Not string
			Next ' spItem

			' Add where clause to SQL if we have any where terms.
			If slWhereTerms.Count > 0 Then strSQL &= " WHERE " & Join(slWhereTerms.ToArray, " AND ")

			' Open a connection to the data store.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				' Create command we'll use to retrieve data.
				Using cmdSelect As New SqlCommand(strSQL, scConnection)
					' Change command timeout.
					cmdSelect.CommandTimeout = 15

					' Add parameters to command object.
					cmdSelect.Parameters.AddRange(aspParams)

					' Create database adapter for executing select command.
					Using daSelect As New SqlDataAdapter(cmdSelect)

						' Create datatable to hold the data.
						dtReturn = New clsDtNORLELIA_ProvencoTrans

						' Retrieve filtered data from the database.
						daSelect.Fill(dtReturn)

					End Using ' daSelect

				End Using ' cmdSelect

				scConnection.Close()
			End Using ' scConnection

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Re-throw exception.
			Throw New ApplicationException(
				"clsDbNORLELIA_ProvencoTrans.GetDataTable: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & _
				ex.Message, ex)
		End Try

		' Return datatable.
		Return dtReturn

	End Function

	''' <summary>
	''' Pattern filter plus sort. ORDER BY is appended after the WHERE clause.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(
		ByVal strOrderBy As String,
		ByVal ParamArray aspParams As SqlParameter()) As clsDtNORLELIA_ProvencoTrans

		Dim dtReturn As clsDtNORLELIA_ProvencoTrans

		Try

			' Define query to get datatable.
			Dim slWhereTerms As New List(Of String)
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ProvencoTransNo], " & _
					"[RMSTransactionNo], " & _
					"[RctData], " & _
					"[ProFlag] " & _
				"FROM [NORLELIA_ProvencoTrans]"

			' Build parameterised where clause if we have any parameters.
			For Each spItem As SqlParameter In aspParams
				If Not spItem.ParameterName.StartsWith("@") Then Throw New ApplicationException(
						"Parameter name missing leading '@'. Parameter: " & spItem.ParameterName)
				If TypeOf spItem.Value Is String Then
					slWhereTerms.Add(
						"[" & spItem.ParameterName.Trim("@"c) & "] LIKE " & spItem.ParameterName)
				Else ' Not string
					slWhereTerms.Add(
						"[" & spItem.ParameterName.Trim("@"c) & "] = " & spItem.ParameterName)
				End If ' Not string
			Next ' spItem

			' Add where clause to SQL if we have any where terms.
			If slWhereTerms.Count > 0 Then strSQL &= " WHERE " & Join(slWhereTerms.ToArray, " AND ")

			' Add on the order by clause.
			strSQL &= " ORDER BY " & GetCheckedOrderBy(strOrderBy)

			' Open a connection to the data store.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				' Create command we'll use to retrieve data.
				Using cmdSelect As New SqlCommand(strSQL, scConnection)
					' Change command timeout.
					cmdSelect.CommandTimeout = 15

					' Add parameters to command object.
					cmdSelect.Parameters.AddRange(aspParams)

					' Create database adapter for executing select command.
					Using daSelect As New SqlDataAdapter(cmdSelect)

						' Create datatable to hold the data.
						dtReturn = New clsDtNORLELIA_ProvencoTrans

						' Retrieve filtered data from the database.
						daSelect.Fill(dtReturn)

					End Using ' daSelect

				End Using ' cmdSelect

				scConnection.Close()
			End Using ' scConnection

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Re-throw exception.
			Throw New ApplicationException(
				"clsDbNORLELIA_ProvencoTrans.GetDataTable: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & _
				ex.Message, ex)
		End Try

		' Return datatable.
		Return dtReturn

	End Function

#End Region

#Region " Get Data Set Methods "

	''' <summary>
	''' Returns all rows inside a new typed dataset rather than a bare table.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsNORLELIA_ProvencoTrans

		Dim dsReturn As clsDsNORLELIA_ProvencoTrans

		Try

			' Define query to get dataset.
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ProvencoTransNo], " & _
					"[RMSTransactionNo], " & _
					"[RctData], " & _
					"[ProFlag] " & _
				"FROM [NORLELIA_ProvencoTrans]"

			' Open a connection to the data store.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				' Create command we'll use to retrieve data.
				Using cmdSelect As New SqlCommand(strSQL, scConnection)
					' Change command timeout.
					cmdSelect.CommandTimeout = 15

					' Create database adapter for executing select command.
					Using daSelect As New SqlDataAdapter(cmdSelect)

						' Create dataset to hold the data.
						dsReturn = New clsDsNORLELIA_ProvencoTrans

						' Retrieve data from the database.
						daSelect.Fill(dsReturn, "NORLELIA_ProvencoTrans")

					End Using ' daSelect

				End Using ' cmdSelect

				scConnection.Close()
			End Using ' scConnection

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Re-throw exception.
			Throw New ApplicationException(
				"clsDbNORLELIA_ProvencoTrans.GetDataSet: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & _
				ex.Message, ex)
		End Try

		' Return dataset.
		Return dsReturn

	End Function

	''' <summary>
	''' Dataset form of GetDataTableSort. The sort order is required and checked.
	''' </summary>
	Friend Shared Function GetDataSetSort(
			ByVal strOrderBy As String) As clsDsNORLELIA_ProvencoTrans

		Dim dsReturn As clsDsNORLELIA_ProvencoTrans

		Try

			' Define query to get dataset.
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ProvencoTransNo], " & _
					"[RMSTransactionNo], " & _
					"[RctData], " & _
					"[ProFlag] " & _
				"FROM [NORLELIA_ProvencoTrans] " & _
				"ORDER BY " & GetCheckedOrderBy(strOrderBy)

			' Open a connection to the data store.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				' Create command we'll use to retrieve data.
				Using cmdSelect As New SqlCommand(strSQL, scConnection)
					' Change command timeout.
					cmdSelect.CommandTimeout = 15

					' Create database adapter for executing select command.
					Using daSelect As New SqlDataAdapter(cmdSelect)

						' Create dataset to hold the data.
						dsReturn = New clsDsNORLELIA_ProvencoTrans

						' Retrieve data from the database.
						daSelect.Fill(dsReturn, "NORLELIA_ProvencoTrans")

					End Using ' daSelect

				End Using ' cmdSelect

				scConnection.Close()
			End Using ' scConnection

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Re-throw exception.
			Throw New ApplicationException(
				"clsDbNORLELIA_ProvencoTrans.GetDataSet: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & _
				ex.Message, ex)
		End Try

		' Return dataset.
		Return dsReturn

	End Function

	''' <summary>
	''' Dataset form of the exact-match filter. String values use '=', not LIKE.
	''' </summary>
	Friend Shared Function GetDataSet(
			ByVal ParamArray aspParams As SqlParameter()) As clsDsNORLELIA_ProvencoTrans

		Dim dsReturn As clsDsNORLELIA_ProvencoTrans

		Try

			' Define query to get dataset.
			Dim slWhereTerms As New List(Of String)
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ProvencoTransNo], " & _
					"[RMSTransactionNo], " & _
					"[RctData], " & _
					"[ProFlag] " & _
				"FROM [NORLELIA_ProvencoTrans]"

			' Build parameterised where clause if we have any parameters.
			For Each spItem As SqlParameter In aspParams
				If Not spItem.ParameterName.StartsWith("@") Then Throw New ApplicationException(
						"Parameter name missing leading '@'. Parameter: " & spItem.ParameterName)
				slWhereTerms.Add(
					"[" & spItem.ParameterName.Trim("@"c) & "] = " & spItem.ParameterName)
			Next ' spItem

			' Add where clause to SQL if we have any where terms.
			If slWhereTerms.Count > 0 Then strSQL &= " WHERE " & Join(slWhereTerms.ToArray, " AND ")

			' Open a connection to the data store.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				' Create command we'll use to retrieve data.
				Using cmdSelect As New SqlCommand(strSQL, scConnection)
					' Change command timeout.
					cmdSelect.CommandTimeout = 15

					' Add parameters to command object.
					cmdSelect.Parameters.AddRange(aspParams)

					' Create database adapter for executing select command.
					Using daSelect As New SqlDataAdapter(cmdSelect)

						' Create dataset to hold the data.
						dsReturn = New clsDsNORLELIA_ProvencoTrans

						' Retrieve filtered data from the database.
						daSelect.Fill(dsReturn, "NORLELIA_ProvencoTrans")

					End Using ' daSelect

				End Using ' cmdSelect

				scConnection.Close()
			End Using ' scConnection

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Re-throw exception.
			Throw New ApplicationException(
				"clsDbNORLELIA_ProvencoTrans.GetDataSet: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & _
				ex.Message, ex)
		End Try

		' Return dataset.
		Return dsReturn

	End Function

	''' <summary>
	''' Dataset form of the exact-match filter with sort. ORDER BY is appended after the WHERE
	''' clause.
	''' </summary>
	Friend Shared Function GetDataSetSort(
			ByVal strOrderBy As String,
			ByVal ParamArray aspParams As SqlParameter()) As clsDsNORLELIA_ProvencoTrans

		Dim dsReturn As clsDsNORLELIA_ProvencoTrans

		Try

			' Define query to get dataset.
			Dim slWhereTerms As New List(Of String)
			Dim strSQL As String = _
				"SELECT " & _
					"[ID], " & _
					"[ProvencoTransNo], " & _
					"[RMSTransactionNo], " & _
					"[RctData], " & _
					"[ProFlag] " & _
				"FROM [NORLELIA_ProvencoTrans]"

			' Build parameterised where clause if we have any parameters.
			For Each spItem As SqlParameter In aspParams
				If Not spItem.ParameterName.StartsWith("@") Then Throw New ApplicationException(
						"Parameter name missing leading '@'. Parameter: " & spItem.ParameterName)
				slWhereTerms.Add(
					"[" & spItem.ParameterName.Trim("@"c) & "] = " & spItem.ParameterName)
			Next ' spItem

			' Add where clause to SQL if we have any where terms.
			If slWhereTerms.Count > 0 Then strSQL &= " WHERE " & Join(slWhereTerms.ToArray, " AND ")

			' Add on the order by clause.
			strSQL &= " ORDER BY " & GetCheckedOrderBy(strOrderBy)

			' Open a connection to the data store.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				' Create command we'll use to retrieve data.
				Using cmdSelect As New SqlCommand(strSQL, scConnection)
					' Change command timeout.
					cmdSelect.CommandTimeout = 15

					' Add parameters to command object.
					cmdSelect.Parameters.AddRange(aspParams)

					' Create database adapter for executing select command.
					Using daSelect As New SqlDataAdapter(cmdSelect)

						' Create dataset to hold the data.
						dsReturn = New clsDsNORLELIA_ProvencoTrans

						' Retrieve filtered data from the database.
						daSelect.Fill(dsReturn, "NORLELIA_ProvencoTrans")

					End Using ' daSelect

				End Using ' cmdSelect

				scConnection.Close()
			End Using ' scConnection

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Re-throw exception.
			Throw New ApplicationException(
				"clsDbNORLELIA_ProvencoTrans.GetDataSet: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & _
				ex.Message, ex)
		End Try

		' Return dataset.
		Return dsReturn

	End Function

#End Region

#Region " Helper Methods "

	' Accepts only a list of column names, each optionally followed by ASC or DESC.
	Private Shared Function GetCheckedOrderBy(ByVal strOrderBy As String) As String

		' Nothing becomes an empty string. That fails the pattern below, so a missing sort order
		' throws instead of producing "ORDER BY " with no column.
		Dim strChecked As String = If(strOrderBy, "")

		' The pattern allows word characters, optional square brackets, commas, whitespace and ASC
		' or DESC after each column, ignoring case. For example, "ID DESC, [ProFlag]" and
		' "provencotransno asc" pass. "ID;" and "ID DESC NULLS" fail, as does anything with quotes
		' or parentheses. Column names aren't checked against the table, so "Foo" passes here and
		' fails when the query runs.
		If Not Regex.IsMatch(strChecked,
				"^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$",
				RegexOptions.IgnoreCase) Then
			Throw New ApplicationException("Invalid sort order: " & strChecked)
		End If

		' The text is returned unchanged, surrounding whitespace included, because only the match
		' is tested.
		Return strChecked

	End Function

#End Region

End Class
