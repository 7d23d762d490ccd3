Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbPurchaseOrder

#Region " GetDataSet "

	''' <summary>
	''' Retrieves rows from table 'PurchaseOrder' where the columns match with
	''' the <c>values</c> parameters.
	''' </summary>
	''' <param name="strOrderBy">Column names (comma delimited) to sort by.</param>
	''' <param name="aspParams">Columns to search with.  Value pairs specified in a SqlParameter where
	''' <c>ParameterName</c> is the name of the column and Value is the value to select
	''' by.</param>
	''' <exception cref="System.ApplicationException"></exception>
	''' <note>A "LIKE" condition will be used if the Value is a string,
	''' otherwise an "=" condition will be used.</note>
	Friend Overloads Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrder
		Try
			Dim alsConditions As New List(Of String)
			' Column names are bracketed because some, such as [To], are reserved words in T-SQL.
			Dim sSQL As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"

			' With ParamArray, a call with no parameters gives an empty array, so the loop adds
			' nothing.
			For Each spParam As SqlParameter In aspParams
				' This check runs inside Try, so its message reaches the caller wrapped in the
				' ApplicationException raised below.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					' The column name is the parameter name with '@' trimmed from both ends. For
					' example, "@PONumber" with value "PO1%" gives "[PONumber] LIKE @PONumber".
					' The caller supplies any % or _ wildcards; a string without them must match
					' the whole value.
					alsConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Any value that is not a String gets an "=" condition, including DBNull and
					' Nothing.
					alsConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If alsConditions.Count > 0 Then
				' Conditions are joined with AND. With no parameters there is no WHERE clause and
				' every row is returned.
				sSQL &= " WHERE " & Join(alsConditions.ToArray, " AND ")
			End If

			' strOrderBy is inserted as SQL text, not as a parameter. It must be a non-empty
			' column list such as "[PONumber], [DateCreated] DESC"; otherwise the statement fails
			' and an ApplicationException is thrown.
			sSQL &= " ORDER BY " & strOrderBy

			Using scnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scnConnection.Open()
				Using cmdCommand As New SqlCommand(sSQL, scnConnection)
					' Fifteen seconds, half the SqlCommand default of 30.
					cmdCommand.CommandTimeout = 15
					' A SqlParameter can belong to only one parameter collection, so each call
					' needs fresh parameter objects. Passing one already added to another command
					' makes AddRange throw, which reaches the caller as an ApplicationException.
					cmdCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(cmdCommand)
						GetDataSetLikeSort = New clsDsPurchaseOrder
						' Filling under the name "PurchaseOrder" loads the typed data set's table
						' of that name instead of adding a generic table.
						sdaAdapter.Fill(GetDataSetLikeSort, "PurchaseOrder")
					End Using
				End Using
				' The Using block still closes the connection when Fill throws; this call only
				' covers the normal path.
				scnConnection.Close()
			End Using
		Catch exError As System.Threading.ThreadAbortException
			' A thread abort is rethrown as it is, so it is not wrapped in an ApplicationException
			' like the other errors below.
			Throw
		Catch exError As Exception
			' The original exception is kept as InnerException, and its message is appended after
			' the context prefix.
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Retrieves rows from table 'PurchaseOrder' where the columns match with
	''' the <c>values</c> parameters.
	''' </summary>
	''' <param name="intID">PurchaseOrder ID.</param>
	''' <exception cref="System.ApplicationException"></exception>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsPurchaseOrder
		Try
			Dim sSQL As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder] WHERE [ID] = @ID"

			Using scnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scnConnection.Open()
				Using cmdCommand As New SqlCommand(sSQL, scnConnection)
					cmdCommand.CommandTimeout = 15
					cmdCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaAdapter As New SqlDataAdapter(cmdCommand)
						GetDataSet = New clsDsPurchaseOrder
						sdaAdapter.Fill(GetDataSet, "PurchaseOrder")
					End Using
				End Using
				scnConnection.Close()
			End Using
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Retrieves rows from table 'PurchaseOrder' where the columns match with
	''' the <c>values</c> parameters.
	''' </summary>
	''' <param name="strOrderBy">Column names (comma delimited) to sort by.</param>
	''' <param name="intID">PurchaseOrder ID.</param>
	''' <exception cref="System.ApplicationException"></exception>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsPurchaseOrder
		Try
			' Only rows with this ID are returned, and the sort applies among them. strOrderBy
			' goes into the SQL text as it is and must name valid columns.
			Dim sSQL As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using scnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scnConnection.Open()
				Using cmdCommand As New SqlCommand(sSQL, scnConnection)
					cmdCommand.CommandTimeout = 15
					cmdCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaAdapter As New SqlDataAdapter(cmdCommand)
						GetDataSetSort = New clsDsPurchaseOrder
						sdaAdapter.Fill(GetDataSetSort, "PurchaseOrder")
					End Using
				End Using
				scnConnection.Close()
			End Using
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Retrieves a single row of data from the table 'PurchaseOrder'.
	''' </summary>
	''' <param name="intID">PurchaseOrder ID.</param>
	''' <exception cref="System.ApplicationException"></exception>
	Friend Overloads Shared Function GetRecord(ByVal intID As Integer) As clsDsPurchaseOrder
		Try
			' Returns a data set, not a row. It holds every row whose ID matches, or an empty
			' table if none do.
			Dim sSQL As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder] WHERE [ID] = @ID"

			Using scnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scnConnection.Open()
				Using cmdCommand As New SqlCommand(sSQL, scnConnection)
					cmdCommand.CommandTimeout = 15
					cmdCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaAdapter As New SqlDataAdapter(cmdCommand)
						GetRecord = New clsDsPurchaseOrder
						sdaAdapter.Fill(GetRecord, "PurchaseOrder")
					End Using
				End Using
				scnConnection.Close()
			End Using
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetRecord: Error retrieving data from table ""PurchaseOrder"": " & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Retrieves rows from table 'PurchaseOrder' where the columns match with
	''' the <c>values</c> parameters.
	''' </summary>
	''' <param name="aspParams">Columns to search with.  Value pairs specified in a SqlParameter where
	''' <c>ParameterName</c> is the name of the column and Value is the value to select
	''' by.</param>
	''' <exception cref="System.ApplicationException"></exception>
	Friend Overloads Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrder
		Try
			Dim alsConditions As New List(Of String)
			Dim sSQL As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Every condition here uses "=", so a string value containing % or _ is compared
				' literally rather than as a pattern.
				alsConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' With no parameters, every row in the table is returned.
			If alsConditions.Count > 0 Then
				sSQL &= " WHERE " & Join(alsConditions.ToArray, " AND ")
			End If

			Using scnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scnConnection.Open()
				Using cmdCommand As New SqlCommand(sSQL, scnConnection)
					cmdCommand.CommandTimeout = 15
					cmdCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(cmdCommand)
						GetRecord = New clsDsPurchaseOrder
						sdaAdapter.Fill(GetRecord, "PurchaseOrder")
					End Using
				End Using
				scnConnection.Close()
			End Using
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetRecord: Error retrieving data from table ""PurchaseOrder"": " & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Retrieves rows from table 'PurchaseOrder' where the columns match with
	''' the <c>values</c> parameters.
	''' </summary>
	''' <param name="aspParams">Columns to search with.  Value pairs specified in a SqlParameter where
	''' <c>ParameterName</c> is the name of the column and Value is the value to select
	''' by.</param>
	''' <exception cref="System.ApplicationException"></exception>
	''' <note>A "LIKE" condition will be used if the Value is a string,
	''' otherwise an "=" condition will be used.</note>
	Friend Overloads Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrder
		Try
			Dim alsConditions As New List(Of String)
			Dim sSQL As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Strings become LIKE conditions and all other values use "=". There is no ORDER
				' BY, so row order is not fixed.
				If TypeOf spParam.Value Is String Then
					alsConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alsConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If alsConditions.Count > 0 Then
				sSQL &= " WHERE " & Join(alsConditions.ToArray, " AND ")
			End If

			Using scnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scnConnection.Open()
				Using cmdCommand As New SqlCommand(sSQL, scnConnection)
					cmdCommand.CommandTimeout = 15
					cmdCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(cmdCommand)
						GetRecordLike = New clsDsPurchaseOrder
						sdaAdapter.Fill(GetRecordLike, "PurchaseOrder")
					End Using
				End Using
				scnConnection.Close()
			End Using
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetRecord: Error retrieving data from table ""PurchaseOrder"": " & exError.Message, exError)
		End Try
	End Function

#End Region

#Region " GetDataRow "

	''' <summary>
	''' Retrieves the first row from the 'PurchaseOrder' table into a data row.
	''' </summary>
	''' <param name="scConnection">The connection to use to retrieve the row.</param>
	''' <exception cref="System.ApplicationException"></exception>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrPurchaseOrder
		' Stays Nothing when no row matches, so callers must test for Nothing.
		GetDataRow = Nothing
		Try
			Dim sSQL As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"

			' The caller owns scConnection and it is never closed here. If it is closed, Fill
			' opens it and closes it again afterwards; if it is open, it stays open.
			Using cmdCommand As New SqlCommand(sSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				Using sdaAdapter As New SqlDataAdapter(cmdCommand)
					Using dtPurchaseOrder As New clsDtPurchaseOrder
						sdaAdapter.Fill(dtPurchaseOrder)
						' Without ORDER BY, the first row is whichever row the server returns
						' first. All matching rows are still read just to keep one.
						If dtPurchaseOrder.Rows.Count > 0 Then
							GetDataRow = CType(dtPurchaseOrder.Rows(0), clsDrPurchaseOrder)
						End If
					End Using
				End Using
			End Using
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataRow: Error retrieving data from table ""PurchaseOrder"": " & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Retrieves the first row from the 'PurchaseOrder' table into a data row.
	''' </summary>
	''' <param name="scConnection">The connection to use to retrieve the row.</param>
	''' <param name="aspParams">Columns to search with.  Value pairs specified in a SqlParameter where
	''' <c>ParameterName</c> is the name of the column and Value is the value to select
	''' by.</param>
	''' <exception cref="System.ApplicationException"></exception>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrPurchaseOrder
		GetDataRow = Nothing
		Try
			Dim alsConditions As New List(Of String)
			Dim sSQL As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				alsConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' With no parameters, the first row of the whole table is returned.
			If alsConditions.Count > 0 Then
				sSQL &= " WHERE " & Join(alsConditions.ToArray, " AND ")
			End If

			' The command runs on the caller's connection and is not wrapped in a Using block for
			' the connection, so the connection outlives this call.
			Using cmdCommand As New SqlCommand(sSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(cmdCommand)
					Using dtPurchaseOrder As New clsDtPurchaseOrder
						sdaAdapter.Fill(dtPurchaseOrder)
						If dtPurchaseOrder.Rows.Count > 0 Then
							GetDataRow = CType(dtPurchaseOrder.Rows(0), clsDrPurchaseOrder)
						End If
					End Using
				End Using
			End Using
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataRow: Error retrieving data from table ""PurchaseOrder"": " & exError.Message, exError)
		End Try
	End Function

	''' <summary>
	''' Retrieves the first row from the 'PurchaseOrder' table into a data row.
	''' </summary>
	''' <param name="scConnection">The connection to use to retrieve the row.</param>
	''' <param name="aspParams">Columns to search with.  Value pairs specified in a SqlParameter where
	''' <c>ParameterName</c> is the name of the column and Value is the value to select
	''' by.</param>
	''' <exception cref="System.ApplicationException"></exception>
	''' <note>A "LIKE" condition will be used if the Value is a string,
	''' otherwise an "=" condition will be used.</note>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrPurchaseOrder
		GetDataRowLike = Nothing
		Try
			Dim alsConditions As New List(Of String)
			Dim sSQL As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Strings become LIKE patterns, so a value such as "10%" can match several rows,
				' and only the first one returned is kept.
				If TypeOf spParam.Value Is String Then
					alsConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alsConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If alsConditions.Count > 0 Then
				sSQL &= " WHERE " & Join(alsConditions.ToArray, " AND ")
			End If

			Using cmdCommand As New SqlCommand(sSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(cmdCommand)
					Using dtPurchaseOrder As New clsDtPurchaseOrder
						sdaAdapter.Fill(dtPurchaseOrder)
						If dtPurchaseOrder.Rows.Count > 0 Then
							GetDataRowLike = CType(dtPurchaseOrder.Rows(0), clsDrPurchaseOrder)
						End If
					End Using
				End Using
			End Using
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataRow: Error retrieving data from table ""PurchaseOrder"": " & exError.Message, exError)
		End Try
	End Function

#End Region

End Class
