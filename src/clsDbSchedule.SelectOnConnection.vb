' Reads rows of the Schedule table over a caller-supplied SqlConnection into the typed containers
' clsDtSchedule and clsDsSchedule. Each shared function builds a SELECT of the same five columns
' and may add a filter. The filter is either a fixed ID condition or a WHERE clause built from the
' names of the SqlParameter objects passed in, using equality, or LIKE for string values in the
' Like variants. A function may also add an ORDER BY, which ValidateOrderBy checks against the
' column list before any command is created. The command runs through a SqlDataAdapter with a
' 15-second timeout. Any failure other than a thread abort is rethrown as an ApplicationException
' that keeps the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbSchedule

#Region "Public Shared Methods"

#Region "To Data Table - Overloads 1-8"

#Region "Get Data Table - Overload 1 - All"

    ''' <summary>
    ''' Returns all records as a strongly-typed Data Table object
    ''' </summary>
    ''' <param name="scConnection">Connection to use</param>
    ''' <returns>A strongly-typed Data Table object</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
                                        ByVal ParamArray aspParams() As SqlParameter) As clsDtSchedule
        ' Everything below runs inside this Try, including the parameter-name check, so even a
        ' missing '@' reaches the caller wrapped in the ApplicationException built in the general
        ' Catch.
        Try

            ' Holds one "[column] = @name" condition per parameter. The column is the parameter
            ' name without its '@', so each parameter must be named exactly after a Schedule
            ' column.
            Dim lstColumnComparison As New List(Of String)
            ' Every query in this part selects these five columns in this order, so all overloads
            ' return rows of the same shape.
            Dim strSql As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] " & _
                "FROM [Schedule]"
            ' With no parameters the loop does nothing, no WHERE is added and every row of
            ' Schedule is returned. Example: @HQID = 3 and @Increment = 7 produce "WHERE [HQID] =
            ' @HQID AND [Increment] = @Increment".
            For Each spThis As SqlParameter In aspParams
                ' The name serves both as the SQL placeholder and, stripped, as the column name,
                ' so it must carry the '@'. The check throws before any SQL is sent.
                If Not spThis.ParameterName.StartsWith( _
                        "@") Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spThis.ParameterName)
                ' Trim removes '@' from both ends, so "@HQID" becomes "HQID". The square brackets
                ' let a column whose name is a reserved word, such as Description, be used as is.
                lstColumnComparison.Add( _
                    "[" & spThis.ParameterName.Trim("@") & "] = " & spThis.ParameterName)
            Next
            ' Conditions are joined only with AND, so every supplied parameter must match for a
            ' row to be returned.
            If lstColumnComparison.Count > 0 Then strSql &= _
                " WHERE " & Join(lstColumnComparison.ToArray, " AND ")
            ' The command is disposed when the Using block ends, including when Return leaves it
            ' early; the table has already been filled by then.
            Using cmdThis As New SqlClient.SqlCommand(strSql, scConnection)
                ' The timeout is in seconds. A query still running after 15 seconds raises a
                ' SqlException, which the general Catch wraps.
                cmdThis.CommandTimeout = CLng(15)
                ' Parameters are attached after the SQL text is built so the placeholders in the
                ' WHERE clause receive their values. A SqlParameter can belong to only one
                ' command's collection, so the same parameter objects cannot be passed to a second
                ' call; the add would throw and the error would arrive wrapped.
                cmdThis.Parameters.AddRange(aspParams)
                ' The adapter uses the command as its SelectCommand. Fill opens the connection if
                ' it is closed and closes it again afterwards, and it leaves an already open
                ' connection open.
                With New SqlClient.SqlDataAdapter(cmdThis)
                    Dim dtReturn As New clsDtSchedule
                    ' Rows are placed into the typed table's columns by name. When no row matches,
                    ' the result is an empty table, not Nothing.
                    .Fill(dtReturn)
                    Return dtReturn
                End With
            End Using

        Catch exThis As System.Threading.ThreadAbortException

            ' Rethrown unchanged so the general Catch below does not turn a thread abort into a
            ' data-retrieval error.
            Throw

        Catch exThis As Exception

            ' Wraps every other failure and keeps the original as InnerException so the SQL error
            ' details stay available. The message names the table and appends the original
            ' message.
            Throw New ApplicationException( _
                "clsDbSchedule.GetDataTable: Error retrieving data from table " & _
                    """Schedule"": " & _
                exThis.Message, exThis)

        End Try
    End Function
#End Region

#Region "Get Data Table - Overload 2 - All sort"

    ''' <summary>
    ''' Returns all records as a strongly-typed Data Table object
    ''' </summary>
    ''' <param name="strOrderBy">The field(s) to order the results by</param>
    ''' <param name="scConnection">Connection to use</param>
    ''' <returns>A strongly-typed Data Table object</returns>
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDtSchedule
        ' Builds the same equality filter as the parameterised GetDataTable, then appends a
        ' validated ORDER BY after the WHERE clause.
        Try

            Dim lstColumnComparison As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] " & _
                "FROM [Schedule]"
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith( _
                        "@") Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spThis.ParameterName)
                lstColumnComparison.Add( _
                    "[" & spThis.ParameterName.Trim("@") & "] = " & spThis.ParameterName)
            Next
            If lstColumnComparison.Count > 0 Then strSql &= _
                " WHERE " & Join(lstColumnComparison.ToArray, " AND ")
            ' ORDER BY must follow WHERE, so it is appended last. ValidateOrderBy throws for an
            ' empty or unknown sort, and because that happens inside this Try, the caller receives
            ' it nested in the retrieval ApplicationException. Example: "HQID, Description DESC"
            ' with @HQID gives "... WHERE [HQID] = @HQID ORDER BY HQID, Description DESC".
            strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)
            Using cmdThis As New SqlClient.SqlCommand(strSql, scConnection)
                cmdThis.CommandTimeout = CLng(15)
                cmdThis.Parameters.AddRange(aspParams)
                With New SqlClient.SqlDataAdapter(cmdThis)
                    Dim dtReturn As New clsDtSchedule
                    .Fill(dtReturn)
                    Return dtReturn
                End With
            End Using

        Catch exThis As System.Threading.ThreadAbortException

            Throw

        Catch exThis As Exception

            ' The sort-validation message ends up in InnerException here, not in this outer
            ' message's prefix.
            Throw New ApplicationException( _
                "clsDbSchedule.GetDataTable: Error retrieving data from table " & _
                    """Schedule"": " & _
                exThis.Message, exThis)

        End Try
    End Function
#End Region

#Region "Get Data Table - Overload 1 - All - like"

    ''' <summary>
    ''' Returns all records as a strongly-typed Data Table object
    ''' </summary>
    ''' <param name="scConnection">Connection to use</param>
    ''' <returns>A strongly-typed Data Table object</returns>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, _
                                        ByVal ParamArray aspParams() As SqlParameter) As clsDtSchedule
        ' Builds the same kind of filter as GetDataTable, but chooses the operator for each
        ' parameter from the runtime type of its Value.
        Try

            Dim lstColumnComparison As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] " & _
                "FROM [Schedule]"
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith( _
                        "@") Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spThis.ParameterName)
                ' Only a Value that is actually a String gets LIKE, so wildcards go in the value
                ' itself. @Description = "Week%" matches descriptions starting with "Week", while
                ' a value without wildcards behaves as an exact match. A numeric or DBNull value
                ' falls through to "=", and comparing a column with DBNull through "=" matches no
                ' rows when ANSI_NULLS is on.
                If TypeOf spThis.Value Is String Then
                    lstColumnComparison.Add( _
                        "[" & spThis.ParameterName.Trim("@") & "] LIKE " & spThis.ParameterName)
                Else
                    lstColumnComparison.Add( _
                        "[" & spThis.ParameterName.Trim("@") & "] = " & spThis.ParameterName)
                End If
            Next
            ' Example: @HQID = 3 and @Description = "Day%" give "WHERE [HQID] = @HQID AND
            ' [Description] LIKE @Description".
            If lstColumnComparison.Count > 0 Then strSql &= _
                " WHERE " & Join(lstColumnComparison.ToArray, " AND ")
            Using cmdThis As New SqlClient.SqlCommand(strSql, scConnection)
                cmdThis.CommandTimeout = CLng(15)
                cmdThis.Parameters.AddRange(aspParams)
                With New SqlClient.SqlDataAdapter(cmdThis)
                    Dim dtReturn As New clsDtSchedule
                    .Fill(dtReturn)
                    Return dtReturn
                End With
            End Using

        Catch exThis As System.Threading.ThreadAbortException

            Throw

        Catch exThis As Exception

            Throw New ApplicationException( _
                "clsDbSchedule.GetDataTable: Error retrieving data from table " & _
                    """Schedule"": " & _
                exThis.Message, exThis)

        End Try
    End Function
#End Region

#Region "Get Data Table - Overload 2 - All sort - like"

    ''' <summary>
    ''' Returns all records as a strongly-typed Data Table object
    ''' </summary>
    ''' <param name="strOrderBy">The field(s) to order the results by</param>
    ''' <param name="scConnection">Connection to use</param>
    ''' <returns>A strongly-typed Data Table object</returns>
    Friend Shared Function GetDataTableLikeSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDtSchedule
        ' Combines the per-type operator choice of GetDataTableLike with the validated ORDER BY of
        ' GetDataTableSort.
        Try

            Dim lstColumnComparison As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] " & _
                "FROM [Schedule]"
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith( _
                        "@") Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spThis.ParameterName)
                ' The test looks at Value, not at the parameter's SqlDbType, so a parameter
                ' declared as a string type but holding a non-string value is compared with "=".
                If TypeOf spThis.Value Is String Then
                    lstColumnComparison.Add( _
                        "[" & spThis.ParameterName.Trim("@") & "] LIKE " & spThis.ParameterName)
                Else
                    lstColumnComparison.Add( _
                        "[" & spThis.ParameterName.Trim("@") & "] = " & spThis.ParameterName)
                End If
            Next
            If lstColumnComparison.Count > 0 Then strSql &= _
                " WHERE " & Join(lstColumnComparison.ToArray, " AND ")
            ' The sort applies to the filtered rows. An invalid sort is rejected before the
            ' command exists, so nothing is sent to the server.
            strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)
            Using cmdThis As New SqlClient.SqlCommand(strSql, scConnection)
                cmdThis.CommandTimeout = CLng(15)
                cmdThis.Parameters.AddRange(aspParams)
                With New SqlClient.SqlDataAdapter(cmdThis)
                    Dim dtReturn As New clsDtSchedule
                    .Fill(dtReturn)
                    Return dtReturn
                End With
            End Using

        Catch exThis As System.Threading.ThreadAbortException

            Throw

        Catch exThis As Exception

            Throw New ApplicationException( _
                "clsDbSchedule.GetDataTable: Error retrieving data from table " & _
                    """Schedule"": " & _
                exThis.Message, exThis)

        End Try
    End Function
#End Region

#Region "Get Data Table - Overload 3 - PK"

    ''' <summary>
    ''' Gets a record from the Schedule table matching the specified record ID.
    ''' </summary>
    ''' <param name="scConnection">Connection to use</param>
    ''' <param name="intID">ID of record to return.</param>
    ''' <returns>A strongly-typed Data Table object</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDtSchedule
        ' Filters on the single ID column with a fixed query text, so no parameter names need
        ' checking.
        Try

            Dim strSql As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] " & _
                "FROM [Schedule] WHERE [ID] = @ID"
            Using cmdThis As New SqlClient.SqlCommand(strSql, scConnection)
                cmdThis.CommandTimeout = CLng(15)
                ' AddWithValue infers an int parameter from the Integer argument. If no row has
                ' this ID, the returned table is empty.
                cmdThis.Parameters.AddWithValue("@ID", intID)
                With New SqlClient.SqlDataAdapter(cmdThis)
                    Dim dtReturn As New clsDtSchedule
                    .Fill(dtReturn)
                    Return dtReturn
                End With
            End Using

        Catch exThis As System.Threading.ThreadAbortException

            Throw

        Catch exThis As Exception

            Throw New ApplicationException( _
                "clsDbSchedule.GetDataTable: Error retrieving data from table " & _
                    """Schedule"": " & _
                exThis.Message, exThis)

        End Try
    End Function
#End Region

#Region "Get Data Table - Overload 4 - PK Sort"

    ''' <summary>
    ''' Gets a record from the Schedule table matching the specified record ID.
    ''' </summary>
    ''' <param name="strOrderBy">The field(s) to order the results by</param>
    ''' <param name="scConnection">Connection to use</param>
    ''' <param name="intID">ID of record to return.</param>
    ''' <returns>A strongly-typed Data Table object</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDtSchedule
        Try

            ' The ORDER BY is validated while the string is being built, so an invalid sort throws
            ' before the command is created. With a single ID filter, the sort only affects
            ' results when several rows share that ID.
            Dim strSql As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] " & _
                "FROM [Schedule] WHERE [ID] = @ID ORDER BY " & ValidateOrderBy(strOrderBy)
            Using cmdThis As New SqlClient.SqlCommand(strSql, scConnection)
                cmdThis.CommandTimeout = CLng(15)
                cmdThis.Parameters.AddWithValue("@ID", intID)
                With New SqlClient.SqlDataAdapter(cmdThis)
                    Dim dtReturn As New clsDtSchedule
                    .Fill(dtReturn)
                    Return dtReturn
                End With
            End Using

        Catch exThis As System.Threading.ThreadAbortException

            Throw

        Catch exThis As Exception

            Throw New ApplicationException( _
                "clsDbSchedule.GetDataTable: Error retrieving data from table " & _
                    """Schedule"": " & _
                exThis.Message, exThis)

        End Try
    End Function
#End Region

#End Region

#Region "To Data Set - Overloads 1-9"

#Region "Get Data Set - Overload 1 - All"

    ''' <summary>
    ''' Returns all records as a strongly-typed Data Set object
    ''' </summary>
    ''' <param name="scConnection">Connection to use</param>
    ''' <returns>A strongly-typed Data Set object</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsSchedule
        ' An unfiltered read of every row, returned inside the typed DataSet rather than as a lone
        ' DataTable.
        Try

            Dim strSql As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] " & _
                "FROM [Schedule]"
            Using cmdThis As New SqlClient.SqlCommand(strSql, scConnection)
                cmdThis.CommandTimeout = CLng(15)
                With New SqlClient.SqlDataAdapter(cmdThis)
                    Dim dsReturn As New clsDsSchedule
                    ' The second argument names the target table: rows go into the DataSet table
                    ' called "Schedule", and Fill creates such a table if the DataSet lacks one.
                    ' The name must therefore match the typed DataSet's table for its typed
                    ' columns to be used.
                    .Fill(dsReturn, "Schedule")
                    Return dsReturn
                End With
            End Using

        Catch exThis As System.Threading.ThreadAbortException

            Throw

        Catch exThis As Exception

            Throw New ApplicationException( _
                "clsDbSchedule.GetDataSet: Error retrieving data from table " & _
                    """Schedule"": " & _
                exThis.Message, exThis)

        End Try
    End Function
#End Region

#Region "Get Data Set - Overload 2 - All Sort"

    ''' <summary>
    ''' Returns all records as a strongly-typed Data Set object
    ''' </summary>
    ''' <param name="strOrderBy">The field(s) to order the results by</param>
    ''' <param name="scConnection">Connection to use</param>
    ''' <returns>A strongly-typed Data Set object</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsSchedule
        Try

            ' No WHERE clause is involved, so the ORDER BY follows the FROM clause directly.
            Dim strSql As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] " & _
                "FROM [Schedule] ORDER BY " & ValidateOrderBy(strOrderBy)
            Using cmdThis As New SqlClient.SqlCommand(strSql, scConnection)
                cmdThis.CommandTimeout = CLng(15)
                With New SqlClient.SqlDataAdapter(cmdThis)
                    Dim dsReturn As New clsDsSchedule
                    .Fill(dsReturn, "Schedule")
                    Return dsReturn
                End With
            End Using

        Catch exThis As System.Threading.ThreadAbortException

            Throw

        Catch exThis As Exception

            Throw New ApplicationException( _
                "clsDbSchedule.GetDataSet: Error retrieving data from table " & _
                    """Schedule"": " & _
                exThis.Message, exThis)

        End Try
    End Function
#End Region

#Region "Get Data Set - Overload 3 - All"

    ''' <summary>
    ''' Returns all records as a strongly-typed Data Set object
    ''' </summary>
    ''' <param name="scConnection">Connection to use</param>
    ''' <returns>A strongly-typed Data Set object</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
                                      ByVal ParamArray aspParams() As SqlParameter) As clsDsSchedule
        ' Applies the same equality filter as the DataTable version, but the rows land in the
        ' DataSet's "Schedule" table.
        Try

            Dim lstColumnComparison As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] " & _
                "FROM [Schedule]"
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith( _
                        "@") Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spThis.ParameterName)
                lstColumnComparison.Add( _
                    "[" & spThis.ParameterName.Trim("@") & "] = " & spThis.ParameterName)
            Next
            ' A call passing only a connection binds to the overload without a ParamArray. This
            ' unfiltered path is reached only when an empty array is passed explicitly.
            If lstColumnComparison.Count > 0 Then strSql &= _
                " WHERE " & Join(lstColumnComparison.ToArray, " AND ")
            Using cmdThis As New SqlClient.SqlCommand(strSql, scConnection)
                cmdThis.CommandTimeout = CLng(15)
                cmdThis.Parameters.AddRange(aspParams)
                With New SqlClient.SqlDataAdapter(cmdThis)
                    Dim dsReturn As New clsDsSchedule
                    .Fill(dsReturn, "Schedule")
                    Return dsReturn
                End With
            End Using

        Catch exThis As System.Threading.ThreadAbortException

            Throw

        Catch exThis As Exception

            Throw New ApplicationException( _
                "clsDbSchedule.GetDataSet: Error retrieving data from table " & _
                    """Schedule"": " & _
                exThis.Message, exThis)

        End Try
    End Function
#End Region

#Region "Get Data Set - Overload 4 - All Sort"

    ''' <summary>
    ''' Returns all records as a strongly-typed Data Set object
    ''' </summary>
    ''' <param name="strOrderBy">The field(s) to order the results by</param>
    ''' <param name="scConnection">Connection to use</param>
    ''' <returns>A strongly-typed Data Set object</returns>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsSchedule
        Try

            Dim lstColumnComparison As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] " & _
                "FROM [Schedule]"
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith( _
                        "@") Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spThis.ParameterName)
                lstColumnComparison.Add( _
                    "[" & spThis.ParameterName.Trim("@") & "] = " & spThis.ParameterName)
            Next
            If lstColumnComparison.Count > 0 Then strSql &= _
                " WHERE " & Join(lstColumnComparison.ToArray, " AND ")
            ' The filter is applied first and the sort second, matching the required SQL clause
            ' order.
            strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)
            Using cmdThis As New SqlClient.SqlCommand(strSql, scConnection)
                cmdThis.CommandTimeout = CLng(15)
                cmdThis.Parameters.AddRange(aspParams)
                With New SqlClient.SqlDataAdapter(cmdThis)
                    Dim dsReturn As New clsDsSchedule
                    .Fill(dsReturn, "Schedule")
                    Return dsReturn
                End With
            End Using

        Catch exThis As System.Threading.ThreadAbortException

            Throw

        Catch exThis As Exception

            Throw New ApplicationException( _
                "clsDbSchedule.GetDataSet: Error retrieving data from table " & _
                    """Schedule"": " & _
                exThis.Message, exThis)

        End Try
    End Function
#End Region

#Region "Get Data Set - Overload 3 - All Like"

    ''' <summary>
    ''' Returns all records as a strongly-typed Data Set object
    ''' </summary>
    ''' <param name="scConnection">Connection to use</param>
    ''' <returns>A strongly-typed Data Set object</returns>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
                                      ByVal ParamArray aspParams() As SqlParameter) As clsDsSchedule
        Try

            Dim lstColumnComparison As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] " & _
                "FROM [Schedule]"
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith( _
                        "@") Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spThis.ParameterName)
                ' Example: @Description = "%night%" and @Increment = 2 give "WHERE [Description]
                ' LIKE @Description AND [Increment] = @Increment".
                If TypeOf spThis.Value Is String Then
                    lstColumnComparison.Add( _
                        "[" & spThis.ParameterName.Trim("@") & "] LIKE " & spThis.ParameterName)
                Else
                    lstColumnComparison.Add( _
                        "[" & spThis.ParameterName.Trim("@") & "] = " & spThis.ParameterName)
                End If
            Next
            If lstColumnComparison.Count > 0 Then strSql &= _
                " WHERE " & Join(lstColumnComparison.ToArray, " AND ")
            Using cmdThis As New SqlClient.SqlCommand(strSql, scConnection)
                cmdThis.CommandTimeout = CLng(15)
                cmdThis.Parameters.AddRange(aspParams)
                With New SqlClient.SqlDataAdapter(cmdThis)
                    Dim dsReturn As New clsDsSchedule
                    .Fill(dsReturn, "Schedule")
                    Return dsReturn
                End With
            End Using

        Catch exThis As System.Threading.ThreadAbortException

            Throw

        Catch exThis As Exception

            Throw New ApplicationException( _
                "clsDbSchedule.GetDataSet: Error retrieving data from table " & _
                    """Schedule"": " & _
                exThis.Message, exThis)

        End Try
    End Function
#End Region

#Region "Get Data Set - Overload 4 - All Sort Like"

    ''' <summary>
    ''' Returns all records as a strongly-typed Data Set object
    ''' </summary>
    ''' <param name="strOrderBy">The field(s) to order the results by</param>
    ''' <param name="scConnection">Connection to use</param>
    ''' <returns>A strongly-typed Data Set object</returns>
    Friend Shared Function GetDataSetLikeSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsSchedule
        Try

            Dim lstColumnComparison As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] " & _
                "FROM [Schedule]"
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith( _
                        "@") Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spThis.ParameterName)
                If TypeOf spThis.Value Is String Then
                    lstColumnComparison.Add( _
                        "[" & spThis.ParameterName.Trim("@") & "] LIKE " & spThis.ParameterName)
                Else
                    lstColumnComparison.Add( _
                        "[" & spThis.ParameterName.Trim("@") & "] = " & spThis.ParameterName)
                End If
            Next
            If lstColumnComparison.Count > 0 Then strSql &= _
                " WHERE " & Join(lstColumnComparison.ToArray, " AND ")
            ' The order text is checked only against column names; the LIKE patterns in the
            ' parameters have no effect on it.
            strSql &= " ORDER BY " & ValidateOrderBy(strOrderBy)
            Using cmdThis As New SqlClient.SqlCommand(strSql, scConnection)
                cmdThis.CommandTimeout = CLng(15)
                cmdThis.Parameters.AddRange(aspParams)
                With New SqlClient.SqlDataAdapter(cmdThis)
                    Dim dsReturn As New clsDsSchedule
                    .Fill(dsReturn, "Schedule")
                    Return dsReturn
                End With
            End Using

        Catch exThis As System.Threading.ThreadAbortException

            Throw

        Catch exThis As Exception

            Throw New ApplicationException( _
                "clsDbSchedule.GetDataSet: Error retrieving data from table " & _
                    """Schedule"": " & _
                exThis.Message, exThis)

        End Try
    End Function
#End Region

#Region "Get Data Set - Overload 9 - PK"

    ''' <summary>
    ''' Gets a record from the Schedule table matching the specified record ID.
    ''' </summary>
    ''' <param name="scConnection">Connection to use</param>
    ''' <param name="intID">ID of record to return.</param>
    ''' <returns>A strongly-typed Data Set object</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsSchedule
        Try

            Dim strSql As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] " & _
                "FROM [Schedule] WHERE [ID] = @ID"
            Using cmdThis As New SqlClient.SqlCommand(strSql, scConnection)
                cmdThis.CommandTimeout = CLng(15)
                ' A call such as GetDataSet(connection, 5) binds here, because an Integer argument
                ' cannot match the SqlParameter ParamArray.
                cmdThis.Parameters.AddWithValue("@ID", intID)
                With New SqlClient.SqlDataAdapter(cmdThis)
                    Dim dsReturn As New clsDsSchedule
                    .Fill(dsReturn, "Schedule")
                    Return dsReturn
                End With
            End Using

        Catch exThis As System.Threading.ThreadAbortException

            Throw

        Catch exThis As Exception

            Throw New ApplicationException( _
                "clsDbSchedule.GetDataSet: Error retrieving data from table " & _
                    """Schedule"": " & _
                exThis.Message, exThis)

        End Try
    End Function
#End Region

#End Region

#End Region

#Region "Private Shared Methods"

    ''' <summary>
    ''' Checks that a sort expression only names columns of the Schedule table
    ''' </summary>
    ''' <param name="strOrderBy">The field(s) to order the results by</param>
    ''' <returns>The sort expression unchanged</returns>
    Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
        ' Nothing and the empty string are both rejected, so every Sort overload requires a sort
        ' expression. For unsorted results, use the overloads without Sort.
        If String.IsNullOrEmpty(strOrderBy) Then Throw New ApplicationException( _
            "Invalid sort order.")
        ' Each comma-separated term is checked on its own. A trailing comma yields an empty term,
        ' which fails the pattern.
        For Each strTerm As String In strOrderBy.Split(","c)
            ' Each trimmed term must be one of the five column names, optionally in square
            ' brackets, optionally followed by whitespace and ASC or DESC, in any letter case.
            ' Example: "Description desc, [ID]" splits into "Description desc" and " [ID]", and
            ' both match. "Schedule.ID" and "ID DESC NULLS" fail, and the error quotes the whole
            ' original text.
            If Not Regex.IsMatch(strTerm.Trim, _
                    "^\[?(ID|HQID|Description|Increment|DBTimeStamp)\]?(\s+(ASC|DESC))?$", _
                    RegexOptions.IgnoreCase) Then Throw New ApplicationException( _
                    "Invalid sort order: " & strOrderBy)
        Next
        ' Returns the original string, untrimmed and in its original casing, and the callers
        ' concatenate it into the SQL.
        Return strOrderBy
    End Function

#End Region

End Class
