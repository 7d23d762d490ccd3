' Reads rows of the CalendarEvent table from the database and returns them as a table or data set
' object that callers fill their forms or records from. Each Select method builds a single SELECT
' statement over the same nine columns, opens its own connection from
' Settings.RmsConnectionString, and fills a new result through a SqlDataAdapter. Filters come
' either from an integer ID or from caller-supplied SqlParameters, whose names become column
' names. Any sort text is checked by CheckOrderBy before it is pasted into the SQL. Failures,
' other than a thread abort, are rethrown wrapped in an ApplicationException that keeps the
' original as InnerException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbCalendarEvent

#Region "Select Methods"

    ''' <summary>
    ''' Returns a clsDtCalendarEvent table, not a data set, holding the rows whose ID equals intID,
    ''' sorted by strOrderBy. The Fill overload used here shows that the type is a DataTable. If no
    ''' row has that ID, the table comes back empty rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtCalendarEvent
        Try
            ' The sort text is checked by CheckOrderBy while the string is built, so a bad sort
            ' expression fails before any connection is opened.
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], " & _
             "[ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
            ' The connection is opened per call and disposed by Using, so the caller never holds a
            ' connection and each call costs one open.
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    ' Fill gets 15 seconds for the query before SqlClient raises a timeout, which
                    ' the Catch below wraps.
                    sqlCommand.CommandTimeout = 15
                    ' The ID travels as a parameter, so only the sort text is concatenated into
                    ' the SQL.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        GetDataTableSort = New clsDtCalendarEvent
                        ' Fill adds one row per matching record to the new table. The function's
                        ' return value is set only through this assignment, so a failure leaves
                        ' nothing returned and goes to the Catch.
                        sqlDataAdapter.Fill(GetDataTableSort)
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is passed on unchanged so it is not hidden inside an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure, including SQL, timeout and sort-check errors, becomes an
            ' ApplicationException with the table name, the original message and the original
            ' exception as InnerException.
            Throw New ApplicationException("clsDbCalendarEvent.GetDataTable: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row of CalendarEvent, unfiltered and unsorted, in a new clsDsCalendarEvent.
    ''' The rows are loaded into its table named "CalendarEvent".
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsCalendarEvent
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], " & _
             "[ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        GetDataSet = New clsDsCalendarEvent
                        ' The table name "CalendarEvent" tells Fill which table of the data set
                        ' receives the rows. Callers that read the table by that name depend on
                        ' it.
                        sqlDataAdapter.Fill(GetDataSet, "CalendarEvent")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns all rows like GetDataSet, ordered by strOrderBy, for example "[DateTime] DESC, ID".
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsCalendarEvent
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], " & _
             "[ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] ORDER BY " & CheckOrderBy(strOrderBy)
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        GetDataSetSort = New clsDsCalendarEvent
                        sqlDataAdapter.Fill(GetDataSetSort, "CalendarEvent")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns rows matching every given parameter by equality. Each parameter name, minus its '@',
    ''' is taken as a column name. With no parameters, all rows are returned.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsCalendarEvent
        Try
            Dim lstrCriteria As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' A name without '@' could not serve both as a placeholder and, trimmed, as a
                ' column name, so it is rejected. The throw is inside Try, so callers receive it
                ' wrapped in a second ApplicationException.
                If (spParam.ParameterName.StartsWith("@") = False) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' For example, a parameter "@StoreID" with value 3 yields "[StoreID] = @StoreID".
                ' Trim removes '@' from both ends of the name.
                lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], " & _
             "[ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
            ' Conditions are joined with AND, so two parameters "@StoreID" and "@IsPersonal" give
            ' "WHERE [StoreID] = @StoreID AND [IsPersonal] = @IsPersonal". An empty list leaves
            ' out WHERE entirely.
            If (lstrCriteria.Count > 0) Then
                strSql += " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached to this command. The
                    ' placeholder names in the WHERE text must match theirs exactly.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        GetDataSet = New clsDsCalendarEvent
                        sqlDataAdapter.Fill(GetDataSet, "CalendarEvent")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the parameter filter of GetDataSet with a checked ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsCalendarEvent
        Try
            Dim lstrCriteria As New List(Of String)

            For Each spParam As SqlParameter In aspParams
                If (spParam.ParameterName.StartsWith("@") = False) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], " & _
                     "[ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
            If lstrCriteria.Count > 0 Then
                strSql += " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If
            ' ORDER BY is appended after WHERE, because SQL requires that order. The sort text is
            ' validated before the connection opens.
            strSql += " ORDER BY " & CheckOrderBy(strOrderBy)

            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        GetDataSetSort = New clsDsCalendarEvent
                        sqlDataAdapter.Fill(GetDataSetSort, "CalendarEvent")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Like the parameter GetDataSet, except that string values are matched with LIKE. The caller
    ''' therefore controls the wildcards inside the value itself.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsCalendarEvent
        Try
            Dim lstrCriteria As New List(Of String)

            For Each spParam As SqlParameter In aspParams
                If (spParam.ParameterName.StartsWith("@") = False) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value. A Value of Nothing or DBNull is
                ' not a String, so it falls to the "=" branch.
                If (TypeOf (spParam.Value) Is String) Then
                    ' For example, "@Text" with value "%meeting%" gives "[Text] LIKE @Text" and
                    ' matches any text containing that word. A value without % or _ behaves like
                    ' equality.
                    lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates and booleans keep exact matching, because LIKE applies to
                    ' text.
                    lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], " & _
                     "[ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
            If lstrCriteria.Count > 0 Then
                strSql += " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If

            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        GetDataSetLike = New clsDsCalendarEvent
                        sqlDataAdapter.Fill(GetDataSetLike, "CalendarEvent")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The LIKE filter of GetDataSetLike followed by a checked ORDER BY clause.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsCalendarEvent
        Try
            Dim lstrCriteria As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If (spParam.ParameterName.StartsWith("@") = False) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If (TypeOf (spParam.Value) Is String) Then
                    lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], " & _
             "[ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
            If (lstrCriteria.Count > 0) Then
                strSql += " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If
            ' The sort is appended after the WHERE built from the LIKE and equality conditions.
            strSql += " ORDER BY " & CheckOrderBy(strOrderBy)
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        GetDataSetLikeSort = New clsDsCalendarEvent
                        sqlDataAdapter.Fill(GetDataSetLikeSort, "CalendarEvent")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a data set holding the rows whose ID equals intID, in the table "CalendarEvent". It
    ''' is empty when no row matches.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsCalendarEvent
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], " & _
             "[ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] WHERE [ID] = @ID"
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        GetDataSet = New clsDsCalendarEvent
                        sqlDataAdapter.Fill(GetDataSet, "CalendarEvent")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The same ID lookup as GetDataSet(intID), with the rows ordered by strOrderBy after it passes
    ''' CheckOrderBy.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsCalendarEvent
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], " & _
                     "[ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        GetDataSetSort = New clsDsCalendarEvent
                        sqlDataAdapter.Fill(GetDataSetSort, "CalendarEvent")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetDataSet: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same ID query as GetDataSet(intID) and returns a data set. The only difference is
    ''' the method name given in its error message.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsCalendarEvent
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], " & _
             "[ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent] WHERE [ID] = @ID"
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        GetRecord = New clsDsCalendarEvent
                        sqlDataAdapter.Fill(GetRecord, "CalendarEvent")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetRecord: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Equality filter built from parameter names, as in the parameter GetDataSet. It returns a
    ''' data set that can hold any number of matching rows, not only one.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsCalendarEvent
        Try
            Dim lstrCriteria As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If (spParam.ParameterName.StartsWith("@") = False) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], " & _
             "[ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
            If (lstrCriteria.Count > 0) Then
                strSql += " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        GetRecord = New clsDsCalendarEvent
                        sqlDataAdapter.Fill(GetRecord, "CalendarEvent")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetRecord: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Record lookup using LIKE for string values and "=" for all other values. With no parameters,
    ''' the WHERE clause is left out.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsCalendarEvent
        Try
            Dim lstrCriteria As New List(Of String)

            For Each spParam As SqlParameter In aspParams
                If (spParam.ParameterName.StartsWith("@") = False) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' As in GetDataSetLike, the runtime type of Value decides the operator, so a
                ' numeric ID passed as a string would be compared with LIKE.
                If (TypeOf (spParam.Value) Is String) Then
                    lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            Dim strSql As String = "SELECT [ID], [StoreID], [CashierID], [DateTime], [Text], [ReminderEnabled], " & _
                     "[ReminderDate], [IsPersonal], [DBTimeStamp] FROM [CalendarEvent]"
            If lstrCriteria.Count > 0 Then
                strSql += " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If

            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)
                        GetRecordLike = New clsDsCalendarEvent
                        sqlDataAdapter.Fill(GetRecordLike, "CalendarEvent")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCalendarEvent.GetRecord: Error retrieving data from table ""CalendarEvent"": " & ex.Message, ex)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Guards every ORDER BY that is built from caller text, because that text is concatenated into
    ''' the SQL rather than passed as a parameter. It either returns its input unchanged or throws.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' The pattern is case-insensitive. It accepts comma-separated column references, each a
        ' word or a bracketed name of letters, digits, underscores and spaces, optionally dotted
        ' and optionally followed by ASC or DESC. For example, "[Date Time] desc, dbo.ID" passes,
        ' while "ID; DELETE" fails on the semicolon and "ID--" fails on the dashes. Nothing skips
        ' the check.
        If (strOrderBy IsNot Nothing) AndAlso (Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") = False) Then
            Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
        End If
        ' The text is returned as given, with spacing and case untouched, so the caller's sort
        ' reaches SQL Server exactly as written.
        Return strOrderBy
    End Function

End Class
