' Reads rows of the PurchaseOrderEntry table into the strongly typed clsDtPurchaseOrderEntry table
' and clsDrPurchaseOrderEntry row types, with one shared function for each way of filtering and
' sorting. Every method selects the same fixed column list and opens its own connection from
' modDeclarations.Settings.RmsConnectionString. Each runs one command with a 15 second timeout and
' fills the result through a SqlDataAdapter, so calls share no connection or command. Filters come
' either from a single integer bound as @ID, or from caller-supplied SqlParameter objects whose
' names, without the '@', become column names in a WHERE clause joined with AND. Sort variants
' append the caller's text after ORDER BY unchanged, and any failure other than a thread abort is
' rethrown as an ApplicationException that keeps the original as InnerException.
Option Explicit On
Option Strict On 
Option Compare Binary

Imports Microsoft.VisualBasic
Imports System
Imports System.data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbPurchaseOrderEntry


    '
    '   Gets a strongly typed data row
    '
    Friend Shared Function GetDataRowLike( _
            ByVal ParamArray aspParams() As SqlParameter) As clsDrPurchaseOrderEntry

        ' Stays Nothing when no row matches, so callers must test the result before using it.
        Dim drRow As clsDrPurchaseOrderEntry = Nothing

        Try
            ' Collects one condition per parameter; the conditions are joined with AND, so a row
            ' must satisfy all of them.
            Dim aRestrictions As New List(Of String)

            ' Construct SQL
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"
            ' Each parameter's name is used twice: without its '@' as the column name, and
            ' unchanged as the placeholder. For example, "@StoreID" with value 3 yields "[StoreID]
            ' = @StoreID".
            For Each oParameter As SqlParameter In aspParams
                ' Force parameter names to start with "@"
                If Not oParameter.ParameterName.StartsWith("@") Then
                    ' This is thrown inside the Try, so the caller receives it wrapped by the
                    ' general catch below, with this message as the inner exception's text.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If
                ' Only String values use LIKE, so wildcards in the value apply. For example,
                ' "@ItemDescription" = "Bolt%" yields "[ItemDescription] LIKE @ItemDescription"
                ' and matches any description starting with "Bolt". Numbers, dates and other
                ' values keep exact equality.
                If TypeOf (oParameter.Value) Is String Then
                    ' Trim removes '@' from both ends of the name, so "@ItemID" becomes "ItemID".
                    aRestrictions.Add("[" & oParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & oParameter.ParameterName)
                Else
                    aRestrictions.Add("[" & oParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & oParameter.ParameterName)
                End If
            Next oParameter
            ' With no parameters there is no WHERE clause, and the query scans the whole table.
            If aRestrictions.Count > 0 Then
                ' For example, two parameters give " WHERE [StoreID] = @StoreID AND
                ' [ItemDescription] LIKE @ItemDescription".
                strSql &= " WHERE " & Join(aRestrictions.ToArray(), " AND ")
            End If

            ' Execute query
            Using oConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                oConnection.Open()
                Using oCommand As New SqlCommand(strSql, oConnection)
                    ' The timeout is in seconds; a query that runs longer raises an exception,
                    ' which is wrapped like any other failure.
                    oCommand.CommandTimeout = 15
                    ' The same SqlParameter objects are attached to the command, so their names
                    ' must match the placeholders built into strSql above.
                    oCommand.Parameters.AddRange(aspParams)

                    ' Fill data table
                    Using oAdapter As New SqlDataAdapter(oCommand)
                        Using oDt As New clsDtPurchaseOrderEntry
                            ' Fill loads every matching row, even though only the first is kept.
                            oAdapter.Fill(oDt)
                            If (oDt.Rows.Count > 0) Then
                                ' When several rows match, only the first in the order the server
                                ' returns is kept, and that order is unspecified because there is
                                ' no ORDER BY. The cast expects clsDtPurchaseOrderEntry to create
                                ' rows of this type; otherwise the InvalidCastException is wrapped
                                ' below. The table itself is disposed on leaving its Using block
                                ' while this row is returned.
                                drRow = CType(oDt.Rows(0), clsDrPurchaseOrderEntry)
                            End If
                        End Using
                    End Using
                End Using
                ' Close runs only on the success path; on an exception the Using block still
                ' disposes the connection.
                oConnection.Close()
            End Using

        Catch oEx As Threading.ThreadAbortException
            ' Rethrows a thread abort as is, so it is not wrapped in the ApplicationException of
            ' the next catch.
            Throw
        Catch oEx As Exception
            ' The message names the table and appends the original message; the original exception
            ' stays available as InnerException.
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataRow: Error retrieving data from table ""PurchaseOrderEntry"": " & oEx.Message, oEx)
        End Try

        Return drRow

    End Function
    '
    '   Gets a strongly typed data row
    '
    Friend Shared Function GetDataRow( _
            ByVal intID As Integer) As clsDrPurchaseOrderEntry

        ' Stays Nothing when no row has this ID.
        Dim drRow As clsDrPurchaseOrderEntry = Nothing

        Try

            ' Construct SQL
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry] WHERE [ID] = @ID"

            ' Execute query
            Using oConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                oConnection.Open()
                Using oCommand As New SqlCommand(strSql, oConnection)
                    oCommand.CommandTimeout = 15
                    ' Binds intID as a typed parameter instead of putting its text into the SQL.
                    oCommand.Parameters.AddWithValue("@ID", intID)

                    ' Fill data table
                    Using oAdapter As New SqlDataAdapter(oCommand)
                        Using oDt As New clsDtPurchaseOrderEntry
                            oAdapter.Fill(oDt)
                            ' If more than one row carries this ID, the first one returned is
                            ' used.
                            If (oDt.Rows.Count > 0) Then
                                drRow = CType(oDt.Rows(0), clsDrPurchaseOrderEntry)
                            End If
                        End Using
                    End Using
                End Using
                oConnection.Close()
            End Using

        Catch oEx As Threading.ThreadAbortException
            Throw
        Catch oEx As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataRow: Error retrieving data from table ""PurchaseOrderEntry"": " & oEx.Message, oEx)
        End Try

        Return drRow

    End Function
    '
    '   Gets a strongly typed data table
    '
    Friend Shared Function GetDataTable() As clsDtPurchaseOrderEntry

        ' Assigned only inside the Using block; if anything fails first, the method throws instead
        ' of returning.
        Dim dtTable As clsDtPurchaseOrderEntry

        Try

            ' Construct SQL
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"

            ' Execute query
            Using oConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                oConnection.Open()
                Using oCommand As New SqlCommand(strSql, oConnection)
                    oCommand.CommandTimeout = 15

                    ' Fill data table
                    Using oAdapter As New SqlDataAdapter(oCommand)
                        ' The table is created here and handed to the caller, who then owns it;
                        ' unlike GetDataRow, it is not disposed.
                        dtTable = New clsDtPurchaseOrderEntry
                        ' With no WHERE clause, every row of the table is loaded into memory.
                        oAdapter.Fill(dtTable)
                    End Using
                End Using
                oConnection.Close()
            End Using

        Catch oEx As Threading.ThreadAbortException
            Throw
        Catch oEx As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & oEx.Message, oEx)
        End Try

        Return dtTable

    End Function
    '
    '   Gets a strongly typed data table
    '
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String) As clsDtPurchaseOrderEntry

        ' strOrderBy is appended to the SQL unchanged and is not parameterized. It must be a
        ' non-empty column list such as "[ItemID] DESC", which yields "... FROM
        ' [PurchaseOrderEntry] ORDER BY [ItemID] DESC"; an empty string leaves "ORDER BY " with
        ' nothing after it, and the server's syntax error is wrapped.
        Dim dtTable As clsDtPurchaseOrderEntry

        Try

            ' Construct SQL
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry] ORDER BY " & strOrderBy

            ' Execute query
            Using oConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                oConnection.Open()
                Using oCommand As New SqlCommand(strSql, oConnection)
                    oCommand.CommandTimeout = 15

                    ' Fill data table
                    Using oAdapter As New SqlDataAdapter(oCommand)
                        dtTable = New clsDtPurchaseOrderEntry
                        oAdapter.Fill(dtTable)
                    End Using
                End Using
                oConnection.Close()
            End Using

        Catch oEx As Threading.ThreadAbortException
            Throw
        Catch oEx As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & oEx.Message, oEx)
        End Try

        Return dtTable

    End Function
    '
    '   Gets a strongly typed data table
    '
    Friend Shared Function GetDataTable( _
            ByVal ParamArray aspParams() As SqlParameter) As clsDtPurchaseOrderEntry

        Dim dtTable As clsDtPurchaseOrderEntry

        Try
            ' Builds exact-match conditions only: string values are compared with =, unlike the
            ' Like variants.
            Dim aRestrictions As New List(Of String)

            ' Construct SQL
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"
            For Each oParameter As SqlParameter In aspParams
                ' Force parameter names to start with "@"
                If Not oParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If
                ' For example, "@PurchaseOrderID" = 12 yields "[PurchaseOrderID] =
                ' @PurchaseOrderID".
                aRestrictions.Add("[" & oParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & oParameter.ParameterName)
            Next oParameter
            If aRestrictions.Count > 0 Then
                strSql &= " WHERE " & Join(aRestrictions.ToArray(), " AND ")
            End If

            ' Execute query
            Using oConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                oConnection.Open()
                Using oCommand As New SqlCommand(strSql, oConnection)
                    oCommand.CommandTimeout = 15
                    ' Every placeholder in the WHERE clause comes from these same objects, so each
                    ' one has a bound value.
                    oCommand.Parameters.AddRange(aspParams)

                    ' Fill data table
                    Using oAdapter As New SqlDataAdapter(oCommand)
                        dtTable = New clsDtPurchaseOrderEntry
                        oAdapter.Fill(dtTable)
                    End Using
                End Using
                oConnection.Close()
            End Using

        Catch oEx As Threading.ThreadAbortException
            Throw
        Catch oEx As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & oEx.Message, oEx)
        End Try

        Return dtTable

    End Function
    '
    '   Gets a strongly typed data table
    '
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDtPurchaseOrderEntry

        Dim dtTable As clsDtPurchaseOrderEntry

        Try
            ' Filtering follows the same rules as GetDataTable(ParamArray); only the ORDER BY step
            ' is added.
            Dim aRestrictions As New List(Of String)

            ' Construct SQL
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"
            For Each oParameter As SqlParameter In aspParams
                ' Force parameter names to start with "@"
                If Not oParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If
                aRestrictions.Add("[" & oParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & oParameter.ParameterName)
            Next oParameter
            If aRestrictions.Count > 0 Then
                strSql &= " WHERE " & Join(aRestrictions.ToArray(), " AND ")
            End If
            ' ORDER BY must come after WHERE, so it is appended only once the restrictions are in
            ' place. With no parameters, the result is all rows sorted.
            strSql &= " ORDER BY " & strOrderBy

            ' Execute query
            Using oConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                oConnection.Open()
                Using oCommand As New SqlCommand(strSql, oConnection)
                    oCommand.CommandTimeout = 15
                    ' Parameters are added after the SQL text is final; the command sends only
                    ' their values.
                    oCommand.Parameters.AddRange(aspParams)

                    ' Fill data table
                    Using oAdapter As New SqlDataAdapter(oCommand)
                        dtTable = New clsDtPurchaseOrderEntry
                        oAdapter.Fill(dtTable)
                    End Using
                End Using
                oConnection.Close()
            End Using

        Catch oEx As Threading.ThreadAbortException
            Throw
        Catch oEx As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & oEx.Message, oEx)
        End Try

        Return dtTable

    End Function
    '
    '   Gets a strongly typed data table
    '
    Friend Shared Function GetDataTableLike( _
            ByVal ParamArray aspParams() As SqlParameter) As clsDtPurchaseOrderEntry

        ' Same as GetDataTable(ParamArray), except that string parameters are matched with LIKE.
        Dim dtTable As clsDtPurchaseOrderEntry

        Try
            Dim aRestrictions As New List(Of String)

            ' Construct SQL
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"
            For Each oParameter As SqlParameter In aspParams
                ' Force parameter names to start with "@"
                If Not oParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If
                ' A value without wildcards, such as "Bolt", matches only the same text, because
                ' LIKE with no '%' or '_' compares the whole value.
                If TypeOf (oParameter.Value) Is String Then
                    aRestrictions.Add("[" & oParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & oParameter.ParameterName)
                Else
                    aRestrictions.Add("[" & oParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & oParameter.ParameterName)
                End If
            Next oParameter
            If aRestrictions.Count > 0 Then
                strSql &= " WHERE " & Join(aRestrictions.ToArray(), " AND ")
            End If

            ' Execute query
            Using oConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                oConnection.Open()
                Using oCommand As New SqlCommand(strSql, oConnection)
                    oCommand.CommandTimeout = 15
                    oCommand.Parameters.AddRange(aspParams)

                    ' Fill data table
                    Using oAdapter As New SqlDataAdapter(oCommand)
                        dtTable = New clsDtPurchaseOrderEntry
                        oAdapter.Fill(dtTable)
                    End Using
                End Using
                oConnection.Close()
            End Using

        Catch oEx As Threading.ThreadAbortException
            Throw
        Catch oEx As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & oEx.Message, oEx)
        End Try

        Return dtTable

    End Function
    '
    '   Gets a strongly typed data table
    '
    Friend Shared Function GetDataTableLikeSort( _
            ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDtPurchaseOrderEntry

        Dim dtTable As clsDtPurchaseOrderEntry

        Try
            ' Combines the LIKE filtering of GetDataTableLike with the ORDER BY of
            ' GetDataTableSort.
            Dim aRestrictions As New List(Of String)

            ' Construct SQL
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"
            For Each oParameter As SqlParameter In aspParams
                ' Force parameter names to start with "@"
                If Not oParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If
                If TypeOf (oParameter.Value) Is String Then
                    aRestrictions.Add("[" & oParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & oParameter.ParameterName)
                Else
                    aRestrictions.Add("[" & oParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & oParameter.ParameterName)
                End If
            Next oParameter
            If aRestrictions.Count > 0 Then
                strSql &= " WHERE " & Join(aRestrictions.ToArray(), " AND ")
            End If
            ' For example, "@StoreID" = 2 and strOrderBy "[OrderNumber]" give "... WHERE [StoreID]
            ' = @StoreID ORDER BY [OrderNumber]".
            strSql &= " ORDER BY " & strOrderBy

            ' Execute query
            Using oConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                oConnection.Open()
                Using oCommand As New SqlCommand(strSql, oConnection)
                    oCommand.CommandTimeout = 15
                    oCommand.Parameters.AddRange(aspParams)

                    ' Fill data table
                    Using oAdapter As New SqlDataAdapter(oCommand)
                        dtTable = New clsDtPurchaseOrderEntry
                        oAdapter.Fill(dtTable)
                    End Using
                End Using
                oConnection.Close()
            End Using

        Catch oEx As Threading.ThreadAbortException
            Throw
        Catch oEx As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & oEx.Message, oEx)
        End Try

        Return dtTable

    End Function
    ''' <summary>
    ''' Returns every row whose ID equals intID as a table, which is empty when none matches. A call
    ''' such as GetDataTable(5) binds to this overload because 5 is an Integer, not a SqlParameter.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtPurchaseOrderEntry

        Dim dtTable As clsDtPurchaseOrderEntry

        Try

            ' Construct SQL
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry] WHERE [ID] = @ID"

            ' Execute query
            Using oConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                oConnection.Open()
                Using oCommand As New SqlCommand(strSql, oConnection)
                    oCommand.CommandTimeout = 15
                    ' The name "@ID" must match the placeholder in strSql.
                    oCommand.Parameters.AddWithValue("@ID", intID)

                    ' Fill data table
                    Using oAdapter As New SqlDataAdapter(oCommand)
                        dtTable = New clsDtPurchaseOrderEntry
                        oAdapter.Fill(dtTable)
                    End Using
                End Using
                oConnection.Close()
            End Using

        Catch oEx As Threading.ThreadAbortException
            Throw
        Catch oEx As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & oEx.Message, oEx)
        End Try

        Return dtTable

    End Function
    '
    '   Gets a strongly typed data table
    '
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal intID As Integer) As clsDtPurchaseOrderEntry

        ' A call such as GetDataTableSort("[ItemID]", 5) binds to this overload rather than the
        ' ParamArray one, because 5 is an Integer.
        Dim dtTable As clsDtPurchaseOrderEntry

        ' ORDER BY follows the fixed WHERE [ID] = @ID, so strOrderBy only orders the rows that
        ' share that ID.
        Try

            ' Construct SQL
            Dim strSql As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' Execute query
            Using oConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                oConnection.Open()
                Using oCommand As New SqlCommand(strSql, oConnection)
                    oCommand.CommandTimeout = 15
                    ' Only the ID is parameterized; the sort text is already part of the SQL.
                    oCommand.Parameters.AddWithValue("@ID", intID)

                    ' Fill data table
                    Using oAdapter As New SqlDataAdapter(oCommand)
                        dtTable = New clsDtPurchaseOrderEntry
                        oAdapter.Fill(dtTable)
                    End Using
                End Using
                oConnection.Close()
            End Using

        Catch oEx As Threading.ThreadAbortException
            Throw
        Catch oEx As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & oEx.Message, oEx)
        End Try

        ' The caller owns the returned table, which is filled but may hold no rows.
        Return dtTable

    End Function


End Class
