' Reads CalendarEvent records over a caller-supplied SqlConnection and returns the first matching
' row, a whole typed table, or a typed dataset. Each method builds the same nine-column SELECT. It
' may then add a WHERE clause made from the caller's SqlParameter names, an ORDER BY string, or
' both, and runs the query through a SqlDataAdapter with a 15-second command timeout. No method
' here opens, closes or disposes the connection explicitly: SqlDataAdapter.Fill opens a closed
' connection for the call and closes it again, and leaves an open one open. Any failure inside the
' Try, other than a thread abort, reaches the caller as an ApplicationException that keeps the
' original as InnerException.
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbCalendarEvent

#Region "Fetch Methods"

    ''' <summary>
    ''' Fetch a populated strongly typed CalendarEvent data row.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrCalendarEvent

        ' Stays Nothing when the query returns no rows, so callers must test for Nothing rather
        ' than expect an exception.
        Dim drCalendarEvent As clsDrCalendarEvent = Nothing

        Try
            'define the fetch sql string, updating if entity table field names are changed
            Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], " & _
                "[ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"

            ' With no WHERE or ORDER BY this reads the whole table, so the row returned is simply
            ' the first one the server sends, and this query does not fix which record that is.
            Using scmdCalendarEvent As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' The timeout is in seconds; a slower query fails with a SqlException that the
                ' general Catch below wraps.
                scmdCalendarEvent.CommandTimeout = 15

                Using sdaCalendarEvent As SqlDataAdapter = New SqlDataAdapter(scmdCalendarEvent)

                    ' The table is disposed on leaving this block, but the row taken from it is
                    ' kept and returned.
                    Using dtCalendarEvent As clsDtCalendarEvent = New clsDtCalendarEvent

                        ' Fill opens scConnection itself if it is closed and closes it again
                        ' afterwards; an already open connection stays open.
                        sdaCalendarEvent.Fill(dtCalendarEvent)

                        If dtCalendarEvent.Rows.Count > 0 Then
                            ' The cast relies on clsDtCalendarEvent creating clsDrCalendarEvent
                            ' rows; an InvalidCastException here would be wrapped like any other
                            ' error.
                            drCalendarEvent = DirectCast(dtCalendarEvent.Rows(0), clsDrCalendarEvent)
                        End If

                    End Using

                End Using

            End Using

        Catch ex As ThreadAbortException
            ' A thread abort is rethrown unchanged rather than turned into an
            ' ApplicationException. This Catch must stay above the general one, which would
            ' otherwise take it first.
            Throw

        Catch ex As Exception
            ' Wraps every other failure, including SQL errors and timeouts. The message is
            ' prefixed with the method name, and the original is kept as InnerException.
            Throw New ApplicationException("clsDbCalendarEvent.GetDataRow" & _
                ": Error retrieving data from table ""CalendarEvent"": " & _
                ex.Message, ex)
        End Try

        Return drCalendarEvent

    End Function

    ''' <summary>
    ''' Fetch a populated strongly typed CalendarEvent data row.
    ''' </summary>
    Friend Shared Function GetDataRow( _
    ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrCalendarEvent

        Dim drCalendarEvent As clsDrCalendarEvent = Nothing

        Try

            'construct the WHERE clause including parameters
            Dim lstQuery As New List(Of String)
            ' Each parameter becomes one equality test on the column of the same name. For
            ' example, @StoreID with 3 and @CashierID with 7 give WHERE [StoreID] = @StoreID AND
            ' [CashierID] = @CashierID.
            For Each spParam As SqlParameter In aspParams
                ' A name without '@' would give an unusable placeholder, so it is rejected before
                ' any SQL runs. Because it is raised inside the Try, it reaches the caller wrapped
                ' by the general Catch.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim strips '@' from both ends, so the column is the parameter name without its
                ' marker. The name is inserted as text, so it must be an exact column of
                ' CalendarEvent.
                lstQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'define the fetch sql string, updating if entity table field names are changed
            Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], " & _
                "[ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"

            ' An empty ParamArray adds no WHERE, so the call behaves like the parameterless
            ' overload.
            If lstQuery.Count > 0 Then strSQL &= " WHERE " & Join(lstQuery.ToArray, " AND ")

            Using scmdCalendarEvent As SqlCommand = New SqlCommand(strSQL, scConnection)
                scmdCalendarEvent.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached to this command. A
                ' SqlParameter can belong to only one parameter collection, so pass new parameter
                ' objects on each call.
                scmdCalendarEvent.Parameters.AddRange(aspParams)

                Using sdaCalendarEvent As SqlDataAdapter = New SqlDataAdapter(scmdCalendarEvent)

                    Using dtCalendarEvent As clsDtCalendarEvent = New clsDtCalendarEvent

                        sdaCalendarEvent.Fill(dtCalendarEvent)

                        If dtCalendarEvent.Rows.Count > 0 Then
                            ' Only the first match is returned, even when several rows satisfy the
                            ' filter.
                            drCalendarEvent = DirectCast(dtCalendarEvent.Rows(0), clsDrCalendarEvent)
                        End If

                    End Using

                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataRow" & _
                ": Error retrieving data from table ""CalendarEvent"": " & _
                ex.Message, ex)
        End Try

        Return drCalendarEvent

    End Function

    ''' <summary>
    ''' Fetch a populated strongly typed CalendarEvent data row.
    ''' </summary>
    Friend Shared Function GetDataRowLike _
    (ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrCalendarEvent

        Dim drCalendarEvent As clsDrCalendarEvent = Nothing

        Try

            'construct the WHERE clause including parameters
            Dim lstQuery As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values are matched with LIKE, so the caller supplies any wildcards; for
                ' example, @Text set to "%lunch%" gives [Text] LIKE @Text. Any other value,
                ' including Nothing or DBNull, is not a String and gets the equality test.
                If TypeOf spParam.Value Is String Then
                    ' A string containing '%', '_' or '[' is read as a pattern, not literally.
                    lstQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'define the fetch sql string, updating if entity table field names are changed
            Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], " & _
                "[ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"

            ' As in GetDataRow, no parameters means no WHERE, so the first row of the whole table
            ' comes back.
            If lstQuery.Count > 0 Then strSQL &= " WHERE " & Join(lstQuery.ToArray, " AND ")

            Using scmdCalendarEvent As SqlCommand = New SqlCommand(strSQL, scConnection)
                scmdCalendarEvent.CommandTimeout = 15
                scmdCalendarEvent.Parameters.AddRange(aspParams)

                Using sdaCalendarEvent As SqlDataAdapter = New SqlDataAdapter(scmdCalendarEvent)

                    Using dtCalendarEvent As clsDtCalendarEvent = New clsDtCalendarEvent

                        sdaCalendarEvent.Fill(dtCalendarEvent)

                        If dtCalendarEvent.Rows.Count > 0 Then
                            drCalendarEvent = DirectCast(dtCalendarEvent.Rows(0), clsDrCalendarEvent)
                        End If

                    End Using

                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataRow" & _
                ": Error retrieving data from table ""CalendarEvent"": " & _
                ex.Message, ex)
        End Try

        Return drCalendarEvent

    End Function

    ''' <summary>
    ''' Fetch a populated strongly typed CalendarEvent data row.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
    ByVal intID As Int32) As clsDrCalendarEvent

        Dim drCalendarEvent As clsDrCalendarEvent = Nothing

        Try
            'define the fetch sql string, updating if entity table field names are changed
            Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], " & _
                "[ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] " & _
                "WHERE [ID] = @ID"

            Using scmdCalendarEvent As SqlCommand = New SqlCommand(strSQL, scConnection)
                scmdCalendarEvent.CommandTimeout = 15
                ' AddWithValue infers the SQL int type from the Int32 argument. The name must
                ' match the @ID placeholder in the SQL text above.
                scmdCalendarEvent.Parameters.AddWithValue("@ID", intID)

                Using sdaCalendarEvent As SqlDataAdapter = New SqlDataAdapter(scmdCalendarEvent)

                    Using dtCalendarEvent As clsDtCalendarEvent = New clsDtCalendarEvent

                        sdaCalendarEvent.Fill(dtCalendarEvent)

                        If dtCalendarEvent.Rows.Count > 0 Then
                            ' An ID that matches no record leaves the result Nothing. If several
                            ' rows shared the ID, only the first would be returned.
                            drCalendarEvent = DirectCast(dtCalendarEvent.Rows(0), clsDrCalendarEvent)
                        End If

                    End Using

                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataRow" & _
                ": Error retrieving data from table ""CalendarEvent"": " & _
                ex.Message, ex)
        End Try

        Return drCalendarEvent

    End Function 'GetDataRow

    ''' <summary>
    ''' Return a populate Data Table containing all records.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtCalendarEvent

        ' Assigned only inside the Try; every path that reaches the Return has either filled it or
        ' left by throwing.
        Dim dtCalendarEvent As clsDtCalendarEvent

        Try
            ' The same column list is repeated in every method, so a change to the table's fields
            ' must be made in each copy. The names must match clsDtCalendarEvent's columns so that
            ' Fill maps onto them rather than adding new columns.
            Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], " & _
                "[ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"

            Using scmdCalendarEvent As SqlCommand = New SqlCommand(strSQL, scConnection)
                scmdCalendarEvent.CommandTimeout = 15

                Using sdaCalendarEvent As SqlDataAdapter = New SqlDataAdapter(scmdCalendarEvent)

                    ' Unlike the row methods, the table is not in a Using block, because it is
                    ' handed back and the caller owns and disposes it.
                    dtCalendarEvent = New clsDtCalendarEvent
                    ' An empty CalendarEvent table yields an empty table, not Nothing.
                    sdaCalendarEvent.Fill(dtCalendarEvent)
                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable" & _
                ": Error retrieving data from table ""CalendarEvent"": " & _
                ex.Message, ex)
        End Try

        Return dtCalendarEvent

    End Function 'GetDataTable

    ''' <summary>
    ''' Return a populate sorted Data Table containing all records.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection) As clsDtCalendarEvent

        Dim dtCalendarEvent As clsDtCalendarEvent

        Try
            ' strOrderBy is appended as raw SQL text, not as a parameter, so it must be a valid
            ' ORDER BY list such as "[DateTime] DESC". An empty string leaves a bare ORDER BY and
            ' fails with a wrapped SQL syntax error.
            Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], " & _
                "[ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] " & _
                "ORDER BY " & strOrderBy

            Using scmdCalendarEvent As SqlCommand = New SqlCommand(strSQL, scConnection)
                scmdCalendarEvent.CommandTimeout = 15

                Using sdaCalendarEvent As SqlDataAdapter = New SqlDataAdapter(scmdCalendarEvent)

                    dtCalendarEvent = New clsDtCalendarEvent
                    sdaCalendarEvent.Fill(dtCalendarEvent)
                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable" & _
                ": Error retrieving data from table ""CalendarEvent"": " & _
                ex.Message, ex)
        End Try

        Return dtCalendarEvent

    End Function 'GetDataTableSort

    ''' <summary>
    ''' Return a populate filtered Data Table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDtCalendarEvent

        Dim dtCalendarEvent As clsDtCalendarEvent

        Try

            'construct the WHERE clause including parameters
            Dim lstQuery As New List(Of String)
            ' Builds the same AND-joined equality filter as the row overload, so with no
            ' parameters every record is returned.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'define fetch sql string, updating if entity table field names are changed
            Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], " & _
                "[ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
            If lstQuery.Count > 0 Then strSQL &= " WHERE " & Join(lstQuery.ToArray, " AND ")

            Using scmdCalendarEvent As SqlCommand = New SqlCommand(strSQL, scConnection)
                scmdCalendarEvent.CommandTimeout = 15
                scmdCalendarEvent.Parameters.AddRange(aspParams)

                Using sdaCalendarEvent As SqlDataAdapter = New SqlDataAdapter(scmdCalendarEvent)

                    dtCalendarEvent = New clsDtCalendarEvent
                    ' Every matching row is loaded, with no limit on how many.
                    sdaCalendarEvent.Fill(dtCalendarEvent)
                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable" & _
                ": Error retrieving data from table ""CalendarEvent"": " & _
                ex.Message, ex)
        End Try

        Return dtCalendarEvent

    End Function 'GetDataTable

    ''' <summary>
    ''' Return a populate sorted filtered Data Table.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDtCalendarEvent

        Dim dtCalendarEvent As clsDtCalendarEvent

        Try

            'construct the WHERE clause including parameters
            Dim lstQuery As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'define fetch sql string, updating if entity table field names are changed
            Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], " & _
                "[ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
            ' SQL requires WHERE before ORDER BY, so the filter is appended first; the ordering
            ' text goes at the end even when there is no filter.
            If lstQuery.Count > 0 Then strSQL &= " WHERE " & Join(lstQuery.ToArray, " AND ")
            strSQL &= " ORDER BY " & strOrderBy

            Using scmdCalendarEvent As SqlCommand = New SqlCommand(strSQL, scConnection)
                scmdCalendarEvent.CommandTimeout = 15
                scmdCalendarEvent.Parameters.AddRange(aspParams)

                Using sdaCalendarEvent As SqlDataAdapter = New SqlDataAdapter(scmdCalendarEvent)

                    dtCalendarEvent = New clsDtCalendarEvent
                    sdaCalendarEvent.Fill(dtCalendarEvent)
                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable" & _
                ": Error retrieving data from table ""CalendarEvent"": " & _
                ex.Message, ex)
        End Try

        Return dtCalendarEvent

    End Function 'GetDataTableSort

    ''' <summary>
    ''' Return a populate filtered Data Table.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDtCalendarEvent

        Dim dtCalendarEvent As clsDtCalendarEvent

        Try

            'construct the WHERE clause including parameters
            Dim lstQuery As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Same choice as GetDataRowLike: string values use LIKE and other values use '='.
                ' The conditions are still joined with AND, so every one must hold for a row to be
                ' returned.
                If TypeOf spParam.Value Is String Then
                    lstQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'define fetch sql string, updating if entity table field names are changed
            Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], " & _
                "[ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
            If lstQuery.Count > 0 Then strSQL &= " WHERE " & Join(lstQuery.ToArray, " AND ")

            Using scmdCalendarEvent As SqlCommand = New SqlCommand(strSQL, scConnection)
                scmdCalendarEvent.CommandTimeout = 15
                scmdCalendarEvent.Parameters.AddRange(aspParams)

                Using sdaCalendarEvent As SqlDataAdapter = New SqlDataAdapter(scmdCalendarEvent)

                    dtCalendarEvent = New clsDtCalendarEvent
                    sdaCalendarEvent.Fill(dtCalendarEvent)
                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable" & _
                ": Error retrieving data from table ""CalendarEvent"": " & _
                ex.Message, ex)
        End Try

        Return dtCalendarEvent

    End Function 'GetDataTableLike

    ''' <summary>
    ''' Return a populate sorted filtered Data Table.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDtCalendarEvent

        Dim dtCalendarEvent As clsDtCalendarEvent

        Try

            'construct the WHERE clause including parameters
            Dim lstQuery As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' For example, @Text = "%call%" and @StoreID = 2 give WHERE [Text] LIKE @Text AND
                ' [StoreID] = @StoreID.
                If TypeOf spParam.Value Is String Then
                    lstQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'define fetch sql string, updating if entity table field names are changed
            Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], " & _
                "[ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
            If lstQuery.Count > 0 Then strSQL &= " WHERE " & Join(lstQuery.ToArray, " AND ")
            ' With strOrderBy "[DateTime]" the example above ends in ORDER BY [DateTime], after
            ' the filter.
            strSQL &= " ORDER BY " & strOrderBy

            Using scmdCalendarEvent As SqlCommand = New SqlCommand(strSQL, scConnection)
                scmdCalendarEvent.CommandTimeout = 15
                scmdCalendarEvent.Parameters.AddRange(aspParams)

                Using sdaCalendarEvent As SqlDataAdapter = New SqlDataAdapter(scmdCalendarEvent)

                    dtCalendarEvent = New clsDtCalendarEvent
                    sdaCalendarEvent.Fill(dtCalendarEvent)
                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable" & _
                ": Error retrieving data from table ""CalendarEvent"": " & _
                ex.Message, ex)
        End Try

        Return dtCalendarEvent

    End Function 'GetDataTableLikeSort

    ''' <summary>
    ''' Return a populate filtered Data Table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
    ByVal intID As Int32) As clsDtCalendarEvent

        Dim dtCalendarEvent As clsDtCalendarEvent

        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], " & _
                "[ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] " & _
                "WHERE [ID] = @ID"

            Using scmdCalendarEvent As SqlCommand = New SqlCommand(strSQL, scConnection)
                scmdCalendarEvent.CommandTimeout = 15
                ' This applies the same ID filter as the ID row overload, but returns a table, so
                ' an absent ID gives an empty table instead of Nothing.
                scmdCalendarEvent.Parameters.AddWithValue("@ID", intID)

                Using sdaCalendarEvent As SqlDataAdapter = New SqlDataAdapter(scmdCalendarEvent)

                    dtCalendarEvent = New clsDtCalendarEvent
                    sdaCalendarEvent.Fill(dtCalendarEvent)
                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable" & _
                ": Error retrieving data from table ""CalendarEvent"": " & _
                ex.Message, ex)
        End Try

        Return dtCalendarEvent

    End Function 'GetDataTable

    ''' <summary>
    ''' Return a populate sorted filtered Data Table.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal intID As Int32) As clsDtCalendarEvent

        Dim dtCalendarEvent As clsDtCalendarEvent

        Try
            ' Sorting only changes the result when more than one row shares the ID.
            Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], " & _
                "[ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] " & _
                "WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scmdCalendarEvent As SqlCommand = New SqlCommand(strSQL, scConnection)
                scmdCalendarEvent.CommandTimeout = 15
                scmdCalendarEvent.Parameters.AddWithValue("@ID", intID)

                Using sdaCalendarEvent As SqlDataAdapter = New SqlDataAdapter(scmdCalendarEvent)

                    dtCalendarEvent = New clsDtCalendarEvent
                    sdaCalendarEvent.Fill(dtCalendarEvent)
                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable" & _
                ": Error retrieving data from table ""CalendarEvent"": " & _
                ex.Message, ex)
        End Try

        Return dtCalendarEvent

    End Function 'GetDataTableSort

    ''' <summary>
    ''' Returns a dataset containing table CalendarEvent.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsCalendarEvent
        Dim dsCalendarEvent As clsDsCalendarEvent

        Try

            Dim strSQL As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], " & _
                "[ReminderEnabled], [ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"

            Using scmdCalendarEvent As SqlCommand = New SqlCommand(strSQL, scConnection)
                scmdCalendarEvent.CommandTimeout = 15

                Using sdaCalendarEvent As SqlDataAdapter = New SqlDataAdapter(scmdCalendarEvent)

                    dsCalendarEvent = New clsDsCalendarEvent
                    ' Rows go into the dataset table named "CalendarEvent". Fill creates a table
                    ' of that name if the dataset has none, so the name must match the typed
                    ' dataset's table for its typed accessors to see the rows.
                    sdaCalendarEvent.Fill(dsCalendarEvent, "CalendarEvent")

                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            ' Same wrapping as the other methods, with GetDataSet named in the message.
            Throw New ApplicationException("clsDbCalendarEvent.GetDataSet" & _
                ": Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try

        ' The dataset is returned undisposed and is owned by the caller.
        Return dsCalendarEvent
    End Function

#End Region

End Class 'clsDbCalendarEvent
