Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShippingWebPair

#Region " Methods: GetDataRow "

	''' <summary>
	''' Execute: SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]
	''' SqlCommand.CommandTimeout: 15 (a quarter minute)
	''' </summary>
	''' <remarks>
	''' Throws ApplicationException if error.
	''' </remarks>
	Friend Shared Function GetDataRow() As clsDrShippingWebPair

		'initialize our return value
		Dim drReturn As clsDrShippingWebPair = Nothing

		' With no WHERE or ORDER BY this returns whichever row the server yields first, and SQL
		' Server does not guarantee that order. An empty table returns Nothing.
		Try

			'create our SQL statement
			Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"

			'create our connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()  'open the connection

				'create our command
				Using cm As New SqlCommand(strSQL, cn)
					' This limit covers only the query run by the adapter. The connection already
					' opened above uses the connect timeout from the connection string.
					cm.CommandTimeout = 15

					'create our data adapter
					Using da As New SqlDataAdapter(cm)

						'create our datatable
						Using dt As New clsDtShippingWebPair

							'populate our datatable
							da.Fill(dt)

							'if we have results then
							If dt.Rows.Count > 0 Then
								'set our return value to the first datarow in our datatable
								drReturn = CType(dt.Rows(0), clsDrShippingWebPair)
							End If

						End Using	 'dispose of datatable

					End Using	 'dispose of data adapter

				End Using	 'dispose of command

				' Disposal at End Using also closes the connection, and it is the only close that
				' runs when Fill throws.
				cn.Close()  'close the connection

			End Using	 'dispose of the connection

		Catch ex As Threading.ThreadAbortException
			'dont do anything, let these bubble up:
			'	[ThreadAbortException] is thrown by .Response.End, .Server.Transfer, and .Server.ExecuteProcess
			Throw

		Catch ex As Exception
			'we have an error

			'throw an error
			Throw New ApplicationException("clsDbShippingWebPair.GetDataRow: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

		End Try

		'return the value
		Return drReturn

	End Function  'GetDataRow()

	''' <summary>
	''' Execute: SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]
	''' SqlCommand.CommandTimeout: 15 (a quarter minute)
	''' </summary>
	''' <remarks>
	''' If no results, then return a null reference (nothing in VB).
	''' Throws ApplicationException if error.
	''' </remarks>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDrShippingWebPair

		'initialize our return value
		Dim drReturn As clsDrShippingWebPair = Nothing

		Try

			'create our filters
			Dim lst As New List(Of String)
			' A missing '@' raises an ApplicationException inside this Try, so the Catch below
			' wraps it again. Callers see the outer message, with the '@' message as the inner
			' exception. Passing Nothing instead of an array makes For Each throw a
			' NullReferenceException, which is wrapped the same way.
			For Each spParam As SqlParameter In aspParams
				'if lacking the leading "@" in the parameter name then throw an error
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The column name comes from the parameter name, so every parameter must be named
				' after a real column. For example "@CarrierID" becomes "[CarrierID] =
				' @CarrierID". Trim removes every leading and trailing '@'.
				lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			'create our SQL statement
			Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"
			' Filters are joined only with AND. With no parameters there is no WHERE, so this
			' behaves like the overload with no parameters and returns an arbitrary first row.
			If lst.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lst.ToArray)

			'create our connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()  'open the connection

				'create our command
				Using cm As New SqlCommand(strSQL, cn)
					' The parameters are added to this command below. An SqlParameter can belong
					' to only one parameter collection, so callers should build new parameter
					' objects for each call rather than reuse them.
					cm.CommandTimeout = 15

					'add in any params passed in
					cm.Parameters.AddRange(aspParams)

					'create our data adapter
					Using da As New SqlDataAdapter(cm)

						'create our datatable
						Using dt As New clsDtShippingWebPair

							'populate our datatable
							da.Fill(dt)

							'if we have results then
							If dt.Rows.Count > 0 Then
								'set our return value to the first datarow in our datatable
								drReturn = CType(dt.Rows(0), clsDrShippingWebPair)
							End If

						End Using	 'dispose of datatable

					End Using	 'dispose of data adapter

				End Using	 'dispose of command

				cn.Close()  'close the connection

			End Using	 'dispose of the connection

		Catch ex As Threading.ThreadAbortException
			'dont do anything, let these bubble up:
			'	[ThreadAbortException] is thrown by .Response.End, .Server.Transfer, and .Server.ExecuteProcess
			Throw

		Catch ex As Exception
			'we have an error

			'throw an error
			Throw New ApplicationException("clsDbShippingWebPair.GetDataRow: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

		End Try

		'return the value
		Return drReturn

	End Function  'GetDataRow(ParamArray SqlParameter)

	''' <summary>
	''' Execute: SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]
	''' SqlCommand.CommandTimeout: 15 (a quarter minute)
	''' All text comparisons are converted to a "like" statement.
	''' </summary>
	''' <remarks>
	''' If no results, then return a null reference (nothing in VB).
	''' Throws ApplicationException if error.
	''' </remarks>
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDrShippingWebPair

		'initialize our return value
		Dim drReturn As clsDrShippingWebPair = Nothing

		Try

			'create our filters
			Dim lst As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				'if lacking the leading "@" in the parameter name then throw an error
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Only values that are already of type String get LIKE. Numbers, dates and DBNull
				' still use "=". Any wildcards must be in the value itself: "@URL" with value
				' "http%" gives "[URL] LIKE @URL" and matches every URL that starts with http.
				If TypeOf spParam.Value Is String Then
					lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			'create our SQL statement
			Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"
			' The same AND joining and empty-filter behaviour as GetDataRow applies here, so with
			' no parameters the returned row is arbitrary.
			If lst.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lst.ToArray)

			'create our connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()  'open the connection

				'create our command
				Using cm As New SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15

					'add in any params passed in
					cm.Parameters.AddRange(aspParams)

					'create our data adapter
					Using da As New SqlDataAdapter(cm)

						'create our datatable
						Using dt As New clsDtShippingWebPair

							'populate our datatable
							da.Fill(dt)

							'if we have results then
							If dt.Rows.Count > 0 Then
								'set our return value to the first datarow in our datatable
								drReturn = CType(dt.Rows(0), clsDrShippingWebPair)
							End If

						End Using	 'dispose of datatable

					End Using	 'dispose of data adapter

				End Using	 'dispose of command

				' This method's error message names GetDataRow, so the text alone does not show
				' which of the two methods failed.
				cn.Close()  'close the connection

			End Using	 'dispose of the connection

		Catch ex As Threading.ThreadAbortException
			'dont do anything, let these bubble up:
			'	[ThreadAbortException] is thrown by .Response.End, .Server.Transfer, and .Server.ExecuteProcess
			Throw

		Catch ex As Exception
			'we have an error

			'throw an error
			Throw New ApplicationException("clsDbShippingWebPair.GetDataRow: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

		End Try

		'return the value
		Return drReturn

	End Function  'GetDataRowLike(ParamArray SqlParameter)

	''' <summary>
	''' Execute: SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair] WHERE [ID] = @ID
	''' SqlCommand.CommandTimeout: 15 (a quarter minute)
	''' </summary>
	''' <remarks>
	''' Throws ApplicationException if error.
	''' </remarks>
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrShippingWebPair

		'initialize our return value
		Dim drReturn As clsDrShippingWebPair = Nothing

		' ID is the only filter, so at most the first matching row is returned. Nothing is
		' returned when no row has that ID.
		Try

			'create our SQL statement
			Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair] WHERE [ID] = @ID"

			'create our connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()  'open the connection

				'create our command
				Using cm As New SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
					' as int.
					cm.Parameters.AddWithValue("@ID", intID)

					'create our data adapter
					Using da As New SqlDataAdapter(cm)

						'create our datatable
						Using dt As New clsDtShippingWebPair

							'populate our datatable
							da.Fill(dt)

							'if we have results then
							If dt.Rows.Count > 0 Then
								'set our return value to the first datarow in our datatable
								drReturn = CType(dt.Rows(0), clsDrShippingWebPair)

							End If

						End Using	 'dispose of datatable

					End Using	 'dispose of data adapter

				End Using	 'dispose of command

				cn.Close()  'close the connection

			End Using	 'dispose of the connection

		Catch ex As Threading.ThreadAbortException
			'dont do anything, let these bubble up:
			'	[ThreadAbortException] is thrown by .Response.End, .Server.Transfer, and .Server.ExecuteProcess
			Throw

		Catch ex As Exception
			'we have an error

			'throw an error
			Throw New ApplicationException("clsDbShippingWebPair.GetDataRow: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

		End Try

		'return the value
		Return drReturn

	End Function  'GetDataRow(int)

#End Region

#Region " Methods: GetDataTable "

	''' <summary>
	''' Execute: SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]
	''' SqlCommand.CommandTimeout: 15 (a quarter minute)
	''' </summary>
	''' <remarks>
	''' If no results, then return an empty table (0 rows).
	''' Throws ApplicationException if error.
	''' </remarks>
	Friend Shared Function GetDataTable() As clsDtShippingWebPair

		'initialize our return value
		Dim dtReturn As clsDtShippingWebPair

		' Every way out of the Try either assigns dtReturn or throws, so callers always get a
		' table, possibly with 0 rows, and never Nothing.
		Try

			'create our SQL statement
			Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"

			'create our connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()  'open the connection

				'create our command
				Using cm As New SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15

					'create our data adapter
					Using da As New SqlDataAdapter(cm)

						'create our datatable
						dtReturn = New clsDtShippingWebPair

						'populate our datatable
						da.Fill(dtReturn)

					End Using	 'dispose of data adapter

				End Using	 'dispose of command

				cn.Close()  'close the connection

			End Using	 'dispose of the connection

		Catch ex As Threading.ThreadAbortException
			'dont do anything, let these bubble up:
			'	[ThreadAbortException] is thrown by .Response.End, .Server.Transfer, and .Server.ExecuteProcess
			Throw

		Catch ex As Exception
			'we have an error

			'throw an error
			Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

		End Try

		'return the value
		Return dtReturn

	End Function  'GetDataTable()

	''' <summary>
	''' Execute: SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]
	''' SqlCommand.CommandTimeout: 15 (a quarter minute)
	''' </summary>
	''' <remarks>
	''' If no results, then return an empty table (0 rows).
	'''	The user-defined sort overrides any default sorting that may have been defined in the table.
	''' Throws ApplicationException if error.
	''' </remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtShippingWebPair

		'initialize our return value
		Dim dtReturn As clsDtShippingWebPair

		' strOrderBy is added to the SQL as it stands, so it must be a valid ORDER BY list such as
		' "[Variable] DESC, [ID]". An empty or invalid string fails on the server and comes back
		' as an ApplicationException.
		Try

			'create our SQL statement
			Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair] ORDER BY " & strOrderBy

			'create our connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()  'open the connection

				'create our command
				Using cm As New SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15

					'create our data adapter
					Using da As New SqlDataAdapter(cm)

						'create our datatable
						dtReturn = New clsDtShippingWebPair

						'populate our datatable
						da.Fill(dtReturn)

					End Using	 'dispose of data adapter

				End Using	 'dispose of command

				' The filled table is returned to the caller, so it is not disposed here, unlike
				' the table in the GetDataRow methods.
				cn.Close()  'close the connection

			End Using	 'dispose of the connection

		Catch ex As Threading.ThreadAbortException
			'dont do anything, let these bubble up:
			'	[ThreadAbortException] is thrown by .Response.End, .Server.Transfer, and .Server.ExecuteProcess
			Throw

		Catch ex As Exception
			'we have an error

			'throw an error
			Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

		End Try

		'return the value
		Return dtReturn

	End Function  'GetDataTableSort(String)

	''' <summary>
	''' Execute: SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]
	''' SqlCommand.CommandTimeout: 15 (a quarter minute)
	''' </summary>
	''' <remarks>
	''' If no results, then return an empty table (0 rows).
	''' Throws ApplicationException if error.
	''' </remarks>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtShippingWebPair

		'initialize our return value
		Dim dtReturn As clsDtShippingWebPair

		Try

			'create our filters
			Dim lst As New List(Of String)
			' Each column can appear only once per call. Two parameters with the same name would
			' declare the same SQL variable twice, which the server rejects.
			For Each spParam As SqlParameter In aspParams
				'if lacking the leading "@" in the parameter name then throw an error
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			'create our SQL statement
			Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"
			' With an empty parameter array this returns every row in the table, the same result
			' as GetDataTable().
			If lst.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lst.ToArray)

			'create our connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()  'open the connection

				'create our command
				Using cm As New SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15

					'add in any params passed in
					cm.Parameters.AddRange(aspParams)

					'create our data adapter
					Using da As New SqlDataAdapter(cm)

						'create our datatable
						dtReturn = New clsDtShippingWebPair

						'populate our datatable
						da.Fill(dtReturn)

					End Using	 'dispose of data adapter

				End Using	 'dispose of command

				cn.Close()  'close the connection

			End Using	 'dispose of the connection

		Catch ex As Threading.ThreadAbortException
			'dont do anything, let these bubble up:
			'	[ThreadAbortException] is thrown by .Response.End, .Server.Transfer, and .Server.ExecuteProcess
			Throw

		Catch ex As Exception
			'we have an error

			'throw an error
			Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

		End Try

		'return the value
		Return dtReturn

	End Function  'GetDataTable(ParamArray SqlParameter)

	''' <summary>
	''' Execute: SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]
	''' SqlCommand.CommandTimeout: 15 (a quarter minute)
	''' The user-defined sort overrides any default sorting that may have been defined in the table.
	''' </summary>
	''' <remarks>
	''' If no results, then return an empty table (0 rows).
	''' Throws ApplicationException if error.
	''' </remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtShippingWebPair

		'initialize our return value
		Dim dtReturn As clsDtShippingWebPair

		' The table is created before Fill, so a failure after that point loses it along with the
		' exception. No partly filled table reaches the caller.
		Try

			'create our filters
			Dim lst As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				'if lacking the leading "@" in the parameter name then throw an error
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			'create our SQL statement
			Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"
			If lst.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lst.ToArray)
			' ORDER BY must follow any WHERE clause, so it is added last. strOrderBy is used
			' verbatim here, as in GetDataTableSort(String).
			strSQL &= " ORDER BY " & strOrderBy

			'create our connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()  'open the connection

				'create our command
				Using cm As New SqlCommand(strSQL, cn)
					' The timeout covers the filtered and sorted query as one command.
					cm.CommandTimeout = 15

					'add in any params passed in
					cm.Parameters.AddRange(aspParams)

					'create our data adapter
					Using da As New SqlDataAdapter(cm)

						'create our datatable
						dtReturn = New clsDtShippingWebPair

						'populate our datatable
						da.Fill(dtReturn)

					End Using	 'dispose of data adapter

				End Using	 'dispose of command

				cn.Close()  'close the connection

			End Using	 'dispose of the connection

		Catch ex As Threading.ThreadAbortException
			'dont do anything, let these bubble up:
			'	[ThreadAbortException] is thrown by .Response.End, .Server.Transfer, and .Server.ExecuteProcess
			Throw

		Catch ex As Exception
			'we have an error

			'throw an error
			Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

		End Try

		'return the value
		Return dtReturn

	End Function  'GetDataTableSort(String, ParamArray SqlParameter)

	''' <summary>
	''' Execute: SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]
	''' SqlCommand.CommandTimeout: 15 (a quarter minute)
	''' All text comparisons are converted to a "like" statement.
	''' </summary>
	''' <remarks>
	''' If no results, then return an empty table (0 rows).
	''' Throws ApplicationException if error.
	''' </remarks>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtShippingWebPair

		'initialize our return value
		Dim dtReturn As clsDtShippingWebPair

		Try

			'create our filters
			Dim lst As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				'if lacking the leading "@" in the parameter name then throw an error
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The same String test as GetDataRowLike applies, so a text filter with no '%' or
				' '_' in its value acts as an equality test through LIKE.
				If TypeOf spParam.Value Is String Then
					lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			'create our SQL statement
			Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"
			' Text filters using LIKE and other filters using "=" are joined with AND in the order
			' the caller passed them, which does not change the result.
			If lst.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lst.ToArray)

			'create our connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()  'open the connection

				'create our command
				Using cm As New SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15

					'add in any params passed in
					cm.Parameters.AddRange(aspParams)

					'create our data adapter
					Using da As New SqlDataAdapter(cm)

						'create our datatable
						dtReturn = New clsDtShippingWebPair

						'populate our datatable
						da.Fill(dtReturn)

					End Using	 'dispose of data adapter

				End Using	 'dispose of command

				cn.Close()  'close the connection

			End Using	 'dispose of the connection

		Catch ex As Threading.ThreadAbortException
			'dont do anything, let these bubble up:
			'	[ThreadAbortException] is thrown by .Response.End, .Server.Transfer, and .Server.ExecuteProcess
			Throw

		Catch ex As Exception
			'we have an error

			'throw an error
			Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

		End Try

		'return the value
		Return dtReturn

	End Function  'GetDataTableLike(ParamArray SqlParameter)

	''' <summary>
	''' Execute: SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]
	''' SqlCommand.CommandTimeout: 15 (a quarter minute)
	''' The user-defined sort overrides any default sorting that may have been defined in the table.
	''' All text comparisons are converted to a "like" statement.
	''' </summary>
	''' <remarks>
	''' If no results, then return an empty table (0 rows).
	''' Throws ApplicationException if error.
	''' </remarks>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtShippingWebPair

		'initialize our return value
		Dim dtReturn As clsDtShippingWebPair

		Try

			'create our filters
			Dim lst As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				'if lacking the leading "@" in the parameter name then throw an error
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lst.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			'create our SQL statement
			Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"
			If lst.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lst.ToArray)
			' The sort is applied after the LIKE and "=" filters, so it orders only the matching
			' rows.
			strSQL &= " ORDER BY " & strOrderBy

			'create our connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()  'open the connection

				'create our command
				Using cm As New SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15

					'add in any params passed in
					cm.Parameters.AddRange(aspParams)

					'create our data adapter
					Using da As New SqlDataAdapter(cm)

						'create our datatable
						dtReturn = New clsDtShippingWebPair

						'populate our datatable
						da.Fill(dtReturn)

					End Using	 'dispose of data adapter

				End Using	 'dispose of command

				cn.Close()  'close the connection

			End Using	 'dispose of the connection

		Catch ex As Threading.ThreadAbortException
			'dont do anything, let these bubble up:
			'	[ThreadAbortException] is thrown by .Response.End, .Server.Transfer, and .Server.ExecuteProcess
			Throw

		Catch ex As Exception
			'we have an error

			'throw an error
			Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

		End Try

		'return the value
		Return dtReturn

	End Function  'GetDataTableLikeSort(String, ParamArray SqlParameter)

	''' <summary>
	''' Execute: SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair] WHERE [ID] = @ID
	''' SqlCommand.CommandTimeout: 15 (a quarter minute)
	''' </summary>
	''' <remarks>
	''' If no results, then return an empty table (0 rows).
	''' Throws ApplicationException if error.
	''' </remarks>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtShippingWebPair

		'initialize our return value
		Dim dtReturn As clsDtShippingWebPair

		' An ID with no match gives an empty table rather than Nothing, unlike
		' GetDataRow(Integer).
		Try

			'create our SQL statement
			Dim strSQL As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair] WHERE [ID] = @ID"

			'create our connection
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()  'open the connection

				'create our command
				Using cm As New SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					' As in GetDataRow(Integer), @ID is sent as int because AddWithValue takes its
					' type from the Integer argument.
					cm.Parameters.AddWithValue("@ID", intID)

					'create our data adapter
					Using da As New SqlDataAdapter(cm)

						'create our datatable
						dtReturn = New clsDtShippingWebPair

						'populate our datatable
						da.Fill(dtReturn)

					End Using	 'dispose of data adapter

				End Using	 'dispose of command

				cn.Close()  'close the connection

			End Using	 'dispose of the connection

		Catch ex As Threading.ThreadAbortException
			'dont do anything, let these bubble up:
			'	[ThreadAbortException] is thrown by .Response.End, .Server.Transfer, and .Server.ExecuteProcess
			Throw

		Catch ex As Exception
			'we have an error

			'throw an error
			Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

		End Try

		'return the value
		Return dtReturn

	End Function  'GetDataTable(int)

#End Region


End Class  'clsDbShippingWebPair
