' Reads rows of the TaxEntry table into typed rows, tables and data sets, running each query on
' the caller's connection and inside the caller's transaction. Every method selects the same eight
' columns; the variants differ only in adding a WHERE on ID, a WHERE built from caller parameters
' (equality, or LIKE for string values), and an ORDER BY. Parameter names and sort text end up
' inside the SQL text, so each is first checked by CheckParameterName or CheckOrderBy, while
' values travel only as SQL parameters. Any failure other than a thread abort is rethrown as an
' ApplicationException that names the method and table and keeps the original as the inner
' exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTaxEntry

#Region " Select "

	' Select all data for specified ID and return populated data row
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer) As clsDrTaxEntry

		' Stays Nothing when no row has the given ID, so callers test the result for Nothing
		' instead of expecting an exception.
		Dim drVal As clsDrTaxEntry = Nothing

		' The statement is a constant; only the ID value varies, and it is passed as the @ID
		' parameter rather than being joined into the text.
		Const strSELECT As String = "SELECT " & _
		 "[StoreID], " & _
		 "[ID], " & _
		 "[TaxID], " & _
		 "[TransactionNumber], " & _
		 "[Tax], " & _
		 "[TaxableAmount], " & _
		 "[DBTimeStamp], " & _
		 "[TransactionEntryID] " & _
		 "FROM [TaxEntry] " & _
		 "WHERE [ID] = @ID"

		' Catch order matters: the general Exception clause would also match a thread abort, so
		' the abort clause comes first and rethrows it unwrapped.
		Try
			Using scCommand As SqlCommand = New SqlCommand(strSELECT, scConnection, stTransaction)
				' After 15 seconds the query fails with a SqlException, which the Catch below
				' wraps like any other error.
				scCommand.CommandTimeout = 15

				' Load parameters
				scCommand.Parameters.AddWithValue("@ID", intID)

				' Execute the query
				Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
					' DirectCast below succeeds only because this typed table creates its rows as
					' clsDrTaxEntry; a plain DataTable would give DataRow objects and an
					' InvalidCastException.
					Using dtVal As clsDtTaxEntry = New clsDtTaxEntry
						sdaAdapter.Fill(dtVal)
						' Only the first row is returned; if more than one row matched the ID, the
						' others are dropped.
						If (dtVal.Rows.Count > 0) Then
							drVal = DirectCast(dtVal.Rows(0), clsDrTaxEntry)
						End If
					End Using
				End Using
			End Using

		Catch base_exception As Threading.ThreadAbortException
			' Let the ThreadAbortException get through
			Throw
		Catch ex As Exception
			' Both the context text and ex.Message go into the new message, and ex is kept as the
			' inner exception so the original stack trace is not lost.
			Throw New ApplicationException("clsDbTaxEntry.GetDataRow: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
		End Try

		' Reached only when no exception was thrown; every failure leaves the method through the
		' Catch.
		Return drVal

	End Function

	' Select all data and return populated data table
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDtTaxEntry

		' Assigned only inside the Try; if anything fails the method throws, so an unassigned
		' value is never returned.
		Dim dtVal As clsDtTaxEntry

		' No WHERE clause, so every row of the table is loaded.
		Const strSELECT As String = "SELECT " & _
		 "[StoreID], " & _
		 "[ID], " & _
		 "[TaxID], " & _
		 "[TransactionNumber], " & _
		 "[Tax], " & _
		 "[TaxableAmount], " & _
		 "[DBTimeStamp], " & _
		 "[TransactionEntryID] " & _
		 "FROM [TaxEntry]"

		Try
			Using scCommand As SqlCommand = New SqlCommand(strSELECT, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
					dtVal = New clsDtTaxEntry
					' When the table has no rows, the result is an empty table, not Nothing.
					sdaAdapter.Fill(dtVal)
				End Using
			End Using

		Catch base_exception As Threading.ThreadAbortException
			' Let the ThreadAbortException get through
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxEntry.GetDataTable: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
		End Try

		Return dtVal

	End Function

	' Select all data and return populated data table
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDtTaxEntry

		Dim dtVal As clsDtTaxEntry

		Const strSELECT As String = "SELECT " & _
		 "[StoreID], " & _
		 "[ID], " & _
		 "[TaxID], " & _
		 "[TransactionNumber], " & _
		 "[Tax], " & _
		 "[TaxableAmount], " & _
		 "[DBTimeStamp], " & _
		 "[TransactionEntryID] " & _
		 "FROM [TaxEntry]"

		Try
			' CheckOrderBy runs while the text is built, inside the Try, so a rejected sort
			' expression is wrapped again by the Catch below. Example: "[Tax] DESC" gives "...
			' FROM [TaxEntry] ORDER BY [Tax] DESC"; an empty string gives "ORDER BY (SELECT
			' NULL)".
			Using scCommand As SqlCommand = New SqlCommand(strSELECT & " ORDER BY " & CheckOrderBy(strOrderBy), scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
					dtVal = New clsDtTaxEntry
					sdaAdapter.Fill(dtVal)
				End Using
			End Using

		Catch base_exception As Threading.ThreadAbortException
			' Let the ThreadAbortException get through
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxEntry.GetDataTable: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
		End Try

		Return dtVal

	End Function

	' Select data using specified criteria in parameter array and return filtered data table
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtTaxEntry

		Dim dtVal As clsDtTaxEntry

		Try
			' Collects one condition per parameter; the conditions are joined with AND below.
			Dim lstWHERE As New List(Of String)
			Dim spParam As SqlParameter

			' A variable rather than a constant, because WHERE text is appended to it.
			Dim strSELECT As String = "SELECT " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[TaxID], " & _
			 "[TransactionNumber], " & _
			 "[Tax], " & _
			 "[TaxableAmount], " & _
			 "[DBTimeStamp], " & _
			 "[TransactionEntryID] " & _
			 "FROM [TaxEntry]"

			' With no parameters passed, the loop does nothing, no WHERE is added and all rows are
			' returned.
			For Each spParam In aspParams
				' Gives a specific message for a missing '@'; CheckParameterName would reject such
				' a name as well, but with a less specific message.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				CheckParameterName(spParam.ParameterName)
				' The parameter name doubles as the column name, so it must match a TaxEntry
				' column. Example: "@TaxID" becomes "[TaxID] = @TaxID".
				lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (lstWHERE.Count > 0) Then
				' Example: @TaxID and @TransactionNumber give "WHERE [TaxID] = @TaxID AND
				' [TransactionNumber] = @TransactionNumber". A parameter whose value is DBNull
				' matches no rows under default ANSI_NULLS, since "= NULL" is never true.
				strSELECT &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
			End If

			' The caller's own SqlParameter objects are added to this command by AddRange, so
			' their names must be the ones used in the WHERE text built above.
			Using scCommand As SqlCommand = New SqlCommand(strSELECT, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' Load parameters
				scCommand.Parameters.AddRange(aspParams)
				' Execute the query
				Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
					dtVal = New clsDtTaxEntry
					' An empty table, not Nothing, when no row meets all the conditions.
					sdaAdapter.Fill(dtVal)
				End Using
			End Using

		Catch base_exception As Threading.ThreadAbortException
			' Let the ThreadAbortException get through
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxEntry.GetDataTable: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
		End Try

		Return dtVal

	End Function

	' Select data using specified criteria in parameter array and return filtered and sorted data table
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtTaxEntry

		Dim dtVal As clsDtTaxEntry

		Try
			Dim lstWHERE As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSELECT As String = "SELECT " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[TaxID], " & _
			 "[TransactionNumber], " & _
			 "[Tax], " & _
			 "[TaxableAmount], " & _
			 "[DBTimeStamp], " & _
			 "[TransactionEntryID] " & _
			 "FROM [TaxEntry]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				CheckParameterName(spParam.ParameterName)
				' Each condition is equality only; use GetDataTableLikeSort for pattern matching.
				lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (lstWHERE.Count > 0) Then
				strSELECT &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
			End If
			' ORDER BY is added after WHERE, the order SQL requires; CheckOrderBy throws here,
			' inside the Try, for a rejected expression.
			strSELECT &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using scCommand As SqlCommand = New SqlCommand(strSELECT, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' Load parameters
				scCommand.Parameters.AddRange(aspParams)
				' Execute the query
				Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
					dtVal = New clsDtTaxEntry
					sdaAdapter.Fill(dtVal)
				End Using
			End Using

		Catch base_exception As Threading.ThreadAbortException
			' Let the ThreadAbortException get through
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxEntry.GetDataTable: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
		End Try

		Return dtVal

	End Function

	' Select data using specified criteria in parameter array and return filtered data table using 'Like' test
	Friend Shared Function GetDataTableLike( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtTaxEntry

		Dim dtVal As clsDtTaxEntry

		Try
			Dim lstWHERE As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSELECT As String = "SELECT " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[TaxID], " & _
			 "[TransactionNumber], " & _
			 "[Tax], " & _
			 "[TaxableAmount], " & _
			 "[DBTimeStamp], " & _
			 "[TransactionEntryID] " & _
			 "FROM [TaxEntry]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				CheckParameterName(spParam.ParameterName)
				' Only String values get LIKE, and the caller puts any % or _ wildcards in the
				' value itself. Example: Value "12%" matches entries starting with 12. A string
				' with no wildcard acts as a plain match. Other types, including DBNull, fall
				' through to "=".
				If TypeOf spParam.Value Is String Then
					' Column and placeholder come from the same checked name, just as in the
					' equality branch.
					lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (lstWHERE.Count > 0) Then
				strSELECT &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
			End If

			Using scCommand As SqlCommand = New SqlCommand(strSELECT, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' Load parameters
				scCommand.Parameters.AddRange(aspParams)
				' Execute the query
				Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
					dtVal = New clsDtTaxEntry
					sdaAdapter.Fill(dtVal)
				End Using
			End Using

		Catch base_exception As Threading.ThreadAbortException
			' Let the ThreadAbortException get through
			Throw
		Catch ex As Exception
			' Wrapped the same way as in the other methods, with the original exception kept as
			' the inner one.
			Throw New ApplicationException("clsDbTaxEntry.GetDataTable: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
		End Try

		Return dtVal

	End Function

	' Select data using specified criteria in parameter array and return filtered and sorted data table using a 'Like' test
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtTaxEntry

		Dim dtVal As clsDtTaxEntry

		Try
			Dim lstWHERE As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSELECT As String = "SELECT " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[TaxID], " & _
			 "[TransactionNumber], " & _
			 "[Tax], " & _
			 "[TaxableAmount], " & _
			 "[DBTimeStamp], " & _
			 "[TransactionEntryID] " & _
			 "FROM [TaxEntry]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				CheckParameterName(spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					' Same choice as in GetDataTableLike: string values use LIKE, all others use
					' "=".
					lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (lstWHERE.Count > 0) Then
				strSELECT &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
			End If
			' The sort is appended after the LIKE and equality conditions.
			strSELECT &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using scCommand As SqlCommand = New SqlCommand(strSELECT, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' Load parameters
				scCommand.Parameters.AddRange(aspParams)
				' Execute the query
				Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
					dtVal = New clsDtTaxEntry
					sdaAdapter.Fill(dtVal)
				End Using
			End Using

		Catch base_exception As Threading.ThreadAbortException
			' Let the ThreadAbortException get through
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxEntry.GetDataTable: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
		End Try

		Return dtVal

	End Function

	' Select specific ID and return populated data table
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer) As clsDtTaxEntry

		Dim dtVal As clsDtTaxEntry

		Const strSELECT As String = "SELECT " & _
		 "[StoreID], " & _
		 "[ID], " & _
		 "[TaxID], " & _
		 "[TransactionNumber], " & _
		 "[Tax], " & _
		 "[TaxableAmount], " & _
		 "[DBTimeStamp], " & _
		 "[TransactionEntryID] " & _
		 "FROM [TaxEntry] " & _
		 "WHERE [ID] = @ID"

		Try
			Using scCommand As SqlCommand = New SqlCommand(strSELECT, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				' Load parameters
				scCommand.Parameters.AddWithValue("@ID", intID)

				' Execute the query
				Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
					' Unlike GetDataRow, a missing ID gives an empty table instead of Nothing.
					dtVal = New clsDtTaxEntry
					sdaAdapter.Fill(dtVal)
				End Using
			End Using

		Catch base_exception As Threading.ThreadAbortException
			' Let the ThreadAbortException get through
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxEntry.GetDataTable: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
		End Try

		Return dtVal

	End Function

	' Select specific ID and return populated and sorted data table
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer) As clsDtTaxEntry

		Dim dtVal As clsDtTaxEntry

		Const strSELECT As String = "SELECT " & _
		 "[StoreID], " & _
		 "[ID], " & _
		 "[TaxID], " & _
		 "[TransactionNumber], " & _
		 "[Tax], " & _
		 "[TaxableAmount], " & _
		 "[DBTimeStamp], " & _
		 "[TransactionEntryID] " & _
		 "FROM [TaxEntry] " & _
		 "WHERE [ID] = @ID"

		Try
			' The ORDER BY only changes anything if several rows share the ID; it is still checked
			' and applied.
			Using scCommand As SqlCommand = New SqlCommand(strSELECT & " ORDER BY " & CheckOrderBy(strOrderBy), scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				' Load parameters
				scCommand.Parameters.AddWithValue("@ID", intID)

				' Execute the query
				Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
					dtVal = New clsDtTaxEntry
					sdaAdapter.Fill(dtVal)
				End Using
			End Using

		Catch base_exception As Threading.ThreadAbortException
			' Let the ThreadAbortException get through
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxEntry.GetDataTable: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
		End Try

		Return dtVal

	End Function

	' Select for all and return populated data set
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDsTaxEntry

		Dim dsVal As clsDsTaxEntry

		Const strSELECT As String = "SELECT " & _
		 "[StoreID], " & _
		 "[ID], " & _
		 "[TaxID], " & _
		 "[TransactionNumber], " & _
		 "[Tax], " & _
		 "[TaxableAmount], " & _
		 "[DBTimeStamp], " & _
		 "[TransactionEntryID] " & _
		 "FROM [TaxEntry]"

		Try
			Using scCommand As SqlCommand = New SqlCommand(strSELECT, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
					dsVal = New clsDsTaxEntry
					' Rows go into the data set table named "TaxEntry"; if the typed set has no
					' table of that name, Fill adds one.
					sdaAdapter.Fill(dsVal, "TaxEntry")
				End Using
			End Using

		Catch base_exception As Threading.ThreadAbortException
			' Let the ThreadAbortException get through
			Throw
		Catch ex As Exception
			' The message names GetDataSet for this method and for the other data set methods.
			Throw New ApplicationException("clsDbTaxEntry.GetDataSet: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
		End Try

		Return dsVal

	End Function

	' Select for all and return populated and sorted data set
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) As clsDsTaxEntry

		Dim dsVal As clsDsTaxEntry

		Const strSELECT As String = "SELECT " & _
		 "[StoreID], " & _
		 "[ID], " & _
		 "[TaxID], " & _
		 "[TransactionNumber], " & _
		 "[Tax], " & _
		 "[TaxableAmount], " & _
		 "[DBTimeStamp], " & _
		 "[TransactionEntryID] " & _
		 "FROM [TaxEntry]"

		Try
			' Same sort handling as GetDataTableSort, including "(SELECT NULL)" for an empty sort
			' string.
			Using scCommand As SqlCommand = New SqlCommand(strSELECT & " ORDER BY " & CheckOrderBy(strOrderBy), scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
					dsVal = New clsDsTaxEntry
					sdaAdapter.Fill(dsVal, "TaxEntry")
				End Using
			End Using

		Catch base_exception As Threading.ThreadAbortException
			' Let the ThreadAbortException get through
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxEntry.GetDataSet: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
		End Try

		Return dsVal

	End Function

	' Select specified data and return populated data set
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxEntry

		Dim dsVal As clsDsTaxEntry

		Try
			Dim lstWHERE As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSELECT As String = "SELECT " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[TaxID], " & _
			 "[TransactionNumber], " & _
			 "[Tax], " & _
			 "[TaxableAmount], " & _
			 "[DBTimeStamp], " & _
			 "[TransactionEntryID] " & _
			 "FROM [TaxEntry]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				CheckParameterName(spParam.ParameterName)
				' The conditions are built the same way as in GetDataTable; only the result type
				' differs.
				lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (lstWHERE.Count > 0) Then
				strSELECT &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
			End If

			Using scCommand As SqlCommand = New SqlCommand(strSELECT, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' Load parameters
				scCommand.Parameters.AddRange(aspParams)
				' Execute the query
				Try
					' Because this is a Finally, Clear runs whether Fill succeeds or throws,
					' before the command is disposed and before any error reaches the outer Catch.
					Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
						dsVal = New clsDsTaxEntry
						' The typed set is created just before Fill, so a failed Fill leaves
						' nothing to return, and the method throws instead.
						sdaAdapter.Fill(dsVal, "TaxEntry")
					End Using
				Finally
					' detach the caller's parameters so they can be reused
					scCommand.Parameters.Clear()
				End Try
			End Using

		Catch base_exception As Threading.ThreadAbortException
			' Let the ThreadAbortException get through
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxEntry.GetDataSet: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
		End Try

		Return dsVal

	End Function

	' Select specified data and return populated and sorted data set
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxEntry

		Dim dsVal As clsDsTaxEntry

		Try
			Dim lstWHERE As New List(Of String)
			Dim spParam As SqlParameter

			Dim strSELECT As String = "SELECT " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[TaxID], " & _
			 "[TransactionNumber], " & _
			 "[Tax], " & _
			 "[TaxableAmount], " & _
			 "[DBTimeStamp], " & _
			 "[TransactionEntryID] " & _
			 "FROM [TaxEntry]"

			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				CheckParameterName(spParam.ParameterName)
				lstWHERE.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (lstWHERE.Count > 0) Then
				strSELECT &= " WHERE " & Join(lstWHERE.ToArray, " AND ")
			End If
			' The sort is appended after the equality conditions, in the same way as
			' GetDataTableSort.
			strSELECT &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using scCommand As SqlCommand = New SqlCommand(strSELECT, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' Load parameters
				scCommand.Parameters.AddRange(aspParams)
				' Execute the query
				Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
					dsVal = New clsDsTaxEntry
					' Filled into the "TaxEntry" table of the typed set, the same as GetDataSet.
					sdaAdapter.Fill(dsVal, "TaxEntry")
				End Using
			End Using

		Catch base_exception As Threading.ThreadAbortException
			' Let the ThreadAbortException get through
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTaxEntry.GetDataSet: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
		End Try

		Return dsVal

	End Function

#End Region ' Select

#Region " Validation "

	' Allow only column names, optionally qualified and followed by ASC or DESC, in a sort expression
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		' Nothing or an empty string skips the check and is returned as "(SELECT NULL)", so the
		' caller's " ORDER BY " still has an expression and the rows come in no set order.
		If Not String.IsNullOrEmpty(strOrderBy) Then
			' Each comma-separated item is checked on its own. Example: "[Tax] DESC, ID" splits
			' into "[Tax] DESC" and " ID", and both pass. A trailing comma produces an empty item,
			' which the pattern rejects.
			For Each strItem As String In strOrderBy.Split(","c)
				' An item is one name, either bracketed (any characters except "]") or made of
				' word characters, optionally dot-joined to more names, then an optional ASC or
				' DESC in any case, with spaces around. Example: "dbo.[Tax] desc" passes;
				' "LEN(Tax)" or "Tax;" fails because parentheses and semicolons are outside the
				' pattern.
				If Not Regex.IsMatch(strItem, "^\s*(\[[^\]]+\]|\w+)(\s*\.\s*(\[[^\]]+\]|\w+))*(\s+(ASC|DESC))?\s*$", RegexOptions.IgnoreCase) Then
					Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
				End If
			Next
		End If
		' Any other input is returned unchanged, so the text that was checked is exactly the text
		' appended to the query.
		Return If(String.IsNullOrEmpty(strOrderBy), "(SELECT NULL)", strOrderBy)
	End Function

	' Allow only plain identifiers as parameter names, since they are used as column names
	Private Shared Sub CheckParameterName(ByVal strName As String)
		' Requires "@" followed by one or more word characters and nothing else, so "@TaxID"
		' passes while "@Tax ID", "@[Tax]" and "@" are rejected before the name reaches the SQL
		' text.
		If Not Regex.IsMatch(strName, "^@\w+$") Then
			Throw New ApplicationException("Invalid parameter name. Parameter: " & strName)
		End If
	End Sub

#End Region ' Validation

End Class
