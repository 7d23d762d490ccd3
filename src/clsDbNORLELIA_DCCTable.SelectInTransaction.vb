' Reads rows of NORLELIA_DCCTable over a connection and transaction that the caller supplies. The
' rows come back either as a typed clsDtNORLELIA_DCCTable table or inside a typed
' clsDsNORLELIA_DCCTable dataset. Every function follows one pattern: start from a fixed
' twelve-column SELECT, add a WHERE clause built from the names of the SqlParameter arguments if
' any are given, append a caller-written ORDER BY in the Sort variants, then run the command with
' a 15-second timeout through a SqlDataAdapter. The Like variants differ only in using LIKE for
' string-valued parameters. No state is kept between calls, and the caller owns the connection and
' transaction, which must stay usable for the whole call.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_DCCTable

   ''' <summary>
   ''' Returns, as a typed table, the rows whose columns equal the given parameter values, ordered
   ''' by strOrderBy. Each parameter name without its '@' must be a column of NORLELIA_DCCTable,
   ''' because the name alone decides which column is compared. strOrderBy is copied into the SQL
   ''' text unchanged, so it must be a valid ORDER BY list such as "[TxnDate] DESC". An empty string
   ''' leaves a bare ORDER BY, which the server rejects, and the error comes back wrapped.
   ''' </summary>
   Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_DCCTable

      Try
         Dim lstWhereConditions As New List(Of String)
         Dim strCols As String
         Dim scCommand As SqlCommand
         Dim daAdapter As SqlDataAdapter
         ' This column list is repeated in each function below. A column added to the table must
         ' be added to every copy, or the query does not bring it back.
         strCols = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
         For Each spParam As SqlParameter In aspParams
            ' The check sits inside the Try, so this ApplicationException is caught by the general
            ' handler below. It reaches the caller wrapped in a second ApplicationException, with
            ' this one as the inner exception.
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            ' Trim strips '@' from both ends of the name to get the column, so "@StoreID" yields
            ' "[StoreID] = @StoreID". The value itself stays in the parameter and never enters the
            ' SQL text.
            lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         ' With no parameters, no WHERE is added and every row of the table is returned. Several
         ' parameters are joined with AND, so @StoreID and @PosID give "WHERE [StoreID] = @StoreID
         ' AND [PosID] = @PosID".
         If lstWhereConditions.Count > 0 Then
            strCols &= " WHERE " & Join(lstWhereConditions.ToArray(), " AND ")
         End If

         ' The sort is appended only after the WHERE clause is complete, because SQL requires
         ' ORDER BY to follow WHERE.
         strCols &= " ORDER BY " & strOrderBy
         ' Passing stTransaction enlists the command in the caller's transaction, so the query
         ' sees that transaction's own uncommitted changes. SqlClient refuses to run the command
         ' if the connection has a pending transaction and stTransaction is not it.
         scCommand = New SqlCommand(strCols, scConnection, stTransaction)
         Using scCommand
            ' The timeout is in seconds. A query that runs longer raises a SqlException, which the
            ' handler below wraps.
            scCommand.CommandTimeout = 15
            ' The caller's parameter objects are attached directly, so their names match the
            ' placeholders written into the WHERE clause above by construction.
            scCommand.Parameters.AddRange(aspParams)
            daAdapter = New SqlDataAdapter(scCommand)
            Using daAdapter
               Dim dtReturn As New clsDtNORLELIA_DCCTable
               ' Fill maps the result columns onto the typed table's columns by name. A query with
               ' no matches yields an empty table, not Nothing.
               daAdapter.Fill(dtReturn)
               ' Returning inside the Using blocks still disposes the adapter and the command. The
               ' filled table does not depend on either and stays usable.
               Return dtReturn
            End Using ' daAdapter
         End Using ' scCommand

      Catch thrExcept As System.Threading.ThreadAbortException
         ' ThreadAbortException is rethrown unchanged so that it is not turned into an
         ' ApplicationException.
         Throw
      Catch excError As Exception
         ' Any other failure, such as an unknown column name, a timeout or the missing-'@' check
         ' above, is rethrown with the table name and the original message added. The original
         ' exception is kept as InnerException.
         Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table ""NORLELIA_DCCTable"": " & excError.Message, excError)
      End Try
   End Function

   ''' <summary>
   ''' Filters like the equality variant but adds no ORDER BY. A parameter whose Value is a String
   ''' is compared with LIKE, so the caller controls matching through wildcards in the value. For
   ''' example, "12%" for ApprovalCode matches any code starting with 12. Row order is whatever the
   ''' server returns.
   ''' </summary>
   Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_DCCTable

      Try
         Dim lstWhereConditions As New List(Of String)
         Dim strCols As String
         Dim scCommand As SqlCommand
         Dim daAdapter As SqlDataAdapter
         strCols = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            ' The choice depends on the runtime type of Value, not on the parameter's SqlDbType. A
            ' number passed as the string "5" therefore still produces LIKE.
            If TypeOf spParam.Value Is String Then
               lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               ' Numbers, dates and DBNull land here. Under SQL Server's default null handling "=
               ' NULL" is never true, so a DBNull parameter matches no rows.
               lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         If lstWhereConditions.Count > 0 Then
            strCols &= " WHERE " & Join(lstWhereConditions.ToArray(), " AND ")
         End If


         ' No ORDER BY is appended, so the statement ends with the WHERE clause, or with the FROM
         ' clause when no parameters were given.
         scCommand = New SqlCommand(strCols, scConnection, stTransaction)
         Using scCommand
            scCommand.CommandTimeout = 15
            scCommand.Parameters.AddRange(aspParams)
            daAdapter = New SqlDataAdapter(scCommand)
            Using daAdapter
               Dim dtReturn As New clsDtNORLELIA_DCCTable
               daAdapter.Fill(dtReturn)
               Return dtReturn
            End Using ' daAdapter
         End Using ' scCommand

      Catch thrExcept As System.Threading.ThreadAbortException
         Throw
      Catch excError As Exception
         Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table ""NORLELIA_DCCTable"": " & excError.Message, excError)
      End Try
   End Function

   Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_DCCTable

      Try
         Dim lstWhereConditions As New List(Of String)
         Dim strCols As String
         Dim scCommand As SqlCommand
         Dim daAdapter As SqlDataAdapter
         strCols = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            If TypeOf spParam.Value Is String Then
               lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         If lstWhereConditions.Count > 0 Then
            strCols &= " WHERE " & Join(lstWhereConditions.ToArray(), " AND ")
         End If

         ' strOrderBy is concatenated as text, not passed as a parameter, so the column names in
         ' it must be spelled exactly as in the table.
         strCols &= " ORDER BY " & strOrderBy
         scCommand = New SqlCommand(strCols, scConnection, stTransaction)
         Using scCommand
            scCommand.CommandTimeout = 15
            scCommand.Parameters.AddRange(aspParams)
            daAdapter = New SqlDataAdapter(scCommand)
            Using daAdapter
               Dim dtReturn As New clsDtNORLELIA_DCCTable
               daAdapter.Fill(dtReturn)
               Return dtReturn
            End Using ' daAdapter
         End Using ' scCommand

      Catch thrExcept As System.Threading.ThreadAbortException
         Throw
      Catch excError As Exception
         Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table ""NORLELIA_DCCTable"": " & excError.Message, excError)
      End Try
   End Function

   ''' <summary>
   ''' Loads the entire table, unfiltered and unsorted, into a new typed dataset. The rows land in
   ''' the dataset's NORLELIA_DCCTable table.
   ''' </summary>
   Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsNORLELIA_DCCTable

      Try
         Dim strSelect As String
         Dim scCommand As SqlCommand
         Dim daAdapter As SqlDataAdapter
         strSelect = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
         scCommand = New SqlCommand(strSelect, scConnection, stTransaction)
         Using scCommand
            scCommand.CommandTimeout = 15
            daAdapter = New SqlDataAdapter(scCommand)
            Using daAdapter
               Dim dsReturn As New clsDsNORLELIA_DCCTable
               ' The table name maps the results into the typed dataset's NORLELIA_DCCTable table.
               ' Without it, Fill would add a separate table named "Table".
               daAdapter.Fill(dsReturn, "NORLELIA_DCCTable")
               Return dsReturn
            End Using ' daAdapter
         End Using ' scCommand

      Catch thrExcept As System.Threading.ThreadAbortException
         Throw
      Catch excError As Exception
         Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataSet: Error retrieving data from table ""NORLELIA_DCCTable"": " & excError.Message, excError)
      End Try
   End Function

   ''' <summary>
   ''' Loads every row into a new typed dataset, ordered by the caller's strOrderBy text.
   ''' </summary>
   Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsNORLELIA_DCCTable

      Try
         Dim strSelect As String
         Dim scCommand As SqlCommand
         Dim daAdapter As SqlDataAdapter
         ' This overload takes no filter, so the ORDER BY can be written into the same string as
         ' the SELECT.
         strSelect = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable] ORDER BY " & strOrderBy
         scCommand = New SqlCommand(strSelect, scConnection, stTransaction)
         Using scCommand
            scCommand.CommandTimeout = 15
            daAdapter = New SqlDataAdapter(scCommand)
            Using daAdapter
               Dim dsReturn As New clsDsNORLELIA_DCCTable
               ' As in GetDataSet, the table name routes the rows into the typed dataset's own
               ' table.
               daAdapter.Fill(dsReturn, "NORLELIA_DCCTable")
               Return dsReturn
            End Using ' daAdapter
         End Using ' scCommand

      Catch thrExcept As System.Threading.ThreadAbortException
         Throw
      Catch excError As Exception
         Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataSet: Error retrieving data from table ""NORLELIA_DCCTable"": " & excError.Message, excError)
      End Try
   End Function

   ''' <summary>
   ''' Dataset form of the equality filter: the WHERE clause is built as in GetDataTableSort, there
   ''' is no sort, and the result goes into the dataset's NORLELIA_DCCTable table. A call with only
   ''' a connection and a transaction resolves to the two-argument GetDataSet, not to this
   ''' ParamArray overload.
   ''' </summary>
   Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_DCCTable

      Try
         Dim lstWhereConditions As New List(Of String)
         Dim strCols As String
         Dim scCommand As SqlCommand
         Dim daAdapter As SqlDataAdapter
         strCols = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         If lstWhereConditions.Count > 0 Then
            strCols &= " WHERE " & Join(lstWhereConditions.ToArray(), " AND ")
         End If

         scCommand = New SqlCommand(strCols, scConnection, stTransaction)
         Using scCommand
            scCommand.CommandTimeout = 15
            scCommand.Parameters.AddRange(aspParams)
            daAdapter = New SqlDataAdapter(scCommand)
            Using daAdapter
               Dim dsReturn As New clsDsNORLELIA_DCCTable
               ' dsReturn is new, so its table starts empty and holds only the rows from this
               ' query.
               daAdapter.Fill(dsReturn, "NORLELIA_DCCTable")
               Return dsReturn
            End Using ' daAdapter
         End Using ' scCommand

      Catch thrExcept As System.Threading.ThreadAbortException
         Throw
      Catch excError As Exception
         Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataSet: Error retrieving data from table ""NORLELIA_DCCTable"": " & excError.Message, excError)
      End Try
   End Function

   ''' <summary>
   ''' Applies the equality filter plus the caller-written ORDER BY and returns a typed dataset.
   ''' With no parameters it produces the same SQL as the two-argument GetDataSetSort.
   ''' </summary>
   Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_DCCTable

      Try
         Dim lstWhereConditions As New List(Of String)
         Dim strCols As String
         Dim scCommand As SqlCommand
         Dim daAdapter As SqlDataAdapter
         strCols = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         If lstWhereConditions.Count > 0 Then
            strCols &= " WHERE " & Join(lstWhereConditions.ToArray(), " AND ")
         End If

         ' The sort is appended after the WHERE clause, so the filter applies first and only the
         ' matching rows are ordered.
         strCols &= " ORDER BY " & strOrderBy
         scCommand = New SqlCommand(strCols, scConnection, stTransaction)
         Using scCommand
            scCommand.CommandTimeout = 15
            scCommand.Parameters.AddRange(aspParams)
            daAdapter = New SqlDataAdapter(scCommand)
            Using daAdapter
               Dim dsReturn As New clsDsNORLELIA_DCCTable
               daAdapter.Fill(dsReturn, "NORLELIA_DCCTable")
               Return dsReturn
            End Using ' daAdapter
         End Using ' scCommand

      Catch thrExcept As System.Threading.ThreadAbortException
         Throw
      Catch excError As Exception
         Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataSet: Error retrieving data from table ""NORLELIA_DCCTable"": " & excError.Message, excError)
      End Try
   End Function

   ''' <summary>
   ''' Dataset form of GetDataTableLike: String values are compared with LIKE, other values with =,
   ''' and no sort is applied.
   ''' </summary>
   Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_DCCTable

      Try
         Dim lstWhereConditions As New List(Of String)
         Dim strCols As String
         Dim scCommand As SqlCommand
         Dim daAdapter As SqlDataAdapter
         strCols = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            ' As in the table variant, only the runtime type of Value decides between LIKE and =.
            If TypeOf spParam.Value Is String Then
               lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         If lstWhereConditions.Count > 0 Then
            strCols &= " WHERE " & Join(lstWhereConditions.ToArray(), " AND ")
         End If

         scCommand = New SqlCommand(strCols, scConnection, stTransaction)
         Using scCommand
            scCommand.CommandTimeout = 15
            scCommand.Parameters.AddRange(aspParams)
            daAdapter = New SqlDataAdapter(scCommand)
            Using daAdapter
               Dim dsReturn As New clsDsNORLELIA_DCCTable
               daAdapter.Fill(dsReturn, "NORLELIA_DCCTable")
               Return dsReturn
            End Using ' daAdapter
         End Using ' scCommand

      Catch thrExcept As System.Threading.ThreadAbortException
         Throw
      Catch excError As Exception
         Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataSet: Error retrieving data from table ""NORLELIA_DCCTable"": " & excError.Message, excError)
      End Try
   End Function

   ''' <summary>
   ''' Dataset form of GetDataTableLikeSort. The WHERE clause mixes LIKE and = by value type, and
   ''' strOrderBy follows it verbatim.
   ''' </summary>
   Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_DCCTable

      Try
         Dim lstWhereConditions As New List(Of String)
         Dim strCols As String
         Dim scCommand As SqlCommand
         Dim daAdapter As SqlDataAdapter
         strCols = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            If TypeOf spParam.Value Is String Then
               lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         If lstWhereConditions.Count > 0 Then
            strCols &= " WHERE " & Join(lstWhereConditions.ToArray(), " AND ")
         End If

         ' An empty strOrderBy leaves a bare ORDER BY, which the server rejects, and the error
         ' surfaces through the wrapper below.
         strCols &= " ORDER BY " & strOrderBy
         scCommand = New SqlCommand(strCols, scConnection, stTransaction)
         Using scCommand
            scCommand.CommandTimeout = 15
            scCommand.Parameters.AddRange(aspParams)
            daAdapter = New SqlDataAdapter(scCommand)
            Using daAdapter
               Dim dsReturn As New clsDsNORLELIA_DCCTable
               daAdapter.Fill(dsReturn, "NORLELIA_DCCTable")
               Return dsReturn
            End Using ' daAdapter
         End Using ' scCommand

      Catch thrExcept As System.Threading.ThreadAbortException
         Throw
      Catch excError As Exception
         Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataSet: Error retrieving data from table ""NORLELIA_DCCTable"": " & excError.Message, excError)
      End Try
   End Function

   ''' <summary>
   ''' Issues the same unfiltered SELECT as the two-argument GetDataSet and returns every row.
   ''' Nothing limits the result to one record, so a caller expecting a single row has to check the
   ''' row count.
   ''' </summary>
   Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsNORLELIA_DCCTable

      Try
         Dim strSelect As String
         Dim scCommand As SqlCommand
         Dim daAdapter As SqlDataAdapter
         strSelect = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
         scCommand = New SqlCommand(strSelect, scConnection, stTransaction)
         Using scCommand
            scCommand.CommandTimeout = 15
            daAdapter = New SqlDataAdapter(scCommand)
            Using daAdapter
               Dim dsReturn As New clsDsNORLELIA_DCCTable
               daAdapter.Fill(dsReturn, "NORLELIA_DCCTable")
               Return dsReturn
            End Using ' daAdapter
         End Using ' scCommand

      Catch thrExcept As System.Threading.ThreadAbortException
         Throw
      Catch excError As Exception
         ' The message names GetRecord, so failures here can be told apart from GetDataSet
         ' failures in logs.
         Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetRecord: Error retrieving data from table ""NORLELIA_DCCTable"": " & excError.Message, excError)
      End Try
   End Function

   Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_DCCTable

      Try
         Dim lstWhereConditions As New List(Of String)
         Dim strCols As String
         Dim scCommand As SqlCommand
         Dim daAdapter As SqlDataAdapter
         strCols = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         If lstWhereConditions.Count > 0 Then
            strCols &= " WHERE " & Join(lstWhereConditions.ToArray(), " AND ")
         End If

         scCommand = New SqlCommand(strCols, scConnection, stTransaction)
         Using scCommand
            scCommand.CommandTimeout = 15
            scCommand.Parameters.AddRange(aspParams)
            daAdapter = New SqlDataAdapter(scCommand)
            Using daAdapter
               Dim dsReturn As New clsDsNORLELIA_DCCTable
               ' A filter that matches nothing returns a dataset whose NORLELIA_DCCTable table has
               ' zero rows, not Nothing.
               daAdapter.Fill(dsReturn, "NORLELIA_DCCTable")
               Return dsReturn
            End Using ' daAdapter
         End Using ' scCommand

      Catch thrExcept As System.Threading.ThreadAbortException
         Throw
      Catch excError As Exception
         ' As elsewhere, the failure is rethrown as an ApplicationException that keeps the
         ' original as InnerException.
         Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetRecord: Error retrieving data from table ""NORLELIA_DCCTable"": " & excError.Message, excError)
      End Try
   End Function

End Class
