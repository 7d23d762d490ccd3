' Reads rows from the PurchaseOrder table into this class's typed containers: a single typed row,
' a typed data table or a typed data set. Every method builds a SELECT over the same fixed column
' list, runs it as a SqlCommand with a 15-second timeout on the caller's connection, and has a
' SqlDataAdapter fill a new container. The variants differ only in the WHERE and ORDER BY text
' they append: a fixed [ID] = @ID filter, filters built from caller-supplied SqlParameters
' (equality, or LIKE for string values), or caller-supplied sort text. No state is kept between
' calls. Each method creates and disposes its own command and adapter, while the connection stays
' the caller's.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPurchaseOrder

#Region "Get"

   ''' <summary>
   ''' Looks up one purchase order by its ID and returns the first matching typed row, or Nothing
   ''' when no row matches. The row is taken from a clsDtPurchaseOrder that the adapter filled, so
   ''' the cast to clsDrPurchaseOrder relies on that typed table producing typed rows.
   ''' </summary>
   Friend Shared Function GetDataRow( _
         ByVal scConnection As SqlConnection, _
         ByVal intID As Integer) _
         As clsDbPurchaseOrder.clsDrPurchaseOrder

      ' Create tha data row.
      Dim drData As clsDbPurchaseOrder.clsDrPurchaseOrder = Nothing

      ' Every failure except a thread abort leaves this method as an ApplicationException, so
      ' callers only need to catch that one type.
      Try

         ' Define command and parameter.
         Dim strSelect As String = _
               "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [P" & _
               "ONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia]," & _
               " [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [Confir" & _
               "mingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], " & _
               "[ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [Ba" & _
               "tchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees" & _
               "], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId" & _
               "], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder] WHERE [ID] = @ID"
         ' The command is bound to the caller's connection. It is disposed on exit, but the
         ' connection is not.
         Using cmdSelect As New SqlCommand(strSelect, scConnection)
            With cmdSelect
               ' CommandTimeout is in seconds, so a query still running after 15 seconds raises a
               ' SqlException, which the Catch below wraps.
               .CommandTimeout = 15
               ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
               ' int. The value is never spliced into the SQL text.
               .Parameters.AddWithValue("@ID", intID)
            End With

            ' Get the data row.
            Using adData As New SqlDataAdapter(cmdSelect)
               Using dt As New clsDtPurchaseOrder()
                  ' Fill opens the connection if it is closed and closes it again afterwards, so
                  ' the caller may pass the connection either open or closed.
                  adData.Fill(dt)
                  ' An empty result leaves drData as Nothing. If several rows share the ID, only
                  ' the first one returned is kept.
                  If dt.Rows.Count > 0 Then
                     drData = DirectCast(dt.Rows(0), clsDbPurchaseOrder.clsDrPurchaseOrder)
                  End If
               End Using
            End Using
         End Using

      Catch okex As System.Threading.ThreadAbortException
         ' Thread aborts are rethrown unchanged so they are not wrapped as ApplicationException
         ' like ordinary errors.
         Throw
      Catch ex As Exception
         ' The message names the method and the table, and the original exception is kept as
         ' InnerException so its details and stack trace survive.
         Throw New ApplicationException( _
               "clsDbPurchaseOrder.GetDataRow: Error retrieving data from table ""PurchaseOrder""" & _
               ": " & ex.Message, ex)
      End Try

      Return drData

   End Function

   ''' <summary>
   ''' Loads every row of PurchaseOrder with no filter and no defined order. Called with only a
   ''' connection, this overload is chosen over the ParamArray overload, which gives the same result
   ''' when no parameters are passed.
   ''' </summary>
   Friend Shared Function GetDataTable( _
         ByVal scConnection As SqlConnection) _
         As clsDbPurchaseOrder.clsDtPurchaseOrder

      ' Create the data table.
      Dim dtData As clsDbPurchaseOrder.clsDtPurchaseOrder

      Try

         ' Define command.
         Dim strSelect As String = _
               "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [P" & _
               "ONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia]," & _
               " [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [Confir" & _
               "mingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], " & _
               "[ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [Ba" & _
               "tchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees" & _
               "], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId" & _
               "], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"
         Using cmdSelect As New SqlCommand(strSelect, scConnection)
            With cmdSelect
               .CommandTimeout = 15
            End With

            ' Get the data table.
            Using adData As New SqlDataAdapter(cmdSelect)
               dtData = New clsDtPurchaseOrder
               ' When the table is empty, this returns an empty table, not Nothing.
               adData.Fill(dtData)
            End Using
         End Using

      Catch okex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
               "clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder""" & _
               ": " & ex.Message, ex)
      End Try

      Return dtData

   End Function

   ''' <summary>
   ''' Same as the unfiltered GetDataTable, but the rows come back sorted. strOrderBy is appended
   ''' as-is after ORDER BY, so it must be complete sort text in SQL syntax, for example "[PONumber]
   ''' DESC, [DateCreated]".
   ''' </summary>
   Friend Shared Function GetDataTableSort( _
         ByVal strOrderBy As String, _
         ByVal scConnection As SqlConnection) _
         As clsDbPurchaseOrder.clsDtPurchaseOrder

      ' Create the data table.
      Dim dtData As clsDbPurchaseOrder.clsDtPurchaseOrder

      Try

         ' Define command.
         Dim strSelect As String = _
               "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [P" & _
               "ONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia]," & _
               " [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [Confir" & _
               "mingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], " & _
               "[ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [Ba" & _
               "tchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees" & _
               "], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId" & _
               "], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder] ORDER BY " & strOrderBy
         ' The sort text is already part of strSelect at this point. A column name that does not
         ' exist fails on the server and reaches the caller as a wrapped ApplicationException.
         Using cmdSelect As New SqlCommand(strSelect, scConnection)
            With cmdSelect
               .CommandTimeout = 15
            End With

            ' Get the data table.
            Using adData As New SqlDataAdapter(cmdSelect)
               dtData = New clsDtPurchaseOrder
               adData.Fill(dtData)
            End Using
         End Using

      Catch okex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
               "clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder""" & _
               ": " & ex.Message, ex)
      End Try

      Return dtData

   End Function

   Friend Shared Function GetDataTable( _
         ByVal scConnection As SqlConnection, _
         ByVal ParamArray aspParams() As SqlParameter) _
         As clsDbPurchaseOrder.clsDtPurchaseOrder

      Try

         ' Create a list to hold the filters.
         Dim lstFilters As New List(Of String)

         ' Define command and parameter.
         Dim strSelect As String = _
               "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [P" & _
               "ONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia]," & _
               " [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [Confir" & _
               "mingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], " & _
               "[ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [Ba" & _
               "tchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees" & _
               "], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId" & _
               "], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"
         ' Every name is checked before the command is built, so one bad name stops the call
         ' before anything is sent to the server.
         For Each spParam As SqlParameter In aspParams
            ' The name serves both as the SQL variable and, once stripped, as the column name, so
            ' it must start with "@" for the generated text to be valid.
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                     & spParam.ParameterName)
            End If
            ' Trim removes "@" from both ends of the name, so "@POType" becomes "[POType] =
            ' @POType".
            lstFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         ' With no filters, no WHERE is added. Otherwise the conditions are joined with AND, so a
         ' row must match every parameter.
         If lstFilters.Count > 0 Then
            strSelect &= " WHERE " & Join(lstFilters.ToArray, " AND ")
         End If
         Using cmdSelect As New SqlCommand(strSelect, scConnection)
            With cmdSelect
               .CommandTimeout = 15
               ' The caller's SqlParameter objects are added to this command's collection itself.
               ' ADO.NET rejects a parameter that already belongs to another collection, so each
               ' call needs newly created parameter objects.
               .Parameters.AddRange(aspParams)
            End With

            ' Create the data table.
            ' Get the datatable.
            Dim dtData As clsDbPurchaseOrder.clsDtPurchaseOrder
            Using adData As New SqlDataAdapter(cmdSelect)
               dtData = New clsDtPurchaseOrder
               adData.Fill(dtData)
            End Using

            ' Returning from inside the Using blocks still disposes the command and adapter before
            ' control leaves the method.
            Return dtData
         End Using

      Catch okex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPurchaseOrder.GetDataTable: Error retrieving " & _
               "data from table ""PurchaseOrder"": " & ex.Message, ex)
      End Try

   End Function

   Friend Shared Function GetDataTableSort( _
         ByVal strOrderBy As String, _
         ByVal scConnection As SqlConnection, _
         ByVal ParamArray aspParams() As SqlParameter) _
         As clsDbPurchaseOrder.clsDtPurchaseOrder

      Try

         ' Create a list to hold the filters.
         Dim lstFilters As New List(Of String)

         ' Define command and parameter.
         Dim strSelect As String = _
               "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [P" & _
               "ONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia]," & _
               " [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [Confir" & _
               "mingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], " & _
               "[ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [Ba" & _
               "tchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees" & _
               "], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId" & _
               "], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                     & spParam.ParameterName)
            End If
            lstFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         If lstFilters.Count > 0 Then
            strSelect &= " WHERE " & Join(lstFilters.ToArray, " AND ")
         End If
         ' ORDER BY must follow the WHERE clause in SQL, so it is appended only after the filters
         ' have been added. When there are no filters, it directly follows the FROM clause.
         strSelect &= " ORDER BY " & strOrderBy
         Using cmdSelect As New SqlCommand(strSelect, scConnection)
            With cmdSelect
               .CommandTimeout = 15
               .Parameters.AddRange(aspParams)
            End With

            ' Create the data table.
            ' Get the datatable.
            Dim dtData As clsDbPurchaseOrder.clsDtPurchaseOrder
            Using adData As New SqlDataAdapter(cmdSelect)
               dtData = New clsDtPurchaseOrder
               adData.Fill(dtData)
            End Using

            Return dtData
         End Using

      Catch okex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPurchaseOrder.GetDataTable: Error retrieving " & _
               "data from table ""PurchaseOrder"": " & ex.Message, ex)
      End Try

   End Function

   ''' <summary>
   ''' Like the parameter-filtered GetDataTable, except that a parameter whose Value is a String
   ''' becomes a LIKE test, so "%" and "_" in the value act as wildcards. Values of other types
   ''' still use "=".
   ''' </summary>
   Friend Shared Function GetDataTableLike( _
         ByVal scConnection As SqlConnection, _
         ByVal ParamArray aspParams() As SqlParameter) _
         As clsDbPurchaseOrder.clsDtPurchaseOrder

      Try

         ' Create a list to hold the filters.
         Dim lstFilters As New List(Of String)

         ' Define command and parameter.
         Dim strSelect As String = _
               "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [P" & _
               "ONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia]," & _
               " [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [Confir" & _
               "mingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], " & _
               "[ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [Ba" & _
               "tchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees" & _
               "], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId" & _
               "], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                     & spParam.ParameterName)
            End If
            ' The choice depends on the runtime type of Value. For example, @POTitle = "Spring%"
            ' gives "[POTitle] LIKE @POTitle", and @StoreID = 2 gives "[StoreID] = @StoreID". A
            ' string with no wildcards matches only the exact text.
            If TypeOf spParam.Value Is String Then
               lstFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               lstFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         If lstFilters.Count > 0 Then
            strSelect &= " WHERE " & Join(lstFilters.ToArray, " AND ")
         End If
         Using cmdSelect As New SqlCommand(strSelect, scConnection)
            With cmdSelect
               .CommandTimeout = 15
               .Parameters.AddRange(aspParams)
            End With

            ' Create the data table.
            ' Get the datatable.
            Dim dtData As clsDbPurchaseOrder.clsDtPurchaseOrder
            Using adData As New SqlDataAdapter(cmdSelect)
               dtData = New clsDtPurchaseOrder
               adData.Fill(dtData)
            End Using

            Return dtData
         End Using

      Catch okex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPurchaseOrder.GetDataTable: Error retrieving " & _
               "data from table ""PurchaseOrder"": " & ex.Message, ex)
      End Try

   End Function

   ''' <summary>
   ''' Combines the LIKE-or-equality filters of GetDataTableLike with caller-supplied sort text
   ''' appended after ORDER BY.
   ''' </summary>
   Friend Shared Function GetDataTableLikeSort( _
         ByVal strOrderBy As String, _
         ByVal scConnection As SqlConnection, _
         ByVal ParamArray aspParams() As SqlParameter) _
         As clsDbPurchaseOrder.clsDtPurchaseOrder

      Try

         ' Create a list to hold the filters.
         Dim lstFilters As New List(Of String)

         ' Define command and parameter.
         Dim strSelect As String = _
               "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [P" & _
               "ONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia]," & _
               " [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [Confir" & _
               "mingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], " & _
               "[ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [Ba" & _
               "tchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees" & _
               "], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId" & _
               "], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                     & spParam.ParameterName)
            End If
            If TypeOf spParam.Value Is String Then
               lstFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               lstFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         If lstFilters.Count > 0 Then
            strSelect &= " WHERE " & Join(lstFilters.ToArray, " AND ")
         End If
         ' Added after the WHERE clause, so the sort applies to the filtered rows only.
         strSelect &= " ORDER BY " & strOrderBy
         Using cmdSelect As New SqlCommand(strSelect, scConnection)
            With cmdSelect
               .CommandTimeout = 15
               .Parameters.AddRange(aspParams)
            End With

            ' Create the data table.
            ' Get the datatable.
            Dim dtData As clsDbPurchaseOrder.clsDtPurchaseOrder
            Using adData As New SqlDataAdapter(cmdSelect)
               dtData = New clsDtPurchaseOrder
               adData.Fill(dtData)
            End Using

            Return dtData
         End Using

      Catch okex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPurchaseOrder.GetDataTable: Error retrieving " & _
               "data from table ""PurchaseOrder"": " & ex.Message, ex)
      End Try

   End Function

   ''' <summary>
   ''' Filters on [ID] like GetDataRow, but returns the whole filled table instead of a single row.
   ''' A missing ID yields an empty table, not Nothing. Because intID is an Integer, a call with a
   ''' connection and an integer resolves to this overload rather than the ParamArray one.
   ''' </summary>
   Friend Shared Function GetDataTable( _
         ByVal scConnection As SqlConnection, _
         ByVal intID As Integer) _
         As clsDbPurchaseOrder.clsDtPurchaseOrder

      Dim dtData As clsDbPurchaseOrder.clsDtPurchaseOrder

      Try

         ' Define command and parameter.
         Dim strSelect As String = _
               "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [P" & _
               "ONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia]," & _
               " [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [Confir" & _
               "mingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], " & _
               "[ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [Ba" & _
               "tchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees" & _
               "], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId" & _
               "], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder] WHERE [ID] = @ID"
         Using cmdSelect As New SqlCommand(strSelect, scConnection)
            With cmdSelect
               .CommandTimeout = 15
               .Parameters.AddWithValue("@ID", intID)
            End With

            ' Get the datatable.
            Using adData As New SqlDataAdapter(cmdSelect)
               dtData = New clsDtPurchaseOrder
               ' Unlike GetDataRow, no rows are taken out here. The caller gets every row matching
               ' the ID, possibly none.
               adData.Fill(dtData)
            End Using
         End Using

      Catch okex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPurchaseOrder.GetDataTable: Error retrieving data " & _
               "from table ""PurchaseOrder"": " & ex.Message, ex)
      End Try

      Return dtData

   End Function

   Friend Shared Function GetDataTableSort( _
         ByVal strOrderBy As String, _
         ByVal scConnection As SqlConnection, _
         ByVal intID As Integer) _
         As clsDbPurchaseOrder.clsDtPurchaseOrder

      Dim dtData As clsDbPurchaseOrder.clsDtPurchaseOrder

      Try

         ' Define command and parameter.
         Dim strSelect As String = _
               "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [P" & _
               "ONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia]," & _
               " [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [Confir" & _
               "mingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], " & _
               "[ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [Ba" & _
               "tchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees" & _
               "], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId" & _
               "], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder] WHERE [ID] = @ID ORDER" & _
               " BY " & strOrderBy
         Using cmdSelect As New SqlCommand(strSelect, scConnection)
            With cmdSelect
               .CommandTimeout = 15
               .Parameters.AddWithValue("@ID", intID)
            End With

            ' Get the datatable.
            Using adData As New SqlDataAdapter(cmdSelect)
               dtData = New clsDtPurchaseOrder
               adData.Fill(dtData)
            End Using
         End Using

      Catch okex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPurchaseOrder.GetDataTable: Error retrieving data " & _
               "from table ""PurchaseOrder"": " & ex.Message, ex)
      End Try

      Return dtData

   End Function

   ''' <summary>
   ''' Loads every PurchaseOrder row into a new typed data set instead of a standalone table, for
   ''' callers that need the data set container.
   ''' </summary>
   Friend Shared Function GetDataSet( _
         ByVal scConnection As SqlConnection) _
         As clsDsPurchaseOrder

      ' Create teh data set.
      Dim dsReturn As clsDsPurchaseOrder

      Try

         ' Define the command.
         Dim strSelect As String = _
               "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [P" & _
               "ONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia]," & _
               " [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [Confir" & _
               "mingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], " & _
               "[ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [Ba" & _
               "tchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees" & _
               "], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId" & _
               "], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder]"
         Using cmdSelect As New SqlCommand(strSelect, scConnection)
            With cmdSelect
               .CommandTimeout = 15
            End With

            ' Get the data into the data set.
            Using adData As New SqlDataAdapter(cmdSelect)
               dsReturn = New clsDsPurchaseOrder
               ' Fill with a table name loads the rows into the data set table named
               ' "PurchaseOrder", adding that table first if the data set does not already contain
               ' it.
               adData.Fill(dsReturn, "PurchaseOrder")
            End Using
         End Using

      Catch okex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data " & _
               "from table ""PurchaseOrder"": " & ex.Message, ex)
      End Try

      Return dsReturn

   End Function

   ''' <summary>
   ''' Same as GetDataSet, with strOrderBy appended verbatim after ORDER BY, so the rows in the data
   ''' set's "PurchaseOrder" table arrive in that order.
   ''' </summary>
   Friend Shared Function GetDataSetSort( _
         ByVal strOrderBy As String, _
         ByVal scConnection As SqlConnection) _
         As clsDsPurchaseOrder

      ' Create teh data set.
      Dim dsReturn As clsDsPurchaseOrder

      Try

         ' Define the command.
         Dim strSelect As String = _
               "SELECT [LastUpdated], [POTitle], [POType], [StoreID], [WorksheetID], [ID], [P" & _
               "ONumber], [Status], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia]," & _
               " [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [Confir" & _
               "mingTo], [Remarks], [SupplierID], [DBTimeStamp], [OtherStoreID], [CurrencyID], " & _
               "[ExchangeRate], [OtherPOID], [InventoryLocation], [IsPlaced], [DatePlaced], [Ba" & _
               "tchNumber], [EstShipping], [CurrentShipping], [EstOtherFees], [CurrentOtherFees" & _
               "], [OtherFees], [CostDistributionMethod], [ParentPOId], [RootPOId], [OriginPOId" & _
               "], [MasterPO], [DiscrepancyStatus] FROM [PurchaseOrder] ORDER BY " & strOrderBy
         Using cmdSelect As New SqlCommand(strSelect, scConnection)
            With cmdSelect
               .CommandTimeout = 15
            End With

            ' Get the data into the data set.
            Using adData As New SqlDataAdapter(cmdSelect)
               dsReturn = New clsDsPurchaseOrder
               ' The sorted rows are loaded into the "PurchaseOrder" table, in the order the
               ' server returned them.
               adData.Fill(dsReturn, "PurchaseOrder")
            End Using
         End Using

      Catch okex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPurchaseOrder.GetDataSet: Error retrieving data " & _
               "from table ""PurchaseOrder"": " & ex.Message, ex)
      End Try

      Return dsReturn

   End Function

#End Region

End Class
