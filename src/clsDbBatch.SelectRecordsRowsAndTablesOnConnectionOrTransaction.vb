Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbBatch

#Region "Methods - Get Records (DataSet)"

    ''' <summary>
    ''' Returns a data set holding the batch whose BatchNumber equals intBatchNumber, with no rows
    ''' when none does.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intBatchNumber As Int32) As clsDsBatch

        Dim strSql As String

        ' Building the SQL, creating the command and filling the data set all run inside this Try.
        ' A caller therefore gets either a filled clsDsBatch or an ApplicationException, or a
        ' rethrown ThreadAbortException, and never a bare SqlException from this method.
        Try
            ' Every query in this class selects the same 35 columns in the same order. Fill
            ' matches them to the data set, table and row columns by name, so a column added or
            ' removed here belongs in all ten lists.
            strSql = "SELECT " & _
                        "[CustomerDepositMade], " & _
                        "[CustomerDepositRedeemed], " & _
                        "[LastUpdated], " & _
                        "[StoreID], " & _
                        "[BatchNumber], " & _
                        "[Status], " & _
                        "[RegisterID], " & _
                        "[OpeningTime], " & _
                        "[ClosingTime], " & _
                        "[OpeningTotal], " & _
                        "[ClosingTotal], " & _
                        "[Sales], " & _
                        "[Returns], " & _
                        "[Tax], " & _
                        "[SalesPlusTax], " & _
                        "[Commission], " & _
                        "[PaidOut], " & _
                        "[Dropped], " & _
                        "[PaidOnAccount], " & _
                        "[PaidToAccount], " & _
                        "[CustomerCount], " & _
                        "[NoSalesCount], " & _
                        "[AbortedTransCount], " & _
                        "[TotalTendered], " & _
                        "[TotalChange], " & _
                        "[Discounts], " & _
                        "[CostOfGoods], " & _
                        "[LayawayPaid], " & _
                        "[LayawayClosed], " & _
                        "[Shipping], " & _
                        "[DBTimeStamp], " & _
                        "[TenderRoundingError], " & _
                        "[DebitSurcharge], " & _
                        "[CashBackSurcharge], " & _
                        "[Vouchers] " & _
                    "FROM [Batch] " & _
                    "WHERE [BatchNumber] = @BatchNumber"
            ' No transaction is attached, so this overload can't run on a connection that has a
            ' pending local transaction. The GetDataRow and GetDataTable overloads take one for
            ' that case.
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' With only sets properties on the command. Both Using blocks dispose the command
                ' and the adapter even when Fill throws, and that disposal happens before the
                ' Catch body below runs.
                With scCommand
                    ' The limit is fifteen seconds. A timeout surfaces as a SqlException and is
                    ' wrapped by the Catch below.
                    .CommandTimeout = 15
                    ' AddWithValue infers the parameter type from the Int32 argument, so
                    ' @BatchNumber is sent as an int. The number itself is never written into the
                    ' statement text.
                    .Parameters.AddWithValue("@BatchNumber", intBatchNumber)
                End With
                ' The adapter takes scCommand as its SelectCommand. No insert, update or delete
                ' command is set on it, so this adapter only reads.
                Using sdaDA As New SqlDataAdapter(scCommand)
                    With sdaDA
                        ' A new clsDsBatch is created on every call and assigned to the function
                        ' name, which is both the target Fill writes into and the value returned.
                        ' If Fill throws, the Catch rethrows, so a partly filled data set never
                        ' reaches the caller.
                        GetRecord = New clsDsBatch()
                        ' Rows are loaded into the data set table named "Batch". Fill creates a
                        ' table of that name if the data set has none, so it must match the name
                        ' callers read. Fill also opens a closed connection and closes it again
                        ' afterwards, and leaves an already open connection open.
                        .Fill(GetRecord, "Batch")
                    End With
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as it is, so it is not wrapped in
            ' ApplicationException like every other error.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message follows the method
            ' name in the new message.
            Throw New ApplicationException("clsDbBatch.GetRecord: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Exact-match lookup where each parameter is one column filter, and all filters are combined
    ''' with AND.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsBatch

        Dim strSql As String

        ' Here the Try also covers the parameter-name checks, so a bad name ends up wrapped like a
        ' database error.
        Try
            ' lstrWhere gets one condition per parameter, in the order the arguments were passed.
            ' The conditions are joined only after every name has passed the check.
            Dim lstrWhere As New List(Of String)
            strSql = "SELECT " & _
                        "[CustomerDepositMade], " & _
                        "[CustomerDepositRedeemed], " & _
                        "[LastUpdated], " & _
                        "[StoreID], " & _
                        "[BatchNumber], " & _
                        "[Status], " & _
                        "[RegisterID], " & _
                        "[OpeningTime], " & _
                        "[ClosingTime], " & _
                        "[OpeningTotal], " & _
                        "[ClosingTotal], " & _
                        "[Sales], " & _
                        "[Returns], " & _
                        "[Tax], " & _
                        "[SalesPlusTax], " & _
                        "[Commission], " & _
                        "[PaidOut], " & _
                        "[Dropped], " & _
                        "[PaidOnAccount], " & _
                        "[PaidToAccount], " & _
                        "[CustomerCount], " & _
                        "[NoSalesCount], " & _
                        "[AbortedTransCount], " & _
                        "[TotalTendered], " & _
                        "[TotalChange], " & _
                        "[Discounts], " & _
                        "[CostOfGoods], " & _
                        "[LayawayPaid], " & _
                        "[LayawayClosed], " & _
                        "[Shipping], " & _
                        "[DBTimeStamp], " & _
                        "[TenderRoundingError], " & _
                        "[DebitSurcharge], " & _
                        "[CashBackSurcharge], " & _
                        "[Vouchers] " & _
                    "FROM [Batch]"
            ' Called with no filter arguments, the ParamArray is an empty array and the loop does
            ' nothing. Only ParameterName shapes the text built here; the parameter's Value is
            ' never read in this overload.
            For Each spParam As SqlParameter In aspParams
                ' This check runs before any SQL is built, so a bad name fails with this message
                ' instead of a server error. Because it is thrown inside the Try, the Catch below
                ' wraps it in a second ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The parameter name is both the column and the placeholder. Trim strips every
                ' leading and trailing "@", so "@StoreID" becomes "[StoreID] = @StoreID", and two
                ' parameters give "[StoreID] = @StoreID AND [RegisterID] = @RegisterID".
                lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters there is no WHERE clause, and every row of [Batch] comes back.
            If lstrWhere.Count > 0 Then
                ' Join from the Visual Basic runtime puts the separator only between items. One
                ' filter gives "... FROM [Batch] WHERE [StoreID] = @StoreID" with no leading or
                ' trailing AND.
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If
            ' Like the BatchNumber overload, this command is built without a transaction, so the
            ' same limit on connections with a pending local transaction applies.
            Using scCommand As New SqlCommand(strSql, scConnection)
                With scCommand
                    .CommandTimeout = 15
                    ' The caller's own SqlParameter objects go into the command, so their names
                    ' must match the placeholders built above. A SqlParameter can belong to only
                    ' one parameter collection, so the same objects can't be passed to a later
                    ' call.
                    .Parameters.AddRange(aspParams)
                End With
                Using sdaDA As New SqlDataAdapter(scCommand)
                    With sdaDA
                        GetRecord = New clsDsBatch()
                        ' Fill uses the adapter's default MissingSchemaAction of Add. A selected
                        ' column with no same-named column in the Batch table is added as a new
                        ' column instead of raising an error.
                        .Fill(GetRecord, "Batch")
                    End With
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' A bad parameter name arrives here as the inner exception, so its text follows this
            ' prefix, for example "clsDbBatch.GetRecord: Error retrieving data from table "Batch":
            ' Parameter name missing leading '@'. Parameter: StoreID".
            Throw New ApplicationException("clsDbBatch.GetRecord: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Works like the parameter overload of GetRecord, except that String values are matched with
    ''' LIKE.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsBatch

        Dim strSql As String

        Try
            Dim lstrWhere As New List(Of String)
            strSql = "SELECT " & _
                        "[CustomerDepositMade], " & _
                        "[CustomerDepositRedeemed], " & _
                        "[LastUpdated], " & _
                        "[StoreID], " & _
                        "[BatchNumber], " & _
                        "[Status], " & _
                        "[RegisterID], " & _
                        "[OpeningTime], " & _
                        "[ClosingTime], " & _
                        "[OpeningTotal], " & _
                        "[ClosingTotal], " & _
                        "[Sales], " & _
                        "[Returns], " & _
                        "[Tax], " & _
                        "[SalesPlusTax], " & _
                        "[Commission], " & _
                        "[PaidOut], " & _
                        "[Dropped], " & _
                        "[PaidOnAccount], " & _
                        "[PaidToAccount], " & _
                        "[CustomerCount], " & _
                        "[NoSalesCount], " & _
                        "[AbortedTransCount], " & _
                        "[TotalTendered], " & _
                        "[TotalChange], " & _
                        "[Discounts], " & _
                        "[CostOfGoods], " & _
                        "[LayawayPaid], " & _
                        "[LayawayClosed], " & _
                        "[Shipping], " & _
                        "[DBTimeStamp], " & _
                        "[TenderRoundingError], " & _
                        "[DebitSurcharge], " & _
                        "[CashBackSurcharge], " & _
                        "[Vouchers] " & _
                    "FROM [Batch]"
            For Each spParam As SqlParameter In aspParams
                ' Each parameter is checked before its condition is added, so a bad name in any
                ' position throws before the command is created.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The test looks at the runtime type of Value, not at SqlDbType. A parameter
                ' declared as NVarChar whose Value holds an Int32 still gets "=", and one whose
                ' Value is a String gets LIKE whatever its declared type.
                If TypeOf spParam.Value Is String Then
                    ' Only String values are matched with LIKE, so the caller supplies any
                    ' wildcards, e.g. "1%" for values starting with 1. Every other value type,
                    ' including numbers and dates, is compared with =.
                    lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' DBNull.Value is not a String, so it takes this branch. Under the server's
                    ' default ANSI_NULLS setting, "[Col] = NULL" is never true, so such a filter
                    ' returns no rows.
                    lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then
                ' Example: @StoreID holding the Int32 3 and @Status holding the String "C%" give
                ' "... FROM [Batch] WHERE [StoreID] = @StoreID AND [Status] LIKE @Status".
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection)
                With scCommand
                    .CommandTimeout = 15
                    ' The wildcard characters stay inside the parameter values handed over here.
                    ' They reach the server as data and are read as patterns only by the LIKE
                    ' operator, not as statement text.
                    .Parameters.AddRange(aspParams)
                End With
                Using sdaDA As New SqlDataAdapter(scCommand)
                    With sdaDA
                        GetRecordLike = New clsDsBatch()
                        .Fill(GetRecordLike, "Batch")
                    End With
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetRecord: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "Methods - Get One Record (DataRow)"

    ''' <summary>
    ''' Returns the first row of the whole table, or Nothing when the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction) As clsDrBatch

        Dim strSql As String

        Try
            ' There is no WHERE clause, so Fill reads the whole [Batch] table into dtTable before
            ' the first row is kept. The work done by this overload grows with the size of the
            ' table.
            strSql = "SELECT " & _
                            "[CustomerDepositMade], " & _
                            "[CustomerDepositRedeemed], " & _
                            "[LastUpdated], " & _
                            "[StoreID], " & _
                            "[BatchNumber], " & _
                            "[Status], " & _
                            "[RegisterID], " & _
                            "[OpeningTime], " & _
                            "[ClosingTime], " & _
                            "[OpeningTotal], " & _
                            "[ClosingTotal], " & _
                            "[Sales], " & _
                            "[Returns], " & _
                            "[Tax], " & _
                            "[SalesPlusTax], " & _
                            "[Commission], " & _
                            "[PaidOut], " & _
                            "[Dropped], " & _
                            "[PaidOnAccount], " & _
                            "[PaidToAccount], " & _
                            "[CustomerCount], " & _
                            "[NoSalesCount], " & _
                            "[AbortedTransCount], " & _
                            "[TotalTendered], " & _
                            "[TotalChange], " & _
                            "[Discounts], " & _
                            "[CostOfGoods], " & _
                            "[LayawayPaid], " & _
                            "[LayawayClosed], " & _
                            "[Shipping], " & _
                            "[DBTimeStamp], " & _
                            "[TenderRoundingError], " & _
                            "[DebitSurcharge], " & _
                            "[CashBackSurcharge], " & _
                            "[Vouchers] " & _
                    "FROM [Batch]"
            ' stTransaction must be the transaction pending on scConnection, if there is one.
            ' SqlClient refuses to run a command whose Transaction doesn't match the connection's
            ' pending local transaction. Nothing is accepted when no transaction is open.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                End With
                Using sdaDA As New SqlDataAdapter(scCommand)
                    ' dtTable is disposed when this block ends, but the returned row keeps its
                    ' Table reference. The table object therefore stays reachable through the row
                    ' the caller receives.
                    Using dtTable As New clsDtBatch()
                        ' Fill goes straight into a clsDtBatch and matches result columns to its
                        ' columns by name. With the adapter's default AcceptChangesDuringFill,
                        ' every loaded row starts in the Unchanged state.
                        sdaDA.Fill(dtTable)
                        ' When nothing matches, the function result is never assigned and Nothing
                        ' is returned, so callers must test for it. When several rows come back,
                        ' only the first is returned, and without ORDER BY the server decides
                        ' which row comes first.
                        If dtTable.Rows.Count > 0 Then
                            ' DirectCast relies on clsDtBatch producing rows of type clsDrBatch.
                            ' Any other row type throws InvalidCastException, which the Catch
                            ' below wraps.
                            GetDataRow = DirectCast(dtTable.Rows(0), clsDrBatch)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Uses exact-match filters as in GetRecord and returns the first matching row or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction, _
                                      ByVal ParamArray aspParams() As SqlParameter) As clsDrBatch

        Dim strSql As String

        Try
            ' A call written as GetDataRow(conn, trans) with no filters binds to the two-argument
            ' overload, because Visual Basic prefers an overload that needs no ParamArray
            ' expansion. This body sees an empty array only when one is passed explicitly, and
            ' then it also returns the first row of the whole table.
            Dim lstrWhere As New List(Of String)
            strSql = "SELECT " & _
                            "[CustomerDepositMade], " & _
                            "[CustomerDepositRedeemed], " & _
                            "[LastUpdated], " & _
                            "[StoreID], " & _
                            "[BatchNumber], " & _
                            "[Status], " & _
                            "[RegisterID], " & _
                            "[OpeningTime], " & _
                            "[ClosingTime], " & _
                            "[OpeningTotal], " & _
                            "[ClosingTotal], " & _
                            "[Sales], " & _
                            "[Returns], " & _
                            "[Tax], " & _
                            "[SalesPlusTax], " & _
                            "[Commission], " & _
                            "[PaidOut], " & _
                            "[Dropped], " & _
                            "[PaidOnAccount], " & _
                            "[PaidToAccount], " & _
                            "[CustomerCount], " & _
                            "[NoSalesCount], " & _
                            "[AbortedTransCount], " & _
                            "[TotalTendered], " & _
                            "[TotalChange], " & _
                            "[Discounts], " & _
                            "[CostOfGoods], " & _
                            "[LayawayPaid], " & _
                            "[LayawayClosed], " & _
                            "[Shipping], " & _
                            "[DBTimeStamp], " & _
                            "[TenderRoundingError], " & _
                            "[DebitSurcharge], " & _
                            "[CashBackSurcharge], " & _
                            "[Vouchers] " & _
                    "FROM [Batch]"
            ' The name check and the "=" conditions are the same as in GetRecord's parameter
            ' overload. The difference is that the command below is bound to stTransaction.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If
            ' The transaction is given to the command, and the caller's parameters are added
            ' afterwards. The rule that stTransaction must match the connection's pending
            ' transaction holds here as well.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With
                Using sdaDA As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtBatch()
                        sdaDA.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            GetDataRow = DirectCast(dtTable.Rows(0), clsDrBatch)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Uses filters as in GetRecordLike and returns the first matching row or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction, _
                                      ByVal ParamArray aspParams() As SqlParameter) As clsDrBatch

        Dim strSql As String

        Try
            Dim lstrWhere As New List(Of String)
            strSql = "SELECT " & _
                            "[CustomerDepositMade], " & _
                            "[CustomerDepositRedeemed], " & _
                            "[LastUpdated], " & _
                            "[StoreID], " & _
                            "[BatchNumber], " & _
                            "[Status], " & _
                            "[RegisterID], " & _
                            "[OpeningTime], " & _
                            "[ClosingTime], " & _
                            "[OpeningTotal], " & _
                            "[ClosingTotal], " & _
                            "[Sales], " & _
                            "[Returns], " & _
                            "[Tax], " & _
                            "[SalesPlusTax], " & _
                            "[Commission], " & _
                            "[PaidOut], " & _
                            "[Dropped], " & _
                            "[PaidOnAccount], " & _
                            "[PaidToAccount], " & _
                            "[CustomerCount], " & _
                            "[NoSalesCount], " & _
                            "[AbortedTransCount], " & _
                            "[TotalTendered], " & _
                            "[TotalChange], " & _
                            "[Discounts], " & _
                            "[CostOfGoods], " & _
                            "[LayawayPaid], " & _
                            "[LayawayClosed], " & _
                            "[Shipping], " & _
                            "[DBTimeStamp], " & _
                            "[TenderRoundingError], " & _
                            "[DebitSurcharge], " & _
                            "[CashBackSurcharge], " & _
                            "[Vouchers] " & _
                    "FROM [Batch]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice is made per parameter, so one call can mix LIKE and "=" conditions.
                ' Only the first row of all the matches is returned.
                If TypeOf spParam.Value Is String Then
                    lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    ' As in GetRecordLike, the wildcard values stay inside the parameters added
                    ' here rather than in the SQL text.
                    .Parameters.AddRange(aspParams)
                End With
                Using sdaDA As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtBatch()
                        sdaDA.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            GetDataRowLike = DirectCast(dtTable.Rows(0), clsDrBatch)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Looks up a single batch by number within the given transaction, and returns Nothing when no
    ''' batch has that number.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction, _
                                      ByVal intBatchNumber As Int32) As clsDrBatch

        Dim strSql As String

        Try
            ' The WHERE clause is fixed text and the number goes in only as @BatchNumber, so the
            ' statement text is the same on every call.
            strSql = "SELECT " & _
                            "[CustomerDepositMade], " & _
                            "[CustomerDepositRedeemed], " & _
                            "[LastUpdated], " & _
                            "[StoreID], " & _
                            "[BatchNumber], " & _
                            "[Status], " & _
                            "[RegisterID], " & _
                            "[OpeningTime], " & _
                            "[ClosingTime], " & _
                            "[OpeningTotal], " & _
                            "[ClosingTotal], " & _
                            "[Sales], " & _
                            "[Returns], " & _
                            "[Tax], " & _
                            "[SalesPlusTax], " & _
                            "[Commission], " & _
                            "[PaidOut], " & _
                            "[Dropped], " & _
                            "[PaidOnAccount], " & _
                            "[PaidToAccount], " & _
                            "[CustomerCount], " & _
                            "[NoSalesCount], " & _
                            "[AbortedTransCount], " & _
                            "[TotalTendered], " & _
                            "[TotalChange], " & _
                            "[Discounts], " & _
                            "[CostOfGoods], " & _
                            "[LayawayPaid], " & _
                            "[LayawayClosed], " & _
                            "[Shipping], " & _
                            "[DBTimeStamp], " & _
                            "[TenderRoundingError], " & _
                            "[DebitSurcharge], " & _
                            "[CashBackSurcharge], " & _
                            "[Vouchers] " & _
                    "FROM [Batch] " & _
                    "WHERE [BatchNumber] = @BatchNumber"
            ' This is the statement of the first GetRecord overload, but bound to stTransaction.
            ' It can therefore read inside a transaction the caller holds open on scConnection.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    ' A call such as GetDataRow(conn, trans, 5) binds to this overload rather than
                    ' the ParamArray one, because an Int32 does not convert to SqlParameter.
                    .Parameters.AddWithValue("@BatchNumber", intBatchNumber)
                End With
                Using sdaDA As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtBatch()
                        sdaDA.Fill(dtTable)
                        ' A result of Nothing means no row had this number. No uniqueness check is
                        ' made here; when more than one row comes back, only the first is
                        ' returned.
                        If dtTable.Rows.Count > 0 Then
                            GetDataRow = DirectCast(dtTable.Rows(0), clsDrBatch)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataRow: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "Methods - Get All Records (DataTable)"

    ''' <summary>
    ''' Returns every row of [Batch], in whatever order the server returns them.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction) As clsDtBatch

        Dim strSql As String

        Try
            ' With neither WHERE nor ORDER BY, the rows come in whatever order the server sends
            ' them. GetDataTableSort takes an ORDER BY list when a set order is needed.
            strSql = "SELECT " & _
                            "[CustomerDepositMade], " & _
                            "[CustomerDepositRedeemed], " & _
                            "[LastUpdated], " & _
                            "[StoreID], " & _
                            "[BatchNumber], " & _
                            "[Status], " & _
                            "[RegisterID], " & _
                            "[OpeningTime], " & _
                            "[ClosingTime], " & _
                            "[OpeningTotal], " & _
                            "[ClosingTotal], " & _
                            "[Sales], " & _
                            "[Returns], " & _
                            "[Tax], " & _
                            "[SalesPlusTax], " & _
                            "[Commission], " & _
                            "[PaidOut], " & _
                            "[Dropped], " & _
                            "[PaidOnAccount], " & _
                            "[PaidToAccount], " & _
                            "[CustomerCount], " & _
                            "[NoSalesCount], " & _
                            "[AbortedTransCount], " & _
                            "[TotalTendered], " & _
                            "[TotalChange], " & _
                            "[Discounts], " & _
                            "[CostOfGoods], " & _
                            "[LayawayPaid], " & _
                            "[LayawayClosed], " & _
                            "[Shipping], " & _
                            "[DBTimeStamp], " & _
                            "[TenderRoundingError], " & _
                            "[DebitSurcharge], " & _
                            "[CashBackSurcharge], " & _
                            "[Vouchers] " & _
                    "FROM [Batch]"
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                End With
                Using sdaDA As New SqlDataAdapter(scCommand)
                    With sdaDA
                        ' The table is returned without being disposed, so the caller owns it. It
                        ' is created before Fill, so an empty result gives an empty table and not
                        ' Nothing.
                        GetDataTable = New clsDtBatch()
                        .Fill(GetDataTable)
                    End With
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns every row of [Batch] in the order given by strOrderBy. Unlike the other methods, the
    ''' sort text comes first and the connection and transaction follow it.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction) As clsDtBatch

        Dim strSql As String

        Try
            ' strOrderBy is put into the statement text as given, so it must be a valid ORDER BY
            ' list such as "[RegisterID], [OpeningTime] DESC". An empty string leaves "ORDER BY"
            ' with nothing after it, and the server error is wrapped below.
            strSql = "SELECT " & _
                            "[CustomerDepositMade], " & _
                            "[CustomerDepositRedeemed], " & _
                            "[LastUpdated], " & _
                            "[StoreID], " & _
                            "[BatchNumber], " & _
                            "[Status], " & _
                            "[RegisterID], " & _
                            "[OpeningTime], " & _
                            "[ClosingTime], " & _
                            "[OpeningTotal], " & _
                            "[ClosingTotal], " & _
                            "[Sales], " & _
                            "[Returns], " & _
                            "[Tax], " & _
                            "[SalesPlusTax], " & _
                            "[Commission], " & _
                            "[PaidOut], " & _
                            "[Dropped], " & _
                            "[PaidOnAccount], " & _
                            "[PaidToAccount], " & _
                            "[CustomerCount], " & _
                            "[NoSalesCount], " & _
                            "[AbortedTransCount], " & _
                            "[TotalTendered], " & _
                            "[TotalChange], " & _
                            "[Discounts], " & _
                            "[CostOfGoods], " & _
                            "[LayawayPaid], " & _
                            "[LayawayClosed], " & _
                            "[Shipping], " & _
                            "[DBTimeStamp], " & _
                            "[TenderRoundingError], " & _
                            "[DebitSurcharge], " & _
                            "[CashBackSurcharge], " & _
                            "[Vouchers] " & _
                    "FROM [Batch] " & _
                    "ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                End With
                Using sdaDA As New SqlDataAdapter(scCommand)
                    With sdaDA
                        ' Rows are added in the order the server sorts them, so Rows(0) is the
                        ' first row by strOrderBy. The order lives only in the table's row
                        ' sequence; no sort is set on the table or its view.
                        GetDataTableSort = New clsDtBatch()
                        .Fill(GetDataTableSort)
                    End With
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Uses exact-match filters as in GetRecord and returns all matching rows, or an empty table
    ''' when none match.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                        ByVal ParamArray aspParams() As SqlParameter) As clsDtBatch

        Dim strSql As String

        Try
            ' As with GetDataRow, a call with no filter arguments binds to the two-argument
            ' GetDataTable overload. This body then sees only explicitly passed arrays.
            Dim lstrWhere As New List(Of String)
            strSql = "SELECT " & _
                            "[CustomerDepositMade], " & _
                            "[CustomerDepositRedeemed], " & _
                            "[LastUpdated], " & _
                            "[StoreID], " & _
                            "[BatchNumber], " & _
                            "[Status], " & _
                            "[RegisterID], " & _
                            "[OpeningTime], " & _
                            "[ClosingTime], " & _
                            "[OpeningTotal], " & _
                            "[ClosingTotal], " & _
                            "[Sales], " & _
                            "[Returns], " & _
                            "[Tax], " & _
                            "[SalesPlusTax], " & _
                            "[Commission], " & _
                            "[PaidOut], " & _
                            "[Dropped], " & _
                            "[PaidOnAccount], " & _
                            "[PaidToAccount], " & _
                            "[CustomerCount], " & _
                            "[NoSalesCount], " & _
                            "[AbortedTransCount], " & _
                            "[TotalTendered], " & _
                            "[TotalChange], " & _
                            "[Discounts], " & _
                            "[CostOfGoods], " & _
                            "[LayawayPaid], " & _
                            "[LayawayClosed], " & _
                            "[Shipping], " & _
                            "[DBTimeStamp], " & _
                            "[TenderRoundingError], " & _
                            "[DebitSurcharge], " & _
                            "[CashBackSurcharge], " & _
                            "[Vouchers] " & _
                    "FROM [Batch]"
            ' Every condition here uses "=", even when Value is a String. A value such as "1%"
            ' therefore matches only the literal text 1% and is not read as a pattern.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstrWhere.Count > 0 Then
                ' For @StoreID alone this gives "... FROM [Batch] WHERE [StoreID] = @StoreID", and
                ' every row with that StoreID is loaded into the returned table.
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    ' A parameter whose name passes the "@" check but names no column of [Batch]
                    ' fails only at the server. It reaches the Catch below as a SqlException
                    ' reporting an invalid column name.
                    .Parameters.AddRange(aspParams)
                End With
                Using sdaDA As New SqlDataAdapter(scCommand)
                    With sdaDA
                        GetDataTable = New clsDtBatch()
                        ' When no row matches, the caller gets an empty clsDtBatch, unlike the
                        ' GetDataRow overloads, which return Nothing in that case.
                        .Fill(GetDataTable)
                    End With
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Timeouts, server errors and bad parameter names all reach the caller as this
            ' ApplicationException, with the original exception kept as its InnerException.
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try

    End Function

#End Region

End Class
