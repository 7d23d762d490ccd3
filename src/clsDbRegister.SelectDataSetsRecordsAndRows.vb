' Loads rows of the Register table from SQL Server through a caller-supplied SqlConnection into
' the clsDsRegister and clsDtRegister containers. Every method selects the same fixed column list
' and narrows it in one of two ways: by an integer bound as @ID, or by caller SqlParameters whose
' names, without the leading @, become column names in a WHERE clause joined with AND. The Like
' variants switch string-valued parameters to LIKE. The Sort variants append caller ORDER BY text
' only after it passes a whitelist regex. Each query runs through a SqlDataAdapter with a
' 15-second timeout, and any failure other than a thread abort is rethrown as an
' ApplicationException that keeps the original as its inner exception. The methods are Shared and
' keep no state, so they can be called in any order, and the connection's lifetime stays with the
' caller.
Partial Friend NotInheritable Class clsDbRegister

#Region "Get Data"

  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRegister
    Try

      ' Collects one predicate per parameter; they are joined later with AND, so a row must
      ' satisfy all of them.
      Dim lstWhereColumns As New List(Of String)

      Dim strSql As String = _
        "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        ' Parameter names are pasted into the SQL as column names, so each must be "@" followed
        ' only by letters, digits or underscores. "@Store ID" or "StoreID" throws here before any
        ' SQL runs, and the Catch below rewraps that exception.
        If Not (Text.RegularExpressions.Regex.IsMatch(spParam.ParameterName, "^@\w+$")) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The regex guarantees "@" appears only at the start, so Trim just strips it: "@StoreID"
        ' yields "[StoreID] = @StoreID". Each parameter name must therefore equal a Register
        ' column name. A DBNull value still gets "=", which under SQL Server's default ANSI_NULLS
        ' setting matches no row.
        lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' With no parameters the list is empty and no WHERE is added, so every row of the table is
      ' read.
      If lstWhereColumns.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhereColumns.ToArray, " AND ")
      End If

      ' The sort text is concatenated into the SQL rather than bound, so it is checked against a
      ' whitelist. Null is treated as empty, and empty or whitespace text is accepted. Otherwise
      ' the text must be a comma-separated list of column references: each is a bare word or a
      ' bracketed name that may contain spaces, optionally dotted into parts and followed by ASC
      ' or DESC in any case. "[Description] asc, Number DESC" passes, while "Number; x" or
      ' "LEN(Number)" fails and throws.
      If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If
      ' Blank text passed the regex but adds no ORDER BY, leaving row order to the server.
      If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        ' Fifteen seconds instead of SqlCommand's 30-second default; a slower query fails with a
        ' timeout SqlException, which the Catch below wraps.
        scmCommand.CommandTimeout = 15
        ' The caller's parameter objects are bound as they are, so their types, sizes and values
        ' decide how SQL Server compares each column.
        scmCommand.Parameters.AddRange(aspParams)
        ' The adapter is used only to run this SELECT; no insert, update or delete commands are
        ' set on it.
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          Dim rdData As New clsDsRegister()
          ' Fill opens the connection if it is closed and closes it again afterwards, but leaves
          ' an already-open connection open. The rows land in the table named "Register" inside
          ' the new clsDsRegister.
          sdaAdapter.Fill(rdData, "Register")
          Return rdData
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      ' A thread abort is rethrown untouched so it is not turned into an ApplicationException.
      Throw
    Catch ex As Exception
      ' Wraps every other failure, including the name and sort-order exceptions thrown above, so
      ' callers see this prefix followed by the original message, with the original kept as
      ' InnerException.
      Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex.Message, ex)
    End Try
  End Function

  Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRegister
    Try

      Dim lstWhereColumns As New List(Of String)

      Dim strSql As String = _
        "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not (Text.RegularExpressions.Regex.IsMatch(spParam.ParameterName, "^@\w+$")) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The choice follows the runtime type of Value, not SqlDbType. A string without % or _
        ' behaves much like equality, while numeric, Boolean or DBNull values fall through to "=".
        If TypeOf spParam.Value Is String Then
          lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWhereColumns.Count > 0 Then
        ' Without any parameters the LIKE variant also reads the whole table.
        strSql &= " WHERE " & Join(lstWhereColumns.ToArray, " AND ")
      End If

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        scmCommand.CommandTimeout = 15
        scmCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          Dim rdData As New clsDsRegister()
          sdaAdapter.Fill(rdData, "Register")
          Return rdData
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Combines the LIKE filtering of GetDataSetLike with the validated ORDER BY of the
  ''' parameter-array GetDataSetSort. The WHERE is built before the sort check, so a bad parameter
  ''' name is reported before a bad sort text.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRegister
    Try

      Dim lstWhereColumns As New List(Of String)

      Dim strSql As String = _
        "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not (Text.RegularExpressions.Regex.IsMatch(spParam.ParameterName, "^@\w+$")) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf spParam.Value Is String Then
          lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWhereColumns.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhereColumns.ToArray, " AND ")
      End If

      If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If
      ' ORDER BY goes after the WHERE clause, as SQL requires, and only for non-blank text.
      If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        scmCommand.CommandTimeout = 15
        scmCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          Dim rdData As New clsDsRegister()
          sdaAdapter.Fill(rdData, "Register")
          Return rdData
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex.Message, ex)
    End Try
  End Function

  Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsRegister
    Try

      Dim strSql As String = _
        "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register] WHERE [ID] = @ID"

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        scmCommand.CommandTimeout = 15
        ' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int.
        scmCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          Dim rdData As New clsDsRegister()
          sdaAdapter.Fill(rdData, "Register")
          Return rdData
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Looks up rows by ID with optional ordering. Unlike the parameter-array overloads, the sort
  ''' text is validated first, before any SQL text exists.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsRegister
    Try

      If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If

      ' The ORDER BY is appended inline only for non-blank text, and it changes the result only
      ' when more than one row shares the ID.
      Dim strSql As String = _
        "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register] WHERE [ID] = @ID" & If(String.IsNullOrWhiteSpace(strOrderBy), "", " ORDER BY " & strOrderBy)

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        scmCommand.CommandTimeout = 15
        scmCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          Dim rdData As New clsDsRegister()
          sdaAdapter.Fill(rdData, "Register")
          Return rdData
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Builds the same query and binding as GetDataSet(scConnection, intID); only the error-message
  ''' prefix differs, so either can be used for an ID lookup.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsRegister
    Try

      Dim strSql As String = _
        "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register] WHERE [ID] = @ID"

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        scmCommand.CommandTimeout = 15
        scmCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          Dim rdData As New clsDsRegister()
          sdaAdapter.Fill(rdData, "Register")
          Return rdData
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRegister.GetRecord: Error retrieving data from table ""Register"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Applies an exact-equality filter over the caller's parameters with no sort, giving the same
  ''' rows as GetDataSetSort with blank order text. Despite the name, every matching row is
  ''' returned, not just one.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRegister
    Try

      Dim lstWhereColumns As New List(Of String)

      Dim strSql As String = _
        "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not (Text.RegularExpressions.Regex.IsMatch(spParam.ParameterName, "^@\w+$")) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Same predicate shape as in GetDataSetSort: the column name is the parameter name without
        ' "@", and values are always compared with "=".
        lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If lstWhereColumns.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhereColumns.ToArray, " AND ")
      End If

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        scmCommand.CommandTimeout = 15
        scmCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          Dim rdData As New clsDsRegister()
          sdaAdapter.Fill(rdData, "Register")
          Return rdData
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRegister.GetRecord: Error retrieving data from table ""Register"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' LIKE counterpart of the parameter-array GetRecord; it builds the same WHERE text as
  ''' GetDataSetLike and differs only in the error-message prefix.
  ''' </summary>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRegister
    Try

      Dim lstWhereColumns As New List(Of String)

      Dim strSql As String = _
        "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not (Text.RegularExpressions.Regex.IsMatch(spParam.ParameterName, "^@\w+$")) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' String values become LIKE patterns; every other value type compares with "=".
        If TypeOf spParam.Value Is String Then
          lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWhereColumns.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhereColumns.ToArray, " AND ")
      End If

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        scmCommand.CommandTimeout = 15
        scmCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          Dim rdData As New clsDsRegister()
          sdaAdapter.Fill(rdData, "Register")
          Return rdData
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRegister.GetRecord: Error retrieving data from table ""Register"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Returns the first row read from the whole Register table inside stTransaction, or Nothing when
  ''' the table is empty. No WHERE or ORDER BY is used, so which row comes first is up to the
  ''' server.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDrRegister
    ' Sets the default result first, so the function yields Nothing when Fill reads no rows.
    GetDataRow = Nothing
    Try

      Dim strSql As String = _
        "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

      ' The transaction is passed because SqlCommand requires it when the connection has an open
      ' local transaction. It can be Nothing when no transaction is open.
      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        scmCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          Using dtData As New clsDtRegister()
            ' Fill with a table argument loads the rows straight into dtData, with no table name
            ' needed.
            sdaAdapter.Fill(dtData)
            ' Only the row at index 0 is kept; any further rows read are dropped.
            If dtData.Rows.Count > 0 Then
              GetDataRow = dtData.Rows(0)
            End If
          End Using
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRegister.GetDataRow: Error retrieving data from table ""Register"": " & ex.Message, ex)
    End Try
  End Function

#End Region

End Class
