Partial Friend NotInheritable Class clsDbSupplierList

#Region "Non-Unique Index 'GetDataSet' Methods for table 'SupplierList'"

	''' <summary>
	''' Gets a populated data set.
	''' </summary>
	''' <param name="strOrderBy">The column names to order by.</param>
	''' <param name="scConnection">The connection to your data store.</param>
	''' <returns>Returns a populated data set.</returns>
	''' <remarks>This function can be used when no filtering (WHERE clause) is required.</remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsSupplierList

		Const strPROCEDURE_NAME As String = "clsDbSupplierList.GetDataSet"

		Try

			' No WHERE clause is built here, so all rows of SupplierList are returned, in the
			' order given by strOrderBy.
			Dim strSELECT As String = _
					"SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], " & _
					"[MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList] ORDER BY " & strOrderBy

			Using scmCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
				' The timeout is in seconds. A query running longer raises SqlException, which is
				' wrapped below like any other failure.
				scmCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dsList As New clsDsSupplierList
					' Fill opens a closed connection and closes it again, but leaves an
					' already-open connection open. With no matching rows the "SupplierList" table
					' is empty; the data set itself is still returned.
					sdaAdapter.Fill(dsList, "SupplierList")
					Return dsList
				End Using

			End Using

		Catch Ex As Threading.ThreadAbortException
			' The abort is rethrown as-is so that it is not wrapped into an ApplicationException
			' and callers still see the abort type.
			Throw

		Catch Ex As Exception
			' The original exception is kept as InnerException, and its message is appended after
			' the table name.
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)

		End Try

	End Function

	''' <summary>
	''' Gets a populated data set.
	''' </summary>
	''' <param name="scConnection">The connection to your data store.</param>
	''' <param name="aspParams">The parameters to filter on.</param>
	''' <returns>Returns a populated data set.</returns>
	''' <remarks>This function can be used when filtering on non-unique indexes.</remarks>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
	                                  ParamArray aspParams() As SqlClient.SqlParameter) _
	                                  As clsDsSupplierList


		Const strPROCEDURE_NAME As String = "clsDbSupplierList.GetDataSet"

		Try
			' alstColumnNames collects one WHERE term per parameter, in the order the parameters
			' were passed.
			Dim alstColumnNames As New List(Of String)

			Dim strSELECT As String = _
					"SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], " & _
					"[MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

			'if we specified parameters then add the WHERE clause columns
			'-we're going to "AND" them together
			For Each spParam As SqlClient.SqlParameter In aspParams
				' The column name is taken from the parameter name by trimming '@', so a name
				' without it would produce a broken WHERE term. For example, "@SupplierID" becomes
				' "[SupplierID] = @SupplierID".
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' The parameter name, minus '@', must match a column of SupplierList exactly,
				' because it is used as the column name in the WHERE clause.
				alstColumnNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			'was WHERE clause required?
			If alstColumnNames.Count > 0 Then
				' With no parameters there is no WHERE clause and every row is returned. Two
				' parameters @ItemID and @SupplierID give " WHERE [ItemID] = @ItemID AND
				' [SupplierID] = @SupplierID".
				strSELECT &= " WHERE " & Join(alstColumnNames.ToArray, " AND ")
			End If

			Using scmCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
				scmCommand.CommandTimeout = 15
				' These are the caller's own parameter objects. AddRange rejects a parameter that
				' already belongs to another command's collection, so callers should not pass the
				' same objects to two commands.
				scmCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dsList As New clsDsSupplierList
					sdaAdapter.Fill(dsList, "SupplierList")
					Return dsList
				End Using

			End Using

		Catch Ex As Threading.ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)

		End Try

	End Function

	''' <summary>
	''' Gets a populated data set.
	''' </summary>
	''' <param name="scConnection">The connection to your data store.</param>
	''' <param name="aspParams">The parameters to filter on.</param>
	''' <param name="strOrderBy">The column names to order by.</param>
	''' <returns>Returns a populated data set.</returns>
	''' <remarks>This function can be used when filtering on non-unique indexes.</remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
	                                  ByVal scConnection As SqlClient.SqlConnection, _
	                                  ParamArray aspParams() As SqlClient.SqlParameter) _
	                                  As clsDsSupplierList


		Const strPROCEDURE_NAME As String = "clsDbSupplierList.GetDataSet"

		Try
			Dim alstColumnNames As New List(Of String)

			Dim strSELECT As String = _
					"SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], " & _
					"[MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

			'if we specified parameters then add the WHERE clause columns
			'-we're going to "AND" them together
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				alstColumnNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			'was WHERE clause required?
			If alstColumnNames.Count > 0 Then
				strSELECT &= " WHERE " & Join(alstColumnNames.ToArray, " AND ")
			End If

			' strOrderBy is appended verbatim after the WHERE clause, so it must be a valid ORDER
			' BY list such as "[SupplierID], [Cost] DESC". An empty value leaves a bare "ORDER
			' BY", which fails and reaches the caller as the wrapped ApplicationException.
			strSELECT &= " ORDER BY " & strOrderBy

			Using scmCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
				scmCommand.CommandTimeout = 15
				' The parameters are added after the SQL text is complete. Each name in the text
				' must have a matching parameter here, or the query fails.
				scmCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dsList As New clsDsSupplierList
					sdaAdapter.Fill(dsList, "SupplierList")
					Return dsList
				End Using

			End Using

		Catch Ex As Threading.ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)

		End Try

	End Function

	''' <summary>
	''' Gets a populated data set.
	''' </summary>
	''' <param name="scConnection">The connection to your data store.</param>
	''' <param name="aspParams">The parameters to filter on.</param>
	''' <returns>Returns a populated data set.</returns>
	''' <remarks>This function uses the SqlClient LIKE operator to filter on non-unique indexes.</remarks>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
	                                      ParamArray aspParams() As SqlClient.SqlParameter) _
	                                      As clsDsSupplierList


		Const strPROCEDURE_NAME As String = "clsDbSupplierList.GetDataSet"

		Try
			Dim alstColumnNames As New List(Of String)

			Dim strSELECT As String = _
					"SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], " & _
					"[MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

			'if we specified parameters then add the WHERE clause columns
			'-we're going to "AND" them together
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Only String values are matched with LIKE, and no wildcards are added, so the
				' caller supplies any '%' or '_'. Other values use '='. A Nothing or DBNull value
				' is not a String, so it becomes "= @x", which matches no NULL column under
				' default ANSI_NULLS.
				If TypeOf (spParam.Value) Is String Then
					alstColumnNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alstColumnNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			'was WHERE clause required?
			If alstColumnNames.Count > 0 Then
				strSELECT &= " WHERE " & Join(alstColumnNames.ToArray, " AND ")
			End If

			Using scmCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
				scmCommand.CommandTimeout = 15
				' Each parameter's Value is bound as passed, whether it is a LIKE pattern or an
				' exact value.
				scmCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dsList As New clsDsSupplierList
					sdaAdapter.Fill(dsList, "SupplierList")
					Return dsList
				End Using

			End Using

		Catch Ex As Threading.ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)

		End Try

	End Function

	''' <summary>
	''' Gets a populated data set.
	''' </summary>
	''' <param name="scConnection">The connection to your data store.</param>
	''' <param name="aspParams">The parameters to filter on.</param>
	''' <param name="strOrderBy">The column names to order by.</param>
	''' <returns>Returns a populated data set.</returns>
	''' <remarks>This function uses the SqlClient LIKE operator to filter on non-unique indexes.</remarks>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
	                                      ParamArray aspParams() As SqlClient.SqlParameter) _
	                                      As clsDsSupplierList


		Const strPROCEDURE_NAME As String = "clsDbSupplierList.GetDataSet"

		Try
			Dim alstColumnNames As New List(Of String)

			Dim strSELECT As String = _
					"SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], " & _
					"[MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

			'if we specified parameters then add the WHERE clause columns
			'-we're going to "AND" them together
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' The string test is made per parameter, so one call can mix LIKE and '=' terms.
				If TypeOf (spParam.Value) Is String Then
					alstColumnNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alstColumnNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			'was WHERE clause required?
			If alstColumnNames.Count > 0 Then
				strSELECT &= " WHERE " & Join(alstColumnNames.ToArray, " AND ")
			End If

			' strOrderBy must come after the WHERE clause and is inserted as given, so it must be
			' a valid column list; an empty string makes the statement fail.
			strSELECT &= " ORDER BY " & strOrderBy

			Using scmCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dsList As New clsDsSupplierList
					sdaAdapter.Fill(dsList, "SupplierList")
					Return dsList
				End Using

			End Using

		Catch Ex As Threading.ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)

		End Try

	End Function

#End Region

#Region "Unique Index 'GetDataSet' Methods for table 'SupplierList'"

	''' <summary>
	''' Gets a populated data set.
	''' </summary>
	''' <param name="scConnection">The connection to your data store.</param>
	''' <param name="intID">The value of the record to retrieve.</param>
	''' <returns>Returns a populated data set.</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
	                                  ByVal intID As Integer) _
	                                  As clsDsSupplierList

		Const strPROCEDURE_NAME As String = "clsDbSupplierList.GetDataSet"

		Try

			Const strSELECT As String = _
								"SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], " & _
								"[MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList] WHERE [ID] = @ID"

			Using scmCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
				scmCommand.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as
				' int.
				scmCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dsList As New clsDsSupplierList
					sdaAdapter.Fill(dsList, "SupplierList")
					Return dsList
				End Using

			End Using

		Catch Ex As Threading.ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)

		End Try

	End Function

	''' <summary>
	''' Gets a populated data set.
	''' </summary>
	''' <param name="scConnection">The connection to your data store.</param>
	''' <param name="strOrderBy">The column names to order by.</param>
	''' <param name="intID">The value of the record to retrieve.</param>
	''' <returns>Returns a populated data set.</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
	                                  ByVal intID As Integer) _
	                                  As clsDsSupplierList

		Const strPROCEDURE_NAME As String = "clsDbSupplierList.GetDataSet"

		Try

			' Here ORDER BY follows a filter on [ID], and strOrderBy is appended unchanged.
			Dim strSELECT As String = _
								"SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], " & _
								"[MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using scmCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dsList As New clsDsSupplierList
					sdaAdapter.Fill(dsList, "SupplierList")
					Return dsList
				End Using

			End Using

		Catch Ex As Threading.ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)

		End Try

	End Function

#End Region

#Region "Unique Index 'GetRecord' Methods for table 'SupplierList'"

	''' <summary>
	''' Gets a populated data set.
	''' </summary>
	''' <param name="scConnection">The connection to your data store.</param>
	''' <param name="intID">The value of the record to retrieve.</param>
	''' <returns>Returns a populated data set.</returns>
	''' <remarks></remarks>
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
	                                  ByVal intID As Integer) _
	                                  As clsDsSupplierList

		Const strPROCEDURE_NAME As String = "clsDbSupplierList.GetRecord"

		Try

			' This runs the same query as GetDataSet by ID. The result is still a whole data set,
			' which holds zero or one row when [ID] is unique.
			Const strSELECT As String = _
								"SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], " & _
								"[MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList] WHERE [ID] = @ID"

			Using scmCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dsList As New clsDsSupplierList
					sdaAdapter.Fill(dsList, "SupplierList")
					Return dsList
				End Using

			End Using

		Catch Ex As Threading.ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetRecord: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)

		End Try

	End Function

	''' <summary>
	''' Gets a populated data set.
	''' </summary>
	''' <param name="scConnection">The connection to your data store.</param>
	''' <param name="aspParams">The parameters to filter on.</param>
	''' <returns>Returns a populated data set.</returns>
	''' <remarks>This function can be used when filtering on unique indexes.</remarks>
	Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
																	 ParamArray aspParams() As SqlClient.SqlParameter) _
																	 As clsDsSupplierList

		Const strPROCEDURE_NAME As String = "clsDbSupplierList.GetRecord"

		Try
			Dim alstColumnNames As New List(Of String)

			Dim strSELECT As String = _
					"SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], " & _
					"[MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

			'if we specified parameters then add the WHERE clause columns
			'-we're going to "AND" them together
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Only equality terms are built, so every parameter must match its column exactly.
				' All matching rows are returned in the data set.
				alstColumnNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			'was WHERE clause required?
			If alstColumnNames.Count > 0 Then
				strSELECT &= " WHERE " & Join(alstColumnNames.ToArray, " AND ")
			End If

			Using scmCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dsList As New clsDsSupplierList
					sdaAdapter.Fill(dsList, "SupplierList")
					Return dsList
				End Using

			End Using

		Catch Ex As Threading.ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetRecord: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)

		End Try

	End Function

	''' <summary>
	''' Gets a populated data set.
	''' </summary>
	''' <param name="scConnection">The connection to your data store.</param>
	''' <param name="aspParams">The parameters to filter on.</param>
	''' <returns>Returns a populated data set.</returns>
	''' <remarks>This function uses the SqlClient LIKE operator to filter on unique indexes.</remarks>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, _
																	 ParamArray aspParams() As SqlClient.SqlParameter) _
																	 As clsDsSupplierList

		Const strPROCEDURE_NAME As String = "clsDbSupplierList.GetRecord"

		Try
			Dim alstColumnNames As New List(Of String)

			Dim strSELECT As String = _
					"SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], " & _
					"[MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

			'if we specified parameters then add the WHERE clause columns
			'-we're going to "AND" them together
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' As in GetDataSetLike, String values use LIKE with caller-supplied wildcards, and
				' other types use '='. A pattern can therefore return more than one row.
				If TypeOf (spParam.Value) Is String Then
					alstColumnNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alstColumnNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			'was WHERE clause required?
			If alstColumnNames.Count > 0 Then
				strSELECT &= " WHERE " & Join(alstColumnNames.ToArray, " AND ")
			End If

			Using scmCommand As New SqlClient.SqlCommand(strSELECT, scConnection)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Dim dsList As New clsDsSupplierList
					sdaAdapter.Fill(dsList, "SupplierList")
					Return dsList
				End Using

			End Using

		Catch Ex As Threading.ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetRecord: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)

		End Try

	End Function

#End Region

	''' <summary>
	''' Gets the first record of the table into a data row.
	''' </summary>
	''' <param name="scConnection">The connection to use.</param>
	''' <param name="stTransaction">The transaction to use.</param>
	''' <returns>The data from the requested record.</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
	                                            ByVal stTransaction As SqlClient.SqlTransaction) As clsDrSupplierList

		Const strPROCEDURE_NAME As String = "clsDbSupplierList.GetDataRow"

		Dim drRecord As clsDrSupplierList = Nothing

		Try

			Const strSELECT As String = _
					"SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], " & _
					"[MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

			' When the connection has a pending local transaction, SqlCommand requires that
			' transaction to be set on the command, or execution throws InvalidOperationException.
			Using scmCommand As New SqlClient.SqlCommand(strSELECT, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Using dtRecord As New clsDtSupplierList
						sdaAdapter.Fill(dtRecord)
						' An empty result leaves drRecord as Nothing, so callers must check for
						' Nothing. When several rows match, only the first is returned.
						If dtRecord.Rows.Count > 0 Then
							' With no ORDER BY, which row comes first depends on the server's
							' plan, not on any order set here.
							drRecord = DirectCast(dtRecord.Rows(0), clsDrSupplierList)
						End If
					End Using
				End Using
			End Using

		Catch Ex As Threading.ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)

		End Try

		' The return sits after the Try block so that the Nothing set above is returned when no
		' row was found.
		Return drRecord

	End Function

	''' <summary>
	''' Gets a single record that matches the specified parameters into a data row.
	''' </summary>
	''' <param name="scConnection">The connection to use.</param>
	''' <param name="stTransaction">The transaction to use.</param>
	''' <param name="aspParams">The parameters to filter on.</param>
	''' <returns>The data from the requested record.</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
	                                            ByVal stTransaction As SqlClient.SqlTransaction, _
	                                            ParamArray ByVal aspParams() As SqlClient.SqlParameter) As clsDrSupplierList

		Const strPROCEDURE_NAME As String = "clsDbSupplierList.GetDataRow"

		Dim drRecord As clsDrSupplierList = Nothing

		Try
			Dim alstColumnNames As New List(Of String)

			Dim strSELECT As String = _
					"SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], " & _
					"[MasterPackQuantity], [DBTimeStamp], [TaxRate] FROM [SupplierList]"

			'if we specified parameters then add the WHERE clause columns
			'-we're going to "AND" them together
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				alstColumnNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			'was WHERE clause required?
			If alstColumnNames.Count > 0 Then
				strSELECT &= " WHERE " & Join(alstColumnNames.ToArray, " AND ")
			End If

			' The transaction is attached here for the same reason as the unfiltered overload.
			' Without it, a read on a connection with an open transaction throws.
			Using scmCommand As New SqlClient.SqlCommand(strSELECT, scConnection, stTransaction)
				scmCommand.CommandTimeout = 15
				scmCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
					Using dtRecord As New clsDtSupplierList
						' Filling the typed table directly uses its own schema. No table name is
						' needed because there is no data set here.
						sdaAdapter.Fill(dtRecord)
						If dtRecord.Rows.Count > 0 Then
							' Only the first matching row is kept. The filter terms use '=' only,
							' so the caller picks parameters that identify a single record.
							drRecord = DirectCast(dtRecord.Rows(0), clsDrSupplierList)
						End If
					End Using

				End Using

			End Using

		Catch Ex As Threading.ThreadAbortException
			Throw

		Catch Ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)

		End Try

		Return drRecord

	End Function

End Class
