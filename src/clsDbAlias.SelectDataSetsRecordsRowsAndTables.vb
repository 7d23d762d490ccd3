' Reads rows of the [Alias] table (columns ID, ItemID, Alias and DBTimeStamp) into typed data
' sets, data tables and single data rows. The data set methods open their own connection from
' Settings.RmsConnectionString and fill a table named "Alias". The row and table methods run on a
' connection the caller passes, and they leave that connection's lifetime to the caller. Filtered
' variants turn each SqlParameter's name, minus its '@', into a bracketed column test and join the
' tests with AND; Sort variants append the caller's ORDER BY text. Every method rethrows
' ThreadAbortException unchanged and wraps any other failure in an ApplicationException that keeps
' the original as InnerException.
Partial Friend NotInheritable Class clsDbAlias

#Region " Retrieval/Search Functions "

#Region " Select On Multiple Criteria (Arrays) "

    Friend Shared Function GetDataSetLike( _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsAlias

        Try

            ' Holds one condition per parameter, in argument order; the conditions are joined with
            ' AND below.
            Dim slFilters As New List(Of String)
            Dim strCommandText As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
        "FROM [Alias]"

            ' A Nothing element in the array fails on ParameterName here, and the error comes back
            ' wrapped by the general handler.
            For Each spParam As SqlClient.SqlParameter In aspParams

                ' The name must carry '@' because the same text serves as the SQL placeholder and,
                ' once trimmed, as the column name. The exception thrown here is caught by the
                ' general handler below, so the caller receives it wrapped in a second
                ' ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                ' Nothing and DBNull.Value are not String, so they take the equality branch. Only
                ' String values are compared with LIKE, where '%' and '_' in the value act as
                ' wildcards.
                If TypeOf spParam.Value Is String Then
                    ' Trim removes every leading and trailing '@', so "@Alias" names the column
                    ' [Alias] and stays as its own placeholder.
                    slFilters.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                        spParam.ParameterName)
                Else
                    slFilters.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                        spParam.ParameterName)
                End If

            Next

            ' Leaving out WHERE when there are no filters keeps the statement valid, and it makes
            ' an empty call return every row.
            If slFilters.Count > 0 Then _
                strCommandText &= " WHERE " & Join(slFilters.ToArray, " AND ")

            ' Each call opens and disposes its own connection; the Using block releases it on
            ' return and on an exception.
            Using scConnection As New SqlClient.SqlConnection( _
                    Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand( _
                        strCommandText, scConnection)

                    ' The query gets 15 seconds before SqlClient raises a timeout, which the
                    ' handler below wraps.
                    scCommand.CommandTimeout = 15
                    ' The caller's own parameter objects are attached, and their names must match
                    ' the placeholders written into the WHERE text above.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        ' A new data set is created on every call, so no two callers share one.
                        Dim dsDataSet As New clsDsAlias
                        ' Results go into the data set's table named "Alias". Returning inside the
                        ' Using blocks still disposes the adapter, the command and the connection.
                        sdaAdapter.Fill(dsDataSet, "Alias")
                        Return dsDataSet

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException

            ' A thread abort is rethrown as it is, so it keeps its own type instead of being
            ' wrapped below.
            Throw

        Catch ex As Exception

            ' Any other failure is wrapped with the original kept as InnerException, so callers
            ' can still inspect the underlying SQL error. This includes the '@' check above.
            Throw New ApplicationException( _
                "clsDbAlias.GetDataSet: Error retrieving data from table ""Alias"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Applies the same filtering as GetDataSetLike, then orders the result by strOrderBy, which is
    ''' appended verbatim after ORDER BY (for example "[Alias] DESC"). An empty strOrderBy leaves
    ''' ORDER BY with nothing after it, and the resulting SQL error comes back wrapped.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort( _
       ByVal strOrderBy As String, _
       ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsAlias

        Try

            Dim slFilters As New List(Of String)
            Dim strCommandText As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
        "FROM [Alias]"

            For Each spParam As SqlClient.SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                ' Strings get LIKE and all other values get "=", exactly as in GetDataSetLike.
                If TypeOf spParam.Value Is String Then
                    slFilters.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                        spParam.ParameterName)
                Else
                    slFilters.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                        spParam.ParameterName)
                End If

            Next

            If slFilters.Count > 0 Then _
                strCommandText &= " WHERE " & Join(slFilters.ToArray, " AND ")

            ' ORDER BY has to follow WHERE, so it is appended only after the filters are joined;
            ' with no parameters it comes straight after FROM [Alias].
            strCommandText &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlClient.SqlConnection( _
                    Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand( _
                        strCommandText, scConnection)

                    scCommand.CommandTimeout = 15
                    ' The caller's parameters are attached; each name must match a placeholder
                    ' built in the loop above.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        Dim dsDataSet As New clsDsAlias
                        sdaAdapter.Fill(dsDataSet, "Alias")
                        Return dsDataSet

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbAlias.GetDataSet: Error retrieving data from table ""Alias"": " & _
                ex.Message, ex)

        End Try

    End Function

#End Region

    ''' <summary>
    ''' Returns the Alias rows whose ID equals intID in a new clsDsAlias. When nothing matches, a
    ''' data set is still returned, with no rows in it.
    ''' </summary>
    Friend Shared Function GetDataSet( _
        ByVal intID As Integer _
    ) As clsDsAlias

        Try

            ' The statement text never changes between calls, only the parameter value, so it can
            ' be a Const.
            Const STR_CommandText As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
        "FROM [Alias] " & _
        "WHERE [ID] = @ID"

            Using scConnection As New SqlClient.SqlConnection( _
                Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand( _
                    STR_CommandText, scConnection)

                    scCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        Dim dsDataSet As New clsDsAlias
                        sdaAdapter.Fill(dsDataSet, "Alias")
                        Return dsDataSet

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbAlias.GetDataSet: Error retrieving data from table ""Alias"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Works like GetDataSet(intID) but appends strOrderBy after ORDER BY, so the rows come back in
    ''' that order.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal intID As Integer _
    ) As clsDsAlias

        Try

            ' strOrderBy is written into the statement text itself rather than passed as a
            ' parameter, so it must be a complete ORDER BY list such as "[ItemID], [Alias] DESC".
            Dim strCommandText As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
        "FROM [Alias] " & _
        "WHERE [ID] = @ID " & _
        "ORDER BY " & strOrderBy

            Using scConnection As New SqlClient.SqlConnection( _
                Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand( _
                    strCommandText, scConnection)

                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        Dim dsDataSet As New clsDsAlias
                        sdaAdapter.Fill(dsDataSet, "Alias")
                        Return dsDataSet

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbAlias.GetDataSet: Error retrieving data from table ""Alias"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Runs the same query and returns the same kind of result as GetDataSet(intID); only the
    ''' method name in the wrapped error message differs.
    ''' </summary>
    Friend Shared Function GetRecord( _
        ByVal intID As Integer _
    ) As clsDsAlias

        Try

            Const STR_CommandText As String = _
            "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
            "FROM [Alias] " & _
            "WHERE [ID] = @ID"

            Using scConnection As New SqlClient.SqlConnection( _
                Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand( _
                    STR_CommandText, scConnection)

                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        Dim dsDataSet As New clsDsAlias
                        sdaAdapter.Fill(dsDataSet, "Alias")
                        Return dsDataSet

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbAlias.GetRecord: Error retrieving data from table ""Alias"": " & _
                ex.Message, ex)

        End Try

    End Function

    Friend Shared Function GetRecord( _
       ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsAlias

        Try

            Dim slFilters As New List(Of String)
            Dim strCommandText As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
        "FROM [Alias]"

            For Each spParam As SqlClient.SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                ' No type check is made here, unlike the Like variants, so '%' or '_' in a string
                ' value is matched literally rather than as a wildcard.
                slFilters.Add( _
                    "[" & spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)

            Next

            ' With no parameters no WHERE is added, and the call returns the whole table.
            If slFilters.Count > 0 Then _
                strCommandText &= " WHERE " & _
                    Join(slFilters.ToArray, " AND ")

            Using scConnection As New SqlClient.SqlConnection( _
                Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand( _
                    strCommandText, scConnection)

                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        Dim dsDataSet As New clsDsAlias
                        sdaAdapter.Fill(dsDataSet, "Alias")
                        Return dsDataSet

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbAlias.GetRecord: Error retrieving data from table ""Alias"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Applies the same LIKE/equality filter as GetDataSetLike without ordering, and returns every
    ''' match in a new clsDsAlias.
    ''' </summary>
    Friend Shared Function GetRecordLike( _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsAlias

        Try

            Dim slFilters As New List(Of String)
            Dim strCommandText As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
        "FROM [Alias]"

            For Each spParam As SqlClient.SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                ' String values become LIKE patterns and everything else, Nothing included,
                ' becomes an equality test.
                If TypeOf spParam.Value Is String Then
                    slFilters.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                        spParam.ParameterName)
                Else
                    slFilters.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                        spParam.ParameterName)
                End If

            Next

            If slFilters.Count > 0 Then _
                strCommandText &= " WHERE " & Join(slFilters.ToArray, " AND ")

            Using scConnection As New SqlClient.SqlConnection( _
                Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand( _
                    strCommandText, scConnection)

                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        Dim dsDataSet As New clsDsAlias
                        sdaAdapter.Fill(dsDataSet, "Alias")
                        Return dsDataSet

                    End Using

                End Using

                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbAlias.GetRecord: Error retrieving data from table ""Alias"": " & _
                ex.Message, ex)

        End Try

    End Function

#Region " DataRow Retrieval/Search Functions "

    ''' <summary>
    ''' Reads the first row of the whole Alias table through the caller's connection, or returns
    ''' Nothing if the table is empty. Without ORDER BY, the server decides which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDbAlias.clsDrAlias

        Try

            Dim drData As clsDbAlias.clsDrAlias = Nothing

            Dim strCommandText As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
        "FROM [Alias]"

            ' The connection is neither opened nor closed here. SqlDataAdapter.Fill opens a closed
            ' connection for the fill and closes it again, and it leaves an already open
            ' connection open.
            Using cmCommand As New SqlClient.SqlCommand( _
                   strCommandText, scConnection)

                cmCommand.CommandTimeout = 15

                Using daAdapter As New SqlClient.SqlDataAdapter( _
                        cmCommand)

                    ' The typed table supplies the row class, which is what makes the DirectCast
                    ' below succeed.
                    Using dtDataTable As New clsDbAlias.clsDtAlias

                        daAdapter.Fill(dtDataTable)

                        ' Only the first row is returned; any other rows the query produced are
                        ' ignored.
                        If dtDataTable.Rows.Count > 0 Then _
                            drData = DirectCast( _
                                dtDataTable.Rows(0), clsDbAlias.clsDrAlias)

                    End Using

                End Using

            End Using

            ' drData stays Nothing when the query returns no rows, so callers must test the result
            ' for Nothing before using it.
            Return drData

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbAlias.GetDataRow: Error retrieving data from table ""Alias"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Applies the equality-only filter of GetRecord(ParamArray) on the caller's connection, and
    ''' returns the first matching row or Nothing. Several matches still yield just one row, chosen
    ''' by the server's order.
    ''' </summary>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDbAlias.clsDrAlias

        Try

            Dim drData As clsDbAlias.clsDrAlias = Nothing

            Dim slFilters As New List(Of String)
            Dim strCommandText As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
        "FROM [Alias]"

            For Each spParam As SqlClient.SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                ' Every value, strings included, is compared with "=", so this overload never does
                ' pattern matching.
                slFilters.Add( _
                    "[" & spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)

            Next

            If slFilters.Count > 0 Then _
                strCommandText &= " WHERE " & _
                    Join(slFilters.ToArray, " AND ")

            Using cmCommand As New SqlClient.SqlCommand( _
                   strCommandText, scConnection)

                cmCommand.CommandTimeout = 15
                ' The caller's parameter objects are attached to this command; their names must
                ' match the placeholders built above.
                cmCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter( _
                        cmCommand)

                    Using dtDataTable As New clsDbAlias.clsDtAlias

                        daAdapter.Fill(dtDataTable)

                        If dtDataTable.Rows.Count > 0 Then _
                            drData = DirectCast( _
                                dtDataTable.Rows(0), clsDbAlias.clsDrAlias)

                    End Using

                End Using

            End Using

            Return drData

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbAlias.GetDataRow: Error retrieving data from table ""Alias"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Works like GetDataRow with parameters, but string values are compared with LIKE. A pattern
    ''' such as "ab%" can match many rows, and only the first one the server returns is kept.
    ''' </summary>
    Friend Shared Function GetDataRowLike( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDbAlias.clsDrAlias

        Try

            Dim drData As clsDbAlias.clsDrAlias = Nothing

            Dim slFilters As New List(Of String)
            Dim strCommandText As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
        "FROM [Alias]"

            For Each spParam As SqlClient.SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                ' Nothing or DBNull values fall to the equality branch because they are not
                ' String.
                If TypeOf spParam.Value Is String Then
                    slFilters.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                        spParam.ParameterName)
                Else
                    slFilters.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                        spParam.ParameterName)
                End If

            Next

            If slFilters.Count > 0 Then _
                strCommandText &= " WHERE " & Join(slFilters.ToArray, " AND ")

            Using cmCommand As New SqlClient.SqlCommand( _
                   strCommandText, scConnection)

                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter( _
                        cmCommand)

                    Using dtDataTable As New clsDbAlias.clsDtAlias

                        daAdapter.Fill(dtDataTable)

                        ' Rows after the first are ignored. An empty result leaves drData as
                        ' Nothing.
                        If dtDataTable.Rows.Count > 0 Then _
                            drData = DirectCast( _
                                dtDataTable.Rows(0), clsDbAlias.clsDrAlias)

                    End Using

                End Using

            End Using

            Return drData

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbAlias.GetDataRow: Error retrieving data from table ""Alias"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Looks up a single row by ID through the caller's connection, and returns Nothing when no row
    ''' has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Integer _
    ) As clsDbAlias.clsDrAlias

        Try

            Dim drData As clsDbAlias.clsDrAlias = Nothing

            Const STR_CommandText As String = _
            "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
            "FROM [Alias] " & _
            "WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand( _
                STR_CommandText, scConnection)

                scCommand.CommandTimeout = 15
                ' The ID is sent as a parameter, so the statement text stays constant for every
                ' intID.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlClient.SqlDataAdapter( _
                    scCommand)

                    Using dtDataTable As New clsDbAlias.clsDtAlias

                        sdaAdapter.Fill(dtDataTable)

                        If dtDataTable.Rows.Count > 0 Then _
                            drData = DirectCast( _
                                dtDataTable.Rows(0), clsDbAlias.clsDrAlias)

                    End Using

                End Using

            End Using

            Return drData

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbAlias.GetDataRow: Error retrieving data from table ""Alias"": " & _
                ex.Message, ex)

        End Try

    End Function

#End Region

#Region " DataTable Retrieval/Search Functions "

    ''' <summary>
    ''' Returns every row of Alias in a new clsDtAlias through the caller's connection. The table is
    ''' not in a Using block, so it passes to the caller, who then owns and disposes it.
    ''' </summary>
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDbAlias.clsDtAlias

        Try

            Dim strCommandText As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
        "FROM [Alias]"

            Using cmCommand As New SqlClient.SqlCommand( _
                    strCommandText, scConnection)

                cmCommand.CommandTimeout = 15

                Using daAdapter As New SqlClient.SqlDataAdapter( _
                        cmCommand)

                    Dim dtDataTable As New clsDbAlias.clsDtAlias
                    ' Fill leaves the caller's connection open or closed as it found it.
                    daAdapter.Fill(dtDataTable)
                    Return dtDataTable

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbAlias.GetDataTable: Error retrieving data from table ""Alias"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Reads the whole table ordered by strOrderBy, which is written verbatim after ORDER BY, on
    ''' the caller's connection; the returned table belongs to the caller.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDbAlias.clsDtAlias

        Try

            ' For example, strOrderBy "[ItemID], [Alias]" gives "SELECT [ID], [ItemID], [Alias],
            ' [DBTimeStamp] FROM [Alias] ORDER BY [ItemID], [Alias]".
            Dim strCommandText As String = _
        "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
        "FROM [Alias] " & _
        "ORDER BY " & strOrderBy

            Using cmCommand As New SqlClient.SqlCommand( _
                strCommandText, scConnection)

                cmCommand.CommandTimeout = 15

                Using daAdapter As New SqlClient.SqlDataAdapter( _
                    cmCommand)

                    Dim dtDataTable As New clsDbAlias.clsDtAlias
                    ' The rows are added in the order the server returns them, which follows
                    ' strOrderBy.
                    daAdapter.Fill(dtDataTable)
                    Return dtDataTable

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbAlias.GetDataTable: Error retrieving data from table ""Alias"": " & _
                ex.Message, ex)

        End Try

    End Function

#End Region

#End Region

End Class
