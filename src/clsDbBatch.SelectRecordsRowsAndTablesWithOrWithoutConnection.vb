Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbBatch

    #Region "Get Methods"


    ''' <summary>
    ''' Gets the records for the supplied parameters from table "Batch" where all supplied arguments are <c>LIKE</c>-ed.
    ''' </summary>
    ''' <param name="aspParams">The parameters used to select the record.</param>
    ''' <returns>a dataset containing the matching records.</returns>
    ''' <exception cref="ApplicationException">if there is an error during the retrieval of data</exception>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams As SqlParameter()) As clsDsBatch

        ' Unlike the other lookups, this one opens and owns its own connection from
        ' Settings.RmsConnectionString, so callers need no connection of their own. The result is
        ' a whole typed dataset rather than a single table.
        Dim dsDataSet As clsDsBatch = Nothing

        Try

            Dim alstRecordList As New List(Of String)
            Dim strSqlStatement As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"

            ' Conditions are built in the order the parameters are given and joined with AND
            ' further down, so every one must hold. An empty array leaves out the WHERE clause and
            ' reads every row of Batch.
            For Each spParam As SqlParameter In aspParams
                ' The parameter name, minus its '@', doubles as the column name, so it must match
                ' a Batch column exactly. This check runs inside the Try, so the caller receives
                ' it wrapped in a second ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values get LIKE so the caller's % and _ wildcards take effect. Any other
                ' value, including DBNull and Nothing, gets =. For example, an Int32 value named
                ' "@RegisterID" gives "[RegisterID] = @RegisterID".
                If TypeOf spParam.Value Is String Then
                    ' Trim strips '@' from both ends of the name, so "@StoreID" becomes
                    ' "[StoreID]".
                    alstRecordList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alstRecordList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'now add the where argument on (if any rows have been added)
            If alstRecordList.Count > 0 Then strSqlStatement &= " WHERE " & Join(alstRecordList.ToArray, " AND ")


            Using scSqlConnection As New SqlConnection(Settings.RmsConnectionString)
                scSqlConnection.Open()

                Using scmSqlCommand As New SqlCommand(strSqlStatement, scSqlConnection)
                    ' Fifteen seconds is half the SqlCommand default of 30, so a slow query fails
                    ' sooner and comes back as an ApplicationException.
                    scmSqlCommand.CommandTimeout = 15

                    ' The same parameter objects are sent as were used to build the text, so their
                    ' names must match the placeholders and their types decide how values are
                    ' compared.
                    scmSqlCommand.Parameters.AddRange(aspParams)

                    Using sdaSqlDataAdapter As New SqlDataAdapter(scmSqlCommand)
                        dsDataSet = New clsDsBatch

                        ' Fill loads into the dataset table named "Batch" and creates a table of
                        ' that name if the dataset has none.
                        sdaSqlDataAdapter.Fill(dsDataSet, "Batch")
                    End Using

                End Using

                scSqlConnection.Close()
            End Using

        Catch ex1 As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged so it is not wrapped into an
            ' ApplicationException by the handler below.
            Throw

        Catch ex As Exception
            ' Every other failure, including SQL errors, timeouts and the name check above,
            ' reaches the caller as an ApplicationException with the original as InnerException.
            Throw New ApplicationException("clsDbBatch.GetRecord: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return dsDataSet
    End Function

    ''' <summary>
    ''' Gets one record from table "Batch" as a strongly typed data row.
    ''' </summary>
    ''' <param name="scConnection"> scConnection.</param>
    ''' <returns>the requested record as either object data row (<c>clsDbBatch.clsDrBatch</c>); 
    ''' or <c>Nothing</c> if not found.</returns>
    ''' <exception cref="ApplicationException">if there is an error during the retrieval of data</exception>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection) _
            As clsDrBatch

        ' This query has no WHERE and no ORDER BY, so when the table holds several rows, which one
        ' is returned is up to the server. An empty table gives Nothing.
        Dim drBatch As clsDrBatch = Nothing

        Try

            Dim strSqlStatement As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"
            Using scmSqlCommand As New SqlCommand(strSqlStatement, scConnection)
                scmSqlCommand.CommandTimeout = 15

                Using sdaSqlDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    Using dtBatch As New clsDtBatch

                        ' Fill opens the caller's connection if it is closed and closes it again
                        ' afterwards; a connection that was already open is left open.
                        sdaSqlDataAdapter.Fill(dtBatch)

                        ' Only the first row is kept, and any further rows are discarded.
                        If dtBatch.Rows.Count > 0 Then drBatch = CType(dtBatch.Rows(0), clsDrBatch)
                    End Using

                End Using

            End Using

        Catch ex1 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return drBatch
    End Function

    ''' <summary>
    ''' Gets one record from table "Batch" as a strongly typed data row.
    ''' </summary>
    ''' <param name="scConnection"> scConnection.</param>
    ''' <param name="aspParams">The parameters used to select the record</param>
    ''' <returns>the requested record as either object data row (<c>clsDbBatch.clsDrBatch</c>); 
    ''' or <c>Nothing</c> if not found.</returns>
    ''' <exception cref="ApplicationException">if there is an error during the retrieval of data</exception>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) _
            As clsDrBatch

        Dim drBatch As clsDrBatch = Nothing

        Try

            Dim alstRecordList As New List(Of String)
            Dim strSqlStatement As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"

            ' In this overload every parameter is compared with =, strings included, so % and _ in
            ' a value are matched literally. With no parameters, any row of the table may come
            ' back.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                alstRecordList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'now add the where argument on (if any rows have been added)
            If alstRecordList.Count > 0 Then strSqlStatement &= " WHERE " & Join(alstRecordList.ToArray, " AND ")

            Using scmSqlCommand As New SqlCommand(strSqlStatement, scConnection)
                scmSqlCommand.CommandTimeout = 15

                scmSqlCommand.Parameters.AddRange(aspParams)

                Using sdaSqlDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    Using dtBatch As New clsDtBatch

                        sdaSqlDataAdapter.Fill(dtBatch)

                        ' If several rows match, only the first in server order is returned. No
                        ' match gives Nothing.
                        If dtBatch.Rows.Count > 0 Then drBatch = CType(dtBatch.Rows(0), clsDrBatch)
                    End Using

                End Using

            End Using

        Catch ex1 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return drBatch
    End Function

    ''' <summary>
    ''' Gets one record from table "Batch" as a strongly typed data row where all supplied parameters are <c>LIKE</c>-ed.
    ''' </summary>
    ''' <param name="scConnection"> scConnection.</param>
    ''' <param name="aspParams">The parameters used to select the record</param>
    ''' <returns>the requested record as either object data row (<c>clsDbBatch.clsDrBatch</c>); 
    ''' or <c>Nothing</c> if not found.</returns>
    ''' <exception cref="ApplicationException">if there is an error during the retrieval of data</exception>
    Friend Shared Function GetDataRowLike( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) _
            As clsDrBatch

        Dim drBatch As clsDrBatch = Nothing

        Try

            Dim alstRecordList As New List(Of String)
            Dim strSqlStatement As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"

            ' Same rule as GetRecordLike: String values are compared with LIKE and all others with
            ' =, and all conditions must hold.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    alstRecordList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alstRecordList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'now add the where argument on (if any rows have been added)
            If alstRecordList.Count > 0 Then strSqlStatement &= " WHERE " & Join(alstRecordList.ToArray, " AND ")

            Using scmSqlCommand As New SqlCommand(strSqlStatement, scConnection)
                scmSqlCommand.CommandTimeout = 15

                scmSqlCommand.Parameters.AddRange(aspParams)

                Using sdaSqlDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    Using dtBatch As New clsDtBatch

                        sdaSqlDataAdapter.Fill(dtBatch)

                        If dtBatch.Rows.Count > 0 Then drBatch = CType(dtBatch.Rows(0), clsDrBatch)
                    End Using

                End Using

            End Using

        Catch ex1 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return drBatch
    End Function


    ''' <summary>
    ''' Gets a row from the Batch table based on its primary key
    ''' </summary>
    ''' <param name="scConnection"> scConnection.</param>
    ''' <param name="intBatchNumber">Key field</param>
    ''' <returns>the requested record as either object data row (<c>clsDbBatch.clsDrBatch</c>); 
    ''' or <c>Nothing</c> if not found.</returns>
    ''' <exception cref="ApplicationException">if there is an error during the retrieval of data</exception>
    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection, _
            ByVal intBatchNumber As Int32) _
            As clsDrBatch

        Dim drBatch As clsDrBatch = Nothing

        Try

            ' The only filter is the batch number, passed as a parameter rather than placed in the
            ' text.
            Dim strSqlStatement As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"
            Using scmSqlCommand As New SqlCommand(strSqlStatement, scConnection)
                scmSqlCommand.CommandTimeout = 15

                ' AddWithValue infers the SQL type from the Int32 argument, so the parameter is
                ' sent as int.
                scmSqlCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)

                Using sdaSqlDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    Using dtBatch As New clsDtBatch

                        sdaSqlDataAdapter.Fill(dtBatch)

                        ' When no batch has this number, the result is Nothing.
                        If dtBatch.Rows.Count > 0 Then drBatch = CType(dtBatch.Rows(0), clsDrBatch)
                    End Using

                End Using

            End Using

        Catch ex1 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

        Return drBatch
    End Function

    ''' <summary>
    ''' Gets the entire table "Batch" as a strongly typed data table.
    ''' </summary>
    ''' <param name="scConnection"> scConnection.</param>
    ''' <returns>the requested data as a strongly typed data table (<c>clsDbBatch.clsDtBatch</c>).</returns>
    ''' <exception cref="ApplicationException">if there is an error during the retrieval of data</exception>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtBatch

        Try

            Dim strSqlStatement As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"
            ' No ORDER BY is given, so the row order of the returned table is whatever the server
            ' produces.
            Using scmSqlCommand As New SqlCommand(strSqlStatement, scConnection)
                scmSqlCommand.CommandTimeout = 15

                Using sdaSqlDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    Dim dtBatch As New clsDtBatch

                    sdaSqlDataAdapter.Fill(dtBatch)

                    ' Returning inside the Using blocks still disposes the adapter and command.
                    ' The table itself passes to the caller, who owns it from here.
                    Return dtBatch
                End Using

            End Using

        Catch ex1 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets the entire table "Batch" as a strongly typed data table, sorted by orderBy argument.
    ''' </summary>
    ''' <param name="strOrderBy"> strOrderBy.</param>
    ''' <param name="scConnection"> scConnection.</param>
    ''' <returns>the requested data as a strongly typed data table (<c>clsDbBatch.clsDtBatch</c>).</returns>
    ''' <exception cref="ApplicationException">if there is an error during the retrieval of data</exception>
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection) _
            As clsDtBatch

        Try

            ' strOrderBy is placed into the SQL text exactly as given, so it must be a complete
            ' column list such as "[OpeningTime] DESC, [RegisterID]". An empty string leaves a
            ' bare ORDER BY, which fails and surfaces as an ApplicationException.
            Dim strSqlStatement As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch] ORDER BY " & strOrderBy
            Using scmSqlCommand As New SqlCommand(strSqlStatement, scConnection)
                scmSqlCommand.CommandTimeout = 15

                Using sdaSqlDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    Dim dtBatch As New clsDtBatch

                    sdaSqlDataAdapter.Fill(dtBatch)

                    Return dtBatch
                End Using

            End Using

        Catch ex1 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets the records from table "Batch" as a strongly typed data table, filtered according to supplied search arguments.
    ''' </summary>
    ''' <param name="scConnection"> scConnection.</param>
    ''' <param name="aspParams">SQL Parameters used to filter results.</param>
    ''' <returns>the requested data as a strongly typed data table (<c>clsDbBatch.clsDtBatch</c>).</returns>
    ''' <exception cref="ApplicationException">if there is an error during the retrieval of data</exception>
    Friend Shared Function GetDataTable( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) _
            As clsDtBatch

        Try

            Dim alstRecordList As New List(Of String)
            Dim strSqlStatement As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"

            ' All conditions use =, and strings are compared exactly. An empty array returns the
            ' whole table.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                alstRecordList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'now add the where argument on (if any rows have been added)
            If alstRecordList.Count > 0 Then strSqlStatement &= " WHERE " & Join(alstRecordList.ToArray, " AND ")

            Using scmSqlCommand As New SqlCommand(strSqlStatement, scConnection)
                scmSqlCommand.CommandTimeout = 15

                scmSqlCommand.Parameters.AddRange(aspParams)

                Using sdaSqlDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    Dim dtBatch As New clsDtBatch

                    ' When nothing matches, the result is an empty table, not Nothing.
                    sdaSqlDataAdapter.Fill(dtBatch)

                    Return dtBatch
                End Using

            End Using

        Catch ex1 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets the records from table "Batch" as a strongly typed data table, filtered according to supplied search arguments, sorted by orderBy argument.
    ''' </summary>
    ''' <param name="strOrderBy"> strOrderBy.</param>
    ''' <param name="scConnection"> scConnection.</param>
    ''' <param name="aspParams">SQL Parameters used to filter results.</param>
    ''' <returns>the requested data as a strongly typed data table (<c>clsDbBatch.clsDtBatch</c>).</returns>
    ''' <exception cref="ApplicationException">if there is an error during the retrieval of data</exception>
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) _
            As clsDtBatch

        Try

            Dim alstRecordList As New List(Of String)
            Dim strSqlStatement As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"

            ' Conditions use = only, and an empty array means every row is returned in the
            ' requested order.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                alstRecordList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'now add the where argument on (if any rows have been added)
            If alstRecordList.Count > 0 Then strSqlStatement &= " WHERE " & Join(alstRecordList.ToArray, " AND ")

            'now add the orderBy statement on
            strSqlStatement &= " ORDER BY " & strOrderBy

            ' The ORDER BY was appended after the WHERE because SQL only accepts it in that
            ' position; adding further clauses must keep that order.
            Using scmSqlCommand As New SqlCommand(strSqlStatement, scConnection)
                scmSqlCommand.CommandTimeout = 15

                scmSqlCommand.Parameters.AddRange(aspParams)

                Using sdaSqlDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    Dim dtBatch As New clsDtBatch

                    sdaSqlDataAdapter.Fill(dtBatch)

                    Return dtBatch
                End Using

            End Using

        Catch ex1 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets the records from table "Batch" as a strongly typed data table, filtered according to supplied search arguments, where all supplied parameters are <c>LIKE</c>-ed.
    ''' </summary>
    ''' <param name="scConnection"> scConnection.</param>
    ''' <param name="aspParams">SQL Parameters used to filter results.</param>
    ''' <returns>the requested data as a strongly typed data table (<c>clsDbBatch.clsDtBatch</c>).</returns>
    ''' <exception cref="ApplicationException">if there is an error during the retrieval of data</exception>
    Friend Shared Function GetDataTableLike( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams As SqlParameter()) _
            As clsDtBatch

        Try

            Dim alstRecordList As New List(Of String)
            Dim strSqlStatement As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers] FROM [Batch]"

            ' String values become LIKE patterns and other values exact matches, so a string
            ' filter without wildcards behaves like =.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    alstRecordList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alstRecordList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'now add the where argument on (if any rows have been added)
            If alstRecordList.Count > 0 Then strSqlStatement &= " WHERE " & Join(alstRecordList.ToArray, " AND ")

            Using scmSqlCommand As New SqlCommand(strSqlStatement, scConnection)
                scmSqlCommand.CommandTimeout = 15

                scmSqlCommand.Parameters.AddRange(aspParams)

                Using sdaSqlDataAdapter As New SqlDataAdapter(scmSqlCommand)
                    Dim dtBatch As New clsDtBatch

                    ' When nothing matches, the result is an empty table rather than Nothing.
                    sdaSqlDataAdapter.Fill(dtBatch)

                    Return dtBatch
                End Using

            End Using

        Catch ex1 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function


    #End Region


End Class
