Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbDepartment

#Region " Sort Order Validation "

    ''' <summary>
    ''' Checks that a sort order consists only of column names, optionally followed by ASC or DESC.
    ''' </summary>
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        ' The pattern accepts one or more column names, each optionally in square brackets and
        ' optionally followed by ASC or DESC in any letter case. Names are separated by commas,
        ' and whitespace may appear anywhere between them. For example, "Name, [code] desc"
        ' passes, while "Name;", "LEN(Name)" and "Name COLLATE x" fail. Nothing and an empty
        ' string also fail, because at least one word character is required. The pattern does not
        ' check that the names are real columns; an unknown name fails only when SQL Server runs
        ' the query.
        If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, _
            "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", _
            RegexOptions.IgnoreCase) Then
            ' Every caller makes this call inside its Try block. So this ArgumentException reaches
            ' their callers wrapped in an ApplicationException, not as an ArgumentException. When
            ' strOrderBy is Nothing, VB concatenation treats it as an empty string, so the message
            ' ends after the colon.
            Throw New ArgumentException("Invalid sort order: " & strOrderBy)
        End If
    End Sub

#End Region

#Region " GetDataRow Method Group "

    ''' <summary>
    ''' Selects a single row of data from the [Department] table.
    ''' </summary>
    ''' <param name="intID">
    ''' A Int32 value providing the value for the [ID] column.
    ''' </param>
    ''' <returns>
    ''' An instance of the <see cref="clsDrDepartment"/> class which has been populated
    ''' with the returned row values, or <c>Nothing</c> if no matching row was found.
    ''' </returns>
    ''' <remarks>
    ''' <para>The datarow instance pulls data from the following columns within the source table:</para>
    ''' <list type="bullet">
    ''' <item>
    ''' <term>[HQID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[ID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[Name]</term>
    ''' </item>
    ''' <item>
    ''' <term>[code]</term>
    ''' </item>
    ''' <item>
    ''' <term>[DBTimeStamp]</term>
    ''' </item>
    ''' </list>
    ''' </remarks>
    Friend Shared Function GetDataRow(ByVal intID As Int32) _
    As clsDrDepartment

        ' This stays Nothing only when the query finds no row. Every failure throws instead, so
        ' Nothing always means "no such ID".
        Dim drResult As clsDrDepartment = Nothing

        ' Fill matches result columns to the typed table's columns by name. A renamed column here
        ' must keep the name clsDtDepartment uses; otherwise Fill adds it as an extra column and
        ' leaves the typed one empty.
        Const CmdText As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp]" & _
                              " FROM [Department]" & _
                              " WHERE [ID] = @ID"
        ' The ThreadAbortException handler must stay above the general one, because VB uses the
        ' first Catch whose type matches. Every other failure leaves as an ApplicationException
        ' that names the method and keeps the original as InnerException. That includes a failed
        ' open, a timeout and a SQL error.
        Try
            ' A new connection is made and disposed on each call, so none outlives the method,
            ' even when an exception leaves the block.
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                ' The connection is opened before Fill, so Fill leaves it open and closing is left
                ' to the code below.
                cn.Open()

                Using cm As New SqlCommand(CmdText, cn)

                    ' CommandTimeout is in seconds. A query running past 15 seconds raises a
                    ' SqlException, which reaches the caller wrapped as an ApplicationException.
                    ' The library default would be 30.
                    cm.CommandTimeout = 15


                    ' AddWithValue infers SqlDbType.Int from the Int32 argument, so no explicit
                    ' type is given.
                    cm.Parameters.AddWithValue("@ID", intID)

                    Using da As New SqlDataAdapter(cm)

                        Using dt As New clsDtDepartment
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' The cast relies on clsDtDepartment creating its rows as
                                ' clsDrDepartment. Otherwise it throws InvalidCastException, which
                                ' the general catch wraps. Only the first row is kept, and with no
                                ' ORDER BY, which row comes first is not fixed if more than one
                                ' matches. The returned row still refers to dt through its Table
                                ' property after dt's Using block ends.
                                drResult = DirectCast(dt.Rows(0), clsDrDepartment)
                            End If
                        End Using
                    End Using
                End Using

                ' This runs only on success. If anything above throws, the Using block still
                ' disposes the connection.
                cn.Close()

            End Using

        Catch exThreadAbort As ThreadAbortException
            '  Pass this exception through - it is raised by ASP.NET when it detects
            '  a Response.End() in the code, and we don't need to trap it (most
            '  developers don't even know about it.
            Throw

        Catch ex As Exception
            '  As an example of enhancing exceptions with a little added detail, we provide
            '  the name of this method when reporting the messages for any exceptions that
            '  may occur. You should use this approach to pinpoint problems faster.
            Throw New ApplicationException("clsDbDepartment.GetDataRow: Error retrieving " & _
                "data from table ""Department"": " & ex.Message, ex)
        End Try

        ' This is reached only on success, with either a row or Nothing.
        Return drResult

    End Function

#End Region

#Region " GetDataTable Method Group "

    ''' <summary>
    ''' Selects all rows of data from the [Department] table.
    ''' </summary>
    ''' <returns>
    ''' An instance of the <see cref="clsDtDepartment"/> class which has been populated
    ''' with the returned values.
    ''' </returns>
    ''' <remarks>
    ''' <para>The datatable instance pulls data from the following columns within the source table:</para>
    ''' <list type="bullet">
    ''' <item>
    ''' <term>[HQID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[ID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[Name]</term>
    ''' </item>
    ''' <item>
    ''' <term>[code]</term>
    ''' </item>
    ''' <item>
    ''' <term>[DBTimeStamp]</term>
    ''' </item>
    ''' </list>
    ''' </remarks>
    Friend Shared Function GetDataTable() _
    As clsDtDepartment

        ' dtResult has no initial value. Every path that reaches the Return has run the
        ' assignment, because any failure before it leaves through a catch.
        Dim dtResult As clsDtDepartment

        Const CmdText As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp]" & _
                              " FROM [Department]"
        Try
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                Using cm As New SqlCommand(CmdText, cn)

                    cm.CommandTimeout = 15


                    Using da As New SqlDataAdapter(cm)

                        dtResult = New clsDtDepartment
                        ' When Department has no rows, callers get an empty table, never Nothing.
                        da.Fill(dtResult)
                    End Using
                End Using

                cn.Close()

            End Using

        Catch exThreadAbort As ThreadAbortException
            '  Pass this exception through - it is raised by ASP.NET when it detects
            '  a Response.End() in the code, and we don't need to trap it (most
            '  developers don't even know about it.
            Throw

        Catch ex As Exception
            '  As an example of enhancing exceptions with a little added detail, we provide
            '  the name of this method when reporting the messages for any exceptions that
            '  may occur. You should use this approach to pinpoint problems faster.
            Throw New ApplicationException("clsDbDepartment.GetDataTable: Error retrieving " & _
                "data from table ""Department"": " & ex.Message, ex)
        End Try

        Return dtResult

    End Function

    ''' <summary>
    ''' Selects all rows of data from the [Department] table using the specified sort order.
    ''' </summary>
    ''' <param name="strOrderBy">
    ''' A String specifying the column(s) and sort order to be applied to the Select. The value
    ''' for this parameter should be the name of an existing column within the table, with or
    ''' without qualifiers (e.g. ASC or DESC). Multiple column names should be separated by
    ''' commas.
    ''' </param>
    ''' <returns>
    ''' An instance of the <see cref="clsDtDepartment"/> class which has been populated
    ''' with the returned values.
    ''' </returns>
    ''' <remarks>
    ''' <para>The datatable instance pulls data from the following columns within the source table:</para>
    ''' <list type="bullet">
    ''' <item>
    ''' <term>[HQID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[ID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[Name]</term>
    ''' </item>
    ''' <item>
    ''' <term>[code]</term>
    ''' </item>
    ''' <item>
    ''' <term>[DBTimeStamp]</term>
    ''' </item>
    ''' </list>
    ''' </remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) _
    As clsDtDepartment

        Dim dtResult As clsDtDepartment

        ' This is built outside the Try. If strOrderBy is Nothing, the concatenation simply leaves
        ' a trailing "ORDER BY ", and the check inside the Try rejects it before anything runs.
        Dim strCmdText As String = _
            "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp]" & _
            " FROM [Department]" & _
            " ORDER BY " & strOrderBy
        Try
            ' The command text above was built from the unchecked string, but nothing reaches the
            ' server until this check passes. The sort text is the only caller input placed into
            ' the SQL as text rather than as a parameter value, so this call must stay ahead of
            ' the SqlCommand.
            CheckOrderBy(strOrderBy)

            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                Using cm As New SqlCommand(strCmdText, cn)

                    cm.CommandTimeout = 15


                    Using da As New SqlDataAdapter(cm)

                        dtResult = New clsDtDepartment
                        da.Fill(dtResult)
                    End Using
                End Using

                cn.Close()

            End Using

        Catch exThreadAbort As ThreadAbortException
            '  Pass this exception through - it is raised by ASP.NET when it detects
            '  a Response.End() in the code, and we don't need to trap it (most
            '  developers don't even know about it.
            Throw

        Catch ex As Exception
            '  As an example of enhancing exceptions with a little added detail, we provide
            '  the name of this method when reporting the messages for any exceptions that
            '  may occur. You should use this approach to pinpoint problems faster.
            Throw New ApplicationException("clsDbDepartment.GetDataTable: Error retrieving " & _
                "data from table ""Department"": " & ex.Message, ex)
        End Try

        Return dtResult

    End Function

    ''' <summary>
    ''' Selects rows from the [Department] table, filtered according to the supplied parameters.
    ''' Use this method when you are unsure of the specific column names but you want them returned
    ''' in a typed object.
    ''' </summary>
    ''' <returns>
    ''' An instance of the <see cref="clsDtDepartment"/> class which has been populated
    ''' with the returned values.
    ''' </returns>
    ''' <param name="aspParams">
    ''' An <c>Array</c> of type <see cref="SqlParameter"/> containing the column names and their
    ''' comparison values which form the WHERE clause of this select. The supplied parameter name
    ''' <b>must</b> have the same name as the column it is to be compared against and must
    ''' begin with the "@" symbol. You may specify any comparison operators you need to produce
    ''' the desired results.
    ''' </param>
    ''' <remarks>
    ''' <para>The datatable instance pulls data from the following columns within the source table:</para>
    ''' <list type="bullet">
    ''' <item>
    ''' <term>[HQID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[ID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[Name]</term>
    ''' </item>
    ''' <item>
    ''' <term>[code]</term>
    ''' </item>
    ''' <item>
    ''' <term>[DBTimeStamp]</term>
    ''' </item>
    ''' </list>
    ''' </remarks>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtDepartment

        Dim dtResult As clsDtDepartment

        ' The validation loop sits inside the Try. A missing '@' therefore surfaces as an
        ' ApplicationException wrapped in a second one whose message starts with the method name.
        ' A Nothing entry in the array, or Nothing passed for the whole array, throws
        ' NullReferenceException in the loop and is wrapped the same way.
        Try
            Dim alstWhere As New List(Of String)
            Dim strCmdText As String = _
                "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp]" & _
                " FROM [Department]"
            ' Each parameter name serves both as a column name and as a placeholder. For example,
            ' @Name with "Toys" and @code with 5 give " WHERE [Name] = @Name AND [code] = @code",
            ' with the '@' stripped for the column part. With no parameters the loop adds nothing,
            ' no WHERE is written, and every row is returned. The first bad name stops the call
            ' before any connection is opened.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                Else
                    alstWhere.Add("[" & _
                        sp.ParameterName.Trim(New Char() {"@"c}) & _
                        "] = " & sp.ParameterName)
                End If
            Next
            ' Join puts " AND " between the conditions, so a row must satisfy every filter at
            ' once. Two parameters with the same name declare the same variable twice, and SQL
            ' Server rejects the batch.
            If alstWhere.Count > 0 Then strCmdText &= _
                " WHERE " & Join(alstWhere.ToArray, " AND ")

            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                Using cm As New SqlCommand(strCmdText, cn)

                    cm.CommandTimeout = 15
                    ' AddRange attaches the caller's own SqlParameter objects to this command. A
                    ' SqlParameter can belong to only one parameter collection at a time, and
                    ' disposing the command does not release it. Pass new parameter objects on
                    ' each call rather than reusing ones from an earlier call.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)

                        dtResult = New clsDtDepartment
                        da.Fill(dtResult)
                    End Using
                End Using

                cn.Close()

            End Using

        Catch exThreadAbort As ThreadAbortException
            '  Pass this exception through - it is raised by ASP.NET when it detects
            '  a Response.End() in the code, and we don't need to trap it (most
            '  developers don't even know about it.
            Throw

        Catch ex As Exception
            '  As an example of enhancing exceptions with a little added detail, we provide
            '  the name of this method when reporting the messages for any exceptions that
            '  may occur. You should use this approach to pinpoint problems faster.
            Throw New ApplicationException("clsDbDepartment.GetDataTable: Error retrieving " & _
                "data from table ""Department"": " & ex.Message, ex)
        End Try

        Return dtResult

    End Function

    ''' <summary>
    ''' Selects rows from the [Department] table, filtered according to the supplied parameters,
    ''' and sorted according to the supplied sort order. Use this method when you are unsure of
    ''' the specific column names but you want them returned in a typed object.
    ''' </summary>
    ''' <returns>
    ''' An instance of the <see cref="clsDtDepartment"/> class which has been populated
    ''' with the returned values.
    ''' </returns>
    ''' <param name="strOrderBy">
    ''' A String specifying the column(s) and sort order to be applied to the Select. The value
    ''' for this parameter should be the name of an existing column within the table, with or
    ''' without qualifiers (e.g. ASC or DESC). Multiple column names should be separated by
    ''' commas.
    ''' </param>
    ''' <param name="aspParams">
    ''' An <c>Array</c> of type <see cref="SqlParameter"/> containing the column names and their
    ''' comparison values which form the WHERE clause of this select. The supplied parameter name
    ''' <b>must</b> have the same name as the column it is to be compared against and must
    ''' begin with the "@" symbol. You may specify any comparison operators you need to produce
    ''' the desired results.
    ''' </param>
    ''' <remarks>
    ''' <para>The datatable instance pulls data from the following columns within the source table:</para>
    ''' <list type="bullet">
    ''' <item>
    ''' <term>[HQID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[ID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[Name]</term>
    ''' </item>
    ''' <item>
    ''' <term>[code]</term>
    ''' </item>
    ''' <item>
    ''' <term>[DBTimeStamp]</term>
    ''' </item>
    ''' </list>
    ''' </remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtDepartment

        Dim dtResult As clsDtDepartment

        Try
            Dim alstWhere As New List(Of String)
            Dim strCmdText As String = _
                "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp]" & _
                " FROM [Department]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                Else
                    alstWhere.Add("[" & _
                        sp.ParameterName.Trim(New Char() {"@"c}) & _
                        "] = " & sp.ParameterName)
                End If
            Next
            If alstWhere.Count > 0 Then strCmdText &= _
                " WHERE " & Join(alstWhere.ToArray, " AND ")
            ' CheckOrderBy runs after the WHERE loop, so a bad parameter name is reported before a
            ' bad sort order. Either way the failure comes before the connection opens. ORDER BY
            ' must be appended after WHERE for the statement to be valid.
            CheckOrderBy(strOrderBy)
            strCmdText &= " ORDER BY " & strOrderBy

            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                Using cm As New SqlCommand(strCmdText, cn)

                    cm.CommandTimeout = 15
                    ' The caller's SqlParameter objects join this command's collection, so they
                    ' cannot be added to another command afterwards.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)

                        dtResult = New clsDtDepartment
                        da.Fill(dtResult)
                    End Using
                End Using

                cn.Close()

            End Using

        Catch exThreadAbort As ThreadAbortException
            '  Pass this exception through - it is raised by ASP.NET when it detects
            '  a Response.End() in the code, and we don't need to trap it (most
            '  developers don't even know about it.
            Throw

        Catch ex As Exception
            '  As an example of enhancing exceptions with a little added detail, we provide
            '  the name of this method when reporting the messages for any exceptions that
            '  may occur. You should use this approach to pinpoint problems faster.
            Throw New ApplicationException("clsDbDepartment.GetDataTable: Error retrieving " & _
                "data from table ""Department"": " & ex.Message, ex)
        End Try

        Return dtResult

    End Function

    ''' <summary>
    ''' Selects rows from the [Department] table, filtered according to the supplied parameters.
    ''' Uses the logical <c>LIKE</c> in place of comparison for character-based parameter value
    ''' comparisons, allowing the developer to specify wildcards. Use this method when you are
    ''' unsure of the specific column names but you want them returned in a typed object.
    ''' </summary>
    ''' <returns>
    ''' An instance of the <see cref="clsDtDepartment"/> class which has been populated
    ''' with the returned values.
    ''' </returns>
    ''' <param name="aspParams">
    ''' An <c>Array</c> of type <see cref="SqlParameter"/> containing the column names and their
    ''' comparison values which form the WHERE clause of this select. The supplied parameter name
    ''' <b>must</b> have the same name as the column it is to be compared against and must
    ''' begin with the "@" symbol. Character based parameters will be compared using the logical
    ''' <c>LIKE</c>; therefore, you may specify wildcard characters in your comparison values
    ''' to increase the result set.
    ''' </param>
    ''' <remarks>
    ''' <para>The datatable instance pulls data from the following columns within the source table:</para>
    ''' <list type="bullet">
    ''' <item>
    ''' <term>[HQID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[ID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[Name]</term>
    ''' </item>
    ''' <item>
    ''' <term>[code]</term>
    ''' </item>
    ''' <item>
    ''' <term>[DBTimeStamp]</term>
    ''' </item>
    ''' </list>
    ''' </remarks>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtDepartment

        Dim dtResult As clsDtDepartment

        Try
            Dim alstWhere As New List(Of String)
            Dim strCmdText As String = _
                "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp]" & _
                " FROM [Department]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                Else
                    ' The choice rests on the runtime type of Value, not on the parameter's
                    ' SqlDbType. A number passed as the string "5" is compared with LIKE, while
                    ' DBNull.Value or Nothing falls to "=". Under SQL Server's default ANSI_NULLS
                    ' setting, "=" against a NULL matches no rows. In a String value, % and _ are
                    ' wildcards: "Hard%" matches names starting with "Hard", and a literal
                    ' underscore must be written as [_] to match only itself.
                    If TypeOf sp.Value Is String Then
                        alstWhere.Add("[" & _
                            sp.ParameterName.Trim(New Char() {"@"c}) & _
                            "] LIKE " & sp.ParameterName)
                    Else
                        alstWhere.Add("[" & _
                            sp.ParameterName.Trim(New Char() {"@"c}) & _
                            "] = " & sp.ParameterName)
                    End If
                End If
            Next
            If alstWhere.Count > 0 Then strCmdText &= _
                " WHERE " & Join(alstWhere.ToArray, " AND ")

            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                Using cm As New SqlCommand(strCmdText, cn)

                    cm.CommandTimeout = 15
                    ' The caller's SqlParameter objects join this command's collection, so they
                    ' cannot be added to another command afterwards.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)

                        dtResult = New clsDtDepartment
                        da.Fill(dtResult)
                    End Using
                End Using

                cn.Close()

            End Using

        Catch exThreadAbort As ThreadAbortException
            '  Pass this exception through - it is raised by ASP.NET when it detects
            '  a Response.End() in the code, and we don't need to trap it (most
            '  developers don't even know about it.
            Throw

        Catch ex As Exception
            '  As an example of enhancing exceptions with a little added detail, we provide
            '  the name of this method when reporting the messages for any exceptions that
            '  may occur. You should use this approach to pinpoint problems faster.
            Throw New ApplicationException("clsDbDepartment.GetDataTable: Error retrieving " & _
                "data from table ""Department"": " & ex.Message, ex)
        End Try

        Return dtResult

    End Function


    ''' <summary>
    ''' Selects rows from the [Department] table, filtered according to the supplied parameters,
    ''' and sorted according to the supplied sort order. Uses the logical <c>LIKE</c> in place of
    ''' comparison for character-based parameter value comparisons, allowing the developer to
    ''' specify wildcards. Use this method when you are unsure of the specific column names but
    ''' you want them returned in a typed object.
    ''' </summary>
    ''' <returns>
    ''' An instance of the <see cref="clsDtDepartment"/> class which has been populated
    ''' with the returned values.
    ''' </returns>
    ''' <param name="strOrderBy">
    ''' A String specifying the column(s) and sort order to be applied to the Select. The value
    ''' for this parameter should be the name of an existing column within the table, with or
    ''' without qualifiers (e.g. ASC or DESC). Multiple column names should be separated by
    ''' commas.
    ''' </param>
    ''' <param name="aspParams">
    ''' An <c>Array</c> of type <see cref="SqlParameter"/> containing the column names and their
    ''' comparison values which form the WHERE clause of this select. The supplied parameter name
    ''' <b>must</b> have the same name as the column it is to be compared against and must
    ''' begin with the "@" symbol. Character based parameters will be compared using the logical
    ''' <c>LIKE</c>; therefore, you may specify wildcard characters in your comparison values
    ''' to increase the result set.
    ''' </param>
    ''' <remarks>
    ''' <para>The datatable instance pulls data from the following columns within the source table:</para>
    ''' <list type="bullet">
    ''' <item>
    ''' <term>[HQID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[ID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[Name]</term>
    ''' </item>
    ''' <item>
    ''' <term>[code]</term>
    ''' </item>
    ''' <item>
    ''' <term>[DBTimeStamp]</term>
    ''' </item>
    ''' </list>
    ''' </remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtDepartment

        Dim dtResult As clsDtDepartment

        Try
            Dim alstWhere As New List(Of String)
            Dim strCmdText As String = _
                "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp]" & _
                " FROM [Department]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                Else
                    ' Same rule as in GetDataTableLike: a String Value gives LIKE with % and _ as
                    ' wildcards, and any other Value, including DBNull.Value, gives "=".
                    If TypeOf sp.Value Is String Then
                        alstWhere.Add("[" & _
                            sp.ParameterName.Trim(New Char() {"@"c}) & _
                            "] LIKE " & sp.ParameterName)
                    Else
                        alstWhere.Add("[" & _
                            sp.ParameterName.Trim(New Char() {"@"c}) & _
                            "] = " & sp.ParameterName)
                    End If
                End If
            Next
            If alstWhere.Count > 0 Then strCmdText &= _
                " WHERE " & Join(alstWhere.ToArray, " AND ")
            ' As in GetDataTableSort, the sort text is checked before it is appended, and the
            ' ORDER BY must follow the WHERE.
            CheckOrderBy(strOrderBy)
            strCmdText &= " ORDER BY " & strOrderBy

            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                Using cm As New SqlCommand(strCmdText, cn)

                    cm.CommandTimeout = 15
                    ' The caller's SqlParameter objects join this command's collection, so they
                    ' cannot be added to another command afterwards.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)

                        dtResult = New clsDtDepartment
                        da.Fill(dtResult)
                    End Using
                End Using

                cn.Close()

            End Using

        Catch exThreadAbort As ThreadAbortException
            '  Pass this exception through - it is raised by ASP.NET when it detects
            '  a Response.End() in the code, and we don't need to trap it (most
            '  developers don't even know about it.
            Throw

        Catch ex As Exception
            '  As an example of enhancing exceptions with a little added detail, we provide
            '  the name of this method when reporting the messages for any exceptions that
            '  may occur. You should use this approach to pinpoint problems faster.
            Throw New ApplicationException("clsDbDepartment.GetDataTable: Error retrieving " & _
                "data from table ""Department"": " & ex.Message, ex)
        End Try

        Return dtResult

    End Function

    ''' <summary>
    ''' Selects a single row of data from the [Department] table. 
    ''' </summary>
    ''' <returns>
    ''' An instance of the <see cref="clsDtDepartment"/> class which has been populated
    ''' with the returned values.
    ''' </returns>
    ''' <param name="intID">
    ''' A Int32 value providing the value for the [ID] column.
    ''' </param>
    ''' <remarks>
    ''' <para>The datatable instance pulls data from the following columns within the source table:</para>
    ''' <list type="bullet">
    ''' <item>
    ''' <term>[HQID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[ID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[Name]</term>
    ''' </item>
    ''' <item>
    ''' <term>[code]</term>
    ''' </item>
    ''' <item>
    ''' <term>[DBTimeStamp]</term>
    ''' </item>
    ''' </list>
    ''' </remarks>
    Friend Shared Function GetDataTable(ByVal intID As Int32) _
    As clsDtDepartment

        Dim dtResult As clsDtDepartment

        Const CmdText As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp]" & _
                              " FROM [Department]" & _
                              " WHERE [ID] = @ID"
        Try
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                Using cm As New SqlCommand(CmdText, cn)

                    cm.CommandTimeout = 15


                    cm.Parameters.AddWithValue("@ID", intID)

                    Using da As New SqlDataAdapter(cm)

                        dtResult = New clsDtDepartment
                        ' Unlike GetDataRow, a missing ID gives an empty table, not Nothing.
                        da.Fill(dtResult)
                    End Using
                End Using

                cn.Close()

            End Using

        Catch exThreadAbort As ThreadAbortException
            '  Pass this exception through - it is raised by ASP.NET when it detects
            '  a Response.End() in the code, and we don't need to trap it (most
            '  developers don't even know about it.
            Throw

        Catch ex As Exception
            '  As an example of enhancing exceptions with a little added detail, we provide
            '  the name of this method when reporting the messages for any exceptions that
            '  may occur. You should use this approach to pinpoint problems faster.
            Throw New ApplicationException("clsDbDepartment.GetDataTable: Error retrieving " & _
                "data from table ""Department"": " & ex.Message, ex)
        End Try

        Return dtResult

    End Function

    ''' <summary>
    ''' Selects a single row of data from the [Department] table using the specified sort order. 
    ''' </summary>
    ''' <returns>
    ''' An instance of the <see cref="clsDtDepartment"/> class which has been populated
    ''' with the returned values.
    ''' </returns>
    ''' <param name="strOrderBy">
    ''' A String specifying the column(s) and sort order to be applied to the Select. The value
    ''' for this parameter should be the name of an existing column within the table, with or
    ''' without qualifiers (e.g. ASC or DESC). Multiple column names should be separated by
    ''' commas.
    ''' </param>
    ''' <param name="intID">
    ''' A Int32 value providing the value for the [ID] column.
    ''' </param>
    ''' <remarks>
    ''' <para>The datatable instance pulls data from the following columns within the source table:</para>
    ''' <list type="bullet">
    ''' <item>
    ''' <term>[HQID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[ID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[Name]</term>
    ''' </item>
    ''' <item>
    ''' <term>[code]</term>
    ''' </item>
    ''' <item>
    ''' <term>[DBTimeStamp]</term>
    ''' </item>
    ''' </list>
    ''' </remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
    ByVal intID As Int32) As clsDtDepartment


        ' As in GetDataTable, this is always assigned before the Return, because failures leave
        ' through a catch.
        Dim dtResult As clsDtDepartment

        Dim strCmdText As String = _
            "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp]" & _
            " FROM [Department]" & _
            " WHERE [ID] = @ID ORDER BY " & strOrderBy
        Try
            ' The ID filter is a parameter, but the sort text was concatenated above; this check
            ' has to pass before the command is created.
            CheckOrderBy(strOrderBy)

            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                Using cm As New SqlCommand(strCmdText, cn)

                    cm.CommandTimeout = 15
                    cm.Parameters.AddWithValue("@ID", intID)

                    Using da As New SqlDataAdapter(cm)

                        dtResult = New clsDtDepartment
                        da.Fill(dtResult)
                    End Using
                End Using

                cn.Close()

            End Using

        Catch exThreadAbort As ThreadAbortException
            '  Pass this exception through - it is raised by ASP.NET when it detects
            '  a Response.End() in the code, and we don't need to trap it (most
            '  developers don't even know about it.
            Throw

        Catch ex As Exception
            '  As an example of enhancing exceptions with a little added detail, we provide
            '  the name of this method when reporting the messages for any exceptions that
            '  may occur. You should use this approach to pinpoint problems faster.
            Throw New ApplicationException("clsDbDepartment.GetDataTable: Error retrieving " & _
                "data from table ""Department"": " & ex.Message, ex)
        End Try

        Return dtResult

    End Function

#End Region

#Region " GetDataSet Method Group "


    ''' <summary>
    ''' Selects all rows of data from the [Department] table.
    ''' </summary>
    ''' <returns>
    ''' An instance of the <see cref="clsDsDepartment"/> class which has been populated
    ''' with the returned values.
    ''' </returns>
    ''' <remarks>
    ''' <para>The dataset instance pulls data from the following columns within the source table:</para>
    ''' <list type="bullet">
    ''' <item>
    ''' <term>[HQID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[ID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[Name]</term>
    ''' </item>
    ''' <item>
    ''' <term>[code]</term>
    ''' </item>
    ''' <item>
    ''' <term>[DBTimeStamp]</term>
    ''' </item>
    ''' </list>
    ''' </remarks>
    Friend Shared Function GetDataSet() _
    As clsDsDepartment

        ' Each call fills a new data set, so results from separate calls share no rows.
        Dim dsResult As clsDsDepartment

        Const CmdText As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp]" & _
                              " FROM [Department]"
        Try
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                Using cm As New SqlCommand(CmdText, cn)

                    cm.CommandTimeout = 15


                    Using da As New SqlDataAdapter(cm)

                        dsResult = New clsDsDepartment
                        ' Fill puts the rows in the data set table named "Department" and adds a
                        ' table of that name if none exists. A different name here would fill a
                        ' separate table rather than the typed one.
                        da.Fill(dsResult, "Department")
                    End Using
                End Using

                cn.Close()

            End Using

        Catch exThreadAbort As ThreadAbortException
            '  Pass this exception through - it is raised by ASP.NET when it detects
            '  a Response.End() in the code, and we don't need to trap it (most
            '  developers don't even know about it.
            Throw

        Catch ex As Exception
            '  As an example of enhancing exceptions with a little added detail, we provide
            '  the name of this method when reporting the messages for any exceptions that
            '  may occur. You should use this approach to pinpoint problems faster.
            Throw New ApplicationException("clsDbDepartment.GetDataSet: Error retrieving " & _
                "data from table ""Department"": " & ex.Message, ex)
        End Try

        Return dsResult

    End Function

    ''' <summary>
    ''' Selects all rows of data from the [Department] table using the specified sort order.
    ''' </summary>
    ''' <param name="strOrderBy">
    ''' A String specifying the column(s) and sort order to be applied to the Select. The value
    ''' for this parameter should be the name of an existing column within the table, with or
    ''' without qualifiers (e.g. ASC or DESC). Multiple column names should be separated by
    ''' commas.
    ''' </param>
    ''' <returns>
    ''' An instance of the <see cref="clsDsDepartment"/> class which has been populated
    ''' with the returned values.
    ''' </returns>
    ''' <remarks>
    ''' <para>The dataset instance pulls data from the following columns within the source table:</para>
    ''' <list type="bullet">
    ''' <item>
    ''' <term>[HQID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[ID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[Name]</term>
    ''' </item>
    ''' <item>
    ''' <term>[code]</term>
    ''' </item>
    ''' <item>
    ''' <term>[DBTimeStamp]</term>
    ''' </item>
    ''' </list>
    ''' </remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) _
    As clsDsDepartment

        Dim dsResult As clsDsDepartment

        Dim strCmdText As String = _
            "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp]" & _
            " FROM [Department]" & _
            " ORDER BY " & strOrderBy
        Try
            ' The command text above holds the unchecked sort text; it is not sent until this
            ' check passes.
            CheckOrderBy(strOrderBy)

            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                Using cm As New SqlCommand(strCmdText, cn)

                    cm.CommandTimeout = 15


                    Using da As New SqlDataAdapter(cm)

                        dsResult = New clsDsDepartment
                        da.Fill(dsResult, "Department")
                    End Using
                End Using

                cn.Close()

            End Using

        Catch exThreadAbort As ThreadAbortException
            '  Pass this exception through - it is raised by ASP.NET when it detects
            '  a Response.End() in the code, and we don't need to trap it (most
            '  developers don't even know about it.
            Throw

        Catch ex As Exception
            '  As an example of enhancing exceptions with a little added detail, we provide
            '  the name of this method when reporting the messages for any exceptions that
            '  may occur. You should use this approach to pinpoint problems faster.
            Throw New ApplicationException("clsDbDepartment.GetDataSet: Error retrieving " & _
                "data from table ""Department"": " & ex.Message, ex)
        End Try

        Return dsResult

    End Function

    ''' <summary>
    ''' Selects rows from the [Department] table, filtered according to the supplied parameters.
    ''' </summary>
    ''' <returns>
    ''' An instance of the <see cref="clsDsDepartment"/> class which has been populated
    ''' with the returned values.
    ''' </returns>
    ''' <param name="aspParams">
    ''' An <c>Array</c> of type <see cref="SqlParameter"/> containing the column names and their
    ''' comparison values which form the WHERE clause of this select. The supplied parameter name
    ''' <b>must</b> have the same name as the column it is to be compared against and must
    ''' begin with the "@" symbol. You may specify any comparison operators you need to produce
    ''' the desired results.
    ''' </param>
    ''' <remarks>
    ''' <para>The dataset instance pulls data from the following columns within the source table:</para>
    ''' <list type="bullet">
    ''' <item>
    ''' <term>[HQID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[ID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[Name]</term>
    ''' </item>
    ''' <item>
    ''' <term>[code]</term>
    ''' </item>
    ''' <item>
    ''' <term>[DBTimeStamp]</term>
    ''' </item>
    ''' </list>
    ''' </remarks>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) _
    As clsDsDepartment

        Dim dsResult As clsDsDepartment

        ' As in GetDataTable, a bad parameter name or a Nothing entry is wrapped by the general
        ' catch before any connection opens.
        Try
            Dim alstWhere As New List(Of String)
            Dim strCmdText As String = _
                "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp]" & _
                " FROM [Department]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                Else
                    alstWhere.Add("[" & _
                        sp.ParameterName.Trim(New Char() {"@"c}) & _
                        "] = " & sp.ParameterName)
                End If
            Next
            If alstWhere.Count > 0 Then strCmdText &= _
                " WHERE " & Join(alstWhere.ToArray, " AND ")

            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                Using cm As New SqlCommand(strCmdText, cn)

                    cm.CommandTimeout = 15
                    ' The caller's SqlParameter objects join this command's collection, so they
                    ' cannot be added to another command afterwards.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)

                        dsResult = New clsDsDepartment
                        ' The table name must stay "Department" so the rows land in the same data
                        ' set table as the other GetDataSet overloads.
                        da.Fill(dsResult, "Department")
                    End Using
                End Using

                cn.Close()

            End Using

        Catch exThreadAbort As ThreadAbortException
            '  Pass this exception through - it is raised by ASP.NET when it detects
            '  a Response.End() in the code, and we don't need to trap it (most
            '  developers don't even know about it.
            Throw

        Catch ex As Exception
            '  As an example of enhancing exceptions with a little added detail, we provide
            '  the name of this method when reporting the messages for any exceptions that
            '  may occur. You should use this approach to pinpoint problems faster.
            Throw New ApplicationException("clsDbDepartment.GetDataSet: Error retrieving " & _
                "data from table ""Department"": " & ex.Message, ex)
        End Try

        Return dsResult

    End Function

    ''' <summary>
    ''' Selects rows from the [Department] table, filtered according to the supplied parameters,
    ''' and sorted according to the supplied sort order.
    ''' </summary>
    ''' <returns>
    ''' An instance of the <see cref="clsDsDepartment"/> class which has been populated
    ''' with the returned values.
    ''' </returns>
    ''' <param name="strOrderBy">
    ''' A String specifying the column(s) and sort order to be applied to the Select. The value
    ''' for this parameter should be the name of an existing column within the table, with or
    ''' without qualifiers (e.g. ASC or DESC). Multiple column names should be separated by
    ''' commas.
    ''' </param>
    ''' <param name="aspParams">
    ''' An <c>Array</c> of type <see cref="SqlParameter"/> containing the column names and their
    ''' comparison values which form the WHERE clause of this select. The supplied parameter name
    ''' <b>must</b> have the same name as the column it is to be compared against and must
    ''' begin with the "@" symbol. You may specify any comparison operators you need to produce
    ''' the desired results.
    ''' </param>
    ''' <remarks>
    ''' <para>The dataset instance pulls data from the following columns within the source table:</para>
    ''' <list type="bullet">
    ''' <item>
    ''' <term>[HQID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[ID]</term>
    ''' </item>
    ''' <item>
    ''' <term>[Name]</term>
    ''' </item>
    ''' <item>
    ''' <term>[code]</term>
    ''' </item>
    ''' <item>
    ''' <term>[DBTimeStamp]</term>
    ''' </item>
    ''' </list>
    ''' </remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDsDepartment

        Dim dsResult As clsDsDepartment

        Try
            Dim alstWhere As New List(Of String)
            Dim strCmdText As String = _
                "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp]" & _
                " FROM [Department]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                Else
                    alstWhere.Add("[" & _
                        sp.ParameterName.Trim(New Char() {"@"c}) & _
                        "] = " & sp.ParameterName)
                End If
            Next
            If alstWhere.Count > 0 Then strCmdText &= _
                " WHERE " & Join(alstWhere.ToArray, " AND ")
            ' As in GetDataTableSort, the sort text is checked before it is appended, and the
            ' ORDER BY must follow the WHERE.
            CheckOrderBy(strOrderBy)
            strCmdText &= " ORDER BY " & strOrderBy

            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                Using cm As New SqlCommand(strCmdText, cn)

                    cm.CommandTimeout = 15
                    ' The caller's SqlParameter objects join this command's collection, so they
                    ' cannot be added to another command afterwards.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)

                        dsResult = New clsDsDepartment
                        da.Fill(dsResult, "Department")
                    End Using
                End Using

                cn.Close()

            End Using

        Catch exThreadAbort As ThreadAbortException
            '  Pass this exception through - it is raised by ASP.NET when it detects
            '  a Response.End() in the code, and we don't need to trap it (most
            '  developers don't even know about it.
            Throw

        Catch ex As Exception
            '  As an example of enhancing exceptions with a little added detail, we provide
            '  the name of this method when reporting the messages for any exceptions that
            '  may occur. You should use this approach to pinpoint problems faster.
            Throw New ApplicationException("clsDbDepartment.GetDataSet: Error retrieving " & _
                "data from table ""Department"": " & ex.Message, ex)
        End Try

        Return dsResult

    End Function

#End Region

End Class
