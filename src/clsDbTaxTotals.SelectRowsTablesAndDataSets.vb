Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTaxTotals

#Region " Order By Validation "

	''' <summary>
	''' Checks that an Order By clause only lists column names with an optional sort direction.
	''' </summary>
	''' <param name="strOrderBy">The SQL Order By clause.</param>
	''' <returns>True if the clause is safe to append to the query.</returns>
	Private Shared Function IsSafeOrderByClause(ByVal strOrderBy As String) As Boolean

		' A Nothing clause fails the check, so every Sort method throws when no clause is given
		' rather than running unsorted.
		If strOrderBy Is Nothing Then Return False
		' Each column is either a bracketed name or a plain identifier, optionally followed by ASC
		' or DESC, case-insensitive. For example, "[Date] DESC, StoreID" passes, while "Total +
		' 1", "Total;" and an empty string fail.
		Dim strColumn As String = "(\[[^\]]+\]|[A-Za-z_][A-Za-z0-9_]*)(\s+(ASC|DESC))?"
		' The anchors ^ and $ make the whole string match the pattern. Any text outside the listed
		' columns and directions fails, because the clause is concatenated into the SQL and never
		' parameterised.
		Return Regex.IsMatch(strOrderBy, "^\s*" & strColumn & "(\s*,\s*" & strColumn & ")*\s*$", RegexOptions.IgnoreCase)

	End Function

#End Region

#Region " GetDataRow Methods "

	''' <summary>
	''' Gets a single data row from the table with the <paramref name="aspParams"/> as the criteria.
	''' </summary>
	''' <param name="aspParams">The parameters for this query.</param>
	''' <returns>The <see cref="clsDrTaxTotals"/> retrieved from the table.</returns>
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrTaxTotals

		Dim drReturn As clsDrTaxTotals = Nothing
		Try
			Dim slstCriteria As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
			For Each spParam As SqlParameter In aspParams
				' The parameter name is used twice: without its "@" as the column name and with it
				' as the placeholder. For example, "@StoreID" becomes "[StoreID] = @StoreID". A
				' name without "@" would give no valid placeholder, so it is rejected before any
				' SQL runs.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' String values are compared with LIKE so callers can pass patterns with % and _.
				' All other types use an exact match. For example, a string "A%" yields "[Name]
				' LIKE @Name".
				If TypeOf spParam.Value Is String Then
					slstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					slstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' With no parameters there is no WHERE clause, and the whole table is read. Only its
			' first row, in no guaranteed order, is returned.
			If slstCriteria.Count > 0 Then
				strSQL &= " WHERE " & Join(slstCriteria.ToArray, " AND ")
			End If
			Using oclsConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				oclsConnection.Open()
				Using oclsCommand As New SqlCommand(strSQL, oclsConnection)
					' The query is abandoned after 15 seconds. The resulting timeout error reaches
					' the caller wrapped like any other failure.
					oclsCommand.CommandTimeout = 15
					' The caller's SqlParameter objects become part of this command's collection.
					' ADO.NET lets a parameter belong to only one collection at a time, so the
					' same objects cannot be passed to another call.
					oclsCommand.Parameters.AddRange(aspParams)
					Using oclsAdapter As New SqlDataAdapter(oclsCommand)
						Using otblTaxTotals As New clsDtTaxTotals
							oclsAdapter.Fill(otblTaxTotals)
							' When no row matches, Nothing is returned rather than an exception
							' being thrown.
							If otblTaxTotals.Rows.Count > 0 Then
								drReturn = CType(otblTaxTotals.Rows(0), clsDrTaxTotals)
							End If
						End Using
					End Using
				End Using
				oclsConnection.Close()
			End Using
		Catch threx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' All other failures, including the missing "@" check above, are wrapped. Callers
			' always see ApplicationException, with the original error as the inner exception.
			Throw New ApplicationException("clsDbTaxTotals.GetDataRow: Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)
		End Try
		Return drReturn

	End Function

	''' <summary>
	''' Gets a single data row from the table with the <paramref name="intID"/> as the criteria.
	''' </summary>
	''' <param name="intID">The value of [ID] to filter by.</param>
	''' <returns>The <see cref="clsDrTaxTotals"/> retrieved from the table.</returns>
	Friend Shared Function GetDataRow( _
	 ByVal intID As Integer) As clsDrTaxTotals

		Dim drReturn As clsDrTaxTotals = Nothing
		Try
			Dim strSQL As String = _
			 "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals] WHERE [ID] = @ID"
			Using oclsConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				oclsConnection.Open()
				Using oclsCommand As New SqlCommand(strSQL, oclsConnection)
					oclsCommand.CommandTimeout = 15
					oclsCommand.Parameters.AddWithValue("@ID", intID)
					Using oclsAdapter As New SqlDataAdapter(oclsCommand)
						Using otblTaxTotals As New clsDtTaxTotals
							oclsAdapter.Fill(otblTaxTotals)
							If otblTaxTotals.Rows.Count > 0 Then
								drReturn = CType(otblTaxTotals.Rows(0), clsDrTaxTotals)
							End If
						End Using
					End Using
				End Using
				oclsConnection.Close()
			End Using
		Catch threx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataRow: Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)
		End Try
		' Nothing when no row has this ID.
		Return drReturn

	End Function

#End Region

#Region " GetDataTable Methods "

	''' <summary>
	''' Gets all data rows from the table.
	''' </summary>
	''' <returns>The <see cref="clsDtTaxTotals"/> containing all rows from the table.</returns>
	Friend Shared Function GetDataTable() As clsDtTaxTotals

		' Stays Nothing only if an exception is thrown. On success a new table is always returned,
		' empty when no rows exist.
		Dim otblTaxTotals As clsDtTaxTotals = Nothing
		Try
			Dim strSQL As String = _
			 "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
			Using oclsConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				oclsConnection.Open()
				Using oclsCommand As New SqlCommand(strSQL, oclsConnection)
					oclsCommand.CommandTimeout = 15
					Using oclsAdapter As New SqlDataAdapter(oclsCommand)
						otblTaxTotals = New clsDtTaxTotals
						oclsAdapter.Fill(otblTaxTotals)
					End Using
				End Using
				oclsConnection.Close()
			End Using
		Catch threx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)
		End Try
		Return otblTaxTotals

	End Function

	''' <summary>
	''' Gets all data rows from the table.
	''' </summary>
	''' <param name="strOrderBy">The SQL Order By clause.</param>
	''' <returns>The <see cref="clsDtTaxTotals"/> containing all rows from the table.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtTaxTotals

		Dim otblTaxTotals As clsDtTaxTotals = Nothing
		Try
			' The clause is checked before any SQL is built or any connection is opened, so a
			' rejected clause costs no database round trip.
			If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid Order By clause: " & strOrderBy)
			Dim strSQL As String = _
			 "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals] ORDER BY " & strOrderBy
			Using oclsConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				oclsConnection.Open()
				Using oclsCommand As New SqlCommand(strSQL, oclsConnection)
					oclsCommand.CommandTimeout = 15
					Using oclsAdapter As New SqlDataAdapter(oclsCommand)
						otblTaxTotals = New clsDtTaxTotals
						oclsAdapter.Fill(otblTaxTotals)
					End Using
				End Using
				oclsConnection.Close()
			End Using
		Catch threx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)
		End Try
		Return otblTaxTotals

	End Function

	''' <summary>
	''' Gets all data rows from the table with the <paramref name="aspParams"/> as the criteria.
	''' </summary>
	''' <param name="aspParams">The parameters for this query.</param>
	''' <returns>The <see cref="clsDtTaxTotals"/> containing all rows from the table.</returns>
	Friend Shared Function GetDataTable( _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtTaxTotals

		Dim otblTaxTotals As clsDtTaxTotals = Nothing
		Try
			Dim slstCriteria As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Unlike the Like variants, every value here, strings included, is matched with =
				' so % and _ in a string are not treated as wildcards.
				slstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If slstCriteria.Count > 0 Then
				' Multiple parameters are combined with AND. A row must match every one of them.
				strSQL &= " WHERE " & Join(slstCriteria.ToArray, " AND ")
			End If
			Using oclsConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				oclsConnection.Open()
				Using oclsCommand As New SqlCommand(strSQL, oclsConnection)
					oclsCommand.CommandTimeout = 15
					' The objects passed in become part of this command's collection, so each call
					' needs its own parameter objects.
					oclsCommand.Parameters.AddRange(aspParams)
					Using oclsAdapter As New SqlDataAdapter(oclsCommand)
						otblTaxTotals = New clsDtTaxTotals
						oclsAdapter.Fill(otblTaxTotals)
					End Using
				End Using
				oclsConnection.Close()
			End Using
		Catch threx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)
		End Try
		Return otblTaxTotals

	End Function

	''' <summary>
	''' Gets all data rows from the table with the <paramref name="aspParams"/> as the criteria.
	''' </summary>
	''' <param name="strOrderBy">The SQL Order By clause.</param>
	''' <param name="aspParams">The parameters for this query.</param>
	''' <returns>The <see cref="clsDtTaxTotals"/> containing all rows from the table.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtTaxTotals

		Dim otblTaxTotals As clsDtTaxTotals = Nothing
		Try
			Dim slstCriteria As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Exact matches only, as in the unsorted GetDataTable with parameters.
				slstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If slstCriteria.Count > 0 Then
				strSQL &= " WHERE " & Join(slstCriteria.ToArray, " AND ")
			End If
			' The clause is checked after the WHERE text is built but before the connection opens.
			' ORDER BY must follow WHERE in the statement, which is why it is appended last.
			If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid Order By clause: " & strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy
			Using oclsConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				oclsConnection.Open()
				Using oclsCommand As New SqlCommand(strSQL, oclsConnection)
					oclsCommand.CommandTimeout = 15
					oclsCommand.Parameters.AddRange(aspParams)
					Using oclsAdapter As New SqlDataAdapter(oclsCommand)
						otblTaxTotals = New clsDtTaxTotals
						oclsAdapter.Fill(otblTaxTotals)
					End Using
				End Using
				oclsConnection.Close()
			End Using
		Catch threx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)
		End Try
		Return otblTaxTotals

	End Function

	''' <summary>
	''' Gets all data rows from the table with the <paramref name="aspParams"/> as the criteria.
	''' </summary>
	''' <param name="aspParams">The parameters for this query.</param>
	''' <returns>The <see cref="clsDtTaxTotals"/> containing all rows from the table.</returns>
	Friend Shared Function GetDataTableLike( _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtTaxTotals

		Dim otblTaxTotals As clsDtTaxTotals = Nothing
		Try
			Dim slstCriteria As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					' String values are matched with LIKE, so callers must escape %, _ and [
					' themselves when they want a literal match.
					slstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					slstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If slstCriteria.Count > 0 Then
				strSQL &= " WHERE " & Join(slstCriteria.ToArray, " AND ")
			End If
			Using oclsConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				oclsConnection.Open()
				Using oclsCommand As New SqlCommand(strSQL, oclsConnection)
					oclsCommand.CommandTimeout = 15
					oclsCommand.Parameters.AddRange(aspParams)
					Using oclsAdapter As New SqlDataAdapter(oclsCommand)
						otblTaxTotals = New clsDtTaxTotals
						oclsAdapter.Fill(otblTaxTotals)
					End Using
				End Using
				oclsConnection.Close()
			End Using
		Catch threx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)
		End Try
		Return otblTaxTotals

	End Function

	''' <summary>
	''' Gets all data rows from the table with the <paramref name="aspParams"/> as the criteria.
	''' </summary>
	''' <param name="strOrderBy">The SQL Order By clause.</param>
	''' <param name="aspParams">The parameters for this query.</param>
	''' <returns>The <see cref="clsDtTaxTotals"/> containing all rows from the table.</returns>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtTaxTotals

		Dim otblTaxTotals As clsDtTaxTotals = Nothing
		Try
			Dim slstCriteria As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Same LIKE rule as GetDataTableLike, with sorting applied after the filter.
				If TypeOf spParam.Value Is String Then
					slstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					slstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If slstCriteria.Count > 0 Then
				strSQL &= " WHERE " & Join(slstCriteria.ToArray, " AND ")
			End If
			' ORDER BY is appended after the WHERE clause. A rejected clause throws before the
			' connection opens.
			If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid Order By clause: " & strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy
			Using oclsConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				oclsConnection.Open()
				Using oclsCommand As New SqlCommand(strSQL, oclsConnection)
					oclsCommand.CommandTimeout = 15
					oclsCommand.Parameters.AddRange(aspParams)
					Using oclsAdapter As New SqlDataAdapter(oclsCommand)
						otblTaxTotals = New clsDtTaxTotals
						oclsAdapter.Fill(otblTaxTotals)
					End Using
				End Using
				oclsConnection.Close()
			End Using
		Catch threx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)
		End Try
		Return otblTaxTotals

	End Function

	''' <summary>
	''' Gets all data rows from the table with the <paramref name="intID"/> as the criteria.
	''' </summary>
	''' <param name="intID">The value of [ID] to filter by.</param>
	''' <returns>The <see cref="clsDtTaxTotals"/> containing all rows from the table.</returns>
	Friend Shared Function GetDataTable( _
	 ByVal intID As Integer) As clsDtTaxTotals

		Dim otblTaxTotals As clsDtTaxTotals = Nothing
		Try
			Dim strSQL As String = _
			 "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals] WHERE [ID] = @ID"
			Using oclsConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				oclsConnection.Open()
				Using oclsCommand As New SqlCommand(strSQL, oclsConnection)
					oclsCommand.CommandTimeout = 15
					' AddWithValue infers an int parameter from the Integer argument.
					oclsCommand.Parameters.AddWithValue("@ID", intID)
					Using oclsAdapter As New SqlDataAdapter(oclsCommand)
						otblTaxTotals = New clsDtTaxTotals
						oclsAdapter.Fill(otblTaxTotals)
					End Using
				End Using
				oclsConnection.Close()
			End Using
		Catch threx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)
		End Try
		Return otblTaxTotals

	End Function

	''' <summary>
	''' Gets all data rows from the table with the <paramref name="intID"/> as the criteria.
	''' </summary>
	''' <param name="intID">The value of [ID] to filter by.</param>
	''' <param name="strOrderBy">The SQL Order By clause.</param>
	''' <returns>The <see cref="clsDtTaxTotals"/> containing all rows from the table.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	 ByVal intID As Integer) As clsDtTaxTotals

		Dim otblTaxTotals As clsDtTaxTotals = Nothing
		Try
			' Validated before the clause is concatenated after the ID filter.
			If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid Order By clause: " & strOrderBy)
			Dim strSQL As String = _
			 "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Using oclsConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				oclsConnection.Open()
				Using oclsCommand As New SqlCommand(strSQL, oclsConnection)
					oclsCommand.CommandTimeout = 15
					oclsCommand.Parameters.AddWithValue("@ID", intID)
					Using oclsAdapter As New SqlDataAdapter(oclsCommand)
						otblTaxTotals = New clsDtTaxTotals
						oclsAdapter.Fill(otblTaxTotals)
					End Using
				End Using
				oclsConnection.Close()
			End Using
		Catch threx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)
		End Try
		Return otblTaxTotals

	End Function

#End Region

#Region " GetDataSet Methods "

	''' <summary>
	''' Gets the <see cref="clsDsTaxTotals"/>.
	''' </summary>
	''' <returns>The <see cref="clsDsTaxTotals"/>.</returns>
	Friend Shared Function GetDataSet() As clsDsTaxTotals

		Dim ods As clsDsTaxTotals = Nothing
		Try
			Dim strSQL As String = _
			 "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
			Using oclsConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				oclsConnection.Open()
				Using oclsCommand As New SqlCommand(strSQL, oclsConnection)
					oclsCommand.CommandTimeout = 15
					Using oclsAdapter As New SqlDataAdapter(oclsCommand)
						ods = New clsDsTaxTotals
						' Naming the table "TaxTotals" makes the adapter fill that table of the
						' data set. Without a name the adapter would fill a new table called
						' "Table".
						oclsAdapter.Fill(ods, "TaxTotals")
					End Using
				End Using
				oclsConnection.Close()
			End Using
		Catch threx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataSet: Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)
		End Try
		Return ods

	End Function

	''' <summary>
	''' Gets the <see cref="clsDsTaxTotals"/>.
	''' </summary>
	''' <param name="strOrderBy">The SQL Order By clause.</param>
	''' <returns>The <see cref="clsDsTaxTotals"/>.</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTaxTotals

		Dim ods As clsDsTaxTotals = Nothing
		Try
			' A Nothing or empty clause throws here, before any SQL is built or any connection is
			' opened.
			If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid Order By clause: " & strOrderBy)
			Dim strSQL As String = _
			 "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals] ORDER BY " & strOrderBy
			Using oclsConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				oclsConnection.Open()
				Using oclsCommand As New SqlCommand(strSQL, oclsConnection)
					oclsCommand.CommandTimeout = 15
					Using oclsAdapter As New SqlDataAdapter(oclsCommand)
						ods = New clsDsTaxTotals
						' Same table name as GetDataSet, so sorted and unsorted data sets have the
						' same shape.
						oclsAdapter.Fill(ods, "TaxTotals")
					End Using
				End Using
				oclsConnection.Close()
			End Using
		Catch threx As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataSet: Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)
		End Try
		Return ods

	End Function

#End Region

End Class
