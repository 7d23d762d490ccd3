' Reads and updates rows of the PurchaseOrder table through ADO.NET, returning clsDrPurchaseOrder
' rows or clsDtPurchaseOrder tables. Each read method opens its own connection from
' Settings.RmsConnectionString, runs a SELECT of the same column list, fills a new
' clsDtPurchaseOrder and closes the connection. Update instead runs on a connection and
' transaction that the caller supplies. Filter and update values arrive as SqlParameter objects
' whose names, minus the leading '@', double as column names, so "@Status" becomes "[Status] =
' @Status". Every failure other than a thread abort leaves as an ApplicationException that names
' the method and wraps the original error.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbPurchaseOrder

#Region " Data Access Methods "

  ''' <summary>
  ''' Sets the columns named by aspParams on the row whose ID is intID. The caller keeps ownership
  ''' of the connection and transaction: the connection must already be open, the transaction must
  ''' belong to it, and the caller decides whether to commit or roll back.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
   ByVal stTransaction As SqlTransaction, ByVal intID As Integer, _
   ByVal ParamArray aspParams() As SqlParameter)

    ' Build a list of the fields to be updated
    Dim lstFields As New List(Of String)

    ' Anything thrown inside this block, including the '@' check below, reaches the generic Catch
    ' and comes out wrapped, so its message gains the "clsDbPurchaseOrder.Update" prefix.
    Try
      ' Each parameter adds one assignment, so "@Status" and "@Remarks" give "SET [Status] =
      ' @Status, [Remarks] = @Remarks". With no parameters the SET list is empty, the server
      ' rejects the statement, and the error surfaces wrapped.
      For Each spParameter As SqlParameter In aspParams
        ' The name serves as both placeholder and column. Without the '@', the text would read
        ' "[Status] = Status", which assigns the column to itself rather than to the parameter
        ' value.
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        ' TrimStart strips every leading '@', so "@@Status" also yields "[Status]". The brackets
        ' let column names that are reserved words, such as To, work in the statement.
        lstFields.Add( _
         "[" & spParameter.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & _
         spParameter.ParameterName)
      Next

      ' Create the SQL statement
      Dim strSql As String = _
       "UPDATE [PurchaseOrder]" & _
       " SET " & String.Join(", ", lstFields.ToArray()) & _
       " WHERE [ID] = @ID"

      ' Create the command object
      Using cmdUpdate As New SqlCommand(strSql, scConnection, stTransaction)
        ' Set the command properties
        cmdUpdate.CommandTimeout = 15

        ' Add the parameters
        cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' The ID parameter goes in first and the caller's parameters after it. A SqlParameter
        ' already held by another command's collection cannot be added here, so callers need
        ' parameter objects that are not attached elsewhere.
        cmdUpdate.Parameters.AddRange(aspParams)

        ' Execute the SQL statement
        cmdUpdate.ExecuteNonQuery()
      End Using
    Catch ex As ThreadAbortException
      ' Rethrown unchanged so a thread abort keeps its own type instead of being wrapped as an
      ' ApplicationException below.
      Throw
    Catch ex As Exception
      ' The original exception is kept as InnerException, so SqlException details such as the
      ' error number stay reachable by the caller.
      Throw New ApplicationException( _
       "clsDbPurchaseOrder.Update: Error updating record in table ""PurchaseOrder"": " & _
       ex.Message, ex)
    End Try

  End Sub

  ''' <summary>
  ''' Reads the whole table with no filter and returns its first row, or Nothing when the table is
  ''' empty. With no ORDER BY, SQL Server does not guarantee which row comes first.
  ''' </summary>
  Friend Shared Function GetDataRow() As clsDrPurchaseOrder

    ' Assume failure
    Dim pPurchaseOrder As clsDrPurchaseOrder = Nothing

    ' Fill maps result columns onto clsDtPurchaseOrder by name, so this select list and the seven
    ' identical copies in the other read methods must change together with that table's columns.
    Try
      ' Create the SQL statement
      Dim strSql As String = _
       "SELECT [LastUpdated]" & _
       ", [POTitle]" & _
       ", [POType]" & _
       ", [StoreID]" & _
       ", [WorksheetID]" & _
       ", [ID]" & _
       ", [PONumber]" & _
       ", [Status]" & _
       ", [DateCreated]" & _
       ", [To]" & _
       ", [ShipTo]" & _
       ", [Requisitioner]" & _
       ", [ShipVia]" & _
       ", [FOBPoint]" & _
       ", [Terms]" & _
       ", [TaxRate]" & _
       ", [Shipping]" & _
       ", [Freight]" & _
       ", [RequiredDate]" & _
       ", [ConfirmingTo]" & _
       ", [Remarks]" & _
       ", [SupplierID]" & _
       ", [DBTimeStamp]" & _
       ", [OtherStoreID]" & _
       ", [CurrencyID]" & _
       ", [ExchangeRate]" & _
       ", [OtherPOID]" & _
       ", [InventoryLocation]" & _
       ", [IsPlaced]" & _
       ", [DatePlaced]" & _
       ", [BatchNumber]" & _
       ", [EstShipping]" & _
       ", [CurrentShipping]" & _
       ", [EstOtherFees]" & _
       ", [CurrentOtherFees]" & _
       ", [OtherFees]" & _
       ", [CostDistributionMethod]" & _
       ", [ParentPOId]" & _
       ", [RootPOId]" & _
       ", [OriginPOId]" & _
       ", [MasterPO]" & _
       ", [DiscrepancyStatus]" & _
       " FROM [PurchaseOrder]"

      ' Create the connection object
      Using cnDb As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection
        cnDb.Open()

        ' Create the command object
        Using cmdSelect As New SqlCommand(strSql, cnDb)
          ' CommandTimeout is in seconds. A query running past 15 seconds fails with a timeout
          ' error, which the Catch below wraps.
          cmdSelect.CommandTimeout = 15

          ' Create the data adapter
          Using daPurchaseOrder As New SqlDataAdapter(cmdSelect)
            ' Create the datatable
            Using dt As New clsDtPurchaseOrder()
              ' Fill the datatable
              daPurchaseOrder.Fill(dt)
              ' The table holds every row read, but only the first is handed back and the rest are
              ' discarded.
              If dt.Rows.Count > 0 Then
                ' Only return one row
                pPurchaseOrder = CType(dt.Rows(0), clsDrPurchaseOrder)
              End If
            End Using
          End Using
        End Using

        ' Close the connection
        cnDb.Close()
      End Using
    Catch ex As ThreadAbortException
      ' Same reason as in Update: the abort passes through with its own type.
      Throw
    Catch ex As Exception
      ' This also covers failures from Open, such as an unreachable server, not only errors in the
      ' query itself.
      Throw New ApplicationException( _
       "clsDbPurchaseOrder.GetDataRow: Error retrieving data from table ""PurchaseOrder"": " & _
       ex.Message, ex)
    End Try

    ' Nothing here means no row was found. Errors never arrive at this line as Nothing, since they
    ' leave through the Catch.
    Return pPurchaseOrder

  End Function

  ''' <summary>
  ''' Returns the first row where every parameter's column equals its value, joined with AND. With
  ''' no parameters there is no WHERE clause, and it behaves like the parameterless overload.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As _
   clsDrPurchaseOrder

    ' Assume failure
    Dim pPurchaseOrder As clsDrPurchaseOrder = Nothing

    Try
      ' Collects one "[Column] = @Column" test per parameter for the WHERE clause.
      Dim lstFields As New List(Of String)

      ' Create the SQL statement
      Dim strSql As String = _
       "SELECT [LastUpdated]" & _
       ", [POTitle]" & _
       ", [POType]" & _
       ", [StoreID]" & _
       ", [WorksheetID]" & _
       ", [ID]" & _
       ", [PONumber]" & _
       ", [Status]" & _
       ", [DateCreated]" & _
       ", [To]" & _
       ", [ShipTo]" & _
       ", [Requisitioner]" & _
       ", [ShipVia]" & _
       ", [FOBPoint]" & _
       ", [Terms]" & _
       ", [TaxRate]" & _
       ", [Shipping]" & _
       ", [Freight]" & _
       ", [RequiredDate]" & _
       ", [ConfirmingTo]" & _
       ", [Remarks]" & _
       ", [SupplierID]" & _
       ", [DBTimeStamp]" & _
       ", [OtherStoreID]" & _
       ", [CurrencyID]" & _
       ", [ExchangeRate]" & _
       ", [OtherPOID]" & _
       ", [InventoryLocation]" & _
       ", [IsPlaced]" & _
       ", [DatePlaced]" & _
       ", [BatchNumber]" & _
       ", [EstShipping]" & _
       ", [CurrentShipping]" & _
       ", [EstOtherFees]" & _
       ", [CurrentOtherFees]" & _
       ", [OtherFees]" & _
       ", [CostDistributionMethod]" & _
       ", [ParentPOId]" & _
       ", [RootPOId]" & _
       ", [OriginPOId]" & _
       ", [MasterPO]" & _
       ", [DiscrepancyStatus]" & _
       " FROM [PurchaseOrder]"

      ' Build a list of the where clauses
      For Each spParameter As SqlParameter In aspParams
        ' A name such as "Status" without '@' is rejected here, then rewrapped by the Catch with
        ' the GetDataRow prefix.
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        ' Trim removes '@' from both ends of the name, where Update's TrimStart removes it only
        ' from the start; "@StoreID" gives "[StoreID] = @StoreID".
        lstFields.Add( _
         "[" & spParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & _
         " = " & spParameter.ParameterName)
      Next

      ' WHERE is added only for a non-empty list. "@StoreID" and "@Status" give " WHERE [StoreID]
      ' = @StoreID AND [Status] = @Status".
      If lstFields.Count > 0 Then
        ' Join here is the Visual Basic Strings.Join, which gives the same text as the String.Join
        ' used in Update.
        strSql &= " WHERE " & Join(lstFields.ToArray(), " AND ")
      End If

      ' Create the connection object
      Using cnDb As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection
        cnDb.Open()

        ' Create the command object
        Using cmdSelect As New SqlCommand(strSql, cnDb)
          cmdSelect.CommandTimeout = 15
          ' The placeholders in the WHERE text bind to these objects by name, so values travel as
          ' parameters and are never pasted into the SQL.
          cmdSelect.Parameters.AddRange(aspParams)

          ' Create the data adapter
          Using daPurchaseOrder As New SqlDataAdapter(cmdSelect)
            ' Create the datatable
            Using dt As New clsDtPurchaseOrder()
              ' Fill the datatable
              daPurchaseOrder.Fill(dt)
              ' When several rows match, only the first one read is kept.
              If dt.Rows.Count > 0 Then
                ' Only return one row
                pPurchaseOrder = CType(dt.Rows(0), clsDrPurchaseOrder)
              End If
            End Using
          End Using
        End Using

        ' Close the connection
        cnDb.Close()
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      ' This prefix is shared by every GetDataRow overload and by GetDataRowLike, so it does not
      ' tell them apart.
      Throw New ApplicationException( _
       "clsDbPurchaseOrder.GetDataRow: Error retrieving data from table ""PurchaseOrder"": " & _
       ex.Message, ex)
    End Try

    Return pPurchaseOrder

  End Function

  ''' <summary>
  ''' Works like the parameter overload of GetDataRow, but string values are compared with LIKE so
  ''' they may carry wildcards. Returns the first matching row, or Nothing.
  ''' </summary>
  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As _
   clsDrPurchaseOrder

    ' Assume failure
    Dim pPurchaseOrder As clsDrPurchaseOrder = Nothing

    Try
      ' Holds one test per parameter; whether a test uses LIKE or "=" depends on the parameter's
      ' value.
      Dim lstFields As New List(Of String)

      ' Create the SQL statement
      Dim strSql As String = _
       "SELECT [LastUpdated]" & _
       ", [POTitle]" & _
       ", [POType]" & _
       ", [StoreID]" & _
       ", [WorksheetID]" & _
       ", [ID]" & _
       ", [PONumber]" & _
       ", [Status]" & _
       ", [DateCreated]" & _
       ", [To]" & _
       ", [ShipTo]" & _
       ", [Requisitioner]" & _
       ", [ShipVia]" & _
       ", [FOBPoint]" & _
       ", [Terms]" & _
       ", [TaxRate]" & _
       ", [Shipping]" & _
       ", [Freight]" & _
       ", [RequiredDate]" & _
       ", [ConfirmingTo]" & _
       ", [Remarks]" & _
       ", [SupplierID]" & _
       ", [DBTimeStamp]" & _
       ", [OtherStoreID]" & _
       ", [CurrencyID]" & _
       ", [ExchangeRate]" & _
       ", [OtherPOID]" & _
       ", [InventoryLocation]" & _
       ", [IsPlaced]" & _
       ", [DatePlaced]" & _
       ", [BatchNumber]" & _
       ", [EstShipping]" & _
       ", [CurrentShipping]" & _
       ", [EstOtherFees]" & _
       ", [CurrentOtherFees]" & _
       ", [OtherFees]" & _
       ", [CostDistributionMethod]" & _
       ", [ParentPOId]" & _
       ", [RootPOId]" & _
       ", [OriginPOId]" & _
       ", [MasterPO]" & _
       ", [DiscrepancyStatus]" & _
       " FROM [PurchaseOrder]"

      ' Build a list of the where clauses
      For Each spParameter As SqlParameter In aspParams
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        ' The choice rests on the value's runtime type. A String "PO-10%" for "@PONumber" gives
        ' "[PONumber] LIKE @PONumber", which matches any number starting with "PO-10". An Integer
        ' for "@StoreID" gives "[StoreID] = @StoreID".
        If TypeOf (spParameter.Value) Is String Then
          ' In LIKE, % matches any run of characters and _ matches one character, so a string with
          ' neither character matches only its exact text.
          lstFields.Add( _
           "[" & spParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & _
           " LIKE " & spParameter.ParameterName)
        Else
          ' Numbers, dates, DBNull and any other non-String value take this equality branch.
          lstFields.Add( _
          "[" & spParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & _
          " = " & spParameter.ParameterName)
        End If
      Next

      ' The tests are joined with AND, so every condition, LIKE and equality alike, must hold for
      ' a row to match.
      If lstFields.Count > 0 Then
        strSql &= " WHERE " & Join(lstFields.ToArray(), " AND ")
      End If

      ' Create the connection object
      Using cnDb As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection
        cnDb.Open()

        ' Create the command object
        Using cmdSelect As New SqlCommand(strSql, cnDb)
          cmdSelect.CommandTimeout = 15
          ' Wildcards come only from the bound values; the SQL text holds just the placeholders.
          cmdSelect.Parameters.AddRange(aspParams)

          ' Create the data adapter
          Using daPurchaseOrder As New SqlDataAdapter(cmdSelect)
            ' Create the datatable
            Using dt As New clsDtPurchaseOrder()
              ' Fill the datatable
              daPurchaseOrder.Fill(dt)
              ' Among several LIKE matches, the row returned is whichever the server reads first,
              ' because the query has no ORDER BY.
              If dt.Rows.Count > 0 Then
                ' Only return one row
                pPurchaseOrder = CType(dt.Rows(0), clsDrPurchaseOrder)
              End If
            End Using
          End Using
        End Using

        ' Close the connection
        cnDb.Close()
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      ' This message uses the GetDataRow prefix, not GetDataRowLike.
      Throw New ApplicationException( _
       "clsDbPurchaseOrder.GetDataRow: Error retrieving data from table ""PurchaseOrder"": " & _
       ex.Message, ex)
    End Try

    Return pPurchaseOrder

  End Function

  ''' <summary>
  ''' Fetches the row with the given ID, or Nothing if no row has that ID.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrPurchaseOrder

    ' Assume failure
    Dim pPurchaseOrder As clsDrPurchaseOrder = Nothing

    Try
      ' Create the SQL statement
      Dim strSql As String = _
       "SELECT [LastUpdated]" & _
       ", [POTitle]" & _
       ", [POType]" & _
       ", [StoreID]" & _
       ", [WorksheetID]" & _
       ", [ID]" & _
       ", [PONumber]" & _
       ", [Status]" & _
       ", [DateCreated]" & _
       ", [To]" & _
       ", [ShipTo]" & _
       ", [Requisitioner]" & _
       ", [ShipVia]" & _
       ", [FOBPoint]" & _
       ", [Terms]" & _
       ", [TaxRate]" & _
       ", [Shipping]" & _
       ", [Freight]" & _
       ", [RequiredDate]" & _
       ", [ConfirmingTo]" & _
       ", [Remarks]" & _
       ", [SupplierID]" & _
       ", [DBTimeStamp]" & _
       ", [OtherStoreID]" & _
       ", [CurrencyID]" & _
       ", [ExchangeRate]" & _
       ", [OtherPOID]" & _
       ", [InventoryLocation]" & _
       ", [IsPlaced]" & _
       ", [DatePlaced]" & _
       ", [BatchNumber]" & _
       ", [EstShipping]" & _
       ", [CurrentShipping]" & _
       ", [EstOtherFees]" & _
       ", [CurrentOtherFees]" & _
       ", [OtherFees]" & _
       ", [CostDistributionMethod]" & _
       ", [ParentPOId]" & _
       ", [RootPOId]" & _
       ", [OriginPOId]" & _
       ", [MasterPO]" & _
       ", [DiscrepancyStatus]" & _
       " FROM [PurchaseOrder]" & _
       " WHERE [ID] = @ID"

      ' Create the connection object
      Using cnDb As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection
        cnDb.Open()

        ' Create the command object
        Using cmdSelect As New SqlCommand(strSql, cnDb)
          cmdSelect.CommandTimeout = 15
          ' AddWithValue infers the SQL type from the Integer argument, giving an int parameter
          ' just as Update's explicit SqlDbType.Int does.
          cmdSelect.Parameters.AddWithValue("@ID", intID)

          ' Create the data adapter
          Using daPurchaseOrder As New SqlDataAdapter(cmdSelect)
            ' Create the datatable
            Using dt As New clsDtPurchaseOrder()
              ' Fill the datatable
              daPurchaseOrder.Fill(dt)
              ' If more than one row carried this ID, only the first would be returned.
              If dt.Rows.Count > 0 Then
                ' Only return one row
                pPurchaseOrder = CType(dt.Rows(0), clsDrPurchaseOrder)
              End If
            End Using
          End Using
        End Using

        ' Close the connection
        cnDb.Close()
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbPurchaseOrder.GetDataRow: Error retrieving data from table ""PurchaseOrder"": " & _
       ex.Message, ex)
    End Try

    Return pPurchaseOrder

  End Function

  ''' <summary>
  ''' Returns every row in a new clsDtPurchaseOrder. An empty table, not Nothing, means the table
  ''' has no rows.
  ''' </summary>
  Friend Shared Function GetDataTable() As clsDtPurchaseOrder

    ' Assume failure
    Dim pPurchaseOrder As clsDtPurchaseOrder

    ' The table created below is not inside a Using, so it outlives this method and the caller
    ' owns it and disposes of it.
    Try
      ' Create the SQL statement
      Dim strSql As String = _
       "SELECT [LastUpdated]" & _
       ", [POTitle]" & _
       ", [POType]" & _
       ", [StoreID]" & _
       ", [WorksheetID]" & _
       ", [ID]" & _
       ", [PONumber]" & _
       ", [Status]" & _
       ", [DateCreated]" & _
       ", [To]" & _
       ", [ShipTo]" & _
       ", [Requisitioner]" & _
       ", [ShipVia]" & _
       ", [FOBPoint]" & _
       ", [Terms]" & _
       ", [TaxRate]" & _
       ", [Shipping]" & _
       ", [Freight]" & _
       ", [RequiredDate]" & _
       ", [ConfirmingTo]" & _
       ", [Remarks]" & _
       ", [SupplierID]" & _
       ", [DBTimeStamp]" & _
       ", [OtherStoreID]" & _
       ", [CurrencyID]" & _
       ", [ExchangeRate]" & _
       ", [OtherPOID]" & _
       ", [InventoryLocation]" & _
       ", [IsPlaced]" & _
       ", [DatePlaced]" & _
       ", [BatchNumber]" & _
       ", [EstShipping]" & _
       ", [CurrentShipping]" & _
       ", [EstOtherFees]" & _
       ", [CurrentOtherFees]" & _
       ", [OtherFees]" & _
       ", [CostDistributionMethod]" & _
       ", [ParentPOId]" & _
       ", [RootPOId]" & _
       ", [OriginPOId]" & _
       ", [MasterPO]" & _
       ", [DiscrepancyStatus]" & _
       " FROM [PurchaseOrder]"

      ' Create the connection object
      Using cnDb As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection
        cnDb.Open()

        ' Create the command object
        Using cmdSelect As New SqlCommand(strSql, cnDb)
          ' The same 15-second limit applies even though this reads every row.
          cmdSelect.CommandTimeout = 15

          ' Create the data adapter
          Using daPurchaseOrder As New SqlDataAdapter(cmdSelect)
            ' Create the datatable
            pPurchaseOrder = New clsDtPurchaseOrder()
            ' Fill the datatable
            daPurchaseOrder.Fill(pPurchaseOrder)
          End Using
        End Using

        ' Close the connection
        cnDb.Close()
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & _
       ex.Message, ex)
    End Try

    ' The variable is always assigned before Fill, and any failure leaves through the Catch, so a
    ' table is always returned here.
    Return pPurchaseOrder

  End Function

  ''' <summary>
  ''' Returns every purchase order sorted by strOrderBy. The text is placed directly into the SQL,
  ''' so only a comma list of plain, bracketed or dotted names, each with an optional ASC or DESC,
  ''' gets through. "[PONumber] DESC, ID" passes, but another word, a ';' or quote fails. Nothing
  ''' skips the check, and so does an empty string, because the whole list is optional. Either one
  ''' leaves a bare "ORDER BY" that the server rejects.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtPurchaseOrder

    ' Assume failure
    Dim pPurchaseOrder As clsDtPurchaseOrder

    ' The check runs before any SQL is built or any connection is opened, so a rejected sort order
    ' never reaches the server.
    Try
      ' Allow only column names, commas and sort keywords in the sort order
      If strOrderBy IsNot Nothing AndAlso _
       Not Regex.IsMatch(strOrderBy, "^\s*((\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
        ' This is caught below and rewrapped, so the caller sees the GetDataTable prefix followed
        ' by "Invalid sort order: " and the text.
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If

      ' Create the SQL statement
      Dim strSql As String = _
       "SELECT [LastUpdated]" & _
       ", [POTitle]" & _
       ", [POType]" & _
       ", [StoreID]" & _
       ", [WorksheetID]" & _
       ", [ID]" & _
       ", [PONumber]" & _
       ", [Status]" & _
       ", [DateCreated]" & _
       ", [To]" & _
       ", [ShipTo]" & _
       ", [Requisitioner]" & _
       ", [ShipVia]" & _
       ", [FOBPoint]" & _
       ", [Terms]" & _
       ", [TaxRate]" & _
       ", [Shipping]" & _
       ", [Freight]" & _
       ", [RequiredDate]" & _
       ", [ConfirmingTo]" & _
       ", [Remarks]" & _
       ", [SupplierID]" & _
       ", [DBTimeStamp]" & _
       ", [OtherStoreID]" & _
       ", [CurrencyID]" & _
       ", [ExchangeRate]" & _
       ", [OtherPOID]" & _
       ", [InventoryLocation]" & _
       ", [IsPlaced]" & _
       ", [DatePlaced]" & _
       ", [BatchNumber]" & _
       ", [EstShipping]" & _
       ", [CurrentShipping]" & _
       ", [EstOtherFees]" & _
       ", [CurrentOtherFees]" & _
       ", [OtherFees]" & _
       ", [CostDistributionMethod]" & _
       ", [ParentPOId]" & _
       ", [RootPOId]" & _
       ", [OriginPOId]" & _
       ", [MasterPO]" & _
       ", [DiscrepancyStatus]" & _
       " FROM [PurchaseOrder]" & _
       " ORDER BY " & strOrderBy

      ' Create the connection object
      Using cnDb As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection
        cnDb.Open()

        ' Create the command object
        Using cmdSelect As New SqlCommand(strSql, cnDb)
          ' Sorting the whole table on the server must also finish within these 15 seconds.
          cmdSelect.CommandTimeout = 15

          ' Create the data adapter
          Using daPurchaseOrder As New SqlDataAdapter(cmdSelect)
            ' Create the datatable
            pPurchaseOrder = New clsDtPurchaseOrder()
            ' Fill the datatable
            daPurchaseOrder.Fill(pPurchaseOrder)
          End Using
        End Using

        ' Close the connection
        cnDb.Close()
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      ' Failures here, including a rejected sort order, report under the GetDataTable prefix.
      Throw New ApplicationException( _
       "clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & _
       ex.Message, ex)
    End Try

    ' The caller owns the returned table, whose rows are in the order the server applied.
    Return pPurchaseOrder

  End Function

  ''' <summary>
  ''' Returns all rows where each parameter's column equals its value, joined with AND, in a new
  ''' table owned by the caller. With no parameters, every row is returned.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As _
   clsDtPurchaseOrder

    ' Assume failure
    Dim pPurchaseOrder As clsDtPurchaseOrder

    Try
      ' One equality test per parameter. No LIKE branch exists here, so string values must match
      ' exactly.
      Dim lstFields As New List(Of String)

      ' Create the SQL statement
      Dim strSql As String = _
       "SELECT [LastUpdated]" & _
       ", [POTitle]" & _
       ", [POType]" & _
       ", [StoreID]" & _
       ", [WorksheetID]" & _
       ", [ID]" & _
       ", [PONumber]" & _
       ", [Status]" & _
       ", [DateCreated]" & _
       ", [To]" & _
       ", [ShipTo]" & _
       ", [Requisitioner]" & _
       ", [ShipVia]" & _
       ", [FOBPoint]" & _
       ", [Terms]" & _
       ", [TaxRate]" & _
       ", [Shipping]" & _
       ", [Freight]" & _
       ", [RequiredDate]" & _
       ", [ConfirmingTo]" & _
       ", [Remarks]" & _
       ", [SupplierID]" & _
       ", [DBTimeStamp]" & _
       ", [OtherStoreID]" & _
       ", [CurrencyID]" & _
       ", [ExchangeRate]" & _
       ", [OtherPOID]" & _
       ", [InventoryLocation]" & _
       ", [IsPlaced]" & _
       ", [DatePlaced]" & _
       ", [BatchNumber]" & _
       ", [EstShipping]" & _
       ", [CurrentShipping]" & _
       ", [EstOtherFees]" & _
       ", [CurrentOtherFees]" & _
       ", [OtherFees]" & _
       ", [CostDistributionMethod]" & _
       ", [ParentPOId]" & _
       ", [RootPOId]" & _
       ", [OriginPOId]" & _
       ", [MasterPO]" & _
       ", [DiscrepancyStatus]" & _
       " FROM [PurchaseOrder]"

      ' Build a list of the where clauses
      For Each spParameter As SqlParameter In aspParams
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        ' "@Status" becomes "[Status] = @Status"; the text after '=' is the placeholder bound
        ' below.
        lstFields.Add( _
         "[" & spParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & _
         " = " & spParameter.ParameterName)
      Next

      ' An empty list adds no WHERE clause and so returns the whole table.
      If lstFields.Count > 0 Then
        strSql &= " WHERE " & Join(lstFields.ToArray(), " AND ")
      End If

      ' Create the connection object
      Using cnDb As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection
        cnDb.Open()

        ' Create the command object
        Using cmdSelect As New SqlCommand(strSql, cnDb)
          cmdSelect.CommandTimeout = 15
          ' Binding these objects supplies the values for every placeholder written into the WHERE
          ' text above.
          cmdSelect.Parameters.AddRange(aspParams)

          ' Create the data adapter
          Using daPurchaseOrder As New SqlDataAdapter(cmdSelect)
            ' Create the datatable
            pPurchaseOrder = New clsDtPurchaseOrder()
            ' Fill the datatable
            daPurchaseOrder.Fill(pPurchaseOrder)
          End Using
        End Using

        ' Close the connection
        cnDb.Close()
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & _
       ex.Message, ex)
    End Try

    ' An empty table means no row passed every filter.
    Return pPurchaseOrder

  End Function

  ''' <summary>
  ''' Filters like the parameter overload of GetDataTable, then sorts by strOrderBy. The sort is
  ''' appended last because SQL requires WHERE to come before ORDER BY.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
   ByVal ParamArray aspParams() As SqlParameter) As clsDtPurchaseOrder

    ' Assume failure
    Dim pPurchaseOrder As clsDtPurchaseOrder

    Try
      ' Holds the equality tests, one per parameter.
      Dim lstFields As New List(Of String)

      ' Create the SQL statement
      Dim strSql As String = _
       "SELECT [LastUpdated]" & _
       ", [POTitle]" & _
       ", [POType]" & _
       ", [StoreID]" & _
       ", [WorksheetID]" & _
       ", [ID]" & _
       ", [PONumber]" & _
       ", [Status]" & _
       ", [DateCreated]" & _
       ", [To]" & _
       ", [ShipTo]" & _
       ", [Requisitioner]" & _
       ", [ShipVia]" & _
       ", [FOBPoint]" & _
       ", [Terms]" & _
       ", [TaxRate]" & _
       ", [Shipping]" & _
       ", [Freight]" & _
       ", [RequiredDate]" & _
       ", [ConfirmingTo]" & _
       ", [Remarks]" & _
       ", [SupplierID]" & _
       ", [DBTimeStamp]" & _
       ", [OtherStoreID]" & _
       ", [CurrencyID]" & _
       ", [ExchangeRate]" & _
       ", [OtherPOID]" & _
       ", [InventoryLocation]" & _
       ", [IsPlaced]" & _
       ", [DatePlaced]" & _
       ", [BatchNumber]" & _
       ", [EstShipping]" & _
       ", [CurrentShipping]" & _
       ", [EstOtherFees]" & _
       ", [CurrentOtherFees]" & _
       ", [OtherFees]" & _
       ", [CostDistributionMethod]" & _
       ", [ParentPOId]" & _
       ", [RootPOId]" & _
       ", [OriginPOId]" & _
       ", [MasterPO]" & _
       ", [DiscrepancyStatus]" & _
       " FROM [PurchaseOrder]"

      ' Build a list of the where clauses
      For Each spParameter As SqlParameter In aspParams
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        ' Trim strips '@' from both ends, so the column name never keeps the placeholder's '@'.
        lstFields.Add( _
         "[" & spParameter.ParameterName.Trim(New Char() {"@"c}) & "]" & _
         " = " & spParameter.ParameterName)
      Next

      If lstFields.Count > 0 Then
        ' For "@StoreID", this produces " WHERE [StoreID] = @StoreID" ahead of the ORDER BY
        ' appended below.
        strSql &= " WHERE " & Join(lstFields.ToArray(), " AND ")
      End If

      ' Allow only column names, commas and sort keywords in the sort order
      If strOrderBy IsNot Nothing AndAlso _
       Not Regex.IsMatch(strOrderBy, "^\s*((\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
        ' The pattern accepts a comma list of names. Each name is plain word characters or
        ' bracketed words and spaces, optionally dotted, with one optional ASC or DESC in any
        ' case. "Status asc, [PONumber]" passes, while "ID DESC DESC" and "LEN(Remarks)" fail.
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If
      ' Nothing and an empty string both pass the check, and & turns Nothing into an empty string.
      ' Either leaves a bare " ORDER BY " that the server rejects.
      strSql &= " ORDER BY " & strOrderBy

      ' Create the connection object
      Using cnDb As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection
        cnDb.Open()

        ' Create the command object
        Using cmdSelect As New SqlCommand(strSql, cnDb)
          cmdSelect.CommandTimeout = 15
          ' Only the filter values are parameters. A parameter can supply a value but not a column
          ' name, so the sort text is concatenated instead, and the pattern check above guards it.
          cmdSelect.Parameters.AddRange(aspParams)

          ' Create the data adapter
          Using daPurchaseOrder As New SqlDataAdapter(cmdSelect)
            ' Create the datatable
            pPurchaseOrder = New clsDtPurchaseOrder()
            ' Fill the datatable
            daPurchaseOrder.Fill(pPurchaseOrder)
          End Using
        End Using

        ' Close the connection
        cnDb.Close()
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      ' This error, like that of the other sort overload, uses the GetDataTable prefix.
      Throw New ApplicationException( _
       "clsDbPurchaseOrder.GetDataTable: Error retrieving data from table ""PurchaseOrder"": " & _
       ex.Message, ex)
    End Try

    ' Returns the filtered, sorted table for the caller to own and dispose of.
    Return pPurchaseOrder

  End Function

#End Region

End Class
