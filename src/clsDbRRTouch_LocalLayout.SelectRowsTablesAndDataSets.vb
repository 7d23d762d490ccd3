' Reads rows of the RRTouch_LocalLayout table into the typed row, table and data set classes, and
' every query selects the same eight columns. Each method builds its SQL text and turns the names
' of any SqlParameter objects into WHERE terms joined by AND. Where a sort is asked for, it
' appends an ORDER BY that SafeOrderBy has checked. It then opens its own connection from
' Settings.RmsConnectionString, runs one command with a 15-second timeout and fills through a
' SqlDataAdapter. The Like variants match string-valued parameters with LIKE and all others with
' equality, while the other filtered variants use equality throughout; no state is shared between
' calls, and any failure other than a thread abort reaches the caller as an ApplicationException
' holding the original as its InnerException.
Partial Friend NotInheritable Class clsDbRRTouch_LocalLayout

#Region " Database Operations - Fill DataRow/Table/DataSet "

#Region " SafeOrderBy(...) "
    ''' <summary>
    ''' Returns the text unchanged when it passes, so callers splice it straight into the SQL. A
    ''' Nothing argument skips the check and comes back as Nothing, and an empty or all-whitespace
    ''' string matches because the whole list is optional in the pattern.
    ''' </summary>
    Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String
        ' Only a comma-separated list of column names, each plain or bracketed, optionally
        ' dotted and optionally followed by ASC or DESC, is accepted. "LastUpdated DESC, [Id]"
        ' passes. Anything containing a quote, semicolon,
        ' hyphen or parenthesis throws before a connection is opened.
        Dim strItem As String = "(?:\[[\w\s,\.]+\]|\w+)(?:\.(?:\[[\w\s,\.]+\]|\w+))*(?:\s+(?:ASC|DESC))?"
        ' One item is either a bracketed name whose inside may hold word characters, spaces,
        ' commas and dots, or a bare run of word characters. Any number of dotted parts of either
        ' kind and an optional direction may follow. The full pattern is anchored at both ends and
        ' repeats items separated by commas, and IgnoreCase lets "asc" through. Example:
        ' "dbo.[Layout Name] asc, Id" matches as two items, while "Name DESC NULLS" fails because
        ' no third word may follow the direction.
        If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:" & strItem & "(?:\s*,\s*" & strItem & ")*)?\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            ' Every caller runs this inside its Try block, so this exception is wrapped once more
            ' by the caller's catch-all handler, which repeats this message after its own prefix
            ' and keeps this exception as InnerException.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
        Return strOrderBy
    End Function
#End Region

#Region " GetDataRowLike(...) "
    ''' <summary>
    ''' Returns the first row matched by the filter built from the parameters, or Nothing when no
    ''' row matches. With no parameters there is no WHERE clause, so the first row of the whole
    ''' table comes back. Without an ORDER BY, the server decides which matching row counts as
    ''' first.
    ''' </summary>
    Friend Shared Overloads Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrRRTouch_LocalLayout

        ' Stays Nothing unless the fill yields at least one row.
        Dim drData As clsDrRRTouch_LocalLayout = Nothing

        Try

            Dim lstWhere As New List(Of String)

            Dim strSql As String = _
                "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] " & _
                "FROM [RRTouch_LocalLayout]"

            Dim param As SqlClient.SqlParameter
            ' Each parameter name doubles as the column name. "@Name" with value "Main%" becomes
            ' "[Name] LIKE @Name", and "@Id" with value 5 becomes "[Id] = @Id".
            For Each param In aspParams
                ' The name check throws inside the Try, before any connection is opened, so the
                ' caller sees it wrapped in the catch-all handler's exception.
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' A value that is not a String, including Nothing and DBNull, takes the equality
                ' branch.
                If TypeOf param.Value Is String Then
                    ' Trim("@"c) strips the character from both ends to give the bracketed column
                    ' name. Only the parameter reference, never its value, enters the SQL text.
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                ' Terms are joined with AND, so a row must satisfy every parameter, and an empty
                ' array leaves the SELECT unfiltered.
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Each call opens and disposes its own connection, so no connection is held between
            ' calls.
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    ' CommandTimeout is counted in seconds, and a query that runs past 15 seconds
                    ' fails through the catch-all handler below.
                    cm.CommandTimeout = 15
                    ' AddRange attaches the caller's own SqlParameter objects to this command, and
                    ' each "@name" in the WHERE terms resolves to the object of that name.
                    cm.Parameters.AddRange(aspParams)

                    Using da As New SqlClient.SqlDataAdapter(cm)
                        ' The typed table is disposed when this block ends; only its first row is
                        ' kept for the return value.
                        Using dt As New clsDtRRTouch_LocalLayout
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                drData = dt.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                ' End Using would close the connection anyway; this explicit Close only runs when
                ' nothing above has thrown.
                cn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged, keeping its own type rather than being wrapped
            ' like every other exception.
            Throw
        Catch ex As Exception
            ' Wrapping keeps the original exception as InnerException and adds the table name to
            ' the message.
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataRow: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
        End Try

        Return drData

    End Function
#End Region

#Region " GetDataTable(...) "
    ''' <summary>
    ''' Returns a filled-in, typed DataTable.
    ''' </summary>
    Friend Shared Overloads Function GetDataTable() As clsDtRRTouch_LocalLayout

        Dim dtData As clsDtRRTouch_LocalLayout

        Try

            ' With no filter, the query returns every row of the table in whatever order the
            ' server chooses.
            Dim strSql As String = _
                "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] " & _
                "FROM [RRTouch_LocalLayout]"

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15

                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dtData = New clsDtRRTouch_LocalLayout
                        ' Fill loads rows into the typed table created just above, so a table with
                        ' no rows yields an empty table rather than Nothing.
                        da.Fill(dtData)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function


    ''' <summary>
    ''' Returns a filled-in, typed DataTable.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String) As clsDtRRTouch_LocalLayout

        Dim dtData As clsDtRRTouch_LocalLayout

        Try

            ' The ORDER BY text is spliced in verbatim once it passes SafeOrderBy, the only check
            ' on it, because column names cannot be sent as SQL parameters.
            Dim strSql As String = _
                "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] " & _
                "FROM [RRTouch_LocalLayout] " & _
                "ORDER BY " & SafeOrderBy(strOrderBy)

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15

                    Using da As New SqlClient.SqlDataAdapter(cm)
                        ' The rows arrive in the order the ORDER BY clause asks for, and the typed
                        ' table keeps that order.
                        dtData = New clsDtRRTouch_LocalLayout
                        da.Fill(dtData)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function

    ''' <summary>
    ''' Unlike the Like variants, every parameter becomes an equality test even when its value is a
    ''' String, so "Main%" is matched literally rather than as a pattern.
    ''' </summary>
    Friend Shared Overloads Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRRTouch_LocalLayout

        ' The variable is reassigned before Fill, and any failure leaves by throwing, so a caller
        ' never receives Nothing from this method.
        Dim dtData As clsDtRRTouch_LocalLayout = Nothing

        Try

            Dim lstWhere As New List(Of String)

            Dim strSql As String = _
                "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] " & _
                "FROM [RRTouch_LocalLayout]"

            Dim param As SqlClient.SqlParameter
            For Each param In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' Example: parameters @Name and @LayoutStyle produce "WHERE [Name] = @Name AND
                ' [LayoutStyle] = @LayoutStyle".
                lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)

                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dtData = New clsDtRRTouch_LocalLayout
                        da.Fill(dtData)
                    End Using
                End Using
                cn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function

    ''' <summary>
    ''' Returns a filled-in, typed DataTable.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRRTouch_LocalLayout

        Dim dtData As clsDtRRTouch_LocalLayout = Nothing

        Try

            Dim lstWhere As New List(Of String)

            Dim strSql As String = _
                "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] " & _
                "FROM [RRTouch_LocalLayout]"

            Dim param As SqlClient.SqlParameter
            For Each param In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' ORDER BY is appended after the WHERE clause because SQL requires that order.
            ' Example: @Id with "Name DESC" gives "FROM [RRTouch_LocalLayout] WHERE [Id] = @Id
            ' ORDER BY Name DESC".
            strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)

                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dtData = New clsDtRRTouch_LocalLayout
                        da.Fill(dtData)
                    End Using
                End Using
                cn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function
#End Region

#Region " GetDataTableLike(...) "
    ''' <summary>
    ''' Uses the same filter rules as GetDataRowLike, but returns every matching row in a typed
    ''' table instead of only the first.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRRTouch_LocalLayout

        Dim dtData As clsDtRRTouch_LocalLayout = Nothing

        Try

            Dim lstWhere As New List(Of String)

            Dim strSql As String = _
                "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] " & _
                "FROM [RRTouch_LocalLayout]"

            Dim param As SqlClient.SqlParameter
            For Each param In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' The value's runtime type chooses LIKE, not the parameter's SqlDbType. A string
                ' with no %, _ or [ characters matches only that text, much as equality would.
                If TypeOf param.Value Is String Then
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)

                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dtData = New clsDtRRTouch_LocalLayout
                        da.Fill(dtData)
                    End Using
                End Using
                cn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function

    ''' <summary>
    ''' Combines the LIKE filter with a checked ORDER BY, which is appended only after every
    ''' parameter has become a WHERE term.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRRTouch_LocalLayout

        Dim dtData As clsDtRRTouch_LocalLayout = Nothing

        Try

            Dim lstWhere As New List(Of String)

            Dim strSql As String = _
                "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] " & _
                "FROM [RRTouch_LocalLayout]"

            Dim param As SqlClient.SqlParameter
            For Each param In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                If TypeOf param.Value Is String Then
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Example: @Name set to "Main%" with "LastUpdated DESC" produces "WHERE [Name] LIKE
            ' @Name ORDER BY LastUpdated DESC".
            strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)

                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dtData = New clsDtRRTouch_LocalLayout
                        da.Fill(dtData)
                    End Using
                End Using
                cn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function
#End Region

#Region " GetDataSet(...) "

    ''' <summary>
    ''' Returns the whole table inside a new typed data set instead of as a standalone table.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsRRTouch_LocalLayout

        Dim dsData As clsDsRRTouch_LocalLayout

        Try

            Dim strSql As String = _
                "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] " & _
                "FROM [RRTouch_LocalLayout]"

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15

                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dsData = New clsDsRRTouch_LocalLayout
                        ' Passing the source table name makes Fill put the rows into the data
                        ' set's table of that name, and Fill creates such a table if the data set
                        ' lacks one.
                        da.Fill(dsData, "RRTouch_LocalLayout")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' The data set counterpart of GetDataTableSort: it applies the same checked ORDER BY and no
    ''' filter.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsRRTouch_LocalLayout

        Dim dsData As clsDsRRTouch_LocalLayout

        Try

            Dim strSql As String = _
                "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] " & _
                "FROM [RRTouch_LocalLayout] " & _
                "ORDER BY " & SafeOrderBy(strOrderBy)

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15

                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dsData = New clsDsRRTouch_LocalLayout
                        da.Fill(dsData, "RRTouch_LocalLayout")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Applies an equality-only filter like GetDataTable with parameters and places the rows in the
    ''' data set's RRTouch_LocalLayout table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRRTouch_LocalLayout

        Dim dsData As clsDsRRTouch_LocalLayout = Nothing

        Try

            Dim lstWhere As New List(Of String)

            Dim strSql As String = _
                "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] " & _
                "FROM [RRTouch_LocalLayout]"

            Dim param As SqlClient.SqlParameter
            For Each param In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    ' The parameters are attached only after the SQL text is final, so the names
                    ' in the WHERE terms and in the collection are the same strings.
                    cm.Parameters.AddRange(aspParams)

                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dsData = New clsDsRRTouch_LocalLayout
                        da.Fill(dsData, "RRTouch_LocalLayout")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
        End Try

        Return dsData

    End Function

    ''' <summary>
    ''' Applies an equality filter and a checked ORDER BY and returns a data set; string values are
    ''' compared with = here, not LIKE.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRRTouch_LocalLayout

        Dim dsData As clsDsRRTouch_LocalLayout = Nothing

        Try

            Dim lstWhere As New List(Of String)

            Dim strSql As String = _
                "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] " & _
                "FROM [RRTouch_LocalLayout]"

            Dim param As SqlClient.SqlParameter
            For Each param In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' The sort runs on the server, so the rows land in the data set's table already in
            ' this order.
            strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)

                    Using da As New SqlClient.SqlDataAdapter(cm)
                        dsData = New clsDsRRTouch_LocalLayout
                        da.Fill(dsData, "RRTouch_LocalLayout")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
        End Try

        Return dsData

    End Function
#End Region

#End Region

End Class
