' Reads rows from the VersionHistory table, returning either a typed DataSet or a single typed
' row. The multi-row methods build a WHERE clause from the caller's SqlParameter names, where
' "@Col" becomes "[Col] = @Col" joined with AND. They then attach those same parameters to the
' command, so each placeholder binds to the object it was built from. The Like variants switch to
' LIKE for string values, and the Sort variants check the ORDER BY text against a regex before
' appending it. The DataSet methods open their own connection from Settings.RmsConnectionString,
' while the DataRow methods run on a connection the caller supplies and keep only the first row.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbVersionHistory

#Region "Methods - Data - Get - VersionHistory - Many"

  ''' <summary>
  ''' Get all records from the table
  ''' </summary>
  ''' <returns>DataSet</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsVersionHistory
    ' Stays Nothing until the adapter is built. Every failure is rethrown, so a normal return
    ' always carries a DataSet, which is empty when no row matches.
    Dim dsDataSet As clsDsVersionHistory = Nothing
    Try
      Dim aslstWhere As New List(Of String)
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"

      ' Each parameter name doubles as a column name. Parameter "@StoreID" gives "[StoreID] =
      ' @StoreID", and adding "@Version" makes the clause "[StoreID] = @StoreID AND [Version] =
      ' @Version".
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          ' This is thrown inside the Try, so the caller receives it wrapped in the outer
          ' ApplicationException below, with this message appended to the "Error retrieving data"
          ' text.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Trim removes "@" from both ends of the name, so "@StoreID" yields the bracketed column
        ' "[StoreID]".
        aslstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' With no parameters the WHERE is left off and every row of the table is returned.
      If aslstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")
      End If

      ' The Using block disposes the connection even when Open, Fill or the parameter check
      ' throws.
      Using scCN As New SqlConnection(Settings.RmsConnectionString)
        scCN.Open()
        Using scCmd As SqlCommand = New SqlCommand(strSql, scCN)
          ' The timeout is in seconds: a query running longer than 15 s raises a SqlException,
          ' which the outer Catch wraps.
          scCmd.CommandTimeout = 15
          ' Parameters bind by name, so their order in the array does not have to match the order
          ' of the WHERE terms.
          scCmd.Parameters.AddRange(aspParams)
          Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCmd)
            dsDataSet = New clsDsVersionHistory
            ' Fill loads the result into the DataSet's table named "VersionHistory", the same name
            ' as the source table in the SELECT.
            sdaAdapter.Fill(dsDataSet, "VersionHistory")
          End Using
        End Using
        scCN.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      ' ThreadAbortException is passed on unwrapped. Every other exception is wrapped with the
      ' method context, and the original is kept as InnerException.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.GetDataSet: " & _
      "Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
    End Try
    ' Reached only after a successful Fill, because every error path throws.
    Return dsDataSet
  End Function

  ''' <summary>
  ''' Get all records from the table, sorted
  ''' </summary>
  ''' <param name="strOrderBy">Columns to sort by</param>
  ''' <returns>DataSet</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsVersionHistory
    Dim dsDataSet As clsDsVersionHistory = Nothing
    Try
      Dim aslstWhere As New List(Of String)
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"

      ' The WHERE clause is built the same way as in GetDataSet, before the sort text is checked.
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        aslstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If aslstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")
      End If
      ' Accepts a comma-separated list of column references. Each one is a bare word or a
      ' bracketed name of word characters and spaces, may be dotted into several parts, and may be
      ' followed by ASC or DESC in any case. "[Date] DESC, ID" passes, while "LEN(Version)" fails
      ' because parentheses are not allowed.
      If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        ' Rejected before any connection is opened. Like the parameter-name check, it reaches the
        ' caller wrapped by the outer Catch.
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If
      ' With Nothing or an empty string no ORDER BY is added and the rows come back unsorted.
      If Not String.IsNullOrEmpty(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

      Using scCN As New SqlConnection(Settings.RmsConnectionString)
        scCN.Open()
        Using scCmd As SqlCommand = New SqlCommand(strSql, scCN)
          scCmd.CommandTimeout = 15
          scCmd.Parameters.AddRange(aspParams)
          Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCmd)
            dsDataSet = New clsDsVersionHistory
            ' Rows arrive in the order given by the validated ORDER BY. With no sort text they
            ' come in whatever order the server produces.
            sdaAdapter.Fill(dsDataSet, "VersionHistory")
          End Using
        End Using
        scCN.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      ' Same rethrow rule as GetDataSet: only thread aborts escape unwrapped.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.GetDataSet: " & _
      "Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
    End Try
    Return dsDataSet
  End Function

  ''' <summary>
  ''' Get all records from the table, LIKE matched
  ''' </summary>
  ''' <returns>DataSet</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsVersionHistory
    Dim dsDataSet As clsDsVersionHistory = Nothing
    Try
      Dim aslstWhere As New List(Of String)
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The choice depends on the runtime type of Value. A String gives LIKE, so the caller
        ' supplies any wildcards: "@Description" = "Init%" matches descriptions starting with
        ' "Init". An Integer 5 for "@StoreID" gives "[StoreID] = @StoreID".
        If TypeOf (spParam.Value) Is String Then
          aslstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          ' Non-string values, including DBNull, take the equality branch.
          aslstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If aslstWhere.Count > 0 Then
        ' Mixed terms are still joined with AND, for example "[Description] LIKE @Description AND
        ' [StoreID] = @StoreID".
        strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")
      End If

      Using scCN As New SqlConnection(Settings.RmsConnectionString)
        scCN.Open()
        Using scCmd As SqlCommand = New SqlCommand(strSql, scCN)
          scCmd.CommandTimeout = 15
          ' The LIKE pattern travels as a parameter value, so any % or _ inside it is a wildcard
          ' and not part of the SQL text.
          scCmd.Parameters.AddRange(aspParams)
          Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCmd)
            dsDataSet = New clsDsVersionHistory
            sdaAdapter.Fill(dsDataSet, "VersionHistory")
          End Using
        End Using
        scCN.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.GetDataSet: " & _
      "Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
    End Try
    ' Returns the filled DataSet, or throws on any failure as the other methods do.
    Return dsDataSet
  End Function

  ''' <summary>
  ''' Get all records from the table, LIKE matched, sorted
  ''' </summary>
  ''' <param name="strOrderBy">Columns to sort by</param>
  ''' <returns>DataSet</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsVersionHistory
    Dim dsDataSet As clsDsVersionHistory = Nothing
    Try
      Dim aslstWhere As New List(Of String)
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Same string-versus-other rule as GetDataSetLike: strings use LIKE and everything else
        ' uses equality.
        If TypeOf (spParam.Value) Is String Then
          aslstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          aslstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If aslstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")
      End If
      ' The sort text is checked only after the WHERE terms are built, and ORDER BY is appended
      ' after WHERE so the clauses stay in valid SQL order.
      If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If
      ' As in GetDataSetSort, Nothing or an empty string adds no ORDER BY.
      If Not String.IsNullOrEmpty(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

      Using scCN As New SqlConnection(Settings.RmsConnectionString)
        scCN.Open()
        Using scCmd As SqlCommand = New SqlCommand(strSql, scCN)
          scCmd.CommandTimeout = 15
          scCmd.Parameters.AddRange(aspParams)
          Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCmd)
            dsDataSet = New clsDsVersionHistory
            ' The result is filtered by the LIKE and equality terms and sorted by the validated
            ' columns.
            sdaAdapter.Fill(dsDataSet, "VersionHistory")
          End Using
        End Using
        scCN.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.GetDataSet: " & _
      "Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
    End Try
    ' Returns the filled DataSet, or throws on any failure as the other methods do.
    Return dsDataSet
  End Function

#End Region

#Region "Methods - Data - Get - VersionHistory - Single - ByValue"

  ''' <summary>
  ''' Get a record from the table
  ''' </summary>
  ''' <param name="intID">ID field</param>
  ''' <returns>DataSet of one record, or empty DataSet</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsVersionHistory
    Dim dsDataSet As clsDsVersionHistory = Nothing
    Try
      ' The query text is fixed, so only the ID value changes between calls. AddWithValue infers
      ' an integer SQL type from the Integer argument.
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]" & _
      " WHERE [ID] = @ID"

      Using scCN As New SqlConnection(Settings.RmsConnectionString)
        scCN.Open()
        Using scCmd As SqlCommand = New SqlCommand(strSql, scCN)
          scCmd.CommandTimeout = 15
          scCmd.Parameters.AddWithValue("@ID", intID)
          Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCmd)
            dsDataSet = New clsDsVersionHistory
            ' A missing ID leaves the VersionHistory table empty instead of returning Nothing.
            sdaAdapter.Fill(dsDataSet, "VersionHistory")
          End Using
        End Using
        scCN.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.GetDataSet: " & _
      "Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
    End Try
    ' Returns the filled DataSet, or throws on any failure as the other methods do.
    Return dsDataSet
  End Function

  ''' <summary>
  ''' Get a record from the table, sorted
  ''' </summary>
  ''' <param name="strOrderBy">Columns to sort by</param>
  ''' <param name="intID">ID field</param>
  ''' <returns>DataSet of one record, or empty DataSet</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsVersionHistory
    Dim dsDataSet As clsDsVersionHistory = Nothing
    Try
      ' Here the sort text is validated before the SQL is built. Because the filter is a single
      ' ID, the ORDER BY only affects results when more than one row shares that ID.
      If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If
      ' Nothing or an empty string adds no ORDER BY.
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]" & _
      " WHERE [ID] = @ID"
      If Not String.IsNullOrEmpty(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

      Using scCN As New SqlConnection(Settings.RmsConnectionString)
        scCN.Open()
        Using scCmd As SqlCommand = New SqlCommand(strSql, scCN)
          scCmd.CommandTimeout = 15
          scCmd.Parameters.AddWithValue("@ID", intID)
          Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCmd)
            dsDataSet = New clsDsVersionHistory
            ' Loads into the same table name as the other methods, so callers read the result the
            ' same way.
            sdaAdapter.Fill(dsDataSet, "VersionHistory")
          End Using
        End Using
        scCN.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.GetDataSet: " & _
      "Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
    End Try
    ' Returns the filled DataSet, or throws on any failure as the other methods do.
    Return dsDataSet
  End Function

#End Region

#Region "Methods - Data - Get - VersionHistory - Single - WhereClause"

  ''' <summary>
  ''' Get a record from the table
  ''' </summary>
  ''' <returns>DataSet of one record, or empty DataSet</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsVersionHistory
    Dim dsDataSet As clsDsVersionHistory = Nothing
    Try
      ' Runs the same query and returns the same result as GetDataSet(intID); only the error
      ' message prefix differs.
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]" & _
      " WHERE [ID] = @ID"

      Using scCN As New SqlConnection(Settings.RmsConnectionString)
        scCN.Open()
        Using scCmd As SqlCommand = New SqlCommand(strSql, scCN)
          scCmd.CommandTimeout = 15
          scCmd.Parameters.AddWithValue("@ID", intID)
          Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCmd)
            dsDataSet = New clsDsVersionHistory
            sdaAdapter.Fill(dsDataSet, "VersionHistory")
          End Using
        End Using
        scCN.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.GetRecord: " & _
      "Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
    End Try
    ' Returns the filled DataSet, or throws on any failure as the other methods do.
    Return dsDataSet
  End Function

  ''' <summary>
  ''' Get a record from the table
  ''' </summary>
  ''' <returns>DataSet of one record, or empty DataSet</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsVersionHistory
    Dim dsDataSet As clsDsVersionHistory = Nothing
    Try
      ' The WHERE clause is built exactly as in GetDataSet(aspParams). Nothing here limits the row
      ' count, so every matching row is returned.
      Dim aslstWhere As New List(Of String)
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        aslstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If aslstWhere.Count > 0 Then
        ' With no parameters this returns the whole table.
        strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")
      End If

      Using scCN As New SqlConnection(Settings.RmsConnectionString)
        scCN.Open()
        Using scCmd As SqlCommand = New SqlCommand(strSql, scCN)
          scCmd.CommandTimeout = 15
          scCmd.Parameters.AddRange(aspParams)
          Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCmd)
            dsDataSet = New clsDsVersionHistory
            sdaAdapter.Fill(dsDataSet, "VersionHistory")
          End Using
        End Using
        scCN.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.GetRecord: " & _
      "Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
    End Try
    ' Returns the filled DataSet, or throws on any failure as the other methods do.
    Return dsDataSet
  End Function

  ''' <summary>
  ''' Get a record from the table, partial match, LIKE matching
  ''' </summary>
  ''' <returns>DataSet of one record, or empty DataSet</returns>
  ''' <remarks>Equality for string types is LIKE matched</remarks>
  Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsVersionHistory
    Dim dsDataSet As clsDsVersionHistory = Nothing
    Try
      Dim aslstWhere As New List(Of String)
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Strings are LIKE matched and all other values use equality. Without a wildcard in the
        ' string, LIKE still matches the whole value, apart from any _ it contains.
        If TypeOf (spParam.Value) Is String Then
          aslstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          aslstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If aslstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")
      End If

      Using scCN As New SqlConnection(Settings.RmsConnectionString)
        scCN.Open()
        Using scCmd As SqlCommand = New SqlCommand(strSql, scCN)
          scCmd.CommandTimeout = 15
          ' The LIKE and equality placeholders bind to these same parameter objects by name.
          scCmd.Parameters.AddRange(aspParams)
          Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCmd)
            dsDataSet = New clsDsVersionHistory
            sdaAdapter.Fill(dsDataSet, "VersionHistory")
          End Using
        End Using
        scCN.Close()
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.GetRecord: " & _
      "Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
    End Try
    ' Returns the filled DataSet, or throws on any failure as the other methods do.
    Return dsDataSet
  End Function

#End Region

#Region "Methods - Data - Get - VersionHistory - Data Row"

  ''' <summary>
  ''' Get a DataRow from the table
  ''' </summary>
  ''' <param name="scConnection">SqlConnection to work within</param>
  ''' <returns>clsDrVersionHistory, or Nothing</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataRow( _
      ByVal scConnection As SqlConnection) As clsDbVersionHistory.clsDrVersionHistory
    ' Stays Nothing when the query returns no rows.
    Dim drRecord As clsDbVersionHistory.clsDrVersionHistory = Nothing
    Try
      ' There is no WHERE and no ORDER BY, so the row kept is whichever one the server returns
      ' first.
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"
      ' Uses the caller's connection and does not dispose it. SqlDataAdapter.Fill opens a closed
      ' connection and closes it again afterwards, while an open one is left open.
      Using scCmd As SqlCommand = New SqlCommand(strSql, scConnection)
        scCmd.CommandTimeout = 15
        Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCmd)
          ' Only want one record returned, so no need to add any further IDs
          Using dtDataTable As New clsDbVersionHistory.clsDtVersionHistory
            ' Fills the typed table directly instead of a DataSet.
            sdaAdapter.Fill(dtDataTable)
            If dtDataTable.Rows.Count > 0 Then
              ' DirectCast relies on the typed table producing clsDrVersionHistory rows. Any
              ' further rows are ignored.
              drRecord = DirectCast(dtDataTable.Rows(0), clsDbVersionHistory.clsDrVersionHistory)
            End If
          End Using
        End Using
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      ' Same rethrow rule as the other methods: only thread aborts escape unwrapped.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.GetDataRow: " & _
      "Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
    End Try
    ' Returns the first row, or Nothing when the table is empty.
    Return drRecord

  End Function

  ''' <summary>
  ''' Get a DataRow from the table
  ''' </summary>
  ''' <returns>clsDrVersionHistory, or Nothing</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataRow( _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDbVersionHistory.clsDrVersionHistory
    ' Stays Nothing when no row matches the equality terms.
    Dim drRecord As clsDbVersionHistory.clsDrVersionHistory = Nothing
    Try
      ' Only want one record returned, so no need to add any further IDs
      Dim aslstWhere As New List(Of String)
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID] FROM [VersionHistory]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Each parameter name becomes an equality term, as in GetDataSet(aspParams). There is no
        ' LIKE branch here.
        aslstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If aslstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")
      End If
      ' Runs on the caller's connection, with the same open and close behaviour as the
      ' parameterless GetDataRow.
      Using scCmd As SqlCommand = New SqlCommand(strSql, scConnection)
        scCmd.CommandTimeout = 15
        scCmd.Parameters.AddRange(aspParams)
        Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCmd)
          Using dtDataTable As New clsDbVersionHistory.clsDtVersionHistory
            sdaAdapter.Fill(dtDataTable)
            If dtDataTable.Rows.Count > 0 Then
              ' When several rows match, only the first is kept and the rest are dropped.
              drRecord = DirectCast(dtDataTable.Rows(0), clsDbVersionHistory.clsDrVersionHistory)
            End If
          End Using
        End Using
      End Using

    Catch exThread As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVersionHistory.GetDataRow: " & _
      "Error retrieving data from table ""VersionHistory"": " & ex.Message, ex)
    End Try
    ' Returns the first matching row, or Nothing when none matched.
    Return drRecord

  End Function

#End Region

End Class
