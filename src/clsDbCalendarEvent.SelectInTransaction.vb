Partial Friend NotInheritable Class clsDbCalendarEvent

  ''' <summary>Returns a single record from the table as a strongly-typed DataRow.
  ''' Use this if your query will return more than one record, but you only want the first one.</summary>
  ''' <param name="scConnection">DB connection to use</param>
  ''' <param name="stTransaction">DB transaction to use, or null for no transaction</param>
  ''' <param name="aspParams">Collection of SqlParameters used to select the record(s)</param>
  ''' <returns>DataRow, or Nothing if no rows returned</returns>
  Friend Shared Function GetDataRowLike(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter) As clsDrCalendarEvent
    ' Stays Nothing when no row matches, and callers must check for that.
    Dim drResult As clsDrCalendarEvent = Nothing

    Try

      Dim astrWheres As New List(Of String)
      ' Fill matches result columns to the typed table's columns by name, so this list and
      ' clsDtCalendarEvent have to use the same column names.
      Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
      For Each sp As SqlClient.SqlParameter In aspParams
        ' The parameter name without its '@' becomes the column name, so it must name a column of
        ' CalendarEvent. Trim removes '@' from both ends of the name.
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' A value of Nothing or DBNull is not a String, so it takes the = branch below.
        If TypeOf sp.Value Is String Then
          ' String values are matched with LIKE, so % and _ in the value act as wildcards, and a
          ' value without them must match the whole column. Every other type uses plain equality.
          astrWheres.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          astrWheres.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next
      ' With no parameters no WHERE is added and every row qualifies, so the result is the first
      ' row of the whole table.
      If astrWheres.Count > 0 Then
        ' Conditions are joined with AND, so a row must meet all of them. For example, @StoreID =
        ' 2 and @Text = "%lunch%" give " WHERE [StoreID] = @StoreID AND [Text] LIKE @Text".
        strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
      End If

      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        ' Shorter than the 30 second default. A query running past 15 seconds raises a
        ' SqlException, which the handler below wraps.
        scCommand.CommandTimeout = 15
        ' The caller's parameter objects join this command's collection. ADO.NET will not add one
        ' SqlParameter to a second collection, so pass new parameter objects on each call.
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
          Using dt As New clsDtCalendarEvent
            sdaAdapter.Fill(dt)
            ' There is no ORDER BY, so the server decides which matching row comes first. When
            ' several rows match, which one is returned is not fixed.
            If dt.Rows.Count > 0 Then drResult = CType(dt.Rows(0), clsDrCalendarEvent)
          End Using  'dt
        End Using  'sdaAdapter
      End Using  'scCommand

    Catch exThreadAbort As Threading.ThreadAbortException

      ' Rethrowing here keeps a thread abort from being caught and wrapped by the general handler
      ' below.
      Throw

    Catch ex As Exception

      ' The original exception is kept as InnerException, and its message is copied into the new
      ' one so logs show the cause without unwrapping.
      Throw New ApplicationException("clsDbCalendarEvent.GetDataRow: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)

    End Try

    Return drResult

  End Function


  ''' <summary>Returns a single record from the table as a strongly-typed DataRow.</summary>
  ''' <param name="scConnection">DB connection to use</param>
  ''' <param name="stTransaction">DB transaction to use, or null for no transaction</param>
  ''' <param name="intID">[ID] field of record to select.</param>
  ''' <returns>DataRow, or Nothing if no rows returned</returns>
  Friend Shared Function GetDataRow(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, intID As Integer) As clsDrCalendarEvent
    Dim drResult As clsDrCalendarEvent = Nothing

    Try

      Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] WHERE [ID] = @ID"

      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        ' AddWithValue takes the parameter type from the Integer argument, so @ID is sent as an
        ' int.
        scCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
          Using dt As New clsDtCalendarEvent
            sdaAdapter.Fill(dt)
            ' Leaves drResult as Nothing when no record has this ID.
            If dt.Rows.Count > 0 Then drResult = CType(dt.Rows(0), clsDrCalendarEvent)
          End Using  'dt
        End Using  'sdaAdapter
      End Using  'scCommand

    Catch exThreadAbort As Threading.ThreadAbortException

      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbCalendarEvent.GetDataRow: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)

    End Try

    Return drResult

  End Function


  ''' <summary>Retrieves multiple records from the table as a strongly-typed DataTable
  ''' containing all rows in the table.</summary>
  ''' <param name="scConnection">DB connection to use</param>
  ''' <param name="stTransaction">DB transaction to use, or null for no transaction</param>
  Friend Shared Function GetDataTable(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction) As clsDtCalendarEvent
    Dim dtResult As clsDtCalendarEvent

    Try

      Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"

      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
          ' Created inside Try, so dtResult is always assigned on any path that reaches Return.
          ' Any failure leaves through the Throw below.
          dtResult = New clsDtCalendarEvent
          sdaAdapter.Fill(dtResult)
        End Using  'sdaAdapter
      End Using  'scCommand

    Catch exThreadAbort As Threading.ThreadAbortException

      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

  ''' <summary>
  ''' Returns every row in the order given by strOrderBy, which is placed into the SQL text as
  ''' written.
  ''' </summary>
  Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction) As clsDtCalendarEvent
    Dim dtResult As clsDtCalendarEvent

    Try

      Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] ORDER BY " & strOrderBy

      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dtResult = New clsDtCalendarEvent
          sdaAdapter.Fill(dtResult)
        End Using  'sdaAdapter
      End Using  'scCommand

    Catch exThreadAbort As Threading.ThreadAbortException

      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

  ''' <summary>Retrieves multiple records from the table as a strongly-typed DataTable
  ''' containing all rows in the table which meet the given criteria.</summary>
  ''' <param name="scConnection">DB connection to use</param>
  ''' <param name="stTransaction">DB transaction to use, or null for no transaction</param>
  ''' <param name="aspParams">Collection of SqlParameters used to select the record(s)</param>
  Friend Shared Function GetDataTable(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCalendarEvent
    Dim dtResult As clsDtCalendarEvent

    Try

      Dim astrWheres As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
      For Each sp As SqlClient.SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' Unlike the Like methods, string values are compared with = here, so % and _ are taken
        ' literally. A DBNull value matches no row under the default ANSI_NULLS ON setting.
        astrWheres.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      If astrWheres.Count > 0 Then
        strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
      End If

      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dtResult = New clsDtCalendarEvent
          sdaAdapter.Fill(dtResult)
        End Using  'sdaAdapter
      End Using  'scCommand

    Catch exThreadAbort As Threading.ThreadAbortException

      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

  ''' <summary>Retrieves multiple records from the table as a strongly-typed DataTable
  ''' containing all rows in the table which meet the given criteria.</summary>
  ''' <param name="scConnection">DB connection to use</param>
  ''' <param name="stTransaction">DB transaction to use, or null for no transaction</param>
  ''' <param name="aspParams">Collection of SqlParameters used to select the record(s)</param>
  Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCalendarEvent
    Dim dtResult As clsDtCalendarEvent

    Try

      Dim astrWheres As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
      For Each sp As SqlClient.SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        astrWheres.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      If astrWheres.Count > 0 Then
        strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
      End If

      ' strOrderBy is appended exactly as written and must be a valid ORDER BY list, such as
      ' "[DateTime] DESC". An empty string makes the statement invalid.
      strSQL &= " ORDER BY " & strOrderBy

      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dtResult = New clsDtCalendarEvent
          sdaAdapter.Fill(dtResult)
        End Using  'sdaAdapter
      End Using  'scCommand

    Catch exThreadAbort As Threading.ThreadAbortException

      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

  ''' <summary>Retrieves multiple records from the table as a strongly-typed DataTable 
  ''' containing all rows in the table which meet the given criteria.</summary>
  ''' <param name="scConnection">DB connection to use</param>
  ''' <param name="stTransaction">DB transaction to use, or null for no transaction</param>
  ''' <param name="aspParams">Collection of SqlParameters used to select the record(s)</param>
  Friend Shared Function GetDataTableLike(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCalendarEvent
    Dim dtResult As clsDtCalendarEvent

    Try

      Dim astrWheres As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
      For Each sp As SqlClient.SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' Same rule as GetDataRowLike: strings use LIKE and other values use =, but here every
        ' matching row is returned.
        If TypeOf sp.Value Is String Then
          astrWheres.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          astrWheres.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next
      ' With no parameters no WHERE is added, so every row in the table is returned.
      If astrWheres.Count > 0 Then
        strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
      End If

      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dtResult = New clsDtCalendarEvent
          sdaAdapter.Fill(dtResult)
        End Using  'sdaAdapter
      End Using  'scCommand

    Catch exThreadAbort As Threading.ThreadAbortException

      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

  ''' <summary>Retrieves multiple records from the table as a strongly-typed DataTable 
  ''' containing all rows in the table which meet the given criteria.</summary>
  ''' <param name="scConnection">DB connection to use</param>
  ''' <param name="stTransaction">DB transaction to use, or null for no transaction</param>
  ''' <param name="aspParams">Collection of SqlParameters used to select the record(s)</param>
  Friend Shared Function GetDataTableLikeSort(strOrderBy As String, scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCalendarEvent
    Dim dtResult As clsDtCalendarEvent

    Try

      Dim astrWheres As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
      For Each sp As SqlClient.SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        If TypeOf sp.Value Is String Then
          astrWheres.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          astrWheres.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next
      If astrWheres.Count > 0 Then
        strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
      End If

      strSQL &= " ORDER BY " & strOrderBy

      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dtResult = New clsDtCalendarEvent
          sdaAdapter.Fill(dtResult)
        End Using  'sdaAdapter
      End Using  'scCommand

    Catch exThreadAbort As Threading.ThreadAbortException

      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

  ''' <summary>Retrieves multiple records from the table as a strongly-typed DataTable 
  ''' containing all rows in the table which meet the given criteria.</summary>
  ''' <param name="scConnection">DB connection to use</param>
  ''' <param name="stTransaction">DB transaction to use, or null for no transaction</param>
  ''' <param name="intID">[ID] field of record(s) to select.</param>
  Friend Shared Function GetDataTable(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, intID As Integer) As clsDtCalendarEvent
    Dim dtResult As clsDtCalendarEvent

    Try

      Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] WHERE [ID] = @ID"

      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dtResult = New clsDtCalendarEvent
          sdaAdapter.Fill(dtResult)
        End Using  'sdaAdapter
      End Using  'scCommand

    Catch exThreadAbort As Threading.ThreadAbortException

      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

  ''' <summary>Retrieves multiple records from the table as a strongly-typed DataTable 
  ''' containing all rows in the table which meet the given criteria.</summary>
  ''' <param name="scConnection">DB connection to use</param>
  ''' <param name="stTransaction">DB transaction to use, or null for no transaction</param>
  ''' <param name="intID">[ID] field of record(s) to select.</param>
  Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, intID As Integer) As clsDtCalendarEvent
    Dim dtResult As clsDtCalendarEvent

    Try

      ' The ID filter must come before ORDER BY for the statement to be valid SQL.
      Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] WHERE [ID] = @ID ORDER BY " & strOrderBy

      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dtResult = New clsDtCalendarEvent
          sdaAdapter.Fill(dtResult)
        End Using  'sdaAdapter
      End Using  'scCommand

    Catch exThreadAbort As Threading.ThreadAbortException

      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

  ''' <summary>Retrieves multiple records from the table as a strongly-typed DataSet
  ''' containing all rows in the table.</summary>
  ''' <param name="scConnection">DB connection to use</param>
  ''' <param name="stTransaction">DB transaction to use, or null for no transaction</param>
  Friend Shared Function GetDataSet(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction) As clsDsCalendarEvent
    Dim dsResult As clsDsCalendarEvent

    Try

      Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"

      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dsResult = New clsDsCalendarEvent
          ' Rows go into the data set's table named "CalendarEvent". The adapter creates that
          ' table if the data set does not already have one.
          sdaAdapter.Fill(dsResult, "CalendarEvent")
        End Using  'sdaAdapter
      End Using  'scCommand

    Catch exThreadAbort As Threading.ThreadAbortException

      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)

    End Try

    Return dsResult

  End Function

  ''' <summary>
  ''' Same as GetDataSet without parameters, but rows come back in the order given by strOrderBy,
  ''' which is placed into the SQL text as written.
  ''' </summary>
  Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction) As clsDsCalendarEvent
    Dim dsResult As clsDsCalendarEvent

    Try

      Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] ORDER BY " & strOrderBy

      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dsResult = New clsDsCalendarEvent
          sdaAdapter.Fill(dsResult, "CalendarEvent")
        End Using  'sdaAdapter
      End Using  'scCommand

    Catch exThreadAbort As Threading.ThreadAbortException

      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)

    End Try

    Return dsResult

  End Function

  ''' <summary>Retrieves multiple records from the table as a strongly-typed DataSet 
  ''' containing all rows in the table which meet the given criteria.</summary>
  ''' <param name="scConnection">DB connection to use</param>
  ''' <param name="stTransaction">DB transaction to use, or null for no transaction</param>
  ''' <param name="aspParams">Collection of SqlParameters used to select the record(s)</param>
  Friend Shared Function GetDataSet(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCalendarEvent
    Dim dsResult As clsDsCalendarEvent

    Try

      Dim astrWheres As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
      For Each sp As SqlClient.SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' Equality only, as in the parameter form of GetDataTable, so string wildcards are not
        ' expanded.
        astrWheres.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      If astrWheres.Count > 0 Then
        strSQL &= " WHERE " & Join(astrWheres.ToArray, " AND ")
      End If

      Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
          dsResult = New clsDsCalendarEvent
          ' The filtered rows go into the "CalendarEvent" table of the data set, the same table
          ' the unfiltered GetDataSet fills.
          sdaAdapter.Fill(dsResult, "CalendarEvent")
        End Using  'sdaAdapter
      End Using  'scCommand

    Catch exThreadAbort As Threading.ThreadAbortException

      Throw

    Catch ex As Exception

      Throw New ApplicationException("clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)

    End Try

    Return dsResult

  End Function

End Class
