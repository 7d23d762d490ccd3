' Reads rows of the [Batch] table through a connection and transaction supplied by the caller, and
' returns them in a new clsDtBatch or in a new clsDsBatch under the table name "Batch". Every
' method selects the same fixed list of 35 columns. The methods differ only in how rows are
' filtered and whether an ORDER BY is appended. Filters come either from one batch number or from
' a ParamArray of SqlParameter objects whose names, without the '@', double as column names and
' are joined with AND. The Like variants compare string values with LIKE and all other values with
' =. The caller owns the connection and transaction, and any failure other than a thread abort
' reaches the caller wrapped in an ApplicationException that keeps the original as its inner
' exception.
Option Strict On
Option Explicit On
Imports System.Data.Sql
Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbBatch
    ''' <summary>
    ''' Returns the rows that equal every given parameter, sorted by strOrderBy; with no parameters
    ''' it returns the whole table in that order.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtBatch
        ' The name check below also runs inside this Try, so a bad parameter name reaches the
        ' caller wrapped by the general Catch, with the check's own message appended to the outer
        ' one.
        Try
            ' Collects one "[Column] = @Column" condition per parameter, in the order the
            ' arguments were passed.
            Dim aList As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' The name has to start with '@' because it serves both as the placeholder in the
                ' SQL text and, once trimmed, as the column name; a plain "StoreID" is rejected
                ' here.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' For "@StoreID" this adds "[StoreID] = @StoreID". Trim removes '@' characters
                ' from both ends, so the column part is the name with any leading or trailing '@'
                ' stripped.
                aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' The column list is the same in every method of this part of the class, so adding or
            ' removing a column means editing each copy to keep all results the same shape.
            Dim strSQL As String = _
             "SELECT " & _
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
            ' An empty ParamArray leaves out WHERE altogether, so the query returns every row
            ' instead of failing on an empty condition.
            If aList.Count > 0 Then
                ' Conditions are ANDed, so a row must satisfy all of them; with @StoreID and
                ' @RegisterID the clause becomes "WHERE [StoreID] = @StoreID AND [RegisterID] =
                ' @RegisterID".
                strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
            End If
            ' strOrderBy goes into the SQL as raw text after any WHERE clause, so it must be a
            ' valid ORDER BY list such as "[OpeningTime] DESC"; an empty string produces SQL the
            ' server rejects, which surfaces as the wrapped exception.
            strSQL &= " ORDER BY " & strOrderBy

            ' Passing stTransaction enlists the command in the caller's transaction, which
            ' SqlClient demands when the connection has a pending local transaction; the read then
            ' also sees that transaction's own uncommitted changes.
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The timeout is in seconds, so a query running past 15 seconds fails and is
                ' reported through the general Catch.
                cmdTemp.CommandTimeout = 15
                ' The placeholders written into the WHERE text match these parameters by name, so
                ' one array supplies both the conditions and their values.
                cmdTemp.Parameters.AddRange(aspParams)
                ' Fill opens the connection only if it is closed and closes it again afterwards; a
                ' connection carrying a transaction is already open and stays open.
                Using sdaTemp As New SqlDataAdapter(cmdTemp)
                    ' A new table is created on every call, so the result never shares rows with
                    ' an earlier result.
                    Dim dt As New clsDtBatch
                    sdaTemp.Fill(dt)
                    ' Returning from inside the Using blocks still disposes the adapter and
                    ' command before the caller gets the table; the returned table is not
                    ' disposed.
                    Return dt
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as it is. This Catch has to stay ahead of the general
            ' one, which would otherwise wrap it.
            Throw
        Catch exp As Exception
            ' The original exception is kept as InnerException, so a SqlException or the
            ' name-check error is still available to the caller.
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Filters by every parameter without sorting; string values are matched with LIKE, so the
    ''' caller puts any wildcards into the value itself, such as "12%".
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtBatch
        Try
            Dim aList As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' Same '@' rule as the other ParamArray methods, since the name again supplies
                ' both the placeholder and the column.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The operator depends on the runtime type of Value: a String for @StoreID gives
                ' "[StoreID] LIKE @StoreID". A string with no %, _ or [ in it then matches only
                ' that exact text.
                If TypeOf spParam.Value Is String Then
                    aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates, Nothing and DBNull.Value are not Strings, so they fall
                    ' through to an equality test.
                    aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSQL As String = _
             "SELECT " & _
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
            ' With no parameters the query returns every row, in whatever order the server
            ' produces, because no ORDER BY is added.
            If aList.Count > 0 Then
                strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                ' A SqlParameter can belong to only one command's collection, so the caller should
                ' not pass these same objects on to another command.
                cmdTemp.Parameters.AddRange(aspParams)
                Using sdaTemp As New SqlDataAdapter(cmdTemp)
                    Dim dt As New clsDtBatch
                    sdaTemp.Fill(dt)
                    ' The table comes back with zero rows when nothing matches; that case is not
                    ' an error.
                    Return dt
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE-or-equality choice of GetDataTableLike with the sorting of
    ''' GetDataTableSort; the sort text follows the WHERE clause, or directly follows FROM when no
    ''' parameters are given.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtBatch
        Try
            Dim aList As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The rule is applied per parameter, so one call can mix LIKE and = conditions,
                ' for example a string pattern for one column and an exact number for another.
                If TypeOf spParam.Value Is String Then
                    aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSQL As String = _
             "SELECT " & _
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
            ' The WHERE clause has to be appended before the ORDER BY below, because SQL requires
            ' that order of clauses.
            If aList.Count > 0 Then
                strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
            End If
            ' Appended unconditionally, so strOrderBy is required even when no filter parameters
            ' are passed.
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using sdaTemp As New SqlDataAdapter(cmdTemp)
                    Dim dt As New clsDtBatch
                    sdaTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row whose BatchNumber equals intBatchNumber, and an empty table when none
    ''' does.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intBatchNumber As Int32) As clsDtBatch
        Try
            ' The filter is fixed text with a single placeholder, so no name check is needed here.
            Dim strSQL As String = _
             "SELECT " & _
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
             "FROM [Batch]" & _
             " WHERE [BatchNumber] = @BatchNumber"
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Int32 argument, so the comparison is
                ' between integers.
                cmdTemp.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
                Using sdaTemp As New SqlDataAdapter(cmdTemp)
                    Dim dt As New clsDtBatch
                    sdaTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Overloads the ParamArray GetDataTableSort; passing an Int32 as the fourth argument selects
    ''' this version.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intBatchNumber As Int32) As clsDtBatch
        Try
            ' The ORDER BY is joined straight onto the fixed WHERE clause, so the sort applies
            ' only to the rows for that batch number.
            Dim strSQL As String = _
             "SELECT " & _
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
             "FROM [Batch]" & _
             " WHERE [BatchNumber] = @BatchNumber" & _
             " ORDER BY " & strOrderBy
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
                Using sdaTemp As New SqlDataAdapter(cmdTemp)
                    Dim dt As New clsDtBatch
                    sdaTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Loads the entire table, with no filter or sort, into a new clsDsBatch.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsBatch
        Try
            Dim strSQL As String = _
             "SELECT " & _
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
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                Using sdaTemp As New SqlDataAdapter(cmdTemp)
                    Dim ds As New clsDsBatch
                    ' Naming the source table "Batch" makes Fill load rows into the data set's
                    ' table of that name, and create that table if the data set has none.
                    sdaTemp.Fill(ds, "Batch")
                    Return ds
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Loads every row, sorted by strOrderBy, into a new clsDsBatch; strOrderBy is inserted as raw
    ''' SQL text, as in the other sorted methods.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsBatch
        Try
            Dim strSQL As String = _
             "SELECT " & _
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
             "FROM [Batch]" & _
             " ORDER BY " & strOrderBy
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                Using sdaTemp As New SqlDataAdapter(cmdTemp)
                    Dim ds As New clsDsBatch
                    ' The table name "Batch" must match the name the other data-set methods use,
                    ' so that callers find the rows under one name.
                    sdaTemp.Fill(ds, "Batch")
                    Return ds
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Overload picked when SqlParameter arguments follow the transaction; a call with none binds
    ''' to the overload above, because VB prefers a candidate that needs no ParamArray expansion.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsBatch
        Try
            Dim aList As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Every parameter becomes an equality condition, even a string, unlike
                ' GetDataSetLike.
                aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSQL As String = _
             "SELECT " & _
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
            ' Without parameters this returns the same rows as the parameterless GetDataSet.
            If aList.Count > 0 Then
                strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using sdaTemp As New SqlDataAdapter(cmdTemp)
                    Dim ds As New clsDsBatch
                    ' The rows are filled under "Batch", the same table name used by every
                    ' data-set method here.
                    sdaTemp.Fill(ds, "Batch")
                    Return ds
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Equality filter plus sorting, returned as a data set; the argument order (sort text first,
    ''' then connection, transaction and parameters) matches GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsBatch
        Try
            Dim aList As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSQL As String = _
             "SELECT " & _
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
            If aList.Count > 0 Then
                strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
            End If
            ' Comes after the optional WHERE, so "[OpeningTime]" sorts either the filtered rows or
            ' the whole table.
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using sdaTemp As New SqlDataAdapter(cmdTemp)
                    Dim ds As New clsDsBatch
                    sdaTemp.Fill(ds, "Batch")
                    Return ds
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Data-set counterpart of GetDataTableLike: string values use LIKE, other values use =, and no
    ''' ordering is applied.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsBatch
        Try
            Dim aList As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Checked against each parameter's Value before the command runs, so assigning
                ' Value after the call has no effect on the operator chosen.
                If TypeOf spParam.Value Is String Then
                    aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSQL As String = _
             "SELECT " & _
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
            If aList.Count > 0 Then
                strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using sdaTemp As New SqlDataAdapter(cmdTemp)
                    Dim ds As New clsDsBatch
                    sdaTemp.Fill(ds, "Batch")
                    ' The returned data set holds the matching rows under "Batch", and no rows
                    ' when nothing matches.
                    Return ds
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            ' As in the other methods, the inner exception keeps the original cause, whether a bad
            ' parameter name or a server error.
            Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & exp.Message, exp)
        End Try
    End Function

End Class
