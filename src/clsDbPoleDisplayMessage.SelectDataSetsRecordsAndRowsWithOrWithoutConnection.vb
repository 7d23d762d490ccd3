' Reads rows of the PoleDisplayMessage table into a typed data set, or returns a single typed row
' from it, always selecting the same fourteen columns. The parameter-array overloads build the
' WHERE clause from the caller's SqlParameter objects: each name, minus its "@", becomes a
' bracketed column name, and the clauses are joined with AND. The Like variants test String values
' with LIKE and other values with "=". The sort variants check the ORDER BY text against a pattern
' before appending it. The data set loaders open and close their own connection from
' Settings.RmsConnectionString, while the GetDataRow family runs on a connection the caller
' supplies. Every failure except a thread abort is rethrown as an ApplicationException that wraps
' the original error.
Partial Friend NotInheritable Class clsDbPoleDisplayMessage

    ''' <summary>
    ''' Returns a new data set whose PoleDisplayMessage table holds every row matching all the given
    ''' parameters. With no parameters it holds the whole table. When nothing matches, the table is
    ''' empty but the data set is still returned.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsPoleDisplayMessage
        Dim ds As clsDsPoleDisplayMessage = Nothing
        Try
            ' Collects one condition per parameter, in the caller's order; they are later joined
            ' with " AND ", so every condition must hold for a row to match.
            Dim arQueryParts As New List(Of String)

            ' Build select query with parameters
            Dim strSelect As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID] FROM [PoleDisplayMessage]"

            ' Each parameter's name does two jobs: it is the placeholder in the SQL and, once its
            ' "@" is removed, the column name. A parameter such as "@StoreID" therefore filters on
            ' the [StoreID] column.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Check parameter name has leading "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This throw happens inside the Try, so the caller receives it wrapped in the
                    ' outer catch's ApplicationException, with this text after the "Error
                    ' retrieving data" prefix.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Only a String value gets LIKE, so the caller puts any wildcards in the value
                ' itself. For example, @Description = "Sale%" and @StoreID = 3 give "[Description]
                ' LIKE @Description AND [StoreID] = @StoreID".
                If TypeOf spParam.Value Is String Then
                    ' Trim("@"c) removes "@" characters from both ends of the name, so
                    ' "@Description" becomes the column name "Description".
                    arQueryParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arQueryParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' An empty parameter list adds no WHERE clause, so the select returns the whole table.
            If arQueryParts.Count > 0 Then
                strSelect &= " WHERE " & Join(arQueryParts.ToArray, " AND ")
            End If

            ' Load data
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmSelect As New SqlClient.SqlCommand(strSelect, cnDb)
                    ' Limits each query to 15 seconds; when that runs out, the command fails and
                    ' the failure is wrapped by the catch below.
                    cmSelect.CommandTimeout = 15
                    ' The same parameter objects used to build the WHERE text are attached here,
                    ' so the placeholder names match. ADO.NET lets a SqlParameter belong to only
                    ' one command's collection, so an instance already attached to another command
                    ' makes this call throw.
                    cmSelect.Parameters.AddRange(aspParams)

                    Using daData As New SqlClient.SqlDataAdapter(cmSelect)
                        ds = New clsDsPoleDisplayMessage
                        ' Passing the table name sends the result into the data set's
                        ' PoleDisplayMessage table rather than a default-named one.
                        daData.Fill(ds, "PoleDisplayMessage")
                    End Using
                End Using

                cnDb.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it is not converted into an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' The wrapper keeps the original exception as InnerException and copies its message
            ' into the new text, so the caller sees both.
            Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Works like GetDataSetLike, then sorts the result by strOrderBy. Passing Nothing or blank
    ''' text returns the rows in whatever order the server produces.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsPoleDisplayMessage
        Dim ds As clsDsPoleDisplayMessage = Nothing
        Try
            Dim arQueryParts As New List(Of String)

            ' Build select query with parameters
            Dim strSelect As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID] FROM [PoleDisplayMessage]"

            ' The filter is built exactly as in GetDataSetLike: LIKE for String values, "=" for
            ' anything else.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Check parameter name has leading "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                    arQueryParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arQueryParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If arQueryParts.Count > 0 Then
                strSelect &= " WHERE " & Join(arQueryParts.ToArray, " AND ")
            End If

            ' Only allow column names, brackets, commas and sort keywords in the sort clause
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*((\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                ' Raised inside the Try, so it reaches the caller wrapped with the GetDataSet
                ' label.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' Blank text has already passed the pattern check, but it is not appended here,
            ' because " ORDER BY " with nothing after it would be invalid SQL.
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then
                ' The ORDER BY goes after the WHERE clause, as SQL requires. Sorting happens on
                ' the server, before the adapter fills the table.
                strSelect &= " ORDER BY " & strOrderBy
            End If

            ' Load data
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmSelect As New SqlClient.SqlCommand(strSelect, cnDb)
                    cmSelect.CommandTimeout = 15
                    cmSelect.Parameters.AddRange(aspParams)

                    Using daData As New SqlClient.SqlDataAdapter(cmSelect)
                        ds = New clsDsPoleDisplayMessage
                        daData.Fill(ds, "PoleDisplayMessage")
                    End Using
                End Using

                cnDb.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Uses the same GetDataSet label as the other data set loaders, so the message does
            ' not show which overload failed.
            Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Loads the row whose ID equals intID into a new data set. The table holds one row or none,
    ''' depending on whether that ID exists.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsPoleDisplayMessage
        Dim ds As clsDsPoleDisplayMessage = Nothing
        Try
            ' Build select query with parameters
            Dim strSelect As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID] FROM [PoleDisplayMessage] WHERE [ID] = @ID"

            ' Load data
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmSelect As New SqlClient.SqlCommand(strSelect, cnDb)
                    cmSelect.CommandTimeout = 15
                    ' AddWithValue infers the parameter's SQL type from the Integer argument, so
                    ' no explicit type is set.
                    cmSelect.Parameters.AddWithValue("@ID", intID)

                    Using daData As New SqlClient.SqlDataAdapter(cmSelect)
                        ds = New clsDsPoleDisplayMessage
                        ' If no row has this ID, the data set comes back with an empty
                        ' PoleDisplayMessage table rather than Nothing.
                        daData.Fill(ds, "PoleDisplayMessage")
                    End Using
                End Using

                cnDb.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Same query as GetDataSet(intID) plus an optional ORDER BY. Here the sort text is validated
    ''' before any SQL is built, so a bad value fails before a connection opens.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsPoleDisplayMessage
        Dim ds As clsDsPoleDisplayMessage = Nothing
        Try
            ' Only allow column names, brackets, commas and sort keywords in the sort clause
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*((\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' Build select query with parameters
            Dim strSelect As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID] FROM [PoleDisplayMessage] WHERE [ID] = @ID"
            ' The sort is appended after the fixed "WHERE [ID] = @ID" filter.
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then
                strSelect &= " ORDER BY " & strOrderBy
            End If

            ' Load data
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmSelect As New SqlClient.SqlCommand(strSelect, cnDb)
                    cmSelect.CommandTimeout = 15
                    cmSelect.Parameters.AddWithValue("@ID", intID)

                    Using daData As New SqlClient.SqlDataAdapter(cmSelect)
                        ds = New clsDsPoleDisplayMessage
                        daData.Fill(ds, "PoleDisplayMessage")
                    End Using
                End Using

                cnDb.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Errors from this method, including an invalid sort order, reach the caller under the
            ' GetDataSet label.
            Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Runs the same single-ID query as GetDataSet(intID) and returns the same kind of data set.
    ''' Only the label in its error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsPoleDisplayMessage
        Dim ds As clsDsPoleDisplayMessage = Nothing
        Try
            ' Build select query with parameters
            Dim strSelect As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID] FROM [PoleDisplayMessage] WHERE [ID] = @ID"

            ' Load data
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmSelect As New SqlClient.SqlCommand(strSelect, cnDb)
                    cmSelect.CommandTimeout = 15
                    cmSelect.Parameters.AddWithValue("@ID", intID)

                    Using daData As New SqlClient.SqlDataAdapter(cmSelect)
                        ds = New clsDsPoleDisplayMessage
                        daData.Fill(ds, "PoleDisplayMessage")
                    End Using
                End Using

                cnDb.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The GetRecord label in this message lets a caller tell these failures apart from the
            ' GetDataSet loaders.
            Throw New ApplicationException("clsDbPoleDisplayMessage.GetRecord: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Like GetDataSetLike, except that every parameter is matched with "=", including strings. A
    ''' value such as "Sale%" is therefore compared literally instead of as a pattern.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsPoleDisplayMessage
        Dim ds As clsDsPoleDisplayMessage = Nothing
        Try
            Dim arQueryParts As New List(Of String)

            ' Build select query with parameters
            Dim strSelect As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID] FROM [PoleDisplayMessage]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Check parameter name has leading "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' No type test here: String and non-String values alike produce "[Column] =
                ' @Column".
                arQueryParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With no parameters there is no WHERE clause and the whole table is loaded.
            If arQueryParts.Count > 0 Then
                strSelect &= " WHERE " & Join(arQueryParts.ToArray, " AND ")
            End If

            ' Load data
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmSelect As New SqlClient.SqlCommand(strSelect, cnDb)
                    cmSelect.CommandTimeout = 15
                    ' The parameter objects are attached to this command as well. Their names must
                    ' match the placeholders written into the WHERE text above.
                    cmSelect.Parameters.AddRange(aspParams)

                    Using daData As New SqlClient.SqlDataAdapter(cmSelect)
                        ds = New clsDsPoleDisplayMessage
                        daData.Fill(ds, "PoleDisplayMessage")
                    End Using
                End Using

                cnDb.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPoleDisplayMessage.GetRecord: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Does the same as GetDataSetLike, but reports errors under the GetRecord label.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsPoleDisplayMessage
        Dim ds As clsDsPoleDisplayMessage = Nothing
        Try
            Dim arQueryParts As New List(Of String)

            ' Build select query with parameters
            Dim strSelect As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID] FROM [PoleDisplayMessage]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Check parameter name has leading "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' A String value gets LIKE, so "%" and "_" inside it act as wildcards. Any other
                ' value gets an exact "=" match.
                If TypeOf spParam.Value Is String Then
                    arQueryParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arQueryParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If arQueryParts.Count > 0 Then
                strSelect &= " WHERE " & Join(arQueryParts.ToArray, " AND ")
            End If

            ' Load data
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmSelect As New SqlClient.SqlCommand(strSelect, cnDb)
                    cmSelect.CommandTimeout = 15
                    cmSelect.Parameters.AddRange(aspParams)

                    Using daData As New SqlClient.SqlDataAdapter(cmSelect)
                        ds = New clsDsPoleDisplayMessage
                        daData.Fill(ds, "PoleDisplayMessage")
                    End Using
                End Using

                cnDb.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Shares the GetRecord label with both GetRecord overloads.
            Throw New ApplicationException("clsDbPoleDisplayMessage.GetRecord: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Reads the whole table over the caller's connection and returns only its first row, or
    ''' Nothing if the table is empty. There is no ORDER BY, so the query does not decide which row
    ''' comes first.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage
        Dim drData As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage = Nothing
        Try
            ' Build select query with parameters
            Dim strSelect As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID] FROM [PoleDisplayMessage]"

            ' The connection is neither opened nor closed here. SqlDataAdapter.Fill opens a closed
            ' connection and closes it again afterwards, while an open one is left open, so the
            ' caller keeps control of its state.
            Using cmSelect As New SqlClient.SqlCommand(strSelect, scConnection)
                cmSelect.CommandTimeout = 15

                Using daData As New SqlClient.SqlDataAdapter(cmSelect)
                    Using dtData As New clsDbPoleDisplayMessage.clsDtPoleDisplayMessage
                        ' Fills the typed table directly, with no data set around it, because only
                        ' one row is wanted.
                        daData.Fill(dtData)
                        ' An empty result leaves drData as Nothing, and that is what the method
                        ' returns.
                        If dtData.Rows.Count > 0 Then
                            drData = dtData.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataRow: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try

        Return drData
    End Function

    ''' <summary>
    ''' Applies exact-match filters built from the parameters on the caller's connection and returns
    ''' the first matching row, or Nothing if none match.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage
        Dim drData As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage = Nothing
        Try
            Dim arQueryParts As New List(Of String)

            ' Build select query with parameters
            Dim strSelect As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID] FROM [PoleDisplayMessage]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Check parameter name has leading "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Every value, including strings, is compared with "=", as in
                ' GetRecord(ParamArray).
                arQueryParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Without parameters this behaves like the single-argument GetDataRow: it reads the
            ' whole table and keeps only the first row.
            If arQueryParts.Count > 0 Then
                strSelect &= " WHERE " & Join(arQueryParts.ToArray, " AND ")
            End If

            Using cmSelect As New SqlClient.SqlCommand(strSelect, scConnection)
                cmSelect.CommandTimeout = 15
                ' Parameter objects are attached to this command. An instance already held by
                ' another command's parameter collection causes an exception here.
                cmSelect.Parameters.AddRange(aspParams)

                Using daData As New SqlClient.SqlDataAdapter(cmSelect)
                    Using dtData As New clsDbPoleDisplayMessage.clsDtPoleDisplayMessage
                        daData.Fill(dtData)
                        ' Rows after the first are loaded but then discarded, so callers who
                        ' expect exactly one match depend on the filter to ensure it.
                        If dtData.Rows.Count > 0 Then
                            drData = dtData.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataRow: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try

        Return drData
    End Function

    ''' <summary>
    ''' Same as GetDataRow with parameters, except that String values are matched with LIKE, so
    ''' several rows can match. Only the first is returned.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage
        Dim drData As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage = Nothing
        Try
            Dim arQueryParts As New List(Of String)

            ' Build select query with parameters
            Dim strSelect As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID] FROM [PoleDisplayMessage]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Check parameter name has leading "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' String values become patterns. For example, @MessageLine1 = "%OPEN%" produces
                ' "[MessageLine1] LIKE @MessageLine1".
                If TypeOf spParam.Value Is String Then
                    arQueryParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arQueryParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If arQueryParts.Count > 0 Then
                strSelect &= " WHERE " & Join(arQueryParts.ToArray, " AND ")
            End If

            Using cmSelect As New SqlClient.SqlCommand(strSelect, scConnection)
                cmSelect.CommandTimeout = 15
                cmSelect.Parameters.AddRange(aspParams)

                Using daData As New SqlClient.SqlDataAdapter(cmSelect)
                    Using dtData As New clsDbPoleDisplayMessage.clsDtPoleDisplayMessage
                        daData.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            ' Returns only the first of possibly many LIKE matches. There is no
                            ' ORDER BY, so the query does not fix which match that is.
                            drData = dtData.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Reports under the GetDataRow label, which it shares with both GetDataRow overloads.
            Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataRow: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try

        Return drData
    End Function

End Class
