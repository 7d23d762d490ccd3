' Reads rows of the TransactionEntry table into typed containers: a typed DataSet
' (clsDsTransactionEntry), a typed DataTable (clsDtTransactionEntry) or a single typed row
' (clsDrTransactionEntry). Every method builds the same 25-column SELECT and then narrows it in
' one of three ways: by an @ID equality, by a WHERE clause derived from caller-supplied
' SqlParameters, or by a regex-checked ORDER BY. It then runs the query through a SqlDataAdapter
' with a 15-second timeout. The DataSet methods run on the bare connection, while the row and
' table methods also bind the caller's transaction. No state is shared between calls, and every
' failure other than a thread abort reaches the caller as an ApplicationException wrapping the
' original error.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbTransactionEntry

#Region "Select Functions"

#Region "GetDataSet"

    ''' <summary>
    ''' Returns a typed DataSet with the rows whose ID equals intID, sorted by caller-supplied text.
    ''' SQL Server cannot take ORDER BY columns as parameters, so strOrderBy is spliced into the
    ''' statement as text, and only after it passes the pattern check.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsTransactionEntry
        Dim strSQL As String
        Try
            ' The pattern accepts one or more comma-separated column names. Each name may carry a
            ' "table." prefix, may be bare word characters or wrapped in [ ], and may be followed
            ' by ASC or DESC in any letter case. So "[Price] DESC, ItemID" and
            ' "TransactionEntry.Price asc" pass, while "Price; x", "Price + 1" and "" fail. A
            ' Nothing argument makes Regex.IsMatch throw ArgumentNullException. Both kinds of
            ' rejection land in the general Catch below and reach the caller wrapped in
            ' ApplicationException.
            If Not Regex.IsMatch(strOrderBy, "^\s*((\[\w+\]|\w+)\.)?(\[\w+\]|\w+)(\s+(ASC|DESC))?(\s*,\s*((\[\w+\]|\w+)\.)?(\[\w+\]|\w+)(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New System.ArgumentException("Invalid sort expression: " & strOrderBy)
            ' This column list is repeated verbatim in every method of the file. Adding or
            ' removing a column means editing every copy and keeping the typed containers in step,
            ' because Fill matches result columns to table columns by name.
            strSQL = "SELECT " _
                  & "[Commission], " _
                  & "[Cost], " _
                  & "[FullPrice], " _
                  & "[StoreID], " _
                  & "[ID], " _
                  & "[TransactionNumber], " _
                  & "[ItemID], " _
                  & "[Price], " _
                  & "[PriceSource], " _
                  & "[Quantity], " _
                  & "[SalesRepID], " _
                  & "[Taxable], " _
                  & "[DetailID], " _
                  & "[Comment], " _
                  & "[DBTimeStamp], " _
                  & "[DiscountReasonCodeID], " _
                  & "[ReturnReasonCodeID], " _
                  & "[TaxChangeReasonCodeID], " _
                  & "[SalesTax], " _
                  & "[QuantityDiscountID], " _
                  & "[ItemType], " _
                  & "[ComputedQuantity], " _
                  & "[TransactionTime], " _
                  & "[IsAddMoney], " _
                  & "[VoucherID] " _
              & "FROM [TransactionEntry] " _
              & "WHERE [ID] = @ID" _
              & " ORDER BY " & strOrderBy
            ' No transaction is attached here. If the caller's connection has an open local
            ' transaction, SqlClient refuses to execute this command, so these DataSet methods are
            ' for use outside a transaction.
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' The timeout is in seconds. A query running past 15 s raises a SqlException,
                ' which the Catch below wraps.
                cmdToExecute.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Integer argument, so @ID is sent as
                ' an int parameter, and the value itself never becomes part of the SQL text.
                cmdToExecute.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dsDataSet As New clsDsTransactionEntry()
                    ' Fill opens the connection if it is closed and closes it again afterwards,
                    ' but leaves an already open connection open. Rows go into the dataset's table
                    ' named "TransactionEntry". If no row matches, that table is simply empty.
                    daAdapter.Fill(dsDataSet, "TransactionEntry")
                    ' Returning from inside the Using blocks disposes the command and adapter on
                    ' the way out. The filled dataset is independent of them and belongs to the
                    ' caller.
                    Return dsDataSet
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' An abort is rethrown with its own type so the wrapper below does not disguise it as
            ' a data-retrieval error.
            Throw
        Catch ex As System.Exception
            ' Any other failure, including the sort-expression rejection above, becomes an
            ' ApplicationException with the original as InnerException. Callers therefore catch
            ' one type and look at InnerException for details such as a SqlException.
            Throw New System.ApplicationException("clsDbTransactionEntry.GetDataSet: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same ID lookup as GetDataSetSort but without an ORDER BY. The returned dataset holds every
    ''' row whose ID equals intID, or an empty table when none does.
    ''' </summary>
    Friend Shared Overloads Function GetRecord( _
          ByVal scConnection As SqlConnection, _
          ByVal intID As Integer _
      ) As clsDsTransactionEntry
        Dim strSQL As String
        Try
            strSQL = "SELECT " _
                    & "[Commission], " _
                    & "[Cost], " _
                    & "[FullPrice], " _
                    & "[StoreID], " _
                    & "[ID], " _
                    & "[TransactionNumber], " _
                    & "[ItemID], " _
                    & "[Price], " _
                    & "[PriceSource], " _
                    & "[Quantity], " _
                    & "[SalesRepID], " _
                    & "[Taxable], " _
                    & "[DetailID], " _
                    & "[Comment], " _
                    & "[DBTimeStamp], " _
                    & "[DiscountReasonCodeID], " _
                    & "[ReturnReasonCodeID], " _
                    & "[TaxChangeReasonCodeID], " _
                    & "[SalesTax], " _
                    & "[QuantityDiscountID], " _
                    & "[ItemType], " _
                    & "[ComputedQuantity], " _
                    & "[TransactionTime], " _
                    & "[IsAddMoney], " _
                    & "[VoucherID] " _
                & "FROM [TransactionEntry] " _
                & "WHERE [ID] = @ID"
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmdToExecute.CommandTimeout = 15
                ' The ID reaches the server only as a parameter value, so any Integer, including 0
                ' or a negative number, just yields an empty result when nothing matches.
                cmdToExecute.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dsDataSet As New clsDsTransactionEntry()
                    daAdapter.Fill(dsDataSet, "TransactionEntry")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception

            Throw New System.ApplicationException("clsDbTransactionEntry.GetRecord: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)
        End Try
    End Function

    Friend Shared Overloads Function GetRecord( _
          ByVal scConnection As SqlConnection, _
          ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDsTransactionEntry
        Dim lstParamList As List(Of String)
        Dim strWhereClause As String
        Dim strSQL As String
        Try
            lstParamList = New List(Of String)
            strSQL = "SELECT " _
                    & "[Commission], " _
                    & "[Cost], " _
                    & "[FullPrice], " _
                    & "[StoreID], " _
                    & "[ID], " _
                    & "[TransactionNumber], " _
                    & "[ItemID], " _
                    & "[Price], " _
                    & "[PriceSource], " _
                    & "[Quantity], " _
                    & "[SalesRepID], " _
                    & "[Taxable], " _
                    & "[DetailID], " _
                    & "[Comment], " _
                    & "[DBTimeStamp], " _
                    & "[DiscountReasonCodeID], " _
                    & "[ReturnReasonCodeID], " _
                    & "[TaxChangeReasonCodeID], " _
                    & "[SalesTax], " _
                    & "[QuantityDiscountID], " _
                    & "[ItemType], " _
                    & "[ComputedQuantity], " _
                    & "[TransactionTime], " _
                    & "[IsAddMoney], " _
                    & "[VoucherID] " _
                & "FROM [TransactionEntry]"
            ' A call with no extra arguments passes an empty array, so the loop does nothing and
            ' the unfiltered SELECT is used.
            For Each spParameter As SqlParameter In aspParams
                ' The name check runs before any SQL is sent, so a bad name aborts the call
                ' without touching the database. This ApplicationException is itself caught below
                ' and wrapped again, so callers find it as InnerException.
                If Not spParameter.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                ' Trim("@"c) strips '@' from both ends, so "@ItemID" becomes the column reference
                ' [ItemID]. The remaining name must match a TransactionEntry column, or SQL Server
                ' rejects the whole statement.
                lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next
            ' The count check keeps a bare " WHERE " from being appended when no parameters were
            ' given.
            If lstParamList.Count > 0 Then
                ' Joining with " AND " means a row must satisfy every condition. This method has
                ' no way to express alternatives.
                strWhereClause = " WHERE " & Microsoft.VisualBasic.Join(lstParamList.ToArray, " AND ")
                strSQL &= strWhereClause
            End If
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmdToExecute.CommandTimeout = 15
                ' AddRange attaches the caller's own SqlParameter objects. A parameter already
                ' held by another command's collection is rejected with ArgumentException, so pass
                ' fresh parameter objects to each call.
                cmdToExecute.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dsDataSet As New clsDsTransactionEntry()
                    daAdapter.Fill(dsDataSet, "TransactionEntry")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbTransactionEntry.GetRecord: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)
        End Try
    End Function

    Friend Shared Overloads Function GetRecordLike( _
          ByVal scConnection As SqlConnection, _
          ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDsTransactionEntry
        Dim lstParamList As List(Of String)
        Dim strWhereClause As String
        Dim strSQL As String
        Try
            lstParamList = New List(Of String)
            strSQL = "SELECT " _
                    & "[Commission], " _
                    & "[Cost], " _
                    & "[FullPrice], " _
                    & "[StoreID], " _
                    & "[ID], " _
                    & "[TransactionNumber], " _
                    & "[ItemID], " _
                    & "[Price], " _
                    & "[PriceSource], " _
                    & "[Quantity], " _
                    & "[SalesRepID], " _
                    & "[Taxable], " _
                    & "[DetailID], " _
                    & "[Comment], " _
                    & "[DBTimeStamp], " _
                    & "[DiscountReasonCodeID], " _
                    & "[ReturnReasonCodeID], " _
                    & "[TaxChangeReasonCodeID], " _
                    & "[SalesTax], " _
                    & "[QuantityDiscountID], " _
                    & "[ItemType], " _
                    & "[ComputedQuantity], " _
                    & "[TransactionTime], " _
                    & "[IsAddMoney], " _
                    & "[VoucherID] " _
                & "FROM [TransactionEntry]"
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                ' The operator is chosen per parameter from the runtime type of Value. A String
                ' gives LIKE, and anything else (Integer, Decimal, Date, DBNull or Nothing) gives
                ' "=". So @ItemID set to the string "12" is compared with LIKE, but set to the
                ' Integer 12 it is compared with "=".
                If TypeOf (spParameter.Value) Is String Then
                    lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next
            If lstParamList.Count > 0 Then
                ' Example: @Comment = "%void%" and @StoreID = 2 yield " WHERE [Comment] LIKE
                ' @Comment AND [StoreID] = @StoreID".
                strWhereClause = " WHERE " & Microsoft.VisualBasic.Join(lstParamList.ToArray, " AND ")
                strSQL &= strWhereClause
            End If
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dsDataSet As New clsDsTransactionEntry()
                    daAdapter.Fill(dsDataSet, "TransactionEntry")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbTransactionEntry.GetRecord: Error retrieving data from table ""TransactionEntry"": " _
                     & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetDataRow"

    ''' <summary>
    ''' Reads the whole table inside the caller's transaction and returns only its first row, or
    ''' Nothing when the table is empty. With no ORDER BY, the server decides which row comes first.
    ''' </summary>
    Friend Shared Overloads Function GetDataRow( _
          ByVal scConnection As SqlConnection, _
          ByVal stTransaction As System.Data.SqlClient.SqlTransaction _
      ) As clsDbTransactionEntry.clsDrTransactionEntry

        Dim strSQL As String
        ' Starting at Nothing lets an empty result fall through to the final Return and yield
        ' Nothing instead of raising an error.
        Dim drDataRow As clsDbTransactionEntry.clsDrTransactionEntry = Nothing
        Try
            strSQL = "SELECT " _
                    & "[Commission], " _
                    & "[Cost], " _
                    & "[FullPrice], " _
                    & "[StoreID], " _
                    & "[ID], " _
                    & "[TransactionNumber], " _
                    & "[ItemID], " _
                    & "[Price], " _
                    & "[PriceSource], " _
                    & "[Quantity], " _
                    & "[SalesRepID], " _
                    & "[Taxable], " _
                    & "[DetailID], " _
                    & "[Comment], " _
                    & "[DBTimeStamp], " _
                    & "[DiscountReasonCodeID], " _
                    & "[ReturnReasonCodeID], " _
                    & "[TaxChangeReasonCodeID], " _
                    & "[SalesTax], " _
                    & "[QuantityDiscountID], " _
                    & "[ItemType], " _
                    & "[ComputedQuantity], " _
                    & "[TransactionTime], " _
                    & "[IsAddMoney], " _
                    & "[VoucherID] " _
                & "FROM [TransactionEntry]"
            ' Binding stTransaction is required when scConnection has an open local transaction;
            ' the command must carry that same transaction, or Nothing when none is open.
            ' Otherwise SqlClient throws InvalidOperationException on execution, which the Catch
            ' wraps.
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdToExecute)
                    ' The rows are loaded into the typed table so that Rows(0) can be cast to the
                    ' typed row class. Option Strict makes that cast explicit with CType.
                    Using dtData As New clsDbTransactionEntry.clsDtTransactionEntry
                        daAdapter.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            ' Only the first row is kept, and any further rows the query returned
                            ' are discarded.
                            drDataRow = CType(dtData.Rows(0), clsDbTransactionEntry.clsDrTransactionEntry)
                        End If
                    End Using ' dtData
                End Using ' daAdapter
            End Using ' cmdToExecute
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception

            Throw New System.ApplicationException("clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)
        End Try
        ' The single Return after the Try serves both outcomes, the found row and the Nothing left
        ' for an empty result.
        Return drDataRow
    End Function

    ''' <summary>
    ''' Equality filter built from the parameters as in GetRecord, but run inside the caller's
    ''' transaction, returning only the first matching row or Nothing. With several matches, which
    ''' one comes first is up to the server, since there is no ORDER BY.
    ''' </summary>
    Friend Shared Overloads Function GetDataRow( _
          ByVal scConnection As SqlConnection, _
          ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
          ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDbTransactionEntry.clsDrTransactionEntry

        Dim lstParamList As List(Of String)
        Dim strWhereClause As String
        Dim strSQL As String
        Dim drDataRow As clsDbTransactionEntry.clsDrTransactionEntry = Nothing
        Try
            lstParamList = New List(Of String)
            strSQL = "SELECT " _
                    & "[Commission], " _
                    & "[Cost], " _
                    & "[FullPrice], " _
                    & "[StoreID], " _
                    & "[ID], " _
                    & "[TransactionNumber], " _
                    & "[ItemID], " _
                    & "[Price], " _
                    & "[PriceSource], " _
                    & "[Quantity], " _
                    & "[SalesRepID], " _
                    & "[Taxable], " _
                    & "[DetailID], " _
                    & "[Comment], " _
                    & "[DBTimeStamp], " _
                    & "[DiscountReasonCodeID], " _
                    & "[ReturnReasonCodeID], " _
                    & "[TaxChangeReasonCodeID], " _
                    & "[SalesTax], " _
                    & "[QuantityDiscountID], " _
                    & "[ItemType], " _
                    & "[ComputedQuantity], " _
                    & "[TransactionTime], " _
                    & "[IsAddMoney], " _
                    & "[VoucherID] " _
                & "FROM [TransactionEntry]"
            For Each spParameter As SqlParameter In aspParams
                ' A name without the leading '@' fails here, before the command is created, and
                ' surfaces wrapped in the ApplicationException raised by the Catch.
                If Not spParameter.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next
            If lstParamList.Count > 0 Then
                strWhereClause = " WHERE " & Microsoft.VisualBasic.Join(lstParamList.ToArray, " AND ")
                strSQL &= strWhereClause
            End If
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                ' Both the transaction and the caller's parameters are attached before Fill runs.
                ' The parameter names in the WHERE text must match these objects one for one,
                ' which holds because both come from the same array.
                cmdToExecute.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdToExecute)
                    Using dtData As New clsDbTransactionEntry.clsDtTransactionEntry
                        daAdapter.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            drDataRow = CType(dtData.Rows(0), clsDbTransactionEntry.clsDrTransactionEntry)
                        End If
                    End Using ' dtData
                End Using ' daAdapter
            End Using ' cmdToExecute
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)
        End Try
        Return drDataRow
    End Function

    Friend Shared Overloads Function GetDataRowLike( _
          ByVal scConnection As SqlConnection, _
          ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
          ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDbTransactionEntry.clsDrTransactionEntry

        Dim lstParamList As List(Of String)
        Dim strWhereClause As String
        Dim strSQL As String
        Dim drDataRow As clsDbTransactionEntry.clsDrTransactionEntry = Nothing
        Try
            lstParamList = New List(Of String)
            strSQL = "SELECT " _
                    & "[Commission], " _
                    & "[Cost], " _
                    & "[FullPrice], " _
                    & "[StoreID], " _
                    & "[ID], " _
                    & "[TransactionNumber], " _
                    & "[ItemID], " _
                    & "[Price], " _
                    & "[PriceSource], " _
                    & "[Quantity], " _
                    & "[SalesRepID], " _
                    & "[Taxable], " _
                    & "[DetailID], " _
                    & "[Comment], " _
                    & "[DBTimeStamp], " _
                    & "[DiscountReasonCodeID], " _
                    & "[ReturnReasonCodeID], " _
                    & "[TaxChangeReasonCodeID], " _
                    & "[SalesTax], " _
                    & "[QuantityDiscountID], " _
                    & "[ItemType], " _
                    & "[ComputedQuantity], " _
                    & "[TransactionTime], " _
                    & "[IsAddMoney], " _
                    & "[VoucherID] " _
                & "FROM [TransactionEntry]"
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                ' As in GetRecordLike, only a String Value switches the comparison to LIKE. Every
                ' other type keeps "=".
                If TypeOf (spParameter.Value) Is String Then
                    lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next
            If lstParamList.Count > 0 Then
                strWhereClause = " WHERE " & Microsoft.VisualBasic.Join(lstParamList.ToArray, " AND ")
                strSQL &= strWhereClause
            End If
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdToExecute)
                    Using dtData As New clsDbTransactionEntry.clsDtTransactionEntry
                        daAdapter.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            drDataRow = CType(dtData.Rows(0), clsDbTransactionEntry.clsDrTransactionEntry)
                        End If
                    End Using ' dtData
                End Using ' daAdapter
            End Using ' cmdToExecute
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " _
                     & ex.Message, ex)
        End Try
        Return drDataRow
    End Function

    ''' <summary>
    ''' Fetches the row with the given ID inside the caller's transaction, returning Nothing when no
    ''' row has that ID. A call whose third argument is an Integer resolves to this overload, since
    ''' an Integer cannot be passed where a SqlParameter is expected.
    ''' </summary>
    Friend Shared Overloads Function GetDataRow( _
          ByVal scConnection As SqlConnection, _
          ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
          ByVal intID As Integer _
      ) As clsDbTransactionEntry.clsDrTransactionEntry

        Dim strSQL As String
        Dim drDataRow As clsDbTransactionEntry.clsDrTransactionEntry = Nothing
        Try
            strSQL = "SELECT " _
                    & "[Commission], " _
                    & "[Cost], " _
                    & "[FullPrice], " _
                    & "[StoreID], " _
                    & "[ID], " _
                    & "[TransactionNumber], " _
                    & "[ItemID], " _
                    & "[Price], " _
                    & "[PriceSource], " _
                    & "[Quantity], " _
                    & "[SalesRepID], " _
                    & "[Taxable], " _
                    & "[DetailID], " _
                    & "[Comment], " _
                    & "[DBTimeStamp], " _
                    & "[DiscountReasonCodeID], " _
                    & "[ReturnReasonCodeID], " _
                    & "[TaxChangeReasonCodeID], " _
                    & "[SalesTax], " _
                    & "[QuantityDiscountID], " _
                    & "[ItemType], " _
                    & "[ComputedQuantity], " _
                    & "[TransactionTime], " _
                    & "[IsAddMoney], " _
                    & "[VoucherID] " _
                & "FROM [TransactionEntry] " _
                & "WHERE [ID] = @ID"
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                ' The ID is sent as an int parameter, as in GetDataSetSort.
                cmdToExecute.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdToExecute)
                    Using dtData As New clsDbTransactionEntry.clsDtTransactionEntry
                        daAdapter.Fill(dtData)
                        ' Zero rows leave drDataRow at Nothing. With more than one row for the ID,
                        ' only the first is kept.
                        If dtData.Rows.Count > 0 Then
                            drDataRow = CType(dtData.Rows(0), clsDbTransactionEntry.clsDrTransactionEntry)
                        End If
                    End Using ' dtData
                End Using ' daAdapter
            End Using ' cmdToExecute
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbTransactionEntry.GetDataRow: Error retrieving data from table ""TransactionEntry"": " _
                     & ex.Message, ex)
        End Try
        Return drDataRow
    End Function

#End Region

#Region "GetDataTable"

    ''' <summary>
    ''' Returns the entire table as a typed DataTable, read inside the caller's transaction. All
    ''' rows are loaded into memory at once, so cost grows with table size.
    ''' </summary>
    Friend Shared Overloads Function GetDataTable( _
          ByVal scConnection As SqlConnection, _
          ByVal stTransaction As System.Data.SqlClient.SqlTransaction _
      ) As clsDbTransactionEntry.clsDtTransactionEntry

        Dim strSQL As String
        Try
            strSQL = "SELECT " _
                    & "[Commission], " _
                    & "[Cost], " _
                    & "[FullPrice], " _
                    & "[StoreID], " _
                    & "[ID], " _
                    & "[TransactionNumber], " _
                    & "[ItemID], " _
                    & "[Price], " _
                    & "[PriceSource], " _
                    & "[Quantity], " _
                    & "[SalesRepID], " _
                    & "[Taxable], " _
                    & "[DetailID], " _
                    & "[Comment], " _
                    & "[DBTimeStamp], " _
                    & "[DiscountReasonCodeID], " _
                    & "[ReturnReasonCodeID], " _
                    & "[TaxChangeReasonCodeID], " _
                    & "[SalesTax], " _
                    & "[QuantityDiscountID], " _
                    & "[ItemType], " _
                    & "[ComputedQuantity], " _
                    & "[TransactionTime], " _
                    & "[IsAddMoney], " _
                    & "[VoucherID] " _
                & "FROM [TransactionEntry]"
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dtData As New clsDbTransactionEntry.clsDtTransactionEntry()
                    ' Fill's return value, the number of rows loaded, is not used. An empty table
                    ' is returned as-is rather than as Nothing.
                    daAdapter.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception

            Throw New System.ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the whole table sorted by caller-supplied text inside the caller's transaction.
    ''' Unlike GetDataSetSort, it applies no ID filter, and the sort expression comes first in the
    ''' argument list.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableSort( _
          ByVal strOrderBy As String, _
          ByVal scConnection As SqlConnection, _
          ByVal stTransaction As System.Data.SqlClient.SqlTransaction _
      ) As clsDbTransactionEntry.clsDtTransactionEntry

        Dim strSQL As String
        Try
            ' Same pattern as in GetDataSetSort. For example, "StoreID, TransactionNumber DESC"
            ' sorts by store ascending (the SQL default) and then by transaction number descending
            ' within each store.
            If Not Regex.IsMatch(strOrderBy, "^\s*((\[\w+\]|\w+)\.)?(\[\w+\]|\w+)(\s+(ASC|DESC))?(\s*,\s*((\[\w+\]|\w+)\.)?(\[\w+\]|\w+)(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New System.ArgumentException("Invalid sort expression: " & strOrderBy)
            strSQL = "SELECT " _
                    & "[Commission], " _
                    & "[Cost], " _
                    & "[FullPrice], " _
                    & "[StoreID], " _
                    & "[ID], " _
                    & "[TransactionNumber], " _
                    & "[ItemID], " _
                    & "[Price], " _
                    & "[PriceSource], " _
                    & "[Quantity], " _
                    & "[SalesRepID], " _
                    & "[Taxable], " _
                    & "[DetailID], " _
                    & "[Comment], " _
                    & "[DBTimeStamp], " _
                    & "[DiscountReasonCodeID], " _
                    & "[ReturnReasonCodeID], " _
                    & "[TaxChangeReasonCodeID], " _
                    & "[SalesTax], " _
                    & "[QuantityDiscountID], " _
                    & "[ItemType], " _
                    & "[ComputedQuantity], " _
                    & "[TransactionTime], " _
                    & "[IsAddMoney], " _
                    & "[VoucherID] " _
                & "FROM [TransactionEntry]" _
                & " ORDER BY " & strOrderBy
            ' The transaction is bound here as in the other row and table methods, so this query
            ' sees the caller's uncommitted changes on the same connection.
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dtData As New clsDbTransactionEntry.clsDtTransactionEntry()
                    daAdapter.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception

            Throw New System.ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " _
                & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row that matches all the parameter equalities, read inside the caller's
    ''' transaction. A call without parameters returns the full table, just as the two-argument
    ''' overload does.
    ''' </summary>
    Friend Shared Overloads Function GetDataTable( _
          ByVal scConnection As SqlConnection, _
          ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
          ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDbTransactionEntry.clsDtTransactionEntry

        Dim lstParamList As List(Of String)
        Dim strWhereClause As String
        Dim strSQL As String
        Try
            lstParamList = New List(Of String)
            strSQL = "SELECT " _
                    & "[Commission], " _
                    & "[Cost], " _
                    & "[FullPrice], " _
                    & "[StoreID], " _
                    & "[ID], " _
                    & "[TransactionNumber], " _
                    & "[ItemID], " _
                    & "[Price], " _
                    & "[PriceSource], " _
                    & "[Quantity], " _
                    & "[SalesRepID], " _
                    & "[Taxable], " _
                    & "[DetailID], " _
                    & "[Comment], " _
                    & "[DBTimeStamp], " _
                    & "[DiscountReasonCodeID], " _
                    & "[ReturnReasonCodeID], " _
                    & "[TaxChangeReasonCodeID], " _
                    & "[SalesTax], " _
                    & "[QuantityDiscountID], " _
                    & "[ItemType], " _
                    & "[ComputedQuantity], " _
                    & "[TransactionTime], " _
                    & "[IsAddMoney], " _
                    & "[VoucherID] " _
                & "FROM [TransactionEntry]"
            For Each spParameter As SqlParameter In aspParams
                ' The check rejects names such as "StoreID" that lack the leading '@', because the
                ' name doubles as both column reference and placeholder in the SQL text.
                If Not spParameter.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next
            If lstParamList.Count > 0 Then
                strWhereClause = " WHERE " & Microsoft.VisualBasic.Join(lstParamList.ToArray, " AND ")
                ' Example: one parameter @DetailID = 4 makes the statement end in " WHERE
                ' [DetailID] = @DetailID".
                strSQL &= strWhereClause
            End If
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                ' These are the caller's own parameter objects, so the same
                ' one-collection-per-parameter rule as in GetRecord applies.
                cmdToExecute.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dtData As New clsDbTransactionEntry.clsDtTransactionEntry()
                    daAdapter.Fill(dtData)
                    ' Every matching row is returned, not just the first. No matches give an empty
                    ' typed table.
                    Return dtData
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbTransactionEntry.GetDataTable: Error retrieving data from table ""TransactionEntry"": " _
                     & ex.Message, ex)
        End Try
    End Function

#End Region

#End Region

End Class
