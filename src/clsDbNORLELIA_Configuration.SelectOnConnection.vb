' Reads rows of the NORLELIA_Configuration table through a caller-supplied SqlConnection into
' either a typed data table (clsDtNORLELIA_Configuration) or a typed dataset
' (clsDsNORLELIA_Configuration). Every method selects the same twelve columns. Methods taking a
' ParamArray of SqlParameter turn each parameter's name into a column filter and join the filters
' with AND; the Like variants test string values with LIKE instead of equality. Sort variants
' append the caller's ORDER BY text unchanged. Commands and adapters are disposed before
' returning, the connection stays with the caller, and any failure other than a thread abort comes
' back as an ApplicationException that wraps the original.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_Configuration

#Region "Public Functions"

    ''' <summary>
    ''' Returns contents of [NORLELIA_Configuration] in a strongly-typed data table.
    ''' </summary>
    Friend Shared Function GetDataTableSort _
        (ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
        As clsDtNORLELIA_Configuration

        ' Everything below runs inside this Try, including the parameter-name check, so even a
        ' validation failure reaches the caller wrapped by the general handler at the end.
        Try
            ' Build WHERE clause using the parameter array.
            Dim oCriteria As New Generic.List(Of String)

            ' Build SQL.
            Dim strSql As String = _
                "SELECT [RegisterID], [MOTS], [PCR], [AVS], " & _
                "[CV2], [TouchScreen], [APR], [MCR], " & _
                "[CCSCNP], [Printer1], [Printer2], [EComm] " & _
                "FROM [NORLELIA_Configuration]"
            ' Each parameter adds exactly one criterion, so the parameter name doubles as the
            ' column name and must match a real column of NORLELIA_Configuration, or the server
            ' rejects the query.
            For Each spParam As SqlParameter In aspParams
                ' The leading '@' is required because the same name is written into the SQL as the
                ' placeholder; this exception is caught by the Catch below and rethrown inside the
                ' "Error retrieving data" ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException _
                        ("Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                ' Trim strips '@' from both ends of the name, so "@MOTS" yields "[MOTS] = @MOTS";
                ' CChar is needed because Option Strict forbids passing the string literal where
                ' Trim expects a Char.
                oCriteria.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
            Next spParam
            ' With two parameters, @MOTS and @PCR, this appends " WHERE [MOTS] = @MOTS AND [PCR] =
            ' @PCR"; with none, no WHERE is added and every row is returned.
            If oCriteria.Count > 0 Then _
                strSql &= " WHERE " & Join(oCriteria.ToArray(), " AND ")
            ' The sort text is inserted as given, e.g. "[RegisterID] DESC" gives "... ORDER BY
            ' [RegisterID] DESC"; an empty string leaves ORDER BY with no expression, which SQL
            ' Server rejects.
            strSql &= " ORDER BY " & strOrderBy

            ' Fill this datatable.
            Using cmdToExecute As New SqlCommand(strSql, scConnection)
                ' The command gets 15 seconds to run before the client gives up and the resulting
                ' exception is wrapped below.
                cmdToExecute.CommandTimeout = 15
                ' The same SqlParameter objects that named the criteria supply their values, so
                ' names and placeholders always agree; ADO.NET lets a SqlParameter belong to only
                ' one parameter collection, so each call needs its own parameter objects.
                cmdToExecute.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dtNORLELIA_Configuration As New clsDtNORLELIA_Configuration
                    ' Fill opens the connection if it is closed and closes it again afterwards; a
                    ' connection that was already open is left open, so the caller keeps control
                    ' of its lifetime.
                    sdaAdapter.Fill(dtNORLELIA_Configuration)
                    ' Returning from inside the Using blocks still disposes the adapter and
                    ' command, but not the filled table, which now belongs to the caller.
                    Return dtNORLELIA_Configuration
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so the general handler below does not turn it
            ' into an ApplicationException.
            Throw
        Catch ex As Exception

            ' The original exception is kept as InnerException, so the SQL or connection error
            ' stays available after wrapping.
            Throw New ApplicationException _
                ("clsDbNORLELIA_Configuration.GetDataTable: Error retrieving data from table " & _
                """NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Function    ' GetDataTableSort

    ''' <summary>
    ''' Returns contents of [NORLELIA_Configuration] in a strongly-typed data table.
    ''' </summary>
    Friend Shared Function GetDataTableLike _
        (ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
        As clsDtNORLELIA_Configuration

        ' Same flow as GetDataTableSort, but string values are matched with LIKE and no ORDER BY
        ' is added, so row order is whatever the server returns.
        Try
            ' Build WHERE clause using the parameter array.
            Dim oCriteria As New Generic.List(Of String)

            ' Build SQL.
            Dim strSql As String = _
                "SELECT [RegisterID], [MOTS], [PCR], [AVS], " & _
                "[CV2], [TouchScreen], [APR], [MCR], " & _
                "[CCSCNP], [Printer1], [Printer2], [EComm] " & _
                "FROM [NORLELIA_Configuration]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException _
                        ("Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                ' Only a parameter whose Value is a String gets LIKE, so the caller adds any
                ' wildcards, e.g. Value "Epson%" on @Printer1 gives "[Printer1] LIKE @Printer1"
                ' and matches values starting with that text.
                If TypeOf spParam.Value Is String Then
                    oCriteria.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Any non-string Value, such as an Integer or Boolean, is compared with plain
                    ' equality.
                    oCriteria.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            ' Criteria from LIKE and equality tests mix freely, e.g. "[Printer1] LIKE @Printer1
            ' AND [RegisterID] = @RegisterID".
            If oCriteria.Count > 0 Then _
                strSql &= " WHERE " & Join(oCriteria.ToArray(), " AND ")

            ' Fill this datatable.
            Using cmdToExecute As New SqlCommand(strSql, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dtNORLELIA_Configuration As New clsDtNORLELIA_Configuration
                    sdaAdapter.Fill(dtNORLELIA_Configuration)
                    ' The caller gets a typed table; the command and adapter are already disposed
                    ' by the time it is used.
                    Return dtNORLELIA_Configuration
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception

            Throw New ApplicationException _
                ("clsDbNORLELIA_Configuration.GetDataTable: Error retrieving data from table " & _
                """NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Function    ' GetDataTableLike

    ''' <summary>
    ''' Returns contents of [NORLELIA_Configuration] in a strongly-typed data table.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort _
        (ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
        As clsDtNORLELIA_Configuration

        ' Combines the LIKE filtering of GetDataTableLike with the caller-supplied sort of
        ' GetDataTableSort.
        Try
            ' Build WHERE clause using the parameter array.
            Dim oCriteria As New Generic.List(Of String)

            ' Build SQL.
            Dim strSql As String = _
                "SELECT [RegisterID], [MOTS], [PCR], [AVS], " & _
                "[CV2], [TouchScreen], [APR], [MCR], " & _
                "[CCSCNP], [Printer1], [Printer2], [EComm] " & _
                "FROM [NORLELIA_Configuration]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException _
                        ("Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                ' The choice between LIKE and equality depends on the runtime type of Value, not
                ' on SqlDbType, so a string value sent as another SqlDbType still gets LIKE.
                If TypeOf spParam.Value Is String Then
                    oCriteria.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
                Else
                    oCriteria.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If oCriteria.Count > 0 Then _
                strSql &= " WHERE " & Join(oCriteria.ToArray(), " AND ")
            ' ORDER BY must follow WHERE, so it is appended only after the criteria are joined.
            strSql &= " ORDER BY " & strOrderBy

            ' Fill this datatable.
            Using cmdToExecute As New SqlCommand(strSql, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dtNORLELIA_Configuration As New clsDtNORLELIA_Configuration
                    sdaAdapter.Fill(dtNORLELIA_Configuration)
                    Return dtNORLELIA_Configuration
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbNORLELIA_Configuration.GetDataTable: Error retrieving data from table " & _
                """NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Function    ' GetDataTableLikeSort


    ''' <summary>
    ''' Returns contents of [NORLELIA_Configuration] in a strongly-typed dataset.
    ''' </summary>
    Friend Shared Function GetDataSet _
        (ByVal scConnection As SqlConnection) _
        As clsDsNORLELIA_Configuration

        ' Takes no filters, so the SQL is fixed and every row of the table is loaded into a new
        ' typed dataset.
        Try
            ' Build SQL.
            Dim strSql As String = _
                "SELECT [RegisterID], [MOTS], [PCR], [AVS], " & _
                "[CV2], [TouchScreen], [APR], [MCR], " & _
                "[CCSCNP], [Printer1], [Printer2], [EComm] " & _
                "FROM [NORLELIA_Configuration]"

            ' Fill this datatable.
            Using cmdToExecute As New SqlCommand(strSql, scConnection)
                ' Same 15-second limit as the table-returning methods.
                cmdToExecute.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dsNORLELIA_Configuration As New clsDsNORLELIA_Configuration
                    ' Naming the source table puts the rows into the dataset's NORLELIA_Configuration
                    ' table instead of a new table named "Table".
                    sdaAdapter.Fill(dsNORLELIA_Configuration, _
                        "NORLELIA_Configuration")
                    ' The rows sit in the dataset's NORLELIA_Configuration table, which the Fill
                    ' call above names.
                    Return dsNORLELIA_Configuration
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbNORLELIA_Configuration.GetDataSet: Error retrieving data from table " & _
                """NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Function    ' GetDataSet

    ''' <summary>
    ''' Returns contents of [NORLELIA_Configuration] in a strongly-typed dataset.
    ''' </summary>
    Friend Shared Function GetDataSetSort _
        (ByVal strOrderBy As String, ByVal scConnection As SqlConnection) _
        As clsDsNORLELIA_Configuration

        ' With no filters there is no WHERE clause, so the sort text is joined straight onto the
        ' fixed SELECT when the string is built.
        Try
            ' Build SQL.
            Dim strSql As String = _
                "SELECT [RegisterID], [MOTS], [PCR], [AVS], " & _
                "[CV2], [TouchScreen], [APR], [MCR], " & _
                "[CCSCNP], [Printer1], [Printer2], [EComm] " & _
                "FROM [NORLELIA_Configuration]" & _
                " ORDER BY " & strOrderBy

            ' Fill this datatable.
            Using cmdToExecute As New SqlCommand(strSql, scConnection)
                cmdToExecute.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dsNORLELIA_Configuration As New clsDsNORLELIA_Configuration
                    ' As in GetDataSet, the named source table directs the rows into the dataset's
                    ' own NORLELIA_Configuration table.
                    sdaAdapter.Fill(dsNORLELIA_Configuration, _
                        "NORLELIA_Configuration")
                    Return dsNORLELIA_Configuration
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbNORLELIA_Configuration.GetDataSet: Error retrieving data from table " & _
                """NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Function    ' GetDataSetSort

    ''' <summary>
    ''' Returns contents of [NORLELIA_Configuration] in a strongly-typed dataset.
    ''' </summary>
    Friend Shared Function GetDataSet _
        (ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
        As clsDsNORLELIA_Configuration

        ' Equality-only filtering, like GetDataTableSort, but the result is a typed dataset and no
        ' ORDER BY is added.
        Try
            ' Build WHERE clause using the parameter array.
            Dim oCriteria As New Generic.List(Of String)

            ' Build SQL.
            Dim strSql As String = _
                "SELECT [RegisterID], [MOTS], [PCR], [AVS], " & _
                "[CV2], [TouchScreen], [APR], [MCR], " & _
                "[CCSCNP], [Printer1], [Printer2], [EComm] " & _
                "FROM [NORLELIA_Configuration]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException _
                        ("Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                ' Every criterion uses "=", even for strings, so "ABC" matches only that exact
                ' stored value; GetDataSetLike is the overload that uses LIKE.
                oCriteria.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
            Next spParam
            ' Without parameters this overload runs the same query as GetDataSet(scConnection).
            If oCriteria.Count > 0 Then _
                strSql &= " WHERE " & Join(oCriteria.ToArray(), " AND ")

            ' Fill this datatable.
            Using cmdToExecute As New SqlCommand(strSql, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dsNORLELIA_Configuration As New clsDsNORLELIA_Configuration
                    ' Filling by source table name puts the filtered rows into the dataset's
                    ' NORLELIA_Configuration table rather than a new "Table".
                    sdaAdapter.Fill(dsNORLELIA_Configuration, _
                        "NORLELIA_Configuration")
                    Return dsNORLELIA_Configuration
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbNORLELIA_Configuration.GetDataSet: Error retrieving data from table " & _
                """NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Function    ' GetDataSet

    ''' <summary>
    ''' Returns contents of [NORLELIA_Configuration] in a strongly-typed dataset.
    ''' </summary>
    Friend Shared Function GetDataSetSort _
        (ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
        As clsDsNORLELIA_Configuration

        ' Equality filters plus a caller-supplied sort; the clauses come out as SELECT ... WHERE
        ' ... ORDER BY.
        Try
            ' Build WHERE clause using the parameter array.
            Dim oCriteria As New Generic.List(Of String)

            ' Build SQL.
            Dim strSql As String = _
                "SELECT [RegisterID], [MOTS], [PCR], [AVS], " & _
                "[CV2], [TouchScreen], [APR], [MCR], " & _
                "[CCSCNP], [Printer1], [Printer2], [EComm] " & _
                "FROM [NORLELIA_Configuration]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException _
                        ("Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                oCriteria.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
            Next spParam
            If oCriteria.Count > 0 Then _
                strSql &= " WHERE " & Join(oCriteria.ToArray(), " AND ")
            ' Appended after the optional WHERE, so the sort applies whether or not any parameters
            ' were given.
            strSql &= " ORDER BY " & strOrderBy

            ' Fill this datatable.
            Using cmdToExecute As New SqlCommand(strSql, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dsNORLELIA_Configuration As New clsDsNORLELIA_Configuration
                    sdaAdapter.Fill(dsNORLELIA_Configuration, _
                        "NORLELIA_Configuration")
                    Return dsNORLELIA_Configuration
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbNORLELIA_Configuration.GetDataSet: Error retrieving data from table " & _
                """NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Function    ' GetDataSetSort

    ''' <summary>
    ''' Returns contents of [NORLELIA_Configuration] in a strongly-typed dataset.
    ''' </summary>
    Friend Shared Function GetDataSetLike _
        (ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
        As clsDsNORLELIA_Configuration

        ' Dataset counterpart of GetDataTableLike: string values use LIKE, other values equality,
        ' with no sort.
        Try
            ' Build WHERE clause using the parameter array.
            Dim oCriteria As New Generic.List(Of String)

            ' Build SQL.
            Dim strSql As String = _
                "SELECT [RegisterID], [MOTS], [PCR], [AVS], " & _
                "[CV2], [TouchScreen], [APR], [MCR], " & _
                "[CCSCNP], [Printer1], [Printer2], [EComm] " & _
                "FROM [NORLELIA_Configuration]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException _
                        ("Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                ' A string with no wildcard characters compares under LIKE much like equality, so
                ' callers wanting partial matches must put wildcards in Value.
                If TypeOf spParam.Value Is String Then
                    oCriteria.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
                Else
                    oCriteria.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If oCriteria.Count > 0 Then _
                strSql &= " WHERE " & Join(oCriteria.ToArray(), " AND ")

            ' Fill this datatable.
            Using cmdToExecute As New SqlCommand(strSql, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dsNORLELIA_Configuration As New clsDsNORLELIA_Configuration
                    sdaAdapter.Fill(dsNORLELIA_Configuration, _
                        "NORLELIA_Configuration")
                    Return dsNORLELIA_Configuration
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbNORLELIA_Configuration.GetDataSet: Error retrieving data from table " & _
                """NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Function    ' GetDataSetLike

    ''' <summary>
    ''' Returns contents of [NORLELIA_Configuration] in a strongly-typed dataset.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort _
        (ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
        As clsDsNORLELIA_Configuration

        ' Dataset counterpart of GetDataTableLikeSort, combining LIKE filtering with the caller's
        ' ORDER BY.
        Try
            ' Build WHERE clause using the parameter array.
            Dim oCriteria As New Generic.List(Of String)

            ' Build SQL.
            Dim strSql As String = _
                "SELECT [RegisterID], [MOTS], [PCR], [AVS], " & _
                "[CV2], [TouchScreen], [APR], [MCR], " & _
                "[CCSCNP], [Printer1], [Printer2], [EComm] " & _
                "FROM [NORLELIA_Configuration]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException _
                        ("Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                ' Each parameter's test depends only on its own value type, so one call can mix
                ' LIKE and equality criteria.
                If TypeOf spParam.Value Is String Then
                    oCriteria.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
                Else
                    oCriteria.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If oCriteria.Count > 0 Then _
                strSql &= " WHERE " & Join(oCriteria.ToArray(), " AND ")
            ' The sort text is not checked here; any SQL error it causes comes back as the wrapped
            ' ApplicationException.
            strSql &= " ORDER BY " & strOrderBy

            ' Fill this datatable.
            Using cmdToExecute As New SqlCommand(strSql, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dsNORLELIA_Configuration As New clsDsNORLELIA_Configuration
                    sdaAdapter.Fill(dsNORLELIA_Configuration, _
                        "NORLELIA_Configuration")
                    Return dsNORLELIA_Configuration
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbNORLELIA_Configuration.GetDataSet: Error retrieving data from table " & _
                """NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Function    ' GetDataSetLikeSort

    ''' <summary>
    ''' Returns contents of [NORLELIA_Configuration] in a strongly-typed dataset.
    ''' </summary>
    Friend Shared Function GetRecord _
        (ByVal scConnection As SqlConnection) _
        As clsDsNORLELIA_Configuration

        ' Runs the same unfiltered query as GetDataSet and returns every row, not only one.
        Try
            ' Build SQL.
            Dim strSql As String = _
                "SELECT [RegisterID], [MOTS], [PCR], [AVS], " & _
                "[CV2], [TouchScreen], [APR], [MCR], " & _
                "[CCSCNP], [Printer1], [Printer2], [EComm] " & _
                "FROM [NORLELIA_Configuration]"

            ' Fill this datatable.
            Using cmdToExecute As New SqlCommand(strSql, scConnection)
                cmdToExecute.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dsNORLELIA_Configuration As New clsDsNORLELIA_Configuration
                    ' The rows are loaded into the dataset's NORLELIA_Configuration table.
                    sdaAdapter.Fill(dsNORLELIA_Configuration, _
                        "NORLELIA_Configuration")
                    Return dsNORLELIA_Configuration
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbNORLELIA_Configuration.GetRecord: Error retrieving data from table " & _
                """NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Function    ' GetRecord

    ''' <summary>
    ''' Returns contents of [NORLELIA_Configuration] in a strongly-typed dataset.
    ''' </summary>
    Friend Shared Function GetRecord _
        (ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
        As clsDsNORLELIA_Configuration

        ' Same filtering as the equality-only GetDataSet overload, so how many rows come back
        ' depends entirely on the parameters passed.
        Try
            ' Build WHERE clause using the parameter array.
            Dim oCriteria As New Generic.List(Of String)

            ' Build SQL.
            Dim strSql As String = _
                "SELECT [RegisterID], [MOTS], [PCR], [AVS], " & _
                "[CV2], [TouchScreen], [APR], [MCR], " & _
                "[CCSCNP], [Printer1], [Printer2], [EComm] " & _
                "FROM [NORLELIA_Configuration]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException _
                        ("Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                ' To fetch one register's configuration, pass an @RegisterID parameter, which
                ' gives "[RegisterID] = @RegisterID".
                oCriteria.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
            Next spParam
            If oCriteria.Count > 0 Then _
                strSql &= " WHERE " & Join(oCriteria.ToArray(), " AND ")

            ' Fill this datatable.
            Using cmdToExecute As New SqlCommand(strSql, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
                    Dim dsNORLELIA_Configuration As New clsDsNORLELIA_Configuration
                    ' If no row matches, the dataset is still returned, and its
                    ' NORLELIA_Configuration table is simply empty.
                    sdaAdapter.Fill(dsNORLELIA_Configuration, _
                        "NORLELIA_Configuration")
                    Return dsNORLELIA_Configuration
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                ("clsDbNORLELIA_Configuration.GetRecord: Error retrieving data from table " & _
                """NORLELIA_Configuration"": " & _
                ex.Message, ex)
        End Try

    End Function    ' GetRecord

#End Region

End Class
