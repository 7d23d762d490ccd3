Partial Friend NotInheritable Class clsDbBatch

#Region " Public Functions "

    ''' <summary>Returns all records from table "Batch"</summary>
    Friend Shared Function GetDataSet() As clsDsBatch
        Try
            ' Fill matches result columns to the typed "Batch" table by name, so this list must
            ' stay in step with clsDsBatch and with the other queries in this class. A column not
            ' in the typed table is added as an untyped column.
            Const strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened here, so Fill leaves it open afterwards. The Using
                ' block is what closes it, including when Fill throws.
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' The limit is 15 seconds, half the SqlCommand default. A slow query fails
                    ' here, and the error surfaces wrapped below.
                    scCommand.CommandTimeout = 15
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSet = New clsDsBatch
                        ' The rows go into the typed table only because the source table name
                        ' "Batch" matches the dataset's table. Any other name would create a
                        ' separate untyped table.
                        sdaAdapter.Fill(GetDataSet, "Batch")
                    End Using ' SqlClient.SqlDataAdapter
                End Using ' cmd As SqlClient.SqlCommand
                scConnection.Close()
            End Using 'cn As New SqlClient.SqlConnection
        Catch ex As System.Threading.ThreadAbortException
            Throw ' IGNORE THIS
        Catch ex As Exception
            ' The original exception is kept as InnerException. The message gets a method prefix.
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>Returns all records from table "Batch"</summary>
    ''' <param name="strOrderBy">List of fields to order the records by, comma separated</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsBatch
        Try
            ' strOrderBy goes into the SQL text verbatim, for example "[OpeningTime] DESC,
            ' [BatchNumber]". An empty or blank string leaves a bare ORDER BY and fails as a
            ' syntax error.
            Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch] ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSetSort = New clsDsBatch
                        sdaAdapter.Fill(GetDataSetSort, "Batch")
                    End Using ' SqlClient.SqlDataAdapter
                End Using ' cmd As SqlClient.SqlCommand
                scConnection.Close()
            End Using 'cn As New SqlClient.SqlConnection
        Catch ex As System.Threading.ThreadAbortException
            Throw ' IGNORE THIS
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>Returns all records from table "Batch" having the specified values</summary>
    ''' <param name="aspParams">List of fields to filter by. Each item must have ParameterName and Value specified. Optionally DbType can be specified.</param>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsBatch
        Try
            ' With no parameters the list stays empty, no WHERE is added, and every row is
            ' returned.
            Dim astrWhere As New System.Collections.Generic.List(Of String) ' each clause in the 'where' section. These are concatenated with " AND " later.
            Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Each parameter name doubles as the column name. A name of Nothing fails here and
                ' reaches the caller wrapped in ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes '@' from both ends, so "@StoreID" becomes the clause "[StoreID] =
                ' @StoreID". The name must match a Batch column, or SQL Server rejects the query.
                ' A DBNull value compared with = matches no rows.
                astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            ' For "@StoreID" and "@RegisterID" this gives " WHERE [StoreID] = @StoreID AND
            ' [RegisterID] = @RegisterID". All conditions must hold.
            If astrWhere.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", astrWhere.ToArray)
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached to this command, not
                    ' copies. A SqlParameter can belong to only one parameter collection, so the
                    ' same instances should not be passed to a second call.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSet = New clsDsBatch
                        sdaAdapter.Fill(GetDataSet, "Batch")
                    End Using ' SqlClient.SqlDataAdapter
                End Using ' cmd As SqlClient.SqlCommand
                scConnection.Close()
            End Using 'cn As New SqlClient.SqlConnection
        Catch ex As System.Threading.ThreadAbortException
            Throw ' IGNORE THIS
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>Returns all records from table "Batch" having the specified values</summary>
    ''' <param name="strOrderBy">List of fields to order the records by, comma separated</param>
    ''' <param name="aspParams">List of fields to filter by. Each item must have ParameterName and Value specified. Optionally DbType can be specified.</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsBatch
        Try
            ' The WHERE clauses are built first because ORDER BY has to follow WHERE in the
            ' statement.
            Dim astrWhere As New System.Collections.Generic.List(Of String) ' each clause in the 'where' section. These are concatenated with " AND " later.
            Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            If astrWhere.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", astrWhere.ToArray)
            ' This is appended after the WHERE clause. The same verbatim rule as the unfiltered
            ' sort applies.
            strSql &= " ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The parameter instances become part of this command. Build new ones for each
                    ' call.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSetSort = New clsDsBatch
                        sdaAdapter.Fill(GetDataSetSort, "Batch")
                    End Using ' SqlClient.SqlDataAdapter
                End Using ' cmd As SqlClient.SqlCommand
                scConnection.Close()
            End Using 'cn As New SqlClient.SqlConnection
        Catch ex As System.Threading.ThreadAbortException
            Throw ' IGNORE THIS
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns all records from table "Batch" having the matching values. Strings in parameters comparisons are made using LIKE instead of =</summary>
    ''' <param name="aspParams">List of fields to filter by. Each item must have ParameterName and Value specified. Optionally DbType can be specified.</param>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsBatch
        Try
            Dim astrWhere As New System.Collections.Generic.List(Of String) ' each clause in the 'where' section. These are concatenated with " AND " later.
            Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only a value typed as String gets LIKE. An Integer, Date, Nothing or DBNull
                ' value falls through to the = comparison.
                If TypeOf spParam.Value Is String Then
                    ' The value is used as a pattern, so % and _ in it act as wildcards. A string
                    ' with neither behaves like an exact match, e.g. "01" matches only "01" while
                    ' "0%" matches every value starting with 0.
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If astrWhere.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", astrWhere.ToArray)
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSetLike = New clsDsBatch
                        sdaAdapter.Fill(GetDataSetLike, "Batch")
                    End Using ' SqlClient.SqlDataAdapter
                End Using ' cmd As SqlClient.SqlCommand
                scConnection.Close()
            End Using 'cn As New SqlClient.SqlConnection
        Catch ex As System.Threading.ThreadAbortException
            Throw ' IGNORE THIS
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>Returns all records from table "Batch" having the matching values. Strings in parameters comparisons are made using LIKE instead of =</summary>
    ''' <param name="strOrderBy">List of fields to order the records by, comma separated</param>
    ''' <param name="aspParams">List of fields to filter by. Each item must have ParameterName and Value specified. Optionally DbType can be specified.</param>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsBatch
        Try
            Dim astrWhere As New System.Collections.Generic.List(Of String) ' each clause in the 'where' section. These are concatenated with " AND " later.
            Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Same rule as GetDataSetLike: the LIKE comparison applies only to String values,
                ' and everything else uses =.
                If TypeOf spParam.Value Is String Then
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If astrWhere.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", astrWhere.ToArray)
            ' Sorting follows the LIKE and = filters. The text is inserted verbatim and must be a
            ' valid ORDER BY list.
            strSql &= " ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The parameter instances are attached to this command. Do not reuse them in
                    ' another call.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSetLikeSort = New clsDsBatch
                        sdaAdapter.Fill(GetDataSetLikeSort, "Batch")
                    End Using ' SqlClient.SqlDataAdapter
                End Using ' cmd As SqlClient.SqlCommand
                scConnection.Close()
            End Using 'cn As New SqlClient.SqlConnection
        Catch ex As System.Threading.ThreadAbortException
            Throw ' IGNORE THIS
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns all records from table "Batch" having the specified values</summary>
    ''' <param name="intBatchNumber">Primary key field "BatchNumber"</param>
    Friend Shared Function GetDataSet(ByVal intBatchNumber As Integer) As clsDsBatch
        Try
            ' The number is always sent as a parameter, never as text. An unknown number gives an
            ' empty table, not an error.
            Const strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' AddWithValue infers the parameter type from the Integer argument, so it is
                    ' sent as an int.
                    scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSet = New clsDsBatch
                        sdaAdapter.Fill(GetDataSet, "Batch")
                    End Using ' SqlClient.SqlDataAdapter
                End Using ' cmd As SqlClient.SqlCommand
                scConnection.Close()
            End Using 'cn As New SqlClient.SqlConnection
        Catch ex As System.Threading.ThreadAbortException
            Throw ' IGNORE THIS
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns all records from table "Batch" having the specified values</summary>
    ''' <param name="strOrderBy">List of fields to order the records by, comma separated</param>
    ''' <param name="intBatchNumber">Primary key field "BatchNumber"</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intBatchNumber As Integer) As clsDsBatch
        Try
            ' Only the sort order comes from the caller, and it goes in verbatim. The batch number
            ' stays a parameter.
            Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch] WHERE [BatchNumber] = @BatchNumber ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSetSort = New clsDsBatch
                        sdaAdapter.Fill(GetDataSetSort, "Batch")
                    End Using ' SqlClient.SqlDataAdapter
                End Using ' cmd As SqlClient.SqlCommand
                scConnection.Close()
            End Using 'cn As New SqlClient.SqlConnection
        Catch ex As System.Threading.ThreadAbortException
            Throw ' IGNORE THIS
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>Returns all records from table "Batch" having the specified values</summary>
    ''' <param name="intBatchNumber">Primary key field "BatchNumber"</param>
    Friend Shared Function GetRecord(ByVal intBatchNumber As Integer) As clsDsBatch
        Try
            ' This returns a dataset, not a row. Callers take the first row of the "Batch" table
            ' and must handle the case of no rows.
            Const strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' The result is assigned inside the Using blocks. On any failure the
                        ' exception propagates, so callers never receive a partly built result.
                        GetRecord = New clsDsBatch
                        sdaAdapter.Fill(GetRecord, "Batch")
                    End Using ' SqlClient.SqlDataAdapter
                End Using ' cmd As SqlClient.SqlCommand
                scConnection.Close()
            End Using 'cn As New SqlClient.SqlConnection
        Catch ex As System.Threading.ThreadAbortException
            Throw ' IGNORE THIS
        Catch ex As Exception
            ' The prefix names GetRecord, so failures from the two lookup paths can be told apart
            ' in logs.
            Throw New ApplicationException("clsDbBatch.GetRecord: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns all records from table "Batch" having the specified values</summary>
    ''' <param name="aspParams">List of fields to filter by. Each item must have ParameterName and Value specified. Optionally DbType can be specified.</param>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsBatch
        Try
            Dim astrWhere As New System.Collections.Generic.List(Of String) ' each clause in the 'where' section. These are concatenated with " AND " later.
            ' Despite the name, every row matching all the given fields is returned, and with no
            ' parameters that is the whole table.
            Dim strSql As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' This follows the same naming rule as GetDataSet: "@Status" filters on [Status],
                ' compared with =, never LIKE.
                astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            If astrWhere.Count > 0 Then strSql &= " WHERE " & String.Join(" AND ", astrWhere.ToArray)
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The caller's SqlParameter objects are added directly to this command. Supply
                    ' fresh instances for each call.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetRecord = New clsDsBatch
                        sdaAdapter.Fill(GetRecord, "Batch")
                    End Using ' SqlClient.SqlDataAdapter
                End Using ' cmd As SqlClient.SqlCommand
                scConnection.Close()
            End Using 'cn As New SqlClient.SqlConnection
        Catch ex As System.Threading.ThreadAbortException
            Throw ' IGNORE THIS
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetRecord: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function


#End Region ' Public Functions

End Class
