' Reads rows of the DORREZO_Config table into typed DataTable or DataSet objects, with optional
' filters, either exact or LIKE, and an optional sort. Each method builds its SQL text first, then
' opens its own connection from Settings.RmsConnectionString and fills a newly created result
' through a SqlDataAdapter with a 15-second command timeout. The connection, command and adapter
' are disposed before the method returns. Filters arrive as SqlParameter objects: the name without
' the '@' becomes the bracketed column name in a WHERE clause joined by AND, and the value is sent
' as a bound parameter. Sort text is put into the SQL only after ValidateOrderByClause has checked
' it against the three selected columns, and every failure except a thread abort reaches the
' caller as a wrapping ApplicationException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbDORREZO_Config

    ''' <summary>
    ''' Accepts only a comma separated list of the table's columns, each optionally followed by ASC or DESC.
    ''' </summary>
    Private Shared Function ValidateOrderByClause(ByVal strOrderBy As String) As String
        ' The pattern accepts one or more comma-separated items, each being ID, Value or Data in
        ' any case, with optional brackets, and each optionally followed by whitespace and ASC or
        ' DESC; spaces around the whole string and around commas are allowed. For example "value
        ' desc, [ID]" passes, while "Name" or "Value DESC; x" fails. An empty or blank string also
        ' fails, because at least one column is required. A Nothing argument makes Regex.IsMatch
        ' throw ArgumentNullException instead.
        If Not Regex.IsMatch(strOrderBy, "^\s*\[?(ID|Value|Data)\]?(\s+(ASC|DESC))?(\s*,\s*\[?(ID|Value|Data)\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
        ' The input comes back unchanged, not normalized, so the caller's own spacing and letter
        ' case go into the SQL text as written.
        Return strOrderBy
    End Function

#Region "Generic Selects"

    ''' <summary>
    ''' Executes 'SELECT [ID], [Value], [Data] FROM [DORREZO_Config] ORDER BY @strOrderBy'
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtDORREZO_Config
        Try
            ' Validation runs inside the Try, so a rejected sort string reaches the caller as the
            ' wrapping ApplicationException below, with the validation error as its
            ' InnerException. Only the checked text is joined to the statement.
            Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] ORDER BY " & ValidateOrderByClause(strOrderBy)
            Dim dt As clsDtDORREZO_Config

            ' No connection is kept between calls; each call reads the connection string from
            ' Settings and opens and disposes its own connection.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    ' After fifteen seconds without completion the command fails with a
                    ' SqlException, which the general handler then wraps.
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtDORREZO_Config
                        ' Fill adds the result rows to the new table, so a query that matches
                        ' nothing returns an empty table rather than Nothing.
                        da.Fill(dt)
                    End Using
                End Using
                ' End Using would close the connection as well, including on the path where Fill
                ' throws, so this explicit Close only matters on success.
                cn.Close()
            End Using
            Return dt
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so the general handler below does not present
            ' it as a data error.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is also appended
            ' so that callers who log only Message still see the cause.
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Executes 'SELECT [ID], [Value], [Data] FROM [DORREZO_Config]' based on supplied named parameters
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Config
        Try
            Dim lstWhere As New List(Of String)
            ' Every parameter name is checked before any connection is opened, so a name without
            ' '@' fails without contacting the database.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The column name is the parameter name with '@' trimmed from both ends and
                ' wrapped in brackets, so "@Value" gives "[Value] = @Value". The value never
                ' enters the SQL text; it is bound through the parameter added to the command
                ' below.
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
            ' With no parameters the WHERE clause is left out and every row is returned. With
            ' several parameters every condition must hold, because they are joined by AND.
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Dim dt As clsDtDORREZO_Config

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    ' These are the same SqlParameter objects that produced the WHERE text, so
                    ' each placeholder has exactly the matching parameter.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtDORREZO_Config
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
            Return dt
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Executes 'SELECT [ID], [Value], [Data] FROM [DORREZO_Config] ORDER BY @strOrderBy' based on supplied named parameters
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Config
        Try
            Dim lstWhere As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' ORDER BY is appended after the optional WHERE clause, as SQL requires, and the sort
            ' text is checked before the connection is opened.
            strSQL &= " ORDER BY " & ValidateOrderByClause(strOrderBy)

            Dim dt As clsDtDORREZO_Config

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtDORREZO_Config
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
            Return dt
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Executes 'SELECT [ID], [Value], [Data] FROM [DORREZO_Config]' based on supplied named (LIKE) parameters
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Config
        Try
            Dim lstWhere As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Only values whose runtime type is String get LIKE; numbers, dates, Nothing and
                ' DBNull fall through to "=". Any wildcards come from the caller: a value of
                ' "Mail%" for "@Value" gives "[Value] LIKE @Value" and matches every value that
                ' starts with Mail. Without wildcards, LIKE matches only the whole value.
                If TypeOf sp.Value Is String Then
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ' Non-string values are compared exactly, in the same way as in GetDataTable.
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Dim dt As clsDtDORREZO_Config

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtDORREZO_Config
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
            Return dt
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Executes 'SELECT [ID], [Value], [Data] FROM [DORREZO_Config] ORDER BY @strOrderBy' based on supplied named (LIKE) parameters
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Config
        Try
            Dim lstWhere As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    ' The same rule applies as in GetDataTableLike: string values are compared
                    ' with LIKE and all other values with "=".
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' The sort is validated after the filter loop, so a bad parameter name is reported
            ' before a bad sort string.
            strSQL &= " ORDER BY " & ValidateOrderByClause(strOrderBy)

            Dim dt As clsDtDORREZO_Config

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtDORREZO_Config
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
            Return dt
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
        End Try
    End Function

#Region "Select By Primary Key"

    ''' <summary>
    ''' Executes 'SELECT [ID], [Value], [Data] FROM [DORREZO_Config] WHERE ([ID] = @ID) '
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtDORREZO_Config
        Try
            ' The ID is sent as a parameter and never joined to the text. If no row has that ID,
            ' the result is an empty table.
            Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] WHERE [ID] = @ID"
            Dim dt As clsDtDORREZO_Config

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as int.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtDORREZO_Config
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
            Return dt
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Executes 'SELECT [ID], [Value], [Data] FROM [DORREZO_Config] WHERE ([ID] = @ID) ORDER BY @strOrderBy '
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtDORREZO_Config
        Try
            ' The fixed ID filter comes before the checked sort text; the sort applies to whatever
            ' rows carry the given ID.
            Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] WHERE [ID] = @ID ORDER BY " & ValidateOrderByClause(strOrderBy)
            Dim dt As clsDtDORREZO_Config

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtDORREZO_Config
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
            Return dt
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#End Region

#Region "Generic Selects"

    ''' <summary>
    ''' Executes 'SELECT [ID], [Value], [Data] FROM [DORREZO_Config]'
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsDORREZO_Config
        Try
            ' With no filter and no ORDER BY, the rows come back in whatever order the server
            ' returns them, because SQL gives no order without ORDER BY.
            Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
            Dim ds As clsDsDORREZO_Config

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        ds = New clsDsDORREZO_Config
                        ' Fill loads the rows into the dataset table named "DORREZO_Config". If the
                        ' typed dataset had no table of that name, Fill would add a new untyped
                        ' table instead.
                        da.Fill(ds, "DORREZO_Config")
                    End Using
                End Using
                cn.Close()
            End Using
            Return ds
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' As with the table methods, the cause is kept both as InnerException and in the
            ' message text.
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Executes 'SELECT [ID], [Value], [Data] FROM [DORREZO_Config] ORDER BY @strOrderBy'
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsDORREZO_Config
        Try
            ' The sort text is checked exactly as in GetDataTableSort, but the rows go into the
            ' dataset's "DORREZO_Config" table instead of a standalone table.
            Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] ORDER BY " & ValidateOrderByClause(strOrderBy)
            Dim ds As clsDsDORREZO_Config

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        ds = New clsDsDORREZO_Config
                        da.Fill(ds, "DORREZO_Config")
                    End Using
                End Using
                cn.Close()
            End Using
            Return ds
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Executes 'SELECT [ID], [Value], [Data] FROM [DORREZO_Config]' based on supplied named parameters
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Config
        Try
            Dim lstWhere As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Filters are built as in GetDataTable: each "@Name" parameter gives "[Name] =
                ' @Name", the conditions are joined by AND, and an empty list reads the whole
                ' table.
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Dim ds As clsDsDORREZO_Config

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        ds = New clsDsDORREZO_Config
                        da.Fill(ds, "DORREZO_Config")
                    End Using
                End Using
                cn.Close()
            End Using
            Return ds
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Executes 'SELECT [ID], [Value], [Data] FROM [DORREZO_Config] ORDER BY @strOrderBy' based on supplied named parameters
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Config
        Try
            Dim lstWhere As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' The sort is checked only after all parameter names pass, so a bad name is reported
            ' before a bad sort string.
            strSQL &= " ORDER BY " & ValidateOrderByClause(strOrderBy)

            Dim ds As clsDsDORREZO_Config

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        ds = New clsDsDORREZO_Config
                        da.Fill(ds, "DORREZO_Config")
                    End Using
                End Using
                cn.Close()
            End Using
            Return ds
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Executes 'SELECT [ID], [Value], [Data] FROM [DORREZO_Config]' based on supplied named (LIKE) parameters
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Config
        Try
            Dim lstWhere As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' String values use LIKE with caller-supplied wildcards, and all other values use
                ' "=", as in GetDataTableLike.
                If TypeOf sp.Value Is String Then
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ' Nothing and DBNull values also take this branch, because TypeOf is False for
                    ' them.
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            Dim strSQL As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Dim ds As clsDsDORREZO_Config

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        ds = New clsDsDORREZO_Config
                        da.Fill(ds, "DORREZO_Config")
                    End Using
                End Using
                cn.Close()
            End Using
            Return ds
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures, including a rejected parameter name, are wrapped with the original
            ' exception kept as InnerException.
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataSet: Error retrieving data from table ""DORREZO_Config"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
