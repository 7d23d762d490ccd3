' Reads and updates rows of the PurchaseOrderEntry table through SqlClient. The six Update
' overloads come in three connection modes: a private connection built from
' Settings.RmsConnectionString, a connection the caller supplies, and a caller connection plus a
' transaction. Each mode has a full-row form that rewrites every column, and a ParamArray form
' that builds its SET clause from the parameter names. The two GetDataRow functions fill a
' clsDtPurchaseOrderEntry and return its first row, or Nothing when no row comes back. Every
' method wraps failures in an ApplicationException that keeps the original as InnerException, and
' rethrows ThreadAbortException unchanged.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPurchaseOrderEntry

    ''' <summary>
    ''' Full-row update on its own connection. Every column except ID and DBTimeStamp is
    ''' overwritten, so callers must pass the current values of fields they mean to keep. An intID
    ''' that matches no row updates zero rows without error, because the row count from
    ''' ExecuteNonQuery is discarded.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal strItemDescription As String, ByVal dtLastUpdated As Date, ByVal dblQuantityReceivedToDate As Double, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intPurchaseOrderID As Integer, ByVal dblQuantityOrdered As Double, ByVal dblQuantityReceived As Double, ByVal intItemID As Integer, ByVal strOrderNumber As String, ByVal decPrice As Decimal, ByVal dblTaxRate As Double, ByVal intInventoryOfflineID As Integer, ByVal decShippingPerItem As Decimal, ByVal decOtherFeesPerItem As Decimal, ByVal dblLastQuantityReceived As Double, ByVal dtLastReceivedDate As Nullable(Of Date), ByVal dblValnevikQuantityReceived As Double)
        Try
            ' The WHERE clause filters on ID alone. SqlClient binds parameters by name, so adding
            ' @ID first has no effect on the statement.
            Const strSql As String = "UPDATE [PurchaseOrderEntry] SET [ItemDescription] = @ItemDescription, [LastUpdated] = @LastUpdated, [QuantityReceivedToDate] = @QuantityReceivedToDate, [StoreID] = @StoreID, [PurchaseOrderID] = @PurchaseOrderID, [QuantityOrdered] = @QuantityOrdered, [QuantityReceived] = @QuantityReceived, [ItemID] = @ItemID, [OrderNumber] = @OrderNumber, [Price] = @Price, [TaxRate] = @TaxRate, [InventoryOfflineID] = @InventoryOfflineID, [ShippingPerItem] = @ShippingPerItem, [OtherFeesPerItem] = @OtherFeesPerItem, [LastQuantityReceived] = @LastQuantityReceived, [LastReceivedDate] = @LastReceivedDate, [ValnevikQuantityReceived] = @ValnevikQuantityReceived WHERE [ID] = @ID"
            ' The Using disposes the connection even when the command throws, so a failed update
            ' leaves no connection open.
            Using cnConnection As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmCommand As SqlCommand = New SqlCommand(strSql, cnConnection)
                    ' After 15 seconds the SqlException is raised and then wrapped by the catch at
                    ' the end.
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = CObj(intID)
                    cmCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = CObj(strItemDescription)
                    cmCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = CObj(dtLastUpdated)
                    cmCommand.Parameters.Add("@QuantityReceivedToDate", SqlDbType.Float).Value = CObj(dblQuantityReceivedToDate)
                    cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = CObj(intStoreID)
                    cmCommand.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = CObj(intPurchaseOrderID)
                    cmCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = CObj(dblQuantityOrdered)
                    cmCommand.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = CObj(dblQuantityReceived)
                    cmCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = CObj(intItemID)
                    ' A Nothing order number becomes DBNull.Value, which stores SQL NULL;
                    ' SqlClient treats a parameter whose Value is Nothing as not supplied. An
                    ' empty string is stored as an empty string, not as NULL.
                    If strOrderNumber Is Nothing Then
                        cmCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = CObj(strOrderNumber)
                    End If
                    ' The Decimal amounts are sent as SQL money.
                    cmCommand.Parameters.Add("@Price", SqlDbType.Money).Value = CObj(decPrice)
                    cmCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = CObj(dblTaxRate)
                    cmCommand.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = CObj(intInventoryOfflineID)
                    cmCommand.Parameters.Add("@ShippingPerItem", SqlDbType.Money).Value = CObj(decShippingPerItem)
                    cmCommand.Parameters.Add("@OtherFeesPerItem", SqlDbType.Money).Value = CObj(decOtherFeesPerItem)
                    cmCommand.Parameters.Add("@LastQuantityReceived", SqlDbType.Float).Value = CObj(dblLastQuantityReceived)
                    ' "Is Nothing" on a Nullable(Of Date) is True when HasValue is False, and the
                    ' column is then set to NULL. Otherwise CObj boxes the Date it holds.
                    If dtLastReceivedDate Is Nothing Then
                        cmCommand.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmCommand.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = CObj(dtLastReceivedDate)
                    End If
                    cmCommand.Parameters.Add("@ValnevikQuantityReceived", SqlDbType.Float).Value = CObj(dblValnevikQuantityReceived)
                    cmCommand.ExecuteNonQuery()
                End Using
                ' Closed before the Using ends; disposal would close it anyway.
                cnConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Rethrown as is so that a thread abort is not wrapped into the ApplicationException
            ' below.
            Throw
        Catch ex As Exception
            ' The prefix names the method and table, and ex is kept as InnerException for the full
            ' SqlException details.
            Throw New ApplicationException("clsDbPurchaseOrderEntry.Update: Error updating record in table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Overloads Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        Dim colFields As List(Of String) = New List(Of String)()
        Try
            For Each spParam As SqlParameter In aspParams
                ' The check runs before any connection opens. It throws inside the Try, so the
                ' catch below wraps it a second time with its own prefix.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' TrimStart removes every leading "@", so "@@X" becomes "[X] = @@X".
                    colFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSql As String = "UPDATE [PurchaseOrderEntry] SET " & String.Join(", ", colFields.ToArray) & " WHERE [ID] = @ID"
            Using cnConnection As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmCommand As SqlCommand = New SqlCommand(strSql, cnConnection)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = CObj(intID)
                    ' The caller's SqlParameter objects are added to this command's collection
                    ' themselves, not copies, so their Value, type and size are used exactly as
                    ' set.
                    cmCommand.Parameters.AddRange(aspParams)
                    cmCommand.ExecuteNonQuery()
                End Using
                cnConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.Update: Error updating record in table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same full-row update on a connection the caller owns. The connection must already be open;
    ''' this method never opens, closes or disposes it, so several statements can share one
    ''' connection.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal strItemDescription As String, ByVal dtLastUpdated As Date, ByVal dblQuantityReceivedToDate As Double, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intPurchaseOrderID As Integer, ByVal dblQuantityOrdered As Double, ByVal dblQuantityReceived As Double, ByVal intItemID As Integer, ByVal strOrderNumber As String, ByVal decPrice As Decimal, ByVal dblTaxRate As Double, ByVal intInventoryOfflineID As Integer, ByVal decShippingPerItem As Decimal, ByVal decOtherFeesPerItem As Decimal, ByVal dblLastQuantityReceived As Double, ByVal dtLastReceivedDate As Nullable(Of Date), ByVal dblValnevikQuantityReceived As Double)
        Try
            Const strSql As String = "UPDATE [PurchaseOrderEntry] SET [ItemDescription] = @ItemDescription, [LastUpdated] = @LastUpdated, [QuantityReceivedToDate] = @QuantityReceivedToDate, [StoreID] = @StoreID, [PurchaseOrderID] = @PurchaseOrderID, [QuantityOrdered] = @QuantityOrdered, [QuantityReceived] = @QuantityReceived, [ItemID] = @ItemID, [OrderNumber] = @OrderNumber, [Price] = @Price, [TaxRate] = @TaxRate, [InventoryOfflineID] = @InventoryOfflineID, [ShippingPerItem] = @ShippingPerItem, [OtherFeesPerItem] = @OtherFeesPerItem, [LastQuantityReceived] = @LastQuantityReceived, [LastReceivedDate] = @LastReceivedDate, [ValnevikQuantityReceived] = @ValnevikQuantityReceived WHERE [ID] = @ID"
            ' Only the command is disposed here; the connection stays open for the caller.
            Using cmCommand As SqlCommand = New SqlCommand(strSql, scConnection)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = CObj(intID)
                cmCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = CObj(strItemDescription)
                cmCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = CObj(dtLastUpdated)
                cmCommand.Parameters.Add("@QuantityReceivedToDate", SqlDbType.Float).Value = CObj(dblQuantityReceivedToDate)
                cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = CObj(intStoreID)
                cmCommand.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = CObj(intPurchaseOrderID)
                cmCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = CObj(dblQuantityOrdered)
                cmCommand.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = CObj(dblQuantityReceived)
                cmCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = CObj(intItemID)
                If strOrderNumber Is Nothing Then
                    cmCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = CObj(strOrderNumber)
                End If
                cmCommand.Parameters.Add("@Price", SqlDbType.Money).Value = CObj(decPrice)
                cmCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = CObj(dblTaxRate)
                cmCommand.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = CObj(intInventoryOfflineID)
                cmCommand.Parameters.Add("@ShippingPerItem", SqlDbType.Money).Value = CObj(decShippingPerItem)
                cmCommand.Parameters.Add("@OtherFeesPerItem", SqlDbType.Money).Value = CObj(decOtherFeesPerItem)
                cmCommand.Parameters.Add("@LastQuantityReceived", SqlDbType.Float).Value = CObj(dblLastQuantityReceived)
                If dtLastReceivedDate Is Nothing Then
                    cmCommand.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmCommand.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = CObj(dtLastReceivedDate)
                End If
                cmCommand.Parameters.Add("@ValnevikQuantityReceived", SqlDbType.Float).Value = CObj(dblValnevikQuantityReceived)
                cmCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.Update: Error updating record in table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Partial update on a caller-owned, already-open connection. The SET clause is built exactly
    ''' as in the connection-less ParamArray overload.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        Dim colFields As List(Of String) = New List(Of String)()
        Try
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    colFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSql As String = "UPDATE [PurchaseOrderEntry] SET " & String.Join(", ", colFields.ToArray) & " WHERE [ID] = @ID"
            Using cmCommand As SqlCommand = New SqlCommand(strSql, scConnection)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = CObj(intID)
                cmCommand.Parameters.AddRange(aspParams)
                cmCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.Update: Error updating record in table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full-row update enlisted in stTransaction. SqlClient requires the command's transaction to
    ''' be the one pending on scConnection. The change is committed or rolled back only by the
    ''' caller, and nothing is rolled back here when the update fails.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strItemDescription As String, ByVal dtLastUpdated As Date, ByVal dblQuantityReceivedToDate As Double, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intPurchaseOrderID As Integer, ByVal dblQuantityOrdered As Double, ByVal dblQuantityReceived As Double, ByVal intItemID As Integer, ByVal strOrderNumber As String, ByVal decPrice As Decimal, ByVal dblTaxRate As Double, ByVal intInventoryOfflineID As Integer, ByVal decShippingPerItem As Decimal, ByVal decOtherFeesPerItem As Decimal, ByVal dblLastQuantityReceived As Double, ByVal dtLastReceivedDate As Nullable(Of Date), ByVal dblValnevikQuantityReceived As Double)
        Try
            Const strSql As String = "UPDATE [PurchaseOrderEntry] SET [ItemDescription] = @ItemDescription, [LastUpdated] = @LastUpdated, [QuantityReceivedToDate] = @QuantityReceivedToDate, [StoreID] = @StoreID, [PurchaseOrderID] = @PurchaseOrderID, [QuantityOrdered] = @QuantityOrdered, [QuantityReceived] = @QuantityReceived, [ItemID] = @ItemID, [OrderNumber] = @OrderNumber, [Price] = @Price, [TaxRate] = @TaxRate, [InventoryOfflineID] = @InventoryOfflineID, [ShippingPerItem] = @ShippingPerItem, [OtherFeesPerItem] = @OtherFeesPerItem, [LastQuantityReceived] = @LastQuantityReceived, [LastReceivedDate] = @LastReceivedDate, [ValnevikQuantityReceived] = @ValnevikQuantityReceived WHERE [ID] = @ID"
            ' The three-argument constructor sets the command's Transaction, so the UPDATE runs
            ' inside the caller's transaction.
            Using cmCommand As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = CObj(intID)
                cmCommand.Parameters.Add("@ItemDescription", SqlDbType.NVarChar).Value = CObj(strItemDescription)
                cmCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = CObj(dtLastUpdated)
                cmCommand.Parameters.Add("@QuantityReceivedToDate", SqlDbType.Float).Value = CObj(dblQuantityReceivedToDate)
                cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = CObj(intStoreID)
                cmCommand.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = CObj(intPurchaseOrderID)
                cmCommand.Parameters.Add("@QuantityOrdered", SqlDbType.Float).Value = CObj(dblQuantityOrdered)
                cmCommand.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = CObj(dblQuantityReceived)
                cmCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = CObj(intItemID)
                If strOrderNumber Is Nothing Then
                    cmCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmCommand.Parameters.Add("@OrderNumber", SqlDbType.NVarChar).Value = CObj(strOrderNumber)
                End If
                cmCommand.Parameters.Add("@Price", SqlDbType.Money).Value = CObj(decPrice)
                cmCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = CObj(dblTaxRate)
                cmCommand.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = CObj(intInventoryOfflineID)
                cmCommand.Parameters.Add("@ShippingPerItem", SqlDbType.Money).Value = CObj(decShippingPerItem)
                cmCommand.Parameters.Add("@OtherFeesPerItem", SqlDbType.Money).Value = CObj(decOtherFeesPerItem)
                cmCommand.Parameters.Add("@LastQuantityReceived", SqlDbType.Float).Value = CObj(dblLastQuantityReceived)
                If dtLastReceivedDate Is Nothing Then
                    cmCommand.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmCommand.Parameters.Add("@LastReceivedDate", SqlDbType.DateTime).Value = CObj(dtLastReceivedDate)
                End If
                cmCommand.Parameters.Add("@ValnevikQuantityReceived", SqlDbType.Float).Value = CObj(dblValnevikQuantityReceived)
                cmCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.Update: Error updating record in table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Partial update inside the caller's transaction. It combines the parameter-driven SET clause
    ''' with the enlistment of the transaction overload above.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        Dim colFields As List(Of String) = New List(Of String)()
        Try
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    colFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSql As String = "UPDATE [PurchaseOrderEntry] SET " & String.Join(", ", colFields.ToArray) & " WHERE [ID] = @ID"
            ' The statement text is fixed before the command exists, so the caller's parameters
            ' cannot change which columns it touches after this point.
            Using cmCommand As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = CObj(intID)
                cmCommand.Parameters.AddRange(aspParams)
                cmCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.Update: Error updating record in table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first row of the whole table, or Nothing when the table is empty. The query has
    ''' no WHERE and no ORDER BY, so the whole table is read into memory and the row returned is
    ''' whichever one the server sends first.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrPurchaseOrderEntry
        Dim drDataRow As clsDrPurchaseOrderEntry = Nothing
        Try
            Const strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"
            Using cnConnection As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmCommand As SqlCommand = New SqlCommand(strSql, cnConnection)
                    cmCommand.CommandTimeout = 15
                    Using daDataAdapter As SqlDataAdapter = New SqlDataAdapter(cmCommand)
                        ' The row is returned after this Using disposes its table. It stays
                        ' usable, because disposing a DataTable does not remove its rows.
                        Using dtDataTable = New clsDtPurchaseOrderEntry
                            ' Fill maps the result columns by name onto the typed table's columns.
                            ' The connection is already open, so Fill leaves it open.
                            daDataAdapter.Fill(dtDataTable)
                            If dtDataTable.Rows.Count > 0 Then
                                ' The cast needs the typed table to hold clsDrPurchaseOrderEntry
                                ' rows; any other row type raises InvalidCastException, which the
                                ' catch below wraps.
                                drDataRow = CType(dtDataTable.Rows(0), clsDrPurchaseOrderEntry)
                            End If
                        End Using
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataRow: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
        ' Nothing here means no row was returned, not that an error occurred, since errors always
        ' throw.
        Return drDataRow
    End Function

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrPurchaseOrderEntry
        Dim drDataRow As clsDrPurchaseOrderEntry = Nothing
        Try
            Dim colFilters As List(Of String) = New List(Of String)()
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"
            For Each spParam As SqlParameter In aspParams
                ' A bad name throws before the connection opens, and the catch below wraps it.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' Trim strips "@" from both ends, unlike TrimStart in Update. Names already
                    ' start with "@", so only a trailing "@" makes a difference, as in "@Price@"
                    ' becoming "[Price]".
                    colFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If colFilters.Count > 0 Then
                ' The VB Join gives the same text as String.Join. The WHERE is added only when a
                ' filter exists, because a bare " WHERE " would be a syntax error.
                strSql &= " WHERE " & Join(colFilters.ToArray(), " AND ")
            End If
            Using cnConnection As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmCommand As SqlCommand = New SqlCommand(strSql, cnConnection)
                    cmCommand.CommandTimeout = 15
                    ' The parameters are attached after the SQL text is final. Their values reach
                    ' the server as parameters, never as text in the statement.
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daDataAdapter As SqlDataAdapter = New SqlDataAdapter(cmCommand)
                        Using dtDataTable = New clsDtPurchaseOrderEntry
                            daDataAdapter.Fill(dtDataTable)
                            If dtDataTable.Rows.Count > 0 Then
                                ' When several rows match, only the first is returned, and with no
                                ' ORDER BY which row that is is not fixed.
                                drDataRow = CType(dtDataTable.Rows(0), clsDrPurchaseOrderEntry)
                            End If
                        End Using
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataRow: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
        ' Nothing is returned when no row matched the filters.
        Return drDataRow
    End Function

End Class
