' Reads rows of the Currency table, either into a new typed clsDsCurrency dataset or as a single
' typed clsDrCurrency row, through shared overloads that differ only in how they build the SQL
' text. Every variant selects the same seven columns. The parameter-array variants turn each
' SqlParameter into a WHERE condition on the column named by the parameter, the Like variants use
' LIKE for string values, and the Sort variants append the caller's ORDER BY text. Dataset
' variants open and close their own connection, while GetDataRow runs on a connection the caller
' owns. Failures other than thread aborts surface as an ApplicationException that wraps the
' original error.
Partial Friend NotInheritable Class clsDbCurrency

#Region " Select "

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''     Returns a typed dataset.
	''' </summary>
	''' <returns>clsDsCurrency</returns>
	''' <remarks>
	'''     Get all records.
	''' </remarks>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsCurrency

		Try

			' strOrderBy is concatenated as raw SQL, so it must already be a valid ORDER BY list,
			' for example "[Code], [Description] DESC". Nothing or an empty string leaves a bare
			' ORDER BY, which the server rejects, and that reaches the caller as the wrapped
			' ApplicationException.
			Dim strSql As String = "SELECT [ID], [HQID], [ExchangeRate], " _
			 & "[Description], [Code], [LocaleID], " _
			 & "[DBTimeStamp] FROM [Currency] ORDER BY " + strOrderBy


			' A new connection is created for each call from the configured connection string, and
			' Using disposes it even when Open or Fill throws.
			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					' The timeout is in seconds, so a query running longer than 15 seconds fails
					' and is reported through the catch below.
					scCommand.CommandTimeout = 15
					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						' Assigning to the function name sets the return value. A fresh dataset is
						' built on every call and reaches the caller only if Fill completes.
						GetDataSetSort = New clsDsCurrency
						' Rows are loaded into the dataset's "Currency" table. When nothing
						' matches, that table is left empty and the dataset is still returned
						' rather than Nothing.
						sdaDataAdapter.Fill(GetDataSetSort, _
						 "Currency")
					End Using
				End Using

				scConnection.Close()

			End Using

		Catch err As System.Threading.ThreadAbortException
			' A thread abort is rethrown unchanged so it is not disguised as a data error; the
			' general handler below would otherwise wrap it.
			Throw

		Catch err As Exception
			' Every other failure, including a bad ORDER BY text, becomes an ApplicationException
			' carrying the table name and the original message, with the original exception kept
			' as InnerException.
			Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data from table """ & _
			 "Currency" & """: " & err.Message, err)

		End Try

	End Function 'GetDataSetSort(strOrderBy)

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''     Returns a typed dataset.
	''' </summary>
	''' <returns>clsDsCurrency</returns>
	''' <remarks>
	'''     Supply either none, some or all parameters.  Where parameters are omitted 
	'''     all records are included for that parameter.  If all parameters omitted, this 
	'''     method is equivalent to GetDataSet().
	''' </remarks>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCurrency

		Try

			' Collects one condition per supplied parameter; the conditions are joined later so
			' that no leading or trailing AND is produced.
			Dim astrWhere As New Generic.List(Of String)

			Dim strSql As String = "SELECT [ID], [HQID], [ExchangeRate], " _
			 & "[Description], [Code], [LocaleID], " _
			 & "[DBTimeStamp] FROM [Currency]"

			For Each spParam As SqlClient.SqlParameter In aspParams

				' The column name is derived from the parameter name, so a name without '@' is
				' rejected before any SQL is built or any connection is opened.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " _
					 & "Parameter: " & spParam.ParameterName)
				End If

				' Example: a parameter named "@HQID" with value 3 yields "[HQID] = @HQID". The
				' value itself travels as a bound parameter rather than as SQL text. Trim removes
				' '@' from both ends, so the remaining name must match a Currency column exactly.
				astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next 'spParam

			' With an empty parameter array no WHERE clause is added, and every row in the table
			' is returned.
			If astrWhere.Count > 0 Then
				' Example: parameters "@Code" and "@HQID" give " WHERE [Code] = @Code AND [HQID] =
				' @HQID", so a row must satisfy all conditions.
				strSql &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
			End If

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' The same parameter objects that named the conditions are attached here, so
					' each placeholder in the WHERE text resolves to its value.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetDataSet = New clsDsCurrency
						sdaDataAdapter.Fill(GetDataSet, _
						 "Currency")
					End Using
				End Using

				scConnection.Close()

			End Using

		Catch err As System.Threading.ThreadAbortException
			Throw

		Catch err As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data from table """ & _
			 "Currency" & """: " & err.Message, err)

		End Try

	End Function 'GetDataSet(params)

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''     Returns a typed dataset.
	''' </summary>
	''' <returns>clsDsCurrency</returns>
	''' <remarks>
	'''     Supply either none, some or all parameters.  Where parameters are omitted 
	'''     all records are included for that parameter.  If all parameters omitted, this 
	'''     method is equivalent to GetDataSetSort(strOrderBy).
	''' </remarks>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCurrency

		Try

			Dim astrWhere As New Generic.List(Of String)

			Dim strSql As String = "SELECT [ID], [HQID], [ExchangeRate], " _
			 & "[Description], [Code], [LocaleID], " _
			 & "[DBTimeStamp] FROM [Currency]"

			' Each parameter is checked and turned into an equality condition exactly as in the
			' unsorted overload; only the ORDER BY suffix differs.
			For Each spParam As SqlClient.SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " _
					 & "Parameter: " & spParam.ParameterName)
				End If

				astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next 'spParam

			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
			End If

			' ORDER BY is appended only after the optional WHERE clause, because SQL requires that
			' order of clauses.
			strSql &= " ORDER BY " + strOrderBy

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' When no parameters are supplied this adds nothing, and the query reduces to
					' the plain sorted select.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsCurrency
						sdaDataAdapter.Fill(GetDataSetSort, _
						 "Currency")
					End Using
				End Using

				scConnection.Close()

			End Using

		Catch err As System.Threading.ThreadAbortException
			Throw

		Catch err As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data from table """ & _
			 "Currency" & """: " & err.Message, err)

		End Try

	End Function 'GetDataSetSort(strOrderBy, params)

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''     Returns a typed dataset.
	''' </summary>
	''' <returns>clsDsCurrency</returns>
	''' <remarks>
	'''     Supply either none, some or all parameters.  Supplied parameters of type 
	'''     String are evaluated using LIKE() in the WHERE clause.  Where parameters are 
	'''     omitted all records are included for that parameter.  If all parameters 
	'''     omitted, this method is equivalent to GetDataSet().
	''' </remarks>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCurrency

		Try

			Dim astrWhere As New Generic.List(Of String)

			Dim strSql As String = "SELECT [ID], [HQID], [ExchangeRate], " _
			 & "[Description], [Code], [LocaleID], " _
			 & "[DBTimeStamp] FROM [Currency]"

			For Each spParam As SqlClient.SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " _
					 & "Parameter: " & spParam.ParameterName)
				End If

				' Only values whose runtime type is String use LIKE, so the caller puts any
				' wildcards into the value itself. Example: "@Code" set to "U%" gives "[Code] LIKE
				' @Code" and matches every code starting with U. A value with no wildcard behaves
				' much like equality.
				If TypeOf spParam.Value Is String Then
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

				Else
					' Numbers, dates and any other non-string values keep an exact equality test,
					' so "@HQID" set to 3 still gives "[HQID] = @HQID".
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

				End If

			Next 'spParam

			If astrWhere.Count > 0 Then
				' String and non-string conditions are mixed freely in one AND list, so every
				' condition must hold for a row to be returned.
				strSql &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
			End If

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetDataSetLike = New clsDsCurrency
						sdaDataAdapter.Fill(GetDataSetLike, _
						 "Currency")
					End Using
				End Using

				scConnection.Close()

			End Using

		Catch err As System.Threading.ThreadAbortException
			Throw

		Catch err As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data from table """ & _
			 "Currency" & """: " & err.Message, err)

		End Try

	End Function 'GetDataSetLike(params)

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''     Returns a typed dataset.
	''' </summary>
	''' <returns>clsDsCurrency</returns>
	''' <remarks>
	'''     Supply either none, some or all parameters.  Supplied parameters of type 
	'''     String are evaluated using LIKE() in the WHERE clause.  Where parameters are 
	'''     omitted all records are included for that parameter.  If all parameters 
	'''     omitted, this method is equivalent to GetDataSetSort(strOrderBy).
	''' </remarks>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCurrency

		Try

			Dim astrWhere As New Generic.List(Of String)

			Dim strSql As String = "SELECT [ID], [HQID], [ExchangeRate], " _
			 & "[Description], [Code], [LocaleID], " _
			 & "[DBTimeStamp] FROM [Currency]"

			For Each spParam As SqlClient.SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " _
					 & "Parameter: " & spParam.ParameterName)
				End If

				' The LIKE-or-equality choice is made per parameter from its current Value, so the
				' same parameter name can produce either operator depending on what it holds at
				' call time.
				If TypeOf spParam.Value Is String Then
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

				Else
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

				End If

			Next 'spParam

			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
			End If

			' The sort text is applied after the mixed LIKE/equality filter, so ordering never
			' changes which rows match.
			strSql &= " ORDER BY " + strOrderBy

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetDataSetLikeSort = New clsDsCurrency
						sdaDataAdapter.Fill(GetDataSetLikeSort, _
						 "Currency")
					End Using
				End Using

				scConnection.Close()

			End Using

		Catch err As System.Threading.ThreadAbortException
			Throw

		Catch err As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data from table """ & _
			 "Currency" & """: " & err.Message, err)

		End Try

	End Function 'GetDataSetLikeSort(strOrderBy, params)

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''     Returns a typed dataset.
	''' </summary>
	''' <returns>clsDsCurrency</returns>
	''' <remarks>
	'''     Get one record by ID.
	''' </remarks>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsCurrency

		Try

			' Filters on the single ID column; a missing ID produces an empty Currency table
			' rather than an error.
			Dim strSql As String = "SELECT [ID], [HQID], [ExchangeRate], " _
			 & "[Description], [Code], [LocaleID], " _
			 & "[DBTimeStamp] FROM [Currency] WHERE [ID] = @ID"

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' AddWithValue infers the parameter's SQL type from the Integer argument.
					' Example: intID 12 binds @ID to 12, and the query returns the row or rows
					' whose ID is 12.
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetDataSet = New clsDsCurrency
						sdaDataAdapter.Fill(GetDataSet, _
						 "Currency")
					End Using
				End Using

				scConnection.Close()

			End Using

		Catch err As System.Threading.ThreadAbortException
			Throw

		Catch err As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data from table """ & _
			 "Currency" & """: " & err.Message, err)

		End Try

	End Function 'GetDataSet(intID)

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''     Returns a typed dataset.
	''' </summary>
	''' <returns>clsDsCurrency</returns>
	''' <remarks>
	''' </remarks>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
	 ByVal intID As Integer) As clsDsCurrency

		Try

			' Combines the fixed ID filter with the caller's sort text; ORDER BY follows WHERE as
			' SQL requires.
			Dim strSql As String = "SELECT [ID], [HQID], [ExchangeRate], " _
			 & "[Description], [Code], [LocaleID], " _
			 & "[DBTimeStamp] FROM [Currency] WHERE [ID] = @ID ORDER BY " + strOrderBy

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' Only @ID is bound; strOrderBy is part of the command text and cannot be
					' supplied as a parameter.
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetDataSetSort = New clsDsCurrency
						sdaDataAdapter.Fill(GetDataSetSort, _
						 "Currency")
					End Using
				End Using

				scConnection.Close()

			End Using

		Catch err As System.Threading.ThreadAbortException
			Throw

		Catch err As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataSet: Error retrieving data from table """ & _
			 "Currency" & """: " & err.Message, err)

		End Try

	End Function 'GetDataSetSort(strOrderBy, intID)

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''     Returns a typed dataset.
	''' </summary>
	''' <returns>clsDsCurrency</returns>
	''' <remarks>
	'''     Get one record by ID.
	''' </remarks>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsCurrency

		Try

			' Runs the same query as GetDataSet(intID), and the result is again a whole typed
			' dataset, not a single row.
			Dim strSql As String = "SELECT [ID], [HQID], [ExchangeRate], " _
			 & "[Description], [Code], [LocaleID], " _
			 & "[DBTimeStamp] FROM [Currency] WHERE [ID] = @ID"

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetRecord = New clsDsCurrency
						sdaDataAdapter.Fill(GetRecord, _
						 "Currency")
					End Using
				End Using

				scConnection.Close()

			End Using

		Catch err As System.Threading.ThreadAbortException
			Throw

		Catch err As Exception
			' This overload's error text names GetRecord, which tells its failures apart from the
			' GetDataSet variants in logs.
			Throw New ApplicationException("clsDbCurrency.GetRecord: Error retrieving data from table """ & _
			 "Currency" & """: " & err.Message, err)

		End Try

	End Function 'GetRecord(intID)

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''     Returns a typed dataset.
	''' </summary>
	''' <returns>clsDsCurrency</returns>
	''' <remarks>
	'''     Supply either none, some or all parameters.  Where parameters are omitted 
	'''     all records are included for that parameter.  If all parameters omitted, 
	'''     all records are returned.
	''' </remarks>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCurrency

		Try

			Dim astrWhere As New Generic.List(Of String)

			Dim strSql As String = "SELECT [ID], [HQID], [ExchangeRate], " _
			 & "[Description], [Code], [LocaleID], " _
			 & "[DBTimeStamp] FROM [Currency]"

			For Each spParam As SqlClient.SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " _
					 & "Parameter: " & spParam.ParameterName)
				End If

				' Builds equality conditions in the same way as GetDataSet(params), so passing the
				' same parameters to either yields the same rows.
				astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next 'spParam

			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
			End If

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' AddRange attaches the caller's parameter objects to this command so the
					' placeholders in the WHERE text can be bound.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetRecord = New clsDsCurrency
						sdaDataAdapter.Fill(GetRecord, _
						 "Currency")
					End Using
				End Using

				scConnection.Close()

			End Using

		Catch err As System.Threading.ThreadAbortException
			Throw

		Catch err As Exception
			Throw New ApplicationException("clsDbCurrency.GetRecord: Error retrieving data from table """ & _
			 "Currency" & """: " & err.Message, err)

		End Try

	End Function 'GetRecord(params)

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''     Returns a typed dataset.
	''' </summary>
	''' <returns>clsDsCurrency</returns>
	''' <remarks>
	'''     Supply either none, some or all parameters.  Supplied parameters of type 
	'''     String are evaluated using LIKE() in the WHERE clause.  Where parameters are 
	'''     omitted all records are included for that parameter.  If all parameters 
	'''     omitted, this method is equivalent to GetRecord().
	''' </remarks>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCurrency

		Try

			Dim astrWhere As New Generic.List(Of String)

			Dim strSql As String = "SELECT [ID], [HQID], [ExchangeRate], " _
			 & "[Description], [Code], [LocaleID], " _
			 & "[DBTimeStamp] FROM [Currency]"

			For Each spParam As SqlClient.SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " _
					 & "Parameter: " & spParam.ParameterName)
				End If

				' The same per-value LIKE rule as GetDataSetLike applies, so string values may
				' carry wildcards while other types compare exactly.
				If TypeOf spParam.Value Is String Then
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

				Else
					astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

				End If

			Next 'spParam

			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
			End If

			Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					' With an empty array nothing is attached and the query returns the full
					' table, as GetRecord() would.
					scCommand.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
						GetRecordLike = New clsDsCurrency
						sdaDataAdapter.Fill(GetRecordLike, _
						 "Currency")
					End Using
				End Using

				scConnection.Close()

			End Using

		Catch err As System.Threading.ThreadAbortException
			Throw

		Catch err As Exception
			Throw New ApplicationException("clsDbCurrency.GetRecord: Error retrieving data from table """ & _
			 "Currency" & """: " & err.Message, err)

		End Try

	End Function 'GetRecordLike(params)

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''     Returns a typed data row.
	''' </summary>
	''' <returns>clsDrCurrency</returns>
	''' <remarks>
	'''     For finding a single record in a transaction, supply the open sql connection.
	''' </remarks>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrCurrency

		' This syntax permits XML code comments to propagate to call sites:
		Dim drReturn As clsDbCurrency.clsDrCurrency = Nothing

		Try

			' This overload has no WHERE clause, so it yields whichever row the server returns
			' first, with no ORDER BY fixing which one.
			Dim strSql As String = "SELECT [ID], [HQID], [ExchangeRate], " _
			 & "[Description], [Code], [LocaleID], " _
			 & "[DBTimeStamp] FROM [Currency]"

			' The command runs on the caller's connection, which this method never opens, closes
			' or disposes; ownership of the connection stays with the caller.
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
					' Rows are loaded into a standalone typed table rather than a dataset, so the
					' returned row can be cast directly to the typed row class.
					Using dtAny As New clsDtCurrency
						sdaDataAdapter.Fill(dtAny)
						' An empty result leaves drReturn as Nothing, so callers must check for
						' Nothing; with several rows only the first is kept.
						If dtAny.Rows.Count > 0 Then
							drReturn = CType(dtAny.Rows(0), clsDrCurrency)
						End If
					End Using
				End Using
			End Using

		Catch err As System.Threading.ThreadAbortException
			Throw

		Catch err As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataRow: Error retrieving data from table """ & _
			 "Currency" & """: " & err.Message, err)

		End Try

		' The return sits outside the Try, so Nothing is returned only for an empty result, never
		' after a failure, which always throws.
		Return drReturn

	End Function 'GetDataRow(scConnection)

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''     Returns a typed data row.
	''' </summary>
	''' <returns>clsDrCurrency</returns>
	''' <remarks>
	'''     For finding a single record in a transaction, supply the open sql connection.
	''' </remarks>
	''' --------------------------------------------------------------------------------
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrCurrency

		' This syntax permits XML code comments to propagate to call sites:
		Dim drReturn As clsDbCurrency.clsDrCurrency = Nothing

		Try

			Dim astrWhere As New Generic.List(Of String)

			Dim strSql As String = "SELECT [ID], [HQID], [ExchangeRate], " _
			 & "[Description], [Code], [LocaleID], " _
			 & "[DBTimeStamp] FROM [Currency]"

			For Each spParam As SqlClient.SqlParameter In aspParams

				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. " _
					 & "Parameter: " & spParam.ParameterName)
				End If

				' The parameter checks and condition building match the dataset overloads; each
				' parameter name selects its column, and the conditions are ANDed.
				astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next 'spParam

			If astrWhere.Count > 0 Then
				strSql &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
			End If

			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				' The caller's parameter objects are bound to this command on the caller's
				' connection; an empty array leaves the query without any filter.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
					Using dtAny As New clsDtCurrency
						sdaDataAdapter.Fill(dtAny)
						' Only the first matching row is returned. To make the choice of row
						' predictable, callers should pass parameters that identify a single
						' record, such as "@ID".
						If dtAny.Rows.Count > 0 Then
							drReturn = CType(dtAny.Rows(0), clsDrCurrency)
						End If
					End Using
				End Using
			End Using

		Catch err As System.Threading.ThreadAbortException
			Throw

		Catch err As Exception
			Throw New ApplicationException("clsDbCurrency.GetDataRow: Error retrieving data from table """ & _
			 "Currency" & """: " & err.Message, err)

		End Try

		' Returns the typed row, or Nothing when no row matched the supplied conditions.
		Return drReturn

	End Function 'GetDataRow(scConnection, params)

#End Region ' Select

End Class 'clsDbCurrency
