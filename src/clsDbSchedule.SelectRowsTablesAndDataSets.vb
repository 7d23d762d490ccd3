' Reads rows of the Schedule table into the typed schedule row, table and set classes. Each method
' opens its own connection, runs one SELECT of the five columns and fills a fresh container. The
' parameter-array overloads turn each SqlParameter name into a column condition, so "@HQID"
' becomes "[HQID] = @HQID", and join the conditions with AND; the Like overloads use LIKE for
' string values instead. Sort overloads append an ORDER BY text that GetSafeOrderBy checks first,
' and IsSafeParameterName guards the names pasted into the SQL. Any failure other than a thread
' abort is rethrown as an ApplicationException that carries the original message and keeps the
' original as its inner exception.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbSchedule

#Region " Public Shared Methods "

    ''' <summary>
    ''' Return a single Schedule as a clsDrSchedule object.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Int32) As clsDrSchedule

        ' Stays Nothing when no row has the given ID, so callers must test the result before using
        ' it.
        Dim drSchedule As clsDrSchedule = Nothing

        Try

            ' The ID travels as the @ID parameter rather than being joined into the text, so only
            ' the value changes between calls.
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule] " & _
             "WHERE [ID] = @ID"

            ' Each call gets its own connection from the shared connection string. The Using
            ' blocks dispose the connection, command and adapter even when an exception leaves the
            ' block.
            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    ' Every query here allows 15 seconds to run; a slower query raises a
                    ' SqlException, which the catch below wraps.
                    sqlCmd.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as
                    ' an int.
                    sqlCmd.Parameters.AddWithValue("@ID", intID)
                    Using sqlDA As New SqlDataAdapter(sqlCmd)
                        Using dt As New clsDtSchedule()
                            ' The connection is already open, so Fill leaves it open afterwards
                            ' instead of opening and closing it itself.
                            sqlDA.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' Only the first row is taken. The DirectCast holds while
                                ' clsDtSchedule builds its rows as clsDrSchedule; otherwise it
                                ' throws an InvalidCastException, which the catch wraps.
                                drSchedule = DirectCast(dt.Rows(0), clsDrSchedule)
                            End If
                        End Using
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            ' A ThreadAbortException is passed on unchanged rather than wrapped, so callers still
            ' see the abort as an abort; the runtime raises it again at the end of the catch in
            ' any case.
            Throw

        Catch ex As Exception

            ' Other errors, such as a failed Open, a timeout or an unknown column, become one
            ' ApplicationException. Its message carries the original text and its InnerException
            ' keeps the original type and stack.
            Throw New ApplicationException("clsDbSchedule.GetDataRow: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        ' Reached only on success, because every failure path above throws.
        Return drSchedule

    End Function

    ''' <summary>
    ''' Return all rows as a clsDtSchedule object.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtSchedule

        ' Assigned only inside the Try; since each catch throws, the Return below never sees it
        ' unassigned.
        Dim dtSchedule As clsDtSchedule

        Try

            ' With no WHERE clause the result holds every row, in whatever order the server
            ' returns them.
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    Using sqlDA As New SqlDataAdapter(sqlCmd)
                        ' A new table per call, so results from different calls never share rows.
                        dtSchedule = New clsDtSchedule()
                        sqlDA.Fill(dtSchedule)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSchedule.GetDataTable: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        ' An empty Schedule table gives an empty table here, not Nothing.
        Return dtSchedule

    End Function

    ''' <summary>
    ''' Return all rows as a clsDtSchedule object sorted according to the strOrderBy predicate.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtSchedule

        Dim dtSchedule As clsDtSchedule

        Try

            ' ORDER BY cannot take a parameter, so the sort text is checked by GetSafeOrderBy
            ' before it is joined in. Its ApplicationException is raised inside the Try, so it is
            ' caught below and wrapped a second time, and the query never runs.
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule] " & _
             "ORDER BY " & GetSafeOrderBy(strOrderBy)

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    Using sqlDA As New SqlDataAdapter(sqlCmd)
                        dtSchedule = New clsDtSchedule()
                        sqlDA.Fill(dtSchedule)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSchedule.GetDataTable: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        Return dtSchedule

    End Function

    ''' <summary>
    ''' Return a clsDtSchedule object based on the criteria provided in aspParams.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtSchedule

        Dim dtSchedule As clsDtSchedule

        Try

            ' Collects one condition per parameter, in the order the arguments were given.
            Dim astrParamLookups As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            ' Each parameter name doubles as a column name: "@Description" filters [Description].
            ' A name that is not a column of Schedule passes these checks but fails on the server
            ' at Fill, and that failure is wrapped like any other.
            For Each spParam As SqlParameter In aspParams
                ' These checks run inside the Try, so their exceptions reach the caller wrapped in
                ' the outer ApplicationException.
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf Not IsSafeParameterName(spParam.ParameterName) Then
                    ' The name is pasted into the SQL text unquoted, so anything beyond '@' plus
                    ' word characters, such as "@ID--", is refused here.
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spParam.ParameterName)
                Else
                    ' Trim drops the leading '@', and no other '@' can remain after the
                    ' word-character check. For "@HQID" this adds "[HQID] = @HQID".
                    astrParamLookups.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' With no parameters the query keeps no WHERE clause and returns every row.
            If astrParamLookups.Count > 0 Then
                ' The conditions are ANDed, so a row must match all of them. For example, @HQID
                ' and @Increment give "WHERE [HQID] = @HQID AND [Increment] = @Increment".
                strSQL &= " WHERE " & Join(astrParamLookups.ToArray, " AND ")
            End If

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    ' The same parameter objects are attached so their values fill the
                    ' placeholders built above. A parameter holding DBNull yields a "= NULL" test,
                    ' which matches no row under SQL Server's default ANSI_NULLS setting.
                    sqlCmd.Parameters.AddRange(aspParams)
                    Using sqlDA As New SqlDataAdapter(sqlCmd)
                        dtSchedule = New clsDtSchedule()
                        sqlDA.Fill(dtSchedule)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSchedule.GetDataTable: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        Return dtSchedule

    End Function

    ''' <summary>
    ''' Return a clsDtSchedule object based on the criteria provided in aspParams and sorted according to strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String,
     ByVal ParamArray aspParams() As SqlParameter) As clsDtSchedule

        Dim dtSchedule As clsDtSchedule

        Try

            Dim astrParamLookups As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            ' Same validation and condition building as the unsorted overload; only the ORDER BY
            ' below differs.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf Not IsSafeParameterName(spParam.ParameterName) Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spParam.ParameterName)
                Else
                    astrParamLookups.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If astrParamLookups.Count > 0 Then
                strSQL &= " WHERE " & Join(astrParamLookups.ToArray, " AND ")
            End If

            ' ORDER BY must follow the WHERE clause, so it is appended last. With no parameters
            ' the text is just the SELECT plus ORDER BY.
            strSQL &= " ORDER BY " & GetSafeOrderBy(strOrderBy)

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddRange(aspParams)
                    Using sqlDA As New SqlDataAdapter(sqlCmd)
                        dtSchedule = New clsDtSchedule()
                        sqlDA.Fill(dtSchedule)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSchedule.GetDataTable: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        Return dtSchedule

    End Function

    ''' <summary>
    ''' Return a clsDtSchedule object based on the criteria provided in aspParams allowing for wildcards.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtSchedule

        Dim dtSchedule As clsDtSchedule

        Try

            Dim astrParamLookups As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf Not IsSafeParameterName(spParam.ParameterName) Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spParam.ParameterName)
                Else
                    ' Only String values switch to LIKE, so wildcards are the caller's to supply:
                    ' "%Daily%" finds descriptions containing that text. A value with no wildcard
                    ' characters matches as a whole value.
                    If TypeOf spParam.Value Is String Then
                        astrParamLookups.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        ' Numbers, dates and other non-string values keep an exact '=' test,
                        ' because LIKE compares text.
                        astrParamLookups.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            If astrParamLookups.Count > 0 Then
                strSQL &= " WHERE " & Join(astrParamLookups.ToArray, " AND ")
            End If

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddRange(aspParams)
                    Using sqlDA As New SqlDataAdapter(sqlCmd)
                        dtSchedule = New clsDtSchedule()
                        sqlDA.Fill(dtSchedule)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSchedule.GetDataTable: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        Return dtSchedule

    End Function

    ''' <summary>
    ''' Return a clsDtSchedule object based on the criteria provided in aspParams allowing for wildcards and sorted according to strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String,
     ByVal ParamArray aspParams() As SqlParameter) As clsDtSchedule

        Dim dtSchedule As clsDtSchedule

        Try

            Dim astrParamLookups As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf Not IsSafeParameterName(spParam.ParameterName) Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spParam.ParameterName)
                Else
                    ' As in GetDataTableLike, only String values get LIKE; every other value is
                    ' compared with '='.
                    If TypeOf spParam.Value Is String Then
                        astrParamLookups.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        astrParamLookups.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            If astrParamLookups.Count > 0 Then
                strSQL &= " WHERE " & Join(astrParamLookups.ToArray, " AND ")
            End If

            ' Appended after the WHERE, so the checked sort applies only to the rows the LIKE and
            ' '=' conditions keep.
            strSQL &= " ORDER BY " & GetSafeOrderBy(strOrderBy)

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddRange(aspParams)
                    Using sqlDA As New SqlDataAdapter(sqlCmd)
                        dtSchedule = New clsDtSchedule()
                        sqlDA.Fill(dtSchedule)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSchedule.GetDataTable: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        Return dtSchedule

    End Function

    ''' <summary>
    ''' Return a single Schedule as a clsDtSchedule object.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Int32) As clsDtSchedule

        Dim dtSchedule As clsDtSchedule

        Try

            ' Same query as GetDataRow, but the whole table is returned; it is empty rather than
            ' Nothing when the ID is not found.
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule] " & _
             "WHERE [ID] = @ID"

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddWithValue("@ID", intID)
                    Using sqlDA As New SqlDataAdapter(sqlCmd)
                        dtSchedule = New clsDtSchedule()
                        sqlDA.Fill(dtSchedule)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSchedule.GetDataTable: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        Return dtSchedule

    End Function

    ''' <summary>
    ''' Return a single Schedule as a clsDtSchedule object sorted according to the strOrderBy predicate.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDtSchedule

        Dim dtSchedule As clsDtSchedule

        Try

            ' The @ID filter comes before the checked ORDER BY text, which then orders only the
            ' rows that carry that ID.
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule] " & _
             "WHERE [ID] = @ID ORDER BY " & GetSafeOrderBy(strOrderBy)

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddWithValue("@ID", intID)
                    Using sqlDA As New SqlDataAdapter(sqlCmd)
                        dtSchedule = New clsDtSchedule()
                        sqlDA.Fill(dtSchedule)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSchedule.GetDataTable: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        Return dtSchedule

    End Function

    ''' <summary>
    ''' Return all rows as a clsDsSchedule object.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsSchedule

        Dim dsSchedule As clsDsSchedule

        Try

            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    Using sqlDA As New SqlDataAdapter(sqlCmd)
                        dsSchedule = New clsDsSchedule()
                        ' Fill with the name "Schedule" loads the rows into the set's table of
                        ' that name, creating the table if the set has none. Callers therefore
                        ' reach the rows through that table name.
                        sqlDA.Fill(dsSchedule, "Schedule")
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSchedule.GetDataSet: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        Return dsSchedule

    End Function

    ''' <summary>
    ''' Return all rows as a clsDsSchedule object sorted according to the strOrderBy predicate.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsSchedule

        Dim dsSchedule As clsDsSchedule

        Try

            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]" & _
             " ORDER BY " & GetSafeOrderBy(strOrderBy)

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    Using sqlDA As New SqlDataAdapter(sqlCmd)
                        dsSchedule = New clsDsSchedule()
                        sqlDA.Fill(dsSchedule, "Schedule")
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSchedule.GetDataSet: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        Return dsSchedule

    End Function

    ''' <summary>
    ''' Return a clsDsSchedule object based on the criteria provided in aspParams.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsSchedule

        Dim dsSchedule As clsDsSchedule

        Try

            Dim astrParamLookups As New List(Of String)
            ' The set variants build their filter exactly as the table variants do; only the
            ' container and the Fill target differ.
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf Not IsSafeParameterName(spParam.ParameterName) Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spParam.ParameterName)
                Else
                    astrParamLookups.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If astrParamLookups.Count > 0 Then
                strSQL &= " WHERE " & Join(astrParamLookups.ToArray, " AND ")
            End If

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddRange(aspParams)
                    Using sqlDA As New SqlDataAdapter(sqlCmd)
                        dsSchedule = New clsDsSchedule()
                        sqlDA.Fill(dsSchedule, "Schedule")
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSchedule.GetDataSet: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        Return dsSchedule

    End Function

    ''' <summary>
    ''' Return a clsDsSchedule object based on the criteria provided in aspParams and sorted according to strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String,
     ByVal ParamArray aspParams() As SqlParameter) As clsDsSchedule

        Dim dsSchedule As clsDsSchedule

        Try

            Dim astrParamLookups As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf Not IsSafeParameterName(spParam.ParameterName) Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spParam.ParameterName)
                Else
                    astrParamLookups.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If astrParamLookups.Count > 0 Then
                strSQL &= " WHERE " & Join(astrParamLookups.ToArray, " AND ")
            End If

            strSQL &= " ORDER BY " & GetSafeOrderBy(strOrderBy)

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddRange(aspParams)
                    Using sqlDA As New SqlDataAdapter(sqlCmd)
                        dsSchedule = New clsDsSchedule()
                        ' The filtered and sorted rows land in the set's Schedule table, in the
                        ' order the ORDER BY gave them.
                        sqlDA.Fill(dsSchedule, "Schedule")
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSchedule.GetDataSet: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

        End Try

        Return dsSchedule

    End Function

#End Region

#Region " Private Shared Helpers "

    ''' <summary>
    ''' Return strOrderBy if it only lists column names, each optionally followed by ASC or DESC.
    ''' </summary>
    Private Shared Function GetSafeOrderBy(ByVal strOrderBy As String) As String

        ' Splitting on commas checks each sort term on its own, so "Description DESC, [ID]" passes
        ' term by term. A blank text or a trailing comma leaves an empty term, which fails the
        ' pattern and throws.
        For Each strItem As String In Split(strOrderBy, ",")
            ' Each trimmed term must be one word, optionally in square brackets, optionally
            ' followed by whitespace and ASC or DESC in any letter case. "ID desc" passes, while
            ' "ID; DELETE" and "LEN(ID)" fail.
            If Not Regex.IsMatch(strItem.Trim(), "^\[?\w+\]?(\s+(ASC|DESC))?$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
        Next

        ' Returns the original text with its own spacing and case; the method only validates it
        ' and changes nothing.
        Return strOrderBy

    End Function

    ''' <summary>
    ''' Return True if strName is a plain parameter name such as @ID.
    ''' </summary>
    Private Shared Function IsSafeParameterName(ByVal strName As String) As Boolean

        ' Anchored at both ends, so the whole name must be '@' followed by one or more letters,
        ' digits or underscores. "@ID" passes, while "@" alone, "@@ID" and "@Schedule ID" fail.
        Return Regex.IsMatch(strName, "^@\w+$")

    End Function

#End Region

#Region " Public Shared DataRow Methods "


#End Region

End Class
