' Reads rows from the table POH_ReqWksh and returns them in a new clsDsPOH_ReqWksh data set or, in
' one method, a clsDtPOH_ReqWksh data table. Each method stands alone and keeps no shared state.
' It builds a SELECT of the same nine columns, opens its own connection from
' Settings.RmsConnectionString, runs the command with a 15-second timeout and lets a
' SqlDataAdapter fill a freshly created result. Variants differ only in how the WHERE and ORDER BY
' clauses are built: a fixed ID match, one condition per caller-supplied SqlParameter (equality or
' LIKE), and a caller-supplied ORDER BY text. Any failure except a thread abort is rethrown as an
' ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbPOH_ReqWksh

    ''' <summary>Retrieves data from table "POH_ReqWksh" and returns it in a data table.</summary>
    ''' <param name="strOrderBy">The contents of the "ORDER BY" clause in the SQL statement, without the text "ORDER BY".</param>
    ''' <param name="intID">Value to match for field "ID".</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtPOH_ReqWksh

        Dim strSQL As String
        Dim sconRMS As System.Data.SqlClient.SqlConnection
        Dim scmdRMS As System.Data.SqlClient.SqlCommand
        Dim sdadRMS As System.Data.SqlClient.SqlDataAdapter

        Try
            ' The single row filter is the integer ID, passed as a parameter. The sort text is
            ' appended verbatim, so strOrderBy must be valid T-SQL, for example "[BatchID] DESC,
            ' [ID]". An empty string leaves a bare "ORDER BY", and SQL Server rejects the
            ' statement.
            strSQL = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] WHERE [ID] = @ID ORDER BY " & strOrderBy
            ' A new connection is created on every call and nothing is cached between calls. The
            ' Using blocks below dispose the connection, command and adapter in reverse order even
            ' when Open, Fill or the timeout throws.
            sconRMS = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using sconRMS
                sconRMS.Open()
                scmdRMS = New System.Data.SqlClient.SqlCommand(strSQL, sconRMS)
                Using scmdRMS
                    ' The command is given 15 seconds. A query that runs longer raises a
                    ' SqlException, which the generic Catch below turns into an
                    ' ApplicationException.
                    scmdRMS.CommandTimeout = 15
                    ' AddWithValue infers an int parameter from intID. The value travels
                    ' separately from the SQL text, so only the ORDER BY text is concatenated into
                    ' the statement.
                    scmdRMS.Parameters.AddWithValue("@ID", intID)
                    sdadRMS = New System.Data.SqlClient.SqlDataAdapter(scmdRMS)
                    Using sdadRMS
                        ' The result is held in the function-name variable. Fill(DataTable) adds
                        ' one row per returned record, so no matching ID yields an empty table
                        ' rather than Nothing.
                        GetDataTableSort = New clsDtPOH_ReqWksh
                        sdadRMS.Fill(GetDataTableSort)
                    End Using
                End Using
                ' Close is explicit here. If an exception skips this line, the End Using below
                ' still disposes and so closes the connection.
                sconRMS.Close()
            End Using

            ' Returns the table already stored in the function name, without falling into the
            ' Catch blocks.
            Exit Function

        Catch exThread As Threading.ThreadAbortException
            ' Do not consider this an error
            Throw

        Catch ex As Exception
            ' The wrapper prefixes the method name and table to the original message and passes ex
            ' as InnerException, so the underlying SqlException and its stack trace stay available
            ' to callers.
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>Retrieves data from table "POH_ReqWksh" and returns it in a data set.</summary>
    Friend Shared Function GetDataSet() As clsDsPOH_ReqWksh

        Dim strSQL As String
        Dim sconRMS As System.Data.SqlClient.SqlConnection
        Dim scmdRMS As System.Data.SqlClient.SqlCommand
        Dim sdadRMS As System.Data.SqlClient.SqlDataAdapter

        Try
            ' No WHERE or ORDER BY clause is used, so every row of POH_ReqWksh is loaded, in
            ' whatever order the server returns them.
            strSQL = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            sconRMS = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using sconRMS
                sconRMS.Open()
                scmdRMS = New System.Data.SqlClient.SqlCommand(strSQL, sconRMS)
                Using scmdRMS
                    scmdRMS.CommandTimeout = 15
                    sdadRMS = New System.Data.SqlClient.SqlDataAdapter(scmdRMS)
                    Using sdadRMS
                        GetDataSet = New clsDsPOH_ReqWksh
                        ' Fill(DataSet, "POH_ReqWksh") loads the rows into the data set's table of
                        ' that name and creates the table if the data set lacks it. Every other
                        ' data-set variant below uses the same name, so callers can always read
                        ' the rows from Tables("POH_ReqWksh").
                        sdadRMS.Fill(GetDataSet, "POH_ReqWksh")
                    End Using
                End Using
                sconRMS.Close()
            End Using

            Exit Function

        Catch exThread As Threading.ThreadAbortException
            ' Do not consider this an error
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>Retrieves data from table "POH_ReqWksh" and returns it in a data set.</summary>
    ''' <param name="strOrderBy">The contents of the "ORDER BY" clause in the SQL statement, without the text "ORDER BY".</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsPOH_ReqWksh

        Dim strSQL As String
        Dim sconRMS As System.Data.SqlClient.SqlConnection
        Dim scmdRMS As System.Data.SqlClient.SqlCommand
        Dim sdadRMS As System.Data.SqlClient.SqlDataAdapter

        Try
            ' Sorted form of the unfiltered query. The caller's text goes straight after "ORDER
            ' BY", so column names in it must match the table's columns.
            strSQL = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] ORDER BY " & strOrderBy
            sconRMS = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using sconRMS
                sconRMS.Open()
                scmdRMS = New System.Data.SqlClient.SqlCommand(strSQL, sconRMS)
                Using scmdRMS
                    scmdRMS.CommandTimeout = 15
                    sdadRMS = New System.Data.SqlClient.SqlDataAdapter(scmdRMS)
                    Using sdadRMS
                        GetDataSetSort = New clsDsPOH_ReqWksh
                        sdadRMS.Fill(GetDataSetSort, "POH_ReqWksh")
                    End Using
                End Using
                sconRMS.Close()
            End Using

            Exit Function

        Catch exThread As Threading.ThreadAbortException
            ' Do not consider this an error
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>Retrieves data from table "POH_ReqWksh" and returns it in a data set.</summary>
    ''' <param name="aspParams">Name/value pairs of parameters to add to the "WHERE" clause of the SQL statement.</param>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsPOH_ReqWksh

        ' Collects one condition per supplied parameter. The conditions are joined with AND after
        ' the loop.
        Dim asWhere As New List(Of String)
        Dim strSQL As String
        Dim sconRMS As System.Data.SqlClient.SqlConnection
        Dim scmdRMS As System.Data.SqlClient.SqlCommand
        Dim sdadRMS As System.Data.SqlClient.SqlDataAdapter

        Try
            strSQL = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            ' Names are validated and conditions built before any connection is opened, so a bad
            ' parameter name fails without touching the database.
            For Each sp As System.Data.SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    ' This throw is inside the Try, so the generic Catch wraps it again. The
                    ' caller sees the method prefix followed by "Parameter name missing leading
                    ' '@'. Parameter: BatchID" when "BatchID" was passed.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The column name is the parameter name with "@" trimmed from both ends, so each
                ' parameter must be named after a real column. For example, "@BatchID" becomes
                ' "[BatchID] = @BatchID".
                asWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' With no parameters, no WHERE is added and the whole table is returned. With
            ' "@BatchID" and "@UserID", the SQL ends in " WHERE [BatchID] = @BatchID AND [UserID]
            ' = @UserID".
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")
            sconRMS = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using sconRMS
                sconRMS.Open()
                scmdRMS = New System.Data.SqlClient.SqlCommand(strSQL, sconRMS)
                Using scmdRMS
                    scmdRMS.CommandTimeout = 15
                    ' The caller's SqlParameter objects themselves are attached to this command.
                    ' The same objects cannot be passed to a second call unless they are removed
                    ' from this collection, because AddRange raises ArgumentException for a
                    ' parameter already owned by another collection.
                    scmdRMS.Parameters.AddRange(aspParams)
                    sdadRMS = New System.Data.SqlClient.SqlDataAdapter(scmdRMS)
                    Using sdadRMS
                        GetDataSet = New clsDsPOH_ReqWksh
                        sdadRMS.Fill(GetDataSet, "POH_ReqWksh")
                    End Using
                End Using
                sconRMS.Close()
            End Using

            Exit Function

        Catch exThread As Threading.ThreadAbortException
            ' Do not consider this an error
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>Retrieves data from table "POH_ReqWksh" and returns it in a data set.</summary>
    ''' <param name="aspParams">Name/value pairs of parameters to add to the "WHERE" clause of the SQL statement.</param>
    ''' <param name="strOrderBy">The contents of the "ORDER BY" clause in the SQL statement, without the text "ORDER BY".</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsPOH_ReqWksh

        ' Same WHERE construction as the ParamArray GetDataSet, with a caller-supplied sort
        ' appended afterwards.
        Dim asWhere As New List(Of String)
        Dim strSQL As String
        Dim sconRMS As System.Data.SqlClient.SqlConnection
        Dim scmdRMS As System.Data.SqlClient.SqlCommand
        Dim sdadRMS As System.Data.SqlClient.SqlDataAdapter

        Try
            strSQL = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            For Each sp As System.Data.SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                asWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' The WHERE clause must come before ORDER BY, so the conditions are appended first.
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")
            ' Example: strOrderBy "[LastUpdated] DESC" with "@ItemID" produces "... FROM
            ' [POH_ReqWksh] WHERE [ItemID] = @ItemID ORDER BY [LastUpdated] DESC". With no
            ' parameters, only the ORDER BY is added.
            strSQL &= " ORDER BY " & strOrderBy
            sconRMS = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using sconRMS
                sconRMS.Open()
                scmdRMS = New System.Data.SqlClient.SqlCommand(strSQL, sconRMS)
                Using scmdRMS
                    scmdRMS.CommandTimeout = 15
                    ' The filter values reach the server only through these parameters. The
                    ' strings built above contain names, never values.
                    scmdRMS.Parameters.AddRange(aspParams)
                    sdadRMS = New System.Data.SqlClient.SqlDataAdapter(scmdRMS)
                    Using sdadRMS
                        GetDataSetSort = New clsDsPOH_ReqWksh
                        sdadRMS.Fill(GetDataSetSort, "POH_ReqWksh")
                    End Using
                End Using
                sconRMS.Close()
            End Using

            Exit Function

        Catch exThread As Threading.ThreadAbortException
            ' Do not consider this an error
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>Retrieves data from table "POH_ReqWksh" and returns it in a data set.</summary>
    ''' <param name="aspParams">Name/value pairs of parameters to add to the "WHERE" clause of the SQL statement.</param>
    ''' <remarks>String filters are matched with LIKE, all others with strict equality.</remarks>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsPOH_ReqWksh

        ' Like the ParamArray GetDataSet, but the operator for each condition depends on the
        ' runtime type of the parameter's Value.
        Dim asWhere As New List(Of String)
        Dim strSQL As String
        Dim sconRMS As System.Data.SqlClient.SqlConnection
        Dim scmdRMS As System.Data.SqlClient.SqlCommand
        Dim sdadRMS As System.Data.SqlClient.SqlDataAdapter

        Try
            strSQL = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            For Each sp As System.Data.SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The test looks at sp.Value, not at the parameter's declared SqlDbType. A Value
                ' of Nothing or DBNull.Value is not a String and so takes the equality branch.
                ' Under SQL Server's default ANSI_NULLS setting, "= NULL" matches no rows.
                If TypeOf sp.Value Is String Then
                    ' A string value is used as a LIKE pattern, so the caller supplies any
                    ' wildcards. For example, "@Detail" with Value "abc%" gives "[Detail] LIKE
                    ' @Detail" and matches every Detail starting with "abc". A value without
                    ' wildcards matches only the exact text.
                    asWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ' Numbers, dates and other non-string values use "=", exactly as in the
                    ' non-Like variants.
                    asWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")
            sconRMS = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using sconRMS
                sconRMS.Open()
                scmdRMS = New System.Data.SqlClient.SqlCommand(strSQL, sconRMS)
                Using scmdRMS
                    scmdRMS.CommandTimeout = 15
                    ' Parameter values are bound here, after the SQL text is complete. Each name
                    ' in aspParams must therefore match a placeholder written into the WHERE
                    ' clause above.
                    scmdRMS.Parameters.AddRange(aspParams)
                    sdadRMS = New System.Data.SqlClient.SqlDataAdapter(scmdRMS)
                    Using sdadRMS
                        GetDataSetLike = New clsDsPOH_ReqWksh
                        sdadRMS.Fill(GetDataSetLike, "POH_ReqWksh")
                    End Using
                End Using
                sconRMS.Close()
            End Using

            Exit Function

        Catch exThread As Threading.ThreadAbortException
            ' Do not consider this an error
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>Retrieves data from table "POH_ReqWksh" and returns it in a data set.</summary>
    ''' <param name="aspParams">Name/value pairs of parameters to add to the "WHERE" clause of the SQL statement.</param>
    ''' <param name="strOrderBy">The contents of the "ORDER BY" clause in the SQL statement, without the text "ORDER BY".</param>
    ''' <remarks>String filters are matched with LIKE, all others with strict equality.</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsPOH_ReqWksh

        Dim asWhere As New List(Of String)
        Dim strSQL As String
        Dim sconRMS As System.Data.SqlClient.SqlConnection
        Dim scmdRMS As System.Data.SqlClient.SqlCommand
        Dim sdadRMS As System.Data.SqlClient.SqlDataAdapter

        Try
            strSQL = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            For Each sp As System.Data.SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Same per-parameter choice between LIKE and "=" as GetDataSetLike.
                If TypeOf sp.Value Is String Then
                    asWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    asWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")
            ' The sort is appended after any LIKE or equality conditions. Example: "@PartnerID"
            ' with Value "A%" and strOrderBy "[ID]" gives "WHERE [PartnerID] LIKE @PartnerID ORDER
            ' BY [ID]".
            strSQL &= " ORDER BY " & strOrderBy
            sconRMS = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using sconRMS
                sconRMS.Open()
                scmdRMS = New System.Data.SqlClient.SqlCommand(strSQL, sconRMS)
                Using scmdRMS
                    scmdRMS.CommandTimeout = 15
                    scmdRMS.Parameters.AddRange(aspParams)
                    sdadRMS = New System.Data.SqlClient.SqlDataAdapter(scmdRMS)
                    Using sdadRMS
                        GetDataSetLikeSort = New clsDsPOH_ReqWksh
                        sdadRMS.Fill(GetDataSetLikeSort, "POH_ReqWksh")
                    End Using
                End Using
                sconRMS.Close()
            End Using

            Exit Function

        Catch exThread As Threading.ThreadAbortException
            ' Do not consider this an error
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>Retrieves data from table "POH_ReqWksh" and returns it in a data set.</summary>
    ''' <param name="intID">Value to match for field "ID".</param>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsPOH_ReqWksh

        Dim strSQL As String
        Dim sconRMS As System.Data.SqlClient.SqlConnection
        Dim scmdRMS As System.Data.SqlClient.SqlCommand
        Dim sdadRMS As System.Data.SqlClient.SqlDataAdapter

        Try
            ' Builds the same SQL and result as GetRecord(intID) below: a data set whose table
            ' holds the rows whose ID equals intID.
            strSQL = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] WHERE [ID] = @ID"
            sconRMS = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using sconRMS
                sconRMS.Open()
                scmdRMS = New System.Data.SqlClient.SqlCommand(strSQL, sconRMS)
                Using scmdRMS
                    scmdRMS.CommandTimeout = 15
                    scmdRMS.Parameters.AddWithValue("@ID", intID)
                    sdadRMS = New System.Data.SqlClient.SqlDataAdapter(scmdRMS)
                    Using sdadRMS
                        GetDataSet = New clsDsPOH_ReqWksh
                        sdadRMS.Fill(GetDataSet, "POH_ReqWksh")
                    End Using
                End Using
                sconRMS.Close()
            End Using

            Exit Function

        Catch exThread As Threading.ThreadAbortException
            ' Do not consider this an error
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>Retrieves data from table "POH_ReqWksh" and returns it in a data set.</summary>
    ''' <param name="strOrderBy">The contents of the "ORDER BY" clause in the SQL statement, without the text "ORDER BY".</param>
    ''' <param name="intID">Value to match for field "ID".</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsPOH_ReqWksh

        Dim strSQL As String
        Dim sconRMS As System.Data.SqlClient.SqlConnection
        Dim scmdRMS As System.Data.SqlClient.SqlCommand
        Dim sdadRMS As System.Data.SqlClient.SqlDataAdapter

        Try
            ' ID filter and caller sort combined. The sort only affects order when more than one
            ' row shares the ID.
            strSQL = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] WHERE [ID] = @ID ORDER BY " & strOrderBy
            sconRMS = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using sconRMS
                sconRMS.Open()
                scmdRMS = New System.Data.SqlClient.SqlCommand(strSQL, sconRMS)
                Using scmdRMS
                    scmdRMS.CommandTimeout = 15
                    scmdRMS.Parameters.AddWithValue("@ID", intID)
                    sdadRMS = New System.Data.SqlClient.SqlDataAdapter(scmdRMS)
                    Using sdadRMS
                        GetDataSetSort = New clsDsPOH_ReqWksh
                        sdadRMS.Fill(GetDataSetSort, "POH_ReqWksh")
                    End Using
                End Using
                sconRMS.Close()
            End Using

            Exit Function

        Catch exThread As Threading.ThreadAbortException
            ' Do not consider this an error
            Throw

        Catch ex As Exception
            ' Failures are wrapped the same way as in every other method, keeping the original
            ' exception as InnerException.
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>Retrieves a record from table "POH_ReqWksh" and returns it in a data set.</summary>
    ''' <param name="intID">Value to match for field "ID".</param>
    Friend Shared Function GetRecord( _
                  ByVal intID As Integer) _
                  As clsDsPOH_ReqWksh

        Dim strSQL As String
        Dim sconRMS As System.Data.SqlClient.SqlConnection
        Dim scmdRMS As System.Data.SqlClient.SqlCommand
        Dim sdadRMS As System.Data.SqlClient.SqlDataAdapter

        Try
            ' Nothing limits the result to one row. GetRecord returns whatever the ID match
            ' yields, in the same data-set shape as the GetDataSet variants.
            strSQL = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] WHERE [ID] = @ID"
            sconRMS = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using sconRMS
                sconRMS.Open()
                scmdRMS = New System.Data.SqlClient.SqlCommand(strSQL, sconRMS)
                Using scmdRMS
                    scmdRMS.CommandTimeout = 15
                    scmdRMS.Parameters.AddWithValue("@ID", intID)
                    sdadRMS = New System.Data.SqlClient.SqlDataAdapter(scmdRMS)
                    Using sdadRMS
                        GetRecord = New clsDsPOH_ReqWksh
                        ' If no row has this ID, the table is empty, so callers must check the row
                        ' count before reading the first row.
                        sdadRMS.Fill(GetRecord, "POH_ReqWksh")
                    End Using
                End Using
                sconRMS.Close()
            End Using

            Exit Function

        Catch exThread As Threading.ThreadAbortException
            ' Do not consider this an error
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetRecord: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>Retrieves a record from table "POH_ReqWksh" and returns it in a data set.</summary>
    ''' <param name="aspParams">Name/value pairs of parameters to add to the "WHERE" clause of the SQL statement.</param>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsPOH_ReqWksh

        Dim asWhere As New List(Of String)
        Dim strSQL As String
        Dim sconRMS As System.Data.SqlClient.SqlConnection
        Dim scmdRMS As System.Data.SqlClient.SqlCommand
        Dim sdadRMS As System.Data.SqlClient.SqlDataAdapter

        Try
            ' The SQL matches the ParamArray GetDataSet. The name "Record" does not add TOP 1, so
            ' several rows can come back when the conditions are not unique.
            strSQL = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            For Each sp As System.Data.SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Same mapping of "@Name" to "[Name] = @Name". Every supplied parameter narrows
                ' the result, because the conditions are combined with AND.
                asWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' Calling with no parameters returns every row, even though the method is meant to
            ' fetch a record.
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")
            sconRMS = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using sconRMS
                sconRMS.Open()
                scmdRMS = New System.Data.SqlClient.SqlCommand(strSQL, sconRMS)
                Using scmdRMS
                    scmdRMS.CommandTimeout = 15
                    scmdRMS.Parameters.AddRange(aspParams)
                    sdadRMS = New System.Data.SqlClient.SqlDataAdapter(scmdRMS)
                    Using sdadRMS
                        GetRecord = New clsDsPOH_ReqWksh
                        sdadRMS.Fill(GetRecord, "POH_ReqWksh")
                    End Using
                End Using
                sconRMS.Close()
            End Using

            Exit Function

        Catch exThread As Threading.ThreadAbortException
            ' Do not consider this an error
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetRecord: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>Retrieves a record from table "POH_ReqWksh" and returns it in a data set.</summary>
    ''' <param name="aspParams">Name/value pairs of parameters to add to the "WHERE" clause of the SQL statement.</param>
    ''' <remarks>String filters are matched with LIKE, all others with strict equality.</remarks>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsPOH_ReqWksh

        Dim asWhere As New List(Of String)
        Dim strSQL As String
        Dim sconRMS As System.Data.SqlClient.SqlConnection
        Dim scmdRMS As System.Data.SqlClient.SqlCommand
        Dim sdadRMS As System.Data.SqlClient.SqlDataAdapter

        Try
            strSQL = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            For Each sp As System.Data.SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' String values become LIKE patterns here too. A wildcard such as "%" can match
                ' many rows, all of which are loaded into the returned data set.
                If TypeOf sp.Value Is String Then
                    asWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    asWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")
            sconRMS = New System.Data.SqlClient.SqlConnection(Settings.RmsConnectionString)
            Using sconRMS
                sconRMS.Open()
                scmdRMS = New System.Data.SqlClient.SqlCommand(strSQL, sconRMS)
                Using scmdRMS
                    scmdRMS.CommandTimeout = 15
                    ' As in the other ParamArray methods, the caller's parameter objects become
                    ' owned by this command's collection.
                    scmdRMS.Parameters.AddRange(aspParams)
                    sdadRMS = New System.Data.SqlClient.SqlDataAdapter(scmdRMS)
                    Using sdadRMS
                        GetRecordLike = New clsDsPOH_ReqWksh
                        ' Rows go into the "POH_ReqWksh" table of the new data set. No match
                        ' leaves that table empty.
                        sdadRMS.Fill(GetRecordLike, "POH_ReqWksh")
                    End Using
                End Using
                sconRMS.Close()
            End Using

            Exit Function

        Catch exThread As Threading.ThreadAbortException
            ' Do not consider this an error
            Throw

        Catch ex As Exception
            ' Wrapped like the other failures, with the original exception preserved as
            ' InnerException.
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetRecord: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Function

End Class
