' Reads rows of the NORLELIA_ProvencoTrans table through shared methods that each send the same
' five-column SELECT and fill the typed table, row or data set classes. Filtering methods turn
' each SqlParameter's name, minus its '@', into a bracketed column in an AND-joined WHERE clause,
' and they bind the parameter itself as the value. The Like variants compare String values with
' LIKE and all other values with =. The Sort variants append a caller-given ORDER BY only after a
' whole-string pattern check. Every method but GetRecordLike takes the caller's transaction, and
' any failure other than a thread abort comes back as an ApplicationException that carries the
' original exception as its inner exception.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbNORLELIA_ProvencoTrans

  ''' <summary>
  ''' Returns a data set whose "NORLELIA_ProvencoTrans" table holds the rows where every parameter
  ''' matches. It takes no transaction, so it cannot run on a connection with a pending local
  ''' transaction, because SqlClient rejects commands not enlisted in it.
  ''' </summary>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_ProvencoTrans
    Try
      Dim lstConditions As New List(Of String)()
      Dim strSql As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag]" &
       " FROM [NORLELIA_ProvencoTrans]"
      ' Each parameter adds one condition, in array order. A name without a leading '@' stops the
      ' build, and the general handler below catches that ApplicationException and rethrows it
      ' wrapped, so the caller finds it as the InnerException.
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then _
         Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " &
         spParam.ParameterName)
        ' Only a value whose runtime type is String gets LIKE, so wildcards such as '%' must
        ' already be in the value, while numbers, dates and DBNull fall to =. Example:
        ' @ProvencoTransNo holding "AB%" gives [ProvencoTransNo] LIKE @ProvencoTransNo.
        If TypeOf spParam.Value Is String Then
          lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstConditions.Count > 0 Then
        ' With @ProvencoTransNo as a String and @ProFlag as an Integer, the text ends in WHERE
        ' [ProvencoTransNo] LIKE @ProvencoTransNo AND [ProFlag] = @ProFlag. With no parameters, no
        ' WHERE is added and every row is returned.
        strSql &= " WHERE " & Join(lstConditions.ToArray(), " AND ")
      End If

      Using cmSelect As New SqlCommand(strSql, scConnection)
        ' Fifteen seconds per command; a timeout surfaces as a SqlException and is wrapped like
        ' any other failure.
        cmSelect.CommandTimeout = 15
        ' The caller's own SqlParameter objects are attached, so each placeholder written into the
        ' WHERE text binds to the value of the parameter it was built from.
        cmSelect.Parameters.AddRange(aspParams)
        Using daSelect As New SqlDataAdapter(cmSelect)
          Dim dsResults As New clsDsNORLELIA_ProvencoTrans()
          ' Filling under this source table name puts the rows into the data set's table of that
          ' name, which Fill creates if none exists.
          daSelect.Fill(dsResults, "NORLELIA_ProvencoTrans")
          Return dsResults
        End Using
      End Using
    Catch expException As Threading.ThreadAbortException
      ' A thread abort is rethrown untouched instead of reaching the general handler, which would
      ' wrap it in an ApplicationException.
      Throw
    Catch expException As Exception
      ' The message keeps the underlying error text, and the original exception is kept as
      ' InnerException for callers that need the SqlException details.
      Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetRecord: Error " &
       "retrieving data from table ""NORLELIA_ProvencoTrans"": " & expException.Message, expException)
    End Try
  End Function
  ''' <summary>
  ''' Returns the first row of the unfiltered table, or Nothing when the table is empty. The SELECT
  ''' has no ORDER BY, so SQL Server gives no guarantee which row comes first when several exist.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction) As clsDrNORLELIA_ProvencoTrans
    Dim drResult As clsDrNORLELIA_ProvencoTrans = Nothing
    Try
      Dim strSql As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag]" &
       " FROM [NORLELIA_ProvencoTrans]"
      ' The transaction argument must be the connection's pending local transaction when one
      ' exists, or Nothing when none does; SqlClient refuses to run the command otherwise.
      Using cmSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmSelect.CommandTimeout = 15
        Using daSelect As New SqlDataAdapter(cmSelect)
          ' The temporary typed table is disposed after its first row is taken. The returned row
          ' stays reachable through drResult, and all other fetched rows are dropped.
          Using dtResult As New clsDtNORLELIA_ProvencoTrans()
            daSelect.Fill(dtResult)
            If dtResult.Rows.Count > 0 Then
              ' DirectCast depends on the typed table producing rows of the typed row class; a
              ' mismatch raises InvalidCastException, which the handler below wraps.
              drResult = DirectCast(dtResult.Rows(0), clsDbNORLELIA_ProvencoTrans.clsDrNORLELIA_ProvencoTrans)
            End If
          End Using
        End Using
      End Using
    Catch expException As Threading.ThreadAbortException
      Throw
    Catch expException As Exception
      Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataRow: Error " &
       "retrieving data from table ""NORLELIA_ProvencoTrans"": " & expException.Message, expException)
    End Try
    ' An empty result gives Nothing rather than an exception, so callers must test for it.
    Return drResult
  End Function
  ''' <summary>
  ''' Exact-match lookup: every parameter becomes an equality test, so strings are compared whole
  ''' with no wildcards. The first of possibly several matches is returned, or Nothing if none
  ''' match.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_ProvencoTrans
    Dim drResult As clsDrNORLELIA_ProvencoTrans = Nothing
    Try
      Dim lstConditions As New List(Of String)()
      Dim strSql As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag]" &
       " FROM [NORLELIA_ProvencoTrans]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then _
         Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " &
         spParam.ParameterName)
        ' Example: a single @ID parameter holding 42 yields WHERE [ID] = @ID. A DBNull value is
        ' also compared with =, which matches no row under SQL Server's default ANSI_NULLS
        ' setting.
        lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstConditions.Count > 0 Then
        strSql &= " WHERE " & Join(lstConditions.ToArray(), " AND ")
      End If

      Using cmSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmSelect.CommandTimeout = 15
        cmSelect.Parameters.AddRange(aspParams)
        Using daSelect As New SqlDataAdapter(cmSelect)
          Using dtResult As New clsDtNORLELIA_ProvencoTrans()
            daSelect.Fill(dtResult)
            If dtResult.Rows.Count > 0 Then
              drResult = DirectCast(dtResult.Rows(0), clsDbNORLELIA_ProvencoTrans.clsDrNORLELIA_ProvencoTrans)
            End If
          End Using
        End Using
      End Using
    Catch expException As Threading.ThreadAbortException
      Throw
    Catch expException As Exception
      Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataRow: Error " &
       "retrieving data from table ""NORLELIA_ProvencoTrans"": " & expException.Message, expException)
    End Try
    Return drResult
  End Function
  ''' <summary>
  ''' Works like GetDataRow with parameters, but String values are matched with LIKE. It still
  ''' returns only the first matching row, or Nothing.
  ''' </summary>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_ProvencoTrans
    Dim drResult As clsDrNORLELIA_ProvencoTrans = Nothing
    Try
      Dim lstConditions As New List(Of String)()
      Dim strSql As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag]" &
       " FROM [NORLELIA_ProvencoTrans]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then _
         Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " &
         spParam.ParameterName)
        ' The choice between LIKE and = is made per parameter, so one call can mix pattern tests
        ' and exact tests in the same AND-joined clause.
        If TypeOf spParam.Value Is String Then
          lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstConditions.Count > 0 Then
        strSql &= " WHERE " & Join(lstConditions.ToArray(), " AND ")
      End If

      Using cmSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmSelect.CommandTimeout = 15
        cmSelect.Parameters.AddRange(aspParams)
        Using daSelect As New SqlDataAdapter(cmSelect)
          Using dtResult As New clsDtNORLELIA_ProvencoTrans()
            daSelect.Fill(dtResult)
            If dtResult.Rows.Count > 0 Then
              drResult = DirectCast(dtResult.Rows(0), clsDbNORLELIA_ProvencoTrans.clsDrNORLELIA_ProvencoTrans)
            End If
          End Using
        End Using
      End Using
    Catch expException As Threading.ThreadAbortException
      Throw
    Catch expException As Exception
      Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataRow: Error " &
       "retrieving data from table ""NORLELIA_ProvencoTrans"": " & expException.Message, expException)
    End Try
    Return drResult
  End Function
  ''' <summary>
  ''' Unlike the row methods, this returns the filled table undisposed, and the caller owns it.
  ''' Every row of the table is loaded into memory.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction) As clsDtNORLELIA_ProvencoTrans
    Try
      Dim strSql As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag]" &
       " FROM [NORLELIA_ProvencoTrans]"
      Using cmSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmSelect.CommandTimeout = 15
        Using daSelect As New SqlDataAdapter(cmSelect)
          Dim tblResults As New clsDtNORLELIA_ProvencoTrans()
          daSelect.Fill(tblResults)
          Return tblResults
        End Using
      End Using
    Catch expException As Threading.ThreadAbortException
      Throw
    Catch expException As Exception
      Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataTable: Error " &
       "retrieving data from table ""NORLELIA_ProvencoTrans"": " & expException.Message, expException)
    End Try
  End Function
  ''' <summary>
  ''' Returns all rows ordered by strOrderBy. That text is pasted into the SQL rather than bound as
  ''' a parameter, so it is checked first.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction) As clsDtNORLELIA_ProvencoTrans
    Try
      ' The pattern accepts only a comma-separated list of column names, each a bare word or a
      ' bracketed name of word characters and spaces, optionally dotted and followed by ASC or
      ' DESC in any case. Example: "[ProvencoTransNo] desc, ID" passes, while "ID; DELETE" fails
      ' on the semicolon and throws before any command is created; the handler below then wraps
      ' that exception.
      If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then _
       Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      Dim strSql As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag]" &
       " FROM [NORLELIA_ProvencoTrans]"
      ' This overload has no WHERE, so the ORDER BY follows the FROM clause directly.
      strSql &= " ORDER BY " & strOrderBy
      Using cmSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmSelect.CommandTimeout = 15
        Using daSelect As New SqlDataAdapter(cmSelect)
          Dim tblResults As New clsDtNORLELIA_ProvencoTrans()
          daSelect.Fill(tblResults)
          Return tblResults
        End Using
      End Using
    Catch expException As Threading.ThreadAbortException
      Throw
    Catch expException As Exception
      Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataTable: Error " &
       "retrieving data from table ""NORLELIA_ProvencoTrans"": " & expException.Message, expException)
    End Try
  End Function
  ''' <summary>
  ''' Equality-filtered table: each parameter must match its column exactly, and all matching rows
  ''' are returned in a table the caller owns.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_ProvencoTrans
    Try
      Dim lstConditions As New List(Of String)()
      Dim strSql As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag]" &
       " FROM [NORLELIA_ProvencoTrans]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then _
         Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " &
         spParam.ParameterName)
        lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstConditions.Count > 0 Then
        strSql &= " WHERE " & Join(lstConditions.ToArray(), " AND ")
      End If

      Using cmSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmSelect.CommandTimeout = 15
        cmSelect.Parameters.AddRange(aspParams)
        Using daSelect As New SqlDataAdapter(cmSelect)
          Dim tblResults As New clsDtNORLELIA_ProvencoTrans()
          daSelect.Fill(tblResults)
          Return tblResults
        End Using
      End Using
    Catch expException As Threading.ThreadAbortException
      Throw
    Catch expException As Exception
      Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataTable: Error " &
       "retrieving data from table ""NORLELIA_ProvencoTrans"": " & expException.Message, expException)
    End Try
  End Function
  ''' <summary>
  ''' Combines the equality WHERE of GetDataTable with the checked ORDER BY of GetDataTableSort.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_ProvencoTrans
    Try
      Dim lstConditions As New List(Of String)()
      Dim strSql As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag]" &
       " FROM [NORLELIA_ProvencoTrans]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then _
         Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " &
         spParam.ParameterName)
        lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstConditions.Count > 0 Then
        strSql &= " WHERE " & Join(lstConditions.ToArray(), " AND ")
      End If
      ' The sort text is checked after the WHERE is built but before any command exists, so a bad
      ' sort expression fails without touching the database.
      If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then _
       Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      ' T-SQL requires ORDER BY to follow the WHERE clause, so it is appended last.
      strSql &= " ORDER BY " & strOrderBy

      Using cmSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmSelect.CommandTimeout = 15
        cmSelect.Parameters.AddRange(aspParams)
        Using daSelect As New SqlDataAdapter(cmSelect)
          Dim tblResults As New clsDtNORLELIA_ProvencoTrans()
          daSelect.Fill(tblResults)
          Return tblResults
        End Using
      End Using
    Catch expException As Threading.ThreadAbortException
      Throw
    Catch expException As Exception
      Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataTable: Error " &
       "retrieving data from table ""NORLELIA_ProvencoTrans"": " & expException.Message, expException)
    End Try
  End Function
  ''' <summary>
  ''' Returns every row matching all parameters, with String values tested by LIKE and all others by
  ''' =, in a table the caller owns.
  ''' </summary>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_ProvencoTrans
    Try
      Dim lstConditions As New List(Of String)()
      Dim strSql As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag]" &
       " FROM [NORLELIA_ProvencoTrans]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then _
         Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " &
         spParam.ParameterName)
        If TypeOf spParam.Value Is String Then
          lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstConditions.Count > 0 Then
        strSql &= " WHERE " & Join(lstConditions.ToArray(), " AND ")
      End If

      Using cmSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmSelect.CommandTimeout = 15
        cmSelect.Parameters.AddRange(aspParams)
        Using daSelect As New SqlDataAdapter(cmSelect)
          Dim tblResults As New clsDtNORLELIA_ProvencoTrans()
          daSelect.Fill(tblResults)
          Return tblResults
        End Using
      End Using
    Catch expException As Threading.ThreadAbortException
      Throw
    Catch expException As Exception
      Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataTable: Error " &
       "retrieving data from table ""NORLELIA_ProvencoTrans"": " & expException.Message, expException)
    End Try
  End Function
  ''' <summary>
  ''' Pattern-filtered and sorted: the LIKE-or-equals WHERE of GetDataTableLike, followed by the
  ''' checked ORDER BY.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_ProvencoTrans
    Try
      Dim lstConditions As New List(Of String)()
      Dim strSql As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag]" &
       " FROM [NORLELIA_ProvencoTrans]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then _
         Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " &
         spParam.ParameterName)
        If TypeOf spParam.Value Is String Then
          lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstConditions.Count > 0 Then
        strSql &= " WHERE " & Join(lstConditions.ToArray(), " AND ")
      End If
      If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then _
       Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      ' Example: with @ProvencoTransNo holding "A%" and strOrderBy "ID DESC", the statement ends
      ' WHERE [ProvencoTransNo] LIKE @ProvencoTransNo ORDER BY ID DESC.
      strSql &= " ORDER BY " & strOrderBy

      Using cmSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmSelect.CommandTimeout = 15
        cmSelect.Parameters.AddRange(aspParams)
        Using daSelect As New SqlDataAdapter(cmSelect)
          Dim tblResults As New clsDtNORLELIA_ProvencoTrans()
          daSelect.Fill(tblResults)
          Return tblResults
        End Using
      End Using
    Catch expException As Threading.ThreadAbortException
      Throw
    Catch expException As Exception
      Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataTable: Error " &
       "retrieving data from table ""NORLELIA_ProvencoTrans"": " & expException.Message, expException)
    End Try
  End Function
  ''' <summary>
  ''' Returns every row as a typed data set, filled into its "NORLELIA_ProvencoTrans" table.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction) As clsDsNORLELIA_ProvencoTrans
    Try
      Dim strSql As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag]" &
       " FROM [NORLELIA_ProvencoTrans]"
      Using cmSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmSelect.CommandTimeout = 15
        Using daSelect As New SqlDataAdapter(cmSelect)
          Dim dsResults As New clsDsNORLELIA_ProvencoTrans()
          ' Unlike GetRecordLike, this enlists in the caller's transaction and applies no filter,
          ' so the data set's table receives every row.
          daSelect.Fill(dsResults, "NORLELIA_ProvencoTrans")
          Return dsResults
        End Using
      End Using
    Catch expException As Threading.ThreadAbortException
      Throw
    Catch expException As Exception
      Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataSet: Error " &
       "retrieving data from table ""NORLELIA_ProvencoTrans"": " & expException.Message, expException)
    End Try
  End Function

End Class
