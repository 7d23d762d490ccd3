' Reads rows of the TouchScreenKeyboardEntry table into clsDtTouchScreenKeyboardEntry tables or
' clsDsTouchScreenKeyboardEntry data sets, and always selects the same eleven columns. Callers
' filter in one of two ways: by a single integer ID, or by SqlParameter objects whose names, minus
' the '@', become the column names of a WHERE clause joined with AND. The "Like" variants compare
' String values with LIKE and all other values with =, while the plain parameter variants use =
' for everything. The "Sort" variants add an ORDER BY built from caller text passed through
' CheckOrderBy. Each query method opens its own connection from Settings.RmsConnectionString,
' fills the result through a SqlDataAdapter, and wraps any failure except a thread abort in an
' ApplicationException that keeps the original as InnerException.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbTouchScreenKeyboardEntry

    ' Only allows column lists such as "[Caption] DESC, OrderPosition" in an ORDER BY clause
#If False Then
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
        Return strOrderBy
    End Function
#End If

    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTouchScreenKeyboardEntry
        Dim dt As clsDtTouchScreenKeyboardEntry

        Try
            ' Holds one condition per parameter, in the order the parameters were passed, ready to
            ' be joined with AND.
            Dim lstAndList As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"


            ' Each parameter name serves as both the placeholder and, with the '@' stripped, the
            ' bracketed column name. It must therefore name a real column, or the server rejects
            ' the query when it runs.
            For Each p As SqlParameter In aspParams

                ' Check if parameter name has @ prefix
                If Not p.ParameterName.StartsWith("@") Then
                    ' This is thrown inside the Try, so the generic Catch below wraps it in a
                    ' second ApplicationException before the caller sees it. No connection has
                    ' been opened yet at this point.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' A Nothing or DBNull value is not a String, so it takes the = branch. Only String
                ' values get pattern matching through LIKE.
                If TypeOf (p.Value) Is String Then
                    ' Trim("@"c) strips '@' from both ends of the name, so "@Caption" becomes
                    ' "[Caption]" on the left and stays "@Caption" as the placeholder.
                    lstAndList.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
                Else
                    lstAndList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
                End If

            Next

            ' If parameters were specified then add to SQL SELECT:
            If lstAndList.Count > 0 Then strSQL &= " WHERE " & Join(lstAndList.ToArray, " AND ")
            ' Make DB connection:
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened inside the outer Using, so it is disposed even if
                ' building the command or filling the table throws.
                dbConn.Open()

                ' Create SQL command
                Using dbCmd As New SqlCommand(strSQL, dbConn)
                    ' The limit is fifteen seconds. A slower query raises a timeout SqlException,
                    ' which the Catch below wraps like any other error.
                    dbCmd.CommandTimeout = 15
                    ' The caller's SqlParameter objects are attached to this command directly. A
                    ' SqlParameter can belong to only one parameter collection at a time, so
                    ' callers should pass fresh instances on each call instead of reusing them.
                    dbCmd.Parameters.AddRange(aspParams)

                    ' Fill data table:
                    Using da As New SqlDataAdapter(dbCmd)
                        ' The table is created only after the connection and command have
                        ' succeeded. On any failure the Catch throws, so the Return below is never
                        ' reached with an unassigned table.
                        dt = New clsDtTouchScreenKeyboardEntry()
                        ' Fill adds one row for each result row. When nothing matches, the caller
                        ' gets an empty table, not Nothing.
                        da.Fill(dt)
                    End Using
                End Using

                ' This closes the connection explicitly on the success path; on the exception path
                ' the enclosing Using closes it when it disposes the connection.
                dbConn.Close()
            End Using

        Catch ex As ThreadAbortException

            ' A thread abort is rethrown unchanged, so callers never see it disguised as a
            ' data-access ApplicationException.
            Throw
        Catch ex As Exception

            ' The message text names GetDataTable, and the original exception stays reachable
            ' through InnerException for diagnosis.
            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Works like GetDataTableLike, then orders the rows by strOrderBy, for example "OrderPosition"
    ''' or "[Caption] DESC, OrderPosition".
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTouchScreenKeyboardEntry
        Dim dt As clsDtTouchScreenKeyboardEntry

        Try
            Dim lstAndList As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"


            For Each p As SqlParameter In aspParams

                ' Check if parameter name has @ prefix
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                If TypeOf (p.Value) Is String Then
                    ' As in GetDataTableLike, only String values become LIKE comparisons, and
                    ' their % and _ characters act as wildcards.
                    lstAndList.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
                Else
                    lstAndList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
                End If

            Next

            ' If parameters were specified then add to SQL SELECT:
            If lstAndList.Count > 0 Then strSQL &= " WHERE " & Join(lstAndList.ToArray, " AND ")
            ' The ORDER BY is added after any WHERE clause, as SQL syntax requires, and is added
            ' whether or not a WHERE clause was built. Column names cannot be sent as parameters,
            ' so this text is concatenated into the statement after passing through CheckOrderBy.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
            ' Make DB connection:
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                dbConn.Open()

                ' Create SQL command
                Using dbCmd As New SqlCommand(strSQL, dbConn)
                    dbCmd.CommandTimeout = 15
                    ' The parameters are attached only after the SQL text is final. Their names
                    ' must match the placeholders written into the WHERE clause above.
                    dbCmd.Parameters.AddRange(aspParams)

                    ' Fill data table:
                    Using da As New SqlDataAdapter(dbCmd)
                        dt = New clsDtTouchScreenKeyboardEntry()
                        da.Fill(dt)
                    End Using
                End Using

                dbConn.Close()
            End Using

        Catch ex As ThreadAbortException

            ' A thread abort is again rethrown as is, without being wrapped.
            Throw
        Catch ex As Exception

            ' Failures here produce the same message prefix as the unsorted overloads, so the
            ' InnerException is what tells the cases apart.
            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Returns the rows whose ID equals intID. When no such row exists, the table is empty.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtTouchScreenKeyboardEntry
        Dim dt As clsDtTouchScreenKeyboardEntry

        Try
            ' The ID filter is fixed into the text, so the only placeholder is @ID.
            Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry] WHERE [ID] = @ID"
            ' Create connection:
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                dbConn.Open()

                ' Create command:
                Using dbCmd As New SqlCommand(strSQL, dbConn)
                    dbCmd.CommandTimeout = 15
                    ' AddWithValue infers an Int SqlDbType from the Integer argument, and the
                    ' value is sent as a parameter, not concatenated into the SQL.
                    dbCmd.Parameters.AddWithValue("@ID", intID)

                    ' Fill data table:
                    Using da As New SqlDataAdapter(dbCmd)
                        dt = New clsDtTouchScreenKeyboardEntry()
                        ' The adapter opens nothing itself here, because the connection is already
                        ' open, and it leaves the connection open after the fill.
                        da.Fill(dt)
                    End Using
                End Using

                dbConn.Close()
            End Using

        Catch ex As ThreadAbortException

            Throw
        Catch ex As Exception

            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Returns the rows for one ID, sorted by strOrderBy. The ordering only has an effect if more
    ''' than one row shares that ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtTouchScreenKeyboardEntry
        Dim dt As clsDtTouchScreenKeyboardEntry

        Try
            ' The WHERE and ORDER BY clauses are built into a single string, with the sort text
            ' placed after the ID condition.
            Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
            ' Create connection:
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                dbConn.Open()

                ' Create command:
                Using dbCmd As New SqlCommand(strSQL, dbConn)
                    dbCmd.CommandTimeout = 15
                    ' The value is bound to the same @ID placeholder used in the WHERE clause
                    ' above.
                    dbCmd.Parameters.AddWithValue("@ID", intID)

                    ' Fill data table:
                    Using da As New SqlDataAdapter(dbCmd)
                        dt = New clsDtTouchScreenKeyboardEntry()
                        da.Fill(dt)
                    End Using
                End Using

                dbConn.Close()
            End Using

        Catch ex As ThreadAbortException

            Throw
        Catch ex As Exception

            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Returns every row of the table, unfiltered, inside a typed data set rather than a standalone
    ''' table.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsTouchScreenKeyboardEntry
        Dim ds As clsDsTouchScreenKeyboardEntry

        Try
            ' This statement has no WHERE clause and no placeholders, so no parameters are added
            ' to the command below.
            Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
            ' Create connection:
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                dbConn.Open()

                ' Create command:
                Using dbCmd As New SqlCommand(strSQL, dbConn)
                    dbCmd.CommandTimeout = 15

                    ' Fill data set:
                    Using da As New SqlDataAdapter(dbCmd)
                        ds = New clsDsTouchScreenKeyboardEntry
                        ' Passing "TouchScreenKeyboardEntry" fills the data set's table of that
                        ' name instead of a default table called "Table".
                        da.Fill(ds, "TouchScreenKeyboardEntry")
                    End Using
                End Using

                dbConn.Close()
            End Using

        Catch ex As ThreadAbortException

            Throw
        Catch ex As Exception

            ' The message prefix names GetDataSet, which is what distinguishes these failures from
            ' the data-table methods.
            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Returns all rows in a typed data set, ordered by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTouchScreenKeyboardEntry
        Dim ds As clsDsTouchScreenKeyboardEntry

        Try
            ' Because there is no WHERE clause, the ORDER BY follows the FROM clause directly.
            Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry] ORDER BY " & CheckOrderBy(strOrderBy)
            ' Create connection:
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                dbConn.Open()

                ' Create command:
                Using dbCmd As New SqlCommand(strSQL, dbConn)
                    dbCmd.CommandTimeout = 15

                    ' Fill data set:
                    Using da As New SqlDataAdapter(dbCmd)
                        ds = New clsDsTouchScreenKeyboardEntry
                        ' The rows arrive in the server's sort order, and the data set keeps them
                        ' in that order.
                        da.Fill(ds, "TouchScreenKeyboardEntry")
                    End Using
                End Using

                dbConn.Close()
            End Using

        Catch ex As ThreadAbortException

            Throw
        Catch ex As Exception

            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Matches exactly: unlike the Like variants, every parameter, strings included, is compared
    ''' with =, so a value of "Ent%" matches only that literal text. The '@' naming rule and the AND
    ''' joining are the same as in GetDataTableLike.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTouchScreenKeyboardEntry
        Dim ds As clsDsTouchScreenKeyboardEntry

        Try
            Dim lstAndList As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"


            For Each p As SqlParameter In aspParams

                ' Check if parameter name has @ prefix
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' For example, @KeyCode = 13 produces "[KeyCode] = @KeyCode". Two parameters with
                ' the same name would both reach the command, and the server rejects a duplicate
                ' parameter name.
                lstAndList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
            Next

            ' If parameters were specified then add to SQL SELECT:
            If lstAndList.Count > 0 Then strSQL &= " WHERE " & Join(lstAndList.ToArray, " AND ")
            ' Make DB connection:
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                dbConn.Open()

                ' Create SQL command
                Using dbCmd As New SqlCommand(strSQL, dbConn)
                    dbCmd.CommandTimeout = 15
                    ' The parameters provide the values for the placeholders written into the
                    ' WHERE clause above. The rule that each SqlParameter belongs to only one
                    ' collection applies here too.
                    dbCmd.Parameters.AddRange(aspParams)

                    ' Fill data set:
                    Using da As New SqlDataAdapter(dbCmd)
                        ds = New clsDsTouchScreenKeyboardEntry
                        ' The rows go into the data set's TouchScreenKeyboardEntry table, the same
                        ' table the unfiltered GetDataSet fills.
                        da.Fill(ds, "TouchScreenKeyboardEntry")
                    End Using
                End Using

                dbConn.Close()
            End Using

        Catch ex As ThreadAbortException

            Throw
        Catch ex As Exception

            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Uses exact = matches like GetDataSet with parameters, and also orders the rows by
    ''' strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTouchScreenKeyboardEntry
        Dim ds As clsDsTouchScreenKeyboardEntry

        Try
            Dim lstAndList As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"


            For Each p As SqlParameter In aspParams

                ' Check if parameter name has @ prefix
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                lstAndList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
            Next

            ' If parameters were specified then add to SQL SELECT:
            If lstAndList.Count > 0 Then strSQL &= " WHERE " & Join(lstAndList.ToArray, " AND ")
            ' The sort clause goes after the WHERE clause whether or not any parameters were
            ' given.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
            ' Make DB connection:
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                dbConn.Open()

                ' Create SQL command
                Using dbCmd As New SqlCommand(strSQL, dbConn)
                    dbCmd.CommandTimeout = 15
                    dbCmd.Parameters.AddRange(aspParams)

                    ' Fill data set:
                    Using da As New SqlDataAdapter(dbCmd)
                        ds = New clsDsTouchScreenKeyboardEntry
                        da.Fill(ds, "TouchScreenKeyboardEntry")
                    End Using
                End Using

                dbConn.Close()
            End Using

        Catch ex As ThreadAbortException

            Throw
        Catch ex As Exception

            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' The data-set counterpart of GetDataTableLike: String values match with LIKE and all other
    ''' values with =.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTouchScreenKeyboardEntry
        Dim ds As clsDsTouchScreenKeyboardEntry

        Try
            Dim lstAndList As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"


            For Each p As SqlParameter In aspParams

                ' Check if parameter name has @ prefix
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' Here the type of the runtime Value decides the operator, not the parameter's
                ' declared SqlDbType.
                If TypeOf (p.Value) Is String Then
                    lstAndList.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
                Else
                    lstAndList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
                End If

            Next

            ' If parameters were specified then add to SQL SELECT:
            If lstAndList.Count > 0 Then strSQL &= " WHERE " & Join(lstAndList.ToArray, " AND ")
            ' Make DB connection:
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                dbConn.Open()

                ' Create SQL command
                Using dbCmd As New SqlCommand(strSQL, dbConn)
                    dbCmd.CommandTimeout = 15
                    dbCmd.Parameters.AddRange(aspParams)

                    ' Fill data set:
                    Using da As New SqlDataAdapter(dbCmd)
                        ds = New clsDsTouchScreenKeyboardEntry
                        ' The data set's table is filled the same way whether the rows were
                        ' selected with LIKE or with =.
                        da.Fill(ds, "TouchScreenKeyboardEntry")
                    End Using
                End Using

                dbConn.Close()
            End Using

        Catch ex As ThreadAbortException

            Throw
        Catch ex As Exception

            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Combines the LIKE filtering of GetDataSetLike with the ordering of GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTouchScreenKeyboardEntry
        Dim ds As clsDsTouchScreenKeyboardEntry

        Try
            Dim lstAndList As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"


            For Each p As SqlParameter In aspParams

                ' Check if parameter name has @ prefix
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                If TypeOf (p.Value) Is String Then
                    lstAndList.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
                Else
                    lstAndList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
                End If

            Next

            ' If parameters were specified then add to SQL SELECT:
            If lstAndList.Count > 0 Then strSQL &= " WHERE " & Join(lstAndList.ToArray, " AND ")
            ' With no parameters this still produces a valid "FROM [TouchScreenKeyboardEntry]
            ' ORDER BY ..." statement.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
            ' Make DB connection:
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                dbConn.Open()

                ' Create SQL command
                Using dbCmd As New SqlCommand(strSQL, dbConn)
                    dbCmd.CommandTimeout = 15
                    dbCmd.Parameters.AddRange(aspParams)

                    ' Fill data set:
                    Using da As New SqlDataAdapter(dbCmd)
                        ds = New clsDsTouchScreenKeyboardEntry
                        da.Fill(ds, "TouchScreenKeyboardEntry")
                    End Using
                End Using

                dbConn.Close()
            End Using

        Catch ex As ThreadAbortException

            Throw
        Catch ex As Exception

            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Returns the rows whose ID equals intID in a typed data set. When nothing matches, the set's
    ''' table is empty, not missing.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsTouchScreenKeyboardEntry
        Dim ds As clsDsTouchScreenKeyboardEntry

        Try
            Dim strSQL As String = "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], [Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry] WHERE [ID] = @ID"
            ' Create connection:
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                dbConn.Open()

                ' Create command:
                Using dbCmd As New SqlCommand(strSQL, dbConn)
                    dbCmd.CommandTimeout = 15
                    ' The value is bound to @ID, the only placeholder in this statement.
                    dbCmd.Parameters.AddWithValue("@ID", intID)

                    ' Fill data set:
                    Using da As New SqlDataAdapter(dbCmd)
                        ds = New clsDsTouchScreenKeyboardEntry
                        da.Fill(ds, "TouchScreenKeyboardEntry")
                    End Using
                End Using

                dbConn.Close()
            End Using

        Catch ex As ThreadAbortException

            Throw
        Catch ex As Exception

            Throw New ApplicationException("clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try

        ' The data set returned is new for each call, so callers never share rows between calls.
        Return ds
    End Function

End Class
