' Reads rows of the PurchaseOrderEntry table into a new clsDsPurchaseOrderEntry typed dataset
' through a set of shared query functions. Each function builds one SELECT over the same nineteen
' columns and may add a WHERE clause, either from SqlParameter names or from an integer ID, and
' may add an ORDER BY from caller text. It then opens its own connection from
' Settings.RmsConnectionString, fills the dataset table named "PurchaseOrderEntry" with a
' SqlDataAdapter and disposes everything before returning. Calls share no state, so they can be
' made in any order. Failures other than a thread abort reach the caller as an
' ApplicationException whose InnerException is the original error.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPurchaseOrderEntry

#Region " Get Dataset Methods "

    ''' <summary>
    ''' Returns every row of the table with no filter and no ORDER BY, so row order is whatever SQL
    ''' Server produces. An empty table yields a dataset whose PurchaseOrderEntry table has no rows,
    ''' not Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsPurchaseOrderEntry
        ' Assigned only just before Fill. Every path that skips the assignment leaves through a
        ' Throw, so the Return below never sees an unassigned value.
        Dim DsPurchaseOrderEntry As clsDsPurchaseOrderEntry
        Try
            ' A Const is possible here because no caller input becomes part of the text.
            Const strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], " & _
             "[StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], " & _
             "[ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], " & _
             "[ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], " & _
             "[ValnevikQuantityReceived] " & _
             "FROM [PurchaseOrderEntry]"
            ' The Using block disposes the connection even when Open or Fill throws, so a failed
            ' query does not leave a pooled connection checked out.
            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened before Fill. SqlDataAdapter.Fill leaves an already open
                ' connection open, and the explicit Close below shuts it.
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    ' Allows 15 seconds instead of the 30-second default. A slower query raises a
                    ' SqlException, which the outer Catch wraps.
                    SqlCommand.CommandTimeout = 15
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        DsPurchaseOrderEntry = New clsDsPurchaseOrderEntry()
                        ' Fill writes the result set into the DataTable named
                        ' "PurchaseOrderEntry", matching columns by name. It creates that table if
                        ' the dataset does not already define it.
                        SqlDataAdapter.Fill(DsPurchaseOrderEntry, "PurchaseOrderEntry")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown as is, so an aborting thread keeps its exception
            ' type instead of being hidden inside an ApplicationException.
            Throw
        Catch ex As Exception
            ' The wrapper's message adds the method and table name to the original message, and
            ' the original is kept as InnerException. Callers looking for a SqlException must
            ' therefore check InnerException.
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: " & _
             "Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
        Return (DsPurchaseOrderEntry)
    End Function

    ''' <summary>
    ''' strOrderBy is appended verbatim after ORDER BY, so it must be a valid T-SQL sort list such
    ''' as "[OrderNumber] DESC, [ID]". An empty string leaves a bare ORDER BY, which SQL Server
    ''' rejects, and the caller then gets the wrapped error.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsPurchaseOrderEntry
        Dim DsPurchaseOrderEntry As clsDsPurchaseOrderEntry
        Try
            ' This is Dim rather than Const because the text depends on the runtime argument.
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], " & _
             "[StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], " & _
             "[ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], " & _
             "[ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], " & _
             "[ValnevikQuantityReceived] " & _
             "FROM [PurchaseOrderEntry] " & _
             "ORDER BY " & strOrderBy
            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        DsPurchaseOrderEntry = New clsDsPurchaseOrderEntry()
                        ' Rows arrive in the order the server sorted them, and the DataTable keeps
                        ' that insertion order.
                        SqlDataAdapter.Fill(DsPurchaseOrderEntry, "PurchaseOrderEntry")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: " & _
             "Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
        Return (DsPurchaseOrderEntry)
    End Function

    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrderEntry
        Dim DsPurchaseOrderEntry As clsDsPurchaseOrderEntry
        Try
            ' Holds one condition per parameter. The conditions are combined with AND, so a row
            ' must satisfy all of them.
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], " & _
             "[StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], " & _
             "[ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], " & _
             "[ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], " & _
             "[ValnevikQuantityReceived] " & _
             "FROM [PurchaseOrderEntry]"
            For Each spParam As SqlParameter In aspParams
                ' A name without a leading "@" is refused. This exception is itself caught by the
                ' general Catch below, so the caller sees it wrapped a second time inside the
                ' "Error retrieving data" message.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes "@" from both ends of the name before it is bracketed as a column.
                ' A DBNull.Value parameter matches no rows, because "= NULL" is never true under
                ' SQL Server's default ANSI_NULLS setting.
                lstWhere.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
            Next
            ' Join is the Visual Basic Strings.Join. The WHERE keyword is added only when at least
            ' one parameter was given, so an empty array returns the whole table.
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached to this command. ADO.NET
                    ' refuses an instance that already belongs to another command's collection, so
                    ' pass fresh parameter objects to each call.
                    SqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        DsPurchaseOrderEntry = New clsDsPurchaseOrderEntry()
                        SqlDataAdapter.Fill(DsPurchaseOrderEntry, "PurchaseOrderEntry")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: " & _
             "Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
        Return (DsPurchaseOrderEntry)
    End Function

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrderEntry
        Dim DsPurchaseOrderEntry As clsDsPurchaseOrderEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], " & _
             "[StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], " & _
             "[ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], " & _
             "[ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], " & _
             "[ValnevikQuantityReceived] " & _
             "FROM [PurchaseOrderEntry]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
            Next
            ' The WHERE clause must be appended before ORDER BY. Reversing these two steps would
            ' produce text SQL Server cannot parse.
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' This is added even when no parameters were given, so the result is then the whole
            ' table, sorted.
            strSql &= " ORDER BY " & strOrderBy
            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        DsPurchaseOrderEntry = New clsDsPurchaseOrderEntry()
                        SqlDataAdapter.Fill(DsPurchaseOrderEntry, "PurchaseOrderEntry")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: " & _
             "Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
        Return (DsPurchaseOrderEntry)
    End Function

    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrderEntry
        Dim DsPurchaseOrderEntry As clsDsPurchaseOrderEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], " & _
             "[StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], " & _
             "[ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], " & _
             "[ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], " & _
             "[ValnevikQuantityReceived] " & _
             "FROM [PurchaseOrderEntry]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The test looks at the runtime type of Value, not at SqlDbType. An NVarChar
                ' parameter whose value is DBNull.Value therefore falls through to "=" and matches
                ' no rows.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates and other values that are not strings keep exact equality, so
                    ' mixed filters such as @StoreID = 2 with @ItemDescription = "%nut%" combine
                    ' both kinds of condition with AND.
                    lstWhere.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        DsPurchaseOrderEntry = New clsDsPurchaseOrderEntry()
                        SqlDataAdapter.Fill(DsPurchaseOrderEntry, "PurchaseOrderEntry")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: " & _
             "Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
        Return (DsPurchaseOrderEntry)
    End Function

    ''' <summary>
    ''' The sorted form of GetDataSetLike. Conditions are built the same way, and strOrderBy is then
    ''' appended after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrderEntry
        Dim DsPurchaseOrderEntry As clsDsPurchaseOrderEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], " & _
             "[StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], " & _
             "[ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], " & _
             "[ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], " & _
             "[ValnevikQuantityReceived] " & _
             "FROM [PurchaseOrderEntry]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' As in GetDataSetSort, the sort text goes in unchanged, so it must name real columns
            ' of PurchaseOrderEntry.
            strSql &= " ORDER BY " & strOrderBy
            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        DsPurchaseOrderEntry = New clsDsPurchaseOrderEntry()
                        SqlDataAdapter.Fill(DsPurchaseOrderEntry, "PurchaseOrderEntry")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: " & _
             "Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
        Return (DsPurchaseOrderEntry)
    End Function

    ''' <summary>
    ''' Filters on [ID] only. Because this overload takes an Integer, a call such as GetDataSet(5)
    ''' resolves here and not to the ParamArray overload. If no row has that ID, the table is empty
    ''' rather than the result being Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsPurchaseOrderEntry
        Dim DsPurchaseOrderEntry As clsDsPurchaseOrderEntry
        Try
            Const strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], " & _
             "[StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], " & _
             "[ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], " & _
             "[ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], " & _
             "[ValnevikQuantityReceived] " & _
             "FROM [PurchaseOrderEntry] " & _
             "WHERE [ID] = @ID"
            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    ' AddWithValue infers SqlDbType.Int from the Integer argument, so the
                    ' comparison with [ID] needs no conversion on the server.
                    SqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        DsPurchaseOrderEntry = New clsDsPurchaseOrderEntry()
                        SqlDataAdapter.Fill(DsPurchaseOrderEntry, "PurchaseOrderEntry")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: " & _
             "Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
        Return (DsPurchaseOrderEntry)
    End Function

    ''' <summary>
    ''' Takes the ORDER BY text first and the ID second. GetDataSetSort("[ItemID]", 5) therefore
    ''' binds here rather than to the ParamArray overload, because an Integer is not a SqlParameter.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsPurchaseOrderEntry
        Dim DsPurchaseOrderEntry As clsDsPurchaseOrderEntry
        Try
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], " & _
             "[StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], " & _
             "[ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], " & _
             "[ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], " & _
             "[ValnevikQuantityReceived] " & _
             "FROM [PurchaseOrderEntry] " & _
             "WHERE [ID] = @ID " & _
             "ORDER BY " & strOrderBy
            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        DsPurchaseOrderEntry = New clsDsPurchaseOrderEntry()
                        SqlDataAdapter.Fill(DsPurchaseOrderEntry, "PurchaseOrderEntry")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: " & _
             "Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
        Return (DsPurchaseOrderEntry)
    End Function

    ''' <summary>
    ''' Runs the same ID query as GetDataSet(intID) and differs only in naming GetRecord in its
    ''' error message. The caller gets a dataset, not a single row, and must read row 0 after
    ''' checking that the table has rows.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsPurchaseOrderEntry
        Dim DsPurchaseOrderEntry As clsDsPurchaseOrderEntry
        Try
            Const strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], " & _
             "[StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], " & _
             "[ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], " & _
             "[ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], " & _
             "[ValnevikQuantityReceived] " & _
             "FROM [PurchaseOrderEntry] WHERE [ID] = @ID"
            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    ' The ID travels as a parameter, not as part of the SQL text, which lets the
                    ' SQL text stay a Const.
                    SqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        DsPurchaseOrderEntry = New clsDsPurchaseOrderEntry()
                        SqlDataAdapter.Fill(DsPurchaseOrderEntry, "PurchaseOrderEntry")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetRecord: " & _
             "Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
        Return (DsPurchaseOrderEntry)
    End Function

    ''' <summary>
    ''' Builds the same AND-joined equality filter as the ParamArray GetDataSet and returns a
    ''' dataset, so several rows can come back. Only the method name in the error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrderEntry
        Dim DsPurchaseOrderEntry As clsDsPurchaseOrderEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], " & _
              "[StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], " & _
              "[ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], " & _
              "[ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], " & _
              "[ValnevikQuantityReceived] " & _
              "FROM [PurchaseOrderEntry]"
            For Each spParam As SqlParameter In aspParams
                ' The same leading "@" rule applies, and a violation is likewise re-wrapped by the
                ' Catch of this function.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    ' As with the other ParamArray overloads, these parameter instances now belong
                    ' to this command's collection, so create new ones for any later call.
                    SqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        DsPurchaseOrderEntry = New clsDsPurchaseOrderEntry()
                        SqlDataAdapter.Fill(DsPurchaseOrderEntry, "PurchaseOrderEntry")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetRecord: " & _
             "Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
        Return (DsPurchaseOrderEntry)
    End Function

#End Region

End Class
