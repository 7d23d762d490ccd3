' Reads rows of the CustomButtons table through a connection and transaction that the caller
' supplies, and returns them as a single typed row, a typed table or a typed data set. Each Get
' method builds a SELECT of the same eleven columns. Some add a WHERE clause built from the names
' of the SqlParameter objects passed in, joined with AND, with LIKE used for string values in the
' Like variants. Some add an ORDER BY clause, which must first pass IsValidOrderBy. The command
' runs inside stTransaction with a 15-second timeout and is filled through a SqlDataAdapter. Any
' failure other than a thread abort comes back as an ApplicationException that wraps the original
' error.
Partial Friend NotInheritable Class clsDbCustomButtons
#Region "Get Data"
    ' GetDataRow statements
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrCustomButtons
        ' Stays Nothing when the query returns no rows, so callers must test the result for
        ' Nothing; an empty match does not raise an exception.
        Dim drReturn As clsDrCustomButtons = Nothing

        Try

            ' Collects one condition per parameter; the conditions are later joined with AND, so
            ' each added parameter can only narrow the result.
            Dim lstParams As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
            For Each param As SqlClient.SqlParameter In aspParams
                ' Each parameter name doubles as a column name, so it must be the column name with
                ' an '@' prefix. A name such as Caption without the prefix is rejected before any
                ' SQL is sent, and that rejection is itself wrapped by the catch below.
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                ' Trim strips '@' from both ends of the name, and the result is bracketed as the
                ' column. For example, a parameter named @Caption yields [Caption] = @Caption,
                ' which SQL Server binds to that same parameter's value.
                lstParams.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next

            ' With no parameters the list is empty and no WHERE is added, so the query reads the
            ' whole table. Two parameters @Number and @Style give WHERE [Number] = @Number AND
            ' [Style] = @Style.
            If lstParams.Count > 0 Then strCommand &= " WHERE " & Join(lstParams.ToArray, " AND ")

            ' Passing stTransaction enlists the command in the caller's transaction. SqlClient
            ' refuses to run a command that lacks the transaction when its connection has a
            ' pending local transaction, so the connection and the transaction must belong
            ' together.
            Using cmdCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                ' The timeout is in seconds; a query that runs longer fails, and the failure
                ' surfaces through the wrapping catch below.
                cmdCommand.CommandTimeout = 15
                ' The parameter objects that the WHERE text names are attached here, so the caller
                ' must already have set their names and values.
                cmdCommand.Parameters.AddRange(aspParams)

                Using adpAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

                    Using dtTable As New clsDtCustomButtons
                        adpAdapter.Fill(dtTable)
                        ' Only the first row is returned even when several match; with no ORDER
                        ' BY, the server decides which row comes first.
                        If dtTable.Rows.Count > 0 Then drReturn = dtTable.Rows(0)
                    End Using
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' A thread abort is rethrown as is, so it is not hidden inside the
            ' ApplicationException built for every other error.
            Throw
        Catch ex As Exception
            ' Wraps every other error, including the '@' check above. The original is kept as
            ' InnerException and its message is appended, so callers see both the table and the
            ' cause.
            Throw New ApplicationException("clsDbCustomButtons.GetDataRow: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try

        Return drReturn
    End Function ' GetDataRow
    ''' <summary>
    ''' Works like the ParamArray GetDataRow, except that parameters holding a String are compared
    ''' with LIKE. Callers put any SQL wildcards in the value themselves; non-string values still
    ''' use equality.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrCustomButtons
        Dim drReturn As clsDrCustomButtons = Nothing

        Try

            Dim lstParams As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
            For Each param As SqlClient.SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                ' The test looks at the runtime type of Value, so a DBNull or Nothing value is not
                ' a String and falls to the equality branch.
                If TypeOf param.Value Is String Then
                    ' For example, @Caption set to 'Save%' produces [Caption] LIKE @Caption and
                    ' matches captions that start with Save. A value with no wildcard acts much
                    ' like an equality test.
                    lstParams.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    lstParams.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If
            Next

            If lstParams.Count > 0 Then strCommand &= " WHERE " & Join(lstParams.ToArray, " AND ")

            Using cmdCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddRange(aspParams)

                Using adpAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

                    Using dtTable As New clsDtCustomButtons
                        adpAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then drReturn = dtTable.Rows(0)
                    End Using
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataRow: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try

        Return drReturn
    End Function ' GetDataRowLike
    ''' <summary>
    ''' Looks up a row by its ID column alone. An Integer third argument binds to this overload
    ''' rather than the ParamArray one, which accepts only SqlParameter values.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDrCustomButtons

        Dim drReturn As clsDrCustomButtons = Nothing

        Try

            Dim strCommand As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons] WHERE [ID] = @ID"
            Using cmdCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int
                ' parameter.
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                Using adpAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
                    Using dtTable As New clsDtCustomButtons
                        adpAdapter.Fill(dtTable)
                        ' Nothing is returned when no row has this ID.
                        If dtTable.Rows.Count > 0 Then drReturn = dtTable.Rows(0)
                    End Using
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataRow: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try

        Return drReturn
    End Function ' GetDataRow

    ' GetDataTable statements
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtCustomButtons
        Dim dtReturn As clsDtCustomButtons

        Try

            Dim strCommand As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
            Using cmdCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                Using adpAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
                    ' The table is created inside the adapter block, so it is assigned on every
                    ' path that reaches the Return; any failure before this point throws instead.
                    dtReturn = New clsDtCustomButtons
                    adpAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try

        ' Returns an empty table, not Nothing, when the table has no rows.
        Return dtReturn
    End Function ' GetDataTable
    ''' <summary>
    ''' Returns the whole table in the order given by strOrderBy. That text goes straight into the
    ''' SQL and is not sent as a parameter.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtCustomButtons
        Dim dtReturn As clsDtCustomButtons

        Try

            ' Validation runs before the text is joined into the command, so a clause that fails
            ' IsValidOrderBy never reaches the server. The exception is then wrapped by the catch
            ' below like any other error.
            If Not IsValidOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            Dim strCommand As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]" & " ORDER BY " & strOrderBy
            Using cmdCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                Using adpAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
                    dtReturn = New clsDtCustomButtons
                    adpAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function ' GetDataTableSort
    ''' <summary>
    ''' Returns every row that matches all the given parameters by equality. With no parameters it
    ''' reads the whole table, the same as the two-argument overload.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCustomButtons
        Dim dtReturn As clsDtCustomButtons

        Try

            Dim lstParams As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
            For Each param As SqlClient.SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                lstParams.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next

            If lstParams.Count > 0 Then strCommand &= " WHERE " & Join(lstParams.ToArray, " AND ")

            Using cmdCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddRange(aspParams)

                Using adpAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
                    dtReturn = New clsDtCustomButtons
                    ' A match on no rows leaves the new table empty rather than returning Nothing.
                    adpAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function ' GetDataTable
    ''' <summary>
    ''' Builds the WHERE first and appends the ORDER BY last, because SQL requires ORDER BY to
    ''' follow the WHERE clause. The parameter-name rules match those of the unsorted overload.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCustomButtons
        Dim dtReturn As clsDtCustomButtons

        Try

            Dim lstParams As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
            For Each param As SqlClient.SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                lstParams.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next

            If lstParams.Count > 0 Then strCommand &= " WHERE " & Join(lstParams.ToArray, " AND ")

            ' Checked only after the parameter names, so a bad name is reported ahead of a bad
            ' sort clause.
            If Not IsValidOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            strCommand &= " ORDER BY " & strOrderBy
            Using cmdCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddRange(aspParams)

                Using adpAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
                    dtReturn = New clsDtCustomButtons
                    adpAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function ' GetDataTableSort
    ''' <summary>
    ''' Table version of GetDataRowLike: string-valued parameters use LIKE and the others use
    ''' equality, and every matching row is returned instead of only the first.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCustomButtons
        Dim dtReturn As clsDtCustomButtons

        Try

            Dim lstParams As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
            For Each param As SqlClient.SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                If TypeOf param.Value Is String Then
                    lstParams.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    lstParams.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If
            Next

            If lstParams.Count > 0 Then strCommand &= " WHERE " & Join(lstParams.ToArray, " AND ")

            Using cmdCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddRange(aspParams)

                Using adpAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
                    dtReturn = New clsDtCustomButtons
                    adpAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function ' GetDataTableLike
    ''' <summary>
    ''' Combines the LIKE filtering of GetDataTableLike with the checked ORDER BY of
    ''' GetDataTableSort, in that order within the SQL text.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCustomButtons
        Dim dtReturn As clsDtCustomButtons

        Try

            Dim lstParams As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
            For Each param As SqlClient.SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                If TypeOf param.Value Is String Then
                    lstParams.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    lstParams.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If
            Next

            If lstParams.Count > 0 Then strCommand &= " WHERE " & Join(lstParams.ToArray, " AND ")

            If Not IsValidOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            strCommand &= " ORDER BY " & strOrderBy
            Using cmdCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddRange(aspParams)

                Using adpAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
                    dtReturn = New clsDtCustomButtons
                    adpAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function ' GetDataTableLikeSort
    ''' <summary>
    ''' Returns a table holding the rows whose ID equals intID; when there is no match, the table is
    ''' empty.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDtCustomButtons
        Dim dtReturn As clsDtCustomButtons

        Try

            Dim strCommand As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons] WHERE [ID] = @ID"
            Using cmdCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                Using adpAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
                    dtReturn = New clsDtCustomButtons
                    adpAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function ' GetDataTable
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDtCustomButtons
        Dim dtReturn As clsDtCustomButtons

        Try

            If Not IsValidOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' The ORDER BY follows the fixed WHERE [ID] = @ID, so only rows that share that ID are
            ' sorted.
            Dim strCommand As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons] WHERE [ID] = @ID" & " ORDER BY " & strOrderBy
            Using cmdCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                Using adpAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
                    dtReturn = New clsDtCustomButtons
                    adpAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataTable: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try

        Return dtReturn
    End Function ' GetDataTableSort

    ' GetDataSet statements
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsCustomButtons
        Dim dsReturn As clsDsCustomButtons

        Try

            Dim strCommand As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]"
            Using cmdCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                Using adpAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
                    dsReturn = New clsDsCustomButtons
                    ' Fill puts the rows into the data set's table named CustomButtons, and
                    ' creates that table if the data set has none by that name.
                    adpAdapter.Fill(dsReturn, "CustomButtons")
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataSet: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try

        Return dsReturn
    End Function ' GetDataSet
    ''' <summary>
    ''' Data set version of GetDataTableSort, with the same rule that strOrderBy must pass
    ''' IsValidOrderBy before the query is built.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsCustomButtons
        Dim dsReturn As clsDsCustomButtons

        Try

            If Not IsValidOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            Dim strCommand As String = "SELECT [ID], [Number], [Caption], [Command], [Description], [Picture], [Style], [DBTimeStamp], [HQID], [MaskColor], [UseMask] FROM [CustomButtons]" & " ORDER BY " & strOrderBy
            Using cmdCommand As New SqlClient.SqlCommand(strCommand, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                Using adpAdapter As New SqlClient.SqlDataAdapter(cmdCommand)
                    dsReturn = New clsDsCustomButtons
                    adpAdapter.Fill(dsReturn, "CustomButtons")
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.GetDataSet: Error retrieving data from table ""CustomButtons"": " & ex.Message, ex)
        End Try

        Return dsReturn
    End Function ' GetDataSetSort

    ' Accepts only column names (plain or bracketed, optionally qualified) with ASC/DESC, separated by commas
    Private Shared Function IsValidOrderBy(ByVal strOrderBy As String) As Boolean
        ' One sort item is either a bracketed name (any characters except ']') or a run of word
        ' characters. It may be followed by further dot-separated parts of the same kind, then by
        ' an optional ASC or DESC after whitespace.
        Const strItem As String = "(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))*(\s+(ASC|DESC))?"
        ' Anchored at both ends, so the whole string must be a comma-separated list of items.
        ' Nothing is treated as an empty string and fails, as does any unbracketed operator,
        ' parenthesis or semicolon. IgnoreCase lets 'desc' pass. For example, 'dbo.[Caption] DESC,
        ' Number' matches, but 'Number + 1' does not.
        Return System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "^\s*" & strItem & "(\s*,\s*" & strItem & ")*\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    End Function ' IsValidOrderBy
#End Region
End Class
