' Reads rows of the ARHistoryMirror table through SqlClient into the typed dataset, table and row
' classes. Every method selects the same nine columns. When SqlParameter objects are supplied,
' each parameter's name becomes a column filter, and the filters are joined with AND. The Like
' variants use LIKE for string values, and the Sort variants append a caller-supplied ORDER BY
' text. Methods without a connection argument open their own from Settings.RmsConnectionString and
' return a dataset; the rest run on the caller's connection and return a table or its first row.
' Failures other than thread aborts surface as an ApplicationException wrapping the original
' error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbARHistoryMirror

#Region "GetDataSet"

#If False Then
    ''' <summary>
    ''' Accepts one or more comma-separated sort terms. Each term is a plain word or a bracketed
    ''' name made of letters, digits, underscores and spaces. A term may be dotted into a multi-part
    ''' name and may end in ASC or DESC in any letter case. For example "[StoreID] DESC, ID"
    ''' matches. Text containing a semicolon, quote, parenthesis or comment marker fails the match
    ''' and throws, because the expression is spliced into the SQL text unchanged.
    ''' </summary>
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        ' Only column names, brackets, commas, dots and sort keywords are allowed.
        If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
            ' The rejected expression is echoed in the message so the caller can see which sort
            ' text failed.
            Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
        End If
    End Sub
#End If

    ''' <summary>
    ''' Opens its own connection and returns a new dataset filtered by the given parameters and
    ''' sorted by strOrderBy. String-valued parameters are matched with LIKE and all others with
    ''' equality. With no parameters every row is returned in the requested order.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDsARHistoryMirror
        Dim dsDataSet As clsDsARHistoryMirror = Nothing
        Try
            ' Collects one condition per parameter, in the order the parameters were passed; they
            ' are ANDed together below.
            Dim aryWhere As New List(Of String)
            Dim ps As SqlParameter
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            For Each ps In aspParams
                ' The parameter name does double duty: stripped of '@' it is the column name, and
                ' with '@' it is the placeholder. For example "@StoreID" yields "[StoreID] ...".
                ' The check runs before any connection is opened.
                If Not ps.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ps.ParameterName)
                End If
                ' The value's runtime type chooses the operator. A String such as "12%" gives
                ' "[Col] LIKE @Col", so % and _ act as wildcards. An Integer, Boolean, Nothing or
                ' DBNull gives "[Col] = @Col".
                If TypeOf (ps.Value) Is String Then
                    aryWhere.Add("[" & ps.ParameterName.Trim("@"c) & "] LIKE " & ps.ParameterName)
                Else
                    aryWhere.Add("[" & ps.ParameterName.Trim("@"c) & "] = " & ps.ParameterName)
                End If
            Next
            ' An empty parameter list adds no WHERE clause, so the query returns the whole table.
            If aryWhere.Count > 0 Then strSql &= " WHERE " & Join(aryWhere.ToArray, " AND ")

            ' Sort the data.
            CheckOrderBy(strOrderBy)
            ' ORDER BY column names cannot be sent as SQL parameters, so strOrderBy is appended as
            ' literal text after any WHERE clause, as SQL grammar requires. CheckOrderBy runs just
            ' before this line. Any exception it throws is caught and rewrapped by the generic
            ' handler below.
            strSql &= " ORDER BY " & strOrderBy

            ' Each call opens a fresh connection, and the Using disposes it even when Fill throws.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    ' Fifteen seconds replaces the SqlClient default of thirty; a slower query
                    ' raises a timeout that the catch below wraps.
                    scCommand.CommandTimeout = 15
                    ' SqlClient lets a SqlParameter belong to only one parameter collection at a
                    ' time. Callers should therefore build new parameter objects for each call
                    ' rather than reuse ones already attached to another command.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dsDataSet = New clsDsARHistoryMirror
                        ' Fills the dataset's table named ARHistoryMirror; Fill creates a table of
                        ' that name if the dataset has none.
                        sdaAdapter.Fill(dsDataSet, "ARHistoryMirror")
                    End Using
                End Using
                ' Closes the connection on the normal path; on an exception the enclosing Using
                ' closes it instead.
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort is not disguised as an ApplicationException;
            ' the runtime would re-raise it anyway.
            Throw
        Catch ex As Exception
            ' Wraps any other failure, including the '@' check and timeouts. The original
            ' exception is kept as InnerException, and its message is appended after the table
            ' name.
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
        ' On success this is always a newly filled dataset, possibly with an empty table. Failures
        ' leave the method by exception, so Nothing is never returned from a failed call.
        Return dsDataSet
    End Function

    ''' <summary>
    ''' Despite its name, returns every row of the table in server order, with no filter and no
    ''' ORDER BY.
    ''' </summary>
    Friend Shared Function GetRecord() As clsDsARHistoryMirror
        Dim dsDataSet As clsDsARHistoryMirror = Nothing
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' No table parameters.

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dsDataSet = New clsDsARHistoryMirror
                        sdaAdapter.Fill(dsDataSet, "ARHistoryMirror")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetRecord: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
        Return dsDataSet
    End Function

    ''' <summary>
    ''' Equality-only filter. String values are compared with = and no LIKE, so "%" is matched
    ''' literally rather than as a wildcard. Calling with no arguments binds to the parameterless
    ''' overload above.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams As SqlParameter()) As clsDsARHistoryMirror
        Dim dsDataSet As clsDsARHistoryMirror = Nothing
        Try
            Dim aryWhere As New List(Of String)
            Dim ps As SqlParameter
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            For Each ps In aspParams
                If Not ps.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ps.ParameterName)
                End If
                ' Two parameters @StoreID and @IsProcessed produce "WHERE [StoreID] = @StoreID AND
                ' [IsProcessed] = @IsProcessed". A DBNull value gives "= NULL", which matches no
                ' rows while ANSI_NULLS is on.
                aryWhere.Add("[" & ps.ParameterName.Trim("@"c) & "] = " & ps.ParameterName)
            Next
            If aryWhere.Count > 0 Then strSql &= " WHERE " & Join(aryWhere.ToArray, " AND ")

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dsDataSet = New clsDsARHistoryMirror
                        sdaAdapter.Fill(dsDataSet, "ARHistoryMirror")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetRecord: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
        Return dsDataSet
    End Function

    ''' <summary>
    ''' Same as GetDataSetLikeSort without the ORDER BY: strings use LIKE, other values use
    ''' equality, and the result is a dataset on a freshly opened connection.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams As SqlParameter()) As clsDsARHistoryMirror
        Dim dsDataSet As clsDsARHistoryMirror = Nothing
        Try
            Dim aryWhere As New List(Of String)
            Dim ps As SqlParameter
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            For Each ps In aspParams
                If Not ps.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ps.ParameterName)
                End If
                ' TypeOf on a Nothing value is False, so a parameter whose Value was never set
                ' falls through to the equality branch.
                If TypeOf (ps.Value) Is String Then
                    aryWhere.Add("[" & ps.ParameterName.Trim("@"c) & "] LIKE " & ps.ParameterName)
                Else
                    aryWhere.Add("[" & ps.ParameterName.Trim("@"c) & "] = " & ps.ParameterName)
                End If
            Next
            If aryWhere.Count > 0 Then strSql &= " WHERE " & Join(aryWhere.ToArray, " AND ")

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dsDataSet = New clsDsARHistoryMirror
                        sdaAdapter.Fill(dsDataSet, "ARHistoryMirror")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetRecord: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
        Return dsDataSet
    End Function

    ''' <summary>
    ''' Uses the caller's connection and leaves it undisposed. SqlDataAdapter.Fill opens a
    ''' closed connection and closes it again, so the connection may be passed in open or
    ''' closed. If a local transaction is pending on it, SqlClient refuses this command, which
    ''' has none; use the overload that takes stTransaction instead.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrARHistoryMirror
        ' Stays Nothing when the query returns no rows, so callers must test for Nothing before
        ' using the result.
        Dim drData As clsDrARHistoryMirror = Nothing
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' No column parameters.

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtData As New clsDtARHistoryMirror
                        sdaAdapter.Fill(dtData)
                        ' With no ORDER BY, "first" is whatever row the server returns first. Any
                        ' further rows are loaded into dtData and then discarded.
                        If dtData.Rows.Count > 0 Then
                            ' The cast succeeds only because clsDtARHistoryMirror builds its rows
                            ' as clsDrARHistoryMirror; a plain DataRow would throw
                            ' InvalidCastException here.
                            drData = DirectCast(dtData.Rows(0), clsDrARHistoryMirror)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataRow: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

    ''' <summary>
    ''' Filtered version of GetDataRow with the same connection handling. Each parameter adds an
    ''' equality condition, and only the first matching row is returned, or Nothing when none match.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDrARHistoryMirror
        Dim drData As clsDrARHistoryMirror = Nothing
        Try
            Dim aryWhere As New List(Of String)
            Dim ps As SqlParameter
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            For Each ps In aspParams
                If Not ps.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ps.ParameterName)
                End If
                aryWhere.Add("[" & ps.ParameterName.Trim("@"c) & "] = " & ps.ParameterName)
            Next
            If aryWhere.Count > 0 Then strSql &= " WHERE " & Join(aryWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The parameters become owned by this command's collection, so the same
                ' SqlParameter objects cannot be passed to another command afterwards.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtData As New clsDtARHistoryMirror
                        sdaAdapter.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            drData = DirectCast(dtData.Rows(0), clsDrARHistoryMirror)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataRow: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

    ''' <summary>
    ''' Like GetDataRow with parameters, except that string values are matched with LIKE, so a
    ''' pattern can match several rows and only the first is kept.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDrARHistoryMirror
        Dim drData As clsDrARHistoryMirror = Nothing
        Try
            Dim aryWhere As New List(Of String)
            Dim ps As SqlParameter
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            For Each ps In aspParams
                If Not ps.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ps.ParameterName)
                End If
                ' For example "@RemoteARID" with the Integer 7 gives "[RemoteARID] = @RemoteARID",
                ' while "@Payment" with the string "1%" gives "[Payment] LIKE @Payment".
                If TypeOf (ps.Value) Is String Then
                    aryWhere.Add("[" & ps.ParameterName.Trim("@"c) & "] LIKE " & ps.ParameterName)
                Else
                    aryWhere.Add("[" & ps.ParameterName.Trim("@"c) & "] = " & ps.ParameterName)
                End If
            Next
            If aryWhere.Count > 0 Then strSql &= " WHERE " & Join(aryWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtData As New clsDtARHistoryMirror
                        sdaAdapter.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            drData = DirectCast(dtData.Rows(0), clsDrARHistoryMirror)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataRow: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

    ''' <summary>
    ''' Returns every row on the caller's connection. The connection is left undisposed and is
    ''' opened and closed by Fill only if it arrives closed.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtARHistoryMirror
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' No table parameters.

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtData As New clsDtARHistoryMirror
                    sdaAdapter.Fill(dtData)
                    ' Returning inside the Using blocks still disposes the adapter and command
                    ' first. The table itself is not disposed, so the caller owns it.
                    Return dtData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Unfiltered table on the caller's connection, ordered by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtARHistoryMirror
        Try
            ' Called before any SQL is built, so a bad expression fails without touching the
            ' connection; the catch below then wraps the exception.
            CheckOrderBy(strOrderBy)
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]" & _
                " ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' No table parameters.

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtData As New clsDtARHistoryMirror
                    sdaAdapter.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Equality-filtered table on the caller's connection. Zero parameters return all rows, as in
    ''' the unfiltered overload.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtARHistoryMirror
        Try
            Dim aryWhere As New List(Of String)
            Dim ps As SqlParameter
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            For Each ps In aspParams
                If Not ps.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ps.ParameterName)
                End If
                aryWhere.Add("[" & ps.ParameterName.Trim("@"c) & "] = " & ps.ParameterName)
            Next
            If aryWhere.Count > 0 Then strSql &= " WHERE " & Join(aryWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtData As New clsDtARHistoryMirror
                    sdaAdapter.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Equality-filtered and sorted table on the caller's connection. The WHERE clause is completed
    ''' before the ORDER BY text is appended.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtARHistoryMirror
        Try
            Dim aryWhere As New List(Of String)
            Dim ps As SqlParameter
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            For Each ps In aspParams
                If Not ps.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ps.ParameterName)
                End If
                aryWhere.Add("[" & ps.ParameterName.Trim("@"c) & "] = " & ps.ParameterName)
            Next
            If aryWhere.Count > 0 Then strSql &= " WHERE " & Join(aryWhere.ToArray, " AND ")

            ' Sort the data.
            CheckOrderBy(strOrderBy)
            ' Example: parameter @StoreID with strOrderBy "[ID] DESC" builds "... WHERE [StoreID]
            ' = @StoreID ORDER BY [ID] DESC".
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtData As New clsDtARHistoryMirror
                    sdaAdapter.Fill(dtData)
                    ' The table is returned undisposed, while the adapter and command are disposed
                    ' on the way out.
                    Return dtData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
