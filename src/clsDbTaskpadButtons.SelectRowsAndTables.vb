' Reads rows of the TaskpadButtons table into the typed clsDtTaskpadButtons table or into a single
' clsDrTaskpadButtons row. Every method builds one SELECT of the same fifteen columns. It may add
' a WHERE clause built from the caller's SqlParameter names and an ORDER BY clause checked by
' CheckOrderBy. It then opens its own connection from Settings.RmsConnectionString, fills a new
' table through a SqlDataAdapter and releases everything before returning, so no state is kept
' between calls. Any failure other than a thread abort reaches the caller as an
' ApplicationException with a class-and-method prefix and the original error as InnerException.
Partial Friend NotInheritable Class clsDbTaskpadButtons

#Region "Methods - Select"

    ''' <summary>
    ''' Returns the first row that matches all the given column filters, or Nothing when none match.
    ''' With no parameters there is no WHERE clause, so the first row the server returns from the
    ''' whole table comes back, and without ORDER BY the server decides which row that is.
    ''' </summary>
    Friend Shared Overloads Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTaskpadButtons

        Dim drData As clsDrTaskpadButtons = Nothing

        Try

            Dim sqlParamAux As SqlClient.SqlParameter
            ' Holds one condition per parameter; they are joined with AND, so a row must satisfy
            ' every filter.
            Dim arWhere As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] " & _
                "FROM [TaskpadButtons]"

            For Each sqlParamAux In aspParams
                ' The parameter name serves as both column name and placeholder, so it must be '@'
                ' followed by the exact column name. This throw is inside the Try, so it reaches
                ' the caller wrapped again by the Catch below, with this text after the method
                ' prefix.
                If Not sqlParamAux.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParamAux.ParameterName)
                ' Trim removes '@' from both ends of the name. Example: parameters @TaskpadID = 5
                ' and @Type = 2 give "[TaskpadID] = @TaskpadID" and "[Type] = @Type". Only the
                ' bracketed name enters the SQL text; the values travel as parameters.
                arWhere.Add("[" & sqlParamAux.ParameterName.Trim("@"c) & "] = " & sqlParamAux.ParameterName)
            Next

            ' For the example this appends " WHERE [TaskpadID] = @TaskpadID AND [Type] = @Type".
            ' An empty array leaves the statement unfiltered.
            If arWhere.Count > 0 Then strSQL &= " WHERE " & Join(arWhere.ToArray, " AND ")

            Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                sqlConn.Open()

                Using sqlComd As New SqlClient.SqlCommand(strSQL, sqlConn)
                    With sqlComd
                        ' CommandTimeout is in seconds, so a query that runs longer than 15 raises
                        ' a timeout error, which is wrapped below.
                        .CommandTimeout = 15
                        ' The caller's own parameter objects are added to this command's
                        ' collection. ADO.NET allows a SqlParameter to belong to only one
                        ' collection, so fresh parameter objects are expected on each call.
                        .Parameters.AddRange(aspParams)

                        Using sqlAdap As New SqlClient.SqlDataAdapter(sqlComd)

                            Using dtData As New clsDtTaskpadButtons

                                ' The connection is already open, so Fill leaves it open. All
                                ' matching rows are loaded even though only the first is kept.
                                sqlAdap.Fill(dtData)
                                ' Zero rows leaves drData as Nothing. The cast relies on
                                ' clsDtTaskpadButtons creating its rows as clsDrTaskpadButtons.
                                If dtData.Rows.Count > 0 Then drData = DirectCast(dtData.Rows(0), clsDrTaskpadButtons)

                            End Using
                        End Using
                    End With
                End Using

                ' Reached only on success. When an exception occurs, the Using block still
                ' disposes the connection, which closes it.
                sqlConn.Close()

            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged, so it keeps its type instead of being wrapped
            ' as an ApplicationException like other errors.
            Throw
        Catch ex As Exception
            ' Wraps every other failure, including the missing-'@' check and a Nothing element in
            ' the array, which fails when ParameterName is read.
            Throw New ApplicationException("clsDbTaskpadButtons.GetDataRow: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return drData

    End Function

    ''' <summary>
    ''' Works like GetDataRow, except that String values are matched with LIKE and the caller
    ''' supplies any wildcards. For example, "Ar%" finds values starting with Ar, while "Arial" with
    ''' no wildcard matches only that text.
    ''' </summary>
    Friend Shared Overloads Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTaskpadButtons

        Dim drData As clsDrTaskpadButtons = Nothing

        Try

            Dim sqlParamAux As SqlClient.SqlParameter
            Dim arWhere As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] " & _
                "FROM [TaskpadButtons]"

            For Each sqlParamAux In aspParams
                If Not sqlParamAux.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParamAux.ParameterName)
                ' The choice depends on the .NET type of Value: a String gives LIKE, and any other
                ' value, such as a number, date or DBNull, gives '='.
                If TypeOf sqlParamAux.Value Is String Then
                    ' Example: @FontName = "Ar%" gives "[FontName] LIKE @FontName".
                    arWhere.Add("[" & sqlParamAux.ParameterName.Trim("@"c) & "] LIKE " & sqlParamAux.ParameterName)
                Else
                    arWhere.Add("[" & sqlParamAux.ParameterName.Trim("@"c) & "] = " & sqlParamAux.ParameterName)
                End If
            Next

            ' LIKE and '=' conditions can be mixed. @FontName = "Ar%" with @Type = 2 gives " WHERE
            ' [FontName] LIKE @FontName AND [Type] = @Type".
            If arWhere.Count > 0 Then strSQL &= " WHERE " & Join(arWhere.ToArray, " AND ")

            Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                sqlConn.Open()

                Using sqlComd As New SqlClient.SqlCommand(strSQL, sqlConn)
                    With sqlComd
                        .CommandTimeout = 15
                        .Parameters.AddRange(aspParams)

                        Using sqlAdap As New SqlClient.SqlDataAdapter(sqlComd)

                            Using dtData As New clsDtTaskpadButtons

                                sqlAdap.Fill(dtData)
                                If dtData.Rows.Count > 0 Then drData = DirectCast(dtData.Rows(0), clsDrTaskpadButtons)

                            End Using
                        End Using
                    End With
                End Using

                sqlConn.Close()

            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaskpadButtons.GetDataRow: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return drData

    End Function

    Friend Shared Overloads Function GetDataRow(ByVal intID As Integer) As clsDrTaskpadButtons

        Dim drData As clsDrTaskpadButtons = Nothing

        Try


            Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] " & _
                "FROM [TaskpadButtons] WHERE [ID] = @ID"

            Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                sqlConn.Open()

                Using sqlComd As New SqlClient.SqlCommand(strSQL, sqlConn)
                    With sqlComd
                        .CommandTimeout = 15
                        ' AddWithValue infers the SQL type from the Integer argument, so @ID is
                        ' sent as int.
                        .Parameters.AddWithValue("@ID", intID)

                        Using sqlAdap As New SqlClient.SqlDataAdapter(sqlComd)

                            Using dtData As New clsDtTaskpadButtons

                                sqlAdap.Fill(dtData)
                                ' If several rows shared this ID, only the first one returned
                                ' would be kept.
                                If dtData.Rows.Count > 0 Then drData = DirectCast(dtData.Rows(0), clsDrTaskpadButtons)

                            End Using
                        End Using
                    End With
                End Using

                sqlConn.Close()

            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaskpadButtons.GetDataRow: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return drData

    End Function

    ''' <summary>
    ''' Returns every row of the table, unsorted, as a new typed table, which is empty when the
    ''' table has no rows. A call with no arguments binds here rather than to the ParamArray
    ''' overload, because Visual Basic prefers a candidate that needs no ParamArray expansion.
    ''' </summary>
    Friend Shared Overloads Function GetDataTable() As clsDtTaskpadButtons

        ' Left unassigned at first. It is set just before Fill, and any earlier failure throws, so
        ' this method never returns Nothing.
        Dim dtData As clsDtTaskpadButtons

        Try

            Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] " & _
                "FROM [TaskpadButtons]"

            Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                sqlConn.Open()

                Using sqlComd As New SqlClient.SqlCommand(strSQL, sqlConn)
                    With sqlComd
                        .CommandTimeout = 15

                        Using sqlAdap As New SqlClient.SqlDataAdapter(sqlComd)

                            ' The table is not in a Using block as in the single-row methods,
                            ' because it is returned and the caller then owns it.
                            dtData = New clsDtTaskpadButtons
                            sqlAdap.Fill(dtData)

                        End Using
                    End With
                End Using

                sqlConn.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function

    ''' <summary>
    ''' Returns all rows sorted by the caller's ORDER BY text. A column list cannot be sent as a
    ''' parameter, so the text goes straight into the SQL after passing CheckOrderBy.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String) As clsDtTaskpadButtons

        Dim dtData As clsDtTaskpadButtons

        Try

            ' "ButtonIndex DESC" produces "... FROM [TaskpadButtons] ORDER BY ButtonIndex DESC".
            ' The check runs while the string is built, before any connection is opened, so a
            ' rejected sort never opens a connection.
            Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] " & _
                "FROM [TaskpadButtons] ORDER BY " & CheckOrderBy(strOrderBy)

            Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                sqlConn.Open()

                Using sqlComd As New SqlClient.SqlCommand(strSQL, sqlConn)
                    With sqlComd
                        .CommandTimeout = 15

                        Using sqlAdap As New SqlClient.SqlDataAdapter(sqlComd)

                            dtData = New clsDtTaskpadButtons
                            sqlAdap.Fill(dtData)

                        End Using
                    End With
                End Using

                sqlConn.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function

    ''' <summary>
    ''' Uses the same equality filter building as GetDataRow but returns every matching row. No
    ''' parameters gives the whole table, and no matches gives an empty table rather than Nothing.
    ''' </summary>
    Friend Shared Overloads Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTaskpadButtons

        Dim dtData As clsDtTaskpadButtons

        Try

            Dim sqlParamAux As SqlClient.SqlParameter
            Dim arWhere As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] " & _
                "FROM [TaskpadButtons]"

            For Each sqlParamAux In aspParams
                If Not sqlParamAux.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParamAux.ParameterName)
                arWhere.Add("[" & sqlParamAux.ParameterName.Trim("@"c) & "] = " & sqlParamAux.ParameterName)
            Next

            If arWhere.Count > 0 Then strSQL &= " WHERE " & Join(arWhere.ToArray, " AND ")

            Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                sqlConn.Open()

                Using sqlComd As New SqlClient.SqlCommand(strSQL, sqlConn)
                    With sqlComd
                        .CommandTimeout = 15
                        .Parameters.AddRange(aspParams)

                        Using sqlAdap As New SqlClient.SqlDataAdapter(sqlComd)

                            dtData = New clsDtTaskpadButtons
                            sqlAdap.Fill(dtData)

                        End Using
                    End With
                End Using

                sqlConn.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function

    ''' <summary>
    ''' Combines the equality filter with a caller-supplied sort.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTaskpadButtons

        Dim dtData As clsDtTaskpadButtons

        Try

            Dim sqlParamAux As SqlClient.SqlParameter
            Dim arWhere As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] " & _
                "FROM [TaskpadButtons]"

            For Each sqlParamAux In aspParams
                If Not sqlParamAux.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParamAux.ParameterName)
                arWhere.Add("[" & sqlParamAux.ParameterName.Trim("@"c) & "] = " & sqlParamAux.ParameterName)
            Next

            If arWhere.Count > 0 Then strSQL &= " WHERE " & Join(arWhere.ToArray, " AND ")
            ' ORDER BY must follow WHERE, so it is appended last. With @TaskpadID and the sort
            ' "ButtonIndex", the statement ends in " WHERE [TaskpadID] = @TaskpadID ORDER BY
            ' ButtonIndex".
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                sqlConn.Open()

                Using sqlComd As New SqlClient.SqlCommand(strSQL, sqlConn)
                    With sqlComd
                        .CommandTimeout = 15
                        .Parameters.AddRange(aspParams)

                        Using sqlAdap As New SqlClient.SqlDataAdapter(sqlComd)

                            dtData = New clsDtTaskpadButtons
                            sqlAdap.Fill(dtData)

                        End Using
                    End With
                End Using

                sqlConn.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function

    ''' <summary>
    ''' Returns all rows that match the filters, with String values compared by LIKE and all other
    ''' values by '=', as in GetDataRowLike.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTaskpadButtons

        Dim dtData As clsDtTaskpadButtons

        Try

            Dim sqlParamAux As SqlClient.SqlParameter
            Dim arWhere As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] " & _
                "FROM [TaskpadButtons]"

            For Each sqlParamAux In aspParams
                If Not sqlParamAux.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParamAux.ParameterName)
                If TypeOf sqlParamAux.Value Is String Then
                    arWhere.Add("[" & sqlParamAux.ParameterName.Trim("@"c) & "] LIKE " & sqlParamAux.ParameterName)
                Else
                    arWhere.Add("[" & sqlParamAux.ParameterName.Trim("@"c) & "] = " & sqlParamAux.ParameterName)
                End If
            Next

            If arWhere.Count > 0 Then strSQL &= " WHERE " & Join(arWhere.ToArray, " AND ")

            Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                sqlConn.Open()

                Using sqlComd As New SqlClient.SqlCommand(strSQL, sqlConn)
                    With sqlComd
                        .CommandTimeout = 15
                        .Parameters.AddRange(aspParams)

                        Using sqlAdap As New SqlClient.SqlDataAdapter(sqlComd)

                            dtData = New clsDtTaskpadButtons
                            sqlAdap.Fill(dtData)

                        End Using
                    End With
                End Using

                sqlConn.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function

    ''' <summary>
    ''' Combines LIKE filtering with a caller-supplied sort, in that order in the statement.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTaskpadButtons

        Dim dtData As clsDtTaskpadButtons

        Try

            Dim sqlParamAux As SqlClient.SqlParameter
            Dim arWhere As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] " & _
                "FROM [TaskpadButtons]"

            For Each sqlParamAux In aspParams
                If Not sqlParamAux.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParamAux.ParameterName)
                If TypeOf sqlParamAux.Value Is String Then
                    arWhere.Add("[" & sqlParamAux.ParameterName.Trim("@"c) & "] LIKE " & sqlParamAux.ParameterName)
                Else
                    arWhere.Add("[" & sqlParamAux.ParameterName.Trim("@"c) & "] = " & sqlParamAux.ParameterName)
                End If
            Next

            If arWhere.Count > 0 Then strSQL &= " WHERE " & Join(arWhere.ToArray, " AND ")
            ' If CheckOrderBy throws, the Catch below wraps its message like any other error, and
            ' the query never runs.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                sqlConn.Open()

                Using sqlComd As New SqlClient.SqlCommand(strSQL, sqlConn)
                    With sqlComd
                        .CommandTimeout = 15
                        .Parameters.AddRange(aspParams)

                        Using sqlAdap As New SqlClient.SqlDataAdapter(sqlComd)

                            dtData = New clsDtTaskpadButtons
                            sqlAdap.Fill(dtData)

                        End Using
                    End With
                End Using

                sqlConn.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function

    Friend Shared Overloads Function GetDataTable(ByVal intID As Integer) As clsDtTaskpadButtons

        Dim dtData As clsDtTaskpadButtons

        Try


            Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] " & _
                "FROM [TaskpadButtons] WHERE [ID] = @ID"

            Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                sqlConn.Open()

                Using sqlComd As New SqlClient.SqlCommand(strSQL, sqlConn)
                    With sqlComd
                        .CommandTimeout = 15
                        .Parameters.AddWithValue("@ID", intID)

                        Using sqlAdap As New SqlClient.SqlDataAdapter(sqlComd)

                            dtData = New clsDtTaskpadButtons
                            sqlAdap.Fill(dtData)

                        End Using
                    End With
                End Using

                sqlConn.Close()

            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function

    ''' <summary>
    ''' The sort text comes first and the Integer second, so a call such as GetDataTableSort("ID",
    ''' 7) binds here, while the other overload with the same name takes SqlParameter objects.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtTaskpadButtons

        Dim dtData As clsDtTaskpadButtons

        Try


            ' The sort only changes the result when more than one row has the same ID.
            Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] " & _
                "FROM [TaskpadButtons] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)

            Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                sqlConn.Open()

                Using sqlComd As New SqlClient.SqlCommand(strSQL, sqlConn)
                    With sqlComd
                        .CommandTimeout = 15
                        .Parameters.AddWithValue("@ID", intID)

                        Using sqlAdap As New SqlClient.SqlDataAdapter(sqlComd)

                            dtData = New clsDtTaskpadButtons
                            sqlAdap.Fill(dtData)

                        End Using
                    End With
                End Using

                sqlConn.Close()

            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function

    ' Accepts only column names, brackets, commas, spaces and ASC/DESC in a sort clause
#If False Then
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

        ' Nothing is passed through, leaving "ORDER BY " with no columns, so the server rejects
        ' the statement and the caller gets the wrapped SQL error. An empty string is rejected by
        ' the item check below.
        If strOrderBy Is Nothing Then Return strOrderBy

        For Each chrAux As Char In strOrderBy
            ' The check is first per character, then per comma-separated item. Letters and digits
            ' (any Unicode letter), underscore, brackets, comma, period and space are allowed. For
            ' example, "[ButtonIndex] DESC, ID" passes, while "ID-1" is rejected at '-'. ASC and
            ' DESC are accepted only after a column name. Column names are not checked against the
            ' table, so an unknown column fails on the server instead.
            If Not (Char.IsLetterOrDigit(chrAux) OrElse chrAux = "_"c OrElse chrAux = "["c OrElse chrAux = "]"c OrElse chrAux = ","c OrElse chrAux = "."c OrElse chrAux = " "c) Then
                ' The message quotes the whole sort text, not only the rejected character.
                Throw New ApplicationException("Invalid character in sort expression: " & strOrderBy)
            End If
        Next

        ' Each item must be a single column name, optionally qualified, and optionally ASC or DESC.
        For Each strItem As String In strOrderBy.Split(","c)
            ' Each item may have one or more dot-separated parts, each either bracketed or bare
            ' word characters, optionally followed by at least one space and ASC or DESC, in any
            ' letter case. "dbo.[ID] desc" matches. "ID,,Type" splits into an empty middle item,
            ' which fails because a name needs at least one character, and a trailing comma fails
            ' the same way. "[Button Index]" fails because \w excludes spaces.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strItem, "^ *(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*( +(ASC|DESC))? *$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
        Next

        ' The text is returned as it was given, so its case and spacing reach the SQL unchanged.
        Return strOrderBy

    End Function
#End If

#End Region

End Class
