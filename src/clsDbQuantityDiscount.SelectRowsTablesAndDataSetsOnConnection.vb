' Reads rows of the QuantityDiscount table through a caller-supplied SqlConnection and returns
' them as a single typed row, a typed table or a typed data set. Every method sends the same
' column list, gives the command a 15-second timeout and lets a SqlDataAdapter fill a new
' clsDtQuantityDiscount or clsDsQuantityDiscount. The "Sort" variants add the caller's ORDER BY
' text. The parameter-array variants build their WHERE clause from the names of the SqlParameter
' objects they receive. Any failure except a thread abort comes back as an ApplicationException
' that carries the method name and wraps the original exception.
Partial Friend NotInheritable Class clsDbQuantityDiscount

#Region " GetDataRow "

	''' <summary>Get a row from the QuantityDiscount table</summary>
	''' <param name="scConnection">SqlConnection object</param>
	''' <param name="intID">Unique row identifier</param>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer _
	) As clsDrQuantityDiscount

		' Stays Nothing when no row has the requested ID, so callers must test for Nothing rather
		' than expect an exception.
		Dim dr As clsDrQuantityDiscount = Nothing

		Try
			' The column order here matches every other query in the class, so the typed table
			' receives the same columns whichever method fills it.
			Using scmCommand As New SqlClient.SqlCommand( _
			 "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount] WHERE [ID] = @ID", _
			 scConnection)

				' The value is in seconds. A query that runs longer raises a SqlException, which
				' the Catch below wraps.
				scmCommand.CommandTimeout = 15
				' The ID is sent as a parameter, so its value never becomes part of the SQL text.
				scmCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Using dtQuantityDiscount As New clsDtQuantityDiscount
						' Fill opens the connection if it is closed and closes it again
						' afterwards. A connection that was already open is left open, so callers
						' may pass either.
						sdaAdapter.Fill(dtQuantityDiscount)
						' Only the first row is taken if several share the ID. The cast succeeds
						' only when the typed table creates clsDrQuantityDiscount rows; otherwise
						' the InvalidCastException is wrapped like any other error.
						If dtQuantityDiscount.Rows.Count > 0 Then dr _
						 = CType(dtQuantityDiscount.Rows(0), clsDrQuantityDiscount)
					End Using
				End Using
			End Using

		Catch t As System.Threading.ThreadAbortException
			' A thread abort passes through unchanged instead of being wrapped, so the runtime
			' still treats it as an abort.
			Throw

		Catch x As Exception
			' The inner exception keeps the original SqlException or cast error and its stack
			' trace for callers that need the detail.
			Throw New ApplicationException( _
			 "clsDbQuantityDiscount.GetDataRow: Error retrieving data from table ""QuantityDiscount"": " _
			 & x.Message, x)
		End Try

		' Reached only when no exception occurred, with either the first matching row or Nothing.
		Return dr

	End Function

#End Region

#Region " GetDataTable - All rows "

	''' <summary>Get all rows in the QuantityDiscount table</summary>
	''' <param name="scConnection">SqlConnection object</param>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlClient.SqlConnection _
	) As clsDtQuantityDiscount

		Try
			' Without a WHERE clause this returns the whole table, so the number of rows depends
			' only on what is stored.
			Using scmCommand As New SqlClient.SqlCommand( _
			 "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]", _
			 scConnection)

				scmCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					' The table is not in a Using block because it is handed to the caller, who
					' then owns it. An empty table, not Nothing, means there were no rows.
					Dim dtQuantityDiscount As New clsDtQuantityDiscount
					sdaAdapter.Fill(dtQuantityDiscount)
					' Returning inside the Using blocks still disposes the adapter and command
					' before control reaches the caller.
					Return dtQuantityDiscount
				End Using
			End Using

		Catch t As System.Threading.ThreadAbortException
			Throw

		Catch x As Exception
			' The message names this method so the wrapped error can be traced to the query that
			' failed.
			Throw New ApplicationException( _
			 "clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " _
			 & x.Message, x)
		End Try

	End Function

#End Region

#Region " GetDataTableSort - All rows "

	''' <summary>Get all rows in the QuantityDiscount table</summary>
	''' <param name="strOrderBy">Data to order results by</param>
	''' <param name="scConnection">SqlConnection object</param>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection _
	) As clsDtQuantityDiscount

		Try
			' strOrderBy is appended as raw SQL after ORDER BY. It must be a valid ordering list
			' such as "[Quantity1] DESC, [ID]". An empty string leaves a bare ORDER BY, which the
			' server rejects and which surfaces as an ApplicationException.
			Using scmCommand As New SqlClient.SqlCommand( _
			 "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount] ORDER BY " _
			  & strOrderBy, scConnection)

				scmCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dtQuantityDiscount As New clsDtQuantityDiscount
					sdaAdapter.Fill(dtQuantityDiscount)
					Return dtQuantityDiscount
				End Using
			End Using

		Catch t As System.Threading.ThreadAbortException
			Throw

		Catch x As Exception
			Throw New ApplicationException( _
			 "clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " _
			 & x.Message, x)
		End Try

	End Function

#End Region

#Region " GetDataTable - Many Key Fields "

	''' <summary>Get data from table using search criteria in one or more fields</summary>
	''' <param name="scConnection">SqlConnection object</param>
	''' <param name="aspParams">Array of SqlClient.SqlParameter objects to use in WHERE clause</param>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	) As clsDtQuantityDiscount

		Try
			' Collects one condition per parameter; the conditions are joined with AND below.
			Dim lstWHERE As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"

			' An empty ParamArray skips the loop, produces no WHERE clause and returns every row.
			For Each parameter As SqlClient.SqlParameter In aspParams
				' The column name is taken from the parameter name, so a name without the leading
				' @ cannot be turned into a column reference. This exception is raised inside the
				' Try, so the Catch wraps it again.
				If Not parameter.ParameterName.StartsWith("@") Then Throw _
				 New ApplicationException("Parameter name missing leading '@'. " _
				 & "Parameter: " & parameter.ParameterName)

				' Trim removes @ from both ends of the name. For example, "@Quantity1" becomes the
				' condition "[Quantity1] = @Quantity1", so parameter names must match column names
				' exactly.
				lstWHERE.Add("[" & parameter.ParameterName.Trim("@"c) _
				 & "] = " & parameter.ParameterName)
			Next
			' With two parameters, @Type and @HQID, the text becomes "... WHERE [Type] = @Type AND
			' [HQID] = @HQID".
			If lstWHERE.Count > 0 Then _
			 strSQL &= " WHERE " & Join(lstWHERE.ToArray, " AND ")

			Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scmCommand.CommandTimeout = 15

				' The caller's own parameter objects are attached, so their values, types and
				' sizes are used as given when the placeholders are bound.
				scmCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dtQuantityDiscount As New clsDtQuantityDiscount
					' Rows must satisfy every condition, because all conditions are joined with
					' AND.
					sdaAdapter.Fill(dtQuantityDiscount)
					Return dtQuantityDiscount
				End Using
			End Using

		Catch t As System.Threading.ThreadAbortException
			Throw

		Catch x As Exception
			' The message names GetDataTable, so errors from this overload and from the
			' parameterless overload read the same.
			Throw New ApplicationException( _
			 "clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " _
			 & x.Message, x)
		End Try

	End Function

#End Region

#Region " GetDataTableSort - Many Key Fields "

	''' <summary>Get data from table using search criteria in one or more fields</summary>
	''' <param name="strOrderBy">Data to order results by</param> 
	''' <param name="scConnection">SqlConnection object</param>
	''' <param name="aspParams">Array of SqlClient.SqlParameter objects to use in WHERE clause</param>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	) As clsDtQuantityDiscount

		Try
			' Builds the same AND-joined equality filter as the unsorted overload, then appends
			' the ordering text.
			Dim lstWHERE As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"

			For Each parameter As SqlClient.SqlParameter In aspParams
				If Not parameter.ParameterName.StartsWith("@") Then Throw _
				 New ApplicationException("Parameter name missing leading '@'. " _
				 & "Parameter: " & parameter.ParameterName)

				' Same mapping as the unsorted version. For example, "@HQID" becomes "[HQID] =
				' @HQID".
				lstWHERE.Add("[" & parameter.ParameterName.Trim("@"c) _
				 & "] = " & parameter.ParameterName)
			Next
			' The WHERE clause must be added before ORDER BY, because SQL requires that order.
			' When no parameters are given, the statement goes straight from FROM to ORDER BY.
			If lstWHERE.Count > 0 Then _
			 strSQL &= " WHERE " & Join(lstWHERE.ToArray, " AND ")

			' The ordering text is inserted verbatim, unlike the filter values, which travel as
			' parameters.
			strSQL &= " ORDER BY " & strOrderBy
			Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scmCommand.CommandTimeout = 15

				' The placeholders in the WHERE text are resolved against these parameter objects
				' by name.
				scmCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dtQuantityDiscount As New clsDtQuantityDiscount
					sdaAdapter.Fill(dtQuantityDiscount)
					Return dtQuantityDiscount
				End Using
			End Using

		Catch t As System.Threading.ThreadAbortException
			Throw

		Catch x As Exception
			Throw New ApplicationException( _
			 "clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " _
			 & x.Message, x)
		End Try

	End Function

#End Region

#Region " GetDataTable - LIKE Key Fields "

	''' <summary>Get data from table using search criteria in one or more fields</summary>
	''' <param name="scConnection">SqlConnection object</param>
	''' <param name="aspParams">Array of SqlClient.SqlParameter objects to use in WHERE clause</param>
	Friend Shared Function GetDataTableLike( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	) As clsDtQuantityDiscount

		Try
			Dim lstWHERE As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"

			' Same validation and name-to-column mapping as the equality overloads; only the
			' choice of operator differs.
			For Each parameter As SqlClient.SqlParameter In aspParams
				If Not parameter.ParameterName.StartsWith("@") Then Throw _
				 New ApplicationException("Parameter name missing leading '@'. " _
				 & "Parameter: " & parameter.ParameterName)

				' The operator is chosen from the runtime type of the value. A String value gives
				' LIKE, so % and _ in it act as wildcards; for example, @Description = "Bulk%"
				' matches every description that starts with Bulk.
				If TypeOf parameter.Value Is String Then
					lstWHERE.Add("[" & parameter.ParameterName.Trim("@"c) _
					 & "] LIKE " & parameter.ParameterName)
				Else
					' Numbers, dates, DBNull and a value of Nothing are not Strings, so they fall
					' through to exact equality.
					lstWHERE.Add("[" & parameter.ParameterName.Trim("@"c) _
					 & "] = " & parameter.ParameterName)
				End If
			Next
			' Mixed filters are joined with AND. For example, @Description "A%" and @Type 1 give
			' "[Description] LIKE @Description AND [Type] = @Type".
			If lstWHERE.Count > 0 Then _
			 strSQL &= " WHERE " & Join(lstWHERE.ToArray, " AND ")

			Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scmCommand.CommandTimeout = 15

				scmCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dtQuantityDiscount As New clsDtQuantityDiscount
					sdaAdapter.Fill(dtQuantityDiscount)
					Return dtQuantityDiscount
				End Using
			End Using

		Catch t As System.Threading.ThreadAbortException
			Throw

		Catch x As Exception
			Throw New ApplicationException( _
			 "clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " _
			 & x.Message, x)
		End Try

	End Function

#End Region

#Region " GetDataTableLikeSort - LIKE Key Fields "

	''' <summary>Get data from table using search criteria in one or more fields</summary>
	''' <param name="strOrderBy">Data to order results by</param>
	''' <param name="scConnection">SqlConnection object</param>
	''' <param name="aspParams">Array of SqlClient.SqlParameter objects to use in WHERE clause</param>
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	) As clsDtQuantityDiscount

		Try
			Dim lstWHERE As New List(Of String)
			Dim strSQL As String = _
			 "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"

			' Repeats the LIKE-or-equals mapping of GetDataTableLike before the ordering text is
			' added.
			For Each parameter As SqlClient.SqlParameter In aspParams
				If Not parameter.ParameterName.StartsWith("@") Then Throw _
				 New ApplicationException("Parameter name missing leading '@'. " _
				 & "Parameter: " & parameter.ParameterName)

				' Only the value's type decides between LIKE and equality. A string without
				' wildcards behaves like an equality match apart from any trailing-space handling
				' the server applies to LIKE.
				If TypeOf parameter.Value Is String Then
					lstWHERE.Add("[" & parameter.ParameterName.Trim("@"c) _
					 & "] LIKE " & parameter.ParameterName)
				Else
					lstWHERE.Add("[" & parameter.ParameterName.Trim("@"c) _
					 & "] = " & parameter.ParameterName)
				End If
			Next
			If lstWHERE.Count > 0 Then _
			 strSQL &= " WHERE " & Join(lstWHERE.ToArray, " AND ")

			' Appended after the filter so the statement reads SELECT ... WHERE ... ORDER BY, as
			' SQL requires.
			strSQL &= " ORDER BY " & strOrderBy
			Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
				scmCommand.CommandTimeout = 15

				scmCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dtQuantityDiscount As New clsDtQuantityDiscount
					sdaAdapter.Fill(dtQuantityDiscount)
					Return dtQuantityDiscount
				End Using
			End Using

		Catch t As System.Threading.ThreadAbortException
			Throw

		Catch x As Exception
			Throw New ApplicationException( _
			 "clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " _
			 & x.Message, x)
		End Try

	End Function

#End Region

#Region " GetDataTable - Single Primary Key "

	''' <summary>Get a row from the QuantityDiscount table</summary>
	''' <param name="scConnection">SqlConnection object</param>
	''' <param name="intID">Unique row identifier</param>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer _
	) As clsDtQuantityDiscount

		Try
			' Returns the same rows as GetDataRow, but as a table. A missing ID gives an empty
			' table instead of Nothing.
			Using scmCommand As New SqlClient.SqlCommand( _
			 "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount] WHERE [ID] = @ID", _
			 scConnection)

				scmCommand.CommandTimeout = 15
				' The ID travels as a parameter. AddWithValue infers the SQL type from the Integer
				' argument.
				scmCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dtQuantityDiscount As New clsDtQuantityDiscount
					sdaAdapter.Fill(dtQuantityDiscount)
					' The table may be empty, and it holds every row that has this ID.
					Return dtQuantityDiscount
				End Using
			End Using

		Catch t As System.Threading.ThreadAbortException
			Throw

		Catch x As Exception
			Throw New ApplicationException( _
			 "clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " _
			 & x.Message, x)
		End Try

	End Function

#End Region

#Region " GetDataTableSort - Single Primary Key "

	''' <summary>Get a row from the QuantityDiscount table</summary>
	''' <param name="strOrderBy">Data to order results by</param>
	''' <param name="scConnection">SqlConnection object</param>
	''' <param name="intID">Unique row identifier</param>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer _
	) As clsDtQuantityDiscount

		Try
			' A trailing space after @ID separates the placeholder from the appended ORDER BY.
			' Without it, the parameter name and the keyword would run together.
			Using scmCommand As New SqlClient.SqlCommand( _
			 "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount] WHERE [ID] = @ID " _
			  & "ORDER BY " & strOrderBy, scConnection)

				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dtQuantityDiscount As New clsDtQuantityDiscount
					sdaAdapter.Fill(dtQuantityDiscount)
					Return dtQuantityDiscount
				End Using
			End Using

		Catch t As System.Threading.ThreadAbortException
			Throw

		Catch x As Exception
			Throw New ApplicationException( _
			 "clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " _
			 & x.Message, x)
		End Try

	End Function

#End Region

#Region " GetDataSet - All rows "

	''' <summary>Get all rows in the QuantityDiscount table</summary>
	''' <param name="scConnection">SqlConnection object</param>
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlClient.SqlConnection _
	) As clsDsQuantityDiscount

		Try
			' Same unfiltered query as the all-rows GetDataTable; only the container returned is
			' different.
			Using scmCommand As New SqlClient.SqlCommand( _
			 "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]", _
			 scConnection)

				scmCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dsQuantityDiscount As New clsDsQuantityDiscount
					' The adapter puts the rows into the data set table named "QuantityDiscount",
					' creating it if the data set does not already define it. A typed table of
					' that name in clsDsQuantityDiscount therefore receives them.
					sdaAdapter.Fill(dsQuantityDiscount, "QuantityDiscount")
					Return dsQuantityDiscount
				End Using
			End Using

		Catch t As System.Threading.ThreadAbortException
			Throw

		Catch x As Exception
			' This message names GetDataSet, which separates data set failures from the
			' table-returning methods.
			Throw New ApplicationException( _
			 "clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " _
			 & x.Message, x)
		End Try

	End Function

#End Region

End Class
