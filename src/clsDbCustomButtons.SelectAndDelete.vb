' Reads and deletes rows of the CustomButtons SQL Server table through shared methods that fill a
' typed clsDsCustomButtons data set, plus a lookup that searches rows already loaded into a typed
' table. Each reader starts from the same eleven-column SELECT, adds a WHERE clause built from the
' caller's SqlParameter names or the ID, and adds a checked ORDER BY in the Sort variants, then
' runs it through a SqlDataAdapter on the caller's connection and transaction. The Delete
' overloads differ only in whether they open their own connection or use the caller's connection
' and transaction. Any failure other than a thread abort is rethrown as an ApplicationException
' that names the method and table and keeps the original error as the inner exception.
Partial Friend NotInheritable Class clsDbCustomButtons

#Region " Public Functions "

    ''' <summary>
    ''' Returns a typed data set filled with data
    '''</summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomButtons

        ' Filters by exact match on every supplied parameter, joined with AND, and loads every
        ' matching row. If no parameters are passed, no WHERE clause is added and the whole table
        ' is loaded.
        Try

            'Create filter

            Dim alsWhere As New List(Of String)
            ' The column list is repeated word for word in each reader, so a column added to the
            ' table must be added to every copy of this string.
            Dim strSelect As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

            For Each sqlParam As System.Data.SqlClient.SqlParameter In aspParams
                ' Each parameter name is used both as the placeholder and, once the '@' is
                ' removed, as the column name. A name without the '@' fails here before any SQL is
                ' sent.
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' Trim strips '@' from both ends of the name. For example, "@Style" gives "[Style]
                ' = @Style".
                alsWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next

            ' With two parameters, @Number and @HQID, the filter becomes " WHERE [Number] =
            ' @Number AND [HQID] = @HQID".
            If alsWhere.Count > 0 Then strSelect &= " WHERE " & Join(alsWhere.ToArray, " AND ")

            'Get data
            Using sqlSelectCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                With sqlSelectCommand
                    .CommandTimeout = 15
                    ' The caller's own parameter objects are attached, so their values are bound
                    ' to the placeholders built above.
                    .Parameters.AddRange(aspParams)
                End With

                Using sdaDataAdaptor As New SqlClient.SqlDataAdapter(sqlSelectCommand)
                    Dim dstData As New clsDsCustomButtons
                    ' Results go into the typed table named CustomButtons. Fill opens the
                    ' connection if it is closed and closes it again afterwards; a connection that
                    ' is already open, as one with a transaction needs to be, stays open.
                    sdaDataAdaptor.Fill(dstData, "CustomButtons")

                    Return dstData
                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw ' Do not log thread abort exceptions

        Catch excError As Exception
            ' The wrapped message adds the method and table name, and the original exception is
            ' kept as InnerException for diagnosis.
            Throw New ApplicationException("clsDbCustomButtons.GetDataSet: Error retrieving data from table ""CustomButtons"": " & excError.Message, excError)

        End Try

    End Function


    ''' <summary>
    ''' Returns a typed data set filled with data, sorted
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomButtons

        ' Works like the exact-match GetDataSet, but also adds an ORDER BY taken from strOrderBy
        ' after checking it against a strict pattern.
        Try

            'Create filter
            Dim alsWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

            For Each sqlParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                alsWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next

            If alsWhere.Count > 0 Then strSelect &= " WHERE " & Join(alsWhere.ToArray, " AND ")

            ' The pattern accepts only a comma-separated list of column references, each a bare
            ' word or a bracketed name of word characters and spaces, optionally dotted, and each
            ' optionally followed by ASC or DESC in any case. "[Number] DESC, Caption" passes,
            ' while "LEN(Caption)" fails and throws. An empty or all-blank string also passes.
            If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            ' Nothing or an all-blank strOrderBy adds no ORDER BY, so rows come back in whatever
            ' order the server returns them.
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim.Length > 0 Then strSelect &= " ORDER BY " & strOrderBy

            'Get data
            Using sqlSelectCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                With sqlSelectCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With

                Using sdaDataAdaptor As New SqlClient.SqlDataAdapter(sqlSelectCommand)
                    Dim dstData As New clsDsCustomButtons
                    sdaDataAdaptor.Fill(dstData, "CustomButtons")

                    Return dstData
                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw ' Do not log thread abort exceptions

        Catch excError As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataSet: Error retrieving data from table ""CustomButtons"": " & excError.Message, excError)

        End Try

    End Function


    ''' <summary>
    ''' Returns a typed data set filled with data, uses the "LIKE" comparison
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomButtons

        ' Same as GetDataSet with parameters, except that string values are compared with LIKE.
        ' Any wildcards such as % or _ must therefore already be in the parameter value.
        Try

            'Create filter

            Dim alsWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

            For Each sqlParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' The choice depends on the runtime type of the value, not on the parameter's
                ' SqlDbType. A numeric ID passed as the string "5" is therefore compared with LIKE
                ' rather than =.
                If TypeOf sqlParam.Value Is String Then
                    ' For example, @Caption with the value "Save%" gives "[Caption] LIKE @Caption"
                    ' and matches every caption that starts with Save.
                    alsWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                Else
                    ' Values that are not strings, such as numbers, Booleans and dates, still need
                    ' an exact match.
                    alsWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If
            Next

            If alsWhere.Count > 0 Then strSelect &= " WHERE " & Join(alsWhere.ToArray, " AND ")

            'Get data
            Using sqlSelectCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                With sqlSelectCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With

                Using sdaDataAdaptor As New SqlClient.SqlDataAdapter(sqlSelectCommand)
                    Dim dstData As New clsDsCustomButtons
                    sdaDataAdaptor.Fill(dstData, "CustomButtons")

                    Return dstData
                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw ' Do not log thread abort exceptions

        Catch excError As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataSet: Error retrieving data from table ""CustomButtons"": " & excError.Message, excError)

        End Try

    End Function


    ''' <summary>
    ''' Returns a typed data set filled with data, uses the "LIKE" comparison, sorted
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomButtons

        ' Combines the LIKE filtering of GetDataSetLike with the checked ORDER BY of
        ' GetDataSetSort. The filter is built first, then the sort clause is appended after it.
        Try

            'Create filter

            Dim alsWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

            For Each sqlParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                If TypeOf sqlParam.Value Is String Then
                    alsWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                Else
                    alsWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If
            Next

            If alsWhere.Count > 0 Then strSelect &= " WHERE " & Join(alsWhere.ToArray, " AND ")
            ' Uses the same sort pattern as GetDataSetSort, so both methods accept and reject
            ' exactly the same sort strings.
            If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' ORDER BY must follow the WHERE clause in the SQL, which is why it is appended only
            ' after the filter has been added.
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim.Length > 0 Then strSelect &= " ORDER BY " & strOrderBy

            'Get data
            Using sqlSelectCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                With sqlSelectCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With

                Using sdaDataAdaptor As New SqlClient.SqlDataAdapter(sqlSelectCommand)
                    Dim dstData As New clsDsCustomButtons
                    sdaDataAdaptor.Fill(dstData, "CustomButtons")

                    Return dstData
                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw ' Do not log thread abort exceptions

        Catch excError As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataSet: Error retrieving data from table ""CustomButtons"": " & excError.Message, excError)

        End Try

    End Function


    ''' <summary>
    ''' Returns a typed data set filled with data
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsCustomButtons

        ' Loads the rows whose ID equals intID. The query and parameter are the same as in the ID
        ' overload of GetRecord; only the method name in the error message differs.
        Try

            Dim strSelect As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]" & _
             " WHERE [ID] = @ID"

            Using sqlSelectCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                With sqlSelectCommand
                    .CommandTimeout = 15

                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    .Parameters.AddWithValue("@ID", intID)
                End With

                Using sdaDataAdaptor As New SqlClient.SqlDataAdapter(sqlSelectCommand)
                    Dim dstData As New clsDsCustomButtons
                    sdaDataAdaptor.Fill(dstData, "CustomButtons")

                    Return dstData
                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw ' Do not log thread abort exceptions

        Catch excError As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataSet: Error retrieving data from table ""CustomButtons"": " & excError.Message, excError)

        End Try

    End Function


    ''' <summary>
    ''' Returns a typed data set containing a single record
    ''' </summary>
    ''' <remarks>
    ''' The intID parameter is used with the "=" condition.
    ''' </remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsCustomButtons

        ' Loads the rows with the given ID into a new typed data set. If no row matches, the
        ' CustomButtons table in the returned set is simply empty, with no error raised.
        Try

            Dim strSelect As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]" & _
             " WHERE [ID] = @ID"

            Using sqlSelectCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                With sqlSelectCommand
                    .CommandTimeout = 15

                    .Parameters.AddWithValue("@ID", intID)
                End With

                Using sdaDataAdaptor As New SqlClient.SqlDataAdapter(sqlSelectCommand)
                    Dim dstData As New clsDsCustomButtons
                    sdaDataAdaptor.Fill(dstData, "CustomButtons")

                    Return dstData
                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw ' Do not log thread abort exceptions

        Catch excError As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetRecord: Error retrieving data from table ""CustomButtons"": " & excError.Message, excError)

        End Try

    End Function


    ''' <summary>
    ''' Returns a typed data set containing a single record
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomButtons

        ' Builds the same exact-match filter as GetDataSet. No check limits the result to one row,
        ' so every matching row is loaded, and with no parameters the whole table is loaded.
        Try

            'Create filter

            Dim alsWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

            For Each sqlParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                alsWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next

            If alsWhere.Count > 0 Then strSelect &= " WHERE " & Join(alsWhere.ToArray, " AND ")

            'Get data
            Using sqlSelectCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                With sqlSelectCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With

                Using sdaDataAdaptor As New SqlClient.SqlDataAdapter(sqlSelectCommand)
                    Dim dstData As New clsDsCustomButtons
                    sdaDataAdaptor.Fill(dstData, "CustomButtons")

                    Return dstData
                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw ' Do not log thread abort exceptions

        Catch excError As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetRecord: Error retrieving data from table ""CustomButtons"": " & excError.Message, excError)

        End Try

    End Function


    ''' <summary>
    ''' Returns a typed data set containing a single record, uses the "LIKE" comparison
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCustomButtons

        ' Same LIKE-for-strings filtering as GetDataSetLike. A pattern value can match several
        ' rows, and all of them are returned.
        Try

            'Create filter

            Dim alsWhere As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"

            For Each sqlParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                If TypeOf sqlParam.Value Is String Then
                    alsWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                Else
                    alsWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If
            Next

            If alsWhere.Count > 0 Then strSelect &= " WHERE " & Join(alsWhere.ToArray, " AND ")

            'Get data
            Using sqlSelectCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                With sqlSelectCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With

                Using sdaDataAdaptor As New SqlClient.SqlDataAdapter(sqlSelectCommand)
                    Dim dstData As New clsDsCustomButtons
                    sdaDataAdaptor.Fill(dstData, "CustomButtons")

                    Return dstData
                End Using
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw ' Do not log thread abort exceptions

        Catch excError As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetRecord: Error retrieving data from table ""CustomButtons"": " & excError.Message, excError)

        End Try

    End Function


    ''' <summary>
    ''' Deletes a single record from the table
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)

        ' Deletes by ID on a connection opened and closed entirely inside this method, with no
        ' transaction. Deleting an ID that does not exist affects zero rows and raises no error.
        Try

            Dim strSqlDelete As String = "DELETE FROM [CustomButtons]" & _
             " WHERE [ID] = @ID"

            ' The connection string comes from the Settings member; the Using block disposes the
            ' connection even when the delete throws.
            Using sqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()

                Using sqlDelete As New SqlClient.SqlCommand(strSqlDelete, sqlConnection)
                    With sqlDelete
                        .CommandTimeout = 15

                        .Parameters.AddWithValue("@ID", intID)
                        ' The number of affected rows returned here is discarded, so callers
                        ' cannot tell whether a row was actually removed.
                        .ExecuteNonQuery()

                    End With
                End Using

                ' On success the connection is closed explicitly; when an exception occurs,
                ' disposal at End Using closes it instead.
                sqlConnection.Close()
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw ' Do not log thread abort exceptions

        Catch excError As Exception
            Throw New ApplicationException("clsDbCustomButtons.Delete: Error deleting data from table ""CustomButtons"": " & excError.Message, excError)

        End Try

    End Sub


    ''' <summary>
    '''  Deletes a single record from the table. Uses a supplied connection
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer)

        ' Uses a connection supplied by the caller, which must already be open because
        ' ExecuteNonQuery does not open it. The connection is left open for the caller to manage.
        Try

            Dim strSqlDelete As String = "DELETE FROM [CustomButtons]" & _
             " WHERE [ID] = @ID"

            ' The command is created with no transaction, so it cannot be used on a connection
            ' that has a pending transaction; the overload that takes stTransaction is needed in
            ' that case.
            Using sqlDelete As New SqlClient.SqlCommand(strSqlDelete, scConnection)
                With sqlDelete
                    .CommandTimeout = 15

                    .Parameters.AddWithValue("@ID", intID)
                    .ExecuteNonQuery()

                End With
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw ' Do not log thread abort exceptions

        Catch excError As Exception
            Throw New ApplicationException("clsDbCustomButtons.Delete: Error deleting data from table ""CustomButtons"": " & excError.Message, excError)

        End Try

    End Sub


    ''' <summary>
    '''  Deletes a single record from the table. Uses supplied connection and transaction
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer)

        ' Runs the delete on the caller's connection inside the caller's transaction, so the row
        ' is removed only if the caller commits.
        Try

            Dim strSqlDelete As String = "DELETE FROM [CustomButtons]" & _
             " WHERE [ID] = @ID"

            ' stTransaction must belong to scConnection. The command runs as part of that
            ' transaction and is not committed here.
            Using sqlDelete As New SqlClient.SqlCommand(strSqlDelete, scConnection, stTransaction)
                With sqlDelete
                    .CommandTimeout = 15

                    .Parameters.AddWithValue("@ID", intID)
                    .ExecuteNonQuery()

                End With
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw ' Do not log thread abort exceptions

        Catch excError As Exception
            Throw New ApplicationException("clsDbCustomButtons.Delete: Error deleting data from table ""CustomButtons"": " & excError.Message, excError)

        End Try

    End Sub

#End Region

#Region " Public Shared Functions "

    ''' <summary>
    ''' Returns the first row matching the filter
    ''' </summary>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDbCustomButtons.clsDtCustomButtons, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbCustomButtons.clsDrCustomButtons

        ' Builds a DataTable.Select filter expression from the parameters and searches only rows
        ' already in memory; no database query is run.
        Dim asFilter As New List(Of String)

        Try
            For Each sqlParam As System.Data.SqlClient.SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                If TypeOf sqlParam.Value Is String Then
                    ' Column names lose only their first character, the '@', through Substring(1).
                    ' Embedded single quotes are doubled so that the literal stays intact; for
                    ' example, "It's" becomes Caption = 'It''s'.
                    asFilter.Add(sqlParam.ParameterName.Substring(1) & " = '" & CStr(sqlParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf sqlParam.Value Is Boolean Then
                    ' Booleans are written as the quoted text 'True' or 'False', which the
                    ' DataColumn expression converts when it compares them with a Boolean column.
                    asFilter.Add(sqlParam.ParameterName.Substring(1) & " = '" & CStr(CBool(sqlParam.Value)) & "'")
                ElseIf TypeOf sqlParam.Value Is Date Then
                    ' Dates use the invariant culture inside # delimiters, so the expression
                    ' parses the same way whatever the current culture is.
                    asFilter.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, sqlParam.ParameterName.Substring(1) & " = #{0}#", sqlParam.Value))
                ElseIf IsNumeric(sqlParam.Value) Then
                    ' Numbers use the invariant number format so that decimals always get a '.'
                    ' separator. For example, @Number with the value 7 gives "Number = 7".
                    asFilter.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, sqlParam.ParameterName.Substring(1) & " = {0}", sqlParam.Value))
                Else
                    ' Values of any other type cannot be turned into a filter literal, so the
                    ' lookup fails here; the error is then wrapped by the catch below.
                    Throw New ApplicationException("Cannot select by data type '" & sqlParam.Value.GetType.ToString & "' on field [" & sqlParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' Conditions are joined with AND. With no parameters the expression is empty, Select
            ' returns every row, and the first row of the table is returned.
            Dim drMatches() As clsDbCustomButtons.clsDrCustomButtons = CType(dtTable.Select(String.Join(" AND ", asFilter.ToArray)), clsDbCustomButtons.clsDrCustomButtons())

            ' No match gives Nothing rather than an exception, so callers must check the result
            ' for Nothing before using it.
            If drMatches Is Nothing OrElse drMatches.Length = 0 Then Return Nothing

            ' When several rows match, only the first row in the array returned by Select is used.
            Return drMatches(0)

        Catch excError As Threading.ThreadAbortException
            Throw ' Do not log thread abort exceptions

        Catch excError As Exception
            Throw New ApplicationException("clsDbCustomButtons.LookupDataRowFromTable: Error filtering data in table ""CustomButtons"": " & excError.Message, excError)

        End Try

    End Function

#End Region

End Class
