' Reads rows of the RRTouch_VersionHistory table and returns them either as a filled typed DataSet
' or as a single typed row. Each method builds a SELECT of the same five columns and adds a WHERE
' clause built from the caller's SqlParameter names or from an ID. Some methods also append an
' ORDER BY that is checked against a pattern, and every method runs its text through a
' SqlDataAdapter on the caller's connection. The methods never call Open or Close themselves:
' SqlDataAdapter.Fill opens a closed connection for the duration of the fill and leaves an already
' open one open. Every failure except a thread abort is rethrown as an ApplicationException that
' carries the method name and keeps the original as its inner exception.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbRRTouch_VersionHistory

  '******** Methods *********************************************************


  '**************************************************************************
  '* GetDataSet method
  '* 
  '* This method returns a filled typed DataSet using the specified
  '* database connection and SQL parameters. The created SQL 
  '* command is based off all the parameters given. The returned
  '* DataSet is filled by using a new SqlDataAdapter, which acts
  '* as a bridge between that DataSet and the command. DataBase
  '* exceptions are caught and wrapped in a new ApplicationException.
  '*
  '*
  '* Arguments: Sorting order
  '*            The SqlConnection
  '*            params array of type SqlParameter
  '*
  '* Throws: System.ApplicationException 
  '*
  '***************************************************************************
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory
    ' Left unassigned here; the Return below is reached only after Fill has run, because every
    ' exception path throws.
    Dim dsResult As clsDsRRTouch_VersionHistory
    Try
      ' Each entry becomes one comparison, and the entries are joined with AND, so a row must
      ' satisfy every supplied parameter at once.
      Dim lstWhere As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
      ' Only parameter names go into the SQL text. The values travel separately through the
      ' command's parameter collection.
      For Each spParam As SqlParameter In aspParams
        ' Checked before any SQL runs, because the same name has to serve both as the bracketed
        ' column and as the placeholder.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Trim removes '@' from both ends of the name. For parameters @Version and @Date, the
        ' result is " WHERE [Version] = @Version AND [Date] = @Date".
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' With an empty parameter array the list stays empty and no WHERE is added, so every row of
      ' the table is returned in the requested order.
      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
      ' The pattern admits only a comma-separated list of column names (plain or bracketed,
      ' optionally dotted), each optionally followed by ASC or DESC. "[Date] DESC, [ID]" passes,
      ' while any other word, quote, semicolon, dash or parenthesis is rejected. An empty string
      ' fails because at least one column is required. The text is then concatenated into the
      ' SQL as is, so this check has to stay ahead of the next line.
      If Not Regex.IsMatch(strOrderBy, "^\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      strSQL = strSQL & " ORDER BY " & strOrderBy
      Using scCommand As New SqlCommand(strSQL, scConnection)
        ' The timeout is in seconds. A query that runs longer than 15 seconds fails and reaches
        ' the caller as the wrapped ApplicationException below.
        scCommand.CommandTimeout = 15
        ' The caller's own SqlParameter objects are attached, so each placeholder written into the
        ' WHERE text binds by name to the value supplied with it.
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          ' A new typed DataSet is created on each call, so nothing carries over between calls.
          dsResult = New clsDsRRTouch_VersionHistory()
          ' Fill loads into the DataSet table with this name and creates one if none exists, so
          ' the name must match the typed table for the rows to land in it.
          sdaAdapter.Fill(dsResult, "RRTouch_VersionHistory")
        End Using
      End Using
    Catch exAbort As System.Threading.ThreadAbortException
      ' Rethrown unchanged so that a thread abort is not turned into an ApplicationException. This
      ' Catch has to stay above the general one, or the general one would catch the abort first.
      Throw
    Catch ex As Exception
      ' The original exception becomes InnerException and its message is appended, so the
      ' underlying SQL error stays visible to callers.
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return dsResult
  End Function

  ''' <summary>
  ''' Works like the filtered query without sorting, except that parameters whose value is a String
  ''' are compared with LIKE.
  ''' </summary>
  Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory
    Dim dsResult As clsDsRRTouch_VersionHistory
    Try
      Dim lstWhere As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' The choice follows the runtime type of Value. A String "1.2%" for @Version gives
        ' "[Version] LIKE @Version" and matches every version beginning with 1.2, while an Integer
        ' 5 for @ID gives "[ID] = @ID". No wildcards are added here; the caller places them in the
        ' value.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      ' An empty parameter array leaves the query without a WHERE, so every row is returned.
      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          dsResult = New clsDsRRTouch_VersionHistory()
          ' An empty result still yields a DataSet whose table simply has no rows.
          sdaAdapter.Fill(dsResult, "RRTouch_VersionHistory")
        End Using
      End Using
    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return dsResult
  End Function

  ''' <summary>
  ''' Combines the LIKE-or-equality filter of GetDataSetLike with the sort check of GetDataSetSort.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory
    Dim dsResult As clsDsRRTouch_VersionHistory
    Try
      Dim lstWhere As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' A String holding no wildcard behaves like equality under LIKE, apart from LIKE's own
        ' handling of the characters %, _ and [.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
      ' The check runs after the WHERE text is built but before the ORDER BY is appended. Case is
      ' ignored, so "Version desc, [Date]" passes.
      If Not Regex.IsMatch(strOrderBy, "^\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      strSQL = strSQL & " ORDER BY " & strOrderBy
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15
        ' Parameters are attached only after the text is complete, so each name used in the WHERE
        ' clause has a matching value on the command.
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          dsResult = New clsDsRRTouch_VersionHistory()
          sdaAdapter.Fill(dsResult, "RRTouch_VersionHistory")
        End Using
      End Using
    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return dsResult
  End Function

  '******** GetDataSet Based on Unique Index ********************************
  '* Unique Index Index On ID
  '* 
  '* This method returns a filled typed DataSet using the specified
  '* database connection and unique index. The created SQL 
  '* command is based off the unique index. The returned
  '* DataSet is filled by using a new SqlDataAdapter, which acts
  '* as a bridge between that DataSet and the command. DataBase
  '* exceptions are caught and wrapped in a new ApplicationException.
  '*
  '* Arguments: The SqlConnection
  '*            Int32 - ID
  '*
  '* Throws: System.ApplicationException
  '*
  '***************************************************************************
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsRRTouch_VersionHistory
    Dim dsResult As clsDsRRTouch_VersionHistory
    Try
      ' The ID is always bound as a parameter, so no caller-supplied text enters this statement.
      Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] WHERE [ID] = @ID"
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15
        ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an int.
        scCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          dsResult = New clsDsRRTouch_VersionHistory()
          ' An ID with no match still returns a DataSet whose table is empty; callers detect a
          ' missing entry from its row count.
          sdaAdapter.Fill(dsResult, "RRTouch_VersionHistory")
        End Using
      End Using
    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return dsResult
  End Function

  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsRRTouch_VersionHistory
    Dim dsResult As clsDsRRTouch_VersionHistory
    Try
      ' Here the check comes first, because the ORDER BY text is part of the single concatenation
      ' on the next line.
      If Not Regex.IsMatch(strOrderBy, "^\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      ' The WHERE on ID comes before ORDER BY, as SQL requires; the sort only reorders whatever
      ' rows match that ID.
      Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] WHERE [ID] = @ID ORDER BY " & strOrderBy
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          dsResult = New clsDsRRTouch_VersionHistory()
          sdaAdapter.Fill(dsResult, "RRTouch_VersionHistory")
        End Using
      End Using
    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return dsResult
  End Function

  ''' <summary>
  ''' Runs the same statement as GetDataSet by ID; only the method name in the error message
  ''' differs.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsRRTouch_VersionHistory
    Dim dsResult As clsDsRRTouch_VersionHistory
    Try
      Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] WHERE [ID] = @ID"
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          dsResult = New clsDsRRTouch_VersionHistory()
          sdaAdapter.Fill(dsResult, "RRTouch_VersionHistory")
        End Using
      End Using
    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The label names GetRecord, which lets a caller tell these failures apart from the
      ' GetDataSet ones.
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetRecord: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return dsResult
  End Function

  ''' <summary>
  ''' Although named for one record, this loads every matching row into the DataSet. Its filter
  ''' logic matches GetDataSetSort without the ORDER BY.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory
    Dim dsResult As clsDsRRTouch_VersionHistory
    Try
      Dim lstWhere As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' All comparisons are equality tests regardless of the value's type, unlike GetRecordLike
        ' below.
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          dsResult = New clsDsRRTouch_VersionHistory()
          sdaAdapter.Fill(dsResult, "RRTouch_VersionHistory")
        End Using
      End Using
    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetRecord: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return dsResult
  End Function

  ''' <summary>
  ''' Applies the same LIKE-or-equality choice as GetDataSetLike and returns all matches in a
  ''' DataSet.
  ''' </summary>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory
    Dim dsResult As clsDsRRTouch_VersionHistory
    Try
      Dim lstWhere As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' String values get LIKE and any other type gets =, so an @ID of 5 and a @Description of
        ' "%fix%" can be combined in one call.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          dsResult = New clsDsRRTouch_VersionHistory()
          sdaAdapter.Fill(dsResult, "RRTouch_VersionHistory")
        End Using
      End Using
    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetRecord: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return dsResult
  End Function

  '******** GetDataRow Methods **********************************************
  '* GetDataRow methods are used to check if unique entry exists in the 
  '* database based on the Index. If an entry exists then the 
  '* row is returned, else null is returned. Database exceptions
  '* are wrapped in new ApplicationExceptions.
  '*
  '* Arguments: SqlConnection
  '*            SqlTransaction and params array of type SqlParameter
  '*            SqlConnection and Unique index
  '*
  '* Throws: ApplicationException
  '*
  '***************************************************************************
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrRRTouch_VersionHistory
    ' Stays Nothing unless the table receives at least one row, and callers treat Nothing as "no
    ' entry".
    Dim drResult As clsDrRRTouch_VersionHistory = Nothing
    Try
      ' There is no WHERE clause: the whole table is read, and only the first row in the order the
      ' server returns is kept.
      Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
      ' The transaction has to be passed when the connection has an active local transaction,
      ' because SqlClient refuses a command whose Transaction does not match it. Nothing is
      ' accepted when no transaction is active.
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          ' A standalone typed table is filled instead of a DataSet, since only one row is wanted
          ' from it.
          Using dtTable As New clsDtRRTouch_VersionHistory()
            sdaAdapter.Fill(dtTable)
            ' The cast relies on the typed table creating rows of the typed row class. Rows after
            ' the first are discarded.
            If dtTable.Rows.Count > 0 Then drResult = DirectCast(dtTable.Rows(0), clsDrRRTouch_VersionHistory)
          End Using
        End Using
      End Using
    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataRow: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return drResult
  End Function

  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrRRTouch_VersionHistory
    Dim drResult As clsDrRRTouch_VersionHistory = Nothing
    Try
      Dim lstWhere As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' The parameter name becomes the column name, as in the DataSet methods, so "@Version"
        ' yields "[Version] = @Version".
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' With no parameters this behaves like the overload above and returns the first row of the
      ' whole table.
      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
      ' The command joins the caller's transaction, so it can read rows that transaction has
      ' written but not yet committed.
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Using dtTable As New clsDtRRTouch_VersionHistory()
            sdaAdapter.Fill(dtTable)
            ' When several rows match, only the first one returned is kept.
            If dtTable.Rows.Count > 0 Then drResult = DirectCast(dtTable.Rows(0), clsDrRRTouch_VersionHistory)
          End Using
        End Using
      End Using
    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataRow: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return drResult
  End Function

  ''' <summary>
  ''' A row-returning version of GetRecordLike that runs inside the given transaction.
  ''' </summary>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrRRTouch_VersionHistory
    Dim drResult As clsDrRRTouch_VersionHistory = Nothing
    Try
      Dim lstWhere As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' The same type test as in the DataSet methods: a String value means LIKE and anything
        ' else means =.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Using dtTable As New clsDtRRTouch_VersionHistory()
            sdaAdapter.Fill(dtTable)
            ' A pattern such as "1.%" may match many rows, but only the first is returned, and
            ' Nothing is returned when none match.
            If dtTable.Rows.Count > 0 Then drResult = DirectCast(dtTable.Rows(0), clsDrRRTouch_VersionHistory)
          End Using
        End Using
      End Using
    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataRow: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return drResult
  End Function

  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrRRTouch_VersionHistory
    Dim drResult As clsDrRRTouch_VersionHistory = Nothing
    Try
      ' The statement is fixed text with @ID as the only input, bound on the next line.
      Dim strSQL As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] WHERE [ID] = @ID"
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        ' AddWithValue types @ID as int from the Integer argument.
        scCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Using dtTable As New clsDtRRTouch_VersionHistory()
            sdaAdapter.Fill(dtTable)
            ' No row for the ID leaves drResult as Nothing; otherwise the first row is cast to the
            ' typed row and returned.
            If dtTable.Rows.Count > 0 Then drResult = DirectCast(dtTable.Rows(0), clsDrRRTouch_VersionHistory)
          End Using
        End Using
      End Using
    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataRow: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return drResult
  End Function

End Class
