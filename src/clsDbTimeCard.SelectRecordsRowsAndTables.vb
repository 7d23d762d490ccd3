' Reads rows from the TimeCard table into typed containers: a whole dataset, a single row, or a
' data table. Every method builds the same nine-column SELECT, then optionally adds a WHERE clause
' derived from the parameter names. The Sort variants also add an ORDER BY whose text is checked
' against a pattern first. The GetRecord methods open their own connection from
' Settings.RmsConnectionString, while the row and table methods run on a connection the caller
' supplies. The Like variants compare string-valued parameters with LIKE instead of equals, and
' failures come back as ApplicationException wrapping the cause, except ThreadAbortException,
' which passes through unchanged.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTimeCard
    ''' <summary>
    ''' Loads every TimeCard row, unfiltered and in whatever order the server returns, into a new
    ''' dataset, using a connection it opens itself so the caller needs none.
    ''' </summary>
    Friend Shared Function GetRecord() As clsDsTimeCard
        Dim dsTimeCard As clsDsTimeCard
        Try
            Dim strSql As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard]"

            ' The connection lives only for this call; the Using block disposes it even when Open
            ' or Fill throws, and the Catch below then wraps the error.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    ' A query running longer than 15 seconds fails with a timeout, which the
                    ' general handler below wraps like any other error.
                    scCommand.CommandTimeout = 15

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dsTimeCard = New clsDsTimeCard()
                        ' Rows land in the dataset's table named "TimeCard", the same name the
                        ' other GetRecord overloads use, so callers read the result by that name.
                        sdaAdapter.Fill(dsTimeCard, "TimeCard")
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' ThreadAbortException is caught first and rethrown as is, so it is not turned into
            ' the ApplicationException built by the general handler below.
            Throw ' re-throw ThreadAbortException.
        Catch ex As Exception
            ' Any other failure becomes an ApplicationException whose message adds the method and
            ' table name, with the original exception kept as InnerException.
            Throw New ApplicationException("clsDbTimeCard.GetRecord: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
        ' Both Catch blocks throw, so this Return is reached only after Fill has assigned a new
        ' dataset; an empty table still yields a dataset, never Nothing.
        Return dsTimeCard
    End Function 'GetRecord


    ''' <summary>
    ''' Loads the TimeCard rows whose columns equal the given parameter values; each parameter's
    ''' name, minus its '@', doubles as the column name. With no parameters it returns every row,
    ''' like the parameterless overload.
    ''' </summary>
    Friend Shared Function GetRecord(ParamArray aspParams() As SqlParameter) As clsDsTimeCard
        Dim dsTimeCard As clsDsTimeCard
        Try
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' Names must start with '@' because the same name serves as the SQL placeholder; a
                ' bare name throws here, inside Try, so the caller receives it wrapped by the
                ' general handler below.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim strips '@' from both ends of the name, so "@CashierID" yields "[CashierID]
                ' = @CashierID", binding the column to the parameter of the same name.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSql As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard]"
            ' Clauses are joined with AND, so every condition must hold: @CashierID and
            ' @RegisterID give "WHERE [CashierID] = @CashierID AND [RegisterID] = @RegisterID".
            ' With no parameters no WHERE is added.
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' Only the names shape the SQL text; the values reach the server as real
                    ' parameters. A SqlParameter object can belong to only one command's
                    ' collection, so callers should pass fresh parameter objects on each call.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dsTimeCard = New clsDsTimeCard()
                        sdaAdapter.Fill(dsTimeCard, "TimeCard")
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw ' re-throw ThreadAbortException.
        Catch ex As Exception
            ' This also wraps the missing-'@' exception raised in the loop above, so its text
            ' appears after the method and table prefix.
            Throw New ApplicationException("clsDbTimeCard.GetRecord: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
        Return dsTimeCard
    End Function 'GetRecord


    ''' <summary>
    ''' Same as the filtered GetRecord, except that a parameter whose Value is a String is matched
    ''' with LIKE, so wildcards such as % and _ in the value take effect; other values are still
    ''' matched with equals.
    ''' </summary>
    Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As clsDsTimeCard
        Dim dsTimeCard As clsDsTimeCard
        Try
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The test looks at the runtime type of Value, so a Nothing or DBNull value is not
                ' a String and takes the equals branch. Example: @CashierProfile = "A%" gives
                ' "[CashierProfile] LIKE @CashierProfile", while @StoreID = 3 gives "[StoreID] =
                ' @StoreID".
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSql As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard]"
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dsTimeCard = New clsDsTimeCard()
                        sdaAdapter.Fill(dsTimeCard, "TimeCard")
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw ' re-throw ThreadAbortException.
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.GetRecord: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
        Return dsTimeCard
    End Function 'GetRecordLike


    ''' <summary>
    ''' Returns the first TimeCard row read over the caller's connection, or Nothing when the table
    ''' is empty. The connection is not opened or closed here; SqlDataAdapter.Fill opens a closed
    ''' connection for the duration of the fill and leaves an already open one open.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrTimeCard
        Dim drRow As clsDrTimeCard = Nothing
        Try
            Dim strSql As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard]"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtTimeCard()
                        sdaAdapter.Fill(dtTable)
                        ' Only the first row is kept; with no ORDER BY, which row comes first is
                        ' left to the server. Zero rows leave drRow as Nothing, so Nothing means
                        ' "no row", while errors always throw.
                        If dtTable.Rows.Count > 0 Then drRow = DirectCast(dtTable.Rows(0), clsDrTimeCard)
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw ' re-throw ThreadAbortException.
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.GetDataRow: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function 'GetDataRow


    ''' <summary>
    ''' Returns the first row whose columns equal the given parameters, over the caller's
    ''' connection; the WHERE clause is built exactly as in the filtered GetRecord.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDrTimeCard
        Dim drRow As clsDrTimeCard = Nothing
        Try
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSql As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard]"
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtTimeCard()
                        sdaAdapter.Fill(dtTable)
                        ' When several rows match, only the first is returned; when none match,
                        ' the result is Nothing, so callers wanting one specific row must filter
                        ' tightly enough to match it alone.
                        If dtTable.Rows.Count > 0 Then drRow = DirectCast(dtTable.Rows(0), clsDrTimeCard)
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw ' re-throw ThreadAbortException.
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.GetDataRow: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function 'GetDataRow


    ''' <summary>
    ''' Like the filtered GetDataRow, but string values are compared with LIKE, so a pattern can
    ''' match many rows and only the first one read is returned.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDrTimeCard
        Dim drRow As clsDrTimeCard = Nothing
        Try
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSql As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard]"
            ' Example: @CashierProfile = "A%" and @StoreID = 3 produce "WHERE [CashierProfile]
            ' LIKE @CashierProfile AND [StoreID] = @StoreID".
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtTimeCard()
                        sdaAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then drRow = DirectCast(dtTable.Rows(0), clsDrTimeCard)
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw ' re-throw ThreadAbortException.
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.GetDataRow: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function 'GetDataRowLike


    ''' <summary>
    ''' Returns every TimeCard row as a new table read over the caller's connection; the table may
    ''' be empty but is never Nothing, since failures throw.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtTimeCard
        Try
            Dim strSql As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard]"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTimeCard = New clsDtTimeCard()
                    sdaAdapter.Fill(dtTimeCard)
                    ' Returning inside the Using blocks still disposes the adapter and command;
                    ' the table is not tied to them and stays usable by the caller.
                    Return dtTimeCard
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw ' re-throw ThreadAbortException.
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.GetDataTable: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
    End Function 'GetDataTable


    ''' <summary>
    ''' Returns all rows ordered by caller-supplied ORDER BY text. Because that text is pasted into
    ''' the SQL rather than sent as a parameter, it is checked against a pattern before use.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtTimeCard
        Try
            ' The case-insensitive pattern accepts one or more comma-separated sort keys. Each key
            ' is a bare word or a bracketed name of word characters and spaces, may be split into
            ' dotted parts, and may be followed by ASC or DESC. "[TimeIn] DESC, CashierID" passes;
            ' Nothing, an empty string or "Hours + 1" fails and throws before any query runs.
            If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            Dim strSql As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard] ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTimeCard = New clsDtTimeCard()
                    sdaAdapter.Fill(dtTimeCard)
                    Return dtTimeCard
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw ' re-throw ThreadAbortException.
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.GetDataTable: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
    End Function 'GetDataTableSort


    ''' <summary>
    ''' Returns all rows whose columns equal the given parameters, as a new table read over the
    ''' caller's connection; no parameters means no WHERE and every row.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtTimeCard
        Try
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSql As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard]"
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTimeCard = New clsDtTimeCard()
                    sdaAdapter.Fill(dtTimeCard)
                    Return dtTimeCard
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw ' re-throw ThreadAbortException.
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.GetDataTable: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
    End Function 'GetDataTable


    ''' <summary>
    ''' Combines the equality filter with a checked ORDER BY; SQL requires WHERE before ORDER BY, so
    ''' the sort text is appended only after the filter.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtTimeCard
        Try
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSql As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard]"
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' The sort text is checked after the WHERE is built but before the command exists. A
            ' bad parameter name is therefore reported ahead of a bad sort text, and neither
            ' touches the database.
            If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTimeCard = New clsDtTimeCard()
                    sdaAdapter.Fill(dtTimeCard)
                    Return dtTimeCard
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw ' re-throw ThreadAbortException.
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.GetDataTable: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
    End Function 'GetDataTableSort


    ''' <summary>
    ''' Returns every matching row as a new table read over the caller's connection, with string
    ''' parameters compared by LIKE and all others by equals.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtTimeCard
        Try
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSql As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard]"
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTimeCard = New clsDtTimeCard()
                    sdaAdapter.Fill(dtTimeCard)
                    Return dtTimeCard
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw ' re-throw ThreadAbortException.
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.GetDataTable: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
    End Function 'GetDataTableLike


    ''' <summary>
    ''' Pairs the LIKE filtering of GetDataTableLike with the checked ORDER BY of GetDataTableSort:
    ''' the filter is built, then the sort text is validated and appended, then the query runs.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtTimeCard
        Try
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSql As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard]"
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' Example: @CashierProfile = "A%" with "TimeIn DESC" yields "... WHERE
            ' [CashierProfile] LIKE @CashierProfile ORDER BY TimeIn DESC".
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTimeCard = New clsDtTimeCard()
                    sdaAdapter.Fill(dtTimeCard)
                    Return dtTimeCard
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw ' re-throw ThreadAbortException.
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.GetDataTable: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
    End Function 'GetDataTableLikeSort

End Class 'clsDbTimeCard
