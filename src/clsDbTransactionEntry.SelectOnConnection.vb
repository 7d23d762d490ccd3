' Builds and runs read-only SELECT queries against the TransactionEntry table over a
' caller-supplied SqlConnection. Results come back as a typed clsDtTransactionEntry table or a
' clsDsTransactionEntry dataset. Each lookup starts from the same 25-column select list and may
' append a WHERE clause, either built from parameter names or the fixed [ID] = @ID test. It may
' also append an ORDER BY that CheckOrderBy must accept first, and then a SqlDataAdapter fills the
' result. The methods share no state, every one wraps failures in an ApplicationException while
' letting a thread abort through unchanged, and none of them closes or disposes the caller's
' connection.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransactionEntry
#Region " Lookup Methods (GetDataTable[Like][Sort], GetDataSet[Like][Sort] [...], GetDTO) "
    ' These lookup methods are used to construct DataTables/DataSets. They all do similar query functions, but differ
    ' in the search param. Like methods use LIKE against strings only; otherwise equality (=) is used.
    ' Sort variants append a literal sort string.
    ' All table-valued queries will construct a DataTable unless overridden. GetDataSet[Sort] will specify a table name
    ' of "TransactionEntry" when filling the DataSet. Each lookup returns any records in the database satisfying the
    ' condition.

    Friend Overloads Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDbTransactionEntry.clsDtTransactionEntry
        ' Returns the rows whose columns match every supplied parameter, with the column name
        ' taken from the parameter name minus its '@'; string values are compared with LIKE. For
        ' example, @StoreID = 3 and @Comment = "Ref%" yield " WHERE [StoreID] = @StoreID AND
        ' [Comment] LIKE @Comment". A string without wildcards then matches only that exact text.
        ' With no parameters the WHERE clause is omitted and the whole table comes back.
        Try
            ' Walk the param list (if any!) building the condition portion of the SQL SELECT statement
            Dim lstConds As New List(Of String)
            ' This column list is repeated verbatim in every lookup below, so a column added or
            ' dropped here has to be changed in each copy to keep the results alike.
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], " & _
                        "[ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable]" & _
                        ", [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]" & _
                        ", [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry]"
            ' Parameter names double as column names, so each name must be a real TransactionEntry
            ' column prefixed with '@'; the parameter values never enter the SQL text and travel
            ' only as command parameters.
            For Each pParam As SqlClient.SqlParameter In aspParams
                ' A name without '@' is refused before any SQL runs; the ApplicationException
                ' thrown here is caught by the handler below and wrapped again, so the caller
                ' finds it as the inner exception.
                If Not pParam.ParameterName.StartsWith("@") _
                        Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

                ' Use LIKE for strings, = otherwise
                If TypeOf pParam.Value Is String _
                        Then lstConds.Add("[" & pParam.ParameterName.Trim("@") & "] LIKE " & pParam.ParameterName) _
                        Else lstConds.Add("[" & pParam.ParameterName.Trim("@") & "] = " & pParam.ParameterName)
            Next pParam
            ' Conditions are joined with AND, so a row must satisfy every parameter; an empty list
            ' leaves the statement unfiltered.
            If lstConds.Count > 0 Then
                strSQL &= " WHERE " & Join(lstConds.ToArray(), " AND ")
            End If

            ' Construct the DataTable.
            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                ' Gives the query 15 seconds; a timeout surfaces as a SqlException and is wrapped
                ' like any other error.
                cmd.CommandTimeout = 15
                ' The caller's own parameter objects are attached here, and ADO.NET lets a
                ' SqlParameter belong to only one command's collection at a time, so build new
                ' parameter objects for each call.
                cmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(cmd)
                    Dim dtRecords As New clsDbTransactionEntry.clsDtTransactionEntry
                    ' Fill opens the connection if it is closed and closes it again afterwards,
                    ' but leaves an already open connection open. A query with no matches yields
                    ' an empty table, not Nothing.
                    sdaAdapter.Fill(dtRecords)
                    Return dtRecords
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as is, so it is not hidden inside the
            ' ApplicationException built by the next handler.
            Throw
        Catch ex As Exception
            ' Any other failure, such as a bad parameter name, an unknown column or a database
            ' error, becomes an ApplicationException that keeps the original as InnerException and
            ' appends its message.
            Throw New ApplicationException( _
                    "clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Filters exactly as GetDataTableLike does, then appends ORDER BY with the caller's sort
    ''' string once CheckOrderBy has accepted it. For example, strOrderBy = "[TransactionTime] DESC,
    ''' ID" returns the newest entries first, with ID breaking ties.
    ''' </summary>
    Friend Overloads Shared Function GetDataTableLikeSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDbTransactionEntry.clsDtTransactionEntry
        Try
            ' Walk the param list (if any!) building the condition portion of the SQL SELECT statement
            Dim lstConds As New List(Of String)
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], " & _
                        "[ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable]" & _
                        ", [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]" & _
                        ", [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry]"
            For Each pParam As SqlClient.SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") _
                        Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

                ' Use LIKE for strings, = otherwise
                If TypeOf pParam.Value Is String _
                        Then lstConds.Add("[" & pParam.ParameterName.Trim("@") & "] LIKE " & pParam.ParameterName) _
                        Else lstConds.Add("[" & pParam.ParameterName.Trim("@") & "] = " & pParam.ParameterName)
            Next pParam
            ' The WHERE clause has to be appended before the ORDER BY that follows, since SQL
            ' requires that order of clauses.
            If lstConds.Count > 0 Then
                strSQL &= " WHERE " & Join(lstConds.ToArray(), " AND ")
            End If
            ' Add literal sort string
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Construct the DataTable.
            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(cmd)
                    Dim dtRecords As New clsDbTransactionEntry.clsDtTransactionEntry
                    sdaAdapter.Fill(dtRecords)
                    Return dtRecords
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' A sort string refused by CheckOrderBy raises ArgumentException inside this Try, so
            ' callers receive it as the inner exception of this ApplicationException.
            Throw New ApplicationException( _
                    "clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Function

    Friend Overloads Shared Function GetDataTable( _
            ByVal scConnection As SqlConnection, ByVal intID As Integer _
            ) As clsDbTransactionEntry.clsDtTransactionEntry
        Try
            Const strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], " & _
                        "[ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable]" & _
                        ", [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]" & _
                        ", [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry] WHERE [ID] = @ID"
            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                cmd.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(cmd)
                    Dim dtRecords As New clsDbTransactionEntry.clsDtTransactionEntry
                    sdaAdapter.Fill(dtRecords)
                    Return dtRecords
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Performs the same ID lookup as GetDataTable with a validated ORDER BY appended. The sort
    ''' string is checked while the SQL text is built, so an invalid one fails before any command is
    ''' created.
    ''' </summary>
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, ByVal intID As Integer _
            ) As clsDbTransactionEntry.clsDtTransactionEntry
        Try
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], " & _
                        "[ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable]" & _
                        ", [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]" & _
                        ", [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(cmd)
                    Dim dtRecords As New clsDbTransactionEntry.clsDtTransactionEntry
                    sdaAdapter.Fill(dtRecords)
                    Return dtRecords
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Loads every row of TransactionEntry, unfiltered and in no guaranteed order, into a new
    ''' clsDsTransactionEntry.
    ''' </summary>
    Friend Overloads Shared Function GetDataSet( _
            ByVal scConnection As SqlConnection _
            ) As clsDsTransactionEntry
        Try
            Const strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], " & _
                        "[ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable]" & _
                        ", [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]" & _
                        ", [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry]"
            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(cmd)
                    Dim dsRecords As New clsDsTransactionEntry
                    ' Naming the source table "TransactionEntry" sends the rows into the dataset
                    ' table of that name; without it the adapter would use its default name
                    ' "Table".
                    sdaAdapter.Fill(dsRecords, "TransactionEntry")
                    Return dsRecords
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Loads every row into a dataset in the order given by strOrderBy. With no filter, the ORDER
    ''' BY follows FROM directly in the constant text.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection _
            ) As clsDsTransactionEntry
        Try
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], " & _
                        "[ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable]" & _
                        ", [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]" & _
                        ", [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry] ORDER BY " & CheckOrderBy(strOrderBy)
            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(cmd)
                    Dim dsRecords As New clsDsTransactionEntry
                    sdaAdapter.Fill(dsRecords, "TransactionEntry")
                    Return dsRecords
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Function

    Friend Overloads Shared Function GetDataSet( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDsTransactionEntry
        Try
            ' Walk the param list (if any!) building the condition portion of the SQL SELECT statement
            Dim lstConds As New List(Of String)
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], " & _
                        "[ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable]" & _
                        ", [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]" & _
                        ", [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry]"
            For Each pParam As SqlClient.SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") _
                        Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                ' Every condition is an equality test, whatever the type of the parameter's value.
                lstConds.Add("[" & pParam.ParameterName.Trim("@") & "] = " & pParam.ParameterName)
            Next pParam
            If lstConds.Count > 0 Then
                strSQL &= " WHERE " & Join(lstConds.ToArray(), " AND ")
            End If

            ' Construct the DataSet.
            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(cmd)
                    Dim dsRecords As New clsDsTransactionEntry
                    sdaAdapter.Fill(dsRecords, "TransactionEntry")
                    Return dsRecords
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the equality filter of the parameterised GetDataSet with a sort string validated by
    ''' CheckOrderBy, returning the rows in the dataset table named "TransactionEntry".
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDsTransactionEntry
        Try
            ' Walk the param list (if any!) building the condition portion of the SQL SELECT statement
            Dim lstConds As New List(Of String)
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], " & _
                        "[ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable]" & _
                        ", [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]" & _
                        ", [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry]"
            For Each pParam As SqlClient.SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") _
                        Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                lstConds.Add("[" & pParam.ParameterName.Trim("@") & "] = " & pParam.ParameterName)
            Next pParam
            If lstConds.Count > 0 Then
                strSQL &= " WHERE " & Join(lstConds.ToArray(), " AND ")
            End If
            ' Add literal sort string
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Construct the DataSet.
            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(cmd)
                    Dim dsRecords As New clsDsTransactionEntry
                    sdaAdapter.Fill(dsRecords, "TransactionEntry")
                    Return dsRecords
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Dataset counterpart of GetDataTableLike: string parameters compare with LIKE and all others
    ''' with =, and the matching rows land in the dataset table named "TransactionEntry".
    ''' </summary>
    Friend Overloads Shared Function GetDataSetLike( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDsTransactionEntry
        Try
            ' Walk the param list (if any!) building the condition portion of the SQL SELECT statement
            Dim lstConds As New List(Of String)
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], " & _
                        "[ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable]" & _
                        ", [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]" & _
                        ", [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry]"
            For Each pParam As SqlClient.SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") _
                        Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

                ' Use LIKE for strings, = otherwise
                If TypeOf pParam.Value Is String _
                        Then lstConds.Add("[" & pParam.ParameterName.Trim("@") & "] LIKE " & pParam.ParameterName) _
                        Else lstConds.Add("[" & pParam.ParameterName.Trim("@") & "] = " & pParam.ParameterName)
            Next pParam
            If lstConds.Count > 0 Then
                strSQL &= " WHERE " & Join(lstConds.ToArray(), " AND ")
            End If

            ' Construct the DataSet.
            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(cmd)
                    Dim dsRecords As New clsDsTransactionEntry
                    sdaAdapter.Fill(dsRecords, "TransactionEntry")
                    Return dsRecords
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Applies the Like-style filter plus a validated sort and returns a dataset. The steps run in
    ''' a fixed order: conditions, then WHERE, then ORDER BY, then Fill.
    ''' </summary>
    Friend Overloads Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDsTransactionEntry
        Try
            ' Walk the param list (if any!) building the condition portion of the SQL SELECT statement
            Dim lstConds As New List(Of String)
            Dim strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], " & _
                        "[ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable]" & _
                        ", [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]" & _
                        ", [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry]"
            For Each pParam As SqlClient.SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") _
                        Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                ' Use LIKE for strings, = otherwise
                If TypeOf pParam.Value Is String _
                        Then lstConds.Add("[" & pParam.ParameterName.Trim("@") & "] LIKE " & pParam.ParameterName) _
                        Else lstConds.Add("[" & pParam.ParameterName.Trim("@") & "] = " & pParam.ParameterName)
            Next pParam
            If lstConds.Count > 0 Then
                strSQL &= " WHERE " & Join(lstConds.ToArray(), " AND ")
            End If
            ' Add literal sort string
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Construct the DataSet.
            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(cmd)
                    Dim dsRecords As New clsDsTransactionEntry
                    sdaAdapter.Fill(dsRecords, "TransactionEntry")
                    Return dsRecords
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Dataset version of the ID lookup; its TransactionEntry table holds the rows with that ID, or
    ''' none when the ID is absent.
    ''' </summary>
    Friend Overloads Shared Function GetDataSet( _
            ByVal scConnection As SqlConnection, ByVal intID As Integer _
            ) As clsDsTransactionEntry
        Try
            Const strSQL As String = _
                "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], " & _
                        "[ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable]" & _
                        ", [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID]" & _
                        ", [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID] FROM [TransactionEntry] WHERE [ID] = @ID"
            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(cmd)
                    Dim dsRecords As New clsDsTransactionEntry
                    sdaAdapter.Fill(dsRecords, "TransactionEntry")
                    Return dsRecords
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Function
#End Region

    ' Accept only column names (plain, bracketed or qualified), each optionally followed by ASC/DESC, separated by commas
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Describes one sort term: either a bracketed name containing no brackets or a run of word
        ' characters. An optional dot and a second such name may follow, then optional whitespace
        ' with ASC or DESC. Because the test uses IgnoreCase, "dbo.[Price] desc" is one valid
        ' term.
        Const strColumn As String = "(\[[^\[\]]+\]|\w+)(\.(\[[^\[\]]+\]|\w+))?(\s+(ASC|DESC))?"
        ' The pattern is anchored at both ends and allows only commas with optional spaces between
        ' terms, so "ID, [Price] ASC" passes while "ID; SELECT 1" or an empty string fails.
        ' Nothing is rejected too, and every refusal raises ArgumentException.
        If strOrderBy Is Nothing OrElse _
                Not Regex.IsMatch(strOrderBy, "^\s*" & strColumn & "(\s*,\s*" & strColumn & ")*\s*$", RegexOptions.IgnoreCase) Then
            Throw New ArgumentException("Invalid sort string: " & strOrderBy)
        End If
        ' The accepted string is returned unchanged, so its casing and spacing appear in the SQL
        ' exactly as the caller wrote them.
        Return strOrderBy
    End Function
End Class
