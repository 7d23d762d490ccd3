' Reads and deletes rows of the VoucherEntry table, and filters rows already loaded into its typed
' table. The SQL readers start from one fixed ten-column SELECT. They turn each SqlParameter name,
' minus its '@', into a bracketed column filter, join the filters with AND and can append a
' checked ORDER BY. The result fills a new clsDsVoucherEntry through a SqlDataAdapter on the
' caller's connection and transaction. The Delete overloads remove rows by ID, either on a
' connection they open from the settings connection string or on one the caller supplies. Every
' method rethrows ThreadAbortException untouched and wraps any other error in an
' ApplicationException tagged with a method name.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbVoucherEntry

#Region "GetDataSet Functions"



#Region " SORTED GetDataSet Function "

	Friend Shared Function GetDataSetSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams() As SqlParameter _
		) As clsDsVoucherEntry
      Try
         Dim list As New List(Of String)()
         Dim sParam As SqlParameter
         Dim sqlText As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] FROM [VoucherEntry]"

         ' An empty parameter list adds no WHERE clause, so every row of the table is returned.
         For Each sParam In aspParams
            If Not sParam.ParameterName.StartsWith("@") Then
               ' This throw is inside the Try, so the generic Catch below rewraps it; callers
               ' receive an ApplicationException whose inner exception carries this message.
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)
            Else
               ' New Char(0) is a one-element array holding '@'. Trim strips '@' from both ends,
               ' so "@StoreID" becomes the column [StoreID].
               list.Add("[" & sParam.ParameterName.Trim(New Char(0) {"@"c}) & "] = " & sParam.ParameterName)
            End If
         Next sParam

         If list.Count > 0 Then
            sqlText &= " WHERE " & String.Join(" AND ", list.ToArray())
         End If

         ' only column names, brackets, commas and sort directions are allowed in the sort clause
         If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
            ' The pattern accepts an empty or all-whitespace string, or a comma-separated list of
            ' names, each either a bare word or a bracketed name of word characters and spaces,
            ' optionally dot-qualified and followed by ASC or DESC in any case. "[Date] DESC, ID"
            ' passes; "Amount + 1" or anything with a semicolon is rejected.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
         End If

         ' A whitespace-only sort string passes the check above, but it is skipped here so no
         ' empty ORDER BY is appended.
         If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then
            sqlText &= " ORDER BY " & strOrderBy
         End If

         ' Passing the caller's transaction enlists the command in it. Both the connection and
         ' transaction belong to the caller and are neither committed nor closed here.
         Using cmSelect As New SqlCommand(sqlText, scConnection, stTransaction)
            ' set the command timeout
            cmSelect.CommandTimeout = 15
            ' add the parameters
            cmSelect.Parameters.AddRange(aspParams)
            ' create the data adapter
            Using daAdapter As New SqlDataAdapter(cmSelect)
               ' create the new dataset
               Dim dsDataSet As New clsDsVoucherEntry()

               ' call the fill method to perform the query and populate the dataset
               daAdapter.Fill(dsDataSet, "VoucherEntry")

               ' Returning inside the Using blocks still disposes the adapter and command. The
               ' dataset is disconnected and stays usable, holding an empty VoucherEntry table
               ' when nothing matched.
               Return dsDataSet
            End Using
         End Using
      Catch ThreadEx As System.Threading.ThreadAbortException
         ' Rethrown as is so an aborting thread is not disguised as a data-access error by the
         ' wrapper below.
         Throw
      Catch ex As Exception
         ' The original exception is kept as InnerException, so the SQL error number and details
         ' remain available to callers.
         Throw New ApplicationException("clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
      End Try

	End Function

#End Region



#Region " LIKE GetDataSet Function "

	''' <summary>
	''' Same filter building as the sorted reader, except that a parameter whose Value is a String
	''' becomes a LIKE test, so the caller can supply % and _ wildcards. No ORDER BY is added, so
	''' row order is whatever the server returns.
	''' </summary>
	Friend Shared Function GetDataSetLike( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams() As SqlParameter _
		) As clsDsVoucherEntry
      Try
         Dim list As New List(Of String)()
         Dim sParam As SqlParameter
         Dim sqlText As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] FROM [VoucherEntry]"

         For Each sParam In aspParams
            If Not sParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)
            Else
               ' The choice depends on the runtime type of Value, not on SqlDbType. A string "12%"
               ' gives "[VoucherID] LIKE @VoucherID", while an Integer 12 gives "=". A DBNull
               ' value takes the "=" branch, and "= NULL" matches no rows in SQL Server under the
               ' default null handling.
               If TypeOf sParam.Value Is String Then
                  list.Add("[" & sParam.ParameterName.Trim(New Char(0) {"@"c}) & "] LIKE " & sParam.ParameterName)
               Else
                  list.Add("[" & sParam.ParameterName.Trim(New Char(0) {"@"c}) & "] = " & sParam.ParameterName)
               End If
            End If
         Next sParam

         If list.Count > 0 Then
            sqlText &= " WHERE " & String.Join(" AND ", list.ToArray())
         End If

         Using cmSelect As New SqlCommand(sqlText, scConnection, stTransaction)
            ' set the command timeout
            cmSelect.CommandTimeout = 15
            ' add the parameters
            cmSelect.Parameters.AddRange(aspParams)
            ' create the data adapter
            Using daAdapter As New SqlDataAdapter(cmSelect)
               ' create the new dataset
               Dim dsDataSet As New clsDsVoucherEntry()

               ' call the fill method to perform the query and populate the dataset
               daAdapter.Fill(dsDataSet, "VoucherEntry")

               Return dsDataSet
            End Using
         End Using
      Catch ThreadEx As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
      End Try

	End Function

#End Region

#Region " LIKE and SORTED GetDataSet Function "

	''' <summary>
	''' Combines the LIKE behaviour for string values with the validated ORDER BY of the sorted
	''' reader; the WHERE clause is built first so ORDER BY always comes last in the text.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams() As SqlParameter _
		) As clsDsVoucherEntry
      Try
         Dim list As New List(Of String)()
         Dim sParam As SqlParameter
         Dim sqlText As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] FROM [VoucherEntry]"

         For Each sParam In aspParams
            If Not sParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)
            Else
               ' As in the LIKE reader, a String value selects LIKE and wildcards in it are
               ' honoured; every other value type uses "=".
               If TypeOf sParam.Value Is String Then
                  list.Add("[" & sParam.ParameterName.Trim(New Char(0) {"@"c}) & "] LIKE " & sParam.ParameterName)
               Else
                  list.Add("[" & sParam.ParameterName.Trim(New Char(0) {"@"c}) & "] = " & sParam.ParameterName)
               End If
            End If
         Next sParam

         If list.Count > 0 Then
            sqlText &= " WHERE " & String.Join(" AND ", list.ToArray())
         End If

         ' only column names, brackets, commas and sort directions are allowed in the sort clause
         If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
            ' Uses the same sort-clause pattern as the sorted reader, so both accept and reject
            ' exactly the same strings.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
         End If

         If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then
            sqlText &= " ORDER BY " & strOrderBy
         End If

         Using cmSelect As New SqlCommand(sqlText, scConnection, stTransaction)
            ' set the command timeout
            cmSelect.CommandTimeout = 15
            ' add the parameters
            cmSelect.Parameters.AddRange(aspParams)
            ' create the data adapter
            Using daAdapter As New SqlDataAdapter(cmSelect)
               ' create the new dataset
               Dim dsDataSet As New clsDsVoucherEntry()

               ' call the fill method to perform the query and populate the dataset
               daAdapter.Fill(dsDataSet, "VoucherEntry")

               Return dsDataSet
            End Using
         End Using
      Catch ThreadEx As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
      End Try

	End Function

#End Region

#Region " GetDataSet (no filters) Function "

	''' <summary>
	''' Issues the same ID query as the key-based GetRecord below; only the method name in the error
	''' message differs. The ID is bound with AddWithValue, so its SQL type is inferred from the
	''' Integer.
	''' </summary>
	Friend Shared Function GetDataSet( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal intID As Integer _
		) As clsDsVoucherEntry
      Try
         Dim sqlText As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] FROM [VoucherEntry] WHERE [ID] = @ID"
         Using cmSelect As New SqlCommand(sqlText, scConnection, stTransaction)
            ' set the command timeout
            cmSelect.CommandTimeout = 15
            ' add the parameters
            cmSelect.Parameters.AddWithValue("@ID", intID)
            ' create the data adapter
            Using daAdapter As New SqlDataAdapter(cmSelect)
               ' create the new dataset
               Dim dsDataSet As New clsDsVoucherEntry()

               ' call the fill method to perform the query and populate the dataset
               daAdapter.Fill(dsDataSet, "VoucherEntry")

               ' The dataset's table is empty, not Nothing, when no row has this ID, so callers
               ' must check the row count.
               Return dsDataSet
            End Using
         End Using
      Catch ThreadEx As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
      End Try

	End Function

#End Region

#Region " GetRecord (PK) Function "

	''' <summary>
	''' Looks a row up by its ID, binding the Integer with AddWithValue. The result is still a whole
	''' dataset, and callers read the row from its VoucherEntry table.
	''' </summary>
	Friend Shared Function GetRecord( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal intID As Integer _
		) As clsDsVoucherEntry
      Try
         Dim sqlText As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] FROM [VoucherEntry] WHERE [ID] = @ID"
         Using cmSelect As New SqlCommand(sqlText, scConnection, stTransaction)
            ' set the command timeout
            cmSelect.CommandTimeout = 15
            ' add the parameters
            cmSelect.Parameters.AddWithValue("@ID", intID)
            ' create the data adapter
            Using daAdapter As New SqlDataAdapter(cmSelect)
               ' create the new dataset
               Dim dsDataSet As New clsDsVoucherEntry()

               ' call the fill method to perform the query and populate the dataset
               daAdapter.Fill(dsDataSet, "VoucherEntry")

               Return dsDataSet
            End Using
         End Using
      Catch ThreadEx As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbVoucherEntry.GetRecord: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
      End Try

	End Function

#End Region

#Region " Specific GetRecord Function (does not use PK) "

	''' <summary>
	''' Equality-only filter with no sort, identical to the sorted reader without an ORDER BY.
	''' Despite the name, the dataset can hold any number of matching rows, including none.
	''' </summary>
	Friend Shared Function GetRecord( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams() As SqlParameter _
		) As clsDsVoucherEntry
      Try
         Dim list As New List(Of String)()
         Dim sParam As SqlParameter
         Dim sqlText As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] FROM [VoucherEntry]"

         For Each sParam In aspParams
            If Not sParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)
            Else
               ' Column names come from parameter names with their '@' removed, so
               ' "@TenderEntryID" filters [TenderEntryID].
               list.Add("[" & sParam.ParameterName.Trim(New Char(0) {"@"c}) & "] = " & sParam.ParameterName)
            End If
         Next sParam

         If list.Count > 0 Then
            sqlText &= " WHERE " & String.Join(" AND ", list.ToArray())
         End If

         Using cmSelect As New SqlCommand(sqlText, scConnection, stTransaction)
            ' set the command timeout
            cmSelect.CommandTimeout = 15
            ' add the parameters
            cmSelect.Parameters.AddRange(aspParams)
            ' create the data adapter
            Using daAdapter As New SqlDataAdapter(cmSelect)
               ' create the new dataset
               Dim dsDataSet As New clsDsVoucherEntry()

               ' call the fill method to perform the query and populate the dataset
               daAdapter.Fill(dsDataSet, "VoucherEntry")

               Return dsDataSet
            End Using
         End Using
      Catch ThreadEx As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbVoucherEntry.GetRecord: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
      End Try

	End Function

#End Region

#Region " LIKE Specific GetRecord Function (does not use PK) "

	''' <summary>
	''' The single-record counterpart of the LIKE reader: String values produce LIKE tests and other
	''' values "="; the result can still contain several rows.
	''' </summary>
	Friend Shared Function GetRecordLike( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams() As SqlParameter _
		) As clsDsVoucherEntry
      Try
         Dim list As New List(Of String)()
         Dim sParam As SqlParameter
         Dim sqlText As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] FROM [VoucherEntry]"

         For Each sParam In aspParams
            If Not sParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)
            Else
               If TypeOf sParam.Value Is String Then
                  list.Add("[" & sParam.ParameterName.Trim(New Char(0) {"@"c}) & "] LIKE " & sParam.ParameterName)
               Else
                  list.Add("[" & sParam.ParameterName.Trim(New Char(0) {"@"c}) & "] = " & sParam.ParameterName)
               End If
            End If
         Next sParam

         If list.Count > 0 Then
            sqlText &= " WHERE " & String.Join(" AND ", list.ToArray())
         End If

         Using cmSelect As New SqlCommand(sqlText, scConnection, stTransaction)
            ' set the command timeout
            cmSelect.CommandTimeout = 15
            ' add the parameters
            cmSelect.Parameters.AddRange(aspParams)
            ' create the data adapter
            Using daAdapter As New SqlDataAdapter(cmSelect)
               ' create the new dataset
               Dim dsDataSet As New clsDsVoucherEntry()

               ' call the fill method to perform the query and populate the dataset
               daAdapter.Fill(dsDataSet, "VoucherEntry")

               Return dsDataSet
            End Using
         End Using
      Catch ThreadEx As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbVoucherEntry.GetRecord: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
      End Try

	End Function

#End Region

#End Region

#Region "Delete Functions"

#Region " Delete Function "

	''' <summary>
	''' Opens its own connection from modDeclarations.Settings.RmsConnectionString, so the delete
	''' runs outside any caller transaction and is committed on its own.
	''' </summary>
	Friend Overloads Shared Sub Delete( _
			ByVal intID As Integer _
		)
      Try
         Dim sqlText As String = "DELETE FROM [VoucherEntry] WHERE [ID] = @ID"
         Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
            scConnection.Open()

            Using cmDelete As New SqlCommand(sqlText, scConnection)
               ' set the command timeout
               cmDelete.CommandTimeout = 15
               ' add the parameters
               cmDelete.Parameters.AddWithValue("@ID", intID)
               ' execute the command
               cmDelete.ExecuteNonQuery()
            End Using

            ' Disposal at the end of the Using block would also close the connection; this
            ' explicit Close runs only when no exception occurred.
            scConnection.Close()
         End Using
      Catch ThreadEx As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbVoucherEntry.Delete: Error deleting data from table ""VoucherEntry"": " & ex.Message, ex)
      End Try

	End Sub

#End Region

#Region " Delete Function (using existing connection) "

	''' <summary>
	''' Uses the caller's connection, which must already be open, since ExecuteNonQuery does not
	''' open it. If that connection has a pending local transaction, SqlClient rejects a command
	''' without one; use the transaction overload in that case.
	''' </summary>
	Friend Overloads Shared Sub Delete( _
			ByVal scConnection As SqlConnection, _
			ByVal intID As Integer _
		)
      Try
         Dim sqlText As String = "DELETE FROM [VoucherEntry] WHERE [ID] = @ID"
         Using cmDelete As New SqlCommand(sqlText, scConnection)
            ' set the command timeout
            cmDelete.CommandTimeout = 15
            ' add the parameters
            cmDelete.Parameters.AddWithValue("@ID", intID)
            ' execute the command
            cmDelete.ExecuteNonQuery()
         End Using
      Catch ThreadEx As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbVoucherEntry.Delete: Error deleting data from table ""VoucherEntry"": " & ex.Message, ex)
      End Try

	End Sub

#End Region

#Region " Delete Function (using existing connection and transaction) "

	''' <summary>
	''' Runs the delete inside the caller's transaction, so it is undone if the caller rolls back.
	''' Commit and connection lifetime stay with the caller.
	''' </summary>
	Friend Overloads Shared Sub Delete( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal intID As Integer _
		)
      Try
         Dim sqlText As String = "DELETE FROM [VoucherEntry] WHERE [ID] = @ID"
         Using cmDelete As New SqlCommand(sqlText, scConnection, stTransaction)
            ' set the command timeout
            cmDelete.CommandTimeout = 15
            ' add the parameters
            cmDelete.Parameters.AddWithValue("@ID", intID)
            ' execute the command
            cmDelete.ExecuteNonQuery()
         End Using
      Catch ThreadEx As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbVoucherEntry.Delete: Error deleting data from table ""VoucherEntry"": " & ex.Message, ex)
      End Try

	End Sub

#End Region

#End Region

#Region "Look Up Functions but not from SQL Server but from DataTables"
	''' <summary>
	''' Find the first record in the table that matches the filters
	''' </summary>
	''' <returns>First record that matches the filters.  Null if no matches found.</returns>
	Friend Overloads Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtVoucherEntry, ByVal ParamArray aspParams() As SqlParameter) As clsDrVoucherEntry
		Dim list As New List(Of String)() ' list to hold where clause filters
		Dim sParam As SqlParameter
		Try
			' create the filter to pass to the table's Select method
			For Each sParam In aspParams
				' The filter is a DataTable expression, not SQL, so each value is written into the
				' text as a literal instead of being bound as a parameter.
				If Not sParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)
				Else
					If TypeOf sParam.Value Is String Then
						' Strings are quoted with apostrophes doubled, so a value it's becomes
						' 'it''s' and stays one literal. Column names are not bracketed, so a name
						' containing spaces would break the expression.
						list.Add(sParam.ParameterName.Substring(1) & " = '" & CStr(sParam.Value).Replace("'", "''") & "'")
					ElseIf TypeOf sParam.Value Is Boolean Then
						' CStr of a Boolean yields "True" or "False"; the quoted text is compared
						' against the Boolean column by the expression engine.
						list.Add(sParam.ParameterName.Substring(1) & " = '" & CStr(CBool(sParam.Value)) & "'")
					ElseIf TypeOf sParam.Value Is Date Then
						' Formatted with the invariant culture inside #...#, which the DataTable
						' expression parser reads as a date regardless of the current culture.
						list.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, sParam.ParameterName.Substring(1) & " = #{0}#", sParam.Value))
					ElseIf IsNumeric(sParam.Value) Then
						' The invariant format keeps '.' as the decimal point, so 12.5 becomes
						' "Amount = 12.5" even under a culture using commas. Numeric strings never
						' reach here because the String branch is tested first.
						list.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, sParam.ParameterName.Substring(1) & " = {0}", sParam.Value))
					Else
						' Any other value type, such as DBNull or a byte array, cannot be written
						' into the expression and stops the lookup.
						Throw New ApplicationException("Cannot select by data type '" & sParam.Value.GetType().ToString() & "' on field [" & sParam.ParameterName.Substring(1) & "]")
					End If
				End If
			Next sParam

			' With no parameters the joined filter is empty and Select returns every row. The
			' source table itself is only read, never modified.
			Dim resultArray As clsDrVoucherEntry() = CType(dtTable.Select(String.Join(" AND ", list.ToArray())), clsDrVoucherEntry())

			' Only the first match is returned even when several rows qualify; a caller needing
			' all of them should use LookupDataTableFromTable.
			If (resultArray Is Nothing) OrElse (resultArray.Length = 0) Then
				Return Nothing
			Else
				' return the first row in the array
				Return resultArray(0)
			End If
		Catch ThreadEx As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbVoucherEntry.LookupDataRowFromTable: Error filtering data in table ""VoucherEntry"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Applies the same literal-building rules as LookupDataRowFromTable but copies every matching
	''' row into a new table. It returns an empty table, never Nothing, when nothing matches.
	''' </summary>
	Friend Overloads Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtVoucherEntry, ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucherEntry
		Dim resultDataTable As clsDtVoucherEntry
		Dim list As New List(Of String)() ' list to hold where clause filters
		Dim sParam As SqlParameter
		Try
			' Created before filtering, so a successful call always returns a table even with zero
			' matches.
			resultDataTable = New clsDtVoucherEntry

			' create the filter to pass to the table's Select method
			For Each sParam In aspParams
				If Not sParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)
				Else
					If TypeOf sParam.Value Is String Then
						list.Add(sParam.ParameterName.Substring(1) & " = '" & CStr(sParam.Value).Replace("'", "''") & "'")
					ElseIf TypeOf sParam.Value Is Boolean Then
						list.Add(sParam.ParameterName.Substring(1) & " = '" & CStr(CBool(sParam.Value)) & "'")
					ElseIf TypeOf sParam.Value Is Date Then
						list.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, sParam.ParameterName.Substring(1) & " = #{0}#", sParam.Value))
					ElseIf IsNumeric(sParam.Value) Then
						list.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, sParam.ParameterName.Substring(1) & " = {0}", sParam.Value))
					Else
						Throw New ApplicationException("Cannot select by data type '" & sParam.Value.GetType().ToString() & "' on field [" & sParam.ParameterName.Substring(1) & "]")
					End If
				End If
			Next sParam

			' a new table is created to hold the results
			Dim resultArray As clsDrVoucherEntry() = CType(dtTable.Select(String.Join(" AND ", list.ToArray())), clsDrVoucherEntry())

			If Not resultArray Is Nothing Then
				For Each row As clsDrVoucherEntry In resultArray
					' ImportRow copies the row's values and row state into the new table, leaving
					' the original row and table unchanged.
					resultDataTable.ImportRow(row)
				Next row
			End If
		Catch ThreadEx As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbVoucherEntry.LookupDataTableFromTable: Error filtering data in table ""VoucherEntry"": " & ex.Message, ex)
		End Try

		' Reached only on success; any failure above has already thrown a wrapped
		' ApplicationException.
		Return resultDataTable
	End Function

#End Region
End Class
