' Reads rows of the ScheduleSegment table over a caller-supplied SqlConnection, either into a new
' clsDsScheduleSegment dataset or as a single clsDrScheduleSegment row. Each filtered method turns
' its SqlParameter array into a WHERE clause: it takes the column name from each parameter name,
' joins the tests with AND, and attaches the same parameters to the command so values are sent as
' parameters rather than as SQL text. The Like variants use LIKE for string-valued parameters and
' = otherwise, and the Sort variants append a caller-given ORDER BY. The DataRow methods run
' inside an optional transaction and keep only the first row. Every method wraps failures in an
' ApplicationException naming the table, except ThreadAbortException, which passes through
' unchanged.
Partial Friend NotInheritable Class clsDbScheduleSegment

#If False Then
  Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
    If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "^\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
      Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
    End If
  End Sub
#End If

  Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsScheduleSegment

    Try
      Dim lstrWhereClauses As New List(Of String)
      Dim strSP As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        ' The '@' check matters twice: SQL Server needs the prefix on the placeholder, and the
        ' column name is derived by stripping it, so a name without it would produce a mismatched
        ' clause.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Trim removes '@' from both ends, so "@HQID" becomes column [HQID] compared with
        ' placeholder @HQID. Only the name reaches the SQL text; the value travels in the
        ' parameter.
        lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' Joining with " AND " means every condition must hold; a single parameter produces no AND
      ' at all.
      If lstrWhereClauses.Count > 0 Then strSP &= " WHERE " & Join(lstrWhereClauses.ToArray, " AND ")

      Using scmCommand As New SqlClient.SqlCommand(strSP, scConnection)
        ' 15 seconds, half the SqlCommand default of 30. A slower query raises a timeout, which
        ' the catch below wraps.
        scmCommand.CommandTimeout = 15
        ' AddRange attaches the same parameter objects whose names built the WHERE text, so
        ' placeholders and values line up by name.
        scmCommand.Parameters.AddRange(aspParams)
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmCommand)
          GetDataSet = New clsDsScheduleSegment
          ' Fill opens the connection if it is closed and closes it again afterwards, but leaves
          ' an already open connection open. Rows land in the dataset's "ScheduleSegment" table.
          sdaAdaptor.Fill(GetDataSet, "ScheduleSegment")
        End Using
      End Using

    Catch xx As System.Threading.ThreadAbortException
      ' Rethrown as is so a thread abort is not wrapped like the other failures below.
      Throw

    Catch ex As Exception
      ' The original exception is kept as InnerException, and its message is prefixed with the
      ' method and table name.
      Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Same filter building as GetDataSet, plus an ORDER BY placed after the WHERE clause.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String _
    , ByVal scConnection As SqlClient.SqlConnection _
    , ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsScheduleSegment

    Try
      Dim lstrWhereClauses As New List(Of String)
      Dim strSP As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstrWhereClauses.Count > 0 Then strSP &= " WHERE " & Join(lstrWhereClauses.ToArray, " AND ")
      ' strOrderBy becomes part of the SQL text rather than a parameter, so it must be column
      ' names with optional ASC or DESC in SQL Server syntax. It is passed to CheckOrderBy before
      ' being appended. An empty value leaves a bare "ORDER BY", which the server rejects and the
      ' catch wraps.
      CheckOrderBy(strOrderBy)
      strSP &= " ORDER BY " & strOrderBy
      Using scmCommand As New SqlClient.SqlCommand(strSP, scConnection)
        scmCommand.CommandTimeout = 15
        scmCommand.Parameters.AddRange(aspParams)
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmCommand)
          GetDataSetSort = New clsDsScheduleSegment
          sdaAdaptor.Fill(GetDataSetSort, "ScheduleSegment")
        End Using
      End Using

    Catch xx As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Like GetDataSet, but any parameter whose Value is a String is matched with LIKE, so % and _ in
  ''' the value act as wildcards. A string with no wildcards matches the same rows as an equality
  ''' test would.
  ''' </summary>
  Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection _
    , ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsScheduleSegment

    Try
      Dim lstrWhereClauses As New List(Of String)
      Dim strSP As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The test is on the .NET type of Value, not on the parameter's SqlDbType: an Integer or
        ' DBNull.Value gets =, while a String gets LIKE.
        If TypeOf spParam.Value Is String Then
          lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      ' The WHERE clause is appended only when at least one parameter was given; otherwise every
      ' row is read.
      If lstrWhereClauses.Count > 0 Then strSP &= " WHERE " & Join(lstrWhereClauses.ToArray, " AND ")

      Using scmCommand As New SqlClient.SqlCommand(strSP, scConnection)
        scmCommand.CommandTimeout = 15
        scmCommand.Parameters.AddRange(aspParams)
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmCommand)
          GetDataSetLike = New clsDsScheduleSegment
          sdaAdaptor.Fill(GetDataSetLike, "ScheduleSegment")
        End Using
      End Using

    Catch xx As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Combines GetDataSetLike's LIKE/= filter with GetDataSetSort's ORDER BY, which is appended
  ''' after the WHERE so the clauses stay in valid order.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String _
    , ByVal scConnection As SqlClient.SqlConnection _
    , ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsScheduleSegment

    Try
      Dim lstrWhereClauses As New List(Of String)
      Dim strSP As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf spParam.Value Is String Then
          lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      ' WHERE must precede ORDER BY, so this step comes before the sort text is added.
      If lstrWhereClauses.Count > 0 Then strSP &= " WHERE " & Join(lstrWhereClauses.ToArray, " AND ")
      CheckOrderBy(strOrderBy)
      strSP &= " ORDER BY " & strOrderBy
      Using scmCommand As New SqlClient.SqlCommand(strSP, scConnection)
        scmCommand.CommandTimeout = 15
        scmCommand.Parameters.AddRange(aspParams)
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmCommand)
          GetDataSetLikeSort = New clsDsScheduleSegment
          sdaAdaptor.Fill(GetDataSetLikeSort, "ScheduleSegment")
        End Using
      End Using

    Catch xx As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
    End Try

  End Function

  Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection _
    , ByVal intID As Integer _
  ) As clsDsScheduleSegment
    Try
      Dim strSP As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment] WHERE [ID] = @ID"
      Using scmCommand As New SqlClient.SqlCommand(strSP, scConnection)
        scmCommand.CommandTimeout = 15
        ' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int.
        scmCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmCommand)
          GetDataSet = New clsDsScheduleSegment
          sdaAdaptor.Fill(GetDataSet, "ScheduleSegment")
        End Using
      End Using

    Catch xx As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Fixed ID filter with a caller-given sort. CheckOrderBy runs inside the Try, so whatever it
  ''' throws is wrapped like any other failure.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String _
    , ByVal scConnection As SqlClient.SqlConnection _
    , ByVal intID As Integer _
  ) As clsDsScheduleSegment
    Try
      CheckOrderBy(strOrderBy)
      Dim strSP As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment] WHERE [ID] = @ID ORDER BY " & strOrderBy
      Using scmCommand As New SqlClient.SqlCommand(strSP, scConnection)
        scmCommand.CommandTimeout = 15
        scmCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmCommand)
          GetDataSetSort = New clsDsScheduleSegment
          sdaAdaptor.Fill(GetDataSetSort, "ScheduleSegment")
        End Using
      End Using

    Catch xx As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Runs the same query as GetDataSet(connection, intID); only the failure message differs, naming
  ''' GetRecord.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection _
    , ByVal intID As Integer _
  ) As clsDsScheduleSegment
    Try
      Dim strSP As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment] WHERE [ID] = @ID"
      Using scmCommand As New SqlClient.SqlCommand(strSP, scConnection)
        scmCommand.CommandTimeout = 15
        scmCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmCommand)
          GetRecord = New clsDsScheduleSegment
          sdaAdaptor.Fill(GetRecord, "ScheduleSegment")
        End Using
      End Using

    Catch xx As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetRecord: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' ParamArray form of GetRecord. It builds the same equality WHERE as GetDataSet and still
  ''' returns the full dataset, not a single row.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection _
    , ByVal ParamArray aspParams() As SqlClient.SqlParameter _
  ) As clsDsScheduleSegment
    Try
      Dim lstrWhereClauses As New List(Of String)
      Dim strSP As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstrWhereClauses.Count > 0 Then strSP &= " WHERE " & Join(lstrWhereClauses.ToArray, " AND ")

      Using scmCommand As New SqlClient.SqlCommand(strSP, scConnection)
        scmCommand.CommandTimeout = 15
        ' As in the other filtered methods, the placeholder names in the WHERE text must match
        ' these parameters or the server reports an undeclared variable.
        scmCommand.Parameters.AddRange(aspParams)
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmCommand)
          GetRecord = New clsDsScheduleSegment
          sdaAdaptor.Fill(GetRecord, "ScheduleSegment")
        End Using
      End Using

    Catch xx As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetRecord: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' LIKE-for-strings counterpart of the ParamArray GetRecord, with the same string/non-string
  ''' split as GetDataSetLike.
  ''' </summary>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection _
    , ByVal ParamArray aspParams() As SqlClient.SqlParameter _
  ) As clsDsScheduleSegment
    Try
      Dim lstrWhereClauses As New List(Of String)
      Dim strSP As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf spParam.Value Is String Then
          lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstrWhereClauses.Count > 0 Then strSP &= " WHERE " & Join(lstrWhereClauses.ToArray, " AND ")

      Using scmCommand As New SqlClient.SqlCommand(strSP, scConnection)
        scmCommand.CommandTimeout = 15
        scmCommand.Parameters.AddRange(aspParams)
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmCommand)
          GetRecordLike = New clsDsScheduleSegment
          sdaAdaptor.Fill(GetRecordLike, "ScheduleSegment")
        End Using
      End Using

    Catch xx As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetRecord: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Reads the whole table with no WHERE or ORDER BY and returns only the first row the server
  ''' sends, so which row comes back is not fixed by the query. Returns Nothing when the table is
  ''' empty.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection _
    , ByVal stTransaction As SqlClient.SqlTransaction _
  ) As clsDbScheduleSegment.clsDrScheduleSegment
    GetDataRow = Nothing ' Empty result on empty record set.
    Try
      Dim strSP As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"
      ' The transaction is passed to the command because SQL Server rejects a command on a
      ' connection with a pending local transaction unless the command is enlisted in it. Nothing
      ' works when no transaction is open.
      Using scmCommand As New SqlClient.SqlCommand(strSP, scConnection, stTransaction)
        scmCommand.CommandTimeout = 15
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmCommand)
          Using dt As New clsDbScheduleSegment.clsDtScheduleSegment
            ' Filling the typed table clsDtScheduleSegment is what lets its rows be cast to
            ' clsDrScheduleSegment below.
            sdaAdaptor.Fill(dt)
            ' Only row 0 is kept and any further rows are dropped. With zero rows, the Nothing
            ' assigned before the Try stands.
            If dt.Rows.Count > 0 Then GetDataRow = CType(dt.Rows(0), clsDbScheduleSegment.clsDrScheduleSegment)
          End Using
        End Using
      End Using

    Catch xx As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataRow: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
    End Try
  End Function

  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection _
    , ByVal stTransaction As SqlClient.SqlTransaction _
    , ByVal ParamArray aspParams() As SqlClient.SqlParameter _
  ) As clsDbScheduleSegment.clsDrScheduleSegment
    GetDataRow = Nothing ' Empty result on empty record set.
    Try
      Dim lstrWhereClauses As New List(Of String)
      Dim strSP As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstrWhereClauses.Count > 0 Then strSP &= " WHERE " & Join(lstrWhereClauses.ToArray, " AND ")

      Using scmCommand As New SqlClient.SqlCommand(strSP, scConnection, stTransaction)
        scmCommand.CommandTimeout = 15
        scmCommand.Parameters.AddRange(aspParams)
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmCommand)
          Using dt As New clsDbScheduleSegment.clsDtScheduleSegment
            sdaAdaptor.Fill(dt)
            ' Same first-row rule as the unfiltered overload, so with several matches the one
            ' returned depends on the order the server sends them.
            If dt.Rows.Count > 0 Then GetDataRow = CType(dt.Rows(0), clsDbScheduleSegment.clsDrScheduleSegment)
          End Using
        End Using
      End Using

    Catch xx As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      ' A failed query surfaces as an ApplicationException, never as Nothing; Nothing only means
      ' no row matched.
      Throw New ApplicationException("clsDbScheduleSegment.GetDataRow: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Single-row form of GetDataSetLike, run inside the transaction. A String value such as "A%" is
  ''' matched with LIKE, and any other value with =.
  ''' </summary>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection _
    , ByVal stTransaction As SqlClient.SqlTransaction _
    , ByVal ParamArray aspParams() As SqlClient.SqlParameter _
  ) As clsDbScheduleSegment.clsDrScheduleSegment
    GetDataRowLike = Nothing ' Empty result on empty record set.
    Try
      Dim lstrWhereClauses As New List(Of String)
      Dim strSP As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf spParam.Value Is String Then
          lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstrWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstrWhereClauses.Count > 0 Then strSP &= " WHERE " & Join(lstrWhereClauses.ToArray, " AND ")

      Using scmCommand As New SqlClient.SqlCommand(strSP, scConnection, stTransaction)
        scmCommand.CommandTimeout = 15
        scmCommand.Parameters.AddRange(aspParams)
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmCommand)
          Using dt As New clsDbScheduleSegment.clsDtScheduleSegment
            sdaAdaptor.Fill(dt)
            ' Keeps only the first matching row, or leaves Nothing when the filter matched no
            ' rows.
            If dt.Rows.Count > 0 Then GetDataRowLike = CType(dt.Rows(0), clsDbScheduleSegment.clsDrScheduleSegment)
          End Using
        End Using
      End Using

    Catch xx As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataRow: Error retrieving data from table ""ScheduleSegment"": " & ex.Message, ex)
    End Try
  End Function
End Class
