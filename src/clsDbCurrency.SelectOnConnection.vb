Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbCurrency

#Region " PUBLIC METHODS ON TABLE Currency "

	''' <summary>
	''' Attempts to find a row in <see cref="clsDtCurrency" /> for the primary key values provided.
	''' </summary>
	''' <param name="scConnection">An open <see cref="SqlConnection" /> object. This must not be Nothing.</param>
	''' <param name="aspParams">A variable length array of <see cref="SqlParameter" /> objects containing example values. Each field in the table
	''' that has a value as the parameter will be used to compare how to find the row. If no parameter is supplied the first row
	''' will be returned.</param>
	''' <returns>A single <see cref="clsDrCurrency" /> object or Nothing.</returns>
	''' <remarks>Example usage: <code>row = clsDbCurrency.GetDataRowLike(YourOpenConnection, _
	'''             New SqlParameter("@IDCurrency", YourValue))</code></remarks>
	Friend Shared Function GetDataRowLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDrCurrency

		Dim drReturn As clsDrCurrency = Nothing

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"
			For Each spParam As SqlParameter In aspParams
				' The parameter name does two jobs. With the "@" trimmed it becomes the column
				' name, and as written it is the placeholder, so "@HQID" gives "[HQID] = @HQID". A
				' name that is not a column fails on the server. This check throws inside the Try,
				' so the caller gets it wrapped a second time by the general handler below.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' A String value turns this condition into LIKE, so "%" and "_" in the value act
				' as wildcards. Any other type, DBNull included, is compared with "=". For example
				' "@Code" holding "U%" becomes "[Code] LIKE @Code" and matches every code that
				' starts with U.
				If TypeOf spParam.Value Is String Then
					' Looks like we doing a like clause
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' With no parameters no WHERE clause is added and the whole table is read. Here that
			' means the first row the server happens to return, since there is no ORDER BY.
			If lstWhere.Count > 0 Then
				' The conditions are joined with AND, so every parameter must match. "@Code" and
				' "@LocaleID" together give "WHERE [Code] LIKE @Code AND [LocaleID] = @LocaleID".
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cmdCommand As New SqlCommand(strSQL, scConnection)
				' The value is in seconds. A query that runs longer raises a SqlException, which
				' the handler below wraps.
				cmdCommand.CommandTimeout = 15
				' These are the caller's own SqlParameter objects, and ADO.NET lets a parameter
				' belong to only one collection. Each call therefore needs parameter objects that
				' have not already been given to another command.
				cmdCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Using dt As New clsDtCurrency
						' Fill leaves the connection as it found it. A closed connection is opened
						' and closed again, and an open one stays open.
						daAdapter.Fill(dt)
						' Only the first row is kept, even when several rows match. The cast
						' relies on clsDtCurrency creating its rows as clsDrCurrency; otherwise
						' the InvalidCastException is wrapped below.
						If dt.Rows.Count > 0 Then drReturn = DirectCast(dt.Rows(0), clsDrCurrency)
					End Using
				End Using
			End Using
		Catch thread_abort_exception As Threading.ThreadAbortException
			' Rethrown as it is, so a thread abort is not reported by the general handler as a
			' data error.
			Throw
		Catch ex As Exception
			' Every other failure, a timeout or SQL error included, reaches the caller as an
			' ApplicationException with the original kept as InnerException.
			Throw New ApplicationException("clsDbCurrency.GetDataRow: Error retrieving data from table ""Currency"": " & ex.Message, ex)
		End Try

		' Nothing means no row matched. No exception is raised for that case.
		Return drReturn

	End Function

	''' <summary>
	''' Attempts to find a row in <see cref="clsDtCurrency" /> for the primary key values provided.
	''' </summary>
	''' <param name="scConnection">An open <see cref="SqlConnection" /> object. This must not be Nothing.</param>
	''' <param name="intID">Primary key field which identifies the row to be extracted.</param>
	''' <returns>A single <see cref="clsDrCurrency" /> object or Nothing.</returns>
	''' <remarks>Example usage: <code>row = clsDbCurrency.GetDataRow(YourOpenConnection, intID)</code></remarks>
	Friend Shared Function GetDataRow(scConnection As SqlConnection, intID As Int32) As clsDrCurrency

		Dim drReturn As clsDrCurrency = Nothing

		Try

			' The explicit declaration of columns here is to ensure any changes to the SQL is caught
			' via the unit tests.
			Dim strSQL As String = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp]" _
			 & " FROM [Currency] WHERE [ID] = @ID"
			Using cmdCommand As New SqlCommand(strSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				' An Int32 value makes AddWithValue send @ID as an int parameter.
				cmdCommand.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Using dt As New clsDtCurrency
						daAdapter.Fill(dt)
						' At most the first returned row is used. With no match drReturn stays
						' Nothing.
						If dt.Rows.Count > 0 Then drReturn = DirectCast(dt.Rows(0), clsDrCurrency)
					End Using
				End Using
			End Using

		Catch thread_abort_exception As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataRow: Error retrieving data from table ""Currency"": " & ex.Message, ex)
		End Try

		Return drReturn

	End Function

	''' <summary>
	''' Returns a fully populated <see cref="clsDtCurrency" /> object with the entire contents of the table.
	''' </summary>
	''' <param name="scConnection">An open <see cref="SqlConnection" /> object. This must not be Nothing.</param>
	''' <returns>A populated <see cref="clsDtCurrency" /> object or returns an empty <see cref="clsDtCurrency" /> object if the table is empty.</returns>
	''' <remarks>Example usage: <code>Dim ta As New clsDtCurrency
	'''  ta = clsDbCurrency.GetDataTable(YourOpenConnection)</code></remarks>
	Friend Shared Function GetDataTable(scConnection As SqlConnection) As clsDtCurrency

		Dim dtReturn As clsDtCurrency

		Try

			' The explicit declaration of columns here is to ensure any changes to the SQL is caught
			' via the unit tests.
			Dim strSQL As String = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"
			Using cmdCommand As New SqlCommand(strSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					' The table is created inside the Try. On any failure the exception leaves
					' before dtReturn can be returned unassigned, and on success the caller owns
					' the returned table.
					dtReturn = New clsDtCurrency
					daAdapter.Fill(dtReturn)
				End Using
			End Using

		Catch thread_abort_exception As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & ex.Message, ex)
		End Try

		' An empty Currency table gives an empty clsDtCurrency, never Nothing.
		Return dtReturn

	End Function

	''' <summary>
	''' Returns a fully populated <see cref="clsDtCurrency" /> object with the entire contents of the table.
	''' </summary>
	''' <param name="strOrderBy">SQL order by clause. Provide the fields to sort by and any ASC or DESC key words.</param>
	''' <param name="scConnection">An open <see cref="SqlConnection" /> object. This must not be Nothing.</param>
	''' <returns>A populated <see cref="clsDtCurrency" /> object or returns an empty <see cref="clsDtCurrency" /> object if the table is empty.</returns>
	''' <remarks>Example usage: <code>Dim ta As New clsDtCurrency
	'''  ta = clsDbCurrency.GetDataTableSort("IDCurrency", YourOpenConnection)</code></remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, scConnection As SqlConnection) As clsDtCurrency

		Dim dtReturn As clsDtCurrency

		Try

			' The explicit declaration of columns here is to ensure any changes to the SQL is caught
			' via the unit tests.
			Dim strSQL As String = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency] ORDER BY " & strOrderBy
			Using cmdCommand As New SqlCommand(strSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					dtReturn = New clsDtCurrency
					daAdapter.Fill(dtReturn)
				End Using
			End Using

		Catch thread_abort_exception As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function


	''' <summary>
	''' Returns a <see cref="clsDtCurrency" /> object filled with the data taken from the database based upon the supplied parameters.
	''' </summary>
	''' <param name="scConnection">An open <see cref="SqlConnection" /> object. This must not be Nothing.</param>
	''' <param name="aspParams">A variable length array of <see cref="SqlParameter" /> objects containing parameters that determine the
	''' scope of the returned results. Each field in the table
	''' that has a value as the parameter will be used to compare how to return the rows in the table.</param>
	''' <returns>A populated <see cref="clsDtCurrency" /> object or returns an empty <see cref="clsDtCurrency" /> object if the row is not found.</returns>
	''' <remarks>Example usage: <code>Dim ta As New clsDtCurrency
	'''  ta = clsDbCurrency.GetDataTable(YourOpenConnection, _
	'''             New SqlParameter("@IDCurrency", YourValue))</code></remarks>
	Friend Shared Function GetDataTable(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtCurrency

		Dim dtReturn As clsDtCurrency

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Unlike the Like variants, every parameter here is compared with "=". A String
				' containing "%" therefore matches only that literal text.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters the whole table is returned, the same as the parameterless
			' overload.
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cmdCommand As New SqlCommand(strSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					dtReturn = New clsDtCurrency
					daAdapter.Fill(dtReturn)
				End Using
			End Using

		Catch thread_abort_exception As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' Returns a <see cref="clsDtCurrency" /> object filled with the data taken from the database based upon the supplied parameters.
	''' </summary>
	''' <param name="strOrderBy">SQL order by clause. Provide the fields to sort by and any ASC or DESC key words.</param>
	''' <param name="scConnection">An open <see cref="SqlConnection" /> object. This must not be Nothing.</param>
	''' <param name="aspParams">A variable length array of <see cref="SqlParameter" /> objects containing parameters that determine the
	''' scope of the returned results. Each field in the table
	''' that has a value as the parameter will be used to compare how to return the rows in the table.</param>
	''' <returns>A populated <see cref="clsDtCurrency" /> object or returns an empty <see cref="clsDtCurrency" /> object if the row is not found.</returns>
	''' <remarks>Example usage: <code>Dim ta As New clsDtCurrency
	'''  ta = clsDbCurrency.GetDataTableSort("IDCurrency", YourOpenConnection, _
	'''             New SqlParameter("@IDCurrency", YourValue))</code></remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtCurrency

		Dim dtReturn As clsDtCurrency

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' ORDER BY must come after the WHERE clause, so it is appended only once the
			' conditions are in place. strOrderBy follows the same rule as in the overload without
			' parameters.
			strSQL &= " ORDER BY " & strOrderBy
			Using cmdCommand As New SqlCommand(strSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					dtReturn = New clsDtCurrency
					daAdapter.Fill(dtReturn)
				End Using
			End Using

		Catch thread_abort_exception As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function


	''' <summary>
	''' Returns a <see cref="clsDtCurrency" /> object filled with the data taken from the database based upon the supplied parameters.
	''' </summary>
	''' <param name="scConnection">An open <see cref="SqlConnection" /> object. This must not be Nothing.</param>
	''' <param name="aspParams">A variable length array of <see cref="SqlParameter" /> objects containing parameters that determine the
	''' scope of the returned results. Each field in the table
	''' that has a value as the parameter will be used to compare how to return the rows in the table.</param>
	''' <returns>A populated <see cref="clsDtCurrency" /> object or returns an empty <see cref="clsDtCurrency" /> object if the row is not found.</returns>
	''' <remarks>Example usage: <code>Dim ta As New clsDtCurrency
	'''  ta = clsDbCurrency.GetDataTableLike(YourOpenConnection, _
	'''             New SqlParameter("@IDCurrency", YourValue))</code></remarks>
	Friend Shared Overloads Function GetDataTableLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtCurrency

		Dim dtReturn As clsDtCurrency

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Same rule as GetDataRowLike: String values use LIKE and all other values use
				' "=". Here every matching row is returned, not just the first.
				If TypeOf spParam.Value Is String Then
					' Looks like we doing a like clause
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cmdCommand As New SqlCommand(strSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				' The same one-collection rule for SqlParameter objects applies here as in
				' GetDataRowLike.
				cmdCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					dtReturn = New clsDtCurrency
					daAdapter.Fill(dtReturn)
				End Using
			End Using

		Catch thread_abort_exception As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' Returns a <see cref="clsDtCurrency" /> object filled with the data taken from the database based upon the supplied parameters.
	''' </summary>
	''' <param name="strOrderBy">SQL order by clause. Provide the fields to sort by and any ASC or DESC key words.</param>
	''' <param name="scConnection">An open <see cref="SqlConnection" /> object. This must not be Nothing.</param>
	''' <param name="aspParams">A variable length array of <see cref="SqlParameter" /> objects containing parameters that determine the
	''' scope of the returned results. Each field in the table
	''' that has a value as the parameter will be used to compare how to return the rows in the table.</param>
	''' <returns>A populated <see cref="clsDtCurrency" /> object or returns an empty <see cref="clsDtCurrency" /> object if the row is not found.</returns>
	''' <remarks>Example usage: <code>Dim ta As New clsDtCurrency
	'''  ta = clsDbCurrency.GetDataTableLikeSort("IDCurrency", YourOpenConnection, _
	'''             New SqlParameter("@IDCurrency", YourValue))</code></remarks>
	Friend Shared Overloads Function GetDataTableLikeSort(ByVal strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtCurrency

		Dim dtReturn As clsDtCurrency

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					' Looks like we doing a like clause
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' The sort is appended after the WHERE clause. An empty strOrderBy leaves "ORDER BY"
			' with nothing after it, and the statement fails.
			strSQL &= " ORDER BY " & strOrderBy
			Using cmdCommand As New SqlCommand(strSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					dtReturn = New clsDtCurrency
					daAdapter.Fill(dtReturn)
				End Using
			End Using

		Catch thread_abort_exception As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function


	''' <summary>
	''' Returns a <see cref="clsDtCurrency" /> object filled with the data taken from the database based upon the supplied parameters.
	''' </summary>
	''' <param name="scConnection">An open <see cref="SqlConnection" /> object. This must not be Nothing.</param>
	''' <param name="intID">Primary key field which identifies the row to be extracted.</param>
	''' <returns>A populated <see cref="clsDtCurrency" /> object or returns an empty <see cref="clsDtCurrency" /> object if the row is not found.</returns>
	''' <remarks>Example usage: <code>Dim ta As New clsDtCurrency
	'''  ta = clsDbCurrency.GetDataTable(YourOpenConnection, intID)</code></remarks>
	Friend Shared Function GetDataTable(scConnection As SqlConnection, intID As Int32) As clsDtCurrency

		Dim dtReturn As clsDtCurrency

		Try

			' The explicit declaration of columns here is to ensure any changes to the SQL is caught
			' via the unit tests.
			Dim strSQL As String = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp]" _
			 & " FROM [Currency] WHERE [ID] = @ID"
			Using cmdCommand As New SqlCommand(strSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					dtReturn = New clsDtCurrency
					' An ID that is not found gives an empty table, not Nothing.
					daAdapter.Fill(dtReturn)
				End Using
			End Using

		Catch thread_abort_exception As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function


	''' <summary>
	''' Returns a <see cref="clsDtCurrency" /> object filled with the data taken from the database based upon the supplied parameters.
	''' </summary>
	''' <param name="strOrderBy">SQL order by clause. Provide the fields to sort by and any ASC or DESC key words.</param>
	''' <param name="scConnection">An open <see cref="SqlConnection" /> object. This must not be Nothing.</param>
	''' <param name="intID">Primary key field which identifies the row to be extracted.</param>
	''' <returns>A populated <see cref="clsDtCurrency" /> object or returns an empty <see cref="clsDtCurrency" /> object if the row is not found.</returns>
	''' <remarks>Example usage: <code>Dim ta As New clsDtCurrency
	'''  ta = clsDbCurrency.GetDataTableSort("IDCurrency", YourOpenConnection, intID)</code></remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, scConnection As SqlConnection, intID As Int32) As clsDtCurrency

		Dim dtReturn As clsDtCurrency

		Try

			' The explicit declaration of columns here is to ensure any changes to the SQL is caught
			' via the unit tests.
			Dim strSQL As String = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp]" _
			 & " FROM [Currency] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Using cmdCommand As New SqlCommand(strSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddWithValue("@ID", intID)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					dtReturn = New clsDtCurrency
					daAdapter.Fill(dtReturn)
				End Using
			End Using


		Catch thread_abort_exception As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataTable: Error retrieving data from table ""Currency"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function


	''' <summary>
	''' Returns a fully populated <see cref="clsDsCurrency" /> object with the entire contents of the table.
	''' </summary>
	''' <param name="scConnection">An open <see cref="SqlConnection" /> object. This must not be Nothing.</param>
	''' <returns>A populated <see cref="clsDsCurrency" /> object or returns an empty <see cref="clsDsCurrency" /> object if the table is empty.</returns>
	''' <remarks>Example usage: <code>Dim ta As New clsDsCurrency
	'''  ta = clsDbCurrency.GetDataSet(YourOpenConnection)</code></remarks>
	Friend Shared Function GetDataSet(scConnection As SqlConnection) As clsDsCurrency

		Dim dsReturn As clsDsCurrency

		Try

			' The explicit declaration of columns here is to ensure any changes to the SQL is caught
			' via the unit tests.
			Dim strSQL As String = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"
			Using cmdCommand As New SqlCommand(strSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					dsReturn = New clsDsCurrency
					' The rows go into the data set's table named "Currency". If clsDsCurrency has
					' no table of that name, Fill adds a new one, so this name must match its
					' typed table for typed access to see the rows.
					daAdapter.Fill(dsReturn, "Currency")
				End Using
			End Using


		Catch thread_abort_exception As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data from table ""Currency"": " & ex.Message, ex)
		End Try

		Return dsReturn

	End Function
	''' <summary>
	''' Returns a fully populated <see cref="clsDsCurrency" /> object with the entire contents of the table.
	''' </summary>
	''' <param name="strOrderBy">SQL order by clause. Provide the fields to sort by and any ASC or DESC key words.</param>
	''' <param name="scConnection">An open <see cref="SqlConnection" /> object. This must not be Nothing.</param>
	''' <returns>A populated <see cref="clsDsCurrency" /> object or returns an empty <see cref="clsDsCurrency" /> object if the table is empty.</returns>
	''' <remarks>Example usage: <code>Dim ta As New clsDsCurrency
	'''  ta = clsDbCurrency.GetDataSetSort("IDCurrency", YourOpenConnection)</code></remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, scConnection As SqlConnection) As clsDsCurrency

		Dim dsReturn As clsDsCurrency

		Try

			' The explicit declaration of columns here is to ensure any changes to the SQL is caught
			' via the unit tests.
			Dim strSQL As String = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency] ORDER BY " & strOrderBy
			Using cmdCommand As New SqlCommand(strSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					dsReturn = New clsDsCurrency
					' The table name must match the typed table in clsDsCurrency, as in
					' GetDataSet.
					daAdapter.Fill(dsReturn, "Currency")
				End Using
			End Using


		Catch thread_abort_exception As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data from table ""Currency"": " & ex.Message, ex)
		End Try

		Return dsReturn

	End Function

	''' <summary>
	''' Returns a <see cref="clsDsCurrency" /> object filled with the data taken from the database based upon the supplied parameters.
	''' </summary>
	''' <param name="scConnection">An open <see cref="SqlConnection" /> object. This must not be Nothing.</param>
	''' <param name="aspParams">A variable length array of <see cref="SqlParameter" /> objects containing parameters that determine the
	''' scope of the returned results. Each field in the table
	''' that has a value as the parameter will be used to compare how to return the rows in the table.</param>
	''' <returns>A populated <see cref="clsDsCurrency" /> object or returns an empty <see cref="clsDsCurrency" /> object if the row is not found.</returns>
	''' <remarks>Example usage: <code>Dim ta As New clsDsCurrency
	'''  ta = clsDbCurrency.GetDataSet(YourOpenConnection, _
	'''             New SqlParameter("@IDCurrency", YourValue))</code></remarks>
	Friend Shared Function GetDataSet(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsCurrency

		Dim dsReturn As clsDsCurrency

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Exact "=" comparison for every value. String patterns are not treated as
				' wildcards in the data set overloads.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			Using cmdCommand As New SqlCommand(strSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					dsReturn = New clsDsCurrency
					' With no parameters the whole table is loaded into the "Currency" table of
					' the data set.
					daAdapter.Fill(dsReturn, "Currency")
				End Using
			End Using

		Catch thread_abort_exception As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data from table ""Currency"": " & ex.Message, ex)
		End Try

		Return dsReturn

	End Function

	''' <summary>
	''' Returns a <see cref="clsDsCurrency" /> object filled with the data taken from the database based upon the supplied parameters.
	''' </summary>
	''' <param name="strOrderBy">SQL order by clause. Provide the fields to sort by and any ASC or DESC key words.</param>
	''' <param name="scConnection">An open <see cref="SqlConnection" /> object. This must not be Nothing.</param>
	''' <param name="aspParams">A variable length array of <see cref="SqlParameter" /> objects containing parameters that determine the
	''' scope of the returned results. Each field in the table
	''' that has a value as the parameter will be used to compare how to return the rows in the table.</param>
	''' <returns>A populated <see cref="clsDsCurrency" /> object or returns an empty <see cref="clsDsCurrency" /> object if the row is not found.</returns>
	''' <remarks>Example usage: <code>Dim ta As New clsDsCurrency
	'''  ta = clsDbCurrency.GetDataSetSort("IDCurrency", YourOpenConnection, _
	'''             New SqlParameter("@IDCurrency", YourValue))</code></remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsCurrency

		Dim dsReturn As clsDsCurrency

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [HQID], [ExchangeRate], [Description], [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' The sort goes after the conditions. strOrderBy is inserted as written and must be a
			' valid ORDER BY list.
			strSQL &= " ORDER BY " & strOrderBy
			Using cmdCommand As New SqlCommand(strSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					dsReturn = New clsDsCurrency
					daAdapter.Fill(dsReturn, "Currency")
				End Using
			End Using

		Catch thread_abort_exception As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data from table ""Currency"": " & ex.Message, ex)
		End Try

		Return dsReturn

	End Function

#End Region

End Class
