' Reads the RRTouch_LocalLayout table and returns its rows as a typed dataset, a typed table or a
' single typed row, always selecting the same eight columns. Filtering is driven entirely by the
' SqlParameter arguments: each parameter's name, stripped of '@', becomes a bracketed column name,
' and its placeholder is compared with = or, in the Like variants, with LIKE when the value is a
' String. All conditions are joined with AND. The DataSet and Record methods open and close their
' own connection from the RMS connection string in settings, while the DataRow and DataTable
' methods run on a connection the caller passes in, which SqlDataAdapter.Fill opens for the call
' if it is closed. Every failure except ThreadAbortException is rethrown as an
' ApplicationException carrying the original as its inner exception.
Partial Friend NotInheritable Class clsDbRRTouch_LocalLayout

#Region " Select Commands "

    ' *********************************************************************
    '
    '  Function:		GetDataSetLike()
    '
    '  Description:		Retrieve records from table
    '  
    ' *********************************************************************
    Friend Overloads Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRRTouch_LocalLayout

        ' Anything thrown inside this block, including the parameter-name check below, reaches the
        ' general Catch and is wrapped again with the table name.
        Try

            ' The same column list is repeated in every method here, so adding or dropping a
            ' column means changing each copy and the typed table that receives the rows.
            Const cmdText As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], " & _
                                            "[LayoutStyle], [MenuNumbers], [LastUpdated], " & _
                                            "[DBTimeStamp] " & _
                                            "FROM [RRTouch_LocalLayout]"
            Dim lstWhereExprs As New List(Of String)
            Dim strCmdText As String
            Dim scParam As SqlClient.SqlParameter

            ' Each parameter yields one condition, for example @Name = "Main%" gives "[Name] LIKE
            ' @Name" and @Id = 5 gives "[Id] = @Id".
            For Each scParam In aspParams
                ' The name is used twice, as the SQL placeholder and, with '@' trimmed, as the
                ' column name, so a name without '@' cannot work and is rejected before any
                ' connection is opened.
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                End If
                ' Only String values use LIKE, so % and _ inside a string value act as wildcards;
                ' a value of Nothing, DBNull or any non-string type falls to the equality branch.
                If TypeOf scParam.Value Is String Then
                    ' Trim("@"c) strips '@' from both ends, so "@Name" becomes the column
                    ' "[Name]".
                    lstWhereExprs.Add("[" & scParam.ParameterName.Trim("@"c) & "] LIKE " & scParam.ParameterName)
                Else
                    lstWhereExprs.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
                End If
            Next

            strCmdText = cmdText
            ' With no parameters there is no WHERE clause, and every row in the table is returned.
            If lstWhereExprs.Count > 0 Then
                ' Two parameters give "... FROM [RRTouch_LocalLayout] WHERE [Name] LIKE @Name AND
                ' [Id] = @Id".
                strCmdText += " WHERE " & Join(lstWhereExprs.ToArray, " AND ")
            End If

            ' Each call opens its own connection from the settings string, and the Using block
            ' disposes it even when Fill throws.
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strCmdText, scConnection)
                    ' The query is given 15 seconds; a timeout surfaces as a SqlException and is
                    ' wrapped by the Catch below.
                    scCommand.CommandTimeout = 15
                    ' The caller's SqlParameter objects themselves are attached, and their names
                    ' match the placeholders built above by construction.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Dim dstResults As New clsDsRRTouch_LocalLayout
                        ' Rows are filled into the dataset's table named "RRTouch_LocalLayout", so
                        ' they land in the typed table of clsDsRRTouch_LocalLayout rather than a
                        ' new untyped one.
                        sdaAdapter.Fill(dstResults, "RRTouch_LocalLayout")
                        ' Assigning to the function name sets the return value; the function exits
                        ' normally only after Fill has succeeded.
                        GetDataSetLike = dstResults
                    End Using
                End Using

                ' Close is explicit, but disposal at End Using would release the connection
                ' anyway.
                scConnection.Close()
            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so that it is not turned into an
            ' ApplicationException by the general Catch that follows.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, so callers can still inspect
            ' SqlException details.
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table " & ControlChars.Quote & "RRTouch_LocalLayout" & ControlChars.Quote & ": " & ex.Message, ex)
        End Try

    End Function

    ' *********************************************************************
    '
    '  Function:		GetDataSetLikeSort()
    '
    '  Description:		Retrieve records from table
    '   MAY THROW EXCEPTION
    ' *********************************************************************
    Friend Overloads Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRRTouch_LocalLayout

        ' This method behaves like GetDataSetLike, except that an ORDER BY clause is added after
        ' the filter.
        Try

            Const cmdText As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], " & _
                                            "[LayoutStyle], [MenuNumbers], [LastUpdated], " & _
                                            "[DBTimeStamp] " & _
                                            "FROM [RRTouch_LocalLayout]"
            Dim lstWhereExprs As New List(Of String)
            Dim strCmdText As String
            Dim scParam As SqlClient.SqlParameter

            ' Same rule as GetDataSetLike: a String value gives a LIKE comparison, and any other
            ' value gives =.
            For Each scParam In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                End If
                If TypeOf scParam.Value Is String Then
                    lstWhereExprs.Add("[" & scParam.ParameterName.Trim("@"c) & "] LIKE " & scParam.ParameterName)
                Else
                    lstWhereExprs.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
                End If
            Next

            strCmdText = cmdText
            If lstWhereExprs.Count > 0 Then
                ' The WHERE clause must be appended before ORDER BY so the statement stays valid
                ' SQL.
                strCmdText += " WHERE " & Join(lstWhereExprs.ToArray, " AND ")
            End If

            ' strOrderBy is appended verbatim and must be a complete sort list such as "[Name]
            ' DESC"; an empty string leaves "ORDER BY " with nothing after it, which the server
            ' rejects, and that error is wrapped by the Catch.
            strCmdText += " ORDER BY " & strOrderBy

            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strCmdText, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The parameters are attached after the text is final; ORDER BY adds no
                    ' placeholders of its own.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Dim dstResults As New clsDsRRTouch_LocalLayout
                        ' The rows arrive in the order given by strOrderBy, and the typed table
                        ' keeps that order.
                        sdaAdapter.Fill(dstResults, "RRTouch_LocalLayout")
                        GetDataSetLikeSort = dstResults
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table " & ControlChars.Quote & "RRTouch_LocalLayout" & ControlChars.Quote & ": " & ex.Message, ex)
        End Try

    End Function

    ' *********************************************************************
    '
    '  Function:		GetRecord()
    '
    '  Description:		Retrieve records from table
    '  
    ' *********************************************************************
    Friend Overloads Shared Function GetRecord() As clsDsRRTouch_LocalLayout

        Try

            ' No filter is applied, so the result holds every row of the table, or an empty table
            ' when there are none.
            Const strCmdText As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], " & _
                                            "[LayoutStyle], [MenuNumbers], [LastUpdated], " & _
                                            "[DBTimeStamp] " & _
                                            "FROM [RRTouch_LocalLayout]"

            ' Like the other Record methods, this one opens and closes its own connection rather
            ' than taking one from the caller.
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strCmdText, scConnection)
                    scCommand.CommandTimeout = 15

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Dim dstResults As New clsDsRRTouch_LocalLayout
                        ' An empty table still yields a non-null dataset, so callers check the row
                        ' count rather than testing for Nothing.
                        sdaAdapter.Fill(dstResults, "RRTouch_LocalLayout")
                        GetRecord = dstResults
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetRecord: Error retrieving data from table " & ControlChars.Quote & "RRTouch_LocalLayout" & ControlChars.Quote & ": " & ex.Message, ex)
        End Try
    End Function

    ' *********************************************************************
    '
    '  Function:		GetRecord()
    '
    '  Description:		Retrieve records from table
    '   MAY THROW EXCEPTION
    ' *********************************************************************
    Friend Overloads Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRRTouch_LocalLayout

        Try

            Const cmdText As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], " & _
                                            "[LayoutStyle], [MenuNumbers], [LastUpdated], " & _
                                            "[DBTimeStamp] " & _
                                            "FROM [RRTouch_LocalLayout]"
            Dim lstWhereExprs As New List(Of String)
            Dim strCmdText As String
            Dim scParam As SqlClient.SqlParameter

            ' Unlike GetRecordLike, every parameter here becomes an equality test, even a String
            ' value: "Main%" matches only that exact text.
            For Each scParam In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                End If
                ' Column names come only from parameter names, so a name that is not a column of
                ' the table makes the query fail with a SqlException, which the Catch wraps.
                lstWhereExprs.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
            Next

            strCmdText = cmdText
            If lstWhereExprs.Count > 0 Then
                ' Several parameters narrow the result together; there is no way to express OR
                ' through this method.
                strCmdText += " WHERE " & Join(lstWhereExprs.ToArray, " AND ")
            End If

            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strCmdText, scConnection)
                    scCommand.CommandTimeout = 15
                    ' Each parameter's value is sent with the command rather than written into the
                    ' SQL text.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Dim dstResults As New clsDsRRTouch_LocalLayout
                        sdaAdapter.Fill(dstResults, "RRTouch_LocalLayout")
                        GetRecord = dstResults
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetRecord: Error retrieving data from table " & ControlChars.Quote & "RRTouch_LocalLayout" & ControlChars.Quote & ": " & ex.Message, ex)
        End Try

    End Function

    ' *********************************************************************
    '
    '  Function:		GetRecordLike()
    '
    '  Description:		Retrieve records from table
    '   MAY THROW EXCEPTION
    ' *********************************************************************
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRRTouch_LocalLayout

        ' This method is identical in behaviour to GetDataSetLike, though its error text names
        ' GetRecord.
        Try

            Const cmdText As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], " & _
                                            "[LayoutStyle], [MenuNumbers], [LastUpdated], " & _
                                            "[DBTimeStamp] " & _
                                            "FROM [RRTouch_LocalLayout]"
            Dim lstWhereExprs As New List(Of String)
            Dim strCmdText As String
            Dim scParam As SqlClient.SqlParameter

            For Each scParam In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                End If
                ' String values turn into LIKE patterns; numbers, dates and other values stay
                ' exact matches.
                If TypeOf scParam.Value Is String Then
                    lstWhereExprs.Add("[" & scParam.ParameterName.Trim("@"c) & "] LIKE " & scParam.ParameterName)
                Else
                    lstWhereExprs.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
                End If
            Next

            strCmdText = cmdText
            If lstWhereExprs.Count > 0 Then
                strCmdText += " WHERE " & Join(lstWhereExprs.ToArray, " AND ")
            End If

            ' The connection lives only for this call, so the returned dataset is disconnected
            ' from the database.
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strCmdText, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Dim dstResults As New clsDsRRTouch_LocalLayout
                        sdaAdapter.Fill(dstResults, "RRTouch_LocalLayout")
                        GetRecordLike = dstResults
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetRecord: Error retrieving data from table " & ControlChars.Quote & "RRTouch_LocalLayout" & ControlChars.Quote & ": " & ex.Message, ex)
        End Try

    End Function

    ' *********************************************************************
    '
    '  Function:		GetDataRow()
    '
    '  Description:		Retrieve records from table
    '   MAY THROW EXCEPTION
    ' *********************************************************************
    Friend Overloads Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrRRTouch_LocalLayout

        ' The result starts as Nothing, which is what callers receive when the query finds no
        ' rows.
        GetDataRow = Nothing
        Try
            Const cmdText As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], " & _
                                            "[LayoutStyle], [MenuNumbers], [LastUpdated], " & _
                                            "[DBTimeStamp] " & _
                                            "FROM [RRTouch_LocalLayout]"

            ' The caller's connection is used and is not disposed here; SqlDataAdapter.Fill opens
            ' it for the call if it is closed and leaves it in the state it found it.
            Using scCommand As New SqlClient.SqlCommand(cmdText, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' Filling the typed table directly, rather than a dataset, gives rows that can
                    ' be cast to clsDrRRTouch_LocalLayout.
                    Using dtResults As New clsDtRRTouch_LocalLayout()
                        sdaAdapter.Fill(dtResults)
                        ' Only the first row is returned; with no WHERE or ORDER BY, which row
                        ' comes first is up to the server.
                        If dtResults.Rows.Count > 0 Then
                            ' The CType cast succeeds because the typed table creates
                            ' clsDrRRTouch_LocalLayout rows.
                            GetDataRow = CType(dtResults.Rows(0), clsDrRRTouch_LocalLayout)
                        End If
                    End Using
                End Using
            End Using
        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataRow: Error retrieving data from table " & ControlChars.Quote & "RRTouch_LocalLayout" & ControlChars.Quote & ": " & ex.Message, ex)
        End Try

    End Function

    ' *********************************************************************
    '
    '  Function:		GetDataRow()
    '
    '  Description:		Retrieve records from table
    '   MAY THROW EXCEPTION
    ' *********************************************************************
    Friend Overloads Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrRRTouch_LocalLayout

        ' The result stays Nothing when no row matches the parameters.
        GetDataRow = Nothing
        Try
            Const cmdText As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], " & _
                                            "[LayoutStyle], [MenuNumbers], [LastUpdated], " & _
                                            "[DBTimeStamp] " & _
                                            "FROM [RRTouch_LocalLayout]"
            Dim lstWhereExprs As New List(Of String)
            Dim strCmdText As String
            Dim scParam As SqlClient.SqlParameter

            ' Exact-match filtering only; use GetDataRowLike for pattern matching on strings.
            For Each scParam In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                End If
                ' Example: @Id = 7 produces "[Id] = @Id", so at most the rows with Id 7 are read.
                lstWhereExprs.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
            Next

            strCmdText = cmdText
            If lstWhereExprs.Count > 0 Then
                strCmdText += " WHERE " & Join(lstWhereExprs.ToArray, " AND ")
            End If

            ' The command is bound to the caller's connection; an open transaction on it is not
            ' attached here.
            Using scCommand As New SqlClient.SqlCommand(strCmdText, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtResults As New clsDtRRTouch_LocalLayout()
                        sdaAdapter.Fill(dtResults)
                        ' When several rows match, only the first one read is returned and the
                        ' rest are discarded.
                        If dtResults.Rows.Count > 0 Then
                            GetDataRow = CType(dtResults.Rows(0), clsDrRRTouch_LocalLayout)
                        End If
                    End Using
                End Using
            End Using
        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataRow: Error retrieving data from table " & ControlChars.Quote & "RRTouch_LocalLayout" & ControlChars.Quote & ": " & ex.Message, ex)
        End Try

    End Function

    ' *********************************************************************
    '
    '  Function:		GetDataRowLike()
    '
    '  Description:		Retrieve records from table
    '   MAY THROW EXCEPTION
    ' *********************************************************************
    Friend Overloads Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrRRTouch_LocalLayout

        ' Nothing is the result when no row satisfies the conditions.
        GetDataRowLike = Nothing
        Try
            Const cmdText As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], " & _
                                            "[LayoutStyle], [MenuNumbers], [LastUpdated], " & _
                                            "[DBTimeStamp] " & _
                                            "FROM [RRTouch_LocalLayout]"
            Dim lstWhereExprs As New List(Of String)
            Dim strCmdText As String
            Dim scParam As SqlClient.SqlParameter

            For Each scParam In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                End If
                ' A String value such as "Lay%" matches every Name beginning with "Lay", and only
                ' the first of those rows is returned.
                If TypeOf scParam.Value Is String Then
                    lstWhereExprs.Add("[" & scParam.ParameterName.Trim("@"c) & "] LIKE " & scParam.ParameterName)
                Else
                    lstWhereExprs.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
                End If
            Next

            strCmdText = cmdText
            If lstWhereExprs.Count > 0 Then
                strCmdText += " WHERE " & Join(lstWhereExprs.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strCmdText, scConnection)
                scCommand.CommandTimeout = 15
                ' The placeholders in the WHERE text are exactly the parameter names, so every
                ' parameter added here is referenced by the SQL.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtResults As New clsDtRRTouch_LocalLayout()
                        sdaAdapter.Fill(dtResults)
                        ' Checking Rows.Count first avoids an index error when the filter matches
                        ' nothing.
                        If dtResults.Rows.Count > 0 Then
                            GetDataRowLike = CType(dtResults.Rows(0), clsDrRRTouch_LocalLayout)
                        End If
                    End Using
                End Using
            End Using
        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataRow: Error retrieving data from table " & ControlChars.Quote & "RRTouch_LocalLayout" & ControlChars.Quote & ": " & ex.Message, ex)
        End Try

    End Function

    ' *********************************************************************
    '
    '  Function:		GetDataTable()
    '
    '  Description:		Retrieve records from table
    '   MAY THROW EXCEPTION
    ' *********************************************************************
    Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtRRTouch_LocalLayout

        ' This overload returns the whole table through the caller's connection, with no filter
        ' and no sort.
        Try
            Const cmdText As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], " & _
                                            "[LayoutStyle], [MenuNumbers], [LastUpdated], " & _
                                            "[DBTimeStamp] " & _
                                            "FROM [RRTouch_LocalLayout]"

            Using scCommand As New SqlClient.SqlCommand(cmdText, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' Inside a VB function, its own name without arguments refers to the return
                    ' variable, so this creates the table that Fill then populates and that is
                    ' returned.
                    GetDataTable = New clsDtRRTouch_LocalLayout()
                    ' An empty table is returned, not Nothing, when the table has no rows.
                    sdaAdapter.Fill(GetDataTable)
                End Using
            End Using
        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table " & ControlChars.Quote & "RRTouch_LocalLayout" & ControlChars.Quote & ": " & ex.Message, ex)
        End Try

    End Function

    ' *********************************************************************
    '
    '  Function:		GetDataTableSort()
    '
    '  Description:		Retrieve records from table
    '   MAY THROW EXCEPTION
    ' *********************************************************************
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDtRRTouch_LocalLayout

        Try
            ' This is a variable rather than a Const because the sort text is only known at run
            ' time; there is no WHERE clause in this overload.
            Dim cmdText As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], " & _
                                            "[LayoutStyle], [MenuNumbers], [LastUpdated], " & _
                                            "[DBTimeStamp] " & _
                                            "FROM [RRTouch_LocalLayout]" & _
                                            " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(cmdText, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetDataTableSort = New clsDtRRTouch_LocalLayout()
                    ' The typed table keeps rows in the order the server returned them, which is
                    ' the requested sort.
                    sdaAdapter.Fill(GetDataTableSort)
                End Using
            End Using
        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table " & ControlChars.Quote & "RRTouch_LocalLayout" & ControlChars.Quote & ": " & ex.Message, ex)
        End Try

    End Function

    ' *********************************************************************
    '
    '  Function:		GetDataTable()
    '
    '  Description:		Retrieve records from table
    '   MAY THROW EXCEPTION
    ' *********************************************************************
    Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRRTouch_LocalLayout

        ' This overload filters with equality only, on the caller's connection, and returns every
        ' matching row rather than just the first.
        Try
            Const cmdText As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], " & _
                                            "[LayoutStyle], [MenuNumbers], [LastUpdated], " & _
                                            "[DBTimeStamp] " & _
                                            "FROM [RRTouch_LocalLayout]"
            Dim lstWhereExprs As New List(Of String)
            Dim strCmdText As String
            Dim scParam As SqlClient.SqlParameter

            For Each scParam In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                End If
                ' Example: @Name = "Main" and @LayoutStyle = 2 give "[Name] = @Name" and
                ' "[LayoutStyle] = @LayoutStyle".
                lstWhereExprs.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
            Next

            strCmdText = cmdText
            If lstWhereExprs.Count > 0 Then
                ' With both example parameters the clause reads "WHERE [Name] = @Name AND
                ' [LayoutStyle] = @LayoutStyle".
                strCmdText += " WHERE " & Join(lstWhereExprs.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strCmdText, scConnection)
                scCommand.CommandTimeout = 15
                ' Parameter values are passed separately from the SQL text, so string values are
                ' never quoted into the statement.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetDataTable = New clsDtRRTouch_LocalLayout()
                    ' Fill adds each matching row to the new typed table; no match leaves it empty
                    ' but not Nothing.
                    sdaAdapter.Fill(GetDataTable)
                End Using
            End Using
        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Both GetDataTable overloads and GetDataTableSort use the same message, so the inner
            ' exception and stack trace show which one failed.
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table " & ControlChars.Quote & "RRTouch_LocalLayout" & ControlChars.Quote & ": " & ex.Message, ex)
        End Try

    End Function

#End Region

End Class
