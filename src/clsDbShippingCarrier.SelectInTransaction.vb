Partial Friend NotInheritable Class clsDbShippingCarrier

#Region "Methods - Data Access"

#Region "Methods - Data Access - Select"

#Region "Methods - Data Access - Select - GetDataRowLike"
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retrieves first row that meets the selection criteria. The selection criteria are defined by
	''' the values of the passed parameters.
	''' </summary>
	''' <returns>A DataRow providing access to the returned data.</returns>
	''' <param name="scConnection">The SqlConnection to use to connect to the database.</param>
	''' <param name="stTransaction">The SqlTransaction to associate the SqlCommand with. May be Nothing.</param>
	''' <param name="aspParams">
	'''	An array of SqlParameter values that define the selection criteria.<br></br>
	'''		<br></br>
	'''	The WHERE clause takes the form:<br></br>
	'''		<br></br>
	'''	ShippingCarrier.ID = @ID<br></br>
	'''	AND ShippingCarrier.Name LIKE @Name<br></br>
	'''	AND ShippingCarrier.URL = @URL<br></br>
	'''	AND ShippingCarrier.TrackingURL = @TrackingURL<br></br>
	'''	AND ShippingCarrier.ShippingURL = @ShippingURL<br></br>
	'''	AND ShippingCarrier.LastUpdated = @LastUpdated<br></br>
	'''	AND ShippingCarrier.DBTimeStamp = @DBTimeStamp<br></br>
	'''	AND ShippingCarrier.HQID = @HQID<br></br>
	'''	AND ShippingCarrier.Code LIKE @Code
	''' </param>
	''' <remarks>
	''' For each SqlParameter in <c>aspParams</c>, the <c>ParameterName</c> specifies the 
	''' database table column to be searched and the <c>Value</c> specifies the search value.<br></br>
	'''	<br></br>
	'''If <c>Value</c> if of type String then the column is searched using the 
	''' SQL <c>LIKE</c> keyword. Otherwise the equality operator (<c>=</c>) is used. 
	''' </remarks>
	''' -----------------------------------------------------------------------------
	Friend shared Function GetDataRowLike(ByVal scConnection AS SqlClient.SqlConnection, ByVal stTransaction AS SqlClient.SqlTransaction, ByVal ParamArray aspParams() AS SqlClient.SqlParameter) AS clsDrShippingCarrier

		Dim drReturn AS clsDrShippingCarrier = Nothing

		Try
			Dim lstrWhereClauses AS New List(Of String) ' List of WHERE clauses
			Dim strSQL AS String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]" ' SQL to be executed.

			' Construct the WHERE clauses
			For Each spParam AS SqlClient.SqlParameter In aspParams

				' The parameter name does two jobs: with the '@' it is the placeholder, and
				' without it it is the column name. A name lacking the '@' would put a bare
				' identifier into the SQL where a variable belongs, so it is refused.
				If Not(spParam.ParameterName.StartsWith("@")) Then
					Throw _
					 New ApplicationException( _
					  "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
					  )
				End If

				' Only a String value selects LIKE; Nothing, DBNull and every other type take the
				' equality branch. LIKE treats % and _ as wildcards, so "UP%" matches every code
				' starting with UP, while a value with no wildcard acts as an exact match.
				If TypeOf(spParam.Value) Is String Then
					' Trim strips '@' from both ends, so "@Name" produces "[Name] LIKE @Name". The
					' parameter name must therefore match a ShippingCarrier column name.
					lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			' With no parameters, no WHERE is added and every row is read, though only the first
			' is kept below.
			If lstrWhereClauses.Count > 0 Then
				' Criteria are joined with AND, so a row must meet all of them. For example, @Name
				' and @HQID give " WHERE [Name] LIKE @Name AND [HQID] = @HQID".
				strSQL &= " WHERE " & Join(lstrWhereClauses.ToArray, " AND ")
			End If

			' If the connection has a pending transaction, stTransaction must be that transaction,
			' because SqlCommand will not execute on a connection whose transaction it is not
			' enlisted in.
			Using cmdCommand AS New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				' A timeout of 15 seconds is half the SqlCommand default of 30. A timeout surfaces
				' as a SqlException and is wrapped below.
				cmdCommand.CommandTimeout = 15
				' The caller's SqlParameter objects are attached as they are. A SqlParameter can
				' belong to only one SqlParameterCollection at a time, so passing one still held
				' by another command throws here. The placeholders above and these parameters come
				' from the same array, so their names stay in step.
				cmdCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter AS New SqlClient.SqlDataAdapter(cmdCommand)

					Using dtData AS New clsDtShippingCarrier
						' Fill opens a closed connection and closes it again afterwards, while an
						' already open connection is left open.
						sdaAdapter.Fill(dtData)

						' With no ORDER BY, the "first" row is whichever the server returns first,
						' so when several rows match, which one is returned is not fixed. If
						' nothing matches, drReturn stays Nothing.
						If dtData.Rows.Count > 0 Then drReturn = dtData.Rows(0)
					End Using

				End Using

			End Using

		Catch caught As Threading.ThreadAbortException
			' This is rethrown unwrapped so that a thread abort is not turned into a data-access
			' failure by the general catch below.
			Throw
		Catch caught As Exception
			' This also catches the missing-'@' exception thrown inside the loop, so callers see
			' that message nested inside this one. The original exception is kept as
			' InnerException.
			Throw  _
			   New ApplicationException( _
		 		"clsDbShippingCarrier.GetDataRow: Error retrieving data from table ""ShippingCarrier"": " & caught.Message, _
		  		caught _
		  		)
		End Try

		' A result of Nothing means no row matched and is not treated as an error.
		Return drReturn

	End Function

#End Region

#Region "Methods - Data Access - Select - GetDataRow/"
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retrieves a Shipping Carrier record specified by the criteria for primary key column values.
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use to connect to the database.</param>
	''' <param name="stTransaction">The SqlTransaction to associate the SqlCommand with. May be Nothing.</param>
	''' <param name="intID">
	''' An Integer specifiying which row should be retrieved by matching the corresponding database table's ID column.
	''' </param>
	''' <remarks>
	''' The database table's ID column is compared to the value passed via <c>intID</c> using the equality 
	''' operator (<c>=</c>).
	''' </remarks>
	''' <returns>A DataRow providing access to the retrieved data.</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID as integer) As clsDrShippingCarrier

		Dim drReturn AS clsDrShippingCarrier = Nothing

		Try

			' The ID is the only criterion and is sent as a parameter, so no caller text enters
			' this SQL.
			Dim strSQL AS String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier] WHERE [ID] = @ID" ' SQL to be executed.

			Using cmdCommand AS New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Integer argument.
				cmdCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter AS New SqlClient.SqlDataAdapter(cmdCommand)

					Using dtData AS New clsDtShippingCarrier
						sdaAdapter.Fill(dtData)

						' If several rows share the ID, only the first is kept. If none match,
						' Nothing is returned.
						If dtData.Rows.Count > 0 Then drReturn = dtData.Rows(0)

					End Using

				End Using

			End Using

		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught AS Exception
			Throw _
		 		New ApplicationException( _
			  		"clsDbShippingCarrier.GetDataRow: Error retrieving data from table ""ShippingCarrier"": " & caught.Message, _
			  		caught _
			 	)
		End Try

		Return drReturn

	End Function

#End Region

#Region "Methods - Data Access - Select - GetDataTable/"

#Region "Methods - Data Access - Select - GetDataTable/ - non-Sort"

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retrieves Shipping Carrier records.
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use to connect to the database.</param>
	''' <param name="stTransaction">The SqlTransaction to associate the SqlCommand with. May be Nothing.</param>
	''' <returns>A DataTable providing access to retrieved data.</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtShippingCarrier

		Try

			' There are no criteria, so every row of the table is loaded into memory.
			Dim strSQL AS String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]" ' SQL to be executed.

			Using cmdCommand AS New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15

				Using sdaAdapter AS New SqlClient.SqlDataAdapter(cmdCommand)

					' The table is not in a Using block because it is handed to the caller, who
					' owns it after return.
					Dim dtReturn AS New clsDtShippingCarrier
					sdaAdapter.Fill(dtReturn)

					' Returning from inside the Using blocks still disposes the adapter and the
					' command.
					Return dtReturn

				End Using

			End Using

		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught as Exception
			Throw _
				 New ApplicationException( _
			  		"clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & caught.Message, _
			  		caught _
			 	)
		End Try

	End Function
#End Region

#Region "Methods - Data Access - Select - GetDataTable/ - non-Sort "

#Region "Methods - Data Access - Select - GetDataTable/ - non-Sort  - WHERE without LIKE"
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retrieves Shipping Carrier records.
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use to connect to the database.</param>
	''' <param name="stTransaction">The SqlTransaction to associate the SqlCommand with. May be Nothing.</param>
	''' <returns>A DataTable providing access to retrieved data.</returns>
	''' <param name="aspParams">
	'''	An array of SqlParameter values that define the selection criteria.<br></br>
	'''		<br></br>
	'''	The WHERE clause takes the form:<br></br>
	'''		<br></br>
	'''	ShippingCarrier.ID = @ID,<br></br>
	'''	ShippingCarrier.Name = @Name,<br></br>
	'''	ShippingCarrier.URL = @URL,<br></br>
	'''	ShippingCarrier.TrackingURL = @TrackingURL,<br></br>
	'''	ShippingCarrier.ShippingURL = @ShippingURL,<br></br>
	'''	ShippingCarrier.LastUpdated = @LastUpdated,<br></br>
	'''	ShippingCarrier.DBTimeStamp = @DBTimeStamp,<br></br>
	'''	ShippingCarrier.HQID = @HQID,<br></br>
	'''	ShippingCarrier.Code = @Code
	''' </param>
	''' <remarks>
	''' The database table's columns are compared to corresponding value specified via the 
	''' <c>aspParams</c> parameter using the equality operator (<c>=</c>).
	''' </remarks>
	''' <returns>A DataTable providing access to retrieved data.</returns>
	''' -----------------------------------------------------------------------------
	Friend shared Function GetDataTable(ByVal scConnection AS SqlClient.SqlConnection, ByVal stTransaction AS SqlClient.SqlTransaction, ByVal ParamArray aspParams() AS SqlClient.SqlParameter) AS clsDtShippingCarrier

		Try


			Dim lstrWhereClauses As New List(Of String) ' List of WHERE clauses
			Dim strSQL AS String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]" ' SQL to be executed.

			' Construct the WHERE clauses
			For Each spParam As SqlClient.SqlParameter In aspParams

				' The name is checked before any SQL is built. The resulting exception is wrapped
				' by the catch below.
				If Not(spParam.ParameterName.StartsWith("@")) Then  
					Throw _
					 New ApplicationException( _
					  "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
					  )
				End If

				' Comparison is equality only, strings included, so % and _ in a String value are
				' compared literally, unlike in GetDataTableLike.
				lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			If lstrWhereClauses.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhereClauses.ToArray, " AND ")
			End If

			Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15
				' Parameter names must match the placeholders built above; both come from
				' aspParams, so they stay in step.
				cmdCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter AS New SqlClient.SqlDataAdapter(cmdCommand)

					Dim dtReturn AS New clsDtShippingCarrier
					sdaAdapter.Fill(dtReturn)

					Return dtReturn

				End Using

			End Using

		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw _
				 New ApplicationException( _
			  		"clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & caught.Message, _
			  		caught _
			 	)
		End Try

	End Function
#End Region

#Region "Methods - Data Access - Select - GetDataTable/ - non-Sort  - WHERE with LIKE"
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retrieves Shipping Carrier records.
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use to connect to the database.</param>
	''' <param name="stTransaction">The SqlTransaction to associate the SqlCommand with. May be Nothing.</param>
	''' <returns>A DataTable providing access to retrieved data.</returns>
	''' <param name="aspParams">
	'''	An array of SqlParameter values that define the selection criteria.<br></br>
	'''		<br></br>
	'''	The WHERE clause takes the form:<br></br>
	'''		<br></br>
	'''	ShippingCarrier.ID = @ID,<br></br>
	'''	ShippingCarrier.Name LIKE @Name,<br></br>
	'''	ShippingCarrier.URL = @URL,<br></br>
	'''	ShippingCarrier.TrackingURL = @TrackingURL,<br></br>
	'''	ShippingCarrier.ShippingURL = @ShippingURL,<br></br>
	'''	ShippingCarrier.LastUpdated = @LastUpdated,<br></br>
	'''	ShippingCarrier.DBTimeStamp = @DBTimeStamp,<br></br>
	'''	ShippingCarrier.HQID = @HQID,<br></br>
	'''	ShippingCarrier.Code LIKE @Code
	''' </param>
	''' <remarks>
	''' For each SqlParameter in <c>aspParams</c>, the <c>ParameterName</c> specifies the 
	''' database table column to be searched and the <c>Value</c> specifies the search value.<br></br>
	'''	<br></br>
	'''If <c>Value</c> if of type String then the column is searched using the 
	''' SQL <c>LIKE</c> keyword. Otherwise the equality operator (<c>=</c>) is used. 
	''' </remarks>
	''' <returns>A DataTable providing access to retrieved data.</returns>
	''' -----------------------------------------------------------------------------
	Friend shared Function GetDataTableLike(ByVal scConnection AS SqlClient.SqlConnection, ByVal stTransaction AS SqlClient.SqlTransaction, ByVal ParamArray aspParams() AS SqlClient.SqlParameter) AS clsDtShippingCarrier

		Try


			Dim lstrWhereClauses As New List(Of String) ' List of WHERE clauses
			Dim strSQL AS String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]" ' SQL to be executed.

			' Construct the WHERE clauses
			For Each spParam As SqlClient.SqlParameter In aspParams

				If Not(spParam.ParameterName.StartsWith("@")) Then  
					Throw _
					 New ApplicationException( _
					  "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
					  )
				End If

				' The rule is the same as in GetDataRowLike: a String value gives LIKE, and
				' anything else gives =.
				If TypeOf(spParam.Value) Is String Then
					lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			If lstrWhereClauses.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhereClauses.ToArray, " AND ")
			End If

			Using cmdCommand AS New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter AS New SqlClient.SqlDataAdapter(cmdCommand)

					Dim dtReturn AS New clsDtShippingCarrier
					sdaAdapter.Fill(dtReturn)

					Return dtReturn

				End Using

			End Using

		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught AS Exception
			Throw _
				 New ApplicationException( _
			  		"clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & caught.Message, _
			  		caught _
			 	)
		End Try

	End Function
#End Region

#End Region
#End Region

#Region "Methods - Data Access - Select - GetDataTable/ - Sort"

#Region "Methods - Data Access - Select - GetDataTable/ - Sort - No WHERE clause"

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retrieves Shipping Carrier records.
	''' </summary>
	''' <param name="strOrderBy">The column(s) to sort by including direction (e.g. ID ASC).</param>
	''' <param name="scConnection">The SqlConnection to use to connect to the database.</param>
	''' <param name="stTransaction">The SqlTransaction to associate the SqlCommand with. May be Nothing.</param>
	''' <returns>A DataTable providing access to retrieved data.</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort(ByVal strOrderBy as string, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.sqlTransaction) As clsDtShippingCarrier

		Try

			' Sort columns cannot be sent as SQL parameters, so the list is spliced into the
			' command text. CheckOrderBy is the only check on it.
			Dim strSQL AS String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier] ORDER BY " & CheckOrderBy(strOrderBy) ' SQL to be executed.

			Using cmdCommand AS New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15

				Using sdaAdapter AS New SqlClient.SqlDataAdapter(cmdCommand)

					Dim dtReturn AS New clsDtShippingCarrier
					sdaAdapter.Fill(dtReturn)

					Return dtReturn

				End Using

			End Using

		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught as Exception
			Throw _
				 New ApplicationException( _
			  		"clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & caught.Message, _
			  		caught _
			 	)
		End Try

	End Function
#End Region

#Region "Methods - Data Access - Select - GetDataTable/ - Sort - WHERE without LIKE"
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retrieves Shipping Carrier records.
	''' </summary>
	''' <param name="strOrderBy">The column(s) to sort by including direction (e.g. ID ASC).</param>
	''' <param name="scConnection">The SqlConnection to use to connect to the database.</param>
	''' <param name="stTransaction">The SqlTransaction to associate the SqlCommand with. May be Nothing.</param>
	''' <returns>A DataTable providing access to retrieved data.</returns>
	''' <param name="aspParams">
	'''	An array of SqlParameter values that define the selection criteria.<br></br>
	'''		<br></br>
	'''	The WHERE clause takes the form:<br></br>
	'''		<br></br>
	'''	ShippingCarrier.ID = @ID,<br></br>
	'''	ShippingCarrier.Name = @Name,<br></br>
	'''	ShippingCarrier.URL = @URL,<br></br>
	'''	ShippingCarrier.TrackingURL = @TrackingURL,<br></br>
	'''	ShippingCarrier.ShippingURL = @ShippingURL,<br></br>
	'''	ShippingCarrier.LastUpdated = @LastUpdated,<br></br>
	'''	ShippingCarrier.DBTimeStamp = @DBTimeStamp,<br></br>
	'''	ShippingCarrier.HQID = @HQID,<br></br>
	'''	ShippingCarrier.Code = @Code
	''' </param>
	''' <remarks>
	''' The database table's columns are compared to corresponding value specified via the 
	''' <c>aspParams</c> parameter using the equality operator (<c>=</c>).
	''' </remarks>
	''' <returns>A DataTable providing access to retrieved data.</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort(ByVal strOrderBy as string, ByVal scConnection AS SqlClient.SqlConnection, ByVal stTransaction AS SqlClient.SqlTransaction, ByVal ParamArray aspParams() AS SqlClient.SqlParameter) AS clsDtShippingCarrier

		Try


			Dim lstrWhereClauses As New List(Of String) ' List of WHERE clauses
			Dim strSQL AS String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]" ' SQL to be executed.

			' Construct the WHERE clauses
			For Each spParam As SqlClient.SqlParameter In aspParams

				If Not(spParam.ParameterName.StartsWith("@")) Then  
					Throw _
					 New ApplicationException( _
					  "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
					  )
				End If

				' Comparison is equality only, as in the unsorted overload, so String values are
				' not pattern-matched.
				lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			If lstrWhereClauses.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhereClauses.ToArray, " AND ")
			End If

			' This must be appended after the WHERE text is complete, because SQL requires ORDER
			' BY to follow WHERE.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter AS New SqlClient.SqlDataAdapter(cmdCommand)

					Dim dtReturn AS New clsDtShippingCarrier
					sdaAdapter.Fill(dtReturn)

					Return dtReturn

				End Using

			End Using

		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw _
				 New ApplicationException( _
			  		"clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & caught.Message, _
			  		caught _
			 	)
		End Try

	End Function
#End Region

#Region "Methods - Data Access - Select - GetDataTable/ - Sort - WHERE with Like"
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retrieves Shipping Carrier records.
	''' </summary>
	''' <param name="strOrderBy">The column(s) to sort by including direction (e.g. ID ASC).</param>
	''' <param name="scConnection">The SqlConnection to use to connect to the database.</param>
	''' <param name="stTransaction">The SqlTransaction to associate the SqlCommand with. May be Nothing.</param>
	''' <returns>A DataTable providing access to retrieved data.</returns>
	''' <param name="aspParams">
	'''	An array of SqlParameter values that define the selection criteria.<br></br>
	'''		<br></br>
	'''	The WHERE clause takes the form:<br></br>
	'''		<br></br>
	'''	ShippingCarrier.ID = @ID,<br></br>
	'''	ShippingCarrier.Name LIKE @Name,<br></br>
	'''	ShippingCarrier.URL = @URL,<br></br>
	'''	ShippingCarrier.TrackingURL = @TrackingURL,<br></br>
	'''	ShippingCarrier.ShippingURL = @ShippingURL,<br></br>
	'''	ShippingCarrier.LastUpdated = @LastUpdated,<br></br>
	'''	ShippingCarrier.DBTimeStamp = @DBTimeStamp,<br></br>
	'''	ShippingCarrier.HQID = @HQID,<br></br>
	'''	ShippingCarrier.Code LIKE @Code
	''' </param>
	''' <remarks>
	''' For each SqlParameter in <c>aspParams</c>, the <c>ParameterName</c> specifies the 
	''' database table column to be searched and the <c>Value</c> specifies the search value.<br></br>
	'''	<br></br>
	'''If <c>Value</c> if of type String then the column is searched using the 
	''' SQL <c>LIKE</c> keyword. Otherwise the equality operator (<c>=</c>) is used. 
	''' </remarks>
	''' <returns>A DataTable providing access to retrieved data.</returns>
	''' -----------------------------------------------------------------------------
	Friend shared Function GetDataTableLikeSort(ByVal strOrderBy as string, ByVal scConnection AS SqlClient.SqlConnection, ByVal stTransaction AS SqlClient.SqlTransaction, ByVal ParamArray aspParams() AS SqlClient.SqlParameter) AS clsDtShippingCarrier

		Try


			Dim lstrWhereClauses As New List(Of String) ' List of WHERE clauses
			Dim strSQL AS String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]" ' SQL to be executed.

			' Construct the WHERE clauses
			For Each spParam As SqlClient.SqlParameter In aspParams

				If Not(spParam.ParameterName.StartsWith("@")) Then  
					Throw _
					 New ApplicationException( _
					  "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
					  )
				End If

				If TypeOf(spParam.Value) Is String Then
					lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			If lstrWhereClauses.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhereClauses.ToArray, " AND ")
			End If

			' As in GetDataTableSort, ORDER BY is added only after the WHERE clauses have been
			' joined.
			strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

			Using cmdCommand AS New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter AS New SqlClient.SqlDataAdapter(cmdCommand)

					Dim dtReturn AS New clsDtShippingCarrier
					sdaAdapter.Fill(dtReturn)

					Return dtReturn

				End Using

			End Using

		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught AS Exception
			Throw _
				 New ApplicationException( _
			  		"clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & caught.Message, _
			  		caught _
			 	)
		End Try

	End Function
#End Region

#End Region
#End Region

#Region "Methods - Data Access - Select - GetDataTable/ A specific record "

#Region "Methods - Data Access - Select - GetDataTable/  A specific record - Non-Sort"

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retrieves a Shipping Carrier record specified by the criteria for primary key column values.
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use to connect to the database.</param>
	''' <param name="stTransaction">The SqlTransaction to associate the SqlCommand with. May be Nothing.</param>
	''' <param name="intID">
	''' An Integer specifiying which row should be retrieved by matching the
	''' corresponding database table's ID column.
	''' </param>
	''' <remarks>
	''' The database table's ID column is compared to the value passed via
	''' <c>intID</c> using the equality operator (<c>=</c>).
	''' </remarks>
	''' <returns>A DataTable providing access to the retrieved data.</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataTable(ByVal scConnection AS SqlClient.SqlConnection, ByVal stTransaction AS SqlClient.SqlTransaction, ByVal intID As Integer) As clsDtShippingCarrier

		Try

			Dim strSQL AS String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier] WHERE [ID] = @ID" ' SQL to be executed.

			Using cmdCommand AS New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

					Dim dtReturn AS New clsDtShippingCarrier
					sdaAdapter.Fill(dtReturn)

					Return dtReturn

				End Using

			End Using

		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught as Exception
			Throw _
				 New ApplicationException( _
			  		"clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & caught.Message, _
			  		caught _
			 	)
		End Try

	End Function

#End Region

#Region "Methods - Data Access - Select - GetDataTable/  A specific record - Sort "


	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retrieves a Shipping Carrier record specified by the criteria for primary key column values.
	''' </summary>
	''' <param name="strOrderBy">The column(s) to sort by including direction (e.g. ID ASC).</param>
	''' <param name="scConnection">The SqlConnection to use to connect to the database.</param>
	''' <param name="stTransaction">The SqlTransaction to associate the SqlCommand with. May be Nothing.</param>
	''' <param name="intID">
	''' An Integer specifiying which row should be retrieved by matching the
	''' corresponding database table's ID column.
	''' </param>
	''' <remarks>
	''' The database table's ID column is compared to the value passed via
	''' <c>intID</c> using the equality operator (<c>=</c>).
	''' </remarks>
	''' <returns>A DataTable providing access to the retrieved data.</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort(ByVal strOrderBy as string, ByVal scConnection AS SqlClient.SqlConnection, ByVal stTransaction AS SqlClient.SqlTransaction, ByVal intID As Integer) As clsDtShippingCarrier


		Try

			' The ID filter is parameterised, and only the ORDER BY text comes from the caller.
			Dim strSQL AS String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy) ' SQL to be executed.

			Using cmdCommand AS New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter AS New SqlClient.SqlDataAdapter(cmdCommand)

					Dim dtReturn AS New clsDtShippingCarrier
					sdaAdapter.Fill(dtReturn)

					Return dtReturn

				End Using

			End Using

		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught as Exception
			Throw _
				 New ApplicationException( _
			  		"clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & caught.Message, _
			  		caught _
			 	)
		End Try

	End Function

#End Region

#End Region

#Region "Methods - Data Access - Select - GetDataSet/"

#Region "Methods - Data Access - Select - GetDataSet/ - non-Sort"

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retrieves Shipping Carrier records.
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use to connect to the database.</param>
	''' <param name="stTransaction">The SqlTransaction to associate the SqlCommand with. May be Nothing.</param>
	''' <returns>A DataSet providing access to retrieved data.</returns>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsShippingCarrier

		Try

			Dim strSQL AS String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]" ' SQL to be executed.

			Using cmdCommand AS New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15

				Using sdaAdapter AS New SqlClient.SqlDataAdapter(cmdCommand)

					Dim dsReturn AS New clsDsShippingCarrier
					' Fill loads the rows into the data set table named "ShippingCarrier",
					' creating that table if the data set has none of that name. Code reading the
					' result must use the same name.
					sdaAdapter.Fill( dsReturn, "ShippingCarrier" )

					Return dsReturn

				End Using

			End Using

		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught as Exception
			Throw _
				 New ApplicationException( _
			  		"clsDbShippingCarrier.GetDataSet: Error retrieving data from table ""ShippingCarrier"": " & caught.Message, _
			  		caught _
			 	)
		End Try

	End Function

#End Region

#Region "Methods - Data Access - Select - GetDataSet/ - Sort"
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retrieves Shipping Carrier records.
	''' </summary>
	''' <returns>A DataSet providing access to retrieved data.</returns>
	''' <param name="scConnection">The SqlConnection to use to connect to the database.</param>
	''' <param name="stTransaction">The SqlTransaction to associate the SqlCommand with. May be Nothing.</param>
	''' <param name="strOrderBy">The column(s) to sort by including direction (e.g. ID ASC).</param>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort(ByVal strOrderBy as string, ByVal scConnection AS SqlClient.SqlConnection, ByVal stTransaction AS SqlClient.SqlTransaction) AS clsDsShippingCarrier

		Try

			' CheckOrderBy runs before the command exists, so a rejected list never costs a round
			' trip to the server.
			Dim strSQL AS String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier] ORDER BY " & CheckOrderBy(strOrderBy) ' SQL to be executed.

			Using cmdCommand AS New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15

				Using sdaAdapter AS New SqlClient.SqlDataAdapter(cmdCommand)

					Dim dsReturn AS New clsDsShippingCarrier
					sdaAdapter.Fill( dsReturn, "ShippingCarrier" )

					Return dsReturn

				End Using

			End Using

		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught as Exception
			Throw _
				 New ApplicationException( _
			  		"clsDbShippingCarrier.GetDataSet: Error retrieving data from table ""ShippingCarrier"": " & caught.Message, _
			  		caught _
			 	)
		End Try

	End Function
#End Region

#Region "Methods - Data Access - Select - GetDataSet/ - WHERE without LIKE"
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retrieves Shipping Carrier records.
	''' </summary>
	''' <param name="scConnection">The SqlConnection to use to connect to the database.</param>
	''' <param name="stTransaction">The SqlTransaction to associate the SqlCommand with. May be Nothing.</param>
	''' <returns>A DataSet providing access to retrieved data.</returns>
	''' <param name="aspParams">
	'''	An array of SqlParameter values that define the selection criteria.<br></br>
	'''		<br></br>
	'''	The WHERE clause takes the form:<br></br>
	'''		<br></br>
	'''	ShippingCarrier.ID = @ID,<br></br>
	'''	ShippingCarrier.Name = @Name,<br></br>
	'''	ShippingCarrier.URL = @URL,<br></br>
	'''	ShippingCarrier.TrackingURL = @TrackingURL,<br></br>
	'''	ShippingCarrier.ShippingURL = @ShippingURL,<br></br>
	'''	ShippingCarrier.LastUpdated = @LastUpdated,<br></br>
	'''	ShippingCarrier.DBTimeStamp = @DBTimeStamp,<br></br>
	'''	ShippingCarrier.HQID = @HQID,<br></br>
	'''	ShippingCarrier.Code = @Code
	''' </param>
	''' <remarks>
	''' The database table's columns are compared to corresponding value specified via the 
	''' <c>aspParams</c> parameter using the equality operator (<c>=</c>).
	''' </remarks>
	''' <returns>A DataSet providing access to retrieved data.</returns>
	''' -----------------------------------------------------------------------------
	Friend shared Function GetDataSet(ByVal scConnection AS SqlClient.SqlConnection, ByVal stTransaction AS SqlClient.SqlTransaction, ByVal ParamArray aspParams() AS SqlClient.SqlParameter) AS clsDsShippingCarrier

		Try


			Dim lstrWhereClauses As New List(Of String) ' List of WHERE clauses
			Dim strSQL AS String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]" ' SQL to be executed.

			' Construct the WHERE clauses
			For Each spParam As SqlClient.SqlParameter In aspParams

				If Not(spParam.ParameterName.StartsWith("@")) Then  
					Throw _
					 New ApplicationException( _
					  "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName _
					  )
				End If

				' Comparison is equality only, so in this overload String values are not
				' pattern-matched and % or _ match only themselves.
				lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			If lstrWhereClauses.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrWhereClauses.ToArray, " AND ")
			End If

			Using cmdCommand AS New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdCommand.CommandTimeout = 15
				' These parameters line up with the placeholders above because both are built from
				' aspParams. A parameter already attached to another command cannot be added here.
				cmdCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter AS New SqlClient.SqlDataAdapter(cmdCommand)

					Dim dsReturn AS New clsDsShippingCarrier
					sdaAdapter.Fill( dsReturn, "ShippingCarrier" )

					Return dsReturn

				End Using

			End Using

		Catch caught As Threading.ThreadAbortException
			Throw
		Catch caught As Exception
			Throw _
				 New ApplicationException( _
			  		"clsDbShippingCarrier.GetDataSet: Error retrieving data from table ""ShippingCarrier"": " & caught.Message, _
			  		caught _
			 	)
		End Try

	End Function
#End Region

#End Region

#Region "Methods - Data Access - Select - ORDER BY check"
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Ensures that an ORDER BY list holds only column names, each optionally followed by ASC or DESC.
	''' </summary>
	''' <param name="strOrderBy">The column(s) to sort by including direction (e.g. ID ASC).</param>
	''' <returns>The unchanged ORDER BY list, or [ID] when it is empty.</returns>
	''' -----------------------------------------------------------------------------
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

		' Null or empty input sorts by the primary key column, without the pattern test.
		If String.IsNullOrEmpty(strOrderBy) Then Return "[ID]"

		' One ORDER BY item is a name of word characters, optionally bracketed, with optional
		' dotted parts such as a table prefix, then an optional ASC or DESC after at least one
		' space. Because \w excludes spaces, a bracketed name that contains a space does not
		' match.
		Dim strItem As String = "\[?\w+\]?(\.\[?\w+\]?)*(\s+(ASC|DESC))?"
		' The anchors force the whole string to be items separated by commas, with nothing left
		' over. For example, "[Name] DESC, ID" passes, but "LEN(Name)" and "Name; ID" fail because
		' parentheses and semicolons fall outside the pattern.
		Dim strPattern As String = "^\s*" & strItem & "(\s*,\s*" & strItem & ")*\s*$"

		' IgnoreCase lets asc and desc pass in any case. Names are not checked against the table,
		' so an unknown column passes here and is rejected by the server instead.
		If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, strPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
			' This is thrown before any command is built, so an unmatched list never reaches the
			' server. Each caller's own catch wraps it in a further ApplicationException.
			Throw New ApplicationException("Invalid ORDER BY list: " & strOrderBy)
		End If

		' The text is returned exactly as passed and is concatenated into the SQL as written.
		Return strOrderBy

	End Function
#End Region

#End Region

End Class
