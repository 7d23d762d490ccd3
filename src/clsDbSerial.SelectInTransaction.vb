' Reads rows of the Serial table on a caller-supplied connection and transaction, returning them
' as a single typed row (clsDrSerial), a typed table (clsDtSerial) or a typed data set
' (clsDsSerial). Every method selects the same fixed column list, and optional filtering comes
' from SqlParameter objects whose names, minus the '@', are taken as column names and joined with
' AND. The Like variants compare string-valued parameters with LIKE instead of equality. The Sort
' variants append a caller-supplied ORDER BY text only after CheckOrderBy has matched it against a
' whitelist pattern. All methods use a 15 second timeout and rethrow ThreadAbortException
' unchanged while wrapping any other failure in an ApplicationException that keeps the original as
' InnerException.
Partial Friend NotInheritable Class clsDbSerial

#Region " GetDataRow "

	''' <summary>
	''' Returns the first row matching all the given parameters as equality tests, or Nothing when
	''' no row matches; with no parameters at all there is no WHERE clause, so the first row of the
	''' whole table comes back.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
	 ) As clsDrSerial

		' Stays Nothing unless the fill produces at least one row, which is how callers tell "not
		' found" from a result.
		Dim drRow As clsDrSerial = Nothing

		Try

			' Collects one "[Column] = @Column" fragment per parameter; the fragments are later
			' joined with " AND ", so every condition must hold.
			Dim aWhere As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

			'	set the parameters...
			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
				' Because this throw sits inside the Try, the catch below wraps it in a second
				' ApplicationException, so callers see the name complaint as the InnerException.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim removes '@' from both ends of the name, so "@ItemID" becomes the column
				' reference "[ItemID]" and the clause reads "[ItemID] = @ItemID"; the parameter
				' name must therefore equal a real column name of Serial.
				aWhere.Add("[" & spParam.ParameterName.Trim( _
				 New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			' Two parameters @ItemID and @StoreID give "... FROM [Serial] WHERE [ItemID] = @ItemID
			' AND [StoreID] = @StoreID"; with zero parameters the WHERE is skipped entirely.
			If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

			' Passing the transaction is required when the connection has a pending local
			' transaction, otherwise SqlCommand refuses to execute; the connection must already be
			' open for the transaction to exist.
			Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				'   set the command timeout
				scCommand.CommandTimeout = 15
				'   set the parameters...
				scCommand.Parameters.AddRange(aspParams)

				' Fill executes the command and loads the results into the typed table's columns.
				Using sdAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

					Using dtTable As New clsDtSerial

						sdAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							' The cast works because rows created by clsDtSerial are of type
							' clsDrSerial; with several matches only the first is kept, in
							' whatever order the server returns, since no ORDER BY is added.
							drRow = DirectCast(dtTable.Rows(0), clsDrSerial)
						End If

					End Using

				End Using

			End Using

		Catch xAbort As System.Threading.ThreadAbortException

			' A thread abort is rethrown as is so it is not disguised as a data error by the
			' general catch below.
			Throw

		Catch xError As System.Exception

			' Any other failure, including SQL errors and timeouts, is wrapped with the table name
			' and the original message, keeping the original exception as InnerException.
			Throw New System.ApplicationException("clsDbSerial.GetDataRow: Error retrieving data from table ""Serial"": " & xError.Message, xError)

		End Try

		Return drRow

	End Function


	''' <summary>
	''' Same as the parameter-based GetDataRow, except that parameters holding String values are
	''' matched with LIKE, so the caller supplies wildcards such as '%' inside the value itself.
	''' </summary>
	Friend Shared Function GetDataRowLike( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
	 ) As clsDrSerial

		Dim drRow As clsDrSerial = Nothing

		Try

			Dim aWhere As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

			'	set the parameters...
			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The test is on the runtime type of Value: "AB%" produces "[SerialNumber] LIKE
				' @SerialNumber", while an Integer or DBNull.Value produces an equality test.
				If TypeOf spParam.Value Is String Then
					aWhere.Add("[" & spParam.ParameterName.Trim( _
					 New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					aWhere.Add("[" & spParam.ParameterName.Trim( _
					 New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If

			Next
			' Mixed parameters are still joined with AND, for example "[SerialNumber] LIKE
			' @SerialNumber AND [StoreID] = @StoreID".
			If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

			Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				'   set the command timeout
				scCommand.CommandTimeout = 15
				'   set the parameters...
				scCommand.Parameters.AddRange(aspParams)

				Using sdAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

					Using dtTable As New clsDtSerial

						sdAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drRow = DirectCast(dtTable.Rows(0), clsDrSerial)
						End If

					End Using

				End Using

			End Using

		Catch xAbort As System.Threading.ThreadAbortException

			Throw

		Catch xError As System.Exception

			Throw New System.ApplicationException("clsDbSerial.GetDataRow: Error retrieving data from table ""Serial"": " & xError.Message, xError)

		End Try

		Return drRow

	End Function


	''' <summary>
	''' Looks up a single row by its ID value, returning Nothing when no row has that ID.
	''' </summary>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal intID As Integer _
	 ) As clsDrSerial

		Dim drRow As clsDrSerial = Nothing

		Try

			' The WHERE clause is fixed here, so only the integer value varies and no caller text
			' reaches the SQL.
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial] WHERE [ID] = @ID"

			Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				'   set the command timeout
				scCommand.CommandTimeout = 15
				'   set the parameters...
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

					Using dtTable As New clsDtSerial

						sdAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							drRow = DirectCast(dtTable.Rows(0), clsDrSerial)
						End If

					End Using

				End Using

			End Using

		Catch xAbort As System.Threading.ThreadAbortException

			Throw

		Catch xError As System.Exception

			Throw New System.ApplicationException("clsDbSerial.GetDataRow: Error retrieving data from table ""Serial"": " & xError.Message, xError)

		End Try

		Return drRow

	End Function


#End Region


#Region " GetDataTable "

	''' <summary>
	''' Returns every row of Serial in a new typed table; an empty table, never Nothing, is returned
	''' when Serial has no rows.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction _
	 ) As clsDtSerial

		' Assigned only inside the Try; since every catch path throws, the Return below is reached
		' only after the assignment and fill succeeded.
		Dim dtTable As clsDtSerial

		Try

			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

			Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				'   set the command timeout
				scCommand.CommandTimeout = 15

				Using sdAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

					dtTable = New clsDtSerial
					sdAdapter.Fill(dtTable)

				End Using

			End Using

		Catch xAbort As System.Threading.ThreadAbortException

			Throw

		Catch xError As System.Exception

			Throw New System.ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from table ""Serial"": " & xError.Message, xError)

		End Try

		Return dtTable

	End Function


	''' <summary>
	''' Returns all rows ordered by the caller's sort text, which is validated by CheckOrderBy
	''' before it is concatenated into the SQL.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction _
	 ) As clsDtSerial

		Dim dtTable As clsDtSerial

		Try

			' CheckOrderBy runs while the string is built, so a rejected sort text throws before
			' any command is created and is then wrapped by the general catch.
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial] ORDER BY " & CheckOrderBy(strOrderBy)

			Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				'   set the command timeout
				scCommand.CommandTimeout = 15

				Using sdAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

					dtTable = New clsDtSerial
					sdAdapter.Fill(dtTable)

				End Using

			End Using

		Catch xAbort As System.Threading.ThreadAbortException

			Throw

		Catch xError As System.Exception

			Throw New System.ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from table ""Serial"": " & xError.Message, xError)

		End Try

		Return dtTable

	End Function


	''' <summary>
	''' Returns every row satisfying all parameters as equality tests, built the same way as the
	''' parameter-based GetDataRow but keeping the whole result instead of the first row.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
	 ) As clsDtSerial

		Dim dtTable As clsDtSerial

		Try

			Dim aWhere As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

			'	set the parameters...
			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				aWhere.Add("[" & spParam.ParameterName.Trim( _
				 New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

			Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				'   set the command timeout
				scCommand.CommandTimeout = 15
				'   set the parameters...
				scCommand.Parameters.AddRange(aspParams)

				Using sdAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

					dtTable = New clsDtSerial
					sdAdapter.Fill(dtTable)

				End Using

			End Using

		Catch xAbort As System.Threading.ThreadAbortException

			Throw

		Catch xError As System.Exception

			Throw New System.ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from table ""Serial"": " & xError.Message, xError)

		End Try

		Return dtTable

	End Function

	''' <summary>
	''' Combines the equality filter with a validated sort; ORDER BY must come after WHERE, which is
	''' why it is appended only once the filter text is complete.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
	 ) As clsDtSerial

		Dim dtTable As clsDtSerial

		Try

			Dim aWhere As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

			'	set the parameters...
			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				aWhere.Add("[" & spParam.ParameterName.Trim( _
				 New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")
			' For parameter @StoreID and sort "ItemID DESC" the text ends "WHERE [StoreID] =
			' @StoreID ORDER BY ItemID DESC".
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				'   set the command timeout
				scCommand.CommandTimeout = 15
				'   set the parameters...
				scCommand.Parameters.AddRange(aspParams)

				Using sdAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

					dtTable = New clsDtSerial
					sdAdapter.Fill(dtTable)

				End Using

			End Using

		Catch xAbort As System.Threading.ThreadAbortException

			Throw

		Catch xError As System.Exception

			Throw New System.ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from table ""Serial"": " & xError.Message, xError)

		End Try

		Return dtTable

	End Function


	''' <summary>
	''' Table-returning counterpart of GetDataRowLike: String-valued parameters become LIKE tests,
	''' all others equality tests, joined with AND.
	''' </summary>
	Friend Shared Function GetDataTableLike( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
	 ) As clsDtSerial

		Dim dtTable As clsDtSerial

		Try

			Dim aWhere As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

			'	set the parameters...
			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' A value of "12%" matches serial numbers beginning with 12; a value without
				' wildcards makes LIKE behave much like equality.
				If TypeOf spParam.Value Is String Then
					aWhere.Add("[" & spParam.ParameterName.Trim( _
					 New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					aWhere.Add("[" & spParam.ParameterName.Trim( _
					 New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If

			Next
			If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")

			Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				'   set the command timeout
				scCommand.CommandTimeout = 15
				'   set the parameters...
				scCommand.Parameters.AddRange(aspParams)

				Using sdAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

					dtTable = New clsDtSerial
					sdAdapter.Fill(dtTable)

				End Using

			End Using

		Catch xAbort As System.Threading.ThreadAbortException

			Throw

		Catch xError As System.Exception

			Throw New System.ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from table ""Serial"": " & xError.Message, xError)

		End Try

		Return dtTable

	End Function

	''' <summary>
	''' Applies the LIKE/equality filter and then the validated sort, in that order so the SQL stays
	''' WHERE-then-ORDER BY.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
	 ) As clsDtSerial

		Dim dtTable As clsDtSerial

		Try

			Dim aWhere As New System.Collections.Generic.List(Of String)
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

			'	set the parameters...
			For Each spParam As System.Data.SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					aWhere.Add("[" & spParam.ParameterName.Trim( _
					 New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					aWhere.Add("[" & spParam.ParameterName.Trim( _
					 New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If

			Next
			If aWhere.Count > 0 Then strSQL &= " WHERE " & Join(aWhere.ToArray, " AND ")
			' Appended after the WHERE text is final; putting it before the filter would yield
			' invalid SQL.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				'   set the command timeout
				scCommand.CommandTimeout = 15
				'   set the parameters...
				scCommand.Parameters.AddRange(aspParams)

				Using sdAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

					dtTable = New clsDtSerial
					sdAdapter.Fill(dtTable)

				End Using

			End Using

		Catch xAbort As System.Threading.ThreadAbortException

			Throw

		Catch xError As System.Exception

			Throw New System.ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from table ""Serial"": " & xError.Message, xError)

		End Try

		Return dtTable

	End Function


	''' <summary>
	''' Returns the rows with the given ID as a table rather than a single row, so a missing ID
	''' yields an empty table instead of Nothing.
	''' </summary>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal intID As Integer _
	 ) As clsDtSerial

		Dim dtTable As clsDtSerial

		Try

			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial] WHERE [ID] = @ID"

			Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				'   set the command timeout
				scCommand.CommandTimeout = 15
				'   set the parameters...
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

					dtTable = New clsDtSerial
					sdAdapter.Fill(dtTable)

				End Using

			End Using

		Catch xAbort As System.Threading.ThreadAbortException

			Throw

		Catch xError As System.Exception

			Throw New System.ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from table ""Serial"": " & xError.Message, xError)

		End Try

		Return dtTable

	End Function

	''' <summary>
	''' ID lookup with a validated sort appended after the fixed WHERE clause.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal intID As Integer _
	 ) As clsDtSerial

		Dim dtTable As clsDtSerial

		Try

			' The ID filter is written into the literal, so only strOrderBy needs checking before
			' concatenation.
			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)

			Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				'   set the command timeout
				scCommand.CommandTimeout = 15
				'   set the parameters...
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

					dtTable = New clsDtSerial
					sdAdapter.Fill(dtTable)

				End Using

			End Using

		Catch xAbort As System.Threading.ThreadAbortException

			Throw

		Catch xError As System.Exception

			Throw New System.ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from table ""Serial"": " & xError.Message, xError)

		End Try

		Return dtTable

	End Function


#End Region


#Region " GetDataSet "

	''' <summary>
	''' Returns all rows of Serial inside a new typed data set instead of a bare table.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction _
	 ) As clsDsSerial

		Dim dsData As clsDsSerial

		Try

			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

			Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				'   set the command timeout
				scCommand.CommandTimeout = 15

				Using sdAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

					dsData = New clsDsSerial
					' The second argument names the target table, so rows go into the data set's
					' table called "Serial", which Fill creates when none exists under that name.
					sdAdapter.Fill(dsData, "Serial")

				End Using

			End Using

		Catch xAbort As System.Threading.ThreadAbortException

			Throw

		Catch xError As System.Exception

			Throw New System.ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from table ""Serial"": " & xError.Message, xError)

		End Try

		Return dsData

	End Function

	''' <summary>
	''' Data set version of the sorted full-table read, applying the same CheckOrderBy validation
	''' before the text is used.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction _
	 ) As clsDsSerial

		Dim dsData As clsDsSerial

		Try

			Dim strSQL As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial] ORDER BY " & CheckOrderBy(strOrderBy)

			Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
				'   set the command timeout
				scCommand.CommandTimeout = 15

				Using sdAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)

					dsData = New clsDsSerial
					' Rows keep the order given by ORDER BY because Fill adds them in the sequence
					' the reader returns them.
					sdAdapter.Fill(dsData, "Serial")

				End Using

			End Using

		Catch xAbort As System.Threading.ThreadAbortException

			Throw

		Catch xError As System.Exception

			Throw New System.ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from table ""Serial"": " & xError.Message, xError)

		End Try

		Return dsData

	End Function


#End Region


	'   only column names, brackets, commas, dots and ASC/DESC are allowed in a sort clause
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

		' A Nothing argument is passed back unchanged without pattern matching.
		If strOrderBy Is Nothing Then Return strOrderBy
		' Case-insensitive pattern for a comma-separated list of items: each item is a bare word
		' or a bracketed name that may contain spaces, optionally dot-qualified, followed by an
		' optional ASC or DESC. "[Serial Number] DESC, ItemID" matches, while "ItemID; DELETE"
		' fails on the ';'. The whole list is optional, so an empty or all-blank string also
		' matches.
		If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
			' Thrown inside the callers' Try blocks, so callers receive it wrapped in an
			' ApplicationException.
			Throw New System.ArgumentException("Invalid sort expression: " & strOrderBy, "strOrderBy")
		End If
		' On success the original text is returned untouched, including surrounding whitespace,
		' and is concatenated into the SQL as is.
		Return strOrderBy

	End Function


End Class
