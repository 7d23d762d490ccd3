' Reads rows of the RRTouch_VersionHistory table into typed datasets or a single typed row. Every
' query selects the same five columns. The ParamArray overloads turn each SqlParameter's name into
' a WHERE condition, the Like variants switch string values to LIKE, and the Sort variants append
' an ORDER BY that a regex checks first. The dataset methods open and dispose their own connection
' from Settings.RmsConnectionString, while GetDataRow runs on a connection the caller supplies and
' keeps only the first row. Every failure except ThreadAbortException is rethrown as an
' ApplicationException that names the table and wraps the original.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRRTouch_VersionHistory

#Region "Select Methods"

#Region "GetDataSet..."

    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory
        ' Everything below, including the @-prefix check, runs inside this Try, so a rejected
        ' parameter name also reaches the caller as the wrapped ApplicationException.
        Try
            'Clear the where clause
            Dim asWhere As New List(Of String)

            'Define the select statement
            Dim strSelect As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
            ' The parameter names become SQL text while their values stay bound parameters, so
            ' only names, never values, end up in the query string.
            For Each spParam As SqlParameter In aspParams
                ' The name is used both as the column and as the placeholder. Without the @ the
                ' right-hand side would read as a column name instead of the bound parameter, so
                ' such names are rejected.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes @ from both ends of the name, so "@Version" yields the column
                ' "[Version]" and the placeholder "@Version".
                asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'Define the where statement
            If asWhere.Count > 0 Then strSelect &= " WHERE " & Join(asWhere.ToArray, " AND ")

            'Create the Connection object.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create the command object
                Using scCommand As New SqlCommand(strSelect, scConnection)
                    ' The timeout is 15 seconds, half the SqlCommand default of 30.
                    scCommand.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are bound here, so their names match
                    ' the placeholders written into the WHERE clause above.
                    scCommand.Parameters.AddRange(aspParams)

                    'Create the DataAdapter / DataTable.
                    Using daAdapter As New SqlDataAdapter(scCommand)

                        'Create the dataset and add the RRTouch_VersionHistory table to it.
                        GetDataSet = New clsDsRRTouch_VersionHistory
                        ' Rows go into the dataset's table named RRTouch_VersionHistory. Fill
                        ' creates a plain table of that name only if the dataset has none.
                        daAdapter.Fill(GetDataSet, "RRTouch_VersionHistory")
                    End Using
                End Using

#If UseHistoricalFields = False Then
                ' The connection is closed explicitly only when UseHistoricalFields is False. In
                ' either case the enclosing Using disposes the connection, which closes it.
                scConnection.Close()
#End If
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it is not buried inside the
            ' ApplicationException below.
            Throw
        Catch ex As Exception
            ' Any other error is wrapped with the table name, and the original stays reachable as
            ' InnerException.
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Builds the same WHERE clause as GetDataSet(ParamArray) and then appends the caller's ORDER
    ''' BY text after it. Example: strOrderBy "[Date] DESC" with no parameters gives "... FROM
    ''' [RRTouch_VersionHistory] ORDER BY [Date] DESC".
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory
        Try
            'Clear the where clause
            Dim asWhere As New List(Of String)

            'Define the select statement
            Dim strSelect As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
            ' The WHERE clause is built before the ORDER BY, since SQL requires that order.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'Define the where statement
            If asWhere.Count > 0 Then strSelect &= " WHERE " & Join(asWhere.ToArray, " AND ")

            'Order By
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' The check above allows only a comma-separated list of column names, each optionally
            ' followed by ASC or DESC, so "[Date] DESC, [ID]" passes while any other word, quote,
            ' semicolon or parenthesis is rejected. An empty string also passes but leaves a bare
            ' ORDER BY that the server rejects, and Nothing makes IsMatch throw; either way the
            ' caller gets the wrapped ApplicationException.
            strSelect &= " ORDER BY " & strOrderBy

            'Create the Connection object.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create the command object
                Using scCommand As New SqlCommand(strSelect, scConnection)
                    scCommand.CommandTimeout = 15
                    ' Only the WHERE values are bound as parameters. The ORDER BY text was already
                    ' written into the command text.
                    scCommand.Parameters.AddRange(aspParams)

                    'Create the DataAdapter / DataTable.
                    Using daAdapter As New SqlDataAdapter(scCommand)

                        'Create the dataset and add the RRTouch_VersionHistory table to it.
                        GetDataSetSort = New clsDsRRTouch_VersionHistory
                        ' Fill adds rows in the order the server returns them, which is the
                        ' requested ORDER BY.
                        daAdapter.Fill(GetDataSetSort, "RRTouch_VersionHistory")
                    End Using
                End Using

#If UseHistoricalFields = False Then
                scConnection.Close()
#End If
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Function


    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory
        Try
            'Clear the where clause
            Dim asWhere As New List(Of String)

            'Define the select statement
            Dim strSelect As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
            ' Each parameter's operator is chosen separately, so string and non-string filters can
            ' be mixed in one call.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' TypeOf tests the runtime value, so Nothing and DBNull are not String and fall
                ' through to "=". With the default ANSI_NULLS setting, "= NULL" matches no row.
                If TypeOf spParam.Value Is String Then
                    ' A string without wildcards behaves like equality, apart from LIKE's own
                    ' handling of [, % and _ characters inside the value.
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'Define the where statement
            If asWhere.Count > 0 Then strSelect &= " WHERE " & Join(asWhere.ToArray, " AND ")

            'Create the Connection object.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create the command object
                Using scCommand As New SqlCommand(strSelect, scConnection)
                    scCommand.CommandTimeout = 15
                    ' Values, including LIKE patterns, are sent as parameters, so quotes inside
                    ' them do not change the SQL text.
                    scCommand.Parameters.AddRange(aspParams)

                    'Create the DataAdapter / DataTable.
                    Using daAdapter As New SqlDataAdapter(scCommand)

                        'Create the dataset and add the RRTouch_VersionHistory table to it.
                        GetDataSetLike = New clsDsRRTouch_VersionHistory
                        daAdapter.Fill(GetDataSetLike, "RRTouch_VersionHistory")
                    End Using
                End Using

#If UseHistoricalFields = False Then
                scConnection.Close()
#End If
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Function


    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory
        Try
            'Clear the where clause
            Dim asWhere As New List(Of String)

            'Define the select statement
            Dim strSelect As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
            ' The operator is chosen per parameter by the runtime type of its Value, exactly as in
            ' GetDataSetLike.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'Define the where statement
            If asWhere.Count > 0 Then strSelect &= " WHERE " & Join(asWhere.ToArray, " AND ")

            'Order By
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' The ORDER BY text goes into the SQL as is, not as a parameter. The pattern test just
            ' above is what limits it to column names, each with an optional ASC or DESC.
            strSelect &= " ORDER BY " & strOrderBy

            'Create the Connection object.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create the command object
                Using scCommand As New SqlCommand(strSelect, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    'Create the DataAdapter / DataTable.
                    Using daAdapter As New SqlDataAdapter(scCommand)

                        'Create the dataset and add the RRTouch_VersionHistory table to it.
                        GetDataSetLikeSort = New clsDsRRTouch_VersionHistory
                        ' The dataset is assigned before Fill, so if Fill throws, the Catch
                        ' replaces the result with an exception rather than returning a partial
                        ' dataset.
                        daAdapter.Fill(GetDataSetLikeSort, "RRTouch_VersionHistory")
                    End Using
                End Using

#If UseHistoricalFields = False Then
                scConnection.Close()
#End If
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetDataSet... (Field Based)"

    ''' <summary>
    ''' Builds a fixed query for one ID, with no dynamic WHERE building. The dataset holds every row
    ''' whose ID equals intID, or none.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Int32) As clsDsRRTouch_VersionHistory
        Try
            'Define the select statement
            Dim strSelect As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] WHERE [ID] = @ID"

            'Create the Connection object.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create the command object
                Using scCommand As New SqlCommand(strSelect, scConnection)
                    scCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL int type from the Int32 argument.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    'Create the DataAdapter / DataTable.
                    Using daAdapter As New SqlDataAdapter(scCommand)

                        'Create the dataset and add the RRTouch_VersionHistory table to it.
                        GetDataSet = New clsDsRRTouch_VersionHistory
                        daAdapter.Fill(GetDataSet, "RRTouch_VersionHistory")
                    End Using
                End Using

#If UseHistoricalFields = False Then
                scConnection.Close()
#End If
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Checks strOrderBy against the same pattern the other Sort methods use, then builds a fixed
    ''' query for one ID ordered by it. A failed check happens inside the Try and is wrapped by the
    ''' Catch below like any other error.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDsRRTouch_VersionHistory
        Try
            'Define the select statement
            If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' The ID is bound as @ID below, and only the already checked ORDER BY text is
            ' concatenated.
            Dim strSelect As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] WHERE [ID] = @ID ORDER BY " & strOrderBy

            'Create the Connection object.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create the command object
                Using scCommand As New SqlCommand(strSelect, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    'Create the DataAdapter / DataTable.
                    Using daAdapter As New SqlDataAdapter(scCommand)

                        'Create the dataset and add the RRTouch_VersionHistory table to it.
                        GetDataSetSort = New clsDsRRTouch_VersionHistory
                        ' The result has the same shape as GetDataSet(Int32), with rows in the
                        ' requested order.
                        daAdapter.Fill(GetDataSetSort, "RRTouch_VersionHistory")
                    End Using
                End Using

#If UseHistoricalFields = False Then
                scConnection.Close()
#End If
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetRecord..."

    ''' <summary>
    ''' Runs the same query as GetDataSet(Int32) and also returns a dataset rather than a single
    ''' row. Only the prefix of the error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Int32) As clsDsRRTouch_VersionHistory
        Try
            'Define the select statement
            Dim strSelect As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] WHERE [ID] = @ID"

            'Create the Connection object.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create the command object
                Using scCommand As New SqlCommand(strSelect, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The ID is passed as a parameter, so any Int32 value, including zero or a
                    ' negative one, is valid and simply returns no rows if nothing matches.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    'Create the DataAdapter / DataTable.
                    Using daAdapter As New SqlDataAdapter(scCommand)

                        'Create the dataset and add the RRTouch_VersionHistory table to it.
                        GetRecord = New clsDsRRTouch_VersionHistory
                        daAdapter.Fill(GetRecord, "RRTouch_VersionHistory")
                    End Using
                End Using

#If UseHistoricalFields = False Then
                scConnection.Close()
#End If
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetRecord: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Has the same body as GetDataSet(ParamArray) apart from the error text. The dataset may hold
    ''' any number of matching rows, and all of them when no parameters are given.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory
        Try
            'Clear the where clause
            Dim asWhere As New List(Of String)

            'Define the select statement
            Dim strSelect As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'Define the where statement
            If asWhere.Count > 0 Then strSelect &= " WHERE " & Join(asWhere.ToArray, " AND ")

            'Create the Connection object.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create the command object
                Using scCommand As New SqlCommand(strSelect, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    'Create the DataAdapter / DataTable.
                    Using daAdapter As New SqlDataAdapter(scCommand)

                        'Create the dataset and add the RRTouch_VersionHistory table to it.
                        GetRecord = New clsDsRRTouch_VersionHistory
                        daAdapter.Fill(GetRecord, "RRTouch_VersionHistory")
                    End Using
                End Using

#If UseHistoricalFields = False Then
                scConnection.Close()
#End If
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetRecord: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Has the same body as GetDataSetLike apart from the error text, including LIKE for String
    ''' values and "=" for all others.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_VersionHistory
        Try
            'Clear the where clause
            Dim asWhere As New List(Of String)

            'Define the select statement
            Dim strSelect As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'Define the where statement
            If asWhere.Count > 0 Then strSelect &= " WHERE " & Join(asWhere.ToArray, " AND ")

            'Create the Connection object.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create the command object
                Using scCommand As New SqlCommand(strSelect, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    'Create the DataAdapter / DataTable.
                    Using daAdapter As New SqlDataAdapter(scCommand)

                        'Create the dataset and add the RRTouch_VersionHistory table to it.
                        GetRecordLike = New clsDsRRTouch_VersionHistory
                        daAdapter.Fill(GetRecordLike, "RRTouch_VersionHistory")
                    End Using
                End Using

#If UseHistoricalFields = False Then
                scConnection.Close()
#End If
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetRecord: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#End Region

#Region "Data Row Methods"

#Region "GetDataRow..."

    ''' <summary>
    ''' Reads the whole table on the caller's connection and returns the first row as a typed row,
    ''' or Nothing when the table is empty. No ORDER BY is sent, so which row comes first is up to
    ''' the server.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbRRTouch_VersionHistory.clsDrRRTouch_VersionHistory
        ' Nothing remains the result unless Fill returns at least one row.
        GetDataRow = Nothing
        Try
            'Define the select statement
            Dim strSelect As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"

            'Create the command object
            Using scCommand As New SqlCommand(strSelect, scConnection)
                ' The command reuses the caller's connection, so no connection string is read
                ' here.
                scCommand.CommandTimeout = 15

                'Create the DataAdapter / DataTable.
                Using daAdapter As New SqlDataAdapter(scCommand)
                    ' A typed table is filled so that its rows are created as
                    ' clsDrRRTouch_VersionHistory, which the DirectCast below depends on.
                    Using dtRRTouch_VersionHistory As New clsDbRRTouch_VersionHistory.clsDtRRTouch_VersionHistory
                        ' Fill opens the connection if it is closed and closes it again
                        ' afterwards, but leaves an already open connection open. The caller
                        ' therefore keeps ownership of the connection in both cases.
                        daAdapter.Fill(dtRRTouch_VersionHistory)
                        ' Only Rows(0) is kept, and any further rows are dropped.
                        If dtRRTouch_VersionHistory.Rows.Count > 0 Then GetDataRow = DirectCast(dtRRTouch_VersionHistory.Rows(0), clsDbRRTouch_VersionHistory.clsDrRRTouch_VersionHistory)
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataRow: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Builds the same WHERE clause as GetDataSet(ParamArray) but runs it on the caller's
    ''' connection and returns the first matching typed row, or Nothing if no row matches. With no
    ''' parameters it behaves like the single-argument overload.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbRRTouch_VersionHistory.clsDrRRTouch_VersionHistory
        GetDataRow = Nothing
        Try
            'Clear the where clause
            Dim asWhere As New List(Of String)

            'Define the select statement
            Dim strSelect As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'Define the where statement
            If asWhere.Count > 0 Then strSelect &= " WHERE " & Join(asWhere.ToArray, " AND ")

            'Create the command object
            Using scCommand As New SqlCommand(strSelect, scConnection)
                scCommand.CommandTimeout = 15
                ' The parameters are bound to this command only, and the connection is neither
                ' opened nor closed here beyond what Fill does.
                scCommand.Parameters.AddRange(aspParams)

                'Create the DataAdapter / DataTable.
                Using daAdapter As New SqlDataAdapter(scCommand)
                    Using dtRRTouch_VersionHistory As New clsDbRRTouch_VersionHistory.clsDtRRTouch_VersionHistory
                        daAdapter.Fill(dtRRTouch_VersionHistory)
                        ' When several rows match, the one returned depends on server order,
                        ' because no ORDER BY is added.
                        If dtRRTouch_VersionHistory.Rows.Count > 0 Then GetDataRow = DirectCast(dtRRTouch_VersionHistory.Rows(0), clsDbRRTouch_VersionHistory.clsDrRRTouch_VersionHistory)
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Uses the same GetDataRow prefix as the other overload, so the message does not say
            ' which overload failed.
            Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataRow: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#End Region

End Class
