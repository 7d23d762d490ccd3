' Reads rows from the PurchaseOrder table into a typed DataTable (clsDtPurchaseOrder) or a typed
' DataSet (clsDsPurchaseOrder). Every method selects the same fixed column list, optionally adds a
' WHERE clause and an ORDER BY clause, and then fills the result through a SqlDataAdapter on a new
' connection made from Settings.RmsConnectionString. The WHERE clause comes either from a single
' @ID value or from caller-supplied SqlParameters, whose names, minus the '@', serve as the column
' names. The "Like" methods compare string values with LIKE and all other values with =, while the
' plain parameter overloads always use =. ORDER BY text is inserted as given after a regex check.
' No state is kept between calls, and every failure except a thread abort reaches the caller as an
' ApplicationException that wraps the original exception.
Option Explicit On
Option Strict On

Partial Friend NotInheritable Class clsDbPurchaseOrder

#Region " Public Methods "

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Returns a DataTable filled with rows from the PurchaseOrder table
	''' matching the specified criteria.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataTableLike( _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	 ) As clsDtPurchaseOrder
		' Each parameter is turned into one condition on the column named by the parameter. A
		' parameter named "@PONumber" holding the String "PO1%" becomes "[PONumber] LIKE
		' @PONumber", which matches rows whose PONumber starts with PO1. A parameter named
		' "@SupplierID" holding an Integer becomes "[SupplierID] = @SupplierID". With no
		' parameters at all, the whole table is returned.
		Try
			' build WHERE string
               Dim aslCriteria As New Generic.List(Of String)
			For Each spCurrent As SqlClient.SqlParameter In aspParams
				' The name serves both as the column name, once the '@' is stripped, and as the
				' SQL placeholder. Without the leading '@', the placeholder text would not be a
				' valid parameter reference. This exception is raised inside the Try, so the
				' caller receives it wrapped in the general retrieval error.
				If spCurrent.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					  spCurrent.ParameterName _
					 )
				End If
                   ' The choice between LIKE and = depends on the runtime type of Value, not on
                   ' the parameter's SqlDbType. A Value of Nothing or DBNull is not a String, so
                   ' it takes the = branch.
                   If TypeOf spCurrent.Value Is String Then
                       ' Trim removes '@' from both ends of the name, so "@Status" gives the
                       ' column text "[Status]". The name is placed into the SQL text as it
                       ' stands, so it must be an actual column of PurchaseOrder, or the server
                       ' rejects the query.
                       aslCriteria.Add("[" & spCurrent.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spCurrent.ParameterName)
                   Else
                       aslCriteria.Add("[" & spCurrent.ParameterName.Trim(New Char() {"@"c}) & "] = " & spCurrent.ParameterName)
                   End If
			Next
			Dim strCommand As String = "SELECT" & _
			 " [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], " & _
			 "[Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
			 "[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], " & _
			 "[OriginPOId], [MasterPO], [DiscrepancyStatus]" & _
			 " FROM [PurchaseOrder]"
			' Conditions are combined with AND, so a row must satisfy every parameter. If there
			' are no conditions, the query has no WHERE clause.
			If aslCriteria.Count > 0 Then
				strCommand &= " WHERE " & Join(aslCriteria.ToArray, " AND ")
			End If
			' The connection is opened and disposed within this call. The Using blocks dispose the
			' connection, command and adapter even when Fill throws, so the explicit Close only
			' runs on success.
			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlClient.SqlCommand(strCommand, cnSql)
					' Any query that runs longer than 15 seconds fails, and that failure is
					' rewrapped by the Catch below.
					cmSql.CommandTimeout = 15
					' The caller's own parameter objects are attached, so their values go to the
					' server as parameters and are never concatenated into the SQL text.
					cmSql.Parameters.AddRange(aspParams)

					Using daSql As New SqlClient.SqlDataAdapter(cmSql)
						' Assigning to the function name sets the return value. A new typed table
						' is created on every call, and Fill then adds the retrieved rows to it.
						GetDataTableLike = New clsDtPurchaseOrder
						daSql.Fill(GetDataTableLike)
					End Using

				End Using
				cnSql.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			  "clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & _
			  ex.Message, ex _
			  )
		End Try
	End Function

	''' <summary>
	''' Works like GetDataTableLike, with the same LIKE/= rule for each parameter, and then appends
	''' an ORDER BY clause. The parameter names are checked before the sort text, so a bad name is
	''' reported before a bad sort expression.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort( _
	  ByVal strOrderBy As String, _
		  ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	  ) As clsDtPurchaseOrder
		Try
			' build WHERE string
               Dim aslCriteria As New Generic.List(Of String)
			For Each spCurrent As SqlClient.SqlParameter In aspParams
				If spCurrent.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					  spCurrent.ParameterName _
					 )
				End If
                   If TypeOf spCurrent.Value Is String Then
                       aslCriteria.Add("[" & spCurrent.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spCurrent.ParameterName)
                   Else
                       aslCriteria.Add("[" & spCurrent.ParameterName.Trim(New Char() {"@"c}) & "] = " & spCurrent.ParameterName)
                   End If
			Next
			Dim strCommand As String = "SELECT" & _
			 " [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], " & _
			 "[Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
			 "[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], " & _
			 "[OriginPOId], [MasterPO], [DiscrepancyStatus]" & _
			 " FROM [PurchaseOrder]"
			If aslCriteria.Count > 0 Then
				strCommand &= " WHERE " & Join(aslCriteria.ToArray, " AND ")
			End If
			' sort expression may only name columns
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "^\s*((\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				' This exception is thrown inside the Try and caught by the general Catch, so the
				' caller sees it as the InnerException of the retrieval error.
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			' The check above accepts only comma-separated column names, optionally bracketed
			' or dotted and followed by ASC or DESC. That is enough for "[PONumber] DESC, [ID]", but it rejects
			' quotes, semicolons and parentheses. An empty or Nothing sort passes the check
			' and leaves ORDER BY with nothing after it, which the server rejects, so that
			' case also reaches the caller as the wrapped error.
			strCommand &= " ORDER BY " & strOrderBy
			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlClient.SqlCommand(strCommand, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)

					Using daSql As New SqlClient.SqlDataAdapter(cmSql)
						GetDataTableLikeSort = New clsDtPurchaseOrder
						daSql.Fill(GetDataTableLikeSort)
					End Using

				End Using
				cnSql.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			  "clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & _
			  ex.Message, ex _
			  )
		End Try
	End Function

#Region " GetDataTable retrieving data "

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Returns a DataTable filled with rows from the PurchaseOrder table
	''' matching the specified criteria.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataTable( _
	 ByVal intID As Integer _
	 ) As clsDtPurchaseOrder
		' Returns the rows whose ID equals intID, or an empty table if none match. The value is
		' sent as the @ID parameter rather than as text.
		Try
			Dim strCommand As String = "SELECT" & _
			 " [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], " & _
			 "[Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
			 "[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], " & _
			 "[OriginPOId], [MasterPO], [DiscrepancyStatus]" & _
			 " FROM [PurchaseOrder]" & _
			 " WHERE [ID] = @ID"
			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlClient.SqlCommand(strCommand, cnSql)
					cmSql.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
					' as an int.
					cmSql.Parameters.AddWithValue("@ID", intID)
					Using daSql As New SqlClient.SqlDataAdapter(cmSql)
						GetDataTable = New clsDtPurchaseOrder
						daSql.Fill(GetDataTable)
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			  "clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & _
			  ex.Message, ex _
			  )
		End Try
	End Function

#End Region

#Region " GetDataTable retrieving data sorted "

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Returns a DataTable filled with rows from the PurchaseOrder table
	''' matching the specified criteria.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal intID As Integer _
	 ) As clsDtPurchaseOrder
		' The sort text is validated before the command is built, with the same regex as the other
		' sort methods. The WHERE clause here is fixed to a single ID, so any ORDER BY only orders
		' the rows that share that ID.
		Try
			' sort expression may only name columns
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "^\s*((\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			Dim strCommand As String = "SELECT" & _
			 " [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], " & _
			 "[Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
			 "[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], " & _
			 "[OriginPOId], [MasterPO], [DiscrepancyStatus]" & _
			 " FROM [PurchaseOrder]" & _
			 " WHERE [ID] = @ID" & _
			 " ORDER BY " & strOrderBy
			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlClient.SqlCommand(strCommand, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddWithValue("@ID", intID)
					Using daSql As New SqlClient.SqlDataAdapter(cmSql)
						GetDataTableSort = New clsDtPurchaseOrder
						daSql.Fill(GetDataTableSort)
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			  "clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & _
			  ex.Message, ex _
			  )
		End Try
	End Function

#End Region

#End Region

#Region " Friend Methods "

#Region " GetDataSet retrieving data "

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Returns a DataSet filled with rows from the PurchaseOrder table.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSet() As clsDsPurchaseOrder
		' Loads every row of PurchaseOrder, unfiltered and in server order. A call of GetDataSet()
		' with no arguments resolves to this overload rather than to the ParamArray overload, and
		' both issue the same query when no parameters are given.
		Try
			Dim strCommand As String = "SELECT" & _
			 " [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], " & _
			 "[Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
			 "[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], " & _
			 "[OriginPOId], [MasterPO], [DiscrepancyStatus]" & _
			 " FROM [PurchaseOrder]"
			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlClient.SqlCommand(strCommand, cnSql)
					cmSql.CommandTimeout = 15
					Using daSql As New SqlClient.SqlDataAdapter(cmSql)
						GetDataSet = New clsDsPurchaseOrder
						' The rows are placed in the DataSet table named "PurchaseOrder". Fill
						' uses the typed set's table of that name if one exists and otherwise
						' creates it.
						daSql.Fill(GetDataSet, "PurchaseOrder")
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			  "clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & _
			  ex.Message, ex _
			  )
		End Try
	End Function

#End Region

#Region " GetDataSet retrieving data sorted "

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Returns a DataSet filled with rows from the PurchaseOrder table.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String _
	 ) As clsDsPurchaseOrder
		' Loads the whole table, ordered by the checked sort text. If the regex check fails, no
		' connection is opened.
		Try
			' sort expression may only name columns
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "^\s*((\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			Dim strCommand As String = "SELECT" & _
			 " [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], " & _
			 "[Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
			 "[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], " & _
			 "[OriginPOId], [MasterPO], [DiscrepancyStatus]" & _
			 " FROM [PurchaseOrder]" & _
			 " ORDER BY " & strOrderBy
			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlClient.SqlCommand(strCommand, cnSql)
					cmSql.CommandTimeout = 15
					Using daSql As New SqlClient.SqlDataAdapter(cmSql)
						GetDataSetSort = New clsDsPurchaseOrder
						daSql.Fill(GetDataSetSort, "PurchaseOrder")
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			  "clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & _
			  ex.Message, ex _
			  )
		End Try
	End Function

#End Region

#Region " GetDataSet retrieving data by parameters "

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Returns a DataSet filled with rows from the PurchaseOrder table
	''' matching the specified criteria.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Shared Function GetDataSet( _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	 ) As clsDsPurchaseOrder
		' Unlike the Like methods, this overload builds every condition with =, even for strings.
		' For example, "@POTitle" set to "Office%" matches only a title that is literally
		' "Office%". With no parameters it returns the same result as the parameterless
		' GetDataSet.
		Try
			' build WHERE string
               Dim aslCriteria As New Generic.List(Of String)
			For Each spCurrent As SqlClient.SqlParameter In aspParams
				If spCurrent.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					  spCurrent.ParameterName _
					 )
				End If
				' The column name is derived from the parameter name exactly as in the Like
				' methods: the '@' is trimmed from both ends and the result is bracketed.
				aslCriteria.Add("[" & spCurrent.ParameterName.Trim(New Char() {"@"c}) & "] = " & spCurrent.ParameterName)
			Next
			Dim strCommand As String = "SELECT" & _
			 " [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], " & _
			 "[Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
			 "[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], " & _
			 "[OriginPOId], [MasterPO], [DiscrepancyStatus]" & _
			 " FROM [PurchaseOrder]"
			If aslCriteria.Count > 0 Then
				strCommand &= " WHERE " & Join(aslCriteria.ToArray, " AND ")
			End If
			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlClient.SqlCommand(strCommand, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)
					Using daSql As New SqlClient.SqlDataAdapter(cmSql)
						GetDataSet = New clsDsPurchaseOrder
						daSql.Fill(GetDataSet, "PurchaseOrder")
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			  "clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & _
			  ex.Message, ex _
			  )
		End Try
	End Function

	''' <summary>
	''' This overload filters with = on each parameter and then sorts. It is chosen over
	''' GetDataSetSort(String) only when at least one parameter follows the sort string, and the
	''' WHERE clause is built before the sort text is checked.
	''' </summary>
	Friend Shared Function GetDataSetSort( _
		  ByVal strOrderBy As String, _
	  ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	  ) As clsDsPurchaseOrder
		Try
			' build WHERE string
               Dim aslCriteria As New Generic.List(Of String)
			For Each spCurrent As SqlClient.SqlParameter In aspParams
				If spCurrent.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					  spCurrent.ParameterName _
					 )
				End If
				aslCriteria.Add("[" & spCurrent.ParameterName.Trim(New Char() {"@"c}) & "] = " & spCurrent.ParameterName)
			Next
			Dim strCommand As String = "SELECT" & _
			 " [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], " & _
			 "[Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
			 "[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], " & _
			 "[OriginPOId], [MasterPO], [DiscrepancyStatus]" & _
			 " FROM [PurchaseOrder]"
			If aslCriteria.Count > 0 Then
				strCommand &= " WHERE " & Join(aslCriteria.ToArray, " AND ")
			End If
			' sort expression may only name columns
			If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "^\s*((\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			End If
			strCommand &= " ORDER BY " & strOrderBy
			Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cnSql.Open()
				Using cmSql As New SqlClient.SqlCommand(strCommand, cnSql)
					cmSql.CommandTimeout = 15
					cmSql.Parameters.AddRange(aspParams)
					Using daSql As New SqlClient.SqlDataAdapter(cmSql)
						GetDataSetSort = New clsDsPurchaseOrder
						daSql.Fill(GetDataSetSort, "PurchaseOrder")
					End Using
				End Using
				cnSql.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			  "clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & _
			  ex.Message, ex _
			  )
		End Try
	End Function

#End Region

       ''' <summary>
       ''' DataSet counterpart of GetDataTableLike: the same LIKE/= rule for each parameter, with
       ''' the rows placed into the "PurchaseOrder" table of a new clsDsPurchaseOrder.
       ''' </summary>
       Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPurchaseOrder
           Try
               ' build WHERE string
               Dim aslCriteria As New Generic.List(Of String)
               For Each spCurrent As SqlClient.SqlParameter In aspParams
                   If spCurrent.ParameterName.StartsWith("@") = False Then
                       Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                         spCurrent.ParameterName _
                        )
                   End If
                   ' A string value is matched as a LIKE pattern, so % and _ inside it act as
                   ' wildcards. A value such as "50%" therefore matches every row starting with
                   ' 50, not only the literal text "50%".
                   If TypeOf spCurrent.Value Is String Then
                       aslCriteria.Add("[" & spCurrent.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spCurrent.ParameterName)
                   Else
                       aslCriteria.Add("[" & spCurrent.ParameterName.Trim(New Char() {"@"c}) & "] = " & spCurrent.ParameterName)
                   End If
               Next
               Dim strCommand As String = "SELECT" & _
                " [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [PONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], " & _
                "[Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], [ExchangeRate], [OtherPOID], [InventoryLocation], " & _
                "[IsPlaced], [DatePlaced], [BatchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], " & _
                "[OriginPOId], [MasterPO], [DiscrepancyStatus]" & _
                " FROM [PurchaseOrder]"
               ' With no parameters, the WHERE clause is left out, and the whole table is loaded
               ' as in the parameterless GetDataSet.
               If aslCriteria.Count > 0 Then
                   strCommand &= " WHERE " & Join(aslCriteria.ToArray, " AND ")
               End If
               Using cnSql As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                   cnSql.Open()
                   Using cmSql As New SqlClient.SqlCommand(strCommand, cnSql)
                       cmSql.CommandTimeout = 15
                       ' The same parameter objects that named the columns above are bound here.
                       ' As a result, each placeholder in the WHERE text has a matching parameter
                       ' in the command.
                       cmSql.Parameters.AddRange(aspParams)
                       Using daSql As New SqlClient.SqlDataAdapter(cmSql)
                           GetDataSetLike = New clsDsPurchaseOrder
                           daSql.Fill(GetDataSetLike, "PurchaseOrder")
                       End Using
                   End Using
                   cnSql.Close()
               End Using
           Catch ex As Threading.ThreadAbortException
               Throw
           Catch ex As Exception
               ' The message prefix reads GetDataSet for every DataSet method, so the
               ' InnerException is what distinguishes the actual cause.
               Throw New ApplicationException( _
                 "clsDbPurchaseOrder.GetDataSet: Error retrieving data from table ""PurchaseOrder"": " & _
                 ex.Message, ex _
                 )
           End Try
       End Function

#End Region

End Class
