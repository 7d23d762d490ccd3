Imports System.Xml.Serialization
Imports ValtaVio.modDeclarations

Partial Friend NotInheritable Class clsDbTransactionEntry

    ''' <summary>Retrieves one row from table "TransactionEntry".</summary>
    ''' <returns>Typed data row from table "TransactionEntry", or Nothing if not found.</returns>
    Friend Overloads Shared Function GetDataRow() As clsDrTransactionEntry
        Dim	drFound As clsDrTransactionEntry = Nothing
        Dim	strSql As String
        Dim	v_conDb As SqlClient.SqlConnection
        Dim	v_cmdDb As SqlClient.SqlCommand
        Dim	v_daDb As SqlClient.SqlDataAdapter
        Dim	dtFound As clsDtTransactionEntry

        ' The ThreadAbortException handler must stay ahead of the general handler. That way an
        ' abort is rethrown unchanged instead of being wrapped. Every other error becomes an
        ' ApplicationException.
        Try
'                Build SQL string.
            strSql = "SELECT [Commission], [Cost], [FullPrice], [StoreID], " & _
                "[ID], [TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] " & _
                "FROM [TransactionEntry]"
'                Get database connection.
            v_conDb = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            ' Using closes the connection even when Fill throws. In that case the explicit Close
            ' below is skipped.
            Using v_conDb
'                    Open database connection.
                v_conDb.Open()
'                    Create command object.
                v_cmdDb = New SqlClient.SqlCommand(strSql, v_conDb)
                Using v_cmdDb
                    ' CommandTimeout is in seconds. A query running longer than 15 seconds is
                    ' cancelled, and that error comes out wrapped in ApplicationException.
                    v_cmdDb.CommandTimeout = 15
'                        Create data adapter.
                    v_daDb = New SqlClient.SqlDataAdapter(v_cmdDb)
                    Using v_daDb
'                            Fill typed data table.
                        dtFound = New clsDtTransactionEntry
                        ' The table is disposed when this block ends; only its first row is kept
                        ' and returned.
                        Using dtFound
                            ' Fill matches result columns to the typed table's columns by name,
                            ' not by position. Because the connection is already open, Fill leaves
                            ' it open.
                            v_daDb.Fill(dtFound)
'                                Get data row, if found.
                            If (dtFound.Rows.Count > 0) Then
                                ' Without ORDER BY the server returns rows in no guaranteed order,
                                ' so which row comes first is not fixed when several rows exist.
                                drFound = dtFound.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
'                    Close database connection.
                v_conDb.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
'                Don't do anything, just let thread abort.
            Throw

        Catch exApp As Exception
            ' The original message is appended and the original exception is kept as
            ' InnerException, so callers see both the table name and the cause.
            Throw New ApplicationException("clsDbTransactionEntry.GetDataRow: Error " & _
                "retrieving data from table ""TransactionEntry"": " & _
                exApp.Message, exApp)

        End Try
        ' Nothing means no row was found. Errors never reach this line because they are always
        ' thrown.
        Return	drFound
    End Function

    ''' <summary>Retrieves one row from table "TransactionEntry".</summary>
    ''' <param name="aspParams">WHERE clause SQL parameters: Column names PascalCase.</param>
    ''' <returns>Typed data row from table "TransactionEntry", or Nothing if not found.</returns>
    Friend Overloads Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
            As clsDrTransactionEntry
        ' Exact-match lookup in which each parameter adds one "column = value" condition. Calling
        ' it with no parameters behaves like GetDataRow(). Passing Nothing as the array fails in
        ' the loop and is reported as ApplicationException.
        Dim	drFound As clsDrTransactionEntry = Nothing
        Dim	lstWhere As List(Of String)
        Dim	spThis As SqlClient.SqlParameter
        Dim	strSql As String
        Dim	v_conDb As SqlClient.SqlConnection
        Dim	v_cmdDb As SqlClient.SqlCommand
        Dim	v_daDb As SqlClient.SqlDataAdapter
        Dim	dtFound As clsDtTransactionEntry

        Try
'                Build SQL string.
            lstWhere = New List(Of String)
            strSql = "SELECT [Commission], [Cost], [FullPrice], [StoreID], " & _
                "[ID], [TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] " & _
                "FROM [TransactionEntry]"
'                Build WHERE clause.
            For	Each spThis In aspParams
                With spThis
                    ' The name serves as both the placeholder and the column name, so a name
                    ' without '@' is rejected here, before any connection is opened.
                    If (.ParameterName.StartsWith("@") = False) Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & .ParameterName)
                    ' The column name comes from the parameter name with its '@' removed, so each
                    ' name must match a column exactly. For example, "@StoreID" gives "[StoreID] =
                    ' @StoreID".
                    lstWhere.Add("[" & .ParameterName.Trim("@"c) & "] = " & .ParameterName)
                End With
            Next
            ' Conditions are joined with AND, so a row must satisfy every parameter. With no
            ' parameters the WHERE clause is left out and every row qualifies.
            If (lstWhere.Count > 0) Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
'                Get database connection.
            v_conDb = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using v_conDb
'                    Open database connection.
                v_conDb.Open()
'                    Create command object.
                v_cmdDb = New SqlClient.SqlCommand(strSql, v_conDb)
                Using v_cmdDb
                    v_cmdDb.CommandTimeout = 15
                    ' The same parameter objects supply the placeholders named in the WHERE clause
                    ' and their values, so every name used above has a value here.
                    v_cmdDb.Parameters.AddRange(aspParams)
'                        Create data adapter.
                    v_daDb = New SqlClient.SqlDataAdapter(v_cmdDb)
                    Using v_daDb
'                            Fill typed data table.
                        dtFound = New clsDtTransactionEntry
                        Using dtFound
                            v_daDb.Fill(dtFound)
'                                Get data row, if found.
                            If (dtFound.Rows.Count > 0) Then
                                ' Several rows can match the parameters, and the query has no
                                ' ORDER BY, so which one is returned is not fixed.
                                drFound = dtFound.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
'                    Close database connection.
                v_conDb.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
'                Don't do anything, just let thread abort.
            Throw

        Catch exApp As Exception
            Throw New ApplicationException("clsDbTransactionEntry.GetDataRow: Error " & _
                "retrieving data from table ""TransactionEntry"": " & _
                exApp.Message, exApp)

        End Try
        Return	drFound
    End Function

    ''' <summary>Retrieves one row from table "TransactionEntry".</summary>
    ''' <param name="aspParams">WHERE clause SQL parameters: Column names PascalCase.
    ''' For LIKE, use String with wildcard characters (e.g., "Abc%" for all that
    ''' begin with "Abc").</param>
    ''' <returns>Typed data row from table "TransactionEntry", or Nothing if not found.</returns>
    Friend Overloads Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
            As clsDrTransactionEntry
        ' Same rules as the exact-match GetDataRow overload, except that String values are
        ' compared with LIKE and all other values with "=".
        Dim	drFound As clsDrTransactionEntry = Nothing
        Dim	lstWhere As List(Of String)
        Dim	spThis As SqlClient.SqlParameter
        Dim	strSql As String
        Dim	v_conDb As SqlClient.SqlConnection
        Dim	v_cmdDb As SqlClient.SqlCommand
        Dim	v_daDb As SqlClient.SqlDataAdapter
        Dim	dtFound As clsDtTransactionEntry

        Try
'                Build SQL string.
            lstWhere = New List(Of String)
            strSql = "SELECT [Commission], [Cost], [FullPrice], [StoreID], " & _
                "[ID], [TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] " & _
                "FROM [TransactionEntry]"
'                Build WHERE clause.
            For	Each spThis In aspParams
                With spThis
                    If (.ParameterName.StartsWith("@") = False) Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & .ParameterName)
                    If (TypeOf .Value Is String) Then
                        ' Only a String value is compared with LIKE. A string without '%' still
                        ' matches as a pattern, and '_' and '[' act as wildcards in it too.
                        lstWhere.Add("[" & .ParameterName.Trim("@"c) & "] LIKE " & .ParameterName)
                    Else
                        ' Every non-string value, including DBNull.Value, is compared with "=".
                        ' Under default ANSI_NULLS settings "= NULL" matches no row.
                        lstWhere.Add("[" & .ParameterName.Trim("@"c) & "] = " & .ParameterName)
                    End If
                End With
            Next
            If (lstWhere.Count > 0) Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
'                Get database connection.
            v_conDb = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using v_conDb
'                    Open database connection.
                v_conDb.Open()
'                    Create command object.
                v_cmdDb = New SqlClient.SqlCommand(strSql, v_conDb)
                Using v_cmdDb
                    v_cmdDb.CommandTimeout = 15
                    v_cmdDb.Parameters.AddRange(aspParams)
'                        Create data adapter.
                    v_daDb = New SqlClient.SqlDataAdapter(v_cmdDb)
                    Using v_daDb
'                            Fill typed data table.
                        dtFound = New clsDtTransactionEntry
                        Using dtFound
                            v_daDb.Fill(dtFound)
'                                Get data row, if found.
                            If (dtFound.Rows.Count > 0) Then
                                ' A pattern such as "Abc%" often matches many rows, and with no
                                ' ORDER BY which one comes first is not fixed.
                                drFound = dtFound.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
'                    Close database connection.
                v_conDb.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
'                Don't do anything, just let thread abort.
            Throw

        Catch exApp As Exception
            Throw New ApplicationException("clsDbTransactionEntry.GetDataRow: Error " & _
                "retrieving data from table ""TransactionEntry"": " & _
                exApp.Message, exApp)

        End Try
        Return	drFound
    End Function

    ''' <summary>Retrieves one row from table "TransactionEntry".</summary>
    ''' <param name="intID">Unique ID</param>
    ''' <returns>Typed data row from table "TransactionEntry", or Nothing if not found.</returns>
    Friend Overloads Shared Function GetDataRow(ByVal intID As Integer) _
            As clsDrTransactionEntry
        ' Looks up a single row by [ID]. The value is always sent as a parameter, never
        ' concatenated into the SQL.
        Dim	drFound As clsDrTransactionEntry = Nothing
        Dim	strSql As String
        Dim	v_conDb As SqlClient.SqlConnection
        Dim	v_cmdDb As SqlClient.SqlCommand
        Dim	v_daDb As SqlClient.SqlDataAdapter
        Dim	dtFound As clsDtTransactionEntry

        Try
'                Build SQL string.
            strSql = "SELECT [Commission], [Cost], [FullPrice], [StoreID], " & _
                "[ID], [TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] " & _
                "FROM [TransactionEntry] " & _
                "WHERE [ID] = @ID"
'                Get database connection.
            v_conDb = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using v_conDb
'                    Open database connection.
                v_conDb.Open()
'                    Create command object.
                v_cmdDb = New SqlClient.SqlCommand(strSql, v_conDb)
                Using v_cmdDb
                    v_cmdDb.CommandTimeout = 15
'                        Add parameter(s).
                    v_cmdDb.Parameters.AddWithValue("@ID", intID)
'                        Create data adapter.
                    v_daDb = New SqlClient.SqlDataAdapter(v_cmdDb)
                    Using v_daDb
'                            Fill typed data table.
                        dtFound = New clsDtTransactionEntry
                        Using dtFound
                            v_daDb.Fill(dtFound)
'                                Get data row, if found.
                            If (dtFound.Rows.Count > 0) Then
                                drFound = dtFound.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
'                    Close database connection.
                v_conDb.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
'                Don't do anything, just let thread abort.
            Throw

        Catch exApp As Exception
            Throw New ApplicationException("clsDbTransactionEntry.GetDataRow: Error " & _
                "retrieving data from table ""TransactionEntry"": " & _
                exApp.Message, exApp)

        End Try
        Return	drFound
    End Function

    ''' <summary>Retrieves full table "TransactionEntry" into a typed data table.</summary>
    ''' <returns>Returns table "TransactionEntry" as a typed data table.</returns>
    Friend Overloads Shared Function GetDataTable() As clsDtTransactionEntry
        Dim	dtFound As clsDtTransactionEntry
        Dim	strSql As String
        Dim	v_conDb As SqlClient.SqlConnection
        Dim	v_cmdDb As SqlClient.SqlCommand
        Dim	v_daDb As SqlClient.SqlDataAdapter

        Try
'                Build SQL string.
            strSql = "SELECT [Commission], [Cost], [FullPrice], [StoreID], " & _
                "[ID], [TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] " & _
                "FROM [TransactionEntry]"
'                Get database connection.
            v_conDb = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using v_conDb
'                    Open database connection.
                v_conDb.Open()
'                    Create command object.
                v_cmdDb = New SqlClient.SqlCommand(strSql, v_conDb)
                Using v_cmdDb
                    ' Reading the whole table is still bound by the 15-second limit, so a large
                    ' table can time out where a filtered query would not.
                    v_cmdDb.CommandTimeout = 15
'                        Create data adapter.
                    v_daDb = New SqlClient.SqlDataAdapter(v_cmdDb)
                    Using v_daDb
'                            Create typed data table.
                        dtFound = New clsDtTransactionEntry
'                            Fill typed data table.
                        v_daDb.Fill(dtFound)
                    End Using
                End Using
'                    Close database connection.
                v_conDb.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
'                Don't do anything, just let thread abort.
            Throw

        Catch exApp As Exception
            Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error " & _
                "retrieving data from table ""TransactionEntry"": " & _
                exApp.Message, exApp)
        End Try
        ' Returns an empty table, not Nothing, when no rows exist. dtFound is always assigned
        ' before Fill, and a failure throws instead of returning.
        Return	dtFound
    End Function

    ''' <summary>Retrieves full table "TransactionEntry" into a typed data table.</summary>
    ''' <param name="strOrderBy">ORDER BY clause SQL.</param>
    ''' <returns>Returns table "TransactionEntry" as a typed data table.</returns>
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String) _
            As clsDtTransactionEntry
        ' strOrderBy is inserted verbatim after ORDER BY, so it must name columns in SQL form. An
        ' empty or malformed value fails at execution and is wrapped in ApplicationException.
        Dim	dtFound As clsDtTransactionEntry
        Dim	strSql As String
        Dim	v_conDb As SqlClient.SqlConnection
        Dim	v_cmdDb As SqlClient.SqlCommand
        Dim	v_daDb As SqlClient.SqlDataAdapter

        Try
'                Build SQL string.
            strSql = "SELECT [Commission], [Cost], [FullPrice], [StoreID], " & _
                "[ID], [TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] " & _
                "FROM [TransactionEntry] " & _
                "ORDER BY " & strOrderBy
'                Get database connection.
            v_conDb = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using v_conDb
'                    Open database connection.
                v_conDb.Open()
'                    Create command object.
                v_cmdDb = New SqlClient.SqlCommand(strSql, v_conDb)
                Using v_cmdDb
                    v_cmdDb.CommandTimeout = 15
'                        Create data adapter.
                    v_daDb = New SqlClient.SqlDataAdapter(v_cmdDb)
                    Using v_daDb
'                            Create typed data table.
                        dtFound = New clsDtTransactionEntry
'                            Fill typed data table.
                        v_daDb.Fill(dtFound)
                    End Using
                End Using
'                    Close database connection.
                v_conDb.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
'                Don't do anything, just let thread abort.
            Throw

        Catch exApp As Exception
            Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error " & _
                "retrieving data from table ""TransactionEntry"": " & _
                exApp.Message, exApp)
        End Try
        Return	dtFound
    End Function

    ''' <summary>Retrieves selected rows of table "TransactionEntry" into a typed data table.</summary>
    ''' <param name="aspParams">WHERE clause SQL parameters: Column names PascalCase.</param>
    ''' <returns>Returns selected rows as a typed data table.</returns>
    Friend Overloads Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
            As clsDtTransactionEntry
        ' Returns every row satisfying all parameters. With no parameters it returns the whole
        ' table, like GetDataTable(). An empty result is an empty table, not Nothing.
        Dim	dtFound As clsDtTransactionEntry
        Dim	lstWhere As List(Of String)
        Dim	spThis As SqlClient.SqlParameter
        Dim	strSql As String
        Dim	v_conDb As SqlClient.SqlConnection
        Dim	v_cmdDb As SqlClient.SqlCommand
        Dim	v_daDb As SqlClient.SqlDataAdapter

        Try
'                Build SQL string.
            lstWhere = New List(Of String)
            strSql = "SELECT [Commission], [Cost], [FullPrice], [StoreID], " & _
                "[ID], [TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] " & _
                "FROM [TransactionEntry]"
'                Build WHERE clause.
            For	Each spThis In aspParams
                With spThis
                    If (.ParameterName.StartsWith("@") = False) Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & .ParameterName)
                    lstWhere.Add("[" & .ParameterName.Trim("@"c) & "] = " & .ParameterName)
                End With
            Next
            If (lstWhere.Count > 0) Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
'                Get database connection.
            v_conDb = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using v_conDb
'                    Open database connection.
                v_conDb.Open()
'                    Create command object.
                v_cmdDb = New SqlClient.SqlCommand(strSql, v_conDb)
                Using v_cmdDb
                    v_cmdDb.CommandTimeout = 15
                    ' Each parameter supplies the value for the placeholder of the same name in
                    ' the WHERE clause built above.
                    v_cmdDb.Parameters.AddRange(aspParams)
'                        Create data adapter.
                    v_daDb = New SqlClient.SqlDataAdapter(v_cmdDb)
                    Using v_daDb
'                            Create typed data table.
                        dtFound = New clsDtTransactionEntry
'                            Fill typed data table.
                        v_daDb.Fill(dtFound)
                    End Using
                End Using
'                    Close database connection.
                v_conDb.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
'                Don't do anything, just let thread abort.
            Throw

        Catch exApp As Exception
            Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error " & _
                "retrieving data from table ""TransactionEntry"": " & _
                exApp.Message, exApp)
        End Try
        Return	dtFound
    End Function

    ''' <summary>Retrieves selected rows of table "TransactionEntry" into a typed data table.</summary>
    ''' <param name="strOrderBy">ORDER BY clause SQL.</param>
    ''' <param name="aspParams">WHERE clause SQL parameters: Column names PascalCase.</param>
    ''' <returns>Returns selected rows as a typed data table.</returns>
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
            As clsDtTransactionEntry
        ' Combines the exact-match filter with a sort. With no parameters it sorts the whole
        ' table, like GetDataTableSort(strOrderBy).
        Dim	dtFound As clsDtTransactionEntry
        Dim	lstWhere As List(Of String)
        Dim	spThis As SqlClient.SqlParameter
        Dim	strSql As String
        Dim	v_conDb As SqlClient.SqlConnection
        Dim	v_cmdDb As SqlClient.SqlCommand
        Dim	v_daDb As SqlClient.SqlDataAdapter

        Try
'                Build SQL string.
            lstWhere = New List(Of String)
            strSql = "SELECT [Commission], [Cost], [FullPrice], [StoreID], " & _
                "[ID], [TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] " & _
                "FROM [TransactionEntry]"
'                Build WHERE clause.
            For	Each spThis In aspParams
                With spThis
                    If (.ParameterName.StartsWith("@") = False) Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & .ParameterName)
                    ' For example, "@ItemID" and "@StoreID" give "WHERE [ItemID] = @ItemID AND
                    ' [StoreID] = @StoreID", followed by the ORDER BY text.
                    lstWhere.Add("[" & .ParameterName.Trim("@"c) & "] = " & .ParameterName)
                End With
            Next
            If (lstWhere.Count > 0) Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' ORDER BY has to follow the WHERE clause. strOrderBy is inserted as-is rather than as
            ' a parameter, so it must be a valid list such as "[TransactionNumber], [ID] DESC". An
            ' empty string makes the statement fail, and that failure is reported as
            ' ApplicationException.
            strSql &= " ORDER BY " & strOrderBy
'                Get database connection.
            v_conDb = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using v_conDb
'                    Open database connection.
                v_conDb.Open()
'                    Create command object.
                v_cmdDb = New SqlClient.SqlCommand(strSql, v_conDb)
                Using v_cmdDb
                    v_cmdDb.CommandTimeout = 15
                    v_cmdDb.Parameters.AddRange(aspParams)
'                        Create data adapter.
                    v_daDb = New SqlClient.SqlDataAdapter(v_cmdDb)
                    Using v_daDb
'                            Create typed data table.
                        dtFound = New clsDtTransactionEntry
'                            Fill typed data table.
                        v_daDb.Fill(dtFound)
                    End Using
                End Using
'                    Close database connection.
                v_conDb.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
'                Don't do anything, just let thread abort.
            Throw

        Catch exApp As Exception
            Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error " & _
                "retrieving data from table ""TransactionEntry"": " & _
                exApp.Message, exApp)
        End Try
        Return	dtFound
    End Function

    ''' <summary>Retrieves selected rows of table "TransactionEntry" into a typed data table.</summary>
    ''' <param name="aspParams">WHERE clause SQL parameters: Column names PascalCase.
    ''' For LIKE, use String with wildcard characters (e.g., "Abc%" for all that
    ''' begin with "Abc").</param>
    ''' <returns>Returns selected rows as a typed data table.</returns>
    Friend Overloads Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
            As clsDtTransactionEntry
        ' Same rules as GetDataTable with parameters, except that String values are compared with
        ' LIKE. For example, "Abc%" returns every row whose column begins with "Abc".
        Dim	dtFound As clsDtTransactionEntry
        Dim	lstWhere As List(Of String)
        Dim	spThis As SqlClient.SqlParameter
        Dim	strSql As String
        Dim	v_conDb As SqlClient.SqlConnection
        Dim	v_cmdDb As SqlClient.SqlCommand
        Dim	v_daDb As SqlClient.SqlDataAdapter

        Try
'                Build SQL string.
            lstWhere = New List(Of String)
            strSql = "SELECT [Commission], [Cost], [FullPrice], [StoreID], " & _
                "[ID], [TransactionNumber], [ItemID], [Price], [PriceSource], " & _
                "[Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], " & _
                "[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] " & _
                "FROM [TransactionEntry]"
'                Build WHERE clause.
            For	Each spThis In aspParams
                With spThis
                    If (.ParameterName.StartsWith("@") = False) Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & .ParameterName)
                    ' The choice between LIKE and "=" depends only on the runtime type of Value,
                    ' not on the parameter's SqlDbType.
                    If (TypeOf .Value Is String) Then
                        lstWhere.Add("[" & .ParameterName.Trim("@"c) & "] LIKE " & .ParameterName)
                    Else
                        lstWhere.Add("[" & .ParameterName.Trim("@"c) & "] = " & .ParameterName)
                    End If
                End With
            Next
            If (lstWhere.Count > 0) Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
'                Get database connection.
            v_conDb = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using v_conDb
'                    Open database connection.
                v_conDb.Open()
'                    Create command object.
                v_cmdDb = New SqlClient.SqlCommand(strSql, v_conDb)
                Using v_cmdDb
                    v_cmdDb.CommandTimeout = 15
                    ' Each parameter supplies the value for the placeholder of the same name,
                    ' whether that placeholder was used with LIKE or with "=".
                    v_cmdDb.Parameters.AddRange(aspParams)
'                        Create data adapter.
                    v_daDb = New SqlClient.SqlDataAdapter(v_cmdDb)
                    Using v_daDb
'                            Create typed data table.
                        dtFound = New clsDtTransactionEntry
'                            Fill typed data table.
                        v_daDb.Fill(dtFound)
                    End Using
                End Using
'                    Close database connection.
                v_conDb.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
'                Don't do anything, just let thread abort.
            Throw

        Catch exApp As Exception
            Throw New ApplicationException("clsDbTransactionEntry.GetDataTable: Error " & _
                "retrieving data from table ""TransactionEntry"": " & _
                exApp.Message, exApp)
        End Try
        Return	dtFound
    End Function

End Class
