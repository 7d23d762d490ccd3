Option Explicit On
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_Config

    ''' <summary>
    ''' Gets a <see cref="clsDsDORREZO_Config">clsDsDORREZO_Config</see> containing the
    ''' rows filtered by the given parameters (string values are matched with
    ''' LIKE), sorted according to the "ORDER BY" expression.
    ''' </summary>
    ''' <param name="aspParams">An array of parameters used to filter the data.</param>
    ''' <param name="strOrderBy">
    ''' A comma seperated list of columns. Each column is followed by "DESC" for
    ''' descending, or "ASC" for ascending (the default).
    ''' </param>
    Friend Shared Function GetDataSetLikeSort _
        ( _
            ByVal strOrderBy As String _
            , ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsDORREZO_Config

        ' Filter values travel as SqlParameters. Each parameter name also supplies the column
        ' name, so "@Value" becomes "[Value] LIKE @Value" or "[Value] = @Value". An empty array
        ' adds no WHERE clause and returns every row.
        Try

            Dim aslNames As New List(Of String)
            Dim strSQL As String = _
                "SELECT" & _
                " [ID], [Value], [Data]" & _
                " FROM [DORREZO_Config]"

            For Each aspParam As SqlParameter In aspParams
                ' This check runs before any connection is opened, so a bad name fails without a
                ' round trip. The Catch below wraps the exception and adds the table prefix.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException _
                        ("Parameter name missing leading '@'. Parameter: " _
                        & aspParam.ParameterName)
                Else
                    ' Only String values switch to LIKE. The caller puts any % or _ wildcards in
                    ' the value itself, and a string with neither acts as an equality test.
                    ' Numbers, dates, Nothing and DBNull all take the = branch. Under default
                    ' ANSI_NULLS, = never matches a NULL column.
                    If TypeOf aspParam.Value Is String Then
                        aslNames.Add( _
                            "[" &
                            aspParam.ParameterName.Trim("@"c) & "]" & _
                            " LIKE " & aspParam.ParameterName)
                    Else
                        aslNames.Add( _
                            "[" &
                            aspParam.ParameterName.Trim("@"c) & "]" & _
                            " = " & aspParam.ParameterName)
                    End If
                End If
            Next

            ' Conditions are joined with AND, so every parameter must match. A name given twice
            ' declares the same parameter twice, which SQL Server rejects.
            If aslNames.Count > 0 Then
                strSQL += " WHERE " & _
                    Join(aslNames.ToArray, " AND ")
            End If

            ' ORDER BY must follow the WHERE clause, so it is appended last. The text is used
            ' exactly as given. An empty string leaves a bare ORDER BY and the query fails.
            strSQL += " ORDER BY " & strOrderBy

            ' This overload opens its own connection for each call. Leaving the Using disposes it,
            ' which closes it even when Return exits the block early.
            Using scConnection As New SqlConnection _
                (Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The value is in seconds. A query that runs longer raises a SqlException,
                    ' which the Catch wraps.
                    scCommand.CommandTimeout = 15
                    ' The caller's SqlParameter objects are attached directly. A parameter can
                    ' belong to only one command's collection, so pass new instances on each call
                    ' instead of reusing them.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsDataSet As New clsDsDORREZO_Config()
                        ' Filling under the name "DORREZO_Config" loads the rows into the typed table
                        ' of that name. Any other name would make Fill add a separate untyped
                        ' table.
                        sdaAdapter.Fill(dsDataSet, "DORREZO_Config")
                        Return dsDataSet
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged so it is never wrapped. The runtime
            ' raises it again at the end of any catch block anyway.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is prefixed with
            ' the table name.
            Throw New ApplicationException _
                ("clsDbDORREZO_Config.GetDataSet: " & _
                 "Error retrieving data from table """ & _
                 "DORREZO_Config" & """: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Gets a <see cref="clsDsDORREZO_Config">clsDsDORREZO_Config</see> containing the
    ''' row corresponding to the primary key.
    ''' </summary>
    ''' <param name="intID">The value of the primary key.</param>
    Friend Shared Function GetDataSet _
        ( _
            ByVal intID As Integer _
        ) As clsDsDORREZO_Config

        ' ID is the primary key, so the result holds zero or one row. An unknown ID gives an empty
        ' table, not an error.
        Try

            Dim strSQL As String = _
                "SELECT" & _
                " [ID], [Value], [Data]" & _
                " FROM [DORREZO_Config]" & _
                " WHERE [ID] = @ID"

            Using scConnection As New SqlConnection _
                (Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' AddWithValue infers the type from the Integer argument, so @ID is sent as
                    ' int.
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsDataSet As New clsDsDORREZO_Config()
                        sdaAdapter.Fill(dsDataSet, "DORREZO_Config")
                        Return dsDataSet
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbDORREZO_Config.GetDataSet: " & _
                 "Error retrieving data from table """ & _
                 "DORREZO_Config" & """: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Gets a <see cref="clsDsDORREZO_Config">clsDsDORREZO_Config</see> containing the
    ''' row corresponding to the primary key, sorted according to the
    ''' "ORDER BY" expression.
    ''' </summary>
    ''' <param name="intID">The value of the primary key.</param>
    ''' <param name="strOrderBy">
    ''' A comma seperated list of columns. Each column is followed by "DESC" for
    ''' descending, or "ASC" for ascending (the default).
    ''' </param>
    Friend Shared Function GetDataSetSort _
        ( _
            ByVal strOrderBy As String, _
            ByVal intID As Integer _
        ) As clsDsDORREZO_Config

        Try

            ' A primary-key filter returns at most one row, so strOrderBy mostly just has to be
            ' valid. It must name columns of DORREZO_Config ([ID], [Value], [Data]), and an empty
            ' string fails.
            Dim strSQL As String = _
                "SELECT" & _
                " [ID], [Value], [Data]" & _
                " FROM [DORREZO_Config]" & _
                " WHERE [ID] = @ID" & _
                " ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection _
                (Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsDataSet As New clsDsDORREZO_Config()
                        sdaAdapter.Fill(dsDataSet, "DORREZO_Config")
                        Return dsDataSet
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbDORREZO_Config.GetDataSet: " & _
                 "Error retrieving data from table """ & _
                 "DORREZO_Config" & """: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Gets a <see cref="clsDsDORREZO_Config">clsDsDORREZO_Config</see> containing the
    ''' row corresponding to the primary key.
    ''' </summary>
    ''' <param name="intID">The value of the primary key.</param>
    Friend Shared Function GetRecord _
        ( _
            ByVal intID As Integer _
        ) As clsDsDORREZO_Config

        Try

            ' This runs the same query and returns the same result as GetDataSet(intID).
            Dim strSQL As String = _
                "SELECT" & _
                " [ID], [Value], [Data]" & _
                " FROM [DORREZO_Config]" & _
                " WHERE [ID] = @ID"

            Using scConnection As New SqlConnection _
                (Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsDataSet As New clsDsDORREZO_Config()
                        sdaAdapter.Fill(dsDataSet, "DORREZO_Config")
                        Return dsDataSet
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbDORREZO_Config.GetRecord: " & _
                 "Error retrieving data from table """ & _
                 "DORREZO_Config" & """: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Gets a <see cref="clsDsDORREZO_Config">clsDsDORREZO_Config</see> containing the
    ''' rows filtered by the given parameters.
    ''' </summary>
    ''' <param name="aspParams">An array of parameters used to filter the data.</param>
    Friend Shared Function GetRecord _
        ( _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsDORREZO_Config

        Try

            Dim aslNames As New List(Of String)
            Dim strSQL As String = _
                "SELECT" & _
                " [ID], [Value], [Data]" & _
                " FROM [DORREZO_Config]"

            ' Every value is compared with =, strings included. GetRecordLike handles patterns.
            For Each aspParam As SqlParameter In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException _
                        ("Parameter name missing leading '@'. Parameter: " _
                        & aspParam.ParameterName)
                Else
                    aslNames.Add( _
                        "[" &
                        aspParam.ParameterName.Trim("@"c) & "]" & _
                        " = " & aspParam.ParameterName)
                End If
            Next

            If aslNames.Count > 0 Then
                strSQL += " WHERE " & _
                    Join(aslNames.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection _
                (Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsDataSet As New clsDsDORREZO_Config()
                        sdaAdapter.Fill(dsDataSet, "DORREZO_Config")
                        Return dsDataSet
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbDORREZO_Config.GetRecord: " & _
                 "Error retrieving data from table """ & _
                 "DORREZO_Config" & """: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Gets a <see cref="clsDsDORREZO_Config">clsDsDORREZO_Config</see> containing the
    ''' rows filtered by the given parameters (string values are matched with
    ''' LIKE).
    ''' </summary>
    ''' <param name="aspParams">An array of parameters used to filter the data.</param>
    Friend Shared Function GetRecordLike _
        ( _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsDORREZO_Config

        Try

            Dim aslNames As New List(Of String)
            Dim strSQL As String = _
                "SELECT" & _
                " [ID], [Value], [Data]" & _
                " FROM [DORREZO_Config]"

            For Each aspParam As SqlParameter In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException _
                        ("Parameter name missing leading '@'. Parameter: " _
                        & aspParam.ParameterName)
                Else
                    ' These are the same rules as GetDataSetLikeSort without the ORDER BY, so rows
                    ' come back in whatever order the server returns.
                    If TypeOf aspParam.Value Is String Then
                        aslNames.Add( _
                            "[" &
                            aspParam.ParameterName.Trim("@"c) & "]" & _
                            " LIKE " & aspParam.ParameterName)
                    Else
                        aslNames.Add( _
                            "[" &
                            aspParam.ParameterName.Trim("@"c) & "]" & _
                            " = " & aspParam.ParameterName)
                    End If
                End If
            Next

            If aslNames.Count > 0 Then
                strSQL += " WHERE " & _
                    Join(aslNames.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection _
                (Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsDataSet As New clsDsDORREZO_Config()
                        sdaAdapter.Fill(dsDataSet, "DORREZO_Config")
                        Return dsDataSet
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbDORREZO_Config.GetRecord: " & _
                 "Error retrieving data from table """ & _
                 "DORREZO_Config" & """: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Gets a <see cref="clsDrDORREZO_Config">clsDrDORREZO_Config</see> containing the
    ''' first row in the table.
    ''' </summary>
    Friend Shared Function GetDataRow _
        ( _
            ByVal scConnection As SqlConnection _
        ) As clsDrDORREZO_Config

        ' Nothing is the result when the table is empty.
        GetDataRow = Nothing

        Try

            Dim strSQL As String = _
                "SELECT" & _
                " [ID], [Value], [Data]" & _
                " FROM [DORREZO_Config]"

            ' The caller owns scConnection. Fill opens it if it is closed and closes it again
            ' afterwards, and leaves an already open connection open.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtDataTable As New clsDtDORREZO_Config()
                    Try
                        sdaAdapter.Fill(dtDataTable)
                        ' With no ORDER BY, which row comes first is undefined when the table
                        ' holds several.
                        If dtDataTable.Rows.Count > 0 Then _
                            GetDataRow = CType( _
                                dtDataTable.Rows(0), clsDrDORREZO_Config)
                    Finally
                        If Not dtDataTable Is Nothing Then _
                            dtDataTable.Dispose()
                    End Try
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbDORREZO_Config.GetDataRow: " & _
                 "Error retrieving data from table """ & _
                 "DORREZO_Config" & """: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Gets a <see cref="clsDrDORREZO_Config">clsDrDORREZO_Config</see> containing the
    ''' first row in the table filtered by the given parameters.
    ''' </summary>
    ''' <param name="scConnection">
    ''' A SqlClient.SqlConnection to the database.
    ''' </param>
    ''' <param name="aspParams">
    ''' An array of SqlClient.SqlParameters used to filter the data.
    ''' </param>
    Friend Shared Function GetDataRow _
        ( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDrDORREZO_Config

        ' Nothing is returned when no row matches the filters.
        GetDataRow = Nothing

        Try

            Dim aslNames As New List(Of String)
            Dim strSQL As String = _
                "SELECT" & _
                " [ID], [Value], [Data]" & _
                " FROM [DORREZO_Config]"

            For Each aspParam As SqlParameter In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException _
                        ("Parameter name missing leading '@'. Parameter: " _
                        & aspParam.ParameterName)
                Else
                    ' Only exact matches are built here: "@ID" becomes "[ID] = @ID".
                    aslNames.Add( _
                        "[" &
                        aspParam.ParameterName.Trim("@"c) & "]" & _
                        " = " & aspParam.ParameterName)
                End If
            Next

            ' With no parameters this reads the first row of the whole table, like the overload
            ' that takes only a connection.
            If aslNames.Count > 0 Then
                strSQL += " WHERE " & _
                    Join(aslNames.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' The parameters attach to this command, so pass new instances on each call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtDataTable As New clsDtDORREZO_Config()
                    Try
                        sdaAdapter.Fill(dtDataTable)
                        If dtDataTable.Rows.Count > 0 Then _
                            GetDataRow = CType( _
                                dtDataTable.Rows(0), clsDrDORREZO_Config)
                    Finally
                        If Not dtDataTable Is Nothing Then _
                            dtDataTable.Dispose()
                    End Try
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbDORREZO_Config.GetDataRow: " & _
                 "Error retrieving data from table """ & _
                 "DORREZO_Config" & """: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Gets a <see cref="clsDrDORREZO_Config">clsDrDORREZO_Config</see> containing the
    ''' first row in the table filtered by the given parameters (string values
    ''' are matched with LIKE).
    ''' </summary>
    ''' <param name="scConnection">
    ''' A SqlClient.SqlConnection to the database.
    ''' </param>
    ''' <param name="aspParams">
    ''' An array of SqlClient.SqlParameters used to filter the data.
    ''' </param>
    Friend Shared Function GetDataRowLike _
        ( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDrDORREZO_Config

        ' Nothing is returned when no row matches.
        GetDataRowLike = Nothing

        Try

            Dim aslNames As New List(Of String)
            Dim strSQL As String = _
                "SELECT" & _
                " [ID], [Value], [Data]" & _
                " FROM [DORREZO_Config]"

            For Each aspParam As SqlParameter In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException _
                        ("Parameter name missing leading '@'. Parameter: " _
                        & aspParam.ParameterName)
                Else
                    ' String values use LIKE. A pattern such as "abc%" that matches several rows
                    ' returns only the first, in no defined order.
                    If TypeOf aspParam.Value Is String Then
                        aslNames.Add( _
                            "[" &
                            aspParam.ParameterName.Trim("@"c) & "]" & _
                            " LIKE " & aspParam.ParameterName)
                    Else
                        aslNames.Add( _
                            "[" &
                            aspParam.ParameterName.Trim("@"c) & "]" & _
                            " = " & aspParam.ParameterName)
                    End If
                End If
            Next

            If aslNames.Count > 0 Then
                strSQL += " WHERE " & _
                    Join(aslNames.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtDataTable As New clsDtDORREZO_Config()
                    Try
                        sdaAdapter.Fill(dtDataTable)
                        If dtDataTable.Rows.Count > 0 Then _
                            GetDataRowLike = CType( _
                                dtDataTable.Rows(0), clsDrDORREZO_Config)
                    Finally
                        If Not dtDataTable Is Nothing Then _
                            dtDataTable.Dispose()
                    End Try
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbDORREZO_Config.GetDataRow: " & _
                 "Error retrieving data from table """ & _
                 "DORREZO_Config" & """: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Gets a <see cref="clsDrDORREZO_Config">clsDrDORREZO_Config</see> containing the
    ''' row corresponding to the primary key.
    ''' </summary>
    ''' <param name="scConnection">
    ''' A SqlClient.SqlConnection to the database.
    ''' </param>
    ''' <param name="intID">
    ''' The value of the primary key.
    ''' </param>
    Friend Shared Function GetDataRow _
        ( _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Integer _
        ) As clsDrDORREZO_Config

        ' Nothing is returned when the ID is absent. At most one row can match a primary key.
        GetDataRow = Nothing

        Try

            Dim strSQL As String = _
                "SELECT" & _
                " [ID], [Value], [Data]" & _
                " FROM [DORREZO_Config]" & _
                " WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' @ID is sent as int, inferred from the Integer argument.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtDataTable As New clsDtDORREZO_Config()
                    Try
                        sdaAdapter.Fill(dtDataTable)
                        If dtDataTable.Rows.Count > 0 Then _
                            GetDataRow = CType( _
                                dtDataTable.Rows(0), clsDrDORREZO_Config)
                    Finally
                        If Not dtDataTable Is Nothing Then _
                            dtDataTable.Dispose()
                    End Try
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbDORREZO_Config.GetDataRow: " & _
                 "Error retrieving data from table """ & _
                 "DORREZO_Config" & """: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Gets a <see cref="clsDtDORREZO_Config">clsDtDORREZO_Config</see> containing the
    ''' all rows in the table.
    ''' </summary>
    ''' <param name="scConnection">
    ''' A SqlClient.SqlConnection to the database.
    ''' </param>
    Friend Shared Function GetDataTable _
        ( _
            ByVal scConnection As SqlConnection _
        ) As clsDtDORREZO_Config

        ' This reads the whole table. The returned table is not disposed here, so the caller owns
        ' it.
        Try

            Dim strSQL As String = _
                "SELECT" & _
                " [ID], [Value], [Data]" & _
                " FROM [DORREZO_Config]"

            ' scConnection may be open or closed. Fill returns it to the state it was in.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtDataTable As New clsDtDORREZO_Config()
                    sdaAdapter.Fill(dtDataTable)
                    Return dtDataTable
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbDORREZO_Config.GetDataTable: " & _
                 "Error retrieving data from table """ & _
                 "DORREZO_Config" & """: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Gets a <see cref="clsDtDORREZO_Config">clsDtDORREZO_Config</see> containing the
    ''' all rows in the table, sorted according to the "ORDER BY" expression.
    ''' </summary>
    ''' <param name="scConnection">
    ''' A SqlClient.SqlConnection to the database.
    ''' </param>
    ''' <param name="strOrderBy">
    ''' A comma seperated list of columns. Each column is followed by "DESC" for
    ''' descending, or "ASC" for ascending (the default).
    ''' </param>
    Friend Shared Function GetDataTableSort _
        ( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection _
        ) As clsDtDORREZO_Config

        Try

            ' strOrderBy is appended verbatim and must be a valid column list for DORREZO_Config. An
            ' empty string fails.
            Dim strSQL As String = _
                "SELECT" & _
                " [ID], [Value], [Data]" & _
                " FROM [DORREZO_Config]" & _
                " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtDataTable As New clsDtDORREZO_Config()
                    sdaAdapter.Fill(dtDataTable)
                    Return dtDataTable
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbDORREZO_Config.GetDataTable: " & _
                 "Error retrieving data from table """ & _
                 "DORREZO_Config" & """: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Gets a <see cref="clsDtDORREZO_Config">clsDtDORREZO_Config</see> containing the
    ''' all rows in the table filtered by the given parameters.
    ''' </summary>
    ''' <param name="scConnection">
    ''' A SqlClient.SqlConnection to the database.
    ''' </param>
    ''' <param name="aspParams">
    ''' An array of SqlClient.SqlParameters used to filter the data.
    ''' </param>
    Friend Shared Function GetDataTable _
        ( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDtDORREZO_Config

        ' Every parameter is an exact match, and the conditions are joined with AND. An empty
        ' array returns all rows.
        Try

            Dim aslNames As New List(Of String)
            Dim strSQL As String = _
                "SELECT" & _
                " [ID], [Value], [Data]" & _
                " FROM [DORREZO_Config]"

            For Each aspParam As SqlParameter In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException _
                        ("Parameter name missing leading '@'. Parameter: " _
                        & aspParam.ParameterName)
                Else
                    aslNames.Add( _
                        "[" &
                        aspParam.ParameterName.Trim("@"c) & "]" & _
                        " = " & aspParam.ParameterName)
                End If
            Next

            If aslNames.Count > 0 Then
                strSQL += " WHERE " & _
                    Join(aslNames.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' The parameters attach to this command, so pass new instances on each call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtDataTable As New clsDtDORREZO_Config()
                    sdaAdapter.Fill(dtDataTable)
                    Return dtDataTable
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbDORREZO_Config.GetDataTable: " & _
                 "Error retrieving data from table """ & _
                 "DORREZO_Config" & """: " & ex.Message, ex)
        End Try

    End Function

End Class
