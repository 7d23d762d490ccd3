' Reads rows from the QuantityDiscount table through shared query methods that all select the same
' 42 columns. Each method opens a connection from Settings.RmsConnectionString and runs one
' command with a 15-second timeout. It fills either a new clsDtQuantityDiscount or a new
' clsDsQuantityDiscount and returns it. Filtering comes from a fixed ID, or from caller-supplied
' SqlParameters whose names double as column names. Sorting comes from an ORDER BY string that is
' checked against a pattern before being appended. Any failure, including the methods' own
' validation errors, reaches the caller as an ApplicationException that wraps the original error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbQuantityDiscount


#Region "  GetDataTableLike()  "

    ''--------------------------------------------------------------------
    ''' <summary>Gets a data table of records from table 'QuantityDiscount' WHERE fields match the SqlParameters specified. 
    ''' <para>Joins multiple SqlParameters with 'AND'. String values are matched with 'WHERE ... LIKE', all other values with '='. 
    ''' </para></summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtQuantityDiscount

        ' The Try covers the validation loop as well as the query. An ApplicationException thrown
        ' for a bad parameter name is therefore caught below and re-wrapped, so callers see the
        ' validation message nested inside the outer one.
        Try

            '# Build WHERE clause from the aspParams
            Dim lstWhere As New List(Of String)
            ' With no parameters the loop adds nothing and the query has no WHERE clause, so every
            ' row is returned. If Nothing is passed as the array itself, For Each throws, and that
            ' error is wrapped like any other failure.
            For Each spThis As SqlParameter In aspParams
                ' This check only gives a clearer message for the missing-'@' case. The pattern on
                ' the next line would reject such names as well.
                If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                ' The name becomes a bracketed column name in the SQL text, so it is limited to
                ' '@' followed by word characters only. That means no spaces, brackets, dots or a
                ' second '@'. The name must also match a real QuantityDiscount column, or the
                ' server rejects the query.
                If Not Regex.IsMatch(spThis.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & spThis.ParameterName)

                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. Wildcards are the caller's job. For example, @Description = "Case%"
                ' with @Type = 1 yields "WHERE [Description] LIKE @Description AND [Type] =
                ' @Type". A string without % or _ behaves much like an equality test.
                If TypeOf spThis.Value Is String Then
                    ' Trim removes the '@' to form the column name, for example "@Quantity1"
                    ' becomes [Quantity1]. Because of the pattern check above, it can only be the
                    ' single leading character.
                    lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
                Else
                    ' Every non-string value, including numbers, booleans and dates, is compared
                    ' with '='.
                    lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
                End If
            Next

            '# Produce the command text
            Dim sCmdText As String = _
     "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]" & _
     If(lstWhere.Count > 0, " WHERE " & Join(lstWhere.ToArray, " AND "), "")

            '# Execute the query
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened before Fill, so Fill uses it as is and does not open or
                ' close it itself.
                cn.Open()
                Using cmd As New SqlCommand(sCmdText, cn)
                    ' The timeout is in seconds, so a slow query fails after 15 seconds instead of
                    ' the SqlCommand default of 30.
                    cmd.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached here, not copies. An
                    ' instance that is already in another command's parameter collection makes
                    ' AddRange throw. Two parameters with the same name would declare the same
                    ' variable twice, which the server rejects.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        '-Pass the datatable to the adapter 
                        GetDataTableLike = New clsDtQuantityDiscount
                        ' The new table is assigned to the function's return variable before Fill
                        ' runs. The rows are loaded into it in place, and zero matching rows gives
                        ' an empty table rather than Nothing.
                        da.Fill(GetDataTableLike)
                    End Using
                End Using
                ' The explicit Close runs only on success. On an exception, the enclosing Using
                ' still disposes, and so closes, the connection.
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged rather than wrapped, so code watching for that
            ' exception type still sees it.
            Throw
        Catch ex As Exception
            ' All other errors, such as a connection failure, timeout, unknown column name or the
            ' validation errors above, become one ApplicationException. The original error is kept
            ' as InnerException.
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "  GetDataTableLikeSort()  "

    ''--------------------------------------------------------------------
    ''' <summary>Gets a sorted data table of records from table 'QuantityDiscount' WHERE fields match the SqlParameters specified. 
    ''' <para>Joins multiple SqlParameters with 'AND'. String values are matched with 'WHERE ... LIKE', all other values with '='. 
    ''' </para></summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtQuantityDiscount

        Try

            '# Build WHERE clause from the aspParams
            Dim lstWhere As New List(Of String)
            ' The WHERE clause is built exactly as in GetDataTableLike: LIKE for string values,
            ' '=' for everything else, and no clause when no parameters are given.
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                If Not Regex.IsMatch(spThis.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & spThis.ParameterName)

                If TypeOf spThis.Value Is String Then
                    lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
                Else
                    lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
                End If
            Next

            ' Only a comma-separated list of column names is accepted. Each name may be bracketed
            ' and may carry ASC or DESC in any letter case. "Quantity1 desc, [ID]" passes, while
            ' text with a semicolon, parenthesis, quote or dot is rejected before it is appended
            ' to the SQL. Nothing becomes "", which fails the pattern, so a sort order is
            ' required.
            If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*\[?\w+\]?(\s+(ASC|DESC))?\s*(,\s*\[?\w+\]?(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            '# Produce the command text
            Dim sCmdText As String = _
     "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]" & _
     If(lstWhere.Count > 0, " WHERE " & Join(lstWhere.ToArray, " AND "), "") & _
            " ORDER BY " & strOrderBy

            '# Execute the query
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sCmdText, cn)
                    cmd.CommandTimeout = 15
                    ' The parameters are bound after both the WHERE clause and the sort order have
                    ' been validated.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        '-Pass the datatable to the adapter 
                        GetDataTableLikeSort = New clsDtQuantityDiscount
                        da.Fill(GetDataTableLikeSort)
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Returns the rows whose ID equals intID. The table is empty when none match. Because the
    ''' value is bound as a parameter, no name or pattern checks are needed here.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtQuantityDiscount

        Try

            '# Produce the command text
            Dim sCmdText As String = _
     "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount] WHERE [ID] = @ID"

            ' Execute the query
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sCmdText, cn)
                    cmd.CommandTimeout = 15
                    ' AddWithValue infers the parameter type from the Integer argument, so @ID is
                    ' sent as an int.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        ' Pass the datatable to the adapter 
                        GetDataTable = New clsDtQuantityDiscount
                        da.Fill(GetDataTable)
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Works like GetDataTable, but also sorts by strOrderBy. The order only matters if more than
    ''' one row shares that ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtQuantityDiscount

        Try

            ' The pattern check comes first so that an invalid or missing sort order fails before
            ' any connection is opened.
            If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*\[?\w+\]?(\s+(ASC|DESC))?\s*(,\s*\[?\w+\]?(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            ' Produce the command text
            Dim sCmdText As String = _
     "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount] WHERE [ID] = @ID" & _
     " ORDER BY " & strOrderBy

            ' Execute the query
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sCmdText, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        ' Pass the datatable to the adapter 
                        GetDataTableSort = New clsDtQuantityDiscount
                        da.Fill(GetDataTableSort)
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Has no filter, so it loads the whole table. A call with no arguments binds to this overload
    ''' rather than the ParamArray one below, so callers asking for everything end up here.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsQuantityDiscount

        Try

            ' Produce the command text
            Dim sCmdText As String = _
     "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"

            ' Execute the query
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sCmdText, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        ' Build and fill the dataset
                        GetDataSet = New clsDsQuantityDiscount()
                        ' The table name passed to Fill sets which DataTable in the dataset
                        ' receives the rows. Fill uses the dataset's table named QuantityDiscount
                        ' if one exists, and adds one with that name otherwise.
                        da.Fill(GetDataSet, "QuantityDiscount")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Loads the whole table sorted by strOrderBy. The sort text is checked with the same pattern
    ''' as the other sorted methods.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsQuantityDiscount

        Try

            If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*\[?\w+\]?(\s+(ASC|DESC))?\s*(,\s*\[?\w+\]?(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            ' Produce the command text
            Dim sCmdText As String = _
     "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount] ORDER BY " & strOrderBy

            ' Execute the query
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sCmdText, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        ' Build and fill the dataset
                        GetDataSetSort = New clsDsQuantityDiscount()
                        da.Fill(GetDataSetSort, "QuantityDiscount")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try

    End Function

    ''--------------------------------------------------------------------
    ''' <summary>Gets a data set of records from table 'QuantityDiscount'  WHERE fields match the SqlParameters specified.
    ''' <para>Joins multiple SqlParameters with 'AND'. Throws ApplicationException if a parameter name lacks the leading '@' or the query fails. 
    ''' </para></summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsQuantityDiscount

        ' Unlike the Like variants, this overload always uses '=', even for strings. For example,
        ' @Description = "Case%" matches only that exact text, including the percent sign.
        Try

            '# Build WHERE clause from the aspParams
            Dim lstWhere As New List(Of String)
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                If Not Regex.IsMatch(spThis.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & spThis.ParameterName)
                ' The condition is built the same way as in the Like variants, minus the string
                ' test, with an unconditional '='.
                lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
            Next

            '# Produce the command text
            Dim sCmdText As String = _
     "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]" & _
     If(lstWhere.Count > 0, " WHERE " & Join(lstWhere.ToArray, " AND "), "")

            '# Execute the query
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sCmdText, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        '# Pass the DataSet to the adapter
                        GetDataSet = New clsDsQuantityDiscount()
                        da.Fill(GetDataSet, "QuantityDiscount")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' Combines the '=' filter of GetDataSet(ParamArray) with a validated ORDER BY. With no
    ''' parameters it behaves like GetDataSetSort(strOrderBy).
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsQuantityDiscount

        Try

            '# Build WHERE clause from the aspParams
            Dim lstWhere As New List(Of String)
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                If Not Regex.IsMatch(spThis.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & spThis.ParameterName)
                lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
            Next

            ' The WHERE clause is built first, so a bad parameter name is reported before a bad
            ' sort order.
            If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*\[?\w+\]?(\s+(ASC|DESC))?\s*(,\s*\[?\w+\]?(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            '# Produce the command text
            Dim sCmdText As String = _
     "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]" & _
     If(lstWhere.Count > 0, " WHERE " & Join(lstWhere.ToArray, " AND "), "") & _
            " ORDER BY " & strOrderBy

            '# Execute the query
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sCmdText, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        '# Pass the DataSet to the adapter
                        GetDataSetSort = New clsDsQuantityDiscount()
                        da.Fill(GetDataSetSort, "QuantityDiscount")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' The dataset counterpart of GetDataTableLike: string values use LIKE and all others use '='.
    ''' The result goes into the dataset's QuantityDiscount table instead of a standalone table.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsQuantityDiscount

        Try

            '# Build WHERE clause from the aspParams
            Dim lstWhere As New List(Of String)
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                If Not Regex.IsMatch(spThis.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & spThis.ParameterName)

                ' As in GetDataTableLike, the runtime type of Value decides between LIKE and '='.
                If TypeOf spThis.Value Is String Then
                    lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] LIKE " & spThis.ParameterName)
                Else
                    lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & "] = " & spThis.ParameterName)
                End If
            Next

            '# Produce the command text
            Dim sCmdText As String = _
     "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]" & _
     If(lstWhere.Count > 0, " WHERE " & Join(lstWhere.ToArray, " AND "), "")

            '# Execute the query
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sCmdText, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        '# Pass the DataSet to the adapter
                        GetDataSetLike = New clsDsQuantityDiscount()
                        ' Fill targets the QuantityDiscount table, the same one used by the other
                        ' dataset methods.
                        da.Fill(GetDataSetLike, "QuantityDiscount")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures are wrapped the same way as in the other methods, with the original error
            ' kept as InnerException.
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try

    End Function

End Class
