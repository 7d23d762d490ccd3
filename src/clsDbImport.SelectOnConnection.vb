' Builds and runs read-only SELECT queries against the Import table and returns the rows either in
' a clsDtImport DataTable or in a clsDsImport DataSet. Every query selects the same five columns,
' and the overloads differ only in how they filter. They can read the whole table, look up a
' single ID, or turn an array of SqlParameters into an AND-joined WHERE clause that compares with
' equality, or with LIKE for string values in the Like variants. The Sort variants pass the
' caller's ORDER BY text through ValidateOrderBy before appending it. Each method builds its SQL,
' runs it through a SqlCommand and SqlDataAdapter on the caller's connection with a 15-second
' timeout, and turns any failure except a thread abort into an ApplicationException that wraps the
' original.
Partial Friend NotInheritable Class clsDbImport
#Region "Public Methods: GetDataTable"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This routine provides a loosly-coupled means to obtain a populated DataTable.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection - SqlConnection to use for fetching data.</param>
    ''' <param name="aspParams">SqlParameters - array of SqlParameters to decorate the WHERE clause.</param>
    ''' <returns>Populated clsDtImport object (a subclass of DataTable).</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtImport

        ' The WHERE clause comes entirely from the parameter names: each name becomes both the
        ' column name and the placeholder. The same parameter objects are then attached to the
        ' command, so their values reach the server as parameters and never as SQL text.
        ' SqlDataAdapter.Fill opens the connection if it is closed and closes it again afterwards.
        ' If the connection is already open, Fill leaves it open.
        Try

            ' Holds one condition per parameter, in the order the parameters were passed, until
            ' they are joined into the WHERE clause.
            Dim lstWhere As New List(Of String)

            ' The column list is the same in every overload. Fill matches result columns to the
            ' target table's columns by name, so renaming a column here changes which column of
            ' clsDtImport receives the data.
            Dim strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[Date], " & _
                "[Type], " & _
                "[Filename], " & _
                "[DBTimeStamp] " & _
                "FROM [Import]"

            ' Calling with no parameters gives an empty ParamArray, so the loop is skipped and the
            ' whole table is returned. Passing Nothing explicitly makes For Each throw a
            ' NullReferenceException, which the Catch below wraps.
            For Each objParam As SqlClient.SqlParameter In aspParams

                ' The name does double duty as the SQL placeholder, so it must carry the '@'. This
                ' exception is thrown inside the Try, so the caller receives it wrapped, with the
                ' message "clsDbImport.GetDataTable: Error retrieving data from table "Import":
                ' Parameter name missing leading '@'. Parameter: Type" for a parameter named
                ' "Type".
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If

                ' Example: a parameter named "@Type" yields the condition "[Type] = @Type". Trim
                ' strips '@' characters from both ends of the name, so the column name is the
                ' parameter name without its '@', and it must match a column of Import.
                lstWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)

            Next

            ' Example: parameters "@Type" and "@Filename" append " WHERE [Type] = @Type AND
            ' [Filename] = @Filename". Conditions can only be combined with AND.
            If lstWhere.Count > 0 Then
                strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' The command borrows the caller's connection. Using disposes only the command; the
            ' connection stays owned by the caller.
            Using comm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                ' CommandTimeout is in seconds, so a query running past 15 seconds fails with a
                ' SqlException, which is then wrapped by the Catch below.
                comm.CommandTimeout = 15
                ' AddRange moves the caller's SqlParameter objects into this command's collection.
                ' ADO.NET refuses to add a parameter that already belongs to another collection,
                ' so callers should build new SqlParameter objects for each call.
                comm.Parameters.AddRange(aspParams)
                Using da As New System.Data.SqlClient.SqlDataAdapter(comm)
                    Dim dt As New clsDtImport
                    ' Fill adds the result rows to the new clsDtImport. When no row matches, the
                    ' result is an empty table, never Nothing.
                    da.Fill(dt)
                    ' Returning inside the Using blocks still disposes the adapter and the command
                    ' before the caller receives the table.
                    Return dt
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Rethrowing a thread abort as it is keeps it from being reported as a data error.
            ' Throw without an argument also preserves the original stack trace.
            Throw
        Catch ex As Exception
            ' Every other failure (a bad parameter name, a SQL error, a timeout, a closed or
            ' broken connection) becomes an ApplicationException. The original exception is kept
            ' as InnerException and its message is appended to the prefix.
            Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This routine provides a loosly-coupled means to obtain a populated DataTable.
    ''' </summary>
    ''' <param name="strOrderBy">String - ORDER BY clause.</param>
    ''' <param name="scConnection">SqlConnection - SqlConnection to use for fetching data.</param>
    ''' <param name="aspParams">SqlParameters - array of SqlParameters to decorate the WHERE clause.</param>
    ''' <returns>Populated clsDtImport object (a subclass of DataTable).</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtImport

        ' Builds the same WHERE clause as GetDataTable and then appends ORDER BY. The order of
        ' concatenation matters, because SQL requires ORDER BY to come after WHERE.
        Try

            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[Date], " & _
                "[Type], " & _
                "[Filename], " & _
                "[DBTimeStamp] " & _
                "FROM [Import]"

            For Each objParam As SqlClient.SqlParameter In aspParams

                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If

                lstWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)

            Next

            If lstWhere.Count > 0 Then
                strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' The ORDER BY text goes straight into the SQL because column names cannot be passed
            ' as SqlParameters. ValidateOrderBy is therefore the only check on it, and its
            ' exception is wrapped by the Catch like any other.
            ValidateOrderBy(strOrderBy)
            ' Example: strOrderBy "[Date] DESC" with "@Type" produces "... WHERE [Type] = @Type
            ' ORDER BY [Date] DESC". An empty, blank or Nothing value passes ValidateOrderBy but
            ' leaves ORDER BY with no column, which the server rejects, so callers must name at
            ' least one column.
            strSQL += " ORDER BY " & strOrderBy

            Using comm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                comm.CommandTimeout = 15
                comm.Parameters.AddRange(aspParams)
                Using da As New System.Data.SqlClient.SqlDataAdapter(comm)
                    Dim dt As New clsDtImport
                    da.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' This message carries the same "GetDataTable" prefix as the unsorted overload, so the
            ' text alone does not show which overload failed.
            Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This routine provides a loosly-coupled means to obtain a populated DataTable.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection - SqlConnection to use for fetching data.</param>
    ''' <param name="aspParams">SqlParameters - array of SqlParameters to decorate the WHERE clause.</param>
    ''' <returns>Populated clsDtImport object (a subclass of DataTable).</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtImport

        ' Works like GetDataTable except that the operator for each condition depends on the
        ' runtime type of the parameter's Value.
        Try

            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[Date], " & _
                "[Type], " & _
                "[Filename], " & _
                "[DBTimeStamp] " & _
                "FROM [Import]"

            For Each objParam As SqlClient.SqlParameter In aspParams

                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If

                ' A string value gets LIKE, so the caller supplies the wildcards. Example:
                ' "@Filename" with Value "%.csv" matches file names ending in ".csv". A string
                ' without % or _ behaves like equality, and a literal % or _ has to be escaped by
                ' the caller, for example as "[%]".
                If TypeOf (objParam.Value) Is String Then
                    lstWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & objParam.ParameterName)
                Else
                    ' Any non-string value uses "=", and so do Nothing and DBNull.Value, because
                    ' neither is a String. Under SQL Server's default null handling, "= NULL"
                    ' matches no row, so this path cannot select rows whose column is NULL.
                    lstWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)
                End If

            Next

            ' Example: "@Filename" = "a%" and "@Type" = 2 give " WHERE [Filename] LIKE @Filename
            ' AND [Type] = @Type", mixing both operators in parameter order.
            If lstWhere.Count > 0 Then
                strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using comm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                comm.CommandTimeout = 15
                comm.Parameters.AddRange(aspParams)
                Using da As New System.Data.SqlClient.SqlDataAdapter(comm)
                    Dim dt As New clsDtImport
                    da.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This routine provides a loosly-coupled means to obtain a populated DataTable.
    ''' </summary>
    ''' <param name="strOrderBy">String - ORDER BY clause.</param>
    ''' <param name="scConnection">SqlConnection - SqlConnection to use for fetching data.</param>
    ''' <param name="aspParams">SqlParameters - array of SqlParameters to decorate the WHERE clause.</param>
    ''' <returns>Populated clsDtImport object (a subclass of DataTable).</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtImport

        ' Combines the LIKE-or-equality filter of GetDataTableLike with the validated ORDER BY of
        ' GetDataTableSort.
        Try

            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[Date], " & _
                "[Type], " & _
                "[Filename], " & _
                "[DBTimeStamp] " & _
                "FROM [Import]"

            For Each objParam As SqlClient.SqlParameter In aspParams

                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If

                ' The operator is chosen per parameter, the same way as in GetDataTableLike, so
                ' strings get LIKE and everything else gets "=".
                If TypeOf (objParam.Value) Is String Then
                    lstWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & objParam.ParameterName)
                Else
                    lstWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)
                End If

            Next

            If lstWhere.Count > 0 Then
                strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Validation runs only after the WHERE clause has been built. A bad parameter name
            ' therefore fails before a bad ORDER BY, and both end in the same wrapped
            ' ApplicationException.
            ValidateOrderBy(strOrderBy)
            strSQL += " ORDER BY " & strOrderBy

            Using comm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                comm.CommandTimeout = 15
                comm.Parameters.AddRange(aspParams)
                Using da As New System.Data.SqlClient.SqlDataAdapter(comm)
                    Dim dt As New clsDtImport
                    da.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Fetch DataTable filtered by primary key.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection - SqlConnection to use for fetching data.</param>
    ''' <param name="intID">Integer - value of primary key.</param>
    ''' <returns>clsDtImport (subclass of DataTable) - DataTable.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal _
        intID As Integer) As clsDtImport

        ' Filters on [ID] with one integer parameter, so no name checking is needed. An ID with no
        ' row gives an empty table rather than an error.
        Try

            Dim strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[Date], " & _
                "[Type], " & _
                "[Filename], " & _
                "[DBTimeStamp] " & _
                "FROM [Import] WHERE [ID] = @ID"

            Using comm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                comm.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Integer argument, so the comparison
                ' with [ID] is made as an integer.
                comm.Parameters.AddWithValue("@ID", intID)
                Using da As New System.Data.SqlClient.SqlDataAdapter(comm)
                    Dim dt As New clsDtImport
                    da.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Fetch DataTable filtered by primary key.
    ''' </summary>
    ''' <param name="strOrderBy">String - ORDER BY clause.</param>
    ''' <param name="scConnection">SqlConnection - SqlConnection to use for fetching data.</param>
    ''' <param name="intID">Integer - value of primary key.</param>
    ''' <returns>clsDtImport (subclass of DataTable) - DataTable.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal _
        intID As Integer) As clsDtImport

        ' Validates the ORDER BY text before building the query. A rejected clause is wrapped by
        ' the Catch before any command is created.
        Try

            ValidateOrderBy(strOrderBy)

            ' The ORDER BY follows the single-key filter, so it only decides the order among
            ' however many rows share that ID.
            Dim strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[Date], " & _
                "[Type], " & _
                "[Filename], " & _
                "[DBTimeStamp] " & _
                "FROM [Import] WHERE [ID] = @ID" & _
                " ORDER BY " & strOrderBy

            Using comm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                comm.CommandTimeout = 15
                comm.Parameters.AddWithValue("@ID", intID)
                Using da As New System.Data.SqlClient.SqlDataAdapter(comm)
                    Dim dt As New clsDtImport
                    da.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try

    End Function
#End Region
#Region "Public Methods: GetDataSet"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This routine provides a loosly-coupled means to obtain a populated DataSet.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection - SqlConnection to use for fetching data.</param>
    ''' <returns>Populated clsDsImport object (a subclass of DataSet).</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsImport

        ' Returns every row of Import with no filter. The whole read must finish within the
        ' 15-second timeout.
        Try

            Dim strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[Date], " & _
                "[Type], " & _
                "[Filename], " & _
                "[DBTimeStamp] " & _
                "FROM [Import]"

            Using comm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                comm.CommandTimeout = 15
                Using da As New System.Data.SqlClient.SqlDataAdapter(comm)
                    Dim ds As New clsDsImport
                    ' Fill writes into the DataSet table named "Import". It uses a table of that
                    ' name if clsDsImport already has one, and otherwise creates it, so callers
                    ' should read the rows from ds.Tables("Import").
                    da.Fill(ds, "Import")
                    Return ds
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' This is the DataSet counterpart of the wrapping above, with a "GetDataSet" prefix
            ' shared by every DataSet overload.
            Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This routine provides a loosly-coupled means to obtain a populated DataSet.
    ''' </summary>
    ''' <param name="strOrderBy">String - ORDER BY clause.</param>
    ''' <param name="scConnection">SqlConnection - SqlConnection to use for fetching data.</param>
    ''' <returns>Populated clsDsImport object (a subclass of DataSet).</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsImport

        ' Unfiltered read of the whole table, sorted by the caller's validated ORDER BY text.
        Try

            ' Example: "Filename, ID" passes validation, while "LEN(Filename)" is rejected because
            ' parentheses are outside the allowed pattern.
            ValidateOrderBy(strOrderBy)

            Dim strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[Date], " & _
                "[Type], " & _
                "[Filename], " & _
                "[DBTimeStamp] " & _
                "FROM [Import]" & _
                " ORDER BY " & strOrderBy

            Using comm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                comm.CommandTimeout = 15
                Using da As New System.Data.SqlClient.SqlDataAdapter(comm)
                    Dim ds As New clsDsImport
                    ' Rows are loaded into the "Import" table in the order the server returns
                    ' them, so the ORDER BY decides their row order in the DataSet.
                    da.Fill(ds, "Import")
                    Return ds
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This routine provides a loosly-coupled means to obtain a populated DataSet.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection - SqlConnection to use for fetching data.</param>
    ''' <param name="aspParams">SqlParameters - array of SqlParameters to decorate the WHERE clause.</param>
    ''' <returns>Populated clsDsImport object (a subclass of DataSet).</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsImport

        ' Builds the same AND-joined equality filter as the parameter-array GetDataTable, but
        ' fills a clsDsImport under the table name "Import".
        Try

            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[Date], " & _
                "[Type], " & _
                "[Filename], " & _
                "[DBTimeStamp] " & _
                "FROM [Import]"

            For Each objParam As SqlClient.SqlParameter In aspParams

                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If

                ' Example: "@ID" gives "[ID] = @ID". The name without its '@' must match a column
                ' of Import, or the server reports an invalid column.
                lstWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)

            Next

            If lstWhere.Count > 0 Then
                strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using comm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                comm.CommandTimeout = 15
                ' The parameter objects now belong to this command, so the same SqlParameter
                ' instances should not be passed to another call.
                comm.Parameters.AddRange(aspParams)
                Using da As New System.Data.SqlClient.SqlDataAdapter(comm)
                    Dim ds As New clsDsImport
                    da.Fill(ds, "Import")
                    Return ds
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This routine provides a loosly-coupled means to obtain a populated DataSet.
    ''' </summary>
    ''' <param name="strOrderBy">String - ORDER BY clause.</param>
    ''' <param name="scConnection">SqlConnection - SqlConnection to use for fetching data.</param>
    ''' <param name="aspParams">SqlParameters - array of SqlParameters to decorate the WHERE clause.</param>
    ''' <returns>Populated clsDsImport object (a subclass of DataSet).</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsImport

        ' Equality filter plus validated ORDER BY, filling a clsDsImport.
        Try

            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[Date], " & _
                "[Type], " & _
                "[Filename], " & _
                "[DBTimeStamp] " & _
                "FROM [Import]"

            For Each objParam As SqlClient.SqlParameter In aspParams

                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If

                lstWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)

            Next

            If lstWhere.Count > 0 Then
                strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Validation sits after the WHERE loop, so a parameter without '@' is reported before
            ' a bad ORDER BY.
            ValidateOrderBy(strOrderBy)
            strSQL += " ORDER BY " & strOrderBy

            Using comm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                comm.CommandTimeout = 15
                comm.Parameters.AddRange(aspParams)
                Using da As New System.Data.SqlClient.SqlDataAdapter(comm)
                    Dim ds As New clsDsImport
                    da.Fill(ds, "Import")
                    Return ds
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This routine provides a loosly-coupled means to obtain a populated DataSet.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection - SqlConnection to use for fetching data.</param>
    ''' <param name="aspParams">SqlParameters - array of SqlParameters to decorate the WHERE clause.</param>
    ''' <returns>Populated clsDsImport object (a subclass of DataSet).</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsImport

        ' Same type-driven choice between LIKE and "=" as GetDataTableLike, with the result
        ' delivered as a clsDsImport.
        Try

            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[Date], " & _
                "[Type], " & _
                "[Filename], " & _
                "[DBTimeStamp] " & _
                "FROM [Import]"

            For Each objParam As SqlClient.SqlParameter In aspParams

                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If

                ' Only a value whose runtime type is String switches to LIKE. A string held in a
                ' parameter whose Value is of another type, such as a Char array, gets "=".
                If TypeOf (objParam.Value) Is String Then
                    lstWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & objParam.ParameterName)
                Else
                    lstWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)
                End If

            Next

            If lstWhere.Count > 0 Then
                strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using comm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                comm.CommandTimeout = 15
                comm.Parameters.AddRange(aspParams)
                Using da As New System.Data.SqlClient.SqlDataAdapter(comm)
                    Dim ds As New clsDsImport
                    da.Fill(ds, "Import")
                    Return ds
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This routine provides a loosly-coupled means to obtain a populated DataSet.
    ''' </summary>
    ''' <param name="strOrderBy">String - ORDER BY clause.</param>
    ''' <param name="scConnection">SqlConnection - SqlConnection to use for fetching data.</param>
    ''' <param name="aspParams">SqlParameters - array of SqlParameters to decorate the WHERE clause.</param>
    ''' <returns>Populated clsDsImport object (a subclass of DataSet).</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsImport

        ' LIKE-or-equality filter followed by the validated ORDER BY, filling a clsDsImport.
        Try

            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[Date], " & _
                "[Type], " & _
                "[Filename], " & _
                "[DBTimeStamp] " & _
                "FROM [Import]"

            For Each objParam As SqlClient.SqlParameter In aspParams

                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If

                ' Strings get LIKE with caller-supplied wildcards; every other value, including
                ' Nothing, gets "=".
                If TypeOf (objParam.Value) Is String Then
                    lstWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & objParam.ParameterName)
                Else
                    lstWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)
                End If

            Next

            If lstWhere.Count > 0 Then
                strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' The ORDER BY is appended after the WHERE clause, which SQL requires.
            ValidateOrderBy(strOrderBy)
            strSQL += " ORDER BY " & strOrderBy

            Using comm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                comm.CommandTimeout = 15
                comm.Parameters.AddRange(aspParams)
                Using da As New System.Data.SqlClient.SqlDataAdapter(comm)
                    Dim ds As New clsDsImport
                    da.Fill(ds, "Import")
                    Return ds
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Fetch DataSet filtered by primary key.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection - SqlConnection to use for fetching data.</param>
    ''' <param name="intID">Integer - value of primary key.</param>
    ''' <returns>clsDsImport (subclass of DataSet) - DataSet.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal _
        intID As Integer) As clsDsImport

        ' Key lookup that fills the DataSet's "Import" table. An unknown ID leaves that table with
        ' zero rows.
        Try

            Dim strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[Date], " & _
                "[Type], " & _
                "[Filename], " & _
                "[DBTimeStamp] " & _
                "FROM [Import] WHERE [ID] = @ID"

            Using comm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                comm.CommandTimeout = 15
                ' The single "@ID" parameter is created here, so no caller-supplied name is
                ' checked or reused.
                comm.Parameters.AddWithValue("@ID", intID)
                Using da As New System.Data.SqlClient.SqlDataAdapter(comm)
                    Dim ds As New clsDsImport
                    da.Fill(ds, "Import")
                    Return ds
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try

    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Fetch DataSet filtered by primary key.
    ''' </summary>
    ''' <param name="strOrderBy">String - ORDER BY clause.</param>
    ''' <param name="scConnection">SqlConnection - SqlConnection to use for fetching data.</param>
    ''' <param name="intID">Integer - value of primary key.</param>
    ''' <returns>clsDsImport (subclass of DataSet) - DataSet.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal _
        intID As Integer) As clsDsImport

        ' Validates the ORDER BY text first, then runs the key lookup with that order appended.
        Try

            ValidateOrderBy(strOrderBy)

            ' Example: intID 5 with "[Date]" runs "... FROM [Import] WHERE [ID] = @ID ORDER BY
            ' [Date]" with @ID = 5.
            Dim strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[Date], " & _
                "[Type], " & _
                "[Filename], " & _
                "[DBTimeStamp] " & _
                "FROM [Import] WHERE [ID] = @ID" & _
                " ORDER BY " & strOrderBy

            Using comm As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
                comm.CommandTimeout = 15
                comm.Parameters.AddWithValue("@ID", intID)
                Using da As New System.Data.SqlClient.SqlDataAdapter(comm)
                    Dim ds As New clsDsImport
                    da.Fill(ds, "Import")
                    Return ds
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try

    End Function
#End Region

    ''' <summary>
    ''' Rejects ORDER BY clauses holding anything but column names, brackets, commas, dots and spaces.
    ''' </summary>
    Private Shared Sub ValidateOrderBy(ByVal strOrderBy As String)
        ' Accepts a comma-separated list in which each item is a bare word or a bracketed name of
        ' word characters and spaces, optionally dot-qualified, and optionally followed by ASC or
        ' DESC in any letter case. For example, "[dbo].[Import].[Date] desc, ID" passes, while
        ' "Date;x", "ID DESC NULLS" and "[Date]]" fail. The entire pattern is optional, so an
        ' empty or blank string passes, and Nothing skips the check altogether.
        If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
    End Sub
End Class
