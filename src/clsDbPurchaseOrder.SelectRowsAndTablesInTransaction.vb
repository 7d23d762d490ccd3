Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbPurchaseOrder

#Region "Methods"

#Region "SELECT Methods"

	''' <summary>
	''' Gets a record from the PurchaseOrder table matching the specified criteria.
	''' </summary>
	''' <param name="scConnection">A connection to the desired data source.</param>
	''' <param name="stTransaction">The transaction to enrol this command in.</param>
	''' <param name="aspParams">An array of parameters used to match records in the Select statement.</param>
	''' <returns>A Data Row containing the requested data, or Nothing if not found.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrPurchaseOrder
		' stTransaction must be the connection's pending local transaction when one exists,
		' because SqlClient refuses to run a command on such a connection unless the command is
		' enlisted in it. Pass Nothing when no transaction is open.
		Dim drData As clsDrPurchaseOrder = Nothing
		Try

			' Create list of parameter clauses.
			Dim alParameters As New Generic.List(Of String)
			For Each spParam As SqlClient.SqlParameter In aspParams
				' Each parameter name also serves as the column name. For example, "@PONumber"
				' yields the clause "[PONumber] = @PONumber", so the text after "@" must match a
				' PurchaseOrder column exactly or SQL Server rejects the query. Trim also strips
				' any trailing "@".
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Note: only equality operator is supported at this stage.
				alParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Compose the Select statement.
			Dim strSelect As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"
			' Clauses are joined with AND, so a row must satisfy every parameter. With no
			' parameters there is no WHERE clause and the whole table is read, so this method then
			' returns the table's first row.
			If alParameters.Count > 0 Then strSelect &= " WHERE " & Join(alParameters.ToArray, " AND ")

			' Create the SqlCommand.
			Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				' Add command parameters.
				cmdSelect.CommandTimeout = 15
				' A SqlParameter can belong to only one SqlParameterCollection. Passing the same
				' parameter objects to a second call throws ArgumentException, so callers must
				' build fresh SqlParameter instances each time.
				cmdSelect.Parameters.AddRange(aspParams)

				' Create the SqlDataAdapter & DataTable.
				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					' Fill the DataTable.
					Using dtPurchaseOrder As New clsDtPurchaseOrder
						' When several rows match, only the first is returned. Without ORDER BY,
						' SQL Server does not guarantee which row comes first.
						daData.Fill(dtPurchaseOrder)

						' Copy data to new DataRow object.
						If dtPurchaseOrder.Rows.Count > 0 Then drData = dtPurchaseOrder.Rows(0)

					End Using

				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' ThreadAbortException passes through unwrapped so callers see the abort itself; the
			' runtime re-raises it at the end of the catch block in any case.
			Throw
		Catch ex As Exception
			' Every other failure, such as a timeout or an unknown column, is wrapped, and the
			' original is kept as InnerException.
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataRow: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try

		Return drData
	End Function

	''' <summary>
	''' Same contract as the criteria form of GetDataRow, except that String values are compared
	''' with LIKE. It returns Nothing when no row matches and the first row of the whole table when
	''' no parameters are given.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrPurchaseOrder
		Dim drData As clsDrPurchaseOrder = Nothing
		Try

			' Create list of parameter clauses.
			Dim alParameters As New Generic.List(Of String)
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' The choice between LIKE and = depends on the runtime type of Value, not on
				' SqlDbType. A String value is matched with LIKE, so "%" and "_" in it act as
				' wildcards: "PO10%" matches any value starting with "PO10". A Nothing or DBNull
				' value takes the = branch and matches no row under SQL Server's default
				' ANSI_NULLS setting.
				If TypeOf spParam.Value Is String Then
					' Wildcards may be used in character-based fields.
					alParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Note: only equality operator is supported at this stage.
					alParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' Compose the Select statement.
			Dim strSelect As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"
			If alParameters.Count > 0 Then strSelect &= " WHERE " & Join(alParameters.ToArray, " AND ")

			' Create the SqlCommand.
			Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				' Add command parameters.
				cmdSelect.CommandTimeout = 15
				' Parameter objects cannot be reused across calls, because each SqlParameter may
				' sit in only one collection.
				cmdSelect.Parameters.AddRange(aspParams)

				' Create the SqlDataAdapter & DataTable.
				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					' Fill the DataTable.
					Using dtPurchaseOrder As New clsDtPurchaseOrder
						daData.Fill(dtPurchaseOrder)

						' Copy data to new DataRow object.
						If dtPurchaseOrder.Rows.Count > 0 Then drData = dtPurchaseOrder.Rows(0)

					End Using

				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataRow: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try

		Return drData
	End Function

	''' <summary>
	''' Gets a record from the PurchaseOrder table which matches the specified primary key.
	''' </summary>
	''' <param name="scConnection">A connection to the desired data source.</param>
	''' <param name="stTransaction">The transaction to enrol this command in.</param>
	''' <param name="intID">The id for the record to retrieve.</param>
	''' <returns>A Data Row containing the requested data, or Nothing if not found.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDrPurchaseOrder
		' Returns Nothing when no row has this ID. ID is matched with equality, so at most the
		' first matching row is returned.
		Dim drData As clsDrPurchaseOrder = Nothing
		Try

			' Compose the Select statement.
			Dim strSelect As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder] WHERE [ID] = @ID"

			' Create the SqlCommand.
			Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				' Add command parameters.
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				' Create the SqlDataAdapter & DataTable.
				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					' Fill the DataTable.
					Using dtPurchaseOrder As New clsDtPurchaseOrder
						' Fill maps result columns to the typed table by name, so the SELECT list
						' must keep the typed table's column names. A column the table lacks is
						' added to it rather than rejected.
						daData.Fill(dtPurchaseOrder)

						' Copy data to new DataRow object.
						If dtPurchaseOrder.Rows.Count > 0 Then drData = dtPurchaseOrder.Rows(0)

					End Using

				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataRow: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try

		Return drData
	End Function

	''' <summary>
	''' Gets all records in the PurchaseOrder table.
	''' </summary>
	''' <param name="scConnection">A connection to the desired data source.</param>
	''' <param name="stTransaction">The transaction to enrol this command in.</param>
	''' <returns>A typed DataTable containing the requested data.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtPurchaseOrder
		Dim dtData As clsDtPurchaseOrder
		' Every column is bracketed because some names, such as To, are SQL keywords.
		Try

			' Compose the Select statement.
			Dim strSelect As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"

			' Create the SqlCommand And SqlDataAdapter.
			Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				' The 15-second limit applies to a read of the whole table. Exceeding it raises a
				' timeout SqlException, which is wrapped below.
				cmdSelect.CommandTimeout = 15

				' Create the SqlDataAdapter & DataTable.
				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dtData = New clsDtPurchaseOrder()
					' Fill opens a closed connection and closes it again afterwards, but leaves an
					' already open connection open.
					daData.Fill(dtData)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try

		' Returns an empty table, never Nothing, when no rows exist. dtData is only reached after
		' Fill succeeds, because any failure leaves through the catch.
		Return dtData
	End Function

	''' <summary>
	''' Gets all records in the PurchaseOrder table, ordered by the specified field(s).
	''' </summary>
	''' <param name="strOrderBy">The extent and order in which to sort the retrieved records, in the form "FieldName ASC, FieldName2 DESC".</param>
	''' <param name="scConnection">A connection to the desired data source.</param>
	''' <param name="stTransaction">The transaction to enrol this command in.</param>
	''' <returns>A typed DataTable containing the requested data.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtPurchaseOrder
		Dim dtData As clsDtPurchaseOrder
		' The sort pattern allows only a comma list of plain, bracketed or dotted names, each with
		' an optional ASC or DESC. "[PONumber] DESC, DateCreated" passes, while "LEN(PONumber)" is
		' rejected for its parentheses. strOrderBy must name at least one column, because Nothing
		' or an empty string leaves a bare ORDER BY that fails.
		Try

			' Only field names, brackets, commas and sort directions are allowed in the sort expression.
			If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*((\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

			' Compose the Select statement.
			Dim strSelect As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder] ORDER BY " & strOrderBy

			' Create the SqlCommand And SqlDataAdapter.
			Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				cmdSelect.CommandTimeout = 15

				' Create the SqlDataAdapter & DataTable.
				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dtData = New clsDtPurchaseOrder()
					daData.Fill(dtData)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function
	''' <summary>
	''' Gets all records in the PurchaseOrder table which match the specified criteria.
	''' </summary>
	''' <param name="scConnection">A connection to the desired data source.</param>
	''' <param name="stTransaction">The transaction to enrol this command in.</param>
	''' <param name="aspParams">An array of parameters used to match records in the Select statement.</param>
	''' <returns>A typed DataTable containing the requested data.</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPurchaseOrder
		' The rules for GetDataRow criteria apply here too: every parameter name must be a column
		' name after "@", and all clauses must match.
		Dim dtData As clsDtPurchaseOrder
		Try

			' Create list of parameter clauses.
			Dim alParameters As New Generic.List(Of String)
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Note: only equality operator is supported at this stage.
				alParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Compose the Select statement.
			Dim strSelect As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"
			If alParameters.Count > 0 Then strSelect &= " WHERE " & Join(alParameters.ToArray, " AND ")

			' Create the SqlCommand And SqlDataAdapter.
			Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				' Add command parameters.
				cmdSelect.CommandTimeout = 15
				' Fresh SqlParameter objects are needed for each call, because AddRange throws for
				' a parameter already in another collection.
				cmdSelect.Parameters.AddRange(aspParams)

				' Create the SqlDataAdapter & DataTable.
				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dtData = New clsDtPurchaseOrder()
					' An empty table is returned when nothing matches.
					daData.Fill(dtData)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	''' <summary>
	''' Gets all records in the PurchaseOrder table which match the specified criteria.  The results are ordered by the specified field(s).
	''' </summary>
	''' <param name="strOrderBy">The extent and order in which to sort the retrieved records, in the form "FieldName ASC, FieldName2 DESC".</param>
	''' <param name="scConnection">A connection to the desired data source.</param>
	''' <param name="stTransaction">The transaction to enrol this command in.</param>
	''' <param name="aspParams">An array of parameters used to match records in the Select statement.</param>
	''' <returns>A typed DataTable containing the requested data.</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPurchaseOrder
		' Criteria are built first and the sort expression is checked afterwards, so a bad
		' parameter name is reported before a bad sort expression.
		Dim dtData As clsDtPurchaseOrder
		Try

			' Create list of parameter clauses.
			Dim alParameters As New Generic.List(Of String)
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Note: only equality operator is supported at this stage.
				alParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Compose the Select statement.
			Dim strSelect As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"
			If alParameters.Count > 0 Then strSelect &= " WHERE " & Join(alParameters.ToArray, " AND ")
			' Only field names, brackets, commas and sort directions are allowed in the sort expression.
			If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*((\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' strOrderBy must name at least one column. Nothing skips the pattern check and an
			' empty string passes it, but either one leaves a bare ORDER BY that SQL Server
			' rejects, and the error surfaces as ApplicationException.
			strSelect &= " ORDER BY " & strOrderBy

			' Create the SqlCommand And SqlDataAdapter.
			Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				' Add command parameters.
				cmdSelect.CommandTimeout = 15
				' Each SqlParameter may sit in only one collection, so reused parameter objects
				' throw here.
				cmdSelect.Parameters.AddRange(aspParams)

				' Create the SqlDataAdapter & DataTable.
				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dtData = New clsDtPurchaseOrder()
					daData.Fill(dtData)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	''' <summary>
	''' Gets all records in the PurchaseOrder table which match the specified criteria.
	''' </summary>
	''' <param name="scConnection">A connection to the desired data source.</param>
	''' <param name="stTransaction">The transaction to enrol this command in.</param>
	''' <param name="aspParams">An array of parameters used to match records in the Select statement.</param>
	''' <returns>A typed DataTable containing the requested data.</returns>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPurchaseOrder
		' String-valued parameters use LIKE and all other values use =, and every clause must
		' match.
		Dim dtData As clsDtPurchaseOrder
		Try

			' Create list of parameter clauses.
			Dim alParameters As New Generic.List(Of String)
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' A String value containing no wildcard still goes through LIKE, so a literal "%"
				' or "_" in it is treated as a wildcard.
				If TypeOf spParam.Value Is String Then
					' Wildcards *may* be used in text fields.
					alParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Note: only equality operator is supported at this stage.
					alParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' Compose the Select statement.
			Dim strSelect As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"
			If alParameters.Count > 0 Then strSelect &= " WHERE " & Join(alParameters.ToArray, " AND ")

			' Create the SqlCommand And SqlDataAdapter.
			Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				' Add command parameters.
				cmdSelect.CommandTimeout = 15
				' Parameter objects cannot be shared with an earlier call, because AddRange throws
				' for a parameter already in another collection.
				cmdSelect.Parameters.AddRange(aspParams)

				' Create the SqlDataAdapter & DataTable.
				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dtData = New clsDtPurchaseOrder()
					daData.Fill(dtData)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

	''' <summary>
	''' Gets all records in the PurchaseOrder table which match the specified criteria.
	''' </summary>
	''' <param name="scConnection">A connection to the desired data source.</param>
	''' <param name="strOrderBy">The extent and order in which to sort the retrieved records, in the form "FieldName ASC, FieldName2 DESC".</param>
	''' <param name="stTransaction">The transaction to enrol this command in.</param>
	''' <param name="aspParams">An array of parameters used to match records in the Select statement.</param>
	''' <returns>A typed DataTable containing the requested data.</returns>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPurchaseOrder
		' Combines LIKE matching for String values with the sort rules of GetDataTableSort:
		' strOrderBy must name at least one column and pass the same pattern.
		Dim dtData As clsDtPurchaseOrder
		Try

			' Create list of parameter clauses.
			Dim alParameters As New Generic.List(Of String)
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

				' Wildcard matching applies only when Value is a String at run time. A DBNull
				' value matches nothing.
				If TypeOf spParam.Value Is String Then
					' Wildcards *may* be used in text fields.
					alParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Note: only equality operator is supported at this stage.
					alParameters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' Compose the Select statement.
			Dim strSelect As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"
			If alParameters.Count > 0 Then strSelect &= " WHERE " & Join(alParameters.ToArray, " AND ")
			' Only field names, brackets, commas and sort directions are allowed in the sort expression.
			If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*((\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' A Nothing or empty strOrderBy leaves a bare ORDER BY, which SQL Server rejects.
			strSelect &= " ORDER BY " & strOrderBy

			' Create the SqlCommand And SqlDataAdapter.
			Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
				' Add command parameters.
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				' Create the SqlDataAdapter & DataTable.
				Using daData As New SqlClient.SqlDataAdapter(cmdSelect)
					dtData = New clsDtPurchaseOrder()
					' An empty table, not Nothing, is returned when nothing matches.
					daData.Fill(dtData)
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try

		Return dtData
	End Function

#End Region

#End Region

End Class
