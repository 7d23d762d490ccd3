' Reads rows from the TaxTotals table over a caller-supplied SqlConnection and returns them as a
' single typed row, a typed table or a typed data set. Every method selects the same seven columns
' and differs only in how it narrows and orders them. A method may filter by a fixed ID or by a
' WHERE clause built from the names of the passed SqlParameters, using equality or LIKE tests. It
' may also sort by an ORDER BY string that must first pass a pattern check. Each query runs with a
' 15-second timeout, lets the data adapter fill the result, passes a thread abort straight through
' and wraps any other failure in an ApplicationException that keeps the original as its inner
' exception; no state is shared between calls.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTaxTotals
	''' <summary>
	''' Returns the first row matching every passed parameter, or Nothing if none match;
	''' string-valued parameters are compared with LIKE, all others with equality. With no
	''' parameters it reads the whole table and still returns only one row, and since no ORDER BY is
	''' added, which row comes first is left to the server.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDrTaxTotals
		Dim drReturn As clsDrTaxTotals = Nothing

		Try
			Dim aryWheres As New List(Of String)
			' These seven columns are what the typed table receives, and every method in the class
			' selects this same list.
			Dim strSelect As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"

			'Work through the passed parameters, creating the where clauses to use
			For Each spParam As SqlParameter In aspParams
				' The column name is taken from the parameter name, so each name must be the
				' column name prefixed with @; a name such as StoreID without the @ is rejected
				' before any SQL is built.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Only a String value chooses LIKE, so % and _ inside it act as wildcards; for
				' example @StoreID = 5 and @TaxID = "A%" give WHERE [StoreID] = @StoreID AND
				' [TaxID] LIKE @TaxID.
				If TypeOf spParam.Value Is String Then
					'Search any text fields with the SQL "like" comparison
					aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Trim strips @ from both ends of the name, so @StoreID becomes the bracketed
					' column [StoreID] while the placeholder on the right keeps its @.
					aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' Without parameters the WHERE keyword is left out entirely, since an empty condition
			' list would make the statement invalid.
			If aryWheres.Count > 0 Then
				strSelect &= " WHERE " & Join(aryWheres.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSelect, scConnection)
				' Each query may run for at most 15 seconds; a timeout raises an exception that
				' the handler below wraps.
				cmdSelect.CommandTimeout = 15
				' The same parameter objects named in the WHERE text are attached here, so the
				' values reach the server as parameters rather than as SQL text; because a
				' parameter can belong to only one command's collection at a time, callers should
				' pass fresh instances to each call.
				cmdSelect.Parameters.AddRange(aspParams)
				Using adpSelect As New SqlDataAdapter(cmdSelect)

					' Create the DataTable
					Using dt As New clsDtTaxTotals()
						' Fill opens the connection if it is closed and closes it again
						' afterwards, so the caller may pass either an open or a closed
						' connection.
						adpSelect.Fill(dt)
						If dt.Rows.Count > 0 Then
							' Only the first row is kept; any further matches are read and then
							' dropped along with the table.
							drReturn = dt.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch thrExc As System.Threading.ThreadAbortException
			' A thread abort is rethrown unchanged so it is not hidden inside the
			' ApplicationException below.
			Throw
		Catch exc As Exception
			' Every other failure, including the parameter-name check above, is wrapped with the
			' table name and the original message, keeping the original as the inner exception.
			Throw New ApplicationException("clsDbTaxTotals.GetDataRow: Error retrieving data from table ""TaxTotals"": " & exc.Message, exc)
		End Try

		Return drReturn
	End Function

	''' <summary>
	''' Same single-row lookup as the LIKE variant but with a fixed equality test on [ID]; returns
	''' Nothing when no row has that ID.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrTaxTotals
		Dim drReturn As clsDrTaxTotals = Nothing

		Try
			Dim strSelect As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals] WHERE [ID] = @ID"

			Using cmdSelect As New SqlCommand(strSelect, scConnection)
				cmdSelect.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, matching the @ID
				' placeholder in the fixed statement.
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using adpSelect As New SqlDataAdapter(cmdSelect)

					' Create the DataTable
					Using dt As New clsDtTaxTotals()
						adpSelect.Fill(dt)
						If dt.Rows.Count > 0 Then
							drReturn = dt.Rows(0)
						End If
					End Using
				End Using
			End Using
		Catch thrExc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataRow: Error retrieving data from table ""TaxTotals"": " & exc.Message, exc)
		End Try

		Return drReturn
	End Function

	''' <summary>
	''' Reads every row of the table, unfiltered and in whatever order the server returns them; the
	''' result is an empty table, not Nothing, when the table has no rows.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtTaxTotals
		Dim dtReturn As clsDtTaxTotals

		Try
			Dim strSelect As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"

			Using cmdSelect As New SqlCommand(strSelect, scConnection)
				cmdSelect.CommandTimeout = 15
				Using adpSelect As New SqlDataAdapter(cmdSelect)

					' Create the DataTable
					dtReturn = New clsDtTaxTotals()
					' The filled table is returned to the caller, who owns it; unlike the
					' single-row methods it is not disposed here.
					adpSelect.Fill(dtReturn)
				End Using
			End Using
		Catch thrExc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & exc.Message, exc)
		End Try

		Return dtReturn
	End Function

	''' <summary>
	''' Reads every row sorted by the caller's ORDER BY text, which is spliced into the statement as
	''' SQL rather than passed as a parameter, so it must pass the pattern check first.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtTaxTotals
		Dim dtReturn As clsDtTaxTotals

		Try
			' The pattern accepts a comma-separated list of column names, each bare (letters,
			' digits, underscore) or in brackets that may also hold spaces, optionally dotted into
			' parts and followed by ASC or DESC in any case; for example "[Date] DESC, StoreID"
			' passes while "Date + 1" does not. Appending "" turns Nothing into an empty string,
			' which also matches, leaving a bare ORDER BY that the server rejects and that
			' surfaces as the wrapped exception.
			If Not Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
			Dim strSelect As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals] ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSelect, scConnection)
				cmdSelect.CommandTimeout = 15
				Using adpSelect As New SqlDataAdapter(cmdSelect)

					' Create the DataTable
					dtReturn = New clsDtTaxTotals()
					adpSelect.Fill(dtReturn)
				End Using
			End Using
		Catch thrExc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & exc.Message, exc)
		End Try

		Return dtReturn
	End Function

	''' <summary>
	''' Returns all rows matching every parameter by exact equality, strings included, so unlike
	''' GetDataTableLike a % in a value is matched literally.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtTaxTotals
		Dim dtReturn As clsDtTaxTotals

		Try
			Dim aryWheres As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"

			'Work through the passed parameters, creating the where clauses to use
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Each parameter contributes one equality test and the tests are joined with AND,
				' so a row must satisfy all of them to be returned.
				aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If aryWheres.Count > 0 Then
				strSelect &= " WHERE " & Join(aryWheres.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSelect, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adpSelect As New SqlDataAdapter(cmdSelect)

					' Create the DataTable
					dtReturn = New clsDtTaxTotals()
					adpSelect.Fill(dtReturn)
				End Using
			End Using
		Catch thrExc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & exc.Message, exc)
		End Try

		Return dtReturn
	End Function

	''' <summary>
	''' Combines the equality filter of GetDataTable with the checked ORDER BY of GetDataTableSort;
	''' the sort text is checked before any parameter is examined, so a bad sort fails even when the
	''' parameters are fine.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtTaxTotals
		Dim dtReturn As clsDtTaxTotals

		Try
			If Not Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
			Dim aryWheres As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"

			'Work through the passed parameters, creating the where clauses to use
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If aryWheres.Count > 0 Then
				strSelect &= " WHERE " & Join(aryWheres.ToArray, " AND ")
			End If
			' ORDER BY is appended only after the optional WHERE clause because SQL requires that
			' order.
			strSelect &= " ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSelect, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adpSelect As New SqlDataAdapter(cmdSelect)

					' Create the DataTable
					dtReturn = New clsDtTaxTotals()
					adpSelect.Fill(dtReturn)
				End Using
			End Using
		Catch thrExc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & exc.Message, exc)
		End Try

		Return dtReturn
	End Function

	''' <summary>
	''' Table-returning counterpart of GetDataRowLike: every matching row is returned instead of
	''' only the first.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtTaxTotals
		Dim dtReturn As clsDtTaxTotals

		Try
			Dim aryWheres As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"

			'Work through the passed parameters, creating the where clauses to use
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Same choice as in GetDataRowLike: a String value gets LIKE and any other type
				' gets equality; a DBNull value is not a String, so it gets equality.
				If TypeOf spParam.Value Is String Then
					'Search any text fields with the SQL "like" comparison
					aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If aryWheres.Count > 0 Then
				strSelect &= " WHERE " & Join(aryWheres.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSelect, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adpSelect As New SqlDataAdapter(cmdSelect)

					' Create the DataTable
					dtReturn = New clsDtTaxTotals()
					adpSelect.Fill(dtReturn)
				End Using
			End Using
		Catch thrExc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & exc.Message, exc)
		End Try

		Return dtReturn
	End Function

	''' <summary>
	''' Adds the checked ORDER BY of the other sort methods to the LIKE filter of GetDataTableLike,
	''' ordering the matched rows.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtTaxTotals
		Dim dtReturn As clsDtTaxTotals

		Try
			If Not Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
			Dim aryWheres As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"

			'Work through the passed parameters, creating the where clauses to use
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				If TypeOf spParam.Value Is String Then
					'Search any text fields with the SQL "like" comparison
					aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If aryWheres.Count > 0 Then
				strSelect &= " WHERE " & Join(aryWheres.ToArray, " AND ")
			End If
			strSelect &= " ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSelect, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adpSelect As New SqlDataAdapter(cmdSelect)

					' Create the DataTable
					dtReturn = New clsDtTaxTotals()
					adpSelect.Fill(dtReturn)
				End Using
			End Using
		Catch thrExc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & exc.Message, exc)
		End Try

		Return dtReturn
	End Function

	''' <summary>
	''' Returns the rows whose ID equals intID as a table, empty when none do, instead of the single
	''' row GetDataRow gives.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtTaxTotals
		Dim dtReturn As clsDtTaxTotals

		Try
			Dim strSelect As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals] WHERE [ID] = @ID"

			Using cmdSelect As New SqlCommand(strSelect, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using adpSelect As New SqlDataAdapter(cmdSelect)

					' Create the DataTable
					dtReturn = New clsDtTaxTotals()
					adpSelect.Fill(dtReturn)
				End Using
			End Using
		Catch thrExc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & exc.Message, exc)
		End Try

		Return dtReturn
	End Function

	''' <summary>
	''' Filters on ID like the overload above and appends the checked sort text after the fixed
	''' WHERE clause.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtTaxTotals
		Dim dtReturn As clsDtTaxTotals

		Try
			If Not Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
			Dim strSelect As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSelect, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				Using adpSelect As New SqlDataAdapter(cmdSelect)

					' Create the DataTable
					dtReturn = New clsDtTaxTotals()
					adpSelect.Fill(dtReturn)
				End Using
			End Using
		Catch thrExc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & exc.Message, exc)
		End Try

		Return dtReturn
	End Function

	''' <summary>
	''' Loads the whole table into a new typed data set rather than a bare table.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsTaxTotals
		Dim dsReturn As clsDsTaxTotals

		Try
			Dim strSelect As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"

			Using cmdSelect As New SqlCommand(strSelect, scConnection)
				cmdSelect.CommandTimeout = 15
				Using adpSelect As New SqlDataAdapter(cmdSelect)

					' Create the DataSet
					dsReturn = New clsDsTaxTotals()
					' Naming TaxTotals makes the adapter fill the data set's table of that name,
					' adding one if the data set lacks it.
					adpSelect.Fill(dsReturn, "TaxTotals")
				End Using
			End Using
		Catch thrExc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataSet: Error retrieving data from table ""TaxTotals"": " & exc.Message, exc)
		End Try

		Return dsReturn
	End Function

	''' <summary>
	''' Data-set version of the unfiltered sorted read, with the same pattern check on strOrderBy
	''' before the text is appended.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsTaxTotals
		Dim dsReturn As clsDsTaxTotals

		Try
			If Not Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
			Dim strSelect As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals] ORDER BY " & strOrderBy

			Using cmdSelect As New SqlCommand(strSelect, scConnection)
				cmdSelect.CommandTimeout = 15
				Using adpSelect As New SqlDataAdapter(cmdSelect)

					' Create the DataSet
					dsReturn = New clsDsTaxTotals()
					adpSelect.Fill(dsReturn, "TaxTotals")
				End Using
			End Using
		Catch thrExc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataSet: Error retrieving data from table ""TaxTotals"": " & exc.Message, exc)
		End Try

		Return dsReturn
	End Function

	''' <summary>
	''' Data-set version of the equality-filtered read; string values are compared exactly, as in
	''' the equality GetDataTable overload.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsTaxTotals
		Dim dsReturn As clsDsTaxTotals

		Try
			Dim aryWheres As New List(Of String)
			Dim strSelect As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"

			'Work through the passed parameters, creating the where clauses to use
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Builds the same [Column] = @Column tests as the other equality methods, joined
				' by AND below.
				aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If aryWheres.Count > 0 Then
				strSelect &= " WHERE " & Join(aryWheres.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSelect, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)
				Using adpSelect As New SqlDataAdapter(cmdSelect)

					' Create the DataSet
					dsReturn = New clsDsTaxTotals()
					' The filtered rows go into the table named TaxTotals, as in the unfiltered
					' GetDataSet.
					adpSelect.Fill(dsReturn, "TaxTotals")
				End Using
			End Using
		Catch thrExc As System.Threading.ThreadAbortException
			Throw
		Catch exc As Exception
			Throw New ApplicationException("clsDbTaxTotals.GetDataSet: Error retrieving data from table ""TaxTotals"": " & exc.Message, exc)
		End Try

		Return dsReturn
	End Function

End Class
