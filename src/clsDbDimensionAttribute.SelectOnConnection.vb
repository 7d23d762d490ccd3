Partial Friend NotInheritable Class clsDbDimensionAttribute

	#Region "Public Static Methods"

		''' <summary>
		''' Loads a single CLsDrDimensionAttribute object filtered by the supplied parameters.
		''' </summary>
		''' <param name="scConnection">Required. An open and valid SqlConnection.</param>
		''' <param name="aspParams">Required. One or more SqlParameter objects used to filter the data.</param>
		''' <returns>Returns a clsDrDimensionAttribute object populated with the retrieved data. Nothing if the row was not found.</returns>
		''' <remarks>This routine returns the first row returned by the select statement.</remarks>
		Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrDimensionAttribute
			Dim lstParams As List(Of String) = Nothing
			Dim strCommand As String = Nothing

			Try
				'Create the select statement
				lstParams = New List(Of String)
				' Fill maps result columns to clsDtDimensionAttribute by name, so this column list
				' and the typed table's columns must stay in step.
				strCommand = "SELECT " & _
								"[Id], " & _
								"[Attribute], " & _
								"[Code], " & _
								"[DisplayOrder], " & _
								"[DimensionId], " & _
								"[DBTimeStamp]" & _
								" FROM [DimensionAttribute]"
				For Each spParam As SqlClient.SqlParameter In aspParams
					' The '@' is required because one name serves both as the SQL placeholder and,
					' once trimmed, as the column name. This exception is caught below and
					' rethrown wrapped, so callers find it as the InnerException.
					If (Not spParam.ParameterName.StartsWith("@")) Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If
					' The column name is the parameter name with its '@' stripped, so each
					' parameter must be named after a DimensionAttribute column. For example,
					' "@Code" becomes "[Code] = @Code".
					lstParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & spParam.ParameterName)
				Next
				' Filters are joined with AND, so a row must match every parameter. With no
				' parameters there is no WHERE clause, and the first row of the whole table is
				' returned.
				If (lstParams.Count > 0) Then strCommand = strCommand & " WHERE " & Join(lstParams.ToArray, " AND ")

				Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection)
					With scCommand
						' A query running past 15 seconds fails with a SqlException, which the
						' general catch wraps.
						.CommandTimeout = 15
						' ADO.NET lets a SqlParameter belong to only one parameter collection at a
						' time, so the objects passed in should not be handed to another command
						' as well.
						.Parameters.AddRange(aspParams)
						Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
							With sdaAdapter
								' The cast below holds only if clsDtDimensionAttribute creates its
								' rows as clsDrDimensionAttribute; otherwise the
								' InvalidCastException is wrapped by the catch.
								Using dtTable As New clsDtDimensionAttribute
									' Fill opens the connection itself if it is closed and closes
									' it again afterwards; a connection that is already open is
									' left open.
									.Fill(dtTable)
									' When no row matches, control leaves the Using blocks and the
									' function returns Nothing, the default for a reference result
									' in VB.
									If (dtTable.Rows.Count > 0) Then
										' Only the first row is returned. With no ORDER BY, SQL
										' Server gives no fixed row order, so when several rows
										' match, which one comes back is not predictable.
										Return DirectCast(dtTable.Rows(0), clsDrDimensionAttribute)
									End If
								End Using 'dtTable
							End With 'sdaAdapter
						End Using 'sdaAdapter
					End With 'scCommand
				End Using 'scCommand
			Catch objException As System.Threading.ThreadAbortException
				' ThreadAbortException is rethrown unchanged so that it is not wrapped as an
				' ApplicationException.
				Throw
			Catch objException As Exception
				' The original exception is kept as InnerException, and its message is also copied
				' here for logs that show only the outer message.
				Throw New ApplicationException("clsDbDimensionAttribute.GetDataRow: Error retrieving data from table ""DimensionAttribute"": " & objException.Message, objException)
			End Try

		End Function ' GetDataRow

		''' <summary>
		''' Loads a single CLsDrDimensionAttribute object filtered by the supplied parameters, using a LIKE comparison for strings.
		''' </summary>
		''' <param name="scConnection">Required. An open and valid SqlConnection.</param>
		''' <param name="aspParams">Required. One or more SqlParameter objects used to filter the data.</param>
		''' <returns>Returns a clsDrDimensionAttribute object populated with the retrieved data. Nothing if the row was not found.</returns>
		''' <remarks>This routine returns the first row returned by the select statement.</remarks>
		Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrDimensionAttribute
			Dim lstParams As List(Of String) = Nothing
			Dim strCommand As String = Nothing

			Try
				'Create the select statement
				lstParams = New List(Of String)
				strCommand = "SELECT " & _
								"[Id], " & _
								"[Attribute], " & _
								"[Code], " & _
								"[DisplayOrder], " & _
								"[DimensionId], " & _
								"[DBTimeStamp]" & _
								" FROM [DimensionAttribute]"
				For Each spParam As SqlClient.SqlParameter In aspParams
					If (Not spParam.ParameterName.StartsWith("@")) Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If
					' Only String values get LIKE, so any wildcards must be in the value itself:
					' "A%" matches every value starting with A. '%', '_' and '[' are pattern
					' characters, so a caller wanting them literally must escape them. Numbers,
					' dates and other non-string values still compare with "=".
					If (TypeOf spParam.Value Is String) Then
						lstParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "]" & " LIKE " & spParam.ParameterName)
					Else
						lstParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & spParam.ParameterName)
					End If
				Next
				' Example: "@Code" = "A%" with "@DimensionId" = 3 gives "WHERE [Code] LIKE @Code
				' AND [DimensionId] = @DimensionId".
				If (lstParams.Count > 0) Then strCommand = strCommand & " WHERE " & Join(lstParams.ToArray, " AND ")

				Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection)
					With scCommand
						.CommandTimeout = 15
						.Parameters.AddRange(aspParams)
						Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
							With sdaAdapter
								Using dtTable As New clsDtDimensionAttribute
									.Fill(dtTable)
									If (dtTable.Rows.Count > 0) Then
										Return DirectCast(dtTable.Rows(0), clsDrDimensionAttribute)
									End If
								End Using 'dtTable
							End With 'sdaAdapter
						End Using 'sdaAdapter
					End With 'scCommand
				End Using 'scCommand
			Catch objException As System.Threading.ThreadAbortException
				Throw
			Catch objException As Exception
				Throw New ApplicationException("clsDbDimensionAttribute.GetDataRow: Error retrieving data from table ""DimensionAttribute"": " & objException.Message, objException)
			End Try

		End Function ' GetDataRowLike

		''' <summary>
		'''  Retrieves a single CLsDrDimensionAttribute object by primary key.
		''' </summary>
		''' <param name="scConnection">Required. An open and valid SqlConnection.</param>
		''' <param name="intId">Required. The value of the primary key parameter of the row to retrieve.</param>
		''' <returns>Returns a clsDrDimensionAttribute object populated with the retrieved data. Nothing if the row was not found.</returns>
		Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
										 ByVal intId As Int32 _
										 ) As clsDrDimensionAttribute
			Dim strCommand As String = Nothing

			Try
				strCommand = "SELECT " & _
							 "[Id], " & _
							 "[Attribute], " & _
							 "[Code], " & _
							 "[DisplayOrder], " & _
							 "[DimensionId], " & _
							 "[DBTimeStamp]" & _
							 " FROM [DimensionAttribute]" & _
							 " WHERE [Id] = @Id"
				Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection)
					With scCommand
						.CommandTimeout = 15
						' AddWithValue takes the type from the Int32 argument, so @Id is sent as
						' an int.
						.Parameters.AddWithValue("@Id", intId)
						Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
							With sdaAdapter
								Using dtTable As New clsDtDimensionAttribute
									.Fill(dtTable)
									If (dtTable.Rows.Count > 0) Then
										Return DirectCast(dtTable.Rows(0), clsDrDimensionAttribute)
									End If
								End Using 'dtTable
							End With 'sdaAdapter
						End Using 'sdaAdapter
					End With 'scCommand
				End Using 'scCommand

			Catch objException As System.Threading.ThreadAbortException
				Throw
			Catch objException As Exception
				Throw New ApplicationException("clsDbDimensionAttribute.GetDataRow: Error retrieving data from table ""DimensionAttribute"": " & objException.Message, objException)
			End Try

		End Function

		''' <summary>
		'''  Retrieves all the rows in the DimensionAttribute table.
		''' </summary>
		''' <param name="scConnection">Required. An open and valid SqlConnection.</param>
		''' <returns>The retrieved data as an instance of DimensionAttributeDataTable.</returns>
		Friend Shared Overloads Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtDimensionAttribute
			Dim strCommand As String = Nothing
			Dim dtTable As clsDtDimensionAttribute = Nothing

			Try
				strCommand = "SELECT " & _
							 "[Id], " & _
							 "[Attribute], " & _
							 "[Code], " & _
							 "[DisplayOrder], " & _
							 "[DimensionId], " & _
							 "[DBTimeStamp]" & _
							 " FROM [DimensionAttribute]"
				Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection)
					With scCommand
						.CommandTimeout = 15
						Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
							With sdaAdapter
								' The table is not disposed here and passes to the caller. An
								' empty DimensionAttribute table gives an empty table, not
								' Nothing.
								dtTable = New clsDtDimensionAttribute
								.Fill(dtTable)
								Return dtTable
							End With 'sdaAdapter
						End Using 'sdaAdapter
					End With 'scCommand
				End Using 'scCommand

			Catch objException As System.Threading.ThreadAbortException
				Throw
			Catch objException As Exception
				Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & objException.Message, objException)
			End Try

		End Function

		''' <summary>
		'''  Retrieves all the rows in the DimensionAttribute table.
		''' </summary>
		''' <param name="strOrderBy">An SQL order by clause, which will be inserted into the SQL which is run. For example, "Id DESC, LastName ASC".</param>
		''' <param name="scConnection">Required. An open and valid SqlConnection.</param>
		''' <returns>The retrieved data as an instance of DimensionAttributeDataTable.</returns>
		Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, _
											    ByVal scConnection As SqlClient.SqlConnection _
											    ) As clsDtDimensionAttribute
			Dim strCommand As String = Nothing
			Dim dtTable As clsDtDimensionAttribute = Nothing

			Try
				' ValidOrderBy runs before the command is built, so a rejected clause throws
				' before the database is contacted; the catch below wraps that throw.
				strCommand = "SELECT " & _
							 "[Id], " & _
							 "[Attribute], " & _
							 "[Code], " & _
							 "[DisplayOrder], " & _
							 "[DimensionId], " & _
							 "[DBTimeStamp]" & _
							 " FROM [DimensionAttribute]" & _
							 " ORDER BY " & ValidOrderBy(strOrderBy)
				Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection)
					With scCommand
						.CommandTimeout = 15
						Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
							With sdaAdapter
								dtTable = New clsDtDimensionAttribute
								.Fill(dtTable)
								Return dtTable
							End With 'sdaAdapter
						End Using 'sdaAdapter
					End With 'scCommand
				End Using 'scCommand

			Catch objException As System.Threading.ThreadAbortException
				Throw
			Catch objException As Exception
				Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & objException.Message, objException)
			End Try

		End Function

		''' <summary>
		'''  Retrieves all the rows in the DimensionAttribute table which match the applied parameters.
		''' </summary>
		''' <param name="scConnection">Required. An open and valid SqlConnection.</param>
		''' <param name="aspParams">Required. One or more SqlParameters to filter the returned rows.</param>
		''' <returns>The retrieved data as an instance of DimensionAttributeDataTable.</returns>
		Friend Shared Overloads Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtDimensionAttribute
			Dim lstParams As List(Of String) = Nothing
			Dim strCommand As String = Nothing
			Dim dtTable As clsDtDimensionAttribute = Nothing

			Try
				lstParams = New List(Of String)
				strCommand = "SELECT " & _
							 "[Id], " & _
							 "[Attribute], " & _
							 "[Code], " & _
							 "[DisplayOrder], " & _
							 "[DimensionId], " & _
							 "[DBTimeStamp]" & _
							 " FROM [DimensionAttribute]"
				For Each spParam As SqlClient.SqlParameter In aspParams
					If (Not spParam.ParameterName.StartsWith("@")) Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If
					lstParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & spParam.ParameterName)
				Next
				' With no parameters this returns every row. A call passing only the connection
				' binds to the overload without a ParamArray, not to this one.
				If (lstParams.Count > 0) Then strCommand = strCommand & " WHERE " & Join(lstParams.ToArray, " AND ")
				Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection)
					With scCommand
						.CommandTimeout = 15
						.Parameters.AddRange(aspParams)
						Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
							With sdaAdapter
								dtTable = New clsDtDimensionAttribute
								.Fill(dtTable)
								Return dtTable
							End With 'sdaAdapter
						End Using 'sdaAdapter
					End With 'scCommand
				End Using 'scCommand

			Catch objException As System.Threading.ThreadAbortException
				Throw
			Catch objException As Exception
				Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & objException.Message, objException)
			End Try

		End Function

		''' <summary>
		'''  Retrieves all the rows in the DimensionAttribute table which match the applied parameters.
		''' </summary>
		''' <param name="strOrderBy">An SQL order by clause, which will be inserted into the SQL which is run. For example, "Id DESC, LastName ASC".</param>
		''' <param name="scConnection">Required. An open and valid SqlConnection.</param>
		''' <param name="aspParams">Required. One or more SqlParameters to filter the returned rows.</param>
		''' <returns>The retrieved data as an instance of DimensionAttributeDataTable.</returns>
		Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, _
											    ByVal scConnection As SqlClient.SqlConnection, _
											    ByVal ParamArray aspParams() As SqlClient.SqlParameter _
											    ) As clsDtDimensionAttribute
			Dim lstParams As List(Of String) = Nothing
			Dim strCommand As String = Nothing
			Dim dtTable As clsDtDimensionAttribute = Nothing

			Try
				lstParams = New List(Of String)
				strCommand = "SELECT " & _
							 "[Id], " & _
							 "[Attribute], " & _
							 "[Code], " & _
							 "[DisplayOrder], " & _
							 "[DimensionId], " & _
							 "[DBTimeStamp]" & _
							 " FROM [DimensionAttribute]"
				For Each spParam As SqlClient.SqlParameter In aspParams
					If (Not spParam.ParameterName.StartsWith("@")) Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If
					lstParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & spParam.ParameterName)
				Next
				If (lstParams.Count > 0) Then strCommand = strCommand & " WHERE " & Join(lstParams.ToArray, " AND ")
				' ORDER BY has to follow the WHERE clause, so this line must stay after the filter
				' is appended.
				strCommand = strCommand & " ORDER BY " & ValidOrderBy(strOrderBy)

				Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection)
					With scCommand
						.CommandTimeout = 15
						.Parameters.AddRange(aspParams)
						Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
							With sdaAdapter
								dtTable = New clsDtDimensionAttribute
								.Fill(dtTable)
								Return dtTable
							End With 'sdaAdapter
						End Using 'sdaAdapter
					End With 'scCommand
				End Using 'scCommand
			Catch objException As System.Threading.ThreadAbortException
				Throw
			Catch objException As Exception
				Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & objException.Message, objException)
			End Try

		End Function

		''' <summary>
		'''  Retrieves all the rows in the DimensionAttribute table which match the applied parameters, using a LIKE comparison.
		''' </summary>
		''' <param name="scConnection">Required. An open and valid SqlConnection.</param>
		''' <param name="aspParams">Required. One or more SqlParameters to filter the returned rows.</param>
		''' <returns>The retrieved data as an instance of DimensionAttributeDataTable.</returns>
		Friend Shared Overloads Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtDimensionAttribute
			Dim lstParams As List(Of String) = Nothing
			Dim strCommand As String = Nothing
			Dim dtTable As clsDtDimensionAttribute = Nothing

			Try
				lstParams = New List(Of String)
				strCommand = "SELECT " & _
								"[Id], " & _
								"[Attribute], " & _
								"[Code], " & _
								"[DisplayOrder], " & _
								"[DimensionId], " & _
								"[DBTimeStamp]" & _
								" FROM [DimensionAttribute]"
				For Each spParam As SqlClient.SqlParameter In aspParams
					If (Not spParam.ParameterName.StartsWith("@")) Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If
					If (TypeOf spParam.Value Is String) Then
						lstParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "]" & " LIKE " & spParam.ParameterName)
					Else
						lstParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & spParam.ParameterName)
					End If
				Next
				If (lstParams.Count > 0) Then strCommand = strCommand & " WHERE " & Join(lstParams.ToArray, " AND ")

				Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection)
					With scCommand
						.CommandTimeout = 15
						.Parameters.AddRange(aspParams)
						Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
							With sdaAdapter
								dtTable = New clsDtDimensionAttribute
								.Fill(dtTable)
								Return dtTable
							End With 'sdaAdapter
						End Using 'sdaAdapter
					End With 'scCommand
				End Using 'scCommand

			Catch objException As System.Threading.ThreadAbortException
				Throw
			Catch objException As Exception
				Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & objException.Message, objException)
			End Try

		End Function

		''' <summary>
		'''  Retrieves all the rows in the DimensionAttribute table which match the applied parameters, using a LIKE comparison.
		''' </summary>
		''' <param name="strOrderBy">An SQL order by clause, which will be inserted into the SQL which is run. For example, "Id DESC, LastName ASC".</param>
		''' <param name="scConnection">Required. An open and valid SqlConnection.</param>
		''' <param name="aspParams">Required. One or more SqlParameters to filter the returned rows.</param>
		''' <returns>The retrieved data as an instance of DimensionAttributeDataTable.</returns>
		Friend Shared Overloads Function GetDataTableLikeSort(ByVal strOrderBy As String, _
										   ByVal scConnection As SqlClient.SqlConnection, _
										   ByVal ParamArray aspParams() As SqlClient.SqlParameter _
										   ) As clsDtDimensionAttribute
			Dim lstParams As List(Of String) = Nothing
			Dim strCommand As String = Nothing
			Dim dtTable As clsDtDimensionAttribute = Nothing

			Try
				lstParams = New List(Of String)
				strCommand = "SELECT " & _
							 "[Id], " & _
							 "[Attribute], " & _
							 "[Code], " & _
							 "[DisplayOrder], " & _
							 "[DimensionId], " & _
							 "[DBTimeStamp]" & _
							 " FROM [DimensionAttribute]"
				For Each spParam As SqlClient.SqlParameter In aspParams
					If (Not spParam.ParameterName.StartsWith("@")) Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If
					If (TypeOf spParam.Value Is String) Then
						lstParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "]" & " LIKE " & spParam.ParameterName)
					Else
						lstParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & spParam.ParameterName)
					End If
				Next
				If (lstParams.Count > 0) Then strCommand = strCommand & " WHERE " & Join(lstParams.ToArray, " AND ")
				strCommand = strCommand & " ORDER BY " & ValidOrderBy(strOrderBy)

				Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection)
					With scCommand
						.CommandTimeout = 15
						.Parameters.AddRange(aspParams)
						Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
							With sdaAdapter
								dtTable = New clsDtDimensionAttribute
								.Fill(dtTable)
								Return dtTable
							End With 'sdaAdapter
						End Using 'sdaAdapter
					End With 'scCommand
				End Using 'scCommand
			Catch objException As System.Threading.ThreadAbortException
				Throw
			Catch objException As Exception
				Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & objException.Message, objException)
			End Try

		End Function

		''' <summary>
		'''  Retrieves all the rows in the DimensionAttribute table by primary key.
		''' </summary>
		''' <param name="scConnection">Required. An open and valid SqlConnection.</param>
		''' <param name="intId">Required. The value of the primary key parameter of the rows to retrieve.</param>
		''' <returns>The retrieved data as an instance of DimensionAttributeDataTable.</returns>
		Friend Shared Overloads Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
										  ByVal intId As Int32 _
										  ) As clsDtDimensionAttribute
			Dim strCommand As String = Nothing
			Dim dtTable As clsDtDimensionAttribute = Nothing

			Try
				strCommand = "SELECT " & _
							 "[Id], " & _
							 "[Attribute], " & _
							 "[Code], " & _
							 "[DisplayOrder], " & _
							 "[DimensionId], " & _
							 "[DBTimeStamp]" & _
							 " FROM [DimensionAttribute]" & _
							 " WHERE [Id] = @Id"
				Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection)
					With scCommand
						.CommandTimeout = 15
						.Parameters.AddWithValue("@Id", intId)
						Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
							With sdaAdapter
								dtTable = New clsDtDimensionAttribute
								' When no row has this Id, an empty table is returned, not
								' Nothing.
								.Fill(dtTable)
								Return dtTable
							End With 'sdaAdapter
						End Using 'sdaAdapter
					End With 'scCommand
				End Using 'scCommand

			Catch objException As System.Threading.ThreadAbortException
				Throw
			Catch objException As Exception
				Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & objException.Message, objException)
			End Try

		End Function

		''' <summary>
		'''  Retrieves all the rows in the DimensionAttribute table by primary key.
		''' </summary>
		''' <param name="strOrderBy">An SQL order by clause, which will be inserted into the SQL which is run. For example, "LastName ASC".</param>
		''' <param name="scConnection">Required. An open and valid SqlConnection.</param>
		''' <param name="intId">Required. The value of the primary key parameter of the rows to retrieve.</param>
		''' <returns>The retrieved data as an instance of DimensionAttributeDataTable.</returns>
		Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, _
										  ByVal scConnection As SqlClient.SqlConnection, _
										  ByVal intId As Int32 _
										  ) As clsDtDimensionAttribute
			Dim strCommand As String = Nothing
			Dim dtTable As clsDtDimensionAttribute = Nothing

			Try
				strCommand = "SELECT " & _
							 "[Id], " & _
							 "[Attribute], " & _
							 "[Code], " & _
							 "[DisplayOrder], " & _
							 "[DimensionId], " & _
							 "[DBTimeStamp]" & _
							 " FROM [DimensionAttribute]" & _
							 " WHERE [Id] = @Id" & _
							 " ORDER BY " & ValidOrderBy(strOrderBy)
				Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection)
					With scCommand
						.CommandTimeout = 15
						.Parameters.AddWithValue("@Id", intId)
						Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
							With sdaAdapter
								dtTable = New clsDtDimensionAttribute
								.Fill(dtTable)
								Return dtTable
							End With 'sdaAdapter
						End Using 'sdaAdapter
					End With 'scCommand
				End Using 'scCommand

			Catch objException As System.Threading.ThreadAbortException
				Throw
			Catch objException As Exception
				Throw New ApplicationException("clsDbDimensionAttribute.GetDataTable: Error retrieving data from table ""DimensionAttribute"": " & objException.Message, objException)
			End Try

		End Function

		''' <summary>
		'''  Retrieves all the rows in the DimensionAttribute table as a DataSet.
		''' </summary>
		''' <param name="scConnection">Required. An open and valid SqlConnection.</param>
		''' <returns>The retrieved data as an instance of DimensionAttributeDataSet.</returns>
		Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsDimensionAttribute
			Dim strCommand As String = Nothing
			Dim dsDataSet As clsDsDimensionAttribute = Nothing

			Try
				strCommand = "SELECT " & _
							 "[Id], " & _
							 "[Attribute], " & _
							 "[Code], " & _
							 "[DisplayOrder], " & _
							 "[DimensionId], " & _
							 "[DBTimeStamp]" & _
							 " FROM [DimensionAttribute]"
				Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection)
					With scCommand
						.CommandTimeout = 15
						Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
							With sdaAdapter
								' The data set is not disposed here and passes to the caller.
								dsDataSet = New clsDsDimensionAttribute
								' Rows go into the data set's table named "DimensionAttribute". If
								' clsDsDimensionAttribute had no table of that name, Fill would
								' add a new untyped table instead of filling the typed one.
								.Fill(dsDataSet, "DimensionAttribute")
								Return dsDataSet
							End With 'sdaAdapter
						End Using 'sdaAdapter
					End With 'scCommand
				End Using 'scCommand

			Catch objException As System.Threading.ThreadAbortException
				Throw
			Catch objException As Exception
				Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & objException.Message, objException)
			End Try

		End Function

		''' <summary>
		'''  Retrieves all the rows in the DimensionAttribute table as a DataSet.
		''' </summary>
		''' <param name="strOrderBy">An SQL order by clause, which will be inserted into the SQL which is run. For example, "Id DESC, LastName ASC".</param>
		''' <param name="scConnection">Required. An open and valid SqlConnection.</param>
		''' <returns>The retrieved data as an instance of DimensionAttributeDataSet.</returns>
		Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsDimensionAttribute
			Dim strCommand As String = Nothing
			Dim dsDataSet As clsDsDimensionAttribute = Nothing

			Try
				strCommand = "SELECT " & _
							 "[Id], " & _
							 "[Attribute], " & _
							 "[Code], " & _
							 "[DisplayOrder], " & _
							 "[DimensionId], " & _
							 "[DBTimeStamp]" & _
							 " FROM [DimensionAttribute]" & _
							 " ORDER BY " & ValidOrderBy(strOrderBy)
				Using scCommand As New SqlClient.SqlCommand(strCommand, scConnection)
					With scCommand
						.CommandTimeout = 15
						Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
							With sdaAdapter
								dsDataSet = New clsDsDimensionAttribute
								.Fill(dsDataSet, "DimensionAttribute")
								Return dsDataSet
							End With 'sdaAdapter
						End Using 'sdaAdapter
					End With 'scCommand
				End Using 'scCommand

			Catch objException As System.Threading.ThreadAbortException
				Throw
			Catch objException As Exception
				Throw New ApplicationException("clsDbDimensionAttribute.GetDataSet: Error retrieving data from table ""DimensionAttribute"": " & objException.Message, objException)
			End Try

		End Function

	#End Region 'Public Static Methods

	#Region "Private Methods"

		''' <summary>
		'''  Checks that an order by clause holds only column names, brackets, commas, dots and sort keywords.
		''' </summary>
		''' <param name="strOrderBy">The order by clause to check.</param>
		''' <returns>The order by clause, unchanged.</returns>
		Private Shared Function ValidOrderBy(ByVal strOrderBy As String) As String
			' Allowed characters are word characters, square brackets, whitespace, commas and
			' dots. "Id DESC, [Code] ASC" passes, while quotes, semicolons, parentheses and '-'
			' are rejected, which keeps literals, comments and extra statements out of the
			' concatenated SQL. At least one character is needed, so an empty clause throws, and
			' Nothing makes Regex.IsMatch throw ArgumentNullException. Any word passes, so a
			' misspelt column fails only when SQL Server runs the query.
			If (Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$")) Then
				Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
			End If
			' The clause is returned exactly as given, with no trimming or quoting.
			Return strOrderBy
		End Function

	#End Region 'Private Methods

End Class ' clsDbDimensionAttribute
