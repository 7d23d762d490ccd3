' Reads rows of the CalendarEvent table through ADO.NET and returns them either as a filled
' clsDsCalendarEvent DataSet or as the first row in a clsDrCalendarEvent. Each retrieval method
' builds the same nine-column SELECT. Some add a WHERE clause built from the SqlParameter names,
' using equality or, in the Like variants, LIKE for string values. The Sort variants also add an
' ORDER BY that CheckedOrderBy has vetted. The query then runs through a SqlDataAdapter with a
' 15-second timeout. Parameter names double as column names, so a parameter named "@StoreID"
' filters on [StoreID], and any failure other than a thread abort is rewrapped in an
' ApplicationException that carries the inner message.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbCalendarEvent

    ''' <summary>
    ''' Checks that an ORDER BY clause holds only column names, each with an optional ASC or DESC.
    ''' </summary>
    Private Shared Function CheckedOrderBy(ByVal strOrderBy As String) As String
        ' Each sort item is either a bracketed name with no brackets inside, or a plain identifier
        ' starting with a letter or underscore. It may have one dot-qualified second part and may
        ' be followed by whitespace and ASC or DESC. For example, "[DateTime] DESC, ID" matches,
        ' and "ID; DELETE" does not because the semicolon fits no part of the pattern.
        Const strColumn As String = "(\[[^\[\]]+\]|[A-Za-z_][A-Za-z0-9_]*)(\.(\[[^\[\]]+\]|[A-Za-z_][A-Za-z0-9_]*))?(\s+(ASC|DESC))?"
        ' The anchors ^ and $ force the whole string to be a comma-separated list of such items,
        ' with IgnoreCase so "desc" is accepted. Nothing skips the check and is returned as is. An
        ' empty or whitespace-only string fails because at least one column is required.
        If strOrderBy IsNot Nothing AndAlso _
           Not Regex.IsMatch(strOrderBy, "^\s*" & strColumn & "(\s*,\s*" & strColumn & ")*\s*$", RegexOptions.IgnoreCase) Then
            ' Every caller in this class calls this inside its Try block, so this
            ' ArgumentException reaches the caller wrapped in the ApplicationException thrown by
            ' that caller's generic Catch.
            Throw New ArgumentException("Invalid ORDER BY clause.", "strOrderBy")
        End If
        ' The clause is returned unchanged, so callers can concatenate it straight after " ORDER
        ' BY ".
        Return strOrderBy
    End Function

    ''' <summary>
    ''' Gets all data from the database table and returns a DataSet.
    ''' </summary>
    ''' <param name="strOrderBy">SQL "ORDER BY" clause</param>
    ''' <param name="scConnection">The SqlConnection to use</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                                ByVal scConnection As SqlConnection) As clsDsCalendarEvent
        Try
            Dim strSql As String
            ' The column list is identical in every query of this class, so the typed DataSet and
            ' table always receive the same nine columns. This overload has no WHERE clause and
            ' returns the whole table in the vetted order.
            strSql = "SELECT" & _
                               " [ID]," & _
                               " [StoreID]," & _
                               " [CashierID]," & _
                               " [DateTime]," & _
                               " [Text]," & _
                               " [ReminderEnabled]," & _
                               " [ReminderDate]," & _
                               " [IsPersonal]," & _
                               " [DBTimeStamp]" & _
                             " FROM [CalendarEvent]" & _
                             " ORDER BY " & CheckedOrderBy(strOrderBy)
            ' The command is not given a transaction, so it runs outside any transaction the
            ' caller may have open on this connection.
            Using sqlThisCommand As New SqlCommand(strSql, scConnection)
                ' The timeout is in seconds. A query running longer than 15 seconds raises a
                ' SqlException, which the generic Catch below rewraps.
                sqlThisCommand.CommandTimeout = 15
                Using sdaThisAdapter As New SqlDataAdapter(sqlThisCommand)
                    Dim dsData As New clsDsCalendarEvent
                    ' Fill opens the connection if it is closed and closes it again afterwards,
                    ' but leaves an already open connection open. Rows go into the DataSet table
                    ' named "CalendarEvent", and Fill creates that table if the DataSet lacks it.
                    sdaThisAdapter.Fill(dsData, "CalendarEvent")
                    ' Returning inside the Using blocks still disposes the command and the
                    ' adapter, while the DataSet itself is handed to the caller undisposed.
                    Return dsData
                End Using
            End Using

        Catch exThisException As Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown unchanged so it is not hidden inside an
            ' ApplicationException by the handler below.
            Throw

        Catch exThisException As Exception
            ' The original exception is kept as InnerException, so the SqlException details stay
            ' reachable. The message text names GetDataSet even when it is raised by another
            ' method of this class.
            Throw New ApplicationException( _
"clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & _
exThisException.Message, exThisException)

        End Try
    End Function

    ''' <summary>
    ''' Gets selected data from the database table and returns a DataSet.
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to use</param>
    ''' <param name="aspParams">Array of SqlParameters, used to select the data.</param>
    Friend Shared Function GetDataSet( _
                ByVal scConnection As SqlConnection, _
                ByVal ParamArray aspParams As SqlParameter()) _
                    As clsDsCalendarEvent
        Try
            Dim lstrCriteria As New List(Of String)
            Dim strSql As String = "SELECT" & _
                                   " [ID]," & _
                                   " [StoreID]," & _
                                   " [CashierID]," & _
                                   " [DateTime]," & _
                                   " [Text]," & _
                                   " [ReminderEnabled]," & _
                                   " [ReminderDate]," & _
                                   " [IsPersonal]," & _
                                   " [DBTimeStamp]" & _
                                   " FROM [CalendarEvent]"
            ' Each parameter both supplies a value and names the column it filters. A parameter
            ' named "@CashierID" produces the condition "[CashierID] = @CashierID".
            For Each spParameter As SqlParameter In aspParams
                ' The leading "@" is required because the same name is used as the SQL
                ' placeholder, and the column name is derived by stripping it.
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                    spParameter.ParameterName)
                End If
                ' Trim removes "@" from both ends of the name. With parameters @StoreID and
                ' @CashierID, the list becomes "[StoreID] = @StoreID" and "[CashierID] =
                ' @CashierID".
                lstrCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                                    "] = " & spParameter.ParameterName)
            Next
            ' With no parameters the list is empty and no WHERE is added, so the call returns
            ' every row. With two or more parameters, the conditions are joined with AND, giving
            ' "WHERE [StoreID] = @StoreID AND [CashierID] = @CashierID".
            If lstrCriteria.Count > 0 Then
                strSql = strSql & _
                        " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If
            ' The command text is final at this point, and the parameters are attached only
            ' afterwards, so the placeholders in the text and the parameter collection must use
            ' the same names.
            Using sqlThisCommand As New SqlCommand(strSql, scConnection)
                sqlThisCommand.CommandTimeout = 15
                ' A SqlParameter can belong to only one SqlParameterCollection at a time. Passing
                ' the same parameter objects to another command, while this one still holds them,
                ' raises an ArgumentException.
                sqlThisCommand.Parameters.AddRange(aspParams)
                Using sdaThisAdapter As New SqlDataAdapter(sqlThisCommand)
                    Dim dsData As New clsDsCalendarEvent
                    ' The filled DataSet holds zero rows when no record matches, and no error is
                    ' raised in that case.
                    sdaThisAdapter.Fill(dsData, "CalendarEvent")
                    Return dsData
                End Using
            End Using

        Catch exThisException As Threading.ThreadAbortException
            Throw

        Catch exThisException As Exception
            Throw New ApplicationException( _
"clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & _
exThisException.Message, exThisException)

        End Try
    End Function

    ''' <summary>
    ''' Gets selected data from the database table and returns a DataSet.
    ''' </summary>
    ''' <param name="strOrderBy">SQL "ORDER BY" clause</param>
    ''' <param name="scConnection">The SqlConnection to use</param>
    ''' <param name="aspParams">Array of SqlParameters, used to select the data.</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                ByVal scConnection As SqlConnection, _
                ByVal ParamArray aspParams As SqlParameter()) _
                    As clsDsCalendarEvent
        Try
            Dim lstrCriteria As New List(Of String)
            Dim strSql As String = "SELECT" & _
                                   " [ID]," & _
                                   " [StoreID]," & _
                                   " [CashierID]," & _
                                   " [DateTime]," & _
                                   " [Text]," & _
                                   " [ReminderEnabled]," & _
                                   " [ReminderDate]," & _
                                   " [IsPersonal]," & _
                                   " [DBTimeStamp]" & _
                                   " FROM [CalendarEvent]"
            ' This loop has the same rules as the unsorted overload. Each parameter must start
            ' with "@", and its name minus the "@" must be a column of CalendarEvent.
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                    spParameter.ParameterName)
                End If
                lstrCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                                    "] = " & spParameter.ParameterName)
            Next
            ' The WHERE clause must be appended before the ORDER BY, because SQL requires that
            ' order. Moving the ORDER BY step above this block would produce invalid SQL.
            If lstrCriteria.Count > 0 Then
                strSql = strSql & _
                        " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If
            ' CheckedOrderBy runs while the string is being built, so an invalid clause throws
            ' before any command or connection work happens.
            strSql = strSql & _
                             " ORDER BY " & CheckedOrderBy(strOrderBy)
            Using sqlThisCommand As New SqlCommand(strSql, scConnection)
                sqlThisCommand.CommandTimeout = 15
                ' The parameters are added after the final text is built, so the text can
                ' reference them by name. The ORDER BY part never contains placeholders, because
                ' CheckedOrderBy admits only names and directions.
                sqlThisCommand.Parameters.AddRange(aspParams)
                Using sdaThisAdapter As New SqlDataAdapter(sqlThisCommand)
                    Dim dsData As New clsDsCalendarEvent
                    sdaThisAdapter.Fill(dsData, "CalendarEvent")
                    Return dsData
                End Using
            End Using

        Catch exThisException As Threading.ThreadAbortException
            Throw

        Catch exThisException As Exception
            Throw New ApplicationException( _
"clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & _
exThisException.Message, exThisException)

        End Try
    End Function

    ''' <summary>
    ''' Gets selected data from the database table and returns a DataSet.
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to use</param>
    ''' <param name="aspParams">Array of SqlParameters, used to select the data
    ''' </param>
    ''' <remarks>
    ''' For any string type parameter use a value with SQL wildcards. 
    ''' Example asp.Value = "ABC%"
    ''' </remarks>
    Friend Shared Function GetDataSetLike _
                (ByVal scConnection As SqlConnection, _
                    ByVal ParamArray aspParams As SqlParameter()) _
                    As clsDsCalendarEvent
        Try
            Dim lstrCriteria As New List(Of String)
            Dim strSql As String = "SELECT" & _
                                      " [ID]," & _
                                      " [StoreID]," & _
                                      " [CashierID]," & _
                                      " [DateTime]," & _
                                      " [Text]," & _
                                      " [ReminderEnabled]," & _
                                      " [ReminderDate]," & _
                                      " [IsPersonal]," & _
                                      " [DBTimeStamp]" & _
                                      " FROM [CalendarEvent]"
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                    spParameter.ParameterName)
                End If
                ' Only values whose runtime type is String get LIKE. A parameter whose Value is
                ' Nothing, a number or a date still gets "=", because TypeOf Nothing Is String is
                ' False.
                If TypeOf spParameter.Value Is String Then
                    ' The value is used as the pattern, so "%", "_" and "[" inside it act as
                    ' wildcards. For example, @Text = "Meet%" gives "[Text] LIKE @Text" and
                    ' matches every text starting with "Meet".
                    lstrCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                                        "] LIKE " & spParameter.ParameterName)
                Else
                    ' Non-string values fall back to exact equality, so mixing @StoreID = 3 with
                    ' @Text = "A%" gives "[StoreID] = @StoreID AND [Text] LIKE @Text".
                    lstrCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                                        "] = " & spParameter.ParameterName)
                End If
            Next
            ' As in the equality variants, no parameters means no WHERE and the whole table.
            If lstrCriteria.Count > 0 Then
                strSql = strSql & _
                        " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If
            Using sqlThisCommand As New SqlCommand(strSql, scConnection)
                sqlThisCommand.CommandTimeout = 15
                ' The parameter values are sent as typed parameters, not spliced into the text, so
                ' wildcard characters keep their LIKE meaning but quotes in the value have no
                ' effect on the SQL.
                sqlThisCommand.Parameters.AddRange(aspParams)
                Using sdaThisAdapter As New SqlDataAdapter(sqlThisCommand)
                    Dim dsData As New clsDsCalendarEvent
                    sdaThisAdapter.Fill(dsData, "CalendarEvent")
                    Return dsData
                End Using
            End Using

        Catch exThisException As Threading.ThreadAbortException
            Throw

        Catch exThisException As Exception
            Throw New ApplicationException( _
"clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & _
exThisException.Message, exThisException)

        End Try
    End Function

    ''' <summary>
    ''' Gets selected data from the database table and returns a DataSet.
    ''' </summary>
    ''' <param name="strOrderBy">SQL "ORDER BY" clause</param>
    ''' <param name="scConnection">The SqlConnection to use</param>
    ''' <param name="aspParams">Array of SqlParameters, used to select the data
    ''' </param>
    ''' <remarks>
    ''' For any string type parameter use a value with SQL wildcards. 
    ''' Example asp.Value = "ABC%"
    ''' </remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
                                                    ByVal scConnection As SqlConnection, _
                                                    ByVal ParamArray aspParams As SqlParameter()) _
                                                        As clsDsCalendarEvent
        Try
            Dim lstrCriteria As New List(Of String)
            Dim strSql As String = "SELECT" & _
                                      " [ID]," & _
                                      " [StoreID]," & _
                                      " [CashierID]," & _
                                      " [DateTime]," & _
                                      " [Text]," & _
                                      " [ReminderEnabled]," & _
                                      " [ReminderDate]," & _
                                      " [IsPersonal]," & _
                                      " [DBTimeStamp]" & _
                                      " FROM [CalendarEvent]"
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                    spParameter.ParameterName)
                End If
                ' LIKE or "=" is chosen per parameter from the runtime type of its Value, exactly
                ' as in GetDataSetLike.
                If TypeOf spParameter.Value Is String Then
                    lstrCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                                        "] LIKE " & spParameter.ParameterName)
                Else
                    lstrCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                                        "] = " & spParameter.ParameterName)
                End If
            Next
            If lstrCriteria.Count > 0 Then
                strSql = strSql & _
                        " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If
            ' The sort clause follows the optional WHERE. When there are no parameters, the query
            ' becomes "SELECT ... FROM [CalendarEvent] ORDER BY <clause>".
            strSql = strSql & _
                             " ORDER BY " & CheckedOrderBy(strOrderBy)
            Using sqlThisCommand As New SqlCommand(strSql, scConnection)
                sqlThisCommand.CommandTimeout = 15
                sqlThisCommand.Parameters.AddRange(aspParams)
                Using sdaThisAdapter As New SqlDataAdapter(sqlThisCommand)
                    Dim dsData As New clsDsCalendarEvent
                    sdaThisAdapter.Fill(dsData, "CalendarEvent")
                    Return dsData
                End Using
            End Using

        Catch exThisException As Threading.ThreadAbortException
            Throw

        Catch exThisException As Exception
            Throw New ApplicationException( _
"clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & _
exThisException.Message, exThisException)

        End Try
    End Function

    ''' <summary>Gets data for a specific record and returns a DataSet.
    ''' </summary>
    Friend Shared Function GetDataSet( _
                ByVal scConnection As SqlConnection, _
                ByVal intID As Integer) _
                    As clsDsCalendarEvent
        Try
            ' The filter is fixed to the ID column, so callers pass only the integer and no
            ' SqlParameter objects.
            Dim strSqlSelectCommand As String = "SELECT" & _
                                                      " [ID]," & _
                                                      " [StoreID]," & _
                                                      " [CashierID]," & _
                                                      " [DateTime]," & _
                                                      " [Text]," & _
                                                      " [ReminderEnabled]," & _
                                                      " [ReminderDate]," & _
                                                      " [IsPersonal]," & _
                                                      " [DBTimeStamp]" & _
                                                    " FROM [CalendarEvent]" & _
                                                    " WHERE" & _
                                                     " [ID] = @ID"
            Using sqlThisCommand As New SqlCommand(strSqlSelectCommand, scConnection)
                sqlThisCommand.CommandTimeout = 15
                ' AddWithValue infers the parameter type from the Integer argument, so @ID is sent
                ' as an int.
                sqlThisCommand.Parameters.AddWithValue( _
                            "@ID", intID)
                Using sdaThisAdapter As New SqlDataAdapter(sqlThisCommand)
                    Dim dsData As New clsDsCalendarEvent
                    ' The result is a DataSet rather than a single row. If no row has this ID, the
                    ' table is simply empty.
                    sdaThisAdapter.Fill(dsData, "CalendarEvent")
                    Return dsData
                End Using
            End Using

        Catch exThisException As Threading.ThreadAbortException
            Throw

        Catch exThisException As Exception
            Throw New ApplicationException( _
"clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & _
exThisException.Message, exThisException)

        End Try
    End Function

    ''' <summary>Gets data for a specific record and returns a DataSet.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsCalendarEvent
        Try
            ' The same single-ID filter as the overload above, with the vetted ORDER BY added. The
            ' clause is checked during the string concatenation, so a bad clause fails before the
            ' command is built.
            Dim strSqlSelectCommand As String = "SELECT" & _
                                                " [ID]," & _
                                                " [StoreID]," & _
                                                " [CashierID]," & _
                                                " [DateTime]," & _
                                                " [Text]," & _
                                                " [ReminderEnabled]," & _
                                                " [ReminderDate]," & _
                                                " [IsPersonal]," & _
                                                " [DBTimeStamp]" & _
                                                " FROM [CalendarEvent]" & _
                                                " WHERE" & _
                                                " [ID] = @ID" & _
                                                " ORDER BY " & CheckedOrderBy(strOrderBy)
            Using sqlThisCommand As New SqlCommand(strSqlSelectCommand, scConnection)
                sqlThisCommand.CommandTimeout = 15
                ' The parameter is created inside the method, so the parameter-collection
                ' ownership rule that applies to the ParamArray overloads does not arise here.
                sqlThisCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaThisAdapter As New SqlDataAdapter(sqlThisCommand)
                    Dim dsData As New clsDsCalendarEvent
                    sdaThisAdapter.Fill(dsData, "CalendarEvent")
                    Return dsData
                End Using
            End Using

        Catch exThisException As Threading.ThreadAbortException
            Throw

        Catch exThisException As Exception
            Throw New ApplicationException( _
"clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & _
exThisException.Message, exThisException)

        End Try
    End Function

    ''' <summary>Gets data for a specific record and returns a DataSet.
    ''' </summary>
    Friend Shared Function GetRecord( _
                ByVal scConnection As SqlConnection, _
                ByVal intID As Integer) _
                    As clsDsCalendarEvent
        Try
            ' This query is identical to GetDataSet by ID. Only the method name shown in the
            ' wrapped error message differs.
            Dim strSqlSelectCommand As String = "SELECT" & _
                                                      " [ID]," & _
                                                      " [StoreID]," & _
                                                      " [CashierID]," & _
                                                      " [DateTime]," & _
                                                      " [Text]," & _
                                                      " [ReminderEnabled]," & _
                                                      " [ReminderDate]," & _
                                                      " [IsPersonal]," & _
                                                      " [DBTimeStamp]" & _
                                                    " FROM [CalendarEvent]" & _
                                                    " WHERE" & _
                                                     " [ID] = @ID"
            Using sqlThisCommand As New SqlCommand(strSqlSelectCommand, scConnection)
                sqlThisCommand.CommandTimeout = 15
                sqlThisCommand.Parameters.AddWithValue( _
                            "@ID", intID)
                Using sdaThisAdapter As New SqlDataAdapter(sqlThisCommand)
                    Dim dsData As New clsDsCalendarEvent
                    ' The rows go into the "CalendarEvent" table of a new DataSet. Fill opens and
                    ' closes the connection if it was closed on entry.
                    sdaThisAdapter.Fill(dsData, "CalendarEvent")
                    Return dsData
                End Using
            End Using

        Catch exThisException As Threading.ThreadAbortException
            Throw

        Catch exThisException As Exception
            ' Errors from this method carry the GetRecord name in their message, which tells them
            ' apart from the GetDataSet overloads.
            Throw New ApplicationException( _
"clsDbCalendarEvent.GetRecord: Error retrieving data from table ""CalendarEvent"": " & _
exThisException.Message, exThisException)

        End Try
    End Function

    ''' <summary>
    ''' Gets selected data from the database table and returns a DataSet.
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to use</param>
    ''' <param name="aspParams">Array of SqlParameters, used to select the data.</param>
    Friend Shared Function GetRecord( _
                ByVal scConnection As SqlConnection, _
                ByVal ParamArray aspParams As SqlParameter()) _
                    As clsDsCalendarEvent
        Try
            Dim lstrCriteria As New List(Of String)
            Dim strSql As String = "SELECT" & _
                                   " [ID]," & _
                                   " [StoreID]," & _
                                   " [CashierID]," & _
                                   " [DateTime]," & _
                                   " [Text]," & _
                                   " [ReminderEnabled]," & _
                                   " [ReminderDate]," & _
                                   " [IsPersonal]," & _
                                   " [DBTimeStamp]" & _
                                   " FROM [CalendarEvent]"
            ' Every parameter must start with "@". Its trimmed name becomes the column of an
            ' equality condition, and the conditions are combined with AND.
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                    spParameter.ParameterName)
                End If
                lstrCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                                    "] = " & spParameter.ParameterName)
            Next
            ' Without parameters the query has no WHERE and returns all rows of the table.
            If lstrCriteria.Count > 0 Then
                strSql = strSql & _
                        " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If
            Using sqlThisCommand As New SqlCommand(strSql, scConnection)
                sqlThisCommand.CommandTimeout = 15
                ' The caller's SqlParameter objects are added directly to this command's
                ' collection, so they must not currently belong to another command.
                sqlThisCommand.Parameters.AddRange(aspParams)
                Using sdaThisAdapter As New SqlDataAdapter(sqlThisCommand)
                    Dim dsData As New clsDsCalendarEvent
                    sdaThisAdapter.Fill(dsData, "CalendarEvent")
                    Return dsData
                End Using
            End Using

        Catch exThisException As Threading.ThreadAbortException
            Throw

        Catch exThisException As Exception
            ' This handler reports the GetRecord name, unlike the GetDataSet family.
            Throw New ApplicationException( _
"clsDbCalendarEvent.GetRecord: Error retrieving data from table ""CalendarEvent"": " & _
exThisException.Message, exThisException)

        End Try
    End Function

    ''' <summary>
    ''' Gets selected data from the database table and returns a DataSet.
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to use</param>
    ''' <param name="aspParams">Array of SqlParameters, used to select the data
    ''' </param>
    ''' <remarks>
    ''' For any string type parameter use a value with SQL wildcards. 
    ''' Example asp.Value = "ABC%"
    ''' </remarks>
    Friend Shared Function GetRecordLike _
                (ByVal scConnection As SqlConnection, _
                    ByVal ParamArray aspParams As SqlParameter()) _
                    As clsDsCalendarEvent
        Try
            Dim lstrCriteria As New List(Of String)
            Dim strSql As String = "SELECT" & _
                                      " [ID]," & _
                                      " [StoreID]," & _
                                      " [CashierID]," & _
                                      " [DateTime]," & _
                                      " [Text]," & _
                                      " [ReminderEnabled]," & _
                                      " [ReminderDate]," & _
                                      " [IsPersonal]," & _
                                      " [DBTimeStamp]" & _
                                      " FROM [CalendarEvent]"
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                    spParameter.ParameterName)
                End If
                ' String values are matched with LIKE and all other values with "=", so a string
                ' value needs its own "%" or "_" to match more than exact text.
                If TypeOf spParameter.Value Is String Then
                    lstrCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                                        "] LIKE " & spParameter.ParameterName)
                Else
                    lstrCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                                        "] = " & spParameter.ParameterName)
                End If
            Next
            ' Multiple conditions are joined with AND, so a row must satisfy every parameter to be
            ' returned.
            If lstrCriteria.Count > 0 Then
                strSql = strSql & _
                        " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If
            Using sqlThisCommand As New SqlCommand(strSql, scConnection)
                sqlThisCommand.CommandTimeout = 15
                sqlThisCommand.Parameters.AddRange(aspParams)
                Using sdaThisAdapter As New SqlDataAdapter(sqlThisCommand)
                    Dim dsData As New clsDsCalendarEvent
                    sdaThisAdapter.Fill(dsData, "CalendarEvent")
                    Return dsData
                End Using
            End Using

        Catch exThisException As Threading.ThreadAbortException
            Throw

        Catch exThisException As Exception
            Throw New ApplicationException( _
"clsDbCalendarEvent.GetRecord: Error retrieving data from table ""CalendarEvent"": " & _
exThisException.Message, exThisException)

        End Try
    End Function

    ''' <summary>
    ''' Gets selected data from the database table and returns a DataRow.
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to use</param>
    ''' <param name="stTransaction">The SqlTransaction or Nothing</param>
    Friend Shared Function GetDataRow( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction) _
                    As clsDbCalendarEvent.clsDrCalendarEvent
        ' The variable stays Nothing unless the query returns at least one row, so callers must
        ' check for Nothing before using the result.
        Dim drDataRow As clsDbCalendarEvent.clsDrCalendarEvent = Nothing
        Try
            ' This overload has no WHERE and no ORDER BY, and it reads the whole table only to
            ' keep its first row.
            Dim strSql As String = "SELECT" & _
                                   " [ID]," & _
                                   " [StoreID]," & _
                                   " [CashierID]," & _
                                   " [DateTime]," & _
                                   " [Text]," & _
                                   " [ReminderEnabled]," & _
                                   " [ReminderDate]," & _
                                   " [IsPersonal]," & _
                                   " [DBTimeStamp]" & _
                                   " FROM [CalendarEvent]"
            ' Passing the transaction lets this read run inside the caller's open transaction.
            ' SqlCommand refuses to execute on a connection with a pending transaction unless it
            ' is given that transaction, and Nothing is accepted when no transaction is open.
            Using sqlThisCommand As New SqlCommand(strSql, scConnection, stTransaction)
                sqlThisCommand.CommandTimeout = 15
                Using sdaThisAdapter As New SqlDataAdapter(sqlThisCommand)
                    ' A typed DataTable is filled directly instead of a DataSet, so its rows can
                    ' be handed back as clsDrCalendarEvent.
                    Using dtData As New clsDbCalendarEvent.clsDtCalendarEvent
                        ' This Fill overload takes the DataTable itself, so no table name is
                        ' needed for mapping.
                        sdaThisAdapter.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            ' Only the first row returned by the server is kept. Without an ORDER
                            ' BY, SQL Server does not guarantee which row comes first.
                            drDataRow = dtData.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exThisException As Threading.ThreadAbortException
            Throw

        Catch exThisException As Exception
            ' The wrapped message names GetDataRow, and the inner exception keeps the original
            ' error.
            Throw New ApplicationException( _
"clsDbCalendarEvent.GetDataRow: Error retrieving data from table ""CalendarEvent"": " & _
exThisException.Message, exThisException)

        End Try
        ' The return sits after the Try because the row is assigned conditionally inside nested
        ' Using blocks. It is reached only when no exception was thrown.
        Return drDataRow
    End Function

    ''' <summary>
    ''' Gets selected data from the database table and returns a DataRow.
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to use</param>
    ''' <param name="stTransaction">The SqlTransaction or Nothing</param>
    ''' <param name="aspParams">Array of SqlParameters, used to select the data.</param>
    Friend Shared Function GetDataRow( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction, _
                ByVal ParamArray aspParams As SqlParameter()) _
                    As clsDbCalendarEvent.clsDrCalendarEvent
        ' The result is Nothing when the filter matches no row.
        Dim drDataRow As clsDbCalendarEvent.clsDrCalendarEvent = Nothing
        Try
            Dim lstrCriteria As New List(Of String)
            Dim strSql As String = "SELECT" & _
                                   " [ID]," & _
                                   " [StoreID]," & _
                                   " [CashierID]," & _
                                   " [DateTime]," & _
                                   " [Text]," & _
                                   " [ReminderEnabled]," & _
                                   " [ReminderDate]," & _
                                   " [IsPersonal]," & _
                                   " [DBTimeStamp]" & _
                                   " FROM [CalendarEvent]"
            ' The parameter names become column names by the same rule as the DataSet methods.
            ' With @ID = 5, for example, the filter is "[ID] = @ID", selecting the row whose ID is
            ' 5.
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                    spParameter.ParameterName)
                End If
                lstrCriteria.Add("[" & spParameter.ParameterName.Trim("@"c) & _
                                    "] = " & spParameter.ParameterName)
            Next
            ' Without parameters this behaves like the transaction-only overload and takes the
            ' first row of the whole table.
            If lstrCriteria.Count > 0 Then
                strSql = strSql & _
                        " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If
            ' The command joins the caller's transaction when one is given, so rows written
            ' earlier in that transaction are visible to this read.
            Using sqlThisCommand As New SqlCommand(strSql, scConnection, stTransaction)
                sqlThisCommand.CommandTimeout = 15
                ' The caller's parameter objects are attached here. They become members of this
                ' command's collection, so the caller must not add them to another command while
                ' this one holds them.
                sqlThisCommand.Parameters.AddRange(aspParams)
                Using sdaThisAdapter As New SqlDataAdapter(sqlThisCommand)
                    Using dtData As New clsDbCalendarEvent.clsDtCalendarEvent
                        sdaThisAdapter.Fill(dtData)
                        ' If several rows match, only the first is returned, and the rest are
                        ' discarded silently.
                        If dtData.Rows.Count > 0 Then
                            drDataRow = dtData.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exThisException As Threading.ThreadAbortException
            Throw

        Catch exThisException As Exception
            Throw New ApplicationException( _
"clsDbCalendarEvent.GetDataRow: Error retrieving data from table ""CalendarEvent"": " & _
exThisException.Message, exThisException)

        End Try
        ' Nothing here means the parameters matched no row. It does not signal an error, since
        ' errors always throw.
        Return drDataRow
    End Function

End Class
