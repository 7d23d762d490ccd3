' Reads rows of the Register table through ADO.NET, always selecting the same fixed list of
' columns and returning them as a typed data set, typed table or single typed row. Filters come
' from the SqlParameter names: a parameter named "@X" becomes the condition "[X] = @X", or "[X]
' LIKE @X" for string values in the Like variants, all joined with AND, and the same parameter
' objects are then bound to the command. GetRecord and GetRecordLike build and close their own
' connection from Settings.RmsConnectionString. The GetDataRow, GetDataRowLike, GetDataTable and
' GetDataTableSort methods run on a connection the caller supplies and never close or dispose it.
' Any failure is rethrown as an ApplicationException that wraps the original, except
' ThreadAbortException, which passes through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRegister

#Region " Retrieve methods "
  Friend Shared Function GetRecord(ByVal ParamArray aspParams As SqlParameter()) As ValtaVio.clsDsRegister
    Dim audsDataSet As clsDsRegister
    Try
      Dim asSqlWhere As New Generic.List(Of String)
      Dim strSql As String
      strSql = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"
      For Each spParam As SqlParameter In aspParams
        ' The name is used both as the bracketed column and as the SQL placeholder, so a name
        ' without '@' would produce invalid SQL. It is rejected here, before any connection is
        ' opened.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Trim removes '@' from both ends of the name, so "@Number" yields "[Number] = @Number".
        ' Only the name reaches the SQL text; the value travels as a bound parameter.
        asSqlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' An empty parameter list leaves the query with no WHERE clause, so the whole table is read
      ' rather than nothing.
      If asSqlWhere.Count > 0 Then
        strSql &= " WHERE " & Join(asSqlWhere.ToArray, " AND ")
      End If
      ' This method owns its connection. It is opened here and disposed by the Using block, even
      ' when Fill throws.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSql, scConnection)
          ' The query is allowed 15 seconds. A timeout surfaces as a SqlException, which the outer
          ' Catch wraps.
          scCommand.CommandTimeout = 15
          ' The caller's SqlParameter objects are added as they are, so each one joins this
          ' command's parameter collection. Pass new SqlParameter instances to every call rather
          ' than reusing ones already attached to another command.
          scCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlDataAdapter(scCommand)
            audsDataSet = New clsDsRegister
            ' Fill creates or adds to the "Register" table inside the typed data set, rather than
            ' a default table name, so the typed table accessors find the rows.
            sdaAdapter.Fill(audsDataSet, "Register")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exExcep As Threading.ThreadAbortException
      ' ThreadAbortException is rethrown untouched so the UI thread sees the real abort instead of
      ' a wrapped ApplicationException.
      Throw ' Allow windows forms to handle
    Catch exExcep As Exception
      ' Every other failure, including the missing-'@' check above, is wrapped with the table name
      ' and keeps the original as InnerException.
      Throw New ApplicationException("clsDbRegister.GetRecord: Error retrieving data from table ""Register"": " & exExcep.Message, exExcep)
    End Try
    ' This line is reached only when Fill succeeded, so the data set is always assigned here,
    ' though it may contain zero rows.
    Return audsDataSet
  End Function 'GetRecord

  Friend Shared Function GetRecordLike(ByVal ParamArray aspParams As SqlParameter()) As ValtaVio.clsDsRegister
    Dim audsDataSet As clsDsRegister
    Try
      Dim asSqlWhere As New Generic.List(Of String)
      Dim strSql As String
      strSql = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The decision depends on the runtime type of Value, not on SqlDbType. A Nothing or DBNull
        ' value is not a String, so it falls to "=".
        If TypeOf spParam.Value Is String Then
          asSqlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          asSqlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If asSqlWhere.Count > 0 Then
        strSql &= " WHERE " & Join(asSqlWhere.ToArray, " AND ")
      End If
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          ' The same parameters that shaped the WHERE text are bound here. Every placeholder
          ' written above therefore has a matching value.
          scCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlDataAdapter(scCommand)
            audsDataSet = New clsDsRegister
            ' The result lands in the "Register" table of a fresh data set, the same as GetRecord.
            sdaAdapter.Fill(audsDataSet, "Register")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exExcep As Threading.ThreadAbortException
      Throw ' Allow windows forms to handle
    Catch exExcep As Exception
      Throw New ApplicationException("clsDbRegister.GetRecord: Error retrieving data from table ""Register"": " & exExcep.Message, exExcep)
    End Try
    Return audsDataSet
  End Function 'GetRecordLike

  ''' <summary>
  ''' Reads the whole table on the caller's connection and returns its first row, or Nothing if the
  ''' table is empty. The query has no ORDER BY, so which row comes first is whatever order the
  ''' server returns.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbRegister.clsDrRegister
    Dim acrRows As clsDbRegister.clsDrRegister = Nothing
    Try
      Dim strSql As String
      strSql = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"
      Using scCommand As New SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          ' The typed table exists only to receive Fill and is disposed afterwards. The returned
          ' row is taken from it before that happens.
          Using dtTable As New clsDbRegister.clsDtRegister
            sdaAdapter.Fill(dtTable)
            ' When there are zero rows, acrRows keeps its Nothing initial value, so callers must
            ' check for Nothing.
            If dtTable.Rows.Count > 0 Then acrRows = dtTable.Rows(0)
          End Using
        End Using
      End Using
    Catch exExcep As Threading.ThreadAbortException
      Throw ' Allow windows forms to handle
    Catch exExcep As Exception
      Throw New ApplicationException("clsDbRegister.GetDataRow: Error retrieving data from table ""Register"": " & exExcep.Message, exExcep)
    End Try
    Return acrRows
  End Function 'GetDataRow

  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDbRegister.clsDrRegister
    Dim aSqlWhere As New Generic.List(Of String)
    Dim aparamWhere As SqlParameter
    Dim aRow As clsDbRegister.clsDrRegister = Nothing
    Try
      Dim strSql As String
      strSql = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"
      For Each aparamWhere In aspParams
        ' This check runs inside the Try, so a bad name reaches the caller wrapped in the
        ' GetDataRow ApplicationException.
        If Not aparamWhere.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aparamWhere.ParameterName)
        End If
        aSqlWhere.Add("[" & aparamWhere.ParameterName.Trim("@"c) & "] = " & aparamWhere.ParameterName)
      Next
      If aSqlWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aSqlWhere.ToArray, " AND ")
      End If
      Using scCommand As New SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15
        ' The parameters are bound after the SQL text is complete. Their names must match the
        ' placeholders built above exactly.
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Using dtTable As New clsDbRegister.clsDtRegister
            sdaAdapter.Fill(dtTable)
            ' Extra matching rows are ignored. If several rows satisfy the filter, only the first
            ' one is returned.
            If dtTable.Rows.Count > 0 Then aRow = dtTable.Rows(0)
          End Using
        End Using

      End Using
    Catch exExcep As Threading.ThreadAbortException
      Throw ' Allow windows forms to handle
    Catch exExcep As Exception
      Throw New ApplicationException("clsDbRegister.GetDataRow: Error retrieving data from table ""Register"": " & exExcep.Message, exExcep)
    End Try
    Return aRow
  End Function 'GetDataRow

  ''' <summary>
  ''' The LIKE-for-strings variant of the parameterised GetDataRow. String values are matched with
  ''' LIKE, so wildcards in the value widen the match, and every other type uses "=". The result is
  ''' the first matching row or Nothing.
  ''' </summary>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDbRegister.clsDrRegister
    Dim aSqlWhere As New Generic.List(Of String)
    Dim aparamWhere As SqlParameter
    Dim aRow As clsDbRegister.clsDrRegister = Nothing
    Try
      Dim strSql As String
      strSql = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"
      For Each aparamWhere In aspParams
        If Not aparamWhere.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aparamWhere.ParameterName)
        End If
        ' A string value with no wildcard still goes through LIKE, which then behaves essentially
        ' as an equality test.
        If TypeOf aparamWhere.Value Is String Then
          aSqlWhere.Add("[" & aparamWhere.ParameterName.Trim("@"c) & "] LIKE " & aparamWhere.ParameterName)
        Else
          aSqlWhere.Add("[" & aparamWhere.ParameterName.Trim("@"c) & "] = " & aparamWhere.ParameterName)
        End If
      Next
      If aSqlWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aSqlWhere.ToArray, " AND ")
      End If
      Using scCommand As New SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Using dtTable As New clsDbRegister.clsDtRegister
            sdaAdapter.Fill(dtTable)
            ' With LIKE patterns several rows often match. Only the first row the server returns
            ' is kept.
            If dtTable.Rows.Count > 0 Then aRow = dtTable.Rows(0)
          End Using
        End Using

      End Using
    Catch exExcep As Threading.ThreadAbortException
      Throw ' Allow windows forms to handle
    Catch exExcep As Exception
      Throw New ApplicationException("clsDbRegister.GetDataRow: Error retrieving data from table ""Register"": " & exExcep.Message, exExcep)
    End Try
    Return aRow
  End Function 'GetDataRowLike

  ''' <summary>
  ''' Looks up a single row by its [ID] column on the caller's connection. It returns Nothing when
  ''' no row has that ID.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDbRegister.clsDrRegister
    Dim aRow As clsDbRegister.clsDrRegister = Nothing
    Try
      Dim strSql As String
      strSql = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register] WHERE [ID] = @ID"
      Using scCommand As New SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15
        ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an int.
        scCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Using dtTable As New clsDbRegister.clsDtRegister
            sdaAdapter.Fill(dtTable)
            ' ID is treated as unique here, since only row 0 is ever returned.
            If dtTable.Rows.Count > 0 Then aRow = dtTable.Rows(0)
          End Using
        End Using
      End Using
    Catch exExcep As Threading.ThreadAbortException
      Throw ' Allow windows forms to handle
    Catch exExcep As Exception
      Throw New ApplicationException("clsDbRegister.GetDataRow: Error retrieving data from table ""Register"": " & exExcep.Message, exExcep)
    End Try
    Return aRow
  End Function 'GetDataRow

  ''' <summary>
  ''' Returns every row of the Register table, unfiltered and unsorted, in a new typed table that
  ''' the caller then owns.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDbRegister.clsDtRegister
    Try
      Dim strSql As String
      strSql = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"
      Using scCommand As New SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          ' Unlike the row methods, this table is not in a Using block, because it is the return
          ' value and must stay usable.
          Dim dtTable As New clsDbRegister.clsDtRegister
          sdaAdapter.Fill(dtTable)
          ' Returning from inside the Using blocks still disposes the adapter and the command. The
          ' caller's connection is left as it was.
          Return dtTable
        End Using
      End Using

    Catch exExcep As Threading.ThreadAbortException
      Throw ' Allow windows forms to handle
    Catch exExcep As Exception
      Throw New ApplicationException("clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & exExcep.Message, exExcep)
    End Try
  End Function 'GetDataTable

  ''' <summary>
  ''' Same as GetDataTable, except that an optional ORDER BY text is appended after it passes the
  ''' pattern check below. The argument order differs from the other methods: the sort text comes
  ''' first and the connection second.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDbRegister.clsDtRegister
    Try
      ' The sort text is pasted into the SQL, so only word characters, whitespace, square
      ' brackets, commas and dots are accepted. "[Number] DESC, [ID]" passes, but "[Number]-1" is
      ' rejected because of the '-'. An empty or Nothing value also passes, and then no ORDER BY
      ' is added, so the rows come back unsorted.
      If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        ' This throw happens inside the Try, so the caller receives it wrapped as
        ' "clsDbRegister.GetDataTable: Error retrieving data from table "Register": Invalid sort
        ' expression: ..." with the original as InnerException.
        Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If
      Dim strSql As String
      ' A sort text made only of spaces passes the pattern, but IsNullOrWhiteSpace then drops it,
      ' so no bare " ORDER BY " is ever produced. "[Number] DESC" appends " ORDER BY [Number]
      ' DESC".
      strSql = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]" & If(String.IsNullOrWhiteSpace(strOrderBy), "", " ORDER BY " & strOrderBy)
      Using scCommand As New SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Dim dtTable As New clsDbRegister.clsDtRegister
          sdaAdapter.Fill(dtTable)
          ' The filled table goes back to the caller after the command and adapter are disposed on
          ' the way out.
          Return dtTable
        End Using
      End Using

    Catch exExcep As Threading.ThreadAbortException
      Throw ' Allow windows forms to handle
    Catch exExcep As Exception
      ' Sort failures report the GetDataTable name. Searching logs for "GetDataTable" therefore
      ' finds failures from both table methods.
      Throw New ApplicationException("clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & exExcep.Message, exExcep)
    End Try
  End Function 'GetDataTableSort
#End Region

End Class
