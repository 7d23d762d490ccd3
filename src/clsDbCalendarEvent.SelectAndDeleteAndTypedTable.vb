' Reads, deletes and filters rows of the SQL Server table CalendarEvent. The Get methods build a
' SELECT of its nine columns and turn each SqlParameter passed in into a WHERE test on the column
' named by that parameter. They fill a new clsDsCalendarEvent under the table name
' "CalendarEvent", with variants that add LIKE matching for strings, a caller-given ORDER BY, or a
' fixed test on ID. The Delete overloads remove one ID, either on a connection they open
' themselves or on the caller's connection and transaction. The Lookup methods query no server:
' they filter an already loaded clsDtCalendarEvent by turning the same kind of parameters into a
' DataTable.Select expression.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbCalendarEvent


#Region "Get Methods"


  ''' <summary>
  ''' Returns the rows matching all given parameters by equality, sorted by strOrderBy. The caller
  ''' owns the connection and transaction; stTransaction may be Nothing only when the connection has
  ''' no pending local transaction, as SqlCommand requires.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsCalendarEvent

    Try

      ' One condition per parameter; they are joined with AND, so a row must satisfy every one of
      ' them.
      Dim asWhere As New List(Of String)
      Dim strSQL As String

      strSQL = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled]" & _
               ", [ReminderDate], [IsPersonal], [DBTimeStamp]" & _
               " FROM [CalendarEvent]"

      ' The parameter name doubles as the column name: "@StoreID" with value 3 yields "[StoreID] =
      ' @StoreID", and the value itself travels as a real SQL parameter, not as text.
      For Each spParam As SqlParameter In aspParams

        ' Without the leading '@' the name could not serve both as column and placeholder, so such
        ' input is rejected before any SQL runs; the Catch below then rewraps this
        ' ApplicationException.
        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

      Next

      ' With no parameters the WHERE clause is left out and the whole table is read.
      If asWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")
      End If

      ' strOrderBy is appended verbatim, so it must be a non-empty SQL sort clause such as
      ' "[DateTime] DESC"; an empty string leaves a bare ORDER BY that the server rejects.
      strSQL &= " ORDER BY " & strOrderBy

      ' Create command object
      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        ' The timeout is in seconds, half the SqlCommand default of 30.
        cmdSelect.CommandTimeout = 15
        ' The same SqlParameter objects named in the WHERE text are attached here;
        ' SqlParameterCollection rejects a parameter that already belongs to another command, so
        ' callers pass fresh parameters on each call.
        cmdSelect.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(cmdSelect)
          ' The function's own name holds the result; a new typed set is made on each call, so no
          ' earlier rows are mixed in.
          GetDataSetSort = New clsDsCalendarEvent
          ' Fill opens the connection if it is closed and closes it again afterwards; when no row
          ' matches, the CalendarEvent table is empty and the set is still returned.
          daAdapter.Fill(GetDataSetSort, "CalendarEvent")
        End Using

      End Using

    Catch threadEx As Threading.ThreadAbortException
      ' Rethrows a thread abort as it is, so the general handler below does not wrap it in an
      ' ApplicationException.
      Throw
    Catch Ex As Exception
      ' Keeps the original exception as InnerException and adds the table name to its message.
      Throw New ApplicationException("clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & Ex.Message, Ex)
    End Try

  End Function ' GetDataSetSort


  Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsCalendarEvent

    Try

      Dim asWhere As New List(Of String)
      Dim strSQL As String

      strSQL = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled]" & _
               ", [ReminderDate], [IsPersonal], [DBTimeStamp]" & _
               " FROM [CalendarEvent]"

      For Each spParam As SqlParameter In aspParams

        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The test is on the runtime type of Value, so a parameter whose Value is DBNull.Value or
        ' Nothing falls to the equality branch.
        If TypeOf (spParam.Value) Is String Then
          asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          ' Numbers, dates and booleans keep exact equality.
          asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If

      Next

      ' No parameters means no WHERE, so every row is returned.
      If asWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")
      End If

      ' Create command object
      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(cmdSelect)
          GetDataSetLike = New clsDsCalendarEvent
          daAdapter.Fill(GetDataSetLike, "CalendarEvent")
        End Using

      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & Ex.Message, Ex)
    End Try

  End Function ' GetDataSetLike


  ''' <summary>
  ''' Combines both variants: LIKE for string values, equality for all others, then the caller's
  ''' ORDER BY text after the filter, under the same rules as in GetDataSetSort.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsCalendarEvent

    Try

      Dim asWhere As New List(Of String)
      Dim strSQL As String

      strSQL = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled]" & _
               ", [ReminderDate], [IsPersonal], [DBTimeStamp]" & _
               " FROM [CalendarEvent]"

      For Each spParam As SqlParameter In aspParams

        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf (spParam.Value) Is String Then
          asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If

      Next

      If asWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")
      End If

      strSQL &= " ORDER BY " & strOrderBy

      ' Create command object
      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(cmdSelect)
          GetDataSetLikeSort = New clsDsCalendarEvent
          daAdapter.Fill(GetDataSetLikeSort, "CalendarEvent")
        End Using

      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & Ex.Message, Ex)
    End Try

  End Function ' GetDataSetLikeSort


  ''' <summary>
  ''' Loads the row whose ID equals intID; a new set is returned even when no row has that ID,
  ''' holding an empty table.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsCalendarEvent

    Try

      Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled]" & _
                             ", [ReminderDate], [IsPersonal], [DBTimeStamp]" & _
                             " FROM [CalendarEvent] WHERE [ID] = @ID"

      ' Create command object
      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        ' AddWithValue infers the SQL type int from the Integer argument.
        cmdSelect.Parameters.AddWithValue("@ID", intID)

        Using daAdapter As New SqlDataAdapter(cmdSelect)
          GetDataSet = New clsDsCalendarEvent
          daAdapter.Fill(GetDataSet, "CalendarEvent")
        End Using

      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & Ex.Message, Ex)
    End Try

  End Function ' GetDataSet


  ''' <summary>
  ''' Same query and result as GetDataSet by ID; only the method name in the error message differs.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsCalendarEvent

    Try

      Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled]" & _
                             ", [ReminderDate], [IsPersonal], [DBTimeStamp]" & _
                             " FROM [CalendarEvent] WHERE [ID] = @ID"

      ' Create command object
      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddWithValue("@ID", intID)

        Using daAdapter As New SqlDataAdapter(cmdSelect)
          GetRecord = New clsDsCalendarEvent
          daAdapter.Fill(GetRecord, "CalendarEvent")
        End Using

      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbCalendarEvent.GetRecord: Error retrieving data from table ""CalendarEvent"": " & Ex.Message, Ex)
    End Try

  End Function ' GetRecord


  ''' <summary>
  ''' Overload that tests any columns named by the parameters for equality, like GetDataSetSort
  ''' without ordering; despite the name it returns every match, not only one.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsCalendarEvent

    Try

      Dim asWhere As New List(Of String)
      Dim strSQL As String

      strSQL = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled]" & _
               ", [ReminderDate], [IsPersonal], [DBTimeStamp]" & _
               " FROM [CalendarEvent]"

      For Each spParam As SqlParameter In aspParams

        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

      Next

      If asWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")
      End If

      ' Create command object
      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(cmdSelect)
          GetRecord = New clsDsCalendarEvent
          daAdapter.Fill(GetRecord, "CalendarEvent")
        End Using

      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbCalendarEvent.GetRecord: Error retrieving data from table ""CalendarEvent"": " & Ex.Message, Ex)
    End Try

  End Function ' GetRecord


  ''' <summary>
  ''' LIKE variant of GetRecord, behaving as GetDataSetLike apart from the name in its error
  ''' message.
  ''' </summary>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsCalendarEvent

    Try

      Dim asWhere As New List(Of String)
      Dim strSQL As String

      strSQL = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled]" & _
               ", [ReminderDate], [IsPersonal], [DBTimeStamp]" & _
               " FROM [CalendarEvent]"

      For Each spParam As SqlParameter In aspParams

        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf (spParam.Value) Is String Then
          asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If

      Next

      If asWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")
      End If

      ' Create command object
      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(cmdSelect)
          GetRecordLike = New clsDsCalendarEvent
          daAdapter.Fill(GetRecordLike, "CalendarEvent")
        End Using

      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbCalendarEvent.GetRecord: Error retrieving data from table ""CalendarEvent"": " & Ex.Message, Ex)
    End Try

  End Function ' GetRecordLike


#End Region ' Get Methods


#Region "Update Methods"


  ' Delete record from table

  Friend Shared Sub Delete(ByVal intID As Integer)

    Try

      Dim strSQL As String = "DELETE FROM [CalendarEvent] WHERE [ID] = @ID"

      ' Create connection and command object
      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        ' Opens its own connection from modDeclarations.Settings.RmsConnectionString, so the
        ' delete runs outside any caller transaction and takes effect at once.
        scConnection.Open()

        Using cmdDelete As New SqlCommand(strSQL, scConnection)
          cmdDelete.CommandTimeout = 15
          cmdDelete.Parameters.AddWithValue("@ID", intID)

          ' An ID with no row deletes nothing; the affected-row count that ExecuteNonQuery returns
          ' is ignored, so no error follows.
          cmdDelete.ExecuteNonQuery()
        End Using

        ' End Using also closes the connection, so if an exception skips this line the connection
        ' is still released.
        scConnection.Close()
      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbCalendarEvent.Delete: Error deleting data from table ""CalendarEvent"": " & Ex.Message, Ex)
    End Try

  End Sub ' Delete


  ''' <summary>
  ''' Runs on the caller's connection, which must already be open because ExecuteNonQuery does not
  ''' open it. The command carries no transaction, so it fails when the connection has a pending
  ''' local transaction; the next overload covers that case.
  ''' </summary>
  Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)

    Try

      Dim strSQL As String = "DELETE FROM [CalendarEvent] WHERE [ID] = @ID"

      ' Create command object
      Using cmdDelete As New SqlCommand(strSQL, scConnection)
        cmdDelete.CommandTimeout = 15
        cmdDelete.Parameters.AddWithValue("@ID", intID)

        cmdDelete.ExecuteNonQuery()
      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbCalendarEvent.Delete: Error deleting data from table ""CalendarEvent"": " & Ex.Message, Ex)
    End Try

  End Sub ' Delete


  ''' <summary>
  ''' Enlists the delete in stTransaction, so it is undone if the caller rolls that transaction
  ''' back.
  ''' </summary>
  Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

    Try

      Dim strSQL As String = "DELETE FROM [CalendarEvent] WHERE [ID] = @ID"

      ' Create command object
      Using cmdDelete As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdDelete.CommandTimeout = 15
        cmdDelete.Parameters.AddWithValue("@ID", intID)

        cmdDelete.ExecuteNonQuery()
      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbCalendarEvent.Delete: Error deleting data from table ""CalendarEvent"": " & Ex.Message, Ex)
    End Try

  End Sub ' Delete


#End Region ' Update Methods


#Region "Lookups"


  ''' <summary>
  ''' Searches a table already in memory and returns the first row whose columns equal all given
  ''' values, or Nothing if none does. Each value is written into the filter text as a literal in
  ''' DataTable.Select syntax rather than bound as a parameter.
  ''' </summary>
  Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtCalendarEvent, ByVal ParamArray aspParams() As SqlParameter) As clsDrCalendarEvent

    Dim asWhere As New List(Of String)

    Try

      For Each spParam As SqlParameter In aspParams
        ' Yuk, avoid SQL injection attack...
        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf (spParam.Value) Is String Then
          ' Example: @Text = "Year's end" gives "Text = 'Year''s end'"; this is exact equality,
          ' not LIKE.
          asWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'") ' Escape quotes and wrap in quotes
        ElseIf TypeOf (spParam.Value) Is Boolean Then
          ' CStr of a Boolean yields "True" or "False", quoted for the expression.
          asWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'") ' Booleans
        ElseIf TypeOf (spParam.Value) Is Date Then
          ' Dates go between # signs in the invariant format, as DataColumn expression syntax
          ' expects, so the local culture's date order cannot change the match.
          asWhere.Add(String.Format(CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
        ElseIf IsNumeric(spParam.Value) Then
          ' Numeric strings never reach this branch because the String branch takes them first.
          ' Invariant formatting keeps 2.5 as "2.5", not "2,5". With @StoreID = 3 and the @Text
          ' above, the joined filter is "StoreID = 3 AND Text = 'Year''s end'".
          asWhere.Add(String.Format(CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
        Else
          ' Any other type, DBNull.Value included, has no literal form here and stops the lookup;
          ' the Catch below wraps this exception.
          Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & _
              "' on field [" & spParam.ParameterName.Substring(1) & "]")
        End If
      Next

      ' An empty parameter list gives an empty filter, which Select treats as no filter, so the
      ' first row of the whole table comes back.
      Dim drResult() As clsDrCalendarEvent = dtTable.Select(String.Join(" AND ", asWhere.ToArray))
      If (drResult Is Nothing) OrElse (drResult.Length = 0) Then
        Return Nothing
      End If

      ' With several matches only the first row that Select returns is given back; the others are
      ' dropped.
      Return drResult(0)

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbCalendarEvent.LookupDataRowFromTable: Error filtering data in table ""CalendarEvent"": " & Ex.Message, Ex)
    End Try

  End Function ' LookupDataRowFromTable


  ''' <summary>
  ''' Uses the same filter as LookupDataRowFromTable but copies every matching row into a new table
  ''' of the same type; with no matches the result is an empty table, not Nothing.
  ''' </summary>
  Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtCalendarEvent, ByVal ParamArray aspParams() As SqlParameter) As clsDtCalendarEvent

    Dim asWhere As New List(Of String)

    Try

      ' The result table is created before the filter is built, so a table is returned whenever no
      ' exception is thrown.
      LookupDataTableFromTable = New clsDbCalendarEvent.clsDtCalendarEvent

      For Each spParam As SqlParameter In aspParams
        ' Yuk, avoid SQL injection attack...
        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf (spParam.Value) Is String Then
          asWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'") ' Escape quotes and wrap in quotes
        ElseIf TypeOf (spParam.Value) Is Boolean Then
          asWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'") ' Booleans
        ElseIf TypeOf (spParam.Value) Is Date Then
          asWhere.Add(String.Format(CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
        ElseIf IsNumeric(spParam.Value) Then
          asWhere.Add(String.Format(CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
        Else
          Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & _
              "' on field [" & spParam.ParameterName.Substring(1) & "]")
        End If
      Next

      Dim drResult() As clsDbCalendarEvent.clsDrCalendarEvent = dtTable.Select(String.Join(" AND ", asWhere.ToArray))
      If Not (drResult Is Nothing) Then
        For Each drFound As clsDrCalendarEvent In drResult
          ' ImportRow copies the values and row state into the new table, so the rows stay in
          ' dtTable and edits to the result do not reach them.
          LookupDataTableFromTable.ImportRow(drFound)
        Next
      End If

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbCalendarEvent.LookupDataTableFromTable: Error filtering data in table ""CalendarEvent"": " & Ex.Message, Ex)
    End Try

  End Function ' LookupDataTableFromTable


#End Region ' Lookups


#Region "Typed Table Definitions"


  Partial Friend Class clsDtCalendarEvent
    Inherits TypedTableBase(Of clsDrCalendarEvent)




  End Class ' clsDtCalendarEvent


#End Region ' Typed Table Definitions


End Class ' clsDbCalendarEvent
