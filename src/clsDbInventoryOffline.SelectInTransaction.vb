Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbInventoryOffline

	''' <summary>
	''' Returns the first InventoryOffline row matching every parameter, or Nothing. String-valued
	''' parameters are matched with LIKE and all others with =. stTransaction must be the
	''' transaction pending on scConnection if there is one, and Nothing otherwise. Each command
	''' here times out after 15 seconds instead of the default 30.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbInventoryOffline.clsDrInventoryOffline
		Dim drData As clsDbInventoryOffline.clsDrInventoryOffline = Nothing
		Dim lstFields As New List(Of String)
		Dim strSqlCommand As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

		Try
			' Build the WHERE statement portion of the SELECT statement TSql query
			For Each spParam As SqlParameter In aspParams
				' The column name is the parameter name with its '@' removed, so each parameter
				' must be named exactly like its column, e.g. "@StoreID" filters [StoreID]. This
				' check runs inside the Try, so its ApplicationException reaches the caller
				' wrapped inside the one thrown below.
				If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice between LIKE and = depends on the runtime type of Value, not on the
				' parameter's SqlDbType. A String value may use the % and _ wildcards, e.g.
				' "%damaged%" matches any comment containing that word. Any other value, DBNull
				' included, is compared with =.
				If TypeOf (spParam.Value) Is String Then
					lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next
			' Add the WHERE statement to the SELECT statement TSql query
			If lstFields.Count > 0 Then
				' Every condition must hold. Example: "@StoreID" with value 3 and "@Comment" with
				' value "%damaged%" give "... FROM [InventoryOffline] WHERE [StoreID] = @StoreID
				' AND [Comment] LIKE @Comment". With no parameters the WHERE clause is left off
				' and every row is read.
				strSqlCommand &= " WHERE " & Join(lstFields.ToArray(), " AND ")
			End If

			' Create the SqlCommand object (wrap it in a using statement to ensure that the SqlCommand object is automatically disposed even if an error occurs)
			Using scSelectCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
				' Add the provided parameters to the SqlCommand object
				scSelectCommand.CommandTimeout = 15
				' The caller's SqlParameter objects are attached to this command as they are. A
				' SqlParameter can belong to only one parameter collection at a time, so each call
				' needs its own parameter objects.
				scSelectCommand.Parameters.AddRange(aspParams)

				' Create the SqlDataAdapter object (wrap it in a using statement to ensure that the SqlDataAdapter object is automatically disposed even if an error occurs)
				Using daAdapter As New SqlDataAdapter(scSelectCommand)
					' Create the dtData DataTable object (wrap it in a using statement to ensure that the DataTable object is automatically disposed even if an error occurs)
					Using dtData As New clsDbInventoryOffline.clsDtInventoryOffline
						' Fill the DataTable with any matched data records via the SqlDataAdapter object
						daAdapter.Fill(dtData)

						' Only the first matching row is kept. The query has no ORDER BY, so which
						' row comes first is up to the server. Nothing is returned when no row
						' matches. The row keeps its values after the table is disposed at the end
						' of this Using block.
						If dtData.Rows.Count > 0 Then drData = dtData.Rows(0)
					End Using	' Dispose of the dtData DataTable object
				End Using	' Dispose of the SqlDataAdapter object
			End Using	' Dispose of the SqlCommand object
		Catch tax As System.Threading.ThreadAbortException
			' Rethrown unchanged so the general handler below does not wrap a thread abort in an
			' ApplicationException.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException, so the caller can still inspect a
			' SqlException from a timeout or a bad column name.
			Throw New ApplicationException("clsDbInventoryOffline.GetDataRow: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try

		Return drData
	End Function

	''' <summary>
	''' Returns the row whose [ID] equals intID, or Nothing when there is none.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbInventoryOffline.clsDrInventoryOffline
		Dim drData As clsDbInventoryOffline.clsDrInventoryOffline = Nothing
		Dim strSqlCommand As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] WHERE [ID] = @ID"

		Try
			' Create the SqlCommand object (wrap it in a using statement to ensure that the SqlCommand object is automatically disposed even if an error occurs)
			Using scSelectCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
				' Add parameters for each field used for retrieving the record (primary keys) to the SqlCommand object
				scSelectCommand.CommandTimeout = 15
				' An Integer value makes AddWithValue type the parameter as SQL int.
				scSelectCommand.Parameters.AddWithValue("@ID", intID)

				' Create the SqlDataAdapter object (wrap it in a using statement to ensure that the SqlDataAdapter object is automatically disposed even if an error occurs)
				Using daAdapter As New SqlDataAdapter(scSelectCommand)
					' Create the dtData DataTable object (wrap it in a using statement to ensure that the DataTable object is automatically disposed even if an error occurs)
					Using dtData As New clsDbInventoryOffline.clsDtInventoryOffline
						' Fill the DataTable with any matched data records via the SqlDataAdapter object
						daAdapter.Fill(dtData)

						' As in GetDataRowLike, only the first row is kept.
						If dtData.Rows.Count > 0 Then drData = dtData.Rows(0)
					End Using	' Dispose of the dtData DataTable object
				End Using	' Dispose of the SqlDataAdapter object
			End Using	' Dispose of the SqlCommand object
		Catch tax As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataRow: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try

		Return drData
	End Function

	''' <summary>
	''' Reads every row of the table. When the table has no rows the result is an empty table, never
	''' Nothing.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbInventoryOffline.clsDtInventoryOffline
		Dim dtData As clsDbInventoryOffline.clsDtInventoryOffline
		Dim strSqlCommand As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

		Try
			' Create the SqlCommand object (wrap it in a using statement to ensure that the SqlCommand object is automatically disposed even if an error occurs)
			Using scSelectCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
				' Create the SqlDataAdapter object (wrap it in a using statement to ensure that the SqlDataAdapter object is automatically disposed even if an error occurs)
				scSelectCommand.CommandTimeout = 15
				' Fill opens scConnection if it is closed and closes it again afterwards. A
				' connection that is already open, as it must be when a transaction is passed,
				' stays open.
				Using daAdapter As New SqlDataAdapter(scSelectCommand)
					' Create the dtData DataTable object
					dtData = New clsDbInventoryOffline.clsDtInventoryOffline
					' Fill the DataTable with any matched data records via the SqlDataAdapter object
					daAdapter.Fill(dtData)
				End Using	' Dispose of the SqlDataAdapter object
			End Using	' Dispose of the SqlCommand object
		Catch tax As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try

		' dtData is unassigned only when an exception was thrown, and every Catch rethrows, so
		' this Return always has a filled table.
		Return dtData
	End Function

	''' <summary>
	''' Works like GetDataTable with no filter, with the rows sorted by strOrderBy.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbInventoryOffline.clsDtInventoryOffline
		Dim dtData As clsDbInventoryOffline.clsDtInventoryOffline
		' strOrderBy goes into the statement text unchanged, not as a parameter. It must be a
		' valid T-SQL ORDER BY list such as "[Date] DESC, [ID]".
		Dim strSqlCommand As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] ORDER BY " & strOrderBy

		Try
			' Create the SqlCommand object (wrap it in a using statement to ensure that the SqlCommand object is automatically disposed even if an error occurs)
			Using scSelectCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
				' Create the SqlDataAdapter object (wrap it in a using statement to ensure that the SqlDataAdapter object is automatically disposed even if an error occurs)
				scSelectCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(scSelectCommand)
					' Create the dtData DataTable object
					dtData = New clsDbInventoryOffline.clsDtInventoryOffline
					' Fill the DataTable with any matched data records via the SqlDataAdapter object
					daAdapter.Fill(dtData)
				End Using	' Dispose of the SqlDataAdapter object
			End Using	' Dispose of the SqlCommand object
		Catch tax As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	''' <summary>
	''' Exact-match variant. Every parameter, strings included, is compared with =, so % and _ in a
	''' string value are matched literally.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbInventoryOffline.clsDtInventoryOffline
		Dim dtData As clsDbInventoryOffline.clsDtInventoryOffline
		Dim lstFields As New List(Of String)
		Dim strSqlCommand As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

		Try
			' Build the WHERE statement portion of the SELECT statement TSql query
			For Each spParam As SqlParameter In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			' Add the WHERE statement to the SELECT statement TSql query
			If lstFields.Count > 0 Then
				strSqlCommand &= " WHERE " & Join(lstFields.ToArray(), " AND ")
			End If

			' Create the SqlCommand object (wrap it in a using statement to ensure that the SqlCommand object is automatically disposed even if an error occurs)
			Using scSelectCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
				' Add the provided parameters to the SqlCommand object
				scSelectCommand.CommandTimeout = 15
				scSelectCommand.Parameters.AddRange(aspParams)

				' Create the SqlDataAdapter object (wrap it in a using statement to ensure that the SqlDataAdapter object is automatically disposed even if an error occurs)
				Using daAdapter As New SqlDataAdapter(scSelectCommand)
					' Create the dtData DataTable object
					dtData = New clsDbInventoryOffline.clsDtInventoryOffline
					' Fill the DataTable with any matched data records via the SqlDataAdapter object
					daAdapter.Fill(dtData)
				End Using	' Dispose of the SqlDataAdapter object
			End Using	' Dispose of the SqlCommand object
		Catch tax As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	''' <summary>
	''' Uses the exact-match filter of the parameter overload of GetDataTable, followed by ORDER BY
	''' strOrderBy.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbInventoryOffline.clsDtInventoryOffline
		Dim dtData As clsDbInventoryOffline.clsDtInventoryOffline
		Dim lstFields As New List(Of String)
		Dim strSqlCommand As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

		Try
			' Build the WHERE statement portion of the SELECT statement TSql query
			For Each spParam As SqlParameter In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			' Add the WHERE statement to the SELECT statement TSql query
			If lstFields.Count > 0 Then
				strSqlCommand &= " WHERE " & Join(lstFields.ToArray(), " AND ")
			End If
			' T-SQL requires ORDER BY to follow the WHERE clause, so it is appended only after the
			' filter is complete.
			strSqlCommand &= " ORDER BY " & strOrderBy

			' Create the SqlCommand object (wrap it in a using statement to ensure that the SqlCommand object is automatically disposed even if an error occurs)
			Using scSelectCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
				' Add the provided parameters to the SqlCommand object
				scSelectCommand.CommandTimeout = 15
				scSelectCommand.Parameters.AddRange(aspParams)

				' Create the SqlDataAdapter object (wrap it in a using statement to ensure that the SqlDataAdapter object is automatically disposed even if an error occurs)
				Using daAdapter As New SqlDataAdapter(scSelectCommand)
					' Create the dtData DataTable object
					dtData = New clsDbInventoryOffline.clsDtInventoryOffline
					' Fill the DataTable with any matched data records via the SqlDataAdapter object
					daAdapter.Fill(dtData)
				End Using	' Dispose of the SqlDataAdapter object
			End Using	' Dispose of the SqlCommand object
		Catch tax As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	''' <summary>
	''' Pattern variant of GetDataTable. String values use LIKE as in GetDataRowLike. The table is
	''' not disposed here and belongs to the caller.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbInventoryOffline.clsDtInventoryOffline
		Dim dtData As clsDbInventoryOffline.clsDtInventoryOffline
		Dim lstFields As New List(Of String)
		Dim strSqlCommand As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

		Try
			' Build the WHERE statement portion of the SELECT statement TSql query
			For Each spParam As SqlParameter In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf (spParam.Value) Is String Then
					lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next
			' Add the WHERE statement to the SELECT statement TSql query
			If lstFields.Count > 0 Then
				strSqlCommand &= " WHERE " & Join(lstFields.ToArray(), " AND ")
			End If

			' Create the SqlCommand object (wrap it in a using statement to ensure that the SqlCommand object is automatically disposed even if an error occurs)
			Using scSelectCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
				' Add the provided parameters to the SqlCommand object
				scSelectCommand.CommandTimeout = 15
				scSelectCommand.Parameters.AddRange(aspParams)

				' Create the SqlDataAdapter object (wrap it in a using statement to ensure that the SqlDataAdapter object is automatically disposed even if an error occurs)
				Using daAdapter As New SqlDataAdapter(scSelectCommand)
					' Create the dtData DataTable object
					dtData = New clsDbInventoryOffline.clsDtInventoryOffline
					' Fill the DataTable with any matched data records via the SqlDataAdapter object
					daAdapter.Fill(dtData)
				End Using	' Dispose of the SqlDataAdapter object
			End Using	' Dispose of the SqlCommand object
		Catch tax As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	''' <summary>
	''' Uses the pattern filter of GetDataTableLike, followed by ORDER BY strOrderBy.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbInventoryOffline.clsDtInventoryOffline
		Dim dtData As clsDbInventoryOffline.clsDtInventoryOffline
		Dim lstFields As New List(Of String)
		Dim strSqlCommand As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

		Try
			' Build the WHERE statement portion of the SELECT statement TSql query
			For Each spParam As SqlParameter In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf (spParam.Value) Is String Then
					lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next
			' Add the WHERE statement to the SELECT statement TSql query
			If lstFields.Count > 0 Then
				strSqlCommand &= " WHERE " & Join(lstFields.ToArray(), " AND ")
			End If
			strSqlCommand &= " ORDER BY " & strOrderBy

			' Create the SqlCommand object (wrap it in a using statement to ensure that the SqlCommand object is automatically disposed even if an error occurs)
			Using scSelectCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
				' Add the provided parameters to the SqlCommand object
				scSelectCommand.CommandTimeout = 15
				scSelectCommand.Parameters.AddRange(aspParams)

				' Create the SqlDataAdapter object (wrap it in a using statement to ensure that the SqlDataAdapter object is automatically disposed even if an error occurs)
				Using daAdapter As New SqlDataAdapter(scSelectCommand)
					' Create the dtData DataTable object
					dtData = New clsDbInventoryOffline.clsDtInventoryOffline
					' Fill the DataTable with any matched data records via the SqlDataAdapter object
					daAdapter.Fill(dtData)
				End Using	' Dispose of the SqlDataAdapter object
			End Using	' Dispose of the SqlCommand object
		Catch tax As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	''' <summary>
	''' Returns a table holding the rows whose [ID] equals intID. The table is empty when there are
	''' none.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbInventoryOffline.clsDtInventoryOffline
		Dim dtData As clsDbInventoryOffline.clsDtInventoryOffline
		Dim strSqlCommand As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] WHERE [ID] = @ID"

		Try
			' Create the SqlCommand object (wrap it in a using statement to ensure that the SqlCommand object is automatically disposed even if an error occurs)
			Using scSelectCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
				' Add parameters for each field used for retrieving the record (primary keys) to the SqlCommand object
				scSelectCommand.CommandTimeout = 15
				scSelectCommand.Parameters.AddWithValue("@ID", intID)

				' Create the SqlDataAdapter object (wrap it in a using statement to ensure that the SqlDataAdapter object is automatically disposed even if an error occurs)
				Using daAdapter As New SqlDataAdapter(scSelectCommand)
					' Create the dtData DataTable object
					dtData = New clsDbInventoryOffline.clsDtInventoryOffline
					' Fill the DataTable with any matched data records via the SqlDataAdapter object
					daAdapter.Fill(dtData)
				End Using	' Dispose of the SqlDataAdapter object
			End Using	' Dispose of the SqlCommand object
		Catch tax As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	''' <summary>
	''' Applies the same ID filter, with ORDER BY strOrderBy on that result.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbInventoryOffline.clsDtInventoryOffline
		Dim dtData As clsDbInventoryOffline.clsDtInventoryOffline
		Dim strSqlCommand As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] WHERE [ID] = @ID ORDER BY " & strOrderBy

		Try
			' Create the SqlCommand object (wrap it in a using statement to ensure that the SqlCommand object is automatically disposed even if an error occurs)
			Using scSelectCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
				' Add parameters for each field used for retrieving the record (primary keys) to the SqlCommand object
				scSelectCommand.CommandTimeout = 15
				scSelectCommand.Parameters.AddWithValue("@ID", intID)

				' Create the SqlDataAdapter object (wrap it in a using statement to ensure that the SqlDataAdapter object is automatically disposed even if an error occurs)
				Using daAdapter As New SqlDataAdapter(scSelectCommand)
					' Create the dtData DataTable object
					dtData = New clsDbInventoryOffline.clsDtInventoryOffline
					' Fill the DataTable with any matched data records via the SqlDataAdapter object
					daAdapter.Fill(dtData)
				End Using	' Dispose of the SqlDataAdapter object
			End Using	' Dispose of the SqlCommand object
		Catch tax As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataTable: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	''' <summary>
	''' Returns every row of the table inside a new clsDsInventoryOffline.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsInventoryOffline
		Dim dsData As clsDsInventoryOffline
		Dim strSqlCommand As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

		Try
			' Create the SqlCommand object (wrap it in a using statement to ensure that the SqlCommand object is automatically disposed even if an error occurs)
			Using scSelectCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
				' Create the SqlDataAdapter object (wrap it in a using statement to ensure that the SqlDataAdapter object is automatically disposed even if an error occurs)
				scSelectCommand.CommandTimeout = 15
				' The source table name "InventoryOffline" given to Fill decides which table of
				' the data set receives the rows. If the data set has no table by that name, Fill
				' adds a new untyped one.
				Using daAdapter As New SqlDataAdapter(scSelectCommand)
					' Create the dsData DataSet object
					dsData = New clsDsInventoryOffline
					' Fill the DataSet using the specified TableNames via the SqlDataAdapter object
					daAdapter.Fill(dsData, "InventoryOffline")
				End Using	' Dispose of the SqlDataAdapter object
			End Using	' Dispose of the SqlCommand object
		Catch tax As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try

		Return dsData
	End Function

	''' <summary>
	''' Works like GetDataSet, with the rows sorted by strOrderBy.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsInventoryOffline
		Dim dsData As clsDsInventoryOffline
		Dim strSqlCommand As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline] ORDER BY " & strOrderBy

		Try
			' Create the SqlCommand object (wrap it in a using statement to ensure that the SqlCommand object is automatically disposed even if an error occurs)
			Using scSelectCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
				' Create the SqlDataAdapter object (wrap it in a using statement to ensure that the SqlDataAdapter object is automatically disposed even if an error occurs)
				scSelectCommand.CommandTimeout = 15
				Using daAdapter As New SqlDataAdapter(scSelectCommand)
					' Create the dsData DataSet object
					dsData = New clsDsInventoryOffline
					' Fill the DataSet using the specified TableNames via the SqlDataAdapter object
					daAdapter.Fill(dsData, "InventoryOffline")
				End Using	' Dispose of the SqlDataAdapter object
			End Using	' Dispose of the SqlCommand object
		Catch tax As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try

		Return dsData
	End Function

	''' <summary>
	''' Uses the exact-match filter of the parameter overload of GetDataTable, with the rows
	''' returned in a data set.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsInventoryOffline
		Dim dsData As clsDsInventoryOffline
		Dim lstFields As New List(Of String)
		Dim strSqlCommand As String = "SELECT [ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [DBTimeStamp], [PurchaseOrderID], [Date] FROM [InventoryOffline]"

		Try
			' Build the WHERE statement portion of the SELECT statement TSql query
			For Each spParam As SqlParameter In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstFields.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next
			' Add the WHERE statement to the SELECT statement TSql query
			If lstFields.Count > 0 Then
				strSqlCommand &= " WHERE " & Join(lstFields.ToArray(), " AND ")
			End If

			' Create the SqlCommand object (wrap it in a using statement to ensure that the SqlCommand object is automatically disposed even if an error occurs)
			Using scSelectCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
				' Add the provided parameters to the SqlCommand object
				scSelectCommand.CommandTimeout = 15
				scSelectCommand.Parameters.AddRange(aspParams)

				' Create the SqlDataAdapter object (wrap it in a using statement to ensure that the SqlDataAdapter object is automatically disposed even if an error occurs)
				Using daAdapter As New SqlDataAdapter(scSelectCommand)
					' Create the dsData DataSet object
					dsData = New clsDsInventoryOffline
					' Fill the DataSet using the specified TableNames via the SqlDataAdapter object
					daAdapter.Fill(dsData, "InventoryOffline")
				End Using	' Dispose of the SqlDataAdapter object
			End Using	' Dispose of the SqlCommand object
		Catch tax As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbInventoryOffline.GetDataSet: Error retrieving data from table ""InventoryOffline"": " & ex.Message, ex)
		End Try

		Return dsData
	End Function

End Class
