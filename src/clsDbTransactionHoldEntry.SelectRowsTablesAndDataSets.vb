' Reads rows of the TransactionHoldEntry table from the SQL Server database named by
' Settings.RmsConnectionString into the typed classes clsDrTransactionHoldEntry,
' clsDtTransactionHoldEntry and clsDsTransactionHoldEntry. Every method selects the same 32-column
' list and differs only in its WHERE and ORDER BY: a filter on ID, equality on caller-supplied
' SqlParameters, LIKE for string-valued parameters, or a caller-supplied sort string that must
' first pass a regular-expression check. Each call opens its own connection, command and adapter,
' fills a new result object, and disposes all of them in nested Finally blocks, so calls share no
' state. Any failure other than a thread abort reaches the caller as an ApplicationException that
' names the class, a method and the table, with the original exception kept as InnerException.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

#Region "Select Methods"

    ''' <summary>
    ''' Returns the first row whose [ID] equals intID, or Nothing when no row matches. The result is
    ''' the typed row cast from the filled table, so callers read columns through
    ''' clsDrTransactionHoldEntry rather than through a plain DataRow.
    ''' </summary>
    Friend Shared Overloads Function GetDataRow(ByVal intID As Integer) As clsDrTransactionHoldEntry

        ' Starts as Nothing so that an empty result falls through to the final Return unchanged.
        Dim drGet As clsDrTransactionHoldEntry = Nothing
        Dim strSQL As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim daSql As SqlDataAdapter
        Dim dtSql As clsDtTransactionHoldEntry

        Try
            ' The ID is passed as the @ID parameter rather than joined into the text, so the
            ' command text is the same for every ID.
            strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] WHERE [ID] = @ID"

            ' Each call builds its own connection. The nested Try/Finally blocks below dispose the
            ' adapter, the command and then the connection in reverse order of creation, even when
            ' Open, Fill or the row cast throws.
            cnSql = New SqlConnection(Settings.RmsConnectionString)
            Try
                ' Opening the connection before Fill means the adapter finds it already open and
                ' leaves it open. It is therefore closed explicitly after the command block.
                cnSql.Open()
                cmdSql = New SqlCommand(strSQL, cnSql)
                Try
                    cmdSql.CommandTimeout = 15  ' 15 seconds timeout for demand select
                    ' AddWithValue infers the SQL type from the Integer argument. The name must
                    ' match the @ID placeholder in strSQL exactly.
                    cmdSql.Parameters.AddWithValue("@ID", intID)
                    daSql = New SqlDataAdapter(cmdSql)
                    Try
                        dtSql = New clsDtTransactionHoldEntry()
                        Try
                            ' Fill adds one typed row per matching record. For example, with intID
                            ' = 42 and no record having ID 42, Rows.Count stays 0 and drGet stays
                            ' Nothing.
                            daSql.Fill(dtSql)
                            ' Only the first row is taken. If more than one row shares the ID, the
                            ' others are dropped without any error.
                            If dtSql.Rows.Count > 0 Then
                                drGet = CType(dtSql.Rows(0), clsDrTransactionHoldEntry)
                            End If
                        Finally
                            ' The table is disposed here, after the row reference has been copied
                            ' into drGet, which is the value this method returns.
                            If (dtSql IsNot Nothing) Then
                                dtSql.Dispose()
                            End If
                        End Try
                    Finally
                        If (daSql IsNot Nothing) Then
                            daSql.Dispose()
                        End If
                    End Try
                Finally
                    If (cmdSql IsNot Nothing) Then
                        cmdSql.Dispose()
                    End If
                End Try
                ' The connection is closed only on the success path. On failure, the Dispose in
                ' the Finally below releases it instead.
                cnSql.Close()
            Finally
                If (cnSql IsNot Nothing) Then
                    cnSql.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            ' Rethrown unchanged because this handler comes before the general Exception handler,
            ' which would otherwise wrap a thread abort in an ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped in an ApplicationException. The database message is
            ' copied into the text and the original exception is kept as InnerException.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

        ' Reached only when no exception escaped, so the value is either the matched row or
        ' Nothing.
        Return drGet

    End Function

    ''' <summary>
    ''' Returns every row of TransactionHoldEntry with no filter and no ORDER BY, so row order is
    ''' whatever the server produces.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtTransactionHoldEntry

        Dim dtGet As clsDtTransactionHoldEntry
        Dim strSQL As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim daSql As SqlDataAdapter

        Try
            ' The column list matches the other select methods, so every method fills the same
            ' shape of typed table.
            strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

            cnSql = New SqlConnection(Settings.RmsConnectionString)
            Try
                cnSql.Open()
                cmdSql = New SqlCommand(strSQL, cnSql)
                Try
                    cmdSql.CommandTimeout = 15  ' 15 seconds timeout for demand select
                    daSql = New SqlDataAdapter(cmdSql)
                    Try
                        dtGet = New clsDtTransactionHoldEntry()
                        ' The adapter maps result columns to the typed table's columns by name, so
                        ' a column renamed in this SELECT would no longer fill its typed column.
                        daSql.Fill(dtGet)
                    Finally
                        If (daSql IsNot Nothing) Then
                            daSql.Dispose()
                        End If
                    End Try
                Finally
                    If (cmdSql IsNot Nothing) Then
                        cmdSql.Dispose()
                    End If
                End Try
                cnSql.Close()
            Finally
                If (cnSql IsNot Nothing) Then
                    cnSql.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

        ' dtGet is always assigned when no exception is thrown, because Fill comes directly after
        ' the New in the same Try.
        Return dtGet

    End Function

    ''' <summary>
    ''' Returns all rows sorted by a caller-built ORDER BY string, which is checked against a fixed
    ''' pattern before being appended to the SQL text.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtTransactionHoldEntry

        Dim dtGet As clsDtTransactionHoldEntry
        Dim strSQL As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim daSql As SqlDataAdapter

        Try
            ' The pattern accepts one or more comma-separated sort items, checked without regard
            ' to case. Each item is a word-character name, optionally in brackets and optionally
            ' prefixed by "name." or "[name].", and it may be followed by ASC or DESC. For
            ' example, "[Price] DESC, ID" passes. An empty string, Nothing, and any text
            ' containing characters such as ';', '(' or quotes all fail. Because the check sits
            ' inside the outer Try, the resulting exception is wrapped again by the general Catch
            ' below.
            If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' strOrderBy is joined in as text, because ORDER BY column names cannot be passed as
            ' parameters. This makes the regex check above the only limit on what reaches this
            ' point.
            strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] ORDER BY " & strOrderBy

            cnSql = New SqlConnection(Settings.RmsConnectionString)
            Try
                cnSql.Open()
                cmdSql = New SqlCommand(strSQL, cnSql)
                Try
                    cmdSql.CommandTimeout = 15  ' 15 seconds timeout for demand select
                    daSql = New SqlDataAdapter(cmdSql)
                    Try
                        dtGet = New clsDtTransactionHoldEntry()
                        daSql.Fill(dtGet)
                    Finally
                        If (daSql IsNot Nothing) Then
                            daSql.Dispose()
                        End If
                    End Try
                Finally
                    If (cmdSql IsNot Nothing) Then
                        cmdSql.Dispose()
                    End If
                End Try
                cnSql.Close()
            Finally
                If (cnSql IsNot Nothing) Then
                    cnSql.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message says GetDataTable even though the failing method is GetDataTableSort, so
            ' searching logs for "GetDataTableSort" will not find these errors.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

        Return dtGet

    End Function

    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHoldEntry

        Dim dtGet As clsDtTransactionHoldEntry
        Dim alstWhere As New List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim daSql As SqlDataAdapter

        Try
            strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"
            ' The whole WHERE clause is built and checked before any connection is opened, so a
            ' badly named parameter fails without touching the database.
            For Each spParam In aspParams
                ' The leading '@' is required because the same name serves both as the SQL
                ' placeholder and, once stripped, as the column name.
                If (spParam.ParameterName.StartsWith("@") = False) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name. The column name is placed in
                ' brackets but not checked against the column list, so an unknown name only fails
                ' when the server runs the query.
                alstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Join with " AND " turns two parameters, @StoreID and @ItemID, into "WHERE [StoreID]
            ' = @StoreID AND [ItemID] = @ItemID". A parameter array that is passed but empty
            ' leaves strSQL with no WHERE.
            If (alstWhere.Count > 0) Then
                strSQL &= " WHERE " & Join(alstWhere.ToArray(), " AND ")
            End If

            cnSql = New SqlConnection(Settings.RmsConnectionString)
            Try
                cnSql.Open()
                cmdSql = New SqlCommand(strSQL, cnSql)
                Try
                    cmdSql.CommandTimeout = 15  ' 15 seconds timeout for demand select
                    ' The same parameter objects used to build the text are attached here, so each
                    ' placeholder in the WHERE clause has a matching value.
                    cmdSql.Parameters.AddRange(aspParams)
                    daSql = New SqlDataAdapter(cmdSql)
                    Try
                        dtGet = New clsDtTransactionHoldEntry()
                        daSql.Fill(dtGet)
                    Finally
                        If (daSql IsNot Nothing) Then
                            daSql.Dispose()
                        End If
                    End Try
                Finally
                    If (cmdSql IsNot Nothing) Then
                        cmdSql.Dispose()
                    End If
                End Try
                cnSql.Close()
            Finally
                If (cnSql IsNot Nothing) Then
                    cnSql.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

        ' Returns a new typed table, which holds zero rows when nothing matches the filter.
        Return dtGet

    End Function

    ''' <summary>
    ''' Combines the equality filter of the parameter overload with a validated ORDER BY. The WHERE
    ''' part is appended first so the clauses end up in the order SQL requires.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHoldEntry

        Dim dtGet As clsDtTransactionHoldEntry
        Dim alstWhere As New List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim daSql As SqlDataAdapter

        Try
            strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"
            For Each spParam In aspParams
                If (spParam.ParameterName.StartsWith("@") = False) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Same construction as the unsorted overload: "@Name" yields "[Name] = @Name".
                alstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (alstWhere.Count > 0) Then
                strSQL &= " WHERE " & Join(alstWhere.ToArray(), " AND ")
            End If
            ' Checked after the parameters, so a parameter name without '@' is reported before a
            ' bad sort string. The pattern and its limits are the same as in the other sort
            ' methods.
            If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' Appended after any WHERE, so for example the result is "... FROM
            ' [TransactionHoldEntry] WHERE [StoreID] = @StoreID ORDER BY Price DESC".
            strSQL &= " ORDER BY " & strOrderBy

            cnSql = New SqlConnection(Settings.RmsConnectionString)
            Try
                cnSql.Open()
                cmdSql = New SqlCommand(strSQL, cnSql)
                Try
                    cmdSql.CommandTimeout = 15  ' 15 seconds timeout for demand select
                    ' The placeholders in the text come only from these parameters, because the
                    ' ORDER BY string is joined in as text and takes no parameter.
                    cmdSql.Parameters.AddRange(aspParams)
                    daSql = New SqlDataAdapter(cmdSql)
                    Try
                        dtGet = New clsDtTransactionHoldEntry()
                        daSql.Fill(dtGet)
                    Finally
                        If (daSql IsNot Nothing) Then
                            daSql.Dispose()
                        End If
                    End Try
                Finally
                    If (cmdSql IsNot Nothing) Then
                        cmdSql.Dispose()
                    End If
                End Try
                cnSql.Close()
            Finally
                If (cnSql IsNot Nothing) Then
                    cnSql.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

        Return dtGet

    End Function

    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHoldEntry

        Dim dtGet As clsDtTransactionHoldEntry
        Dim alstWhere As New List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim daSql As SqlDataAdapter

        Try
            strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"
            For Each spParam In aspParams
                If (spParam.ParameterName.StartsWith("@") = False) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice follows the runtime type of Value, not the parameter's SqlDbType. A
                ' DBNull value or a numeric value therefore takes the equality branch.
                If (TypeOf spParam.Value Is String) Then
                    ' LIKE with a value that contains no wildcard behaves as an exact match, so
                    ' plain strings still work as equality filters.
                    alstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values, for example an Integer 7 for @ItemID, produce "[ItemID] =
                    ' @ItemID" just as in GetDataTable.
                    alstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (alstWhere.Count > 0) Then
                strSQL &= " WHERE " & Join(alstWhere.ToArray(), " AND ")
            End If

            cnSql = New SqlConnection(Settings.RmsConnectionString)
            Try
                cnSql.Open()
                cmdSql = New SqlCommand(strSQL, cnSql)
                Try
                    cmdSql.CommandTimeout = 15  ' 15 seconds timeout for demand select
                    cmdSql.Parameters.AddRange(aspParams)
                    daSql = New SqlDataAdapter(cmdSql)
                    Try
                        dtGet = New clsDtTransactionHoldEntry()
                        daSql.Fill(dtGet)
                    Finally
                        If (daSql IsNot Nothing) Then
                            daSql.Dispose()
                        End If
                    End Try
                Finally
                    If (cmdSql IsNot Nothing) Then
                        cmdSql.Dispose()
                    End If
                End Try
                cnSql.Close()
            Finally
                If (cnSql IsNot Nothing) Then
                    cnSql.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

        Return dtGet

    End Function

    ''' <summary>
    ''' Sorted variant of GetDataTableLike: it builds the same LIKE/equality WHERE from the
    ''' parameters, then appends a regex-checked ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransactionHoldEntry

        Dim dtGet As clsDtTransactionHoldEntry
        Dim alstWhere As New List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim daSql As SqlDataAdapter

        Try
            strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"
            For Each spParam In aspParams
                If (spParam.ParameterName.StartsWith("@") = False) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' As in GetDataTableLike, a String value selects LIKE and any other value selects
                ' '='.
                If (TypeOf spParam.Value Is String) Then
                    alstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (alstWhere.Count > 0) Then
                strSQL &= " WHERE " & Join(alstWhere.ToArray(), " AND ")
            End If
            ' The same sort pattern as the other sort methods. Nothing, or an empty string, is
            ' rejected here instead of producing "ORDER BY" with no columns.
            If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            strSQL &= " ORDER BY " & strOrderBy

            cnSql = New SqlConnection(Settings.RmsConnectionString)
            Try
                cnSql.Open()
                cmdSql = New SqlCommand(strSQL, cnSql)
                Try
                    cmdSql.CommandTimeout = 15  ' 15 seconds timeout for demand select
                    cmdSql.Parameters.AddRange(aspParams)
                    daSql = New SqlDataAdapter(cmdSql)
                    Try
                        dtGet = New clsDtTransactionHoldEntry()
                        daSql.Fill(dtGet)
                    Finally
                        If (daSql IsNot Nothing) Then
                            daSql.Dispose()
                        End If
                    End Try
                Finally
                    If (cmdSql IsNot Nothing) Then
                        cmdSql.Dispose()
                    End If
                End Try
                cnSql.Close()
            Finally
                If (cnSql IsNot Nothing) Then
                    cnSql.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

        Return dtGet

    End Function

    ''' <summary>
    ''' Returns a typed table holding the rows whose [ID] equals intID, rather than the single row
    ''' returned by GetDataRow. The table stays empty when nothing matches.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtTransactionHoldEntry

        Dim dtGet As clsDtTransactionHoldEntry
        Dim strSQL As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim daSql As SqlDataAdapter

        Try
            strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] WHERE [ID] = @ID"

            cnSql = New SqlConnection(Settings.RmsConnectionString)
            Try
                cnSql.Open()
                cmdSql = New SqlCommand(strSQL, cnSql)
                Try
                    cmdSql.CommandTimeout = 15  ' 15 seconds timeout for demand select
                    ' Same parameter binding as GetDataRow, so the command text does not change
                    ' with the ID.
                    cmdSql.Parameters.AddWithValue("@ID", intID)
                    daSql = New SqlDataAdapter(cmdSql)
                    Try
                        dtGet = New clsDtTransactionHoldEntry()
                        ' The table returned here is not disposed, unlike the one in GetDataRow,
                        ' because the caller takes it over.
                        daSql.Fill(dtGet)
                    Finally
                        If (daSql IsNot Nothing) Then
                            daSql.Dispose()
                        End If
                    End Try
                Finally
                    If (cmdSql IsNot Nothing) Then
                        cmdSql.Dispose()
                    End If
                End Try
                cnSql.Close()
            Finally
                If (cnSql IsNot Nothing) Then
                    cnSql.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

        Return dtGet

    End Function

    ''' <summary>
    ''' Filters by ID and sorts by a checked ORDER BY. The sort only affects the result when more
    ''' than one row shares the ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtTransactionHoldEntry

        Dim dtGet As clsDtTransactionHoldEntry
        Dim strSQL As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim daSql As SqlDataAdapter

        Try
            If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' The fixed "WHERE [ID] = @ID" comes before the ORDER BY text, and the @ID value is
            ' bound to the command below.
            strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy

            cnSql = New SqlConnection(Settings.RmsConnectionString)
            Try
                cnSql.Open()
                cmdSql = New SqlCommand(strSQL, cnSql)
                Try
                    cmdSql.CommandTimeout = 15  ' 15 seconds timeout for demand select
                    ' Bound after the command is created but before the adapter runs it, which
                    ' Fill needs so that @ID has a value.
                    cmdSql.Parameters.AddWithValue("@ID", intID)
                    daSql = New SqlDataAdapter(cmdSql)
                    Try
                        dtGet = New clsDtTransactionHoldEntry()
                        daSql.Fill(dtGet)
                    Finally
                        If (daSql IsNot Nothing) Then
                            daSql.Dispose()
                        End If
                    End Try
                Finally
                    If (cmdSql IsNot Nothing) Then
                        cmdSql.Dispose()
                    End If
                End Try
                cnSql.Close()
            Finally
                If (cnSql IsNot Nothing) Then
                    cnSql.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

        Return dtGet

    End Function

    ''' <summary>
    ''' Returns every row inside a typed data set rather than a bare table, for callers that work
    ''' with clsDsTransactionHoldEntry.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsTransactionHoldEntry

        Dim dsGet As clsDsTransactionHoldEntry
        Dim strSQL As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim daSql As SqlDataAdapter

        Try
            strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionHoldEntry]"

            cnSql = New SqlConnection(Settings.RmsConnectionString)
            Try
                cnSql.Open()
                cmdSql = New SqlCommand(strSQL, cnSql)
                Try
                    cmdSql.CommandTimeout = 15  ' 15 seconds timeout for demand select
                    daSql = New SqlDataAdapter(cmdSql)
                    Try
                        dsGet = New clsDsTransactionHoldEntry()
                        ' The rows go into the data set's table named "TransactionHoldEntry". If
                        ' the typed data set defines a table by that name it is filled; otherwise
                        ' the adapter adds a new table under that name.
                        daSql.Fill(dsGet, "TransactionHoldEntry")
                    Finally
                        If (daSql IsNot Nothing) Then
                            daSql.Dispose()
                        End If
                    End Try
                Finally
                    If (cmdSql IsNot Nothing) Then
                        cmdSql.Dispose()
                    End If
                End Try
                cnSql.Close()
            Finally
                If (cnSql IsNot Nothing) Then
                    cnSql.Dispose()
                End If
            End Try
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Same wrapping as the other methods, with GetDataSet in the message so failures here
            ' can be told apart from the table loaders.
            Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataSet: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

        Return dsGet

    End Function

#End Region

End Class
