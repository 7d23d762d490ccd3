' Reads and clears rows of the NORLELIA_ChangedTenders table, and filters typed tables that are
' already loaded in memory. The database readers start from a fixed SELECT of seven columns and
' add a WHERE clause built from the SqlParameter names, with each name minus its '@' used as the
' column. Some readers also add an ORDER BY that must first pass a pattern check. They fill a new
' typed dataset through a SqlDataAdapter, using the caller's connection and transaction. The
' Delete overloads remove every row, and the Lookup methods turn the same parameter convention
' into a DataTable.Select filter with literal values.
Imports ValtaVio.modDeclarations
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions


Partial Friend NotInheritable Class clsDbNORLELIA_ChangedTenders

  ''' <summary>
  ''' Returns a new dataset holding the rows where each parameter's column equals its value, with
  ''' the tests joined by AND; with no parameters no WHERE is added and every row is returned.
  ''' stTransaction may be Nothing, but when given it must belong to scConnection.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_ChangedTenders

    Try
      ' Build a WHERE clause
      Dim alsWhere As New List(Of String)
      Dim spParam As SqlParameter
      Dim strSql As String = _
        "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"
      For Each spParam In aspParams
        ' The parameter name serves as both the SQL placeholder and, once the '@' is removed, the
        ' column name, so a name without '@' is rejected before any SQL is built.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
            "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Trim("@"c) removes '@' from both ends, so "@TenderId" produces "[TenderId] = @TenderId";
        ' the value stays in the parameter and is never concatenated into the SQL text.
        alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' With two parameters this gives " WHERE [BatchNumber] = @BatchNumber AND [TenderId] =
      ' @TenderId"; an empty list leaves the plain SELECT.
      If alsWhere.Count > 0 Then strSql &= " WHERE " & Join(alsWhere.ToArray, " AND ")

      Using scmdCmd As New SqlCommand(strSql, scConnection, stTransaction)
        ' A query that runs longer than 15 seconds raises a timeout SqlException, which the
        ' general catch below wraps.
        scmdCmd.CommandTimeout = 15
        ' The command keeps these same SqlParameter objects in its collection, and a SqlParameter
        ' can belong to only one collection, so passing the same objects to a second call fails.
        scmdCmd.Parameters.AddRange(aspParams)
        Using sdaDa As New SqlDataAdapter(scmdCmd)
          Dim dsDs As New clsDsNORLELIA_ChangedTenders
          ' Fill writes the results into the dataset table named "NORLELIA_ChangedTenders"; a new
          ' dataset is created on each call, so the caller owns the returned data.
          sdaDa.Fill(dsDs, "NORLELIA_ChangedTenders")
          Return dsDs
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      ' The thread abort is rethrown unchanged so it is not wrapped by the general catch that
      ' follows.
      Throw
    Catch ex As Exception
      ' The wrapped exception keeps the original as InnerException, so SQL error details are still
      ' available to the caller.
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function
  ''' <summary>
  ''' Works like GetDataSet but may also append an ORDER BY; strOrderBy may be Nothing, empty or
  ''' whitespace to leave the rows unsorted.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_ChangedTenders

    Try
      ' Build a WHERE clause
      Dim alsWhere As New List(Of String)
      Dim spParam As SqlParameter
      Dim strSql As String = _
        "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
            "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If alsWhere.Count > 0 Then strSql &= " WHERE " & Join(alsWhere.ToArray, " AND ")
      ' Because the text is appended verbatim, it must be a comma-separated list of column names.
      ' Each name is a bare word or a bracketed name that may contain spaces, may be dotted, and
      ' may end in ASC or DESC in any case; "[Updated] DESC, ID" passes, while "Amount + 1" fails
      ' because '+' is not allowed.
      If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException( _
          "Invalid ORDER BY clause: " & strOrderBy)
      ' Whitespace-only text passes the pattern but is skipped here, so an empty ORDER BY is never
      ' emitted; it comes after the WHERE clause, as SQL requires.
      If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then strSql &= " ORDER BY " & strOrderBy

      Using scmdCmd As New SqlCommand(strSql, scConnection, stTransaction)
        scmdCmd.CommandTimeout = 15
        scmdCmd.Parameters.AddRange(aspParams)
        Using sdaDa As New SqlDataAdapter(scmdCmd)
          Dim dsDs As New clsDsNORLELIA_ChangedTenders
          sdaDa.Fill(dsDs, "NORLELIA_ChangedTenders")
          Return dsDs
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function

  Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_ChangedTenders

    Try
      ' Build a WHERE clause
      Dim alsWhere As New List(Of String)
      Dim spParam As SqlParameter
      Dim strSql As String = _
        "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
            "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' The test is on the runtime type of Value, so Nothing or DBNull goes to the '=' branch.
        ' Under SQL Server's default ANSI_NULLS setting a comparison with NULL is never true, so
        ' such a parameter matches no rows.
        If TypeOf spParam.Value Is String Then
          alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If alsWhere.Count > 0 Then strSql &= " WHERE " & Join(alsWhere.ToArray, " AND ")

      Using scmdCmd As New SqlCommand(strSql, scConnection, stTransaction)
        scmdCmd.CommandTimeout = 15
        scmdCmd.Parameters.AddRange(aspParams)
        Using sdaDa As New SqlDataAdapter(scmdCmd)
          Dim dsDs As New clsDsNORLELIA_ChangedTenders
          sdaDa.Fill(dsDs, "NORLELIA_ChangedTenders")
          Return dsDs
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function
  ''' <summary>
  ''' Combines the LIKE rule of GetDataSetLike with the validated ORDER BY of GetDataSetSort; WHERE
  ''' is built first and ORDER BY appended after it.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_ChangedTenders

    Try
      ' Build a WHERE clause
      Dim alsWhere As New List(Of String)
      Dim spParam As SqlParameter
      Dim strSql As String = _
        "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
            "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        If TypeOf spParam.Value Is String Then
          alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If alsWhere.Count > 0 Then strSql &= " WHERE " & Join(alsWhere.ToArray, " AND ")
      ' The same pattern as in GetDataSetSort, checked before anything is appended, so invalid
      ' text throws and no query runs.
      If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException( _
          "Invalid ORDER BY clause: " & strOrderBy)
      If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then strSql &= " ORDER BY " & strOrderBy

      Using scmdCmd As New SqlCommand(strSql, scConnection, stTransaction)
        scmdCmd.CommandTimeout = 15
        scmdCmd.Parameters.AddRange(aspParams)
        Using sdaDa As New SqlDataAdapter(scmdCmd)
          Dim dsDs As New clsDsNORLELIA_ChangedTenders
          sdaDa.Fill(dsDs, "NORLELIA_ChangedTenders")
          Return dsDs
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Without parameters no WHERE is built, so the dataset holds every row of the table.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsNORLELIA_ChangedTenders

    Try
      Dim strSql As String = _
        "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"
      Using scmdCmd As New SqlCommand(strSql, scConnection, stTransaction)
        scmdCmd.CommandTimeout = 15
        Using sdaDa As New SqlDataAdapter(scmdCmd)
          Dim dsDs As New clsDsNORLELIA_ChangedTenders
          sdaDa.Fill(dsDs, "NORLELIA_ChangedTenders")
          Return dsDs
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetRecord: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function
  ''' <summary>
  ''' Builds exactly the same equality query as GetDataSet; the result can hold zero, one or many
  ''' rows, and callers pick rows from the returned dataset.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_ChangedTenders

    Try
      ' Build a WHERE clause
      Dim alsWhere As New List(Of String)
      Dim spParam As SqlParameter
      Dim strSql As String = _
        "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
            "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If alsWhere.Count > 0 Then strSql &= " WHERE " & Join(alsWhere.ToArray, " AND ")

      Using scmdCmd As New SqlCommand(strSql, scConnection, stTransaction)
        scmdCmd.CommandTimeout = 15
        scmdCmd.Parameters.AddRange(aspParams)
        Using sdaDa As New SqlDataAdapter(scmdCmd)
          Dim dsDs As New clsDsNORLELIA_ChangedTenders
          sdaDa.Fill(dsDs, "NORLELIA_ChangedTenders")
          Return dsDs
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetRecord: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Same LIKE-for-strings rule as GetDataSetLike, with the error prefix naming GetRecord.
  ''' </summary>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_ChangedTenders

    Try
      ' Build a WHERE clause
      Dim alsWhere As New List(Of String)
      Dim spParam As SqlParameter
      Dim strSql As String = _
        "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
            "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        If TypeOf spParam.Value Is String Then
          alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If alsWhere.Count > 0 Then strSql &= " WHERE " & Join(alsWhere.ToArray, " AND ")

      Using scmdCmd As New SqlCommand(strSql, scConnection, stTransaction)
        scmdCmd.CommandTimeout = 15
        scmdCmd.Parameters.AddRange(aspParams)
        Using sdaDa As New SqlDataAdapter(scmdCmd)
          Dim dsDs As New clsDsNORLELIA_ChangedTenders
          sdaDa.Fill(dsDs, "NORLELIA_ChangedTenders")
          Return dsDs
        End Using
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetRecord: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Opens its own connection from Settings.RmsConnectionString and deletes every row, since the
  ''' statement has no WHERE. It runs outside any transaction the caller holds, so the delete stands
  ''' even if that transaction later rolls back.
  ''' </summary>
  Friend Shared Sub Delete()
    Try
      Dim strSql As String = _
        "DELETE FROM [NORLELIA_ChangedTenders]"
      Using scnConnection As New SqlConnection(Settings.RmsConnectionString)
        scnConnection.Open()
        Using scmdCmd As New SqlCommand(strSql, scnConnection)
          scmdCmd.CommandTimeout = 15
          scmdCmd.ExecuteNonQuery()
        End Using
        scnConnection.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.Delete: Error deleting data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try
  End Sub
  ''' <summary>
  ''' The caller's connection must already be open, because ExecuteNonQuery does not open it. If
  ''' that connection has a pending local transaction, this overload fails, because the command is
  ''' given no transaction; use the overload that takes one.
  ''' </summary>
  Friend Shared Sub Delete(ByVal scConnection As SqlConnection)
    Try
      Dim strSql As String = _
        "DELETE FROM [NORLELIA_ChangedTenders]"
      Using scmdCmd As New SqlCommand(strSql, scConnection)
        scmdCmd.CommandTimeout = 15
        scmdCmd.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.Delete: Error deleting data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try
  End Sub
  ''' <summary>
  ''' Enlists the delete in the caller's transaction, so a rollback by the caller restores the rows;
  ''' the transaction must belong to scConnection.
  ''' </summary>
  Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)
    Try
      Dim strSql As String = _
        "DELETE FROM [NORLELIA_ChangedTenders]"
      Using scmdCmd As New SqlCommand(strSql, scConnection, stTransaction)
        scmdCmd.CommandTimeout = 15
        scmdCmd.ExecuteNonQuery()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.Delete: Error deleting data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Filters an already-loaded typed table in memory, with no database call, and returns the first
  ''' matching row or Nothing. Parameter values are written into a DataTable.Select expression as
  ''' literals instead of placeholders, so each value type is formatted separately below.
  ''' </summary>
  Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDbNORLELIA_ChangedTenders.clsDtNORLELIA_ChangedTenders, ByVal ParamArray aspParams() As SqlParameter) As clsDbNORLELIA_ChangedTenders.clsDrNORLELIA_ChangedTenders

    Dim alsWhere As New List(Of String)
    Dim spParam As SqlParameter
    Dim adrTable() As clsDbNORLELIA_ChangedTenders.clsDrNORLELIA_ChangedTenders
    Try
      ' Build WHERE clause
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
            "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        If TypeOf spParam.Value Is String Then
          ' Strings are quoted with any single quote doubled, so a value of O'Neil becomes
          ' "Description = 'O''Neil'"; the column name is the parameter name after its first
          ' character.
          alsWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, String).Replace("'", "''") & "'")
        ElseIf TypeOf spParam.Value Is Boolean Then
          ' Concatenating a Boolean gives the text 'True' or 'False' in quotes, which the Select
          ' expression compares with the column value.
          alsWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CBool(spParam.Value) & "'")
        ElseIf TypeOf spParam.Value Is Date Then
          ' Dates go between #...# and are formatted with the invariant culture, so the literal
          ' does not depend on the current culture's date order.
          alsWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
        ElseIf IsNumeric(spParam.Value) Then
          ' Numeric strings never reach this branch because the String test comes first. Numbers
          ' are formatted with the invariant culture, so Amount 12.5 becomes "Amount = 12.5" with
          ' a '.' decimal separator.
          alsWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
        Else
          ' Any other value type, including DBNull, ends the lookup with this exception, which the
          ' catch below wraps.
          Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
        End If
      Next

      ' Find record
      adrTable = CType(dtTable.Select(String.Join(" AND ", alsWhere.ToArray)), clsDbNORLELIA_ChangedTenders.clsDrNORLELIA_ChangedTenders())
      ' With no parameters the filter string is empty and Select returns every row, so the first
      ' row of the table is returned.
      If adrTable Is Nothing OrElse adrTable.Length = 0 Then Return Nothing
      Return adrTable(0)

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.LookupDataRowFromTable: Error filtering data in table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function
  ''' <summary>
  ''' Uses the same filter rules as LookupDataRowFromTable but copies every match into a new table
  ''' of the same type, so changes to the result do not touch dtTable.
  ''' </summary>
  Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDbNORLELIA_ChangedTenders.clsDtNORLELIA_ChangedTenders, ByVal ParamArray aspParams() As SqlParameter) As clsDbNORLELIA_ChangedTenders.clsDtNORLELIA_ChangedTenders

    Dim alsWhere As New List(Of String)
    Dim spParam As SqlParameter
    Dim adrTable() As clsDbNORLELIA_ChangedTenders.clsDrNORLELIA_ChangedTenders
    Dim drRow As clsDbNORLELIA_ChangedTenders.clsDrNORLELIA_ChangedTenders
    Dim dtReturn As clsDbNORLELIA_ChangedTenders.clsDtNORLELIA_ChangedTenders
    Try
      dtReturn = New clsDbNORLELIA_ChangedTenders.clsDtNORLELIA_ChangedTenders

      ' Build WHERE clause
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
            "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        If TypeOf spParam.Value Is String Then
          alsWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, String).Replace("'", "''") & "'")
        ElseIf TypeOf spParam.Value Is Boolean Then
          alsWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CBool(spParam.Value) & "'")
        ElseIf TypeOf spParam.Value Is Date Then
          alsWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
        ElseIf IsNumeric(spParam.Value) Then
          alsWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
        Else
          Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
        End If
      Next

      ' Find records
      adrTable = CType(dtTable.Select(String.Join(" AND ", alsWhere.ToArray)), clsDbNORLELIA_ChangedTenders.clsDrNORLELIA_ChangedTenders())
      If Not adrTable Is Nothing Then
        For Each drRow In adrTable
          ' ImportRow copies both the values and the row state, so a row marked modified in
          ' dtTable stays marked modified in the copy.
          dtReturn.ImportRow(drRow)
        Next
      End If

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.LookupDataTableFromTable: Error filtering data in table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try
    ' When nothing matches, the caller receives an empty table instead of Nothing.
    Return dtReturn

  End Function

End Class
