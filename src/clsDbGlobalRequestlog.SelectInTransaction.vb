' Reads rows of the GlobalRequestlog table into typed containers, and every query runs on a
' connection and transaction the caller already holds. Each method builds the same twelve-column
' SELECT. Some add a WHERE clause built from the caller's SqlParameter names, and some add an
' ORDER BY taken as given from strOrderBy. A SqlDataAdapter then fills either a
' clsDtGlobalRequestlog table or a clsDsGlobalRequestlog set. The Like variants differ only in
' matching string values with LIKE instead of =. No state is kept between calls, and every failure
' except a thread abort comes back as ApplicationException with the original as inner exception.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbGlobalRequestlog

#Region "Fill DataTable"
  ''' <summary>
  ''' Returns the rows whose columns equal the given parameter values, one condition per parameter
  ''' joined with AND; with no parameters there is no WHERE and every row is returned. Each
  ''' ParameterName must be "@" followed by a real column of GlobalRequestlog, because the column
  ''' name is taken from it. stTransaction must be a transaction on scConnection, or Nothing when
  ''' the connection has none pending.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtGlobalRequestlog
    ' Holds one "[column] = @name" fragment per parameter, in the order the parameters were
    ' passed.
    Dim lstrCriteria As New Generic.List(Of String)

    Try
      Dim pstrSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp]" & _
       " FROM [GlobalRequestlog]"
      For Each prmParameter As SqlParameter In aspParams
        ' Only the leading '@' is checked. This throw happens inside the Try, so the caller gets
        ' it wrapped in a second ApplicationException by the catch below.
        If Not prmParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParameter.ParameterName)
        End If
        ' Trim strips '@' from both ends, so "@StoreID" yields "[StoreID] = @StoreID", and the
        ' same name serves as the value placeholder bound below. Passing the same name twice adds
        ' the same condition twice.
        lstrCriteria.Add("[" & prmParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & prmParameter.ParameterName)
      Next
      ' With @StoreID and @Register the SQL ends in " WHERE [StoreID] = @StoreID AND [Register] =
      ' @Register"; the count check keeps an empty parameter list from leaving a bare WHERE.
      If lstrCriteria.Count > 0 Then
        pstrSQL &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
      End If

      ' The transaction must be passed when scConnection has one open, because SqlCommand will not
      ' execute on such a connection without it; reading inside it also shows that transaction's
      ' uncommitted changes.
      Using cmdSelect As New SqlCommand(pstrSQL, scConnection, stTransaction)

        ' A query running past 15 seconds fails with a timeout, which reaches the caller as
        ' ApplicationException.
        cmdSelect.CommandTimeout = 15
        ' A SqlParameter can belong to only one SqlParameterCollection, so callers should pass
        ' fresh parameter objects to each call rather than ones already added to another command.
        cmdSelect.Parameters.AddRange(aspParams)
        Using adaSelect As New SqlDataAdapter(cmdSelect)
          Dim pdtData As New clsDtGlobalRequestlog

          ' Fill opens the connection itself if it is closed and closes it afterwards; when a
          ' transaction is given the connection is already open and stays open. No matching rows
          ' yields an empty table, not Nothing.
          adaSelect.Fill(pdtData)
          Return pdtData
        End Using
      End Using

    Catch thrEx As Threading.ThreadAbortException
      ' Rethrown unchanged so that a thread abort is not turned into a data error by the general
      ' catch below.
      Throw
    Catch excExc As Exception
      ' The original exception, including any SqlException details, is kept as InnerException, and
      ' the message prefix names the table.
      Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & excExc.Message, excExc)
    End Try

  End Function
  ''' <summary>
  ''' Same filtering as GetDataTable, followed by a sort on strOrderBy, which goes into the SQL text
  ''' as given, for example "[LastUpdated] DESC, [RequestID]". An empty strOrderBy leaves a dangling
  ''' ORDER BY that the server rejects, and this surfaces as ApplicationException.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtGlobalRequestlog
    Dim lstrCriteria As New Generic.List(Of String)

    Try
      Dim pstrSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp]" & _
       " FROM [GlobalRequestlog]"
      For Each prmParameter As SqlParameter In aspParams
        If Not prmParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParameter.ParameterName)
        End If
        lstrCriteria.Add("[" & prmParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & prmParameter.ParameterName)
      Next
      If lstrCriteria.Count > 0 Then
        pstrSQL &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
      End If
      ' Appended only after the WHERE clause is complete, because SQL requires ORDER BY to follow
      ' WHERE.
      pstrSQL &= " ORDER BY " & strOrderBy

      Using cmdSelect As New SqlCommand(pstrSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using adaSelect As New SqlDataAdapter(cmdSelect)
          Dim pdtData As New clsDtGlobalRequestlog

          adaSelect.Fill(pdtData)
          Return pdtData
        End Using
      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excExc As Exception
      Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & excExc.Message, excExc)
    End Try

  End Function
  ''' <summary>
  ''' Works like GetDataTable, except that parameters whose Value is a String are matched with LIKE.
  ''' Any wildcards the caller puts in the value take effect, and none are added here; non-string
  ''' values, DBNull included, still use =.
  ''' </summary>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtGlobalRequestlog
    Dim lstrCriteria As New Generic.List(Of String)

    Try
      Dim pstrSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp]" & _
       " FROM [GlobalRequestlog]"
      For Each prmParameter As SqlParameter In aspParams
        If Not prmParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParameter.ParameterName)
        End If
        ' The test looks at the runtime value, not at DbType, so an NVarChar parameter whose Value
        ' is Nothing goes to the = branch. For example, @SerialNumber = "AB%" gives
        ' "[SerialNumber] LIKE @SerialNumber", while @StoreID = 5 gives "[StoreID] = @StoreID".
        If TypeOf prmParameter.Value Is String Then
          lstrCriteria.Add("[" & prmParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & prmParameter.ParameterName)
        Else
          lstrCriteria.Add("[" & prmParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & prmParameter.ParameterName)
        End If

      Next
      If lstrCriteria.Count > 0 Then
        pstrSQL &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
      End If

      Using cmdSelect As New SqlCommand(pstrSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using adaSelect As New SqlDataAdapter(cmdSelect)
          Dim pdtData As New clsDtGlobalRequestlog

          adaSelect.Fill(pdtData)
          Return pdtData
        End Using
      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excExc As Exception
      Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & excExc.Message, excExc)
    End Try

  End Function
  ''' <summary>
  ''' Combines GetDataTableLike's choice between LIKE and = with GetDataTableSort's ORDER BY, which
  ''' is taken as given and appended after the finished WHERE clause.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtGlobalRequestlog
    Dim lstrCriteria As New Generic.List(Of String)

    Try
      Dim pstrSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp]" & _
       " FROM [GlobalRequestlog]"
      For Each prmParameter As SqlParameter In aspParams
        If Not prmParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParameter.ParameterName)
        End If
        If TypeOf prmParameter.Value Is String Then
          lstrCriteria.Add("[" & prmParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & prmParameter.ParameterName)
        Else
          lstrCriteria.Add("[" & prmParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & prmParameter.ParameterName)
        End If

      Next
      If lstrCriteria.Count > 0 Then
        pstrSQL &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
      End If
      pstrSQL &= " ORDER BY " & strOrderBy

      Using cmdSelect As New SqlCommand(pstrSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using adaSelect As New SqlDataAdapter(cmdSelect)
          Dim pdtData As New clsDtGlobalRequestlog

          adaSelect.Fill(pdtData)
          Return pdtData
        End Using
      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excExc As Exception
      Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & excExc.Message, excExc)
    End Try

  End Function
#End Region

#Region "Fill DataSet"
  ''' <summary>
  ''' Returns every row of GlobalRequestlog, unfiltered and unordered, inside a
  ''' clsDsGlobalRequestlog. A call with only the connection and transaction binds to this overload
  ''' rather than the ParamArray one, which would build the same query anyway.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsGlobalRequestlog

    Try
      Dim pstrSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp]" & _
       " FROM [GlobalRequestlog]"
      Using cmdSelect As New SqlCommand(pstrSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        Using adaSelect As New SqlDataAdapter(cmdSelect)
          Dim pdsData As New clsDsGlobalRequestlog

          ' The table name passed to Fill sends the rows into the set's table called
          ' "GlobalRequestlog"; if the set has no table by that name, the adapter creates a
          ' separate untyped one.
          adaSelect.Fill(pdsData, "GlobalRequestlog")
          Return pdsData
        End Using
      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excExc As Exception
      Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & excExc.Message, excExc)
    End Try

  End Function

  ''' <summary>
  ''' Unfiltered read of all rows sorted by strOrderBy; ORDER BY follows FROM directly because there
  ''' is no WHERE clause to come first.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsGlobalRequestlog

    Try
      Dim pstrSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp]" & _
       " FROM [GlobalRequestlog] ORDER BY " & strOrderBy
      Using cmdSelect As New SqlCommand(pstrSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        Using adaSelect As New SqlDataAdapter(cmdSelect)
          Dim pdsData As New clsDsGlobalRequestlog

          adaSelect.Fill(pdsData, "GlobalRequestlog")
          Return pdsData
        End Using
      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excExc As Exception
      Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & excExc.Message, excExc)
    End Try

  End Function

  ''' <summary>
  ''' Same equality filter as GetDataTable, but the result is a clsDsGlobalRequestlog filled through
  ''' its named table, for callers that need the set rather than a single table.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsGlobalRequestlog
    Dim lstrCriteria As New Generic.List(Of String)

    Try
      Dim pstrSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp]" & _
       " FROM [GlobalRequestlog]"
      For Each prmParameter As SqlParameter In aspParams
        If Not prmParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParameter.ParameterName)
        End If
        lstrCriteria.Add("[" & prmParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & prmParameter.ParameterName)
      Next
      If lstrCriteria.Count > 0 Then
        pstrSQL &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
      End If

      Using cmdSelect As New SqlCommand(pstrSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using adaSelect As New SqlDataAdapter(cmdSelect)
          Dim pdsData As New clsDsGlobalRequestlog

          adaSelect.Fill(pdsData, "GlobalRequestlog")
          Return pdsData
        End Using
      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excExc As Exception
      Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & excExc.Message, excExc)
    End Try

  End Function

  ''' <summary>
  ''' DataSet form of GetDataTableSort: the equality filter is applied first, then the caller's
  ''' ORDER BY text.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsGlobalRequestlog
    Dim lstrCriteria As New Generic.List(Of String)

    Try
      Dim pstrSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp]" & _
       " FROM [GlobalRequestlog]"
      For Each prmParameter As SqlParameter In aspParams
        If Not prmParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParameter.ParameterName)
        End If
        lstrCriteria.Add("[" & prmParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & prmParameter.ParameterName)
      Next
      If lstrCriteria.Count > 0 Then
        pstrSQL &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
      End If
      pstrSQL &= " ORDER BY " & strOrderBy

      Using cmdSelect As New SqlCommand(pstrSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using adaSelect As New SqlDataAdapter(cmdSelect)
          Dim pdsData As New clsDsGlobalRequestlog

          adaSelect.Fill(pdsData, "GlobalRequestlog")
          Return pdsData
        End Using
      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excExc As Exception
      Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & excExc.Message, excExc)
    End Try

  End Function

  ''' <summary>
  ''' DataSet form of GetDataTableLike; string values match with LIKE and all other values with =.
  ''' </summary>
  Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsGlobalRequestlog
    Dim lstrCriteria As New Generic.List(Of String)

    Try
      Dim pstrSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp]" & _
       " FROM [GlobalRequestlog]"
      For Each prmParameter As SqlParameter In aspParams
        If Not prmParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParameter.ParameterName)
        End If
        If TypeOf prmParameter.Value Is String Then
          lstrCriteria.Add("[" & prmParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & prmParameter.ParameterName)
        Else
          lstrCriteria.Add("[" & prmParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & prmParameter.ParameterName)
        End If

      Next
      If lstrCriteria.Count > 0 Then
        pstrSQL &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
      End If

      Using cmdSelect As New SqlCommand(pstrSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using adaSelect As New SqlDataAdapter(cmdSelect)
          Dim pdsData As New clsDsGlobalRequestlog

          adaSelect.Fill(pdsData, "GlobalRequestlog")
          Return pdsData
        End Using
      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excExc As Exception
      Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & excExc.Message, excExc)
    End Try

  End Function

  ''' <summary>
  ''' DataSet form of GetDataTableLikeSort: LIKE for string values, = otherwise, then the caller's
  ''' ORDER BY text.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsGlobalRequestlog
    Dim lstrCriteria As New Generic.List(Of String)

    Try
      Dim pstrSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp]" & _
       " FROM [GlobalRequestlog]"
      For Each prmParameter As SqlParameter In aspParams
        If Not prmParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParameter.ParameterName)
        End If
        If TypeOf prmParameter.Value Is String Then
          lstrCriteria.Add("[" & prmParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & prmParameter.ParameterName)
        Else
          lstrCriteria.Add("[" & prmParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & prmParameter.ParameterName)
        End If

      Next
      If lstrCriteria.Count > 0 Then
        pstrSQL &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
      End If
      pstrSQL &= " ORDER BY " & strOrderBy

      Using cmdSelect As New SqlCommand(pstrSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using adaSelect As New SqlDataAdapter(cmdSelect)
          Dim pdsData As New clsDsGlobalRequestlog

          adaSelect.Fill(pdsData, "GlobalRequestlog")
          Return pdsData
        End Using
      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excExc As Exception
      Throw New ApplicationException("clsDbGlobalRequestlog.GetDataSet: Error retrieving data from table ""GlobalRequestlog"": " & excExc.Message, excExc)
    End Try

  End Function

  ''' <summary>
  ''' Runs the same unfiltered query as the parameterless GetDataSet and returns all rows of the
  ''' table. It takes no key, so picking one row is left to the caller or to a filtered overload.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsGlobalRequestlog

    Try
      Dim pstrSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp]" & _
       " FROM [GlobalRequestlog]"
      Using cmdSelect As New SqlCommand(pstrSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        Using adaSelect As New SqlDataAdapter(cmdSelect)
          Dim pdsData As New clsDsGlobalRequestlog

          adaSelect.Fill(pdsData, "GlobalRequestlog")
          Return pdsData
        End Using
      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excExc As Exception
      ' This message alone names GetRecord, which lets logs tell its failures apart from those of
      ' GetDataSet.
      Throw New ApplicationException("clsDbGlobalRequestlog.GetRecord: Error retrieving data from table ""GlobalRequestlog"": " & excExc.Message, excExc)
    End Try

  End Function

#End Region

End Class
