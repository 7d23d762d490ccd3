' Reads rows from the SQL Server table [Transaction] with ADO.NET and returns them as a typed
' dataset, a typed table, or the first typed row. The dataset methods open and close their own
' connection from Settings.RmsConnectionString. The row and table methods run on a SqlConnection
' the caller passes in. The overloads that take SqlParameter arrays build their WHERE clause from
' the parameter names, so each name must match a column. Every method has the same error handling:
' ThreadAbortException passes through unchanged, and any other failure is rethrown as an
' ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransaction

#Region " Retrieval Methods "

   ''' <summary>
   ''' Selects the rows whose TransactionNumber equals the argument into a new clsDsTransaction. If
   ''' no row matches, Fill adds no rows and the dataset is still returned, not Nothing.
   ''' </summary>
   Friend Shared Function GetDataSet(ByVal intTransactionNumber As Integer) As clsDsTransaction
      Try
         Const strSQL As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber"
         ' The Using block disposes the connection even when Open or Fill throws, so the explicit
         ' Close below runs only on the success path.
         Using scConnection As New SqlConnection(Settings.RmsConnectionString)
            scConnection.Open()
            Using scCommand As New SqlCommand(strSQL, scConnection)
               ' Every command in this class uses a 15-second timeout, where ADO.NET's default is
               ' 30 seconds.
               scCommand.CommandTimeout = 15
               ' AddWithValue takes the SQL type from the .NET value, so an Integer argument is
               ' sent as int.
               scCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
               Using sdaAdapter As New SqlDataAdapter(scCommand)
                  GetDataSet = New clsDsTransaction
                  ' Naming the source table "Transaction" maps the result into the dataset table
                  ' of that name instead of a default "Table".
                  sdaAdapter.Fill(GetDataSet, "Transaction")
               End Using
            End Using
            scConnection.Close()
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         ' The message holds the method name, the table and the original message, and ex is kept
         ' as InnerException so callers can still reach the provider error.
         Throw New System.ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' strOrderBy is appended verbatim after "ORDER BY", so it must be a valid column list such as
   ''' "[Time] DESC". An empty string leaves the statement ending in ORDER BY, and the resulting
   ''' syntax error comes back wrapped in ApplicationException.
   ''' </summary>
   Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intTransactionNumber As Integer) As clsDsTransaction
      Try
         Const strSQL As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber ORDER BY "
         Using scConnection As New SqlConnection(Settings.RmsConnectionString)
            scConnection.Open()
            Using scCommand As New SqlCommand(strSQL & strOrderBy, scConnection)
               scCommand.CommandTimeout = 15
               scCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
               Using sdaAdapter As New SqlDataAdapter(scCommand)
                  GetDataSetSort = New clsDsTransaction
                  sdaAdapter.Fill(GetDataSetSort, "Transaction")
               End Using
            End Using
            scConnection.Close()
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Runs the same query as GetDataSet and returns the same shape: a dataset whose Transaction
   ''' table holds zero or more rows for the given number.
   ''' </summary>
   Friend Shared Function GetRecord(ByVal intTransactionNumber As Integer) As clsDsTransaction
      Try
         Const strSQL As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber"
         Using scConnection As New SqlConnection(Settings.RmsConnectionString)
            scConnection.Open()
            Using scCommand As New SqlCommand(strSQL, scConnection)
               scCommand.CommandTimeout = 15
               scCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
               Using sdaAdapter As New SqlDataAdapter(scCommand)
                  GetRecord = New clsDsTransaction
                  sdaAdapter.Fill(GetRecord, "Transaction")
               End Using
            End Using
            scConnection.Close()
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbTransaction.GetRecord: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
      End Try
   End Function

   Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction
      Try
         Dim lstWhere As New List(Of String)
         Const strSQL As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction]"
         For Each spParam As SqlParameter In aspParams
            ' The name check runs before any connection is opened. Its exception is caught by the
            ' general Catch below, so callers receive an ApplicationException whose message
            ' contains both texts.
            If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            ' Trim strips the "@" from both ends of the name to form the bracketed column name,
            ' while the original name stays as the placeholder.
            lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         Dim strStatement As String = strSQL
         If (lstWhere.Count > 0) Then strStatement &= " WHERE " & Join(lstWhere.ToArray, " AND ")
         Using scConnection As New SqlConnection(Settings.RmsConnectionString)
            scConnection.Open()
            Using scCommand As New SqlCommand(strStatement, scConnection)
               scCommand.CommandTimeout = 15
               ' The caller's SqlParameter objects themselves are attached, so their values, types
               ' and sizes are sent exactly as the caller set them.
               scCommand.Parameters.AddRange(aspParams)
               Using sdaAdapter As New SqlDataAdapter(scCommand)
                  GetRecord = New clsDsTransaction
                  sdaAdapter.Fill(GetRecord, "Transaction")
               End Using
            End Using
            scConnection.Close()
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbTransaction.GetRecord: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
      End Try
   End Function

   Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction
      Try
         Dim lstWhere As New List(Of String)
         Const strSQL As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction]"
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            ' A Value of Nothing or DBNull is not a String, so it falls to "=". Under SQL Server's
            ' default ANSI_NULLS setting, "= NULL" matches no rows.
            If TypeOf (spParam.Value) Is String Then
               lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         Dim strStatement As String = strSQL
         If (lstWhere.Count > 0) Then strStatement &= " WHERE " & Join(lstWhere.ToArray, " AND ")
         Using scConnection As New SqlConnection(Settings.RmsConnectionString)
            scConnection.Open()
            Using scCommand As New SqlCommand(strStatement, scConnection)
               scCommand.CommandTimeout = 15
               scCommand.Parameters.AddRange(aspParams)
               Using sdaAdapter As New SqlDataAdapter(scCommand)
                  GetRecordLike = New clsDsTransaction
                  sdaAdapter.Fill(GetRecordLike, "Transaction")
               End Using
            End Using
            scConnection.Close()
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbTransaction.GetRecord: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Loads every row of the table into a temporary typed table and returns its first row, or
   ''' Nothing if the table is empty. With no ORDER BY, SQL Server does not guarantee which row
   ''' comes first.
   ''' </summary>
   Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrTransaction
      Dim drRow As clsDrTransaction = Nothing
      Try
         Const strSQL As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction]"
         ' The connection is not opened here. Fill opens a closed connection and closes it again
         ' afterwards, and it uses an already open one as it is.
         Using scCommand As New SqlCommand(strSQL, scConnection)
            scCommand.CommandTimeout = 15
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               Using dtDataTable As New clsDtTransaction
                  sdaAdapter.Fill(dtDataTable)
                  ' drRow keeps its initial Nothing unless at least one row came back, so callers
                  ' must test for Nothing.
                  If (dtDataTable.Rows.Count > 0) Then drRow = dtDataTable.Rows(0)
               End Using
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
      End Try
      Return drRow
   End Function

   ''' <summary>
   ''' Uses the same WHERE construction as the filtered GetRecord, but on the caller's connection,
   ''' and returns only the first matching row. Further matches are read and then dropped.
   ''' </summary>
   Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
   ByVal ParamArray aspParams() As SqlParameter) As clsDrTransaction
      Dim drRow As clsDrTransaction = Nothing
      Try
         Dim lstWhere As New List(Of String)
         Const strSQL As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction]"
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         Dim strStatement As String = strSQL
         If (lstWhere.Count > 0) Then strStatement &= " WHERE " & Join(lstWhere.ToArray, " AND ")
         Using scCommand As New SqlCommand(strStatement, scConnection)
            scCommand.CommandTimeout = 15
            scCommand.Parameters.AddRange(aspParams)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               Using dtDataTable As New clsDtTransaction
                  sdaAdapter.Fill(dtDataTable)
                  ' When the filter matches several rows, only the one SQL Server happens to send
                  ' first is returned.
                  If (dtDataTable.Rows.Count > 0) Then drRow = dtDataTable.Rows(0)
               End Using
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
      End Try
      Return drRow
   End Function

   ''' <summary>
   ''' Row-returning counterpart of GetRecordLike: String values match with LIKE, other values with
   ''' "=", and the first matching row or Nothing is returned.
   ''' </summary>
   Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
   ByVal ParamArray aspParams() As SqlParameter) As clsDrTransaction
      Dim drRow As clsDrTransaction = Nothing
      Try
         Dim lstWhere As New List(Of String)
         Const strSQL As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction]"
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            ' The choice depends on the runtime type of Value, not on the parameter's SqlDbType. A
            ' parameter typed as NVarChar but holding a non-String value therefore still uses "=".
            If TypeOf (spParam.Value) Is String Then
               lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         Dim strStatement As String = strSQL
         If (lstWhere.Count > 0) Then strStatement &= " WHERE " & Join(lstWhere.ToArray, " AND ")
         Using scCommand As New SqlCommand(strStatement, scConnection)
            scCommand.CommandTimeout = 15
            scCommand.Parameters.AddRange(aspParams)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               Using dtDataTable As New clsDtTransaction
                  sdaAdapter.Fill(dtDataTable)
                  If (dtDataTable.Rows.Count > 0) Then drRow = dtDataTable.Rows(0)
               End Using
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
      End Try
      Return drRow
   End Function

   ''' <summary>
   ''' Looks up a single transaction by number on the caller's connection. The function name serves
   ''' as the return variable and starts as Nothing, so a number with no row returns Nothing instead
   ''' of failing.
   ''' </summary>
   Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
   ByVal intTransactionNumber As Integer) As clsDrTransaction
      GetDataRow = Nothing
      Try
         Const strSQL As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber"
         Using scSELECT As New SqlCommand(strSQL, scConnection)
            scSELECT.CommandTimeout = 15
            scSELECT.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
            Using sdaTransaction As New SqlDataAdapter(scSELECT)
               Using dtTransaction As New clsDtTransaction
                  sdaTransaction.Fill(dtTransaction)
                  ' If several rows share the number, only the first one returned is kept.
                  If (dtTransaction.Rows.Count > 0) Then
                     GetDataRow = dtTransaction.Rows(0)
                  End If
               End Using
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Returns every row of the table. The table is deliberately kept outside a Using block because
   ''' it is handed to the caller, who then owns it.
   ''' </summary>
   Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtTransaction
      Try
         Const strSQL As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction]"
         Using scCommand As New SqlCommand(strSQL, scConnection)
            scCommand.CommandTimeout = 15
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               Dim dtDataTable As New clsDtTransaction
               sdaAdapter.Fill(dtDataTable)
               ' Returning from inside the Using blocks still disposes the adapter and the command
               ' on the way out. Only the filled table survives.
               Return dtDataTable
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Same as GetDataTable but with strOrderBy appended after "ORDER BY". An empty or malformed
   ''' order clause fails at execution and is rethrown wrapped.
   ''' </summary>
   Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtTransaction
      Try
         Const strSQL As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction] ORDER BY "
         Using scCommand As New SqlCommand(strSQL & strOrderBy, scConnection)
            scCommand.CommandTimeout = 15
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               Dim dtDataTable As New clsDtTransaction
               sdaAdapter.Fill(dtDataTable)
               Return dtDataTable
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
      End Try
   End Function

   Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
   ByVal ParamArray aspParams() As SqlParameter) As clsDtTransaction
      Try
         Dim lstWhere As New List(Of String)
         Const strSQL As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [MRSUploaded] FROM [Transaction]"
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         Dim strStatement As String = strSQL
         If (lstWhere.Count > 0) Then strStatement &= " WHERE " & Join(lstWhere.ToArray, " AND ")
         Using scCommand As New SqlCommand(strStatement, scConnection)
            scCommand.CommandTimeout = 15
            ' Parameters are added only after the statement text is built, so the placeholders
            ' written into the WHERE clause line up with the parameters by name.
            scCommand.Parameters.AddRange(aspParams)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               Dim dtDataTable As New clsDtTransaction
               sdaAdapter.Fill(dtDataTable)
               Return dtDataTable
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
      End Try
   End Function


#End Region ' Retrieval Methods

End Class
