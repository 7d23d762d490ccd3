' Reads rows of the NetDisplayURL table into the typed dataset clsDsNetDisplayURL, or into a
' single clsDrNetDisplayURL row, for the shared class clsDbNetDisplayURL. Each GetDataSet,
' GetDataSetSort, GetDataSetLike, GetDataSetLikeSort and GetRecord overload builds one SELECT over
' the same seven columns. Each one opens its own connection from Settings.RmsConnectionString,
' fills a new dataset through a SqlDataAdapter, and disposes everything before returning. The
' ParamArray overloads turn each parameter name into a WHERE condition, the Sort variants append
' the caller's ORDER BY text, and the Like variants use LIKE for string values, while GetDataRow
' runs on a connection the caller supplies. Every method rethrows ThreadAbortException unchanged
' and wraps any other error in an ApplicationException that keeps the original as its inner
' exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNetDisplayURL

    ''' <summary>
    ''' Returns every row of NetDisplayURL with no filter and no ordering; on an empty table the
    ''' dataset is still returned, with its NetDisplayURL table holding no rows.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsNetDisplayURL

        Dim dsData As clsDsNetDisplayURL

        Try
            'Build SQL SELECT statement
            Dim strSql As String
            strSql = _
                    "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
                    "FROM [NetDisplayURL]"

            'Connect to DB and retrieve data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                ' A failure to open here, such as a bad connection string or an unreachable
                ' server, lands in the catch below and is wrapped the same way as a query error.
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    ' Fifteen-second limit on running the query; a timeout raises a SqlException
                    ' that the generic catch below wraps.
                    sqlCommand.CommandTimeout = 15
                    Using sqlAdaptor As New SqlDataAdapter(sqlCommand)
                        dsData = New clsDsNetDisplayURL
                        ' Rows go into the dataset table named NetDisplayURL, so callers read them
                        ' through that table name; a fresh dataset is created on each call, so
                        ' nothing is shared between calls.
                        sqlAdaptor.Fill(dsData, "NetDisplayURL")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Rethrown untouched so a thread abort is not turned into an ApplicationException by
            ' the next catch.
            Throw
        Catch ex As Exception
            'Exception: Unhandled exception - wrap and send back to calling routine
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " _
                & ex.Message, ex)
        End Try

        ' Only reached when Fill completed without throwing, so dsData has been assigned by this
        ' point.
        Return dsData

    End Function

    ''' <summary>
    ''' Runs the same query as GetDataSet() with strOrderBy appended word for word after ORDER BY.
    ''' For example, "[OrderPosition], [ID]" gives "... FROM [NetDisplayURL] ORDER BY
    ''' [OrderPosition], [ID]". An empty string leaves a bare ORDER BY, which the server rejects;
    ''' that error reaches the caller as the wrapped ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsNetDisplayURL

        Dim dsData As clsDsNetDisplayURL

        Try
            'Build SQL SELECT statement
            Dim strSql As String
            strSql = _
                    "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
                    "FROM [NetDisplayURL] " & _
                    "ORDER BY " & strOrderBy

            'Connect to DB and retrieve data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    Using sqlAdaptor As New SqlDataAdapter(sqlCommand)
                        dsData = New clsDsNetDisplayURL
                        sqlAdaptor.Fill(dsData, "NetDisplayURL")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'Exception: Unhandled exception - wrap and send back to calling routine
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " _
                & ex.Message, ex)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Builds an equality filter from the parameters themselves: each parameter name, minus its
    ''' '@', is used as the column name, so names must match NetDisplayURL columns. With no
    ''' parameters no WHERE is added and the whole table is returned.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL

        Dim dsData As clsDsNetDisplayURL

        Try
            'Build SQL SELECT statement
            Dim arlWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String
            strSql = _
                    "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
                    "FROM [NetDisplayURL]"
            For Each spParam In aspParams
                ' This ApplicationException is thrown inside the Try, so the catch below wraps it
                ' again; the caller sees the outer message with this text appended after it.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Example: a parameter named "@ChannelID" yields "[ChannelID] = @ChannelID". Trim
                ' removes '@' from both ends of the name before it is bracketed as the column.
                arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Conditions are joined with AND. For example, @ChannelID and @Seconds give " WHERE
            ' [ChannelID] = @ChannelID AND [Seconds] = @Seconds".
            If arlWhere.Count > 0 Then strSql &= " WHERE " & Join(arlWhere.ToArray, " AND ")

            'Connect to DB and retrieve data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' The same SqlParameter objects supply the values for the @names written into
                    ' the WHERE text. Both come from aspParams, so the names in the SQL and in the
                    ' collection match.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdaptor As New SqlDataAdapter(sqlCommand)
                        dsData = New clsDsNetDisplayURL
                        sqlAdaptor.Fill(dsData, "NetDisplayURL")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'Exception: Unhandled exception - wrap and send back to calling routine
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " _
                & ex.Message, ex)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Combines the equality filter of GetDataSet(ParamArray) with the caller's ORDER BY text;
    ''' strOrderBy comes first because a ParamArray must be the last parameter.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL

        Dim dsData As clsDsNetDisplayURL

        Try
            'Build SQL SELECT statement
            Dim arlWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String
            strSql = _
                    "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
                    "FROM [NetDisplayURL]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If arlWhere.Count > 0 Then strSql &= " WHERE " & Join(arlWhere.ToArray, " AND ")
            ' ORDER BY is added after the optional WHERE, so the statement is valid with or
            ' without filters. For example, with no parameters and "[URL]" it reads "... FROM
            ' [NetDisplayURL] ORDER BY [URL]".
            strSql &= " ORDER BY " & strOrderBy

            'Connect to DB and retrieve data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' Parameters are attached after the full SQL text is built; SqlClient binds
                    ' them by name, so their order in the array does not have to match their order
                    ' in the WHERE clause.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdaptor As New SqlDataAdapter(sqlCommand)
                        dsData = New clsDsNetDisplayURL
                        sqlAdaptor.Fill(dsData, "NetDisplayURL")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'Exception: Unhandled exception - wrap and send back to calling routine
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " _
                & ex.Message, ex)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Works like GetDataSet(ParamArray), but string-valued parameters are matched with LIKE, so
    ''' the caller puts any % or _ wildcards into the value itself; values of any other type keep an
    ''' equality test.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL

        Dim dsData As clsDsNetDisplayURL

        Try
            'Build SQL SELECT statement
            Dim arlWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String
            strSql = _
                    "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
                    "FROM [NetDisplayURL]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value: a String gives LIKE, while
                ' Nothing, DBNull or numbers give '='. For example, @URL = "http%" yields "[URL]
                ' LIKE @URL", and @ChannelID = 3 yields "[ChannelID] = @ChannelID".
                If TypeOf spParam.Value Is String Then
                    arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If arlWhere.Count > 0 Then strSql &= " WHERE " & Join(arlWhere.ToArray, " AND ")

            'Connect to DB and retrieve data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdaptor As New SqlDataAdapter(sqlCommand)
                        dsData = New clsDsNetDisplayURL
                        sqlAdaptor.Fill(dsData, "NetDisplayURL")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'Exception: Unhandled exception - wrap and send back to calling routine
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " _
                & ex.Message, ex)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Uses the same LIKE-or-equals WHERE building as GetDataSetLike, then appends strOrderBy after
    ''' the optional WHERE.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL

        Dim dsData As clsDsNetDisplayURL

        Try
            'Build SQL SELECT statement
            Dim arlWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String
            strSql = _
                    "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
                    "FROM [NetDisplayURL]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' For example, @URL = "%news%" and @Seconds = 30 give " WHERE [URL] LIKE @URL AND
            ' [Seconds] = @Seconds", and the ORDER BY text follows.
            If arlWhere.Count > 0 Then strSql &= " WHERE " & Join(arlWhere.ToArray, " AND ")
            strSql &= " ORDER BY " & strOrderBy

            'Connect to DB and retrieve data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdaptor As New SqlDataAdapter(sqlCommand)
                        dsData = New clsDsNetDisplayURL
                        sqlAdaptor.Fill(dsData, "NetDisplayURL")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'Exception: Unhandled exception - wrap and send back to calling routine
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " _
                & ex.Message, ex)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Fetches the rows whose ID equals intID; when nothing matches, the dataset comes back with an
    ''' empty table rather than as Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsNetDisplayURL

        Dim dsData As clsDsNetDisplayURL

        Try
            'Build SQL SELECT statement
            Dim strSql As String
            strSql = _
                    "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
                    "FROM [NetDisplayURL] " & _
                    "WHERE [ID] = @ID"

            'Connect to DB and retrieve data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int parameter.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlAdaptor As New SqlDataAdapter(sqlCommand)
                        dsData = New clsDsNetDisplayURL
                        sqlAdaptor.Fill(dsData, "NetDisplayURL")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'Exception: Unhandled exception - wrap and send back to calling routine
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " _
                & ex.Message, ex)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Applies the same ID filter, with the ORDER BY text placed directly after the WHERE condition
    ''' in one string.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsNetDisplayURL

        Dim dsData As clsDsNetDisplayURL

        Try
            'Build SQL SELECT statement
            Dim strSql As String
            strSql = _
                    "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
                    "FROM [NetDisplayURL] " & _
                    "WHERE [ID] = @ID ORDER BY " & strOrderBy

            'Connect to DB and retrieve data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlAdaptor As New SqlDataAdapter(sqlCommand)
                        dsData = New clsDsNetDisplayURL
                        sqlAdaptor.Fill(dsData, "NetDisplayURL")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'Exception: Unhandled exception - wrap and send back to calling routine
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " _
                & ex.Message, ex)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Runs the same ID query as GetDataSet(intID); only the method name in the wrapped error
    ''' message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsNetDisplayURL

        Dim dsData As clsDsNetDisplayURL

        Try
            'Build SQL SELECT statement
            Dim strSql As String
            strSql = _
                    "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
                    "FROM [NetDisplayURL] " & _
                    "WHERE [ID] = @ID"

            'Connect to DB and retrieve data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlAdaptor As New SqlDataAdapter(sqlCommand)
                        dsData = New clsDsNetDisplayURL
                        sqlAdaptor.Fill(dsData, "NetDisplayURL")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'Exception: Unhandled exception - wrap and send back to calling routine
            Throw New ApplicationException("clsDbNetDisplayURL.GetRecord: Error retrieving data from table ""NetDisplayURL"": " _
                & ex.Message, ex)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Builds its equality filter from parameter names exactly as GetDataSet(ParamArray) does; it
    ''' returns a whole dataset, so more than one row can come back.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL

        Dim dsData As clsDsNetDisplayURL

        Try
            'Build SQL SELECT statement
            Dim arlWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String
            strSql = _
                    "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
                    "FROM [NetDisplayURL]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If arlWhere.Count > 0 Then strSql &= " WHERE " & Join(arlWhere.ToArray, " AND ")

            'Connect to DB and retrieve data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdaptor As New SqlDataAdapter(sqlCommand)
                        dsData = New clsDsNetDisplayURL
                        sqlAdaptor.Fill(dsData, "NetDisplayURL")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'Exception: Unhandled exception - wrap and send back to calling routine
            Throw New ApplicationException("clsDbNetDisplayURL.GetRecord: Error retrieving data from table ""NetDisplayURL"": " _
                & ex.Message, ex)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Uses the same LIKE-or-equals filter as GetDataSetLike, and reports errors under the
    ''' GetRecord name.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL

        Dim dsData As clsDsNetDisplayURL

        Try
            'Build SQL SELECT statement
            Dim arlWhere As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String
            strSql = _
                    "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
                    "FROM [NetDisplayURL]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If arlWhere.Count > 0 Then strSql &= " WHERE " & Join(arlWhere.ToArray, " AND ")

            'Connect to DB and retrieve data
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdaptor As New SqlDataAdapter(sqlCommand)
                        dsData = New clsDsNetDisplayURL
                        sqlAdaptor.Fill(dsData, "NetDisplayURL")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'Exception: Unhandled exception - wrap and send back to calling routine
            Throw New ApplicationException("clsDbNetDisplayURL.GetRecord: Error retrieving data from table ""NetDisplayURL"": " _
                & ex.Message, ex)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Runs on a connection the caller owns: it is neither opened, closed nor disposed here.
    ''' SqlDataAdapter.Fill opens a closed connection and closes it again afterwards, and leaves an
    ''' already open connection open, so either state works.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrNetDisplayURL

        ' Default result, returned unchanged when the query finds no rows.
        GetDataRow = Nothing

        Try
            'Build SQL SELECT statement
            Dim strSql As String
            strSql = _
                    "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] " & _
                    "FROM [NetDisplayURL]"

            'Connect to DB and retrieve data
            Using sqlCommand As New SqlCommand(strSql, scConnection)
                sqlCommand.CommandTimeout = 15
                Using sqlAdaptor As New SqlDataAdapter(sqlCommand)
                    ' Fills a standalone typed table rather than a dataset; Fill with no table
                    ' name loads the rows straight into this table.
                    Using dtData As New clsDtNetDisplayURL
                        sqlAdaptor.Fill(dtData)
                        ' Every row is loaded because there is no WHERE clause, and only the first
                        ' row the server returned is kept; with no ORDER BY, which row that is is
                        ' not fixed. The DirectCast relies on the typed table producing
                        ' clsDrNetDisplayURL rows.
                        If dtData.Rows.Count > 0 Then GetDataRow = DirectCast(dtData.Rows(0), clsDrNetDisplayURL)
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            'Exception: Unhandled exception - wrap and send back to calling routine
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataRow: Error retrieving data from table ""NetDisplayURL"": " _
                & ex.Message, ex)
        End Try

    End Function

End Class
