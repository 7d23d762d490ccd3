' Reads rows of the Substitute table into typed containers: a single row, a typed table or a typed
' dataset. Every method builds the same four-column SELECT, optionally adds a WHERE clause made
' from caller-supplied SqlParameters and an ORDER BY text that must first pass a column-list
' pattern, then opens its own connection from Settings.RmsConnectionString and fills through a
' SqlDataAdapter. Nothing is shared between calls except that connection string, so the methods
' can be called in any order. Failures other than thread aborts are rethrown as
' ApplicationException with the original kept as the inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbSubstitute

#Region "Select Methods"

    ''' <summary>
    ''' Selects a single row from the Substitute table.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrSubstitute

        ' Stays Nothing when no row has the given ID, so a missing ID gives the caller Nothing
        ' rather than an exception.
        Dim drFill As clsDrSubstitute = Nothing

        Try

            Dim strSelectCmd As String = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp] FROM [Substitute] WHERE [ID] = @ID"
            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelectCmd, cnSelect)
                    ' The 15-second limit applies to running the command; opening the connection
                    ' is governed by the timeout in the connection string instead.
                    cmSelect.CommandTimeout = 15
                    ' The ID goes in as a parameter, so its value is never spliced into the SQL
                    ' text.
                    cmSelect.Parameters.AddWithValue("@ID", intID)
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        Using dtFill As New clsDtSubstitute
                            daSelect.Fill(dtFill)
                            ' Only the first row is taken; if more than one row matched, the
                            ' others are dropped.
                            If dtFill.Rows.Count > 0 Then
                                ' If the typed table did not produce clsDrSubstitute rows, this
                                ' cast would fail and surface through the general catch below as
                                ' an ApplicationException.
                                drFill = CType(dtFill.Rows(0), clsDrSubstitute)
                            End If
                        End Using
                    End Using
                End Using
                ' Closing explicitly and then leaving the Using block, which disposes the
                ' connection, is harmless; the Using still closes it when an exception skips this
                ' line.
                cnSelect.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so the general handler below does not turn it
            ' into an ApplicationException; this clause must stay first because the first matching
            ' Catch wins.
            Throw
        Catch ex As Exception
            ' The wrapper prefixes the method and table name, while the inner exception keeps the
            ' original type, for example SqlException, and its stack trace.
            Throw New ApplicationException("clsDbSubstitute.GetDataRow: Error retrieving data from table ""Substitute"": " & ex.Message, ex)
        End Try

        Return drFill

    End Function


    ''' <summary>
    ''' Selects all rows from the Substitute table.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtSubstitute

        ' Assigned only inside the Using block; every path that skips that assignment leaves
        ' through a Throw, so the Return below never sees an unassigned table.
        Dim dtFill As clsDtSubstitute

        Try

            ' No filter is applied, so an empty table comes back as an empty clsDtSubstitute, not
            ' Nothing.
            Dim strSelectCmd As String = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp] FROM [Substitute]"
            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelectCmd, cnSelect)
                    cmSelect.CommandTimeout = 15
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        dtFill = New clsDtSubstitute
                        daSelect.Fill(dtFill)
                    End Using
                End Using
                cnSelect.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSubstitute.GetDataTable: Error retrieving data from table ""Substitute"": " & ex.Message, ex)
        End Try

        Return dtFill

    End Function


    ''' <summary>
    ''' sorts by the given column names. Example: "LastName, FirstName, MiddleInitial"
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtSubstitute

        Dim dtFill As clsDtSubstitute

        Try

            ' Only column names are allowed in the ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' Reached for anything other than a comma-separated list of plain or bracketed
                ' names, optionally dotted and each optionally followed by ASC or DESC, in any
                ' letter case. For example, "ItemID DESC, [SubstituteItemID]" passes, while
                ' "ItemID; DELETE" and "ItemID + 1" fail because ";" and "+" match nothing in the
                ' pattern. The exception is thrown inside the Try block, so the catch below wraps
                ' it in a second ApplicationException.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' Column names cannot be supplied as SqlParameters, so the text is concatenated
            ' directly; the pattern check above is the only thing that limits what reaches the
            ' server.
            Dim strSelectCmd As String = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp] FROM [Substitute] ORDER BY " & strOrderBy
            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelectCmd, cnSelect)
                    cmSelect.CommandTimeout = 15
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        ' The table is created only after the command is built, so a failure while
                        ' preparing the command leaves nothing half-filled to return.
                        dtFill = New clsDtSubstitute
                        daSelect.Fill(dtFill)
                    End Using
                End Using
                cnSelect.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSubstitute.GetDataTable: Error retrieving data from table ""Substitute"": " & ex.Message, ex)
        End Try

        Return dtFill

    End Function


    ''' <summary>
    ''' Selects rows from the Substitute table that match the parameter values passed in. Example parameter: New SqlParameter("@LastName", "Smith")
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtSubstitute

        ' Each parameter name, minus its "@", becomes a bracketed column name, so the caller
        ' chooses both the column and the value. With "@ItemID"=5 and "@SubstituteItemID"=7 the
        ' query ends "WHERE [ItemID] = @ItemID AND [SubstituteItemID] = @SubstituteItemID".
        Dim dtFill As clsDtSubstitute

        Try

            ' Build the WHERE clause based on the parameters passed in
            Dim alstWhere As New List(Of String)

            Dim strSelectCmd As String = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp] FROM [Substitute]"

            ' Calling with no arguments gives an empty array, so no WHERE clause is added and
            ' every row is returned. Passing Nothing explicitly makes this loop fail, and the
            ' catch below wraps that failure.
            For Each spCurrent As SqlParameter In aspParams

                ' Validate input
                If Not spCurrent.ParameterName.StartsWith("@") Then
                    ' Checked before anything is sent to the server. Trim further down removes
                    ' every leading and trailing "@", so "@@ItemID" would also map to [ItemID].
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                End If

                ' Add current parameter to WHERE clause
                alstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)

            Next

            ' Without this guard an empty list would leave a bare " WHERE " and the statement
            ' would not parse.
            If alstWhere.Count > 0 Then
                strSelectCmd &= " WHERE " & Join(alstWhere.ToArray, " AND ")
            End If

            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelectCmd, cnSelect)
                    cmSelect.CommandTimeout = 15
                    ' The same parameter objects whose names built the placeholders now supply the
                    ' values, so every placeholder has a matching parameter. A parameter whose
                    ' Value is Nothing is not sent, and the server then reports that the parameter
                    ' was not supplied. A DBNull value matches no rows under the default
                    ' ANSI_NULLS setting, because "= NULL" is never true.
                    cmSelect.Parameters.AddRange(aspParams)
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        dtFill = New clsDtSubstitute
                        daSelect.Fill(dtFill)
                    End Using
                End Using
                cnSelect.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSubstitute.GetDataTable: Error retrieving data from table ""Substitute"": " & ex.Message, ex)
        End Try

        Return dtFill

    End Function


    ''' <summary>
    ''' Selects rows from the Substitute table that match the parameter values passed in. Example parameter: New SqlParameter("@LastName", "Smith")
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtSubstitute

        ' The WHERE clause is built first and ORDER BY is appended after it, which is the order
        ' SQL requires. With strOrderBy "ItemID" and "@SubstituteItemID"=7 the text ends "WHERE
        ' [SubstituteItemID] = @SubstituteItemID ORDER BY ItemID".
        Dim dtFill As clsDtSubstitute

        Try

            ' Build the WHERE clause based on the parameters passed in
            Dim alstWhere As New List(Of String)

            Dim strSelectCmd As String = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp] FROM [Substitute]"

            For Each spCurrent As SqlParameter In aspParams

                ' Validate input
                If Not spCurrent.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                End If

                ' Add current parameter to WHERE clause
                alstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)

            Next

            ' The guard keeps a parameterless call valid, so it still sorts the whole table.
            If alstWhere.Count > 0 Then
                strSelectCmd &= " WHERE " & Join(alstWhere.ToArray, " AND ")
            End If

            ' Only column names are allowed in the ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' The check runs after the WHERE clause is built but before any connection opens,
                ' so invalid sort text never reaches the server and costs no round trip.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            strSelectCmd &= " ORDER BY " & strOrderBy

            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelectCmd, cnSelect)
                    cmSelect.CommandTimeout = 15
                    ' The values are bound only here, after the full text, WHERE and ORDER BY, has
                    ' been settled.
                    cmSelect.Parameters.AddRange(aspParams)
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        dtFill = New clsDtSubstitute
                        daSelect.Fill(dtFill)
                    End Using
                End Using
                cnSelect.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSubstitute.GetDataTable: Error retrieving data from table ""Substitute"": " & ex.Message, ex)
        End Try

        Return dtFill

    End Function


    ''' <summary>
    ''' Selects rows from the Substitute table using a "like" clause based on the given SqlParameter array. Example parameter: New SqlParameter("@LastName", "Smith")
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtSubstitute

        ' The choice between LIKE and "=" depends on the runtime type of each parameter's Value,
        ' not on its SqlDbType. A String value uses LIKE, so the caller must supply the wildcards:
        ' "5%" yields "[ItemID] LIKE @ItemID", which matches values starting with 5, while a value
        ' without "%" or "_" behaves much like equality. An Integer 5 yields "[ItemID] = @ItemID".
        Dim dtFill As clsDtSubstitute

        Try

            ' Build the WHERE clause based on the parameters passed in
            Dim alstWhere As New List(Of String)

            Dim strSelectCmd As String = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp] FROM [Substitute]"

            For Each spCurrent As SqlParameter In aspParams

                ' Validate input
                If Not spCurrent.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                End If

                ' A DBNull or Nothing value is not a String, so it takes the "=" branch.
                If TypeOf spCurrent.Value Is String Then
                    ' Use like for strings
                    alstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] LIKE " & spCurrent.ParameterName)
                Else
                    ' Use equals
                    alstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
                End If

            Next

            ' With no parameters the query returns all rows, as in the non-LIKE overload.
            If alstWhere.Count > 0 Then
                strSelectCmd &= " WHERE " & Join(alstWhere.ToArray, " AND ")
            End If

            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelectCmd, cnSelect)
                    cmSelect.CommandTimeout = 15
                    cmSelect.Parameters.AddRange(aspParams)
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        dtFill = New clsDtSubstitute
                        daSelect.Fill(dtFill)
                    End Using
                End Using
                cnSelect.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSubstitute.GetDataTable: Error retrieving data from table ""Substitute"": " & ex.Message, ex)
        End Try

        Return dtFill

    End Function


    ''' <summary>
    ''' selects rows from the Substitute table using a "like" clause based on the given SqlParameter array. Example parameter: New SqlParameter("@LastName", "Smith")
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtSubstitute

        ' Combines the per-parameter LIKE-or-equals filter with a validated ORDER BY, which is
        ' appended after the WHERE clause.
        Dim dtFill As clsDtSubstitute

        Try

            ' Build the WHERE clause based on the parameters passed in
            Dim alstWhere As New List(Of String)

            Dim strSelectCmd As String = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp] FROM [Substitute]"

            For Each spCurrent As SqlParameter In aspParams

                ' Validate input
                If Not spCurrent.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                End If

                ' The same type test as the unsorted LIKE overload, so both produce the same WHERE
                ' text for the same parameters.
                If TypeOf spCurrent.Value Is String Then
                    ' Use like for strings
                    alstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] LIKE " & spCurrent.ParameterName)
                Else
                    ' Use equals
                    alstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
                End If

            Next

            If alstWhere.Count > 0 Then
                strSelectCmd &= " WHERE " & Join(alstWhere.ToArray, " AND ")
            End If

            ' Only column names are allowed in the ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' Sort text is rejected here, before the connection opens, and then wrapped again
                ' by the catch below.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            strSelectCmd &= " ORDER BY " & strOrderBy

            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelectCmd, cnSelect)
                    cmSelect.CommandTimeout = 15
                    ' The string values are bound as they are, with no escaping, so any "%", "_"
                    ' or "[" in a value acts as a LIKE pattern character.
                    cmSelect.Parameters.AddRange(aspParams)
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        dtFill = New clsDtSubstitute
                        daSelect.Fill(dtFill)
                    End Using
                End Using
                cnSelect.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSubstitute.GetDataTable: Error retrieving data from table ""Substitute"": " & ex.Message, ex)
        End Try

        Return dtFill

    End Function


    ''' <summary>
    ''' Selects a single row from the Substitute table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtSubstitute

        ' Runs the same query as GetDataRow but returns the whole table, so a missing ID gives an
        ' empty table rather than Nothing.
        Dim dtFill As clsDtSubstitute

        Try

            Dim strSelectCmd As String = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp] FROM [Substitute] WHERE [ID] = @ID"
            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelectCmd, cnSelect)
                    cmSelect.CommandTimeout = 15
                    ' AddWithValue infers the parameter type from the Integer argument.
                    cmSelect.Parameters.AddWithValue("@ID", intID)
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        dtFill = New clsDtSubstitute
                        daSelect.Fill(dtFill)
                    End Using
                End Using
                cnSelect.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSubstitute.GetDataTable: Error retrieving data from table ""Substitute"": " & ex.Message, ex)
        End Try

        Return dtFill

    End Function

    ''' <summary>
    ''' Filters by ID as in the overload above, then sorts by validated column text; the sort only
    ''' has an effect if more than one row shares the ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtSubstitute

        Dim dtFill As clsDtSubstitute

        Try

            ' Only column names are allowed in the ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' The ID stays a bound parameter, and only the checked sort text is concatenated.
            Dim strSelectCmd As String = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp] FROM [Substitute] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelectCmd, cnSelect)
                    cmSelect.CommandTimeout = 15
                    cmSelect.Parameters.AddWithValue("@ID", intID)
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        dtFill = New clsDtSubstitute
                        daSelect.Fill(dtFill)
                    End Using
                End Using
                cnSelect.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSubstitute.GetDataTable: Error retrieving data from table ""Substitute"": " & ex.Message, ex)
        End Try

        Return dtFill

    End Function

    ''' <summary>
    ''' Selects all rows from the Substitute table.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsSubstitute

        ' Loads the whole table into a typed dataset instead of a bare table.
        Dim dsFill As clsDsSubstitute

        Try

            Dim strSelectCmd As String = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp] FROM [Substitute]"
            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelectCmd, cnSelect)
                    cmSelect.CommandTimeout = 15
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        dsFill = New clsDsSubstitute
                        ' Rows are mapped to the dataset table named "Substitute"; if the dataset
                        ' has no table by that name, the adapter's default behavior creates one.
                        daSelect.Fill(dsFill, "Substitute")
                    End Using
                End Using
                cnSelect.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSubstitute.GetDataSet: Error retrieving data from table ""Substitute"": " & ex.Message, ex)
        End Try

        Return dsFill

    End Function

    ''' <summary>
    ''' The dataset counterpart of the sorted table query, validating the sort text in the same way
    ''' before connecting.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsSubstitute

        Dim dsFill As clsDsSubstitute

        Try

            ' Only column names are allowed in the ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            Dim strSelectCmd As String = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp] FROM [Substitute] ORDER BY " & strOrderBy
            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelectCmd, cnSelect)
                    cmSelect.CommandTimeout = 15
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        dsFill = New clsDsSubstitute
                        ' The table name must match the one used by the other dataset methods, so
                        ' callers can always read the rows from the same named table.
                        daSelect.Fill(dsFill, "Substitute")
                    End Using
                End Using
                cnSelect.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSubstitute.GetDataSet: Error retrieving data from table ""Substitute"": " & ex.Message, ex)
        End Try

        Return dsFill

    End Function


    ''' <summary>
    ''' Selects rows from the Substitute table that match the parameter values passed in. Example parameter: New SqlParameter("@LastName", "Smith")
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsSubstitute

        ' Builds the WHERE clause exactly as the matching table overload does, but fills the
        ' dataset's "Substitute" table.
        Dim dsFill As clsDsSubstitute

        Try

            ' Build the WHERE clause based on the parameters passed in
            Dim alstWhere As New List(Of String)

            Dim strSelectCmd As String = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp] FROM [Substitute]"

            For Each spCurrent As SqlParameter In aspParams

                ' Validate input
                If Not spCurrent.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                End If

                ' Add current parameter to WHERE clause
                alstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)

            Next

            If alstWhere.Count > 0 Then
                ' Conditions are joined with AND, so a row must satisfy every parameter to be
                ' returned.
                strSelectCmd &= " WHERE " & Join(alstWhere.ToArray, " AND ")
            End If

            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelectCmd, cnSelect)
                    cmSelect.CommandTimeout = 15
                    cmSelect.Parameters.AddRange(aspParams)
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        dsFill = New clsDsSubstitute
                        daSelect.Fill(dsFill, "Substitute")
                    End Using
                End Using
                cnSelect.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSubstitute.GetDataSet: Error retrieving data from table ""Substitute"": " & ex.Message, ex)
        End Try

        Return dsFill

    End Function


    ''' <summary>
    ''' Selects rows from the Substitute table that match the parameter values passed in. Example parameter: New SqlParameter("@LastName", "Smith")
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsSubstitute

        ' Equality filters followed by validated sort text, filled into the typed dataset; with no
        ' parameters it sorts the whole table.
        Dim dsFill As clsDsSubstitute

        Try

            ' Build the WHERE clause based on the parameters passed in
            Dim alstWhere As New List(Of String)

            Dim strSelectCmd As String = "SELECT [ID], [ItemID], [SubstituteItemID], [DBTimeStamp] FROM [Substitute]"

            For Each spCurrent As SqlParameter In aspParams

                ' Validate input
                If Not spCurrent.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                End If

                ' Add current parameter to WHERE clause
                alstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)

            Next

            If alstWhere.Count > 0 Then
                strSelectCmd &= " WHERE " & Join(alstWhere.ToArray, " AND ")
            End If

            ' Only column names are allowed in the ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' Thrown inside the Try block, so the caller receives it wrapped in a second
                ' ApplicationException.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            strSelectCmd &= " ORDER BY " & strOrderBy

            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelectCmd, cnSelect)
                    cmSelect.CommandTimeout = 15
                    cmSelect.Parameters.AddRange(aspParams)
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        dsFill = New clsDsSubstitute
                        ' A fresh dataset is created on every call, so rows from earlier calls
                        ' never mix into the result.
                        daSelect.Fill(dsFill, "Substitute")
                    End Using
                End Using
                cnSelect.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSubstitute.GetDataSet: Error retrieving data from table ""Substitute"": " & ex.Message, ex)
        End Try

        Return dsFill

    End Function

#End Region


End Class
