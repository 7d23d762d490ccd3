' Reads rows of the PurchaseOrderEntry table into either the typed clsDtPurchaseOrderEntry table
' or the typed clsDsPurchaseOrderEntry data set. Each read runs inside a connection and
' transaction that the caller supplies. Every method selects the same 19 columns and differs only
' in how its WHERE and ORDER BY clauses are formed: no filter, a single [ID] match, or one
' criterion per SqlParameter whose name, without the '@', names the column. The Like variants turn
' string-valued parameters into LIKE tests, and the others use = for every parameter. Each method
' builds a SqlCommand, fills through a SqlDataAdapter and disposes both. Any failure other than a
' thread abort is reported as an ApplicationException that wraps the original.
Partial Friend NotInheritable Class clsDbPurchaseOrderEntry

#Region "Typed DataTable"

	''' <summary>
	''' Returns rows where each parameter's column matches its value, with the criteria combined by
	''' AND. A String value is compared with LIKE, so any wildcards must already be in the value,
	''' and every other value is compared with =. With no parameters the WHERE clause is left off
	''' and every row is returned.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, _
	ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPurchaseOrderEntry
		Try
			Dim lstCriteria As New List(Of String)
			Dim strSQLStatement As String = "SELECT " & _
			 "[ItemDescription], " & _
			 "[LastUpdated], " & _
			 "[QuantityReceivedToDate], " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[PurchaseOrderID], " & _
			 "[QuantityOrdered], " & _
			 "[QuantityReceived], " & _
			 "[ItemID], " & _
			 "[OrderNumber], " & _
			 "[Price], " & _
			 "[DBTimeStamp], " & _
			 "[TaxRate], " & _
			 "[InventoryOfflineID], " & _
			 "[ShippingPerItem], " & _
			 "[OtherFeesPerItem], " & _
			 "[LastQuantityReceived], " & _
			 "[LastReceivedDate], " & _
			 "[ValnevikQuantityReceived] " & _
			 "FROM [PurchaseOrderEntry]"
			' Each parameter yields one criterion whose column is the parameter name with '@'
			' trimmed. For example, @StoreID with value 3 gives [StoreID] = @StoreID, and
			' @ItemDescription with value "Bolt%" gives [ItemDescription] LIKE @ItemDescription.
			' The name is spliced into the SQL text as a column name, so it must match a column of
			' PurchaseOrderEntry or the query fails when it runs.
			For Each sp As SqlClient.SqlParameter In aspParams
				' This check runs inside the Try, so its ApplicationException is caught below and
				' wrapped again. Passing StoreID without '@' therefore surfaces as the outer
				' "Error retrieving data" message with this message appended, and this exception
				' is kept as the InnerException.
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' DBNull.Value is not a String, so it takes the = branch. SQL's = is never true
				' against NULL, so such a criterion matches no rows.
				If TypeOf sp.Value Is String Then
					lstCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					lstCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next sp
			' WHERE is appended only when there is at least one criterion. Join puts AND between
			' criteria, so two parameters give WHERE [A] = @A AND [B] LIKE @B.
			If lstCriteria.Count > 0 Then
				strSQLStatement &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
			End If
			' The caller's transaction is attached to the command. SqlClient refuses to run a
			' command on a connection with a pending local transaction unless the command carries
			' that transaction, and running inside it also lets the read see rows written earlier
			' in the same transaction.
			Using scCmd As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
				' CommandTimeout is in seconds, so a query still running after 15 seconds fails
				' and is reported through the catch below.
				scCmd.CommandTimeout = 15
				' The caller's own SqlParameter objects are added, and they remain in this
				' command's collection after it is disposed. ADO.NET rejects a parameter already
				' held by another collection, so each call needs fresh parameter objects.
				scCmd.Parameters.AddRange(aspParams)
				Using daTemp As New SqlClient.SqlDataAdapter(scCmd)
					Dim dt As New clsDtPurchaseOrderEntry
					' Fill matches result columns to the typed table's columns by name, and when
					' no row matches the table comes back empty rather than Nothing. Returning
					' inside the Using blocks still disposes the adapter and command, which the
					' filled table does not depend on.
					daTemp.Fill(dt)
					Return dt
				End Using
			End Using
		Catch Ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown unchanged, so callers see the original exception type
			' instead of an ApplicationException wrapper.
			Throw
		Catch Ex As Exception
			' Every other failure, including SQL errors, timeouts and the parameter-name check
			' above, is wrapped with the table name and the original message, and the original
			' exception is kept as the InnerException.
			Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Applies the same filtering as GetDataTableLike, then orders the rows by strOrderBy.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
	ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPurchaseOrderEntry
		Try
			Dim lstCriteria As New List(Of String)
			Dim strSQLStatement As String = "SELECT " & _
			 "[ItemDescription], " & _
			 "[LastUpdated], " & _
			 "[QuantityReceivedToDate], " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[PurchaseOrderID], " & _
			 "[QuantityOrdered], " & _
			 "[QuantityReceived], " & _
			 "[ItemID], " & _
			 "[OrderNumber], " & _
			 "[Price], " & _
			 "[DBTimeStamp], " & _
			 "[TaxRate], " & _
			 "[InventoryOfflineID], " & _
			 "[ShippingPerItem], " & _
			 "[OtherFeesPerItem], " & _
			 "[LastQuantityReceived], " & _
			 "[LastReceivedDate], " & _
			 "[ValnevikQuantityReceived] " & _
			 "FROM [PurchaseOrderEntry]"
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				If TypeOf sp.Value Is String Then
					lstCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					lstCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next sp
			If lstCriteria.Count > 0 Then
				strSQLStatement &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
			End If
			' strOrderBy is appended as SQL text, not as a parameter, so it must be a valid ORDER
			' BY list such as [PurchaseOrderID], [ID] DESC. An empty string leaves a bare ORDER
			' BY, which fails with a syntax error reported through the catch.
			strSQLStatement &= " ORDER BY " & strOrderBy
			Using scCmd As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using daTemp As New SqlClient.SqlDataAdapter(scCmd)
					Dim dt As New clsDtPurchaseOrderEntry
					daTemp.Fill(dt)
					Return dt
				End Using
			End Using
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Fetches the rows whose [ID] equals intID, and returns an empty table, not Nothing, when no
	''' row has that ID. The ID travels as a parameter, never as SQL text.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection,
  ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDtPurchaseOrderEntry
		Try
			Dim strSQLStatement As String = "SELECT " & _
			 "[ItemDescription], " & _
			 "[LastUpdated], " & _
			 "[QuantityReceivedToDate], " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[PurchaseOrderID], " & _
			 "[QuantityOrdered], " & _
			 "[QuantityReceived], " & _
			 "[ItemID], " & _
			 "[OrderNumber], " & _
			 "[Price], " & _
			 "[DBTimeStamp], " & _
			 "[TaxRate], " & _
			 "[InventoryOfflineID], " & _
			 "[ShippingPerItem], " & _
			 "[OtherFeesPerItem], " & _
			 "[LastQuantityReceived], " & _
			 "[LastReceivedDate], " & _
			 "[ValnevikQuantityReceived] " & _
			 "FROM [PurchaseOrderEntry] WHERE [ID] = @ID"
			Using scCmd As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Integer argument, which fills the @ID
				' placeholder in the fixed WHERE clause.
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using daTemp As New SqlClient.SqlDataAdapter(scCmd)
					Dim dt As New clsDtPurchaseOrderEntry
					daTemp.Fill(dt)
					Return dt
				End Using
			End Using
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Works like GetDataTable by ID, with strOrderBy appended verbatim after the WHERE clause
	''' under the same text rules as in GetDataTableLikeSort.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String,
  ByVal scConnection As SqlClient.SqlConnection,
  ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDtPurchaseOrderEntry
		Try
			Dim strSQLStatement As String = "SELECT " & _
			 "[ItemDescription], " & _
			 "[LastUpdated], " & _
			 "[QuantityReceivedToDate], " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[PurchaseOrderID], " & _
			 "[QuantityOrdered], " & _
			 "[QuantityReceived], " & _
			 "[ItemID], " & _
			 "[OrderNumber], " & _
			 "[Price], " & _
			 "[DBTimeStamp], " & _
			 "[TaxRate], " & _
			 "[InventoryOfflineID], " & _
			 "[ShippingPerItem], " & _
			 "[OtherFeesPerItem], " & _
			 "[LastQuantityReceived], " & _
			 "[LastReceivedDate], " & _
			 "[ValnevikQuantityReceived] " & _
			 "FROM [PurchaseOrderEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Using scCmd As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using daTemp As New SqlClient.SqlDataAdapter(scCmd)
					Dim dt As New clsDtPurchaseOrderEntry
					daTemp.Fill(dt)
					Return dt
				End Using
			End Using
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & Ex.Message, Ex)
		End Try
	End Function

#End Region

#Region "Typed DataSet"

	''' <summary>
	''' Loads the whole table, unfiltered and in no guaranteed order, into a new typed data set.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
	ByVal stTransaction As SqlClient.SqlTransaction) As clsDsPurchaseOrderEntry
		Try
			Dim strSQLStatement As String = "SELECT " & _
			 "[ItemDescription], " & _
			 "[LastUpdated], " & _
			 "[QuantityReceivedToDate], " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[PurchaseOrderID], " & _
			 "[QuantityOrdered], " & _
			 "[QuantityReceived], " & _
			 "[ItemID], " & _
			 "[OrderNumber], " & _
			 "[Price], " & _
			 "[DBTimeStamp], " & _
			 "[TaxRate], " & _
			 "[InventoryOfflineID], " & _
			 "[ShippingPerItem], " & _
			 "[OtherFeesPerItem], " & _
			 "[LastQuantityReceived], " & _
			 "[LastReceivedDate], " & _
			 "[ValnevikQuantityReceived] " & _
			 "FROM [PurchaseOrderEntry]"
			Using scCmd As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				Using daTemp As New SqlClient.SqlDataAdapter(scCmd)
					Dim ds As New clsDsPurchaseOrderEntry
					' Naming the source table "PurchaseOrderEntry" makes Fill load rows into the
					' data set's table of that name. Without a name, Fill would look for a table
					' called "Table" and create one if it were missing.
					daTemp.Fill(ds, "PurchaseOrderEntry")
					Return ds
				End Using
			End Using
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: Error retrieving data from table ""PurchaseOrderEntry"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Loads the whole table as GetDataSet does, sorted by strOrderBy, which is spliced into the
	''' SQL and must be a non-empty, valid ORDER BY list.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
	ByVal stTransaction As SqlClient.SqlTransaction) As clsDsPurchaseOrderEntry
		Try
			Dim strSQLStatement As String = "SELECT " & _
			 "[ItemDescription], " & _
			 "[LastUpdated], " & _
			 "[QuantityReceivedToDate], " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[PurchaseOrderID], " & _
			 "[QuantityOrdered], " & _
			 "[QuantityReceived], " & _
			 "[ItemID], " & _
			 "[OrderNumber], " & _
			 "[Price], " & _
			 "[DBTimeStamp], " & _
			 "[TaxRate], " & _
			 "[InventoryOfflineID], " & _
			 "[ShippingPerItem], " & _
			 "[OtherFeesPerItem], " & _
			 "[LastQuantityReceived], " & _
			 "[LastReceivedDate], " & _
			 "[ValnevikQuantityReceived] " & _
			 "FROM [PurchaseOrderEntry] ORDER BY " & strOrderBy
			Using scCmd As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				Using daTemp As New SqlClient.SqlDataAdapter(scCmd)
					Dim ds As New clsDsPurchaseOrderEntry
					daTemp.Fill(ds, "PurchaseOrderEntry")
					Return ds
				End Using
			End Using
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: Error retrieving data from table ""PurchaseOrderEntry"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Unlike GetDataSetLike, every parameter is compared with =, String values included, so
	''' "Bolt%" matches only that literal text. A call with just a connection and transaction binds
	''' to the parameterless overload, and an Integer third argument binds to the ID overload. This
	''' overload is therefore reached only with SqlParameter arguments or an array of them.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
	ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPurchaseOrderEntry
		Try
			Dim lstCriteria As New List(Of String)
			Dim strSQLStatement As String = "SELECT " & _
			 "[ItemDescription], " & _
			 "[LastUpdated], " & _
			 "[QuantityReceivedToDate], " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[PurchaseOrderID], " & _
			 "[QuantityOrdered], " & _
			 "[QuantityReceived], " & _
			 "[ItemID], " & _
			 "[OrderNumber], " & _
			 "[Price], " & _
			 "[DBTimeStamp], " & _
			 "[TaxRate], " & _
			 "[InventoryOfflineID], " & _
			 "[ShippingPerItem], " & _
			 "[OtherFeesPerItem], " & _
			 "[LastQuantityReceived], " & _
			 "[LastReceivedDate], " & _
			 "[ValnevikQuantityReceived] " & _
			 "FROM [PurchaseOrderEntry]"
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Uses the same naming rule as the Like methods: @OrderNumber becomes
				' [OrderNumber] = @OrderNumber, and the criteria are joined with AND below.
				lstCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next sp
			If lstCriteria.Count > 0 Then
				strSQLStatement &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
			End If
			Using scCmd As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using daTemp As New SqlClient.SqlDataAdapter(scCmd)
					Dim ds As New clsDsPurchaseOrderEntry
					daTemp.Fill(ds, "PurchaseOrderEntry")
					Return ds
				End Using
			End Using
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: Error retrieving data from table ""PurchaseOrderEntry"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Applies the equality filter of the ParamArray GetDataSet, then appends strOrderBy after the
	''' WHERE clause. With no parameters it sorts the whole table.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
	ByVal scConnection As SqlClient.SqlConnection, _
	ByVal stTransaction As SqlClient.SqlTransaction, _
	ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPurchaseOrderEntry
		Try
			Dim lstCriteria As New List(Of String)
			Dim strSQLStatement As String = "SELECT " & _
			 "[ItemDescription], " & _
			 "[LastUpdated], " & _
			 "[QuantityReceivedToDate], " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[PurchaseOrderID], " & _
			 "[QuantityOrdered], " & _
			 "[QuantityReceived], " & _
			 "[ItemID], " & _
			 "[OrderNumber], " & _
			 "[Price], " & _
			 "[DBTimeStamp], " & _
			 "[TaxRate], " & _
			 "[InventoryOfflineID], " & _
			 "[ShippingPerItem], " & _
			 "[OtherFeesPerItem], " & _
			 "[LastQuantityReceived], " & _
			 "[LastReceivedDate], " & _
			 "[ValnevikQuantityReceived] " & _
			 "FROM [PurchaseOrderEntry]"
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				lstCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next sp
			If lstCriteria.Count > 0 Then
				strSQLStatement &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
			End If
			strSQLStatement &= " ORDER BY " & strOrderBy
			Using scCmd As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using daTemp As New SqlClient.SqlDataAdapter(scCmd)
					Dim ds As New clsDsPurchaseOrderEntry
					daTemp.Fill(ds, "PurchaseOrderEntry")
					Return ds
				End Using
			End Using
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: Error retrieving data from table ""PurchaseOrderEntry"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Data-set counterpart of GetDataTableLike: String values use LIKE, everything else uses =,
	''' and passing no parameters returns every row.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
	ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPurchaseOrderEntry
		Try
			Dim lstCriteria As New List(Of String)
			Dim strSQLStatement As String = "SELECT " & _
			 "[ItemDescription], " & _
			 "[LastUpdated], " & _
			 "[QuantityReceivedToDate], " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[PurchaseOrderID], " & _
			 "[QuantityOrdered], " & _
			 "[QuantityReceived], " & _
			 "[ItemID], " & _
			 "[OrderNumber], " & _
			 "[Price], " & _
			 "[DBTimeStamp], " & _
			 "[TaxRate], " & _
			 "[InventoryOfflineID], " & _
			 "[ShippingPerItem], " & _
			 "[OtherFeesPerItem], " & _
			 "[LastQuantityReceived], " & _
			 "[LastReceivedDate], " & _
			 "[ValnevikQuantityReceived] " & _
			 "FROM [PurchaseOrderEntry]"
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' A String with no wildcard still goes through LIKE, where it acts as an exact
				' match. Characters such as %, _ and [ in the value are read as patterns rather
				' than literal text.
				If TypeOf sp.Value Is String Then
					lstCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					lstCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next sp
			If lstCriteria.Count > 0 Then
				strSQLStatement &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
			End If
			Using scCmd As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using daTemp As New SqlClient.SqlDataAdapter(scCmd)
					Dim ds As New clsDsPurchaseOrderEntry
					daTemp.Fill(ds, "PurchaseOrderEntry")
					Return ds
				End Using
			End Using
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: Error retrieving data from table ""PurchaseOrderEntry"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Applies GetDataSetLike's filtering plus an ORDER BY on strOrderBy. The ORDER BY is added
	''' after the WHERE clause so the statement stays valid SQL.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
	ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPurchaseOrderEntry
		Try
			Dim lstCriteria As New List(Of String)
			Dim strSQLStatement As String = "SELECT " & _
			 "[ItemDescription], " & _
			 "[LastUpdated], " & _
			 "[QuantityReceivedToDate], " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[PurchaseOrderID], " & _
			 "[QuantityOrdered], " & _
			 "[QuantityReceived], " & _
			 "[ItemID], " & _
			 "[OrderNumber], " & _
			 "[Price], " & _
			 "[DBTimeStamp], " & _
			 "[TaxRate], " & _
			 "[InventoryOfflineID], " & _
			 "[ShippingPerItem], " & _
			 "[OtherFeesPerItem], " & _
			 "[LastQuantityReceived], " & _
			 "[LastReceivedDate], " & _
			 "[ValnevikQuantityReceived] " & _
			 "FROM [PurchaseOrderEntry]"
			For Each sp As SqlClient.SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				If TypeOf sp.Value Is String Then
					lstCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					lstCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next sp
			If lstCriteria.Count > 0 Then
				strSQLStatement &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
			End If
			strSQLStatement &= " ORDER BY " & strOrderBy
			Using scCmd As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddRange(aspParams)
				Using daTemp As New SqlClient.SqlDataAdapter(scCmd)
					Dim ds As New clsDsPurchaseOrderEntry
					daTemp.Fill(ds, "PurchaseOrderEntry")
					Return ds
				End Using
			End Using
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: Error retrieving data from table ""PurchaseOrderEntry"": " & Ex.Message, Ex)
		End Try
	End Function

	''' <summary>
	''' Looks up a single ID into a typed data set. VB picks this overload over the ParamArray one
	''' whenever the third argument is an Integer.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
	ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsPurchaseOrderEntry
		Try
			Dim strSQLStatement As String = "SELECT " & _
			 "[ItemDescription], " & _
			 "[LastUpdated], " & _
			 "[QuantityReceivedToDate], " & _
			 "[StoreID], " & _
			 "[ID], " & _
			 "[PurchaseOrderID], " & _
			 "[QuantityOrdered], " & _
			 "[QuantityReceived], " & _
			 "[ItemID], " & _
			 "[OrderNumber], " & _
			 "[Price], " & _
			 "[DBTimeStamp], " & _
			 "[TaxRate], " & _
			 "[InventoryOfflineID], " & _
			 "[ShippingPerItem], " & _
			 "[OtherFeesPerItem], " & _
			 "[LastQuantityReceived], " & _
			 "[LastReceivedDate], " & _
			 "[ValnevikQuantityReceived] " & _
			 "FROM [PurchaseOrderEntry] WHERE [ID] = @ID"
			Using scCmd As New SqlClient.SqlCommand(strSQLStatement, scConnection, stTransaction)
				scCmd.CommandTimeout = 15
				scCmd.Parameters.AddWithValue("@ID", intID)
				Using daTemp As New SqlClient.SqlDataAdapter(scCmd)
					Dim ds As New clsDsPurchaseOrderEntry
					' An unknown ID still returns a data set, whose PurchaseOrderEntry table is
					' simply empty.
					daTemp.Fill(ds, "PurchaseOrderEntry")
					Return ds
				End Using
			End Using
		Catch Ex As System.Threading.ThreadAbortException
			Throw
		Catch Ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: Error retrieving data from table ""PurchaseOrderEntry"": " & Ex.Message, Ex)
		End Try
	End Function

#End Region

End Class
