' Reads rows of the NORLELIA_ProjectConfiguration table over a connection the caller supplies,
' returning a single typed row, a typed table or a typed dataset. Each retrieval method builds a
' SELECT of the same four columns and may add a WHERE clause, either fixed on ID or built from the
' names of the SqlParameters passed in. It may then append an ORDER BY that CheckOrderBy has
' validated, and finally fills the result through a SqlDataAdapter. The caller owns the
' connection; Fill opens a closed connection for the duration of the call and leaves an already
' open one open. Any failure except ThreadAbortException is rethrown as an ApplicationException
' that names the method and keeps the original as its inner exception.
Option Explicit On
Option Infer Off


Partial Friend NotInheritable Class clsDbNORLELIA_ProjectConfiguration

#Region " Retrieve Data "

	''' <summary>
	''' Check that a sort order only names columns of the table, each optionally followed by ASC or DESC.
	''' </summary>
	Private Shared Function CheckOrderBy( _
			ByVal strOrderBy As String) _
			As String

		' Each comma-separated piece is one sort key, so "ProviderID DESC, ID" is checked as two
		' terms. An empty input yields one empty term, which fails the check below.
		For Each strTerm As String In strOrderBy.Split(","c)
			' Runs of spaces collapse because empty entries are dropped, so "  ID   DESC " gives
			' {"ID", "DESC"}. Only spaces separate words here; a tab stays inside a word and makes
			' that word fail the column or direction test.
			Dim astrWords() As String = strTerm.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
			' A term is rejected when it has no words (an empty string or a trailing comma such as
			' "ID,"), has more than two words, or its first word, after removing brackets at both
			' ends and upper-casing, is not one of the four selected columns. It is also rejected
			' when a second word is present and is not ASC or DESC. So "[providerid] desc" passes,
			' while "Name" and "ID DOWN" fail.
			If astrWords.Length < 1 OrElse astrWords.Length > 2 _
					OrElse Array.IndexOf(New String() {"ID", "PROVIDERID", "OPTIONS", "DBTIMESTAMP"}, astrWords(0).Trim("["c, "]"c).ToUpperInvariant) < 0 _
					OrElse (astrWords.Length = 2 AndAlso astrWords(1).ToUpperInvariant <> "ASC" AndAlso astrWords(1).ToUpperInvariant <> "DESC") Then
				' The message carries the whole input. When a caller's Try block catches this
				' exception, it is wrapped a second time.
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
		Next strTerm

		' The input is returned exactly as given, with its brackets, casing and spacing; the
		' function only validates, it does not normalise.
		Return strOrderBy

	End Function ' CheckOrderBy

	''' <summary>
	''' Retrieve a populated DataRow object.
	''' </summary>
	Friend Shared Function GetDataRow( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal intID As Integer) _
			As clsDrNORLELIA_ProjectConfiguration

		' Stays Nothing when no row has the given ID, so a missing key comes back as Nothing
		' rather than as an exception.
		Dim drNORLELIA_ProjectConfiguration As clsDrNORLELIA_ProjectConfiguration = Nothing

		Dim strSQL As String

		Try
			' The ID is sent as a parameter, not concatenated, so only the value changes between
			' calls and the SQL text stays fixed.
			strSQL = _
				"SELECT " & _
				"[ID], " & _
				"[ProviderID], " & _
				"[Options], " & _
				"[DBTimeStamp] " & _
				"FROM " & _
				"[NORLELIA_ProjectConfiguration] " & _
				"WHERE " & _
				"[ID] = @ID"

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				' Every command in this file uses the same 15-second timeout; a slower query
				' raises a SqlException that the Catch below wraps.
				cmdSelect.CommandTimeout = 15
				' Add Parameters
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					' The typed table decides the type of the rows it creates. The CType below
					' relies on that, and a mismatch would surface as an InvalidCastException
					' wrapped by the Catch.
					Using dtNORLELIA_ProjectConfiguration As New clsDtNORLELIA_ProjectConfiguration
						daSelect.Fill(dtNORLELIA_ProjectConfiguration)
						' Only the first row is kept; if more than one row carried the same ID,
						' the others would be discarded without notice.
						If dtNORLELIA_ProjectConfiguration.Rows.Count > 0 Then
							drNORLELIA_ProjectConfiguration = CType(dtNORLELIA_ProjectConfiguration.Rows(0), clsDrNORLELIA_ProjectConfiguration)
						End If ' If dtNORLELIA_ProjectConfiguration.Rows.Count > 0 Then
					End Using ' dtNORLELIA_ProjectConfiguration
				End Using ' daSelect
			End Using ' cmdSelect
		Catch exThreadAbort As Threading.ThreadAbortException
			' Pass this exception through.
			Throw
		Catch ex As Exception
			' The ThreadAbortException clause comes first so that the abort escapes unwrapped;
			' this general clause must stay after it.
			Throw New ApplicationException( _
				"clsDbNORLELIA_ProjectConfiguration.GetDataRow: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & _
				ex.Message, ex)
		End Try

		Return drNORLELIA_ProjectConfiguration

	End Function ' GetDataRow

	''' <summary>
	''' Retrieve a populated DataTable object containing all rows.
	''' </summary>
	Friend Shared Function GetDataTable( _
		ByVal scConnection As SqlClient.SqlConnection) _
		As clsDtNORLELIA_ProjectConfiguration

		' Assigned only inside the Try. Every path that skips the assignment throws, so the Return
		' is reached only with a filled table.
		Dim dtNORLELIA_ProjectConfiguration As clsDtNORLELIA_ProjectConfiguration

		Dim strSQL As String

		Try
			strSQL = _
				"SELECT " & _
				"[ID], " & _
				"[ProviderID], " & _
				"[Options], " & _
				"[DBTimeStamp] " & _
				"FROM " & _
				"[NORLELIA_ProjectConfiguration]"

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15

				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					' A fresh table is created on each call, and Fill adds the query's rows to it.
					' An empty source table therefore returns an empty table, not Nothing.
					dtNORLELIA_ProjectConfiguration = New clsDtNORLELIA_ProjectConfiguration
					daSelect.Fill(dtNORLELIA_ProjectConfiguration)
				End Using ' daSelect
			End Using ' cmdSelect
		Catch exThreadAbort As Threading.ThreadAbortException
			' Pass this exception through.
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & _
				ex.Message, ex)
		End Try

		Return dtNORLELIA_ProjectConfiguration

	End Function ' GetDataTable

	''' <summary>
	''' Retrieve a populated DataTable object containing all rows.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlClient.SqlConnection) _
		As clsDtNORLELIA_ProjectConfiguration

		Dim dtNORLELIA_ProjectConfiguration As clsDtNORLELIA_ProjectConfiguration

		Dim strSQL As String

		Try
			' The sort text cannot be sent as a SqlParameter, which is why it is checked by
			' CheckOrderBy before being joined into the SQL. A rejected order throws inside this
			' Try and reaches the caller wrapped with this method's error text.
			strSQL = _
				"SELECT " & _
				"[ID], " & _
				"[ProviderID], " & _
				"[Options], " & _
				"[DBTimeStamp] " & _
				"FROM " & _
				"[NORLELIA_ProjectConfiguration] " & _
				"ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15

				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					dtNORLELIA_ProjectConfiguration = New clsDtNORLELIA_ProjectConfiguration
					daSelect.Fill(dtNORLELIA_ProjectConfiguration)
				End Using ' daSelect
			End Using ' cmdSelect
		Catch exThreadAbort As Threading.ThreadAbortException
			' Pass this exception through.
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & _
				ex.Message, ex)
		End Try

		Return dtNORLELIA_ProjectConfiguration

	End Function ' GetDataTableSort

	''' <summary>
	''' Retrieve a populated DataTable object containing selected rows.
	''' </summary>
	Friend Shared Function GetDataTable( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
			As clsDtNORLELIA_ProjectConfiguration

		Dim dtNORLELIA_ProjectConfiguration As clsDtNORLELIA_ProjectConfiguration

		Try
			Dim lsWhereAnd As New Generic.List(Of String)

			Dim strSQL As String
			strSQL = _
				"SELECT " & _
				"[ID], " & _
				"[ProviderID], " & _
				"[Options], " & _
				"[DBTimeStamp] " & _
				"FROM " & _
				"[NORLELIA_ProjectConfiguration]"

			' Each parameter name, without its "@", becomes a bracketed column, and the conditions
			' are joined with AND. For example, @ID = 5 and @ProviderID = 2 give "WHERE [ID] = @ID
			' AND [ProviderID] = @ProviderID". Column names are not checked against the table
			' here; a name the table lacks fails at the server and is wrapped below.
			For Each spParam As SqlClient.SqlParameter In aspParams
				' The same name serves as both the placeholder in the SQL and the key in the
				' command's parameter collection, so it must carry the "@" that Trim removes when
				' forming the column name.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				End If ' If Not spParam.ParameterName.StartsWith("@") Then
				lsWhereAnd.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			' A call with no parameters leaves the list empty and omits WHERE, returning every row
			' just like the parameterless overload.
			If lsWhereAnd.Count > 0 Then
				strSQL &= " WHERE " & Join(lsWhereAnd.ToArray, " AND ")
			End If ' If lsWhereAnd.Count > 0 Then

			' The parameters are attached only after the SQL text is complete, and their names
			' must match the placeholders written in the loop above.
			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15

				' Add Parameters
				cmdSelect.Parameters.AddRange(aspParams)

				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					dtNORLELIA_ProjectConfiguration = New clsDtNORLELIA_ProjectConfiguration
					daSelect.Fill(dtNORLELIA_ProjectConfiguration)
				End Using ' daSelect
			End Using ' cmdSelect
		Catch exThreadAbort As Threading.ThreadAbortException
			' Pass this exception through.
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & _
				ex.Message, ex)
		End Try

		Return dtNORLELIA_ProjectConfiguration

	End Function ' GetDataTable

	''' <summary>
	''' Retrieve a populated DataTable object containing selected rows.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
		As clsDtNORLELIA_ProjectConfiguration

		Dim dtNORLELIA_ProjectConfiguration As clsDtNORLELIA_ProjectConfiguration

		Try
			Dim lsWhereAnd As New Generic.List(Of String)

			Dim strSQL As String
			strSQL = _
				"SELECT " & _
				"[ID], " & _
				"[ProviderID], " & _
				"[Options], " & _
				"[DBTimeStamp] " & _
				"FROM " & _
				"[NORLELIA_ProjectConfiguration]"

			' Same WHERE construction as the unsorted overload; only the ORDER BY added afterwards
			' differs.
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				End If ' If Not spParam.ParameterName.StartsWith("@") Then
				lsWhereAnd.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			If lsWhereAnd.Count > 0 Then
				strSQL &= " WHERE " & Join(lsWhereAnd.ToArray, " AND ")
			End If ' If lsWhereAnd.Count > 0 Then

			' Appended after the WHERE clause because SQL requires ORDER BY to come last. The sort
			' text is validated before the command is created.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15

				' Add Parameters
				cmdSelect.Parameters.AddRange(aspParams)

				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					dtNORLELIA_ProjectConfiguration = New clsDtNORLELIA_ProjectConfiguration
					daSelect.Fill(dtNORLELIA_ProjectConfiguration)
				End Using ' daSelect
			End Using ' cmdSelect
		Catch exThreadAbort As Threading.ThreadAbortException
			' Pass this exception through.
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & _
				ex.Message, ex)
		End Try

		Return dtNORLELIA_ProjectConfiguration

	End Function ' GetDataTableSort

	''' <summary>
	''' Retrieve a populated DataTable object containing selected rows using like.
	''' </summary>
	Friend Shared Function GetDataTableLike( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
			As clsDtNORLELIA_ProjectConfiguration

		Dim dtNORLELIA_ProjectConfiguration As clsDtNORLELIA_ProjectConfiguration

		Try
			Dim lsWhereAnd As New Generic.List(Of String)

			Dim strSQL As String
			strSQL = _
				"SELECT " & _
				"[ID], " & _
				"[ProviderID], " & _
				"[Options], " & _
				"[DBTimeStamp] " & _
				"FROM " & _
				"[NORLELIA_ProjectConfiguration]"

			' Builds the same AND-joined conditions as GetDataTable, except that the operator
			' depends on the type of each parameter's value.
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				End If ' If Not spParam.ParameterName.StartsWith("@") Then
				' String values are compared with LIKE, so the caller supplies any wildcards. For
				' example, @Options = "%x%" gives "[Options] LIKE @Options", while a string with
				' no wildcard matches like equality. Non-string values, including a Nothing value
				' (TypeOf Nothing Is String is False), use "=".
				If TypeOf spParam.Value Is String Then
					lsWhereAnd.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

				Else
					lsWhereAnd.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

				End If ' If TypeOf spParam.Value Is String Then

			Next spParam

			If lsWhereAnd.Count > 0 Then
				strSQL &= " WHERE " & Join(lsWhereAnd.ToArray, " AND ")
			End If ' If lsWhereAnd.Count > 0 Then

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15

				' Add Parameters
				cmdSelect.Parameters.AddRange(aspParams)

				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					dtNORLELIA_ProjectConfiguration = New clsDtNORLELIA_ProjectConfiguration
					daSelect.Fill(dtNORLELIA_ProjectConfiguration)
				End Using ' daSelect
			End Using ' cmdSelect
		Catch exThreadAbort As Threading.ThreadAbortException
			' Pass this exception through.
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & _
				ex.Message, ex)
		End Try

		Return dtNORLELIA_ProjectConfiguration

	End Function ' GetDataTableLike

	''' <summary>
	''' Retrieve a populated DataTable object containing selected rows using like.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
		As clsDtNORLELIA_ProjectConfiguration

		Dim dtNORLELIA_ProjectConfiguration As clsDtNORLELIA_ProjectConfiguration

		Try
			Dim lsWhereAnd As New Generic.List(Of String)

			Dim strSQL As String
			strSQL = _
				"SELECT " & _
				"[ID], " & _
				"[ProviderID], " & _
				"[Options], " & _
				"[DBTimeStamp] " & _
				"FROM " & _
				"[NORLELIA_ProjectConfiguration]"

			' Identical filter building to GetDataTableLike; the only difference is the sort
			' appended after the loop.
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				End If ' If Not spParam.ParameterName.StartsWith("@") Then
				' The same choice applies here: LIKE for String values, "=" for everything else.
				If TypeOf spParam.Value Is String Then
					lsWhereAnd.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

				Else
					lsWhereAnd.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

				End If ' If TypeOf spParam.Value Is String Then

			Next spParam

			If lsWhereAnd.Count > 0 Then
				strSQL &= " WHERE " & Join(lsWhereAnd.ToArray, " AND ")
			End If ' If lsWhereAnd.Count > 0 Then

			' Placed after any WHERE; with no parameters the SQL is the full select followed
			' directly by ORDER BY.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15

				' Add Parameters
				cmdSelect.Parameters.AddRange(aspParams)

				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					dtNORLELIA_ProjectConfiguration = New clsDtNORLELIA_ProjectConfiguration
					daSelect.Fill(dtNORLELIA_ProjectConfiguration)
				End Using ' daSelect
			End Using ' cmdSelect
		Catch exThreadAbort As Threading.ThreadAbortException
			' Pass this exception through.
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & _
				ex.Message, ex)
		End Try

		Return dtNORLELIA_ProjectConfiguration

	End Function ' GetDataTableLikeSort

	''' <summary>
	''' Retrieve a populated DataTable object containing selected rows based on passed parameters.
	''' </summary>
	Friend Shared Function GetDataTable( _
		 ByVal scConnection As SqlClient.SqlConnection, _
		 ByVal intID As Integer) _
		 As clsDtNORLELIA_ProjectConfiguration

		Dim dtNORLELIA_ProjectConfiguration As clsDtNORLELIA_ProjectConfiguration

		Dim strSQL As String

		Try
			' Runs the same query as GetDataRow but returns the whole table, which is empty rather
			' than Nothing when no row matches.
			strSQL = _
				"SELECT " & _
				"[ID], " & _
				"[ProviderID], " & _
				"[Options], " & _
				"[DBTimeStamp] " & _
				"FROM " & _
				"[NORLELIA_ProjectConfiguration] " & _
				"WHERE " & _
				"[ID] = @ID"

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				' Add Parameters
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					dtNORLELIA_ProjectConfiguration = New clsDtNORLELIA_ProjectConfiguration
					daSelect.Fill(dtNORLELIA_ProjectConfiguration)
				End Using ' daSelect
			End Using ' cmdSelect
		Catch exThreadAbort As Threading.ThreadAbortException
			' Pass this exception through.
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & _
				ex.Message, ex)
		End Try

		Return dtNORLELIA_ProjectConfiguration

	End Function ' GetDataTable

	''' <summary>
	''' Retrieve a populated DataTable object containing selected rows based on passed parameters.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal intID As Integer) _
		As clsDtNORLELIA_ProjectConfiguration

		Dim dtNORLELIA_ProjectConfiguration As clsDtNORLELIA_ProjectConfiguration

		Dim strSQL As String

		Try
			' The ORDER BY only has an effect when several rows share the ID; the validated sort
			' text is concatenated, while the ID stays a parameter.
			strSQL = _
				"SELECT " & _
				"[ID], " & _
				"[ProviderID], " & _
				"[Options], " & _
				"[DBTimeStamp] " & _
				"FROM " & _
				"[NORLELIA_ProjectConfiguration] " & _
				"WHERE " & _
				"[ID] = @ID " & _
				"ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				' Add Parameters
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					dtNORLELIA_ProjectConfiguration = New clsDtNORLELIA_ProjectConfiguration
					daSelect.Fill(dtNORLELIA_ProjectConfiguration)
				End Using ' daSelect
			End Using ' cmdSelect
		Catch exThreadAbort As Threading.ThreadAbortException
			' Pass this exception through.
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNORLELIA_ProjectConfiguration.GetDataTable: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & _
				ex.Message, ex)
		End Try

		Return dtNORLELIA_ProjectConfiguration

	End Function ' GetDataTableSort

	''' <summary>
	''' Retrieve a populated DataSet object containing all rows.
	''' </summary>
	Friend Shared Function GetDataSet( _
	   ByVal scConnection As SqlClient.SqlConnection) _
	   As clsDsNORLELIA_ProjectConfiguration

		Dim dsNORLELIA_ProjectConfiguration As clsDsNORLELIA_ProjectConfiguration

		Dim strSQL As String

		Try
			' Same full-table query as GetDataTable, but the result is placed in a typed dataset
			' instead of a standalone table.
			strSQL = _
				"SELECT " & _
				"[ID], " & _
				"[ProviderID], " & _
				"[Options], " & _
				"[DBTimeStamp] " & _
				"FROM " & _
				"[NORLELIA_ProjectConfiguration]"

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					dsNORLELIA_ProjectConfiguration = New clsDsNORLELIA_ProjectConfiguration
					' Passing the table name makes Fill load the rows into the dataset's table of
					' that name rather than into a default-named table. It must match the typed
					' dataset's table, or Fill adds a separate table.
					daSelect.Fill(dsNORLELIA_ProjectConfiguration, "NORLELIA_ProjectConfiguration")
				End Using ' daSelect
			End Using ' cmdSelect
		Catch exThreadAbort As Threading.ThreadAbortException
			' Pass this exception through.
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & _
				ex.Message, ex)
		End Try

		Return dsNORLELIA_ProjectConfiguration

	End Function ' GetDataSet

	''' <summary>
	''' Retrieve a populated DataSet object containing all rows.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlClient.SqlConnection) _
		As clsDsNORLELIA_ProjectConfiguration

		Dim dsNORLELIA_ProjectConfiguration As clsDsNORLELIA_ProjectConfiguration

		Dim strSQL As String

		Try
			' Sort text is checked first; a rejected order throws before any command is built and
			' is wrapped with the GetDataSet message.
			strSQL = _
				"SELECT " & _
				"[ID], " & _
				"[ProviderID], " & _
				"[Options], " & _
				"[DBTimeStamp] " & _
				"FROM " & _
				"[NORLELIA_ProjectConfiguration] " & _
				"ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15
				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					dsNORLELIA_ProjectConfiguration = New clsDsNORLELIA_ProjectConfiguration
					' Uses the same named target table as GetDataSet, so the sorted rows land in
					' the dataset's typed table.
					daSelect.Fill(dsNORLELIA_ProjectConfiguration, "NORLELIA_ProjectConfiguration")
				End Using ' daSelect
			End Using ' cmdSelect
		Catch exThreadAbort As Threading.ThreadAbortException
			' Pass this exception through.
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & _
				ex.Message, ex)
		End Try

		Return dsNORLELIA_ProjectConfiguration

	End Function ' GetDataSetSort

	''' <summary>
	''' Retrieve a populated DataSet object containing selected rows.
	''' </summary>
	Friend Shared Function GetDataSet( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
			As clsDsNORLELIA_ProjectConfiguration

		Dim dsNORLELIA_ProjectConfiguration As clsDsNORLELIA_ProjectConfiguration

		Try
			Dim lsWhereAnd As New Generic.List(Of String)

			Dim strSQL As String
			strSQL = _
				"SELECT " & _
				"[ID], " & _
				"[ProviderID], " & _
				"[Options], " & _
				"[DBTimeStamp] " & _
				"FROM " & _
				"[NORLELIA_ProjectConfiguration]"

			' Filter building matches the table-returning overload: every name must start with
			' "@", and each becomes an equality condition joined with AND.
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				End If ' If Not spParam.ParameterName.StartsWith("@") Then
				lsWhereAnd.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			If lsWhereAnd.Count > 0 Then
				strSQL &= " WHERE " & Join(lsWhereAnd.ToArray, " AND ")
			End If ' If lsWhereAnd.Count > 0 Then

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15

				' Add Parameters
				cmdSelect.Parameters.AddRange(aspParams)

				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					dsNORLELIA_ProjectConfiguration = New clsDsNORLELIA_ProjectConfiguration
					' With an empty parameter array no WHERE is added, and this returns the same
					' rows as the parameterless GetDataSet.
					daSelect.Fill(dsNORLELIA_ProjectConfiguration, "NORLELIA_ProjectConfiguration")
				End Using ' daSelect
			End Using ' cmdSelect
		Catch exThreadAbort As Threading.ThreadAbortException
			' Pass this exception through.
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & _
				ex.Message, ex)
		End Try

		Return dsNORLELIA_ProjectConfiguration

	End Function ' GetDataSet

	''' <summary>
	''' Retrieve a populated DataSet object containing selected rows.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlClient.SqlConnection, _
		ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
		As clsDsNORLELIA_ProjectConfiguration

		Dim dsNORLELIA_ProjectConfiguration As clsDsNORLELIA_ProjectConfiguration

		Try
			Dim lsWhereAnd As New Generic.List(Of String)

			Dim strSQL As String
			strSQL = _
				"SELECT " & _
				"[ID], " & _
				"[ProviderID], " & _
				"[Options], " & _
				"[DBTimeStamp] " & _
				"FROM " & _
				"[NORLELIA_ProjectConfiguration]"

			' Same parameter checks and equality conditions as above; an invalid name throws
			' before the sort text is examined.
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
						"Parameter name missing leading '@'. Parameter: " & _
						spParam.ParameterName)
				End If ' If Not spParam.ParameterName.StartsWith("@") Then
				lsWhereAnd.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam

			If lsWhereAnd.Count > 0 Then
				strSQL &= " WHERE " & Join(lsWhereAnd.ToArray, " AND ")
			End If ' If lsWhereAnd.Count > 0 Then

			' Validated only after the WHERE clause is built, so a badly named parameter is
			' reported ahead of a bad sort order.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
				cmdSelect.CommandTimeout = 15

				' Add Parameters
				cmdSelect.Parameters.AddRange(aspParams)

				Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
					dsNORLELIA_ProjectConfiguration = New clsDsNORLELIA_ProjectConfiguration
					' Fills the typed dataset's named table with the filtered, sorted rows; the
					' caller receives a new dataset on each call.
					daSelect.Fill(dsNORLELIA_ProjectConfiguration, "NORLELIA_ProjectConfiguration")
				End Using ' daSelect
			End Using ' cmdSelect
		Catch exThreadAbort As Threading.ThreadAbortException
			' Pass this exception through.
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
				"clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & _
				ex.Message, ex)
		End Try

		Return dsNORLELIA_ProjectConfiguration

	End Function ' GetDataSetSort

#End Region ' "Retrieve Data"

End Class ' clsDbNORLELIA_ProjectConfiguration
