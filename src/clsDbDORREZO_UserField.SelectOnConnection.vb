' Reads rows of the DORREZO_UserField table over a caller-supplied SqlConnection and returns them
' in a typed data table (clsDtDORREZO_UserField) or a typed data set (clsDsDORREZO_UserField).
' Every query selects the same eight columns. The variants differ only in the filter and in
' whether an ORDER BY is appended: the filter is either none, a single Number, or one clause per
' SqlParameter passed in. Sort variants pass their order text through CheckedOrderByClause before
' it is joined into the statement. Each query runs through a SqlDataAdapter with a 15-second
' timeout, and any failure except a thread abort is wrapped in an ApplicationException that keeps
' the original as its inner exception.
Partial Friend NotInheritable Class clsDbDORREZO_UserField

#Region " GetDataTable " 


    ''' <summary>
    ''' Returns every row of DORREZO_UserField in no guaranteed order. An empty table yields an empty
    ''' typed table, never Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable( _
                            ByVal scConnection As SqlClient.SqlConnection _
                            ) As clsDtDORREZO_UserField

        ' Everything that can fail sits inside this Try: building the command, opening the
        ' connection inside Fill, and the query itself. Any of those failures therefore reaches
        ' the caller as a single ApplicationException type.
        Try
            ' Define SQL statement
            Const cstrCmdText As String _
                        = "SELECT [Number], " _
                        & "[Name], " _
                        & "[FType], " _
                        & "[Length], " _
                        & "[Format], " _
                        & "[Format1], " _
                        & "[Format2], " _
                        & "[ListValues] " _
                        & "FROM [DORREZO_UserField]"

            ' Create SQL command
            Using cmdDb As New SqlClient.SqlCommand( _
                                    cstrCmdText, _
                                    scConnection)

                With cmdDb
                    ' CommandTimeout is in seconds, so a query still running after 15 seconds
                    ' fails with a SqlException, which the Catch below wraps.
                    .CommandTimeout = 15
                End With

                ' Create a data adapter
                Using daDb As New SqlClient.SqlDataAdapter(cmdDb)

                    ' Fill the data set
                    Dim dt As New clsDtDORREZO_UserField
                    ' Fill opens the connection if it is closed and closes it again afterwards; a
                    ' connection that is already open is left open. When no rows come back, dt
                    ' stays an empty typed table.
                    daDb.Fill(dt)

                    ' Return dataset
                    Return dt

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Rethrowing here keeps a thread abort from being caught by the general handler below
            ' and turned into an ApplicationException.
            Throw

        Catch ex As Exception
            ' The message prefix names the method and table, ex.Message is appended for quick
            ' reading, and ex is kept as InnerException so the SqlException details and stack are
            ' not lost.
            Throw New ApplicationException( _
                    "clsDbDORREZO_UserField.GetDataTable: " _
                    & "Error retrieving data from table ""DORREZO_UserField"": " _
                    & ex.Message, ex)

        End Try

    End Function

    ''' <param name="strOrderBy">controls the order the records are returned in the data table</param>
    ''' <param name="scConnection">SQL Server connection to use</param>
    Friend Shared Function GetDataTableSort( _
                                        ByVal strOrderBy As String, _
                                        ByVal scConnection As SqlClient.SqlConnection _
                                        ) As clsDtDORREZO_UserField

        ' CheckedOrderByClause runs while the statement text is being built, inside this Try. An
        ' order such as "Name;" therefore throws "Invalid sort order", and that exception is then
        ' wrapped again by the Catch below, so the caller sees it as the inner exception.
        Try
            ' Define SQL statement
            Dim strCmdText As String _
                        = "SELECT [Number], " _
                        & "[Name], " _
                        & "[FType], " _
                        & "[Length], " _
                        & "[Format], " _
                        & "[Format1], " _
                        & "[Format2], " _
                        & "[ListValues] " _
                        & "FROM [DORREZO_UserField] ORDER BY " & CheckedOrderByClause(strOrderBy)

            ' Create SQL command
            Using cmdDb As New SqlClient.SqlCommand( _
                                    strCmdText, _
                                    scConnection)

                With cmdDb
                    ' Same 15-second limit as the unsorted query; the ORDER BY adds server-side
                    ' sorting inside that same time window.
                    .CommandTimeout = 15

                End With

                ' Create a data adapter
                Using daDb As New SqlClient.SqlDataAdapter(cmdDb)

                    ' Fill the data set
                    Dim dt As New clsDtDORREZO_UserField
                    ' Rows arrive in the order given by the validated ORDER BY. An empty result
                    ' still returns an empty typed table.
                    daDb.Fill(dt)

                    ' Return dataset
                    Return dt

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDORREZO_UserField.GetDataTable: " _
                    & "Error retrieving data from table ""DORREZO_UserField"": " _
                    & ex.Message, ex)

        End Try

    End Function

#Region " GetDataTable( scConnection, aspParams ) " 


    Friend Shared Function GetDataTable( _
                            ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal ParamArray aspParams() As SqlClient.SqlParameter _
                            ) As clsDtDORREZO_UserField

        ' The parameter check below throws inside this Try, so a badly named parameter also
        ' reaches the caller wrapped in the table-level ApplicationException.
        Try
            ' Create array of WHERE clauses
            Dim arstrWClauses As New List(Of String)
            ' This is the bare SELECT; the WHERE text is appended only after every parameter has
            ' been checked.
            Dim strCmdText As String _
                    = "SELECT [Number], " _
                    & "[Name], " _
                    & "[FType], " _
                    & "[Length], " _
                    & "[Format], " _
                    & "[Format1], " _
                    & "[Format2], " _
                    & "[ListValues] " _
                    & "FROM [DORREZO_UserField]"


            ' Clauses are added in the order the parameters were passed, so the AND order in the
            ' SQL follows the argument order.
            For Each sp As SqlClient.SqlParameter In aspParams

                ' The same name is used both as the SQL placeholder and, with "@" stripped, as the
                ' column. A name such as "Name" without "@" would give a placeholder SQL Server
                ' cannot bind, so it is rejected before any SQL is built.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. " _
                            & "Parameter: " & sp.ParameterName)
                End If

                ' Add (column name = parameter name) to the array of where clauses
                arstrWClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

            Next

            ' If there are where clauses
            If arstrWClauses.Count > 0 Then

                ' Append where clauses to SQL statement
                strCmdText &= " WHERE " & Join(arstrWClauses.ToArray, " AND ")

            End If

            ' Create SQL command
            Using cmdDb As New SqlClient.SqlCommand( _
                                    strCmdText, _
                                    scConnection)

                With cmdDb
                    ' Same 15-second timeout as the other queries in this class.
                    .CommandTimeout = 15

                    ' Add parameters
                    .Parameters.AddRange(aspParams)

                End With

                ' Create a data adapter
                Using daDb As New SqlClient.SqlDataAdapter(cmdDb)

                    ' Fill the data set
                    Dim dt As New clsDtDORREZO_UserField
                    ' Only rows matching every clause are returned, because the clauses are joined
                    ' with AND. If nothing matches, the result is an empty table.
                    daDb.Fill(dt)

                    ' Return dataset
                    Return dt

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDORREZO_UserField.GetDataTable: " _
                    & "Error retrieving data from table ""DORREZO_UserField"": " _
                    & ex.Message, ex)

        End Try

    End Function
    Friend Shared Function GetDataTableSort( _
                            ByVal strOrderBy As String, _
                            ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal ParamArray aspParams() As SqlClient.SqlParameter _
                            ) As clsDtDORREZO_UserField

        ' The order text is checked only after the parameter loop, so a misnamed parameter is
        ' reported before a bad sort order.
        Try
            ' Create array of WHERE clauses
            Dim arstrWClauses As New List(Of String)
            Dim strCmdText As String _
                    = "SELECT [Number], " _
                    & "[Name], " _
                    & "[FType], " _
                    & "[Length], " _
                    & "[Format], " _
                    & "[Format1], " _
                    & "[Format2], " _
                    & "[ListValues] " _
                    & "FROM [DORREZO_UserField]"


            ' Each parameter becomes one "[column] = @name" clause; parameter values never enter
            ' the SQL text, only the names do.
            For Each sp As SqlClient.SqlParameter In aspParams

                ' A missing "@" stops the whole call here, before any part of the statement
                ' reaches the server.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. " _
                            & "Parameter: " & sp.ParameterName)
                End If

                ' Add (column name = parameter name) to the array of where clauses
                arstrWClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

            Next

            ' If there are where clauses
            If arstrWClauses.Count > 0 Then

                ' Append where clauses to SQL statement
                strCmdText &= " WHERE " & Join(arstrWClauses.ToArray, " AND ")

            End If

            ' ORDER BY has to follow the WHERE clause in SQL, which is why it is appended only
            ' after the optional WHERE. With no parameters the result is "FROM [DORREZO_UserField]
            ' ORDER BY …".
            strCmdText &= " ORDER BY " & CheckedOrderByClause(strOrderBy)

            ' Create SQL command
            Using cmdDb As New SqlClient.SqlCommand( _
                                    strCmdText, _
                                    scConnection)

                With cmdDb
                    ' Same 15-second timeout; the filter and the sort both run on the server
                    ' within it.
                    .CommandTimeout = 15

                    ' Add parameters
                    .Parameters.AddRange(aspParams)

                End With

                ' Create a data adapter
                Using daDb As New SqlClient.SqlDataAdapter(cmdDb)

                    ' Fill the data set
                    Dim dt As New clsDtDORREZO_UserField
                    ' Rows come back already filtered and sorted. An empty match gives an empty
                    ' table.
                    daDb.Fill(dt)

                    ' Return dataset
                    Return dt

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDORREZO_UserField.GetDataTable: " _
                    & "Error retrieving data from table ""DORREZO_UserField"": " _
                    & ex.Message, ex)

        End Try

    End Function

#Region " GetDataTableLike " 


    Friend Overloads Shared Function GetDataTableLike( _
                                    ByVal scConnection As SqlClient.SqlConnection, _
                                    ByVal ParamArray aspParams() As SqlClient.SqlParameter _
                                ) As clsDtDORREZO_UserField

        ' Name checks and SQL building happen inside this Try, so any failure there is wrapped the
        ' same way a database error is.
        Try
            ' Create array of WHERE clauses
            Dim arstrWClauses As New List(Of String)
            Dim strCmdText As String _
                    = "SELECT [Number], " _
                    & "[Name], " _
                    & "[FType], " _
                    & "[Length], " _
                    & "[Format], " _
                    & "[Format1], " _
                    & "[Format2], " _
                    & "[ListValues] " _
                    & "FROM [DORREZO_UserField]"


            ' The choice between LIKE and = is made per parameter, so one call can mix pattern and
            ' exact filters.
            For Each sp As SqlClient.SqlParameter In aspParams

                ' The "@" check comes before the type test, so a misnamed parameter throws
                ' whatever its value is.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. " _
                            & "Parameter: " & sp.ParameterName)
                End If
                ' The test looks at the runtime type of Value, not at the parameter's SqlDbType. A
                ' string parameter whose Value is Nothing or DBNull therefore gets "=", while an
                ' Integer 7 on @Length gives "[Length] = @Length".
                If TypeOf sp.Value Is String Then
                    ' Add (column name LIKE parameter name) to the array of where clauses
                    arstrWClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)

                Else
                    ' Add (column name = parameter name) to the array of where clauses
                    arstrWClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

                End If

            Next

            ' If there are where clauses
            If arstrWClauses.Count > 0 Then

                ' Append where clauses to SQL statement
                strCmdText &= " WHERE " & Join(arstrWClauses.ToArray, " AND ")

            End If

            ' Create SQL command
            Using cmdDb As New SqlClient.SqlCommand( _
                                    strCmdText, _
                                    scConnection)

                ' Same 15-second timeout as the exact-match queries.
                With cmdDb
                    .CommandTimeout = 15

                    ' Add parameters
                    .Parameters.AddRange(aspParams)

                End With

                ' Create a data adapter
                Using daDb As New SqlClient.SqlDataAdapter(cmdDb)

                    ' Fill the data set
                    Dim dt As New clsDtDORREZO_UserField
                    ' Rows must satisfy every LIKE and = clause together, since they are joined
                    ' with AND.
                    daDb.Fill(dt)

                    ' Return dataset
                    Return dt

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDORREZO_UserField.GetDataTable: " _
                    & "Error retrieving data from table ""DORREZO_UserField"": " _
                    & ex.Message, ex)

        End Try

    End Function
    Friend Overloads Shared Function GetDataTableLikeSort( _
                                    ByVal strOrderBy As String, _
                                    ByVal scConnection As SqlClient.SqlConnection, _
                                    ByVal ParamArray aspParams() As SqlClient.SqlParameter _
                                ) As clsDtDORREZO_UserField

        ' A bad sort order and a bad parameter name are both raised inside this Try; the name
        ' check happens first.
        Try
            ' Create array of WHERE clauses
            Dim arstrWClauses As New List(Of String)
            Dim strCmdText As String _
                    = "SELECT [Number], " _
                    & "[Name], " _
                    & "[FType], " _
                    & "[Length], " _
                    & "[Format], " _
                    & "[Format1], " _
                    & "[Format2], " _
                    & "[ListValues] " _
                    & "FROM [DORREZO_UserField]"


            ' As in GetDataTableLike, String values produce LIKE clauses and all other values
            ' produce = clauses.
            For Each sp As SqlClient.SqlParameter In aspParams

                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. " _
                            & "Parameter: " & sp.ParameterName)
                End If
                ' A numeric string such as "5" is still a String, so it gets LIKE, not =.
                If TypeOf sp.Value Is String Then
                    ' Add (column name LIKE parameter name) to the array of where clauses
                    arstrWClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)

                Else
                    ' Add (column name = parameter name) to the array of where clauses
                    arstrWClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

                End If

            Next

            ' If there are where clauses
            If arstrWClauses.Count > 0 Then

                ' Append where clauses to SQL statement
                strCmdText &= " WHERE " & Join(arstrWClauses.ToArray, " AND ")

            End If

            ' The ORDER BY goes after the optional WHERE, matching SQL clause order.
            strCmdText &= " ORDER BY " & CheckedOrderByClause(strOrderBy)

            ' Create SQL command
            Using cmdDb As New SqlClient.SqlCommand( _
                                    strCmdText, _
                                    scConnection)

                With cmdDb
                    ' Same 15-second timeout as the other queries in this class.
                    .CommandTimeout = 15

                    ' Add parameters
                    .Parameters.AddRange(aspParams)

                End With

                ' Create a data adapter
                Using daDb As New SqlClient.SqlDataAdapter(cmdDb)

                    ' Fill the data set
                    Dim dt As New clsDtDORREZO_UserField
                    ' The result is filtered by every clause and sorted by the checked order; no
                    ' match gives an empty table.
                    daDb.Fill(dt)

                    ' Return dataset
                    Return dt

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDORREZO_UserField.GetDataTable: " _
                    & "Error retrieving data from table ""DORREZO_UserField"": " _
                    & ex.Message, ex)

        End Try

    End Function

#End Region


#End Region


    ''' <summary>
    ''' Filters on a single Number value. Only rows whose Number equals intNumber are returned; an
    ''' unmatched value gives an empty table, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable( _
                                ByVal scConnection As SqlClient.SqlConnection, _
                                ByVal intNumber As Integer) _
                                    As clsDtDORREZO_UserField

        ' The statement is a constant; intNumber goes in only through the @Number parameter, never
        ' through text concatenation.
        Try
            ' Define SQL statement with parameter placeholders
            Const cstrCmdText As String _
                        = "SELECT [Number], " _
                        & "[Name], " _
                        & "[FType], " _
                        & "[Length], " _
                        & "[Format], " _
                        & "[Format1], " _
                        & "[Format2], " _
                        & "[ListValues] " _
                        & "FROM [DORREZO_UserField] " _
                        & "WHERE [Number] = @Number"

            ' Create SQL command
            Using cmdDb As New SqlClient.SqlCommand( _
                                cstrCmdText, _
                                scConnection)

                With cmdDb
                    ' Same 15-second timeout as every other query here.
                    .CommandTimeout = 15

                    ' Add parameters and set values
                    .Parameters.AddWithValue("@Number", intNumber)

                End With

                ' Create a data adapter
                Using daDb As New SqlClient.SqlDataAdapter(cmdDb)

                    ' Fill the data set
                    Dim dt As New clsDtDORREZO_UserField
                    ' Fill uses the @Number value added just above. The result holds every row
                    ' with that Number, which may be none.
                    daDb.Fill(dt)

                    ' Return dataset
                    Return dt

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDORREZO_UserField.GetDataTable: " _
                    & "Error retrieving data from table ""DORREZO_UserField"": " _
                    & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns one row from the DORREZO_UserField table in a DataTable
    ''' </summary>
    ''' <param name="scConnection">SQL Server connection to use</param>
    ''' <param name="strOrderBy">controls the order the records are returned in the data table</param>
    ''' <param name="intNumber">
    ''' Value of type int for the Number column.
    ''' </param>
    Friend Shared Function GetDataTableSort( _
                                        ByVal strOrderBy As String, _
                                        ByVal scConnection As SqlClient.SqlConnection, _
                                        ByVal intNumber As Integer) _
                                                As clsDtDORREZO_UserField

        ' Here the statement cannot be a Const, because the checked ORDER BY text is appended at
        ' run time after the fixed WHERE [Number] = @Number.
        Try
            ' Define SQL statement with parameter placeholders
            Dim strCmdText As String _
                        = "SELECT [Number], " _
                        & "[Name], " _
                        & "[FType], " _
                        & "[Length], " _
                        & "[Format], " _
                        & "[Format1], " _
                        & "[Format2], " _
                        & "[ListValues] " _
                        & "FROM [DORREZO_UserField] " _
                        & "WHERE [Number] = @Number ORDER BY " & CheckedOrderByClause(strOrderBy)

            ' Create SQL command
            Using cmdDb As New SqlClient.SqlCommand( _
                                strCmdText, _
                                scConnection)

                With cmdDb
                    ' Same 15-second timeout as the unsorted Number query.
                    .CommandTimeout = 15

                    ' Add parameters and set values
                    .Parameters.AddWithValue("@Number", intNumber)

                End With

                ' Create a data adapter
                Using daDb As New SqlClient.SqlDataAdapter(cmdDb)

                    ' Fill the data set
                    Dim dt As New clsDtDORREZO_UserField
                    ' The sort affects only the order of rows that share this Number.
                    daDb.Fill(dt)

                    ' Return dataset
                    Return dt

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDORREZO_UserField.GetDataTable: " _
                    & "Error retrieving data from table ""DORREZO_UserField"": " _
                    & ex.Message, ex)

        End Try

    End Function

#End Region

#Region " GetDataSet " 


    ''' <summary>
    ''' Same query as GetDataTable, but the rows are filled into the DORREZO_UserField table of a typed
    ''' data set.
    ''' </summary>
    Friend Shared Function GetDataSet( _
                            ByVal scConnection As SqlClient.SqlConnection _
                            ) As clsDsDORREZO_UserField

        ' The same unfiltered SELECT as the connection-only GetDataTable, filled into a typed data
        ' set instead of a table.
        Try
            ' Define SQL statement
            Const cstrCmdText As String _
                        = "SELECT [Number], " _
                        & "[Name], " _
                        & "[FType], " _
                        & "[Length], " _
                        & "[Format], " _
                        & "[Format1], " _
                        & "[Format2], " _
                        & "[ListValues] " _
                        & "FROM [DORREZO_UserField]"

            ' Create SQL command
            Using cmdDb As New SqlClient.SqlCommand( _
                                    cstrCmdText, _
                                    scConnection)

                With cmdDb
                    ' Same 15-second timeout as the table-returning queries.
                    .CommandTimeout = 15

                End With

                ' Create a data adapter
                Using daDb As New SqlClient.SqlDataAdapter(cmdDb)

                    ' Fill the data set
                    Dim ds As New clsDsDORREZO_UserField
                    ' The table name argument directs the rows into the data set's table called
                    ' DORREZO_UserField. If the data set has no table by that name, Fill creates
                    ' one.
                    daDb.Fill(ds, "DORREZO_UserField")

                    ' Return dataset
                    Return ds

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The prefix names GetDataSet, so errors from the data-set methods can be told apart
            ' from the table-returning ones.
            Throw New ApplicationException( _
                    "clsDbDORREZO_UserField.GetDataSet: " _
                    & "Error retrieving data from table ""DORREZO_UserField"": " _
                    & ex.Message, ex)

        End Try

    End Function

    ''' <param name="strOrderBy">
    ''' controls the order the records are returned in the data set
    ''' </param>
    ''' <param name="scConnection">SQL Server connection to use</param>
    Friend Shared Function GetDataSetSort( _
                                        ByVal strOrderBy As String, _
                                        ByVal scConnection As SqlClient.SqlConnection _
                                        ) As clsDsDORREZO_UserField

        Try
            ' The ORDER BY text is checked while this string is built, so a bad order throws
            ' inside the Try and is wrapped like any other failure.
            Dim strCmdText As String _
                        = "SELECT [Number], " _
                        & "[Name], " _
                        & "[FType], " _
                        & "[Length], " _
                        & "[Format], " _
                        & "[Format1], " _
                        & "[Format2], " _
                        & "[ListValues] " _
                        & "FROM [DORREZO_UserField] ORDER BY " & CheckedOrderByClause(strOrderBy)

            ' Create SQL command
            Using cmdDb As New SqlClient.SqlCommand( _
                                    strCmdText, _
                                    scConnection)

                With cmdDb
                    ' Same 15-second timeout as the other queries in this class.
                    .CommandTimeout = 15

                End With

                ' Create a data adapter
                Using daDb As New SqlClient.SqlDataAdapter(cmdDb)

                    ' Fill the data set
                    Dim ds As New clsDsDORREZO_UserField
                    ' Sorted rows go into the named DORREZO_UserField table of the data set.
                    daDb.Fill(ds, "DORREZO_UserField")

                    ' Return dataset
                    Return ds

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDORREZO_UserField.GetDataSet: " _
                    & "Error retrieving data from table ""DORREZO_UserField"": " _
                    & ex.Message, ex)

        End Try

    End Function

#Region " GetDataSet( scConnection, aspParams ) " 


    Friend Shared Function GetDataSet( _
                            ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal ParamArray aspParams() As SqlClient.SqlParameter _
                            ) As clsDsDORREZO_UserField

        ' The parameter name check below throws inside this Try, so its error also reaches the
        ' caller wrapped.
        Try
            ' Create array of WHERE clauses
            Dim arstrWClauses As New List(Of String)
            Dim strCmdText As String _
                    = "SELECT [Number], " _
                    & "[Name], " _
                    & "[FType], " _
                    & "[Length], " _
                    & "[Format], " _
                    & "[Format1], " _
                    & "[Format2], " _
                    & "[ListValues] " _
                    & "FROM [DORREZO_UserField]"


            For Each sp As SqlClient.SqlParameter In aspParams

                ' Without its leading "@", a parameter name would not match its own placeholder,
                ' so the call stops here.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. " _
                            & "Parameter: " & sp.ParameterName)
                End If

                ' Add (column name = parameter name) to the array of where clauses
                arstrWClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

            Next

            ' If there are where clauses
            If arstrWClauses.Count > 0 Then

                ' Append where clauses to SQL statement
                strCmdText &= " WHERE " & Join(arstrWClauses.ToArray, " AND ")

            End If

            ' Create SQL command
            Using cmdDb As New SqlClient.SqlCommand( _
                                    strCmdText, _
                                    scConnection)

                With cmdDb
                    ' Same 15-second timeout as the other queries in this class.
                    .CommandTimeout = 15

                    ' Add parameters
                    .Parameters.AddRange(aspParams)

                End With

                ' Create a data adapter
                Using daDb As New SqlClient.SqlDataAdapter(cmdDb)

                    ' Fill the data set
                    Dim ds As New clsDsDORREZO_UserField
                    ' Only rows matching all parameter clauses go into the named table; no match
                    ' leaves that table empty.
                    daDb.Fill(ds, "DORREZO_UserField")

                    ' Return dataset
                    Return ds

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDORREZO_UserField.GetDataSet: " _
                    & "Error retrieving data from table ""DORREZO_UserField"": " _
                    & ex.Message, ex)

        End Try

    End Function

    ''' <param name="strOrderBy">
    ''' controls the order the records are returned in the data set
    ''' </param>
    ''' <param name="scConnection">SQL Server connection to use</param>
    Friend Shared Function GetDataSetSort( _
                            ByVal strOrderBy As String, _
                            ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal ParamArray aspParams() As SqlClient.SqlParameter _
                            ) As clsDsDORREZO_UserField

        ' The parameter filter with a validated sort, filled into a data set. For @FType and
        ' "Length ASC", the SQL ends "WHERE [FType] = @FType ORDER BY Length ASC".
        Try
            ' Create array of WHERE clauses
            Dim arstrWClauses As New List(Of String)
            Dim strCmdText As String _
                    = "SELECT [Number], " _
                    & "[Name], " _
                    & "[FType], " _
                    & "[Length], " _
                    & "[Format], " _
                    & "[Format1], " _
                    & "[Format2], " _
                    & "[ListValues] " _
                    & "FROM [DORREZO_UserField]"


            ' Each parameter adds one equality clause, in the order the parameters were passed.
            For Each sp As SqlClient.SqlParameter In aspParams

                ' The name check runs before CheckedOrderByClause, so a misnamed parameter is the
                ' error reported when both inputs are bad.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. " _
                            & "Parameter: " & sp.ParameterName)
                End If

                ' Add (column name = parameter name) to the array of where clauses
                arstrWClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

            Next

            ' If there are where clauses
            If arstrWClauses.Count > 0 Then

                ' Append where clauses to SQL statement
                strCmdText &= " WHERE " & Join(arstrWClauses.ToArray, " AND ")

            End If
            ' The sort comes after the WHERE clause as SQL requires. With no parameters it
            ' directly follows the table name.
            strCmdText &= " ORDER BY " & CheckedOrderByClause(strOrderBy)

            ' Create SQL command
            Using cmdDb As New SqlClient.SqlCommand( _
                                    strCmdText, _
                                    scConnection)

                With cmdDb
                    ' Same 15-second timeout as the other queries in this class.
                    .CommandTimeout = 15

                    ' Add parameters
                    .Parameters.AddRange(aspParams)

                End With

                ' Create a data adapter
                Using daDb As New SqlClient.SqlDataAdapter(cmdDb)

                    ' Fill the data set
                    Dim ds As New clsDsDORREZO_UserField
                    ' Filtered, sorted rows go into the data set's DORREZO_UserField table.
                    daDb.Fill(ds, "DORREZO_UserField")

                    ' Return dataset
                    Return ds

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDORREZO_UserField.GetDataSet: " _
                    & "Error retrieving data from table ""DORREZO_UserField"": " _
                    & ex.Message, ex)

        End Try

    End Function

#Region " GetDataSetLike( scConnection, aspParams ) " 


    ''' <summary>
    ''' The data-set form of the LIKE filter: String values are compared with LIKE and used exactly
    ''' as given, including any % or _ wildcards; other values are compared with =.
    ''' </summary>
    Friend Overloads Shared Function GetDataSetLike( _
                                ByVal scConnection As SqlClient.SqlConnection, _
                                ByVal ParamArray aspParams() As SqlClient.SqlParameter _
                                ) As clsDsDORREZO_UserField

        ' Errors from name checks, SQL building and the query are all wrapped by the Catch of this
        ' Try.
        Try
            ' Create array of WHERE clauses
            Dim arstrWClauses As New List(Of String)
            Dim strCmdText As String _
                    = "SELECT [Number], " _
                    & "[Name], " _
                    & "[FType], " _
                    & "[Length], " _
                    & "[Format], " _
                    & "[Format1], " _
                    & "[Format2], " _
                    & "[ListValues] " _
                    & "FROM [DORREZO_UserField]"


            For Each sp As SqlClient.SqlParameter In aspParams

                ' A parameter without "@" throws before its value type is examined.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. " _
                            & "Parameter: " & sp.ParameterName)
                End If
                ' The branch depends on the runtime type of Value. An Integer goes to =, a String
                ' goes to LIKE, and Nothing or DBNull goes to =.
                If TypeOf sp.Value Is String Then
                    ' Add (column name LIKE parameter name) to the array of where clauses
                    arstrWClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)

                Else
                    ' Add (column name = parameter name) to the array of where clauses
                    arstrWClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

                End If

            Next

            ' If there are where clauses
            If arstrWClauses.Count > 0 Then

                ' Append where clauses to SQL statement
                strCmdText &= " WHERE " & Join(arstrWClauses.ToArray, " AND ")

            End If

            ' Create SQL command
            Using cmdDb As New SqlClient.SqlCommand( _
                                    strCmdText, _
                                    scConnection)

                With cmdDb
                    ' Same 15-second timeout as the other queries in this class.
                    .CommandTimeout = 15

                    ' Add parameters
                    .Parameters.AddRange(aspParams)

                End With

                ' Create a data adapter
                Using daDb As New SqlClient.SqlDataAdapter(cmdDb)

                    ' Fill the data set
                    Dim ds As New clsDsDORREZO_UserField
                    ' Rows matching all LIKE and = clauses go into the named DORREZO_UserField
                    ' table.
                    daDb.Fill(ds, "DORREZO_UserField")

                    ' Return dataset
                    Return ds

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDORREZO_UserField.GetDataSet: " _
                    & "Error retrieving data from table ""DORREZO_UserField"": " _
                    & ex.Message, ex)

        End Try

    End Function

#End Region

#End Region

#End Region

    ' Accepts only a comma-separated list of this table's columns, each optionally followed by ASC or DESC
    Private Shared Function CheckedOrderByClause(ByVal strOrderBy As String) As String

        ' One column term: optional spaces, an optional "[", one of the eight selected column
        ' names, an optional "]", then an optional ASC or DESC and optional spaces. "Format1"
        ' still matches: when "Format" leaves "1" that cannot be followed by "," or the end of the
        ' text, the regex backtracks and tries the Format1 alternative.
        Const cstrColumn As String _
                = "\s*\[?(Number|Name|FType|Length|Format|Format1|Format2|ListValues)\]?(\s+(ASC|DESC))?\s*"

        ' The "^" and "$" anchors make the whole string consist of one or more terms separated by
        ' commas, so "Name DESC, [Number]" passes while "Name; x", an empty string, or text with
        ' only spaces fails. IgnoreCase also accepts "name desc".
        If strOrderBy Is Nothing _
                OrElse Not System.Text.RegularExpressions.Regex.IsMatch( _
                        strOrderBy, _
                        "^" & cstrColumn & "(," & cstrColumn & ")*$", _
                        System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            ' Nothing is also rejected here; concatenating Nothing gives "Invalid sort order: "
            ' with no text after it.
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If

        ' The text is returned unchanged, including its spacing and case, and the callers
        ' concatenate it directly after " ORDER BY ".
        Return strOrderBy

    End Function


End Class
