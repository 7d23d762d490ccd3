Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPurchaseOrder

	#Region "Public procedural interface"
	' ===============================================================================
	'  Public procedural interface
	' ===============================================================================

	''' <summary>
	''' Reads records from the PurchaseOrder table and returns them as a 
	''' clsDtPurchaseOrder object
	''' </summary>
	''' <returns>clsDtPurchaseOrder object populated with matching records</returns>
	Friend Shared Function GetDataTable(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDtPurchaseOrder
		Try
			Const strSelect As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], " & _
				"[To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
				"[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], " & _
				"[OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
				"[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], " & _
				"[CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], " & _
				"[CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] " & _
				"FROM [PurchaseOrder] " & _
				"WHERE [ID] = @ID"

			' The transaction must be passed when the connection has a pending one, or ADO.NET
			' rejects the command. Nothing is accepted when there is none.
			Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				' A 15-second limit replaces the ADO.NET default of 30, so a blocked read fails
				' sooner.
				scCommand.CommandTimeout = 15
				' AddWithValue infers the parameter type from the Integer argument.
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDtPurchaseOrder

					' Rows are loaded into the typed table. When no row matches, an empty table is
					' returned rather than Nothing.
					sdaDataAdapter.Fill(dtDataTable)
					Return dtDataTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' Do not log ThreadAbortException that occurs when a report is terminated
			Throw
		Catch ex As Exception
			' Other errors are wrapped with the method and table name, and the original exception
			' is kept as InnerException. A ThreadAbortException is rethrown before this point, so
			' it is never wrapped.
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Reads records from the PurchaseOrder table ordered by the specified field(s), and returns them as a 
	''' clsDtPurchaseOrder object
	''' </summary>
	''' <returns>clsDtPurchaseOrder object populated with matching records</returns>
	Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDtPurchaseOrder
		Try
			' This is a variable rather than a Const because the checked sort text is appended at
			' run time.
			Dim strSelect As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], " & _
				"[To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
				"[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], " & _
				"[OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
				"[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], " & _
				"[CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], " & _
				"[CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] " & _
				"FROM [PurchaseOrder] " & _
				"WHERE [ID] = @ID ORDER BY " & SafeOrderBy(strOrderBy)

			Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dtDataTable As New clsDtPurchaseOrder

					sdaDataAdapter.Fill(dtDataTable)
					Return dtDataTable
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' Do not log ThreadAbortException that occurs when a report is terminated
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Returns the list of PurchaseOrder records
	''' </summary>
	''' <returns>clsDsPurchaseOrder object populated with matching records</returns>
	Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDsPurchaseOrder
		Try
			Const strSelect As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], " & _
				"[To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
				"[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], " & _
				"[OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
				"[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], " & _
				"[CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], " & _
				"[CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] " & _
				"FROM [PurchaseOrder]"

			' With no WHERE clause, every row in the table is read.
			Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dsDataSet As New clsDsPurchaseOrder

					' The name "PurchaseOrder" makes Fill load rows into the typed dataset's
					' existing table of that name instead of creating a new untyped table.
					sdaDataAdapter.Fill(dsDataSet, "PurchaseOrder")
					Return dsDataSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' Do not log ThreadAbortException that occurs when a report is terminated
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Returns the list of PurchaseOrder records ordered by the specified field(s)
	''' </summary>
	''' <returns>clsDsPurchaseOrder object populated with matching records</returns>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDsPurchaseOrder
		Try
			' This is a variable because the checked sort text is appended at run time.
			Dim strSelect As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], " & _
				"[To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
				"[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], " & _
				"[OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
				"[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], " & _
				"[CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], " & _
				"[CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] " & _
				"FROM [PurchaseOrder] " & _
				"ORDER BY " & SafeOrderBy(strOrderBy)

			Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15

				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dsDataSet As New clsDsPurchaseOrder

					' Rows go into the dataset's existing "PurchaseOrder" table in the order given
					' by the sort string.
					sdaDataAdapter.Fill(dsDataSet, "PurchaseOrder")
					Return dsDataSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' Do not log ThreadAbortException that occurs when a report is terminated
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a filtered list of PurchaseOrder records
	''' </summary>
	''' <returns>clsDsPurchaseOrder object populated with matching records</returns>
	Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrder
		Try
			Dim listSqlWhere As New List(Of String)
			' This stays Nothing until at least one filter parameter is supplied.
			Dim strSqlWhere As String
			Dim strSelect As String

			' Build select
			strSelect = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], " & _
				"[To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
				"[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], " & _
				"[OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
				"[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], " & _
				"[CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], " & _
				"[CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] " & _
				"FROM [PurchaseOrder]"

			' Build the WHERE clause
			For Each sp As SqlParameter In aspParams
				' The parameter name is reused as the SQL placeholder, so without '@' the name
				' would be read as a column rather than a parameter.
				If sp.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' The column name comes from the parameter name, so a parameter must be named
				' after its column. For example "@SupplierID" becomes "[SupplierID] =
				' @SupplierID". Trim removes every leading and trailing '@'.
				listSqlWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			' With no parameters, strSqlWhere stays Nothing, which concatenates as an empty
			' string, so every row is returned.
			If listSqlWhere.Count > 0 Then
				' All conditions are joined with AND, so a row must match every parameter. The
				' leading space is needed because the select text ends at "[PurchaseOrder]". For
				' example, "@StoreID" and "@Status" give " WHERE [StoreID] = @StoreID AND [Status]
				' = @Status".
				strSqlWhere = " WHERE " & Join(listSqlWhere.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSelect & strSqlWhere, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' The caller's SqlParameter objects are added to this command's collection.
				' ADO.NET lets a parameter belong to only one collection, so the same objects
				' cannot be added to another command afterwards.
				scCommand.Parameters.AddRange(aspParams)

				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dsDataSet As New clsDsPurchaseOrder

					' Rows go into the typed "PurchaseOrder" table. When nothing matches, that
					' table is left empty.
					sdaDataAdapter.Fill(dsDataSet, "PurchaseOrder")
					Return dsDataSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' Do not log ThreadAbortException that occurs when a report is terminated
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a filtered list of PurchaseOrder records ordered by the specified field(s)
	''' </summary>
	''' <returns>clsDsPurchaseOrder object populated with matching records</returns>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrder
		Try
			Dim listSqlWhere As New List(Of String)
			Dim strSqlWhere As String
			Dim strSelect As String

			' Build select
			strSelect = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], " & _
				"[To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
				"[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], " & _
				"[OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
				"[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], " & _
				"[CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], " & _
				"[CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] " & _
				"FROM [PurchaseOrder]"

			' Build the WHERE clause
			For Each sp As SqlParameter In aspParams
				If sp.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				listSqlWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next

			If listSqlWhere.Count > 0 Then
				' All conditions are joined with AND. The leading space separates them from
				' "[PurchaseOrder]".
				strSqlWhere = " WHERE " & Join(listSqlWhere.ToArray, " AND ")
			End If

			' ORDER BY must follow the optional WHERE clause. The sort text is checked before the
			' command is created, so an invalid sort fails without querying the database.
			Using scCommand As New SqlCommand(strSelect & strSqlWhere & " ORDER BY " & SafeOrderBy(strOrderBy), scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dsDataSet As New clsDsPurchaseOrder

					sdaDataAdapter.Fill(dsDataSet, "PurchaseOrder")
					Return dsDataSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' Do not log ThreadAbortException that occurs when a report is terminated
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a filtered list of PurchaseOrder records
	''' </summary>
	''' <returns>clsDsPurchaseOrder object populated with matching records</returns>
	Friend Shared Function GetDataSetLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrder
		Try
			Dim listSqlWhere As New List(Of String)
			Dim strSqlWhere As String
			Dim strSelect As String

			' Build select
			strSelect = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], " & _
				"[To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
				"[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], " & _
				"[OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
				"[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], " & _
				"[CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], " & _
				"[CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] " & _
				"FROM [PurchaseOrder]"

			' Build the WHERE clause
			For Each sp As SqlParameter In aspParams
				If sp.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Only String values are compared with LIKE. The caller supplies any % or _
				' wildcards, and a value without them behaves as an exact match. Every other value
				' type is compared with equality.
				If TypeOf sp.Value Is String Then
					listSqlWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					listSqlWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			If listSqlWhere.Count > 0 Then
				' All conditions are joined with AND, whether each one uses LIKE or equality.
				strSqlWhere = " WHERE " & Join(listSqlWhere.ToArray, " AND ")
			End If

			Using scCommand As New SqlCommand(strSelect & strSqlWhere, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dsDataSet As New clsDsPurchaseOrder

					' Rows go into the typed "PurchaseOrder" table.
					sdaDataAdapter.Fill(dsDataSet, "PurchaseOrder")
					Return dsDataSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' Do not log ThreadAbortException that occurs when a report is terminated
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Returns a filtered list of PurchaseOrder records ordered by the specified field(s)
	''' </summary>
	''' <returns>clsDsPurchaseOrder object populated with matching records</returns>
	Friend Shared Overloads Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrder
		Try
			Dim listSqlWhere As New List(Of String)
			Dim strSqlWhere As String
			Dim strSelect As String

			' Build select
			strSelect = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], " & _
				"[To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
				"[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], " & _
				"[OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
				"[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], " & _
				"[CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], " & _
				"[CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] " & _
				"FROM [PurchaseOrder]"

			' Build the WHERE clause
			For Each sp As SqlParameter In aspParams
				If sp.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' String values use LIKE and all other types use equality, as in GetDataSetLike.
				If TypeOf sp.Value Is String Then
					listSqlWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					listSqlWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			If listSqlWhere.Count > 0 Then
				strSqlWhere = " WHERE " & Join(listSqlWhere.ToArray, " AND ")
			End If

			' ORDER BY follows the optional WHERE clause, and the sort text is checked before any
			' query runs.
			Using scCommand As New SqlCommand(strSelect & strSqlWhere & " ORDER BY " & SafeOrderBy(strOrderBy), scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)

				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dsDataSet As New clsDsPurchaseOrder

					sdaDataAdapter.Fill(dsDataSet, "PurchaseOrder")
					Return dsDataSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' Do not log ThreadAbortException that occurs when a report is terminated
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Reads records from the PurchaseOrder table and returns them as a 
	''' clsDsPurchaseOrder object with a single table named "PurchaseOrder" 
	''' </summary>
	''' <returns>clsDsPurchaseOrder object populated with matching records</returns>
	Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDsPurchaseOrder
		Try
			Const strSelect As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], " & _
				"[To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
				"[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], " & _
				"[OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
				"[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], " & _
				"[CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], " & _
				"[CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] " & _
				"FROM [PurchaseOrder] " & _
				"WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)

				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dsDataSet As New clsDsPurchaseOrder

					' Rows go into the typed "PurchaseOrder" table. No match leaves it empty.
					sdaDataAdapter.Fill(dsDataSet, "PurchaseOrder")
					Return dsDataSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' Do not log ThreadAbortException that occurs when a report is terminated
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Reads the specified record from the PurchaseOrder table and returns it as a 
	''' clsDsPurchaseOrder object with a single table named "PurchaseOrder" 
	''' </summary>
	''' <returns>clsDsPurchaseOrder object populated with matching records</returns>
	Friend Shared Overloads Function GetRecord(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDsPurchaseOrder
		Try
			Const strSelect As String = "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], " & _
				"[To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
				"[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], " & _
				"[OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
				"[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], " & _
				"[CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], " & _
				"[CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId], [MasterPO], [DiscrepancyStatus] " & _
				"FROM [PurchaseOrder] " & _
				"WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				' The ID is passed as a parameter, so the query text is the same for every ID.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaDataAdapter As New SqlDataAdapter(scCommand)
					Dim dsDataSet As New clsDsPurchaseOrder

					' The dataset is returned even when no row has this ID, so callers must check
					' the row count.
					sdaDataAdapter.Fill(dsDataSet, "PurchaseOrder")
					Return dsDataSet
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' Do not log ThreadAbortException that occurs when a report is terminated
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrder.GetRecord: Error retrieving data from table ""PurchaseOrder"": " & ex.Message, ex)
		End Try
	End Function
	#End Region

	''' <summary>
	''' Accepts only a list of column names, each optionally followed by ASC or DESC
	''' </summary>
	Private Shared Function SafeOrderBy(strOrderBy As String) As String
		' A sort string passes only if it is one or more comma-separated plain, bracketed or
		' dotted names, each optionally followed by ASC or DESC in any case. For example
		' "PONumber DESC, [ID]" passes, while another word or anything with a semicolon, quote,
		' parenthesis or comment marker fails. Nothing and the empty string also fail, so every
		' Sort method needs a real sort string.
		If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*(\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
			' This ArgumentException reaches callers wrapped in the ApplicationException thrown by
			' the Sort method's catch block.
			Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
		End If
		' The text is returned unchanged, including brackets and surrounding spaces, and is
		' spliced directly into the SQL.
		Return strOrderBy
	End Function
End Class
