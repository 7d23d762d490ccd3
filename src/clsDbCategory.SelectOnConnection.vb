' Reads rows of the Category table through a connection the caller supplies and returns them as a
' typed row (clsDrCategory), table (clsDtCategory) or dataset (clsDsCategory). Every method
' selects the same six columns. The variants differ in how they narrow the rows: by no filter, by
' an ID, by an equality WHERE clause built from SqlParameter names, or by a LIKE variant of that
' clause. Some also append caller-supplied ORDER BY text. Each method builds a SqlCommand with a
' 15-second timeout and fills the result through a SqlDataAdapter. Any failure other than
' ThreadAbortException is wrapped in an ApplicationException that keeps the original as its inner
' exception. The connection is not opened or closed here, so Fill opens a closed connection and
' closes it again, and leaves an already open connection open.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCategory

#Region " Auto-Generated Additions "
    'DO NOT MODIFY THIS REGION MANUALLY

#Region "Shared Functions"

    ''' <summary>
    ''' Returns the first Category row whose ID equals intID, or Nothing when no row matches, so
    ''' callers must test for Nothing rather than expect an exception.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
            ByVal intID As Integer) As clsDrCategory

        ' Stays Nothing unless the fill below returns at least one row.
        Dim drReturn As clsDrCategory = Nothing

        ' The ID travels as the @ID parameter, so only the ORDER BY variants put caller text
        ' straight into the SQL.
        Dim strSQL As String = _
                "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], " & _
                "[DBTimeStamp] " & _
                "FROM [Category] " & _
                "WHERE [ID] = @ID"

        Try
            Using scmCommand As New SqlCommand(strSQL, scConnection)
                ' A query that runs past 15 seconds raises a SqlException, which the general
                ' handler below wraps like any other failure.
                scmCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                scmCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    ' The typed table supplies the column schema; Fill matches the result columns
                    ' to it by name.
                    Using dt As New clsDtCategory
                        sdaAdapter.Fill(dt)
                        ' Only the first row is kept if several share the ID. The DirectCast
                        ' relies on clsDtCategory producing clsDrCategory rows; any other row type
                        ' raises InvalidCastException, which is wrapped below.
                        If dt.Rows.Count > 0 Then _
                                drReturn = DirectCast(dt.Rows(0), clsDrCategory)
                    End Using
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so that it reaches callers with its own type
            ' instead of being wrapped in an ApplicationException.
            Throw

        Catch ex As Exception
            ' The message is prefixed with the method and table name and the original exception is
            ' kept as InnerException, so callers catching ApplicationException can still inspect
            ' the SqlException.
            Throw New ApplicationException( _
                    "clsDbCategory.GetDataRow: Error retrieving data from " & _
                    "table ""Category"": " & ex.Message, ex)
        End Try

        ' Reached both on a match and on no match; in the second case the result is Nothing.
        Return drReturn

    End Function

    ''' <summary>
    ''' Returns every Category row, unfiltered, in whatever order the server produces, since there
    ''' is no ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection _
            As SqlConnection) As clsDtCategory

        Dim strSQL As String = _
                "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], " & _
                "[DBTimeStamp] " & _
                "FROM [Category]"

        Try
            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    ' The Return inside the Using blocks disposes the command and adapter but not
                    ' this table, which becomes the caller's to own.
                    Dim dtReturn = New clsDtCategory
                    sdaAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbCategory.GetDataTable: Error retrieving data " & _
                    "from table ""Category"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' strOrderBy is placed verbatim after ORDER BY, for example "[Name] DESC, [ID]" gives "...
    ''' FROM [Category] ORDER BY [Name] DESC, [ID]". An empty string leaves a bare ORDER BY, which
    ''' fails on the server and is wrapped as an ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection) As clsDtCategory

        Dim strSQL As String = _
                "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], " & _
                "[DBTimeStamp] " & _
                "FROM [Category] " & _
                "ORDER BY " & strOrderBy

        Try
            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dtReturn = New clsDtCategory
                    ' Same fill-and-return pattern as GetDataTable; the returned table holds the
                    ' rows in the requested order.
                    sdaAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbCategory.GetDataTable: Error retrieving data " & _
                    "from table ""Category"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDtCategory

        Try
            ' Collects one condition per parameter; the conditions are joined with AND, so a row
            ' must satisfy every one.
            Dim alWhere As New List(Of String)

            Dim strSQL As String = _
                "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], " & _
                "[DBTimeStamp] " & _
                "FROM [Category]"

            '   add where clause
            For Each spParam As SqlParameter In aspParams
                ' This exception is raised inside the Try, so the general handler catches it and
                ' wraps it again. Callers therefore see an outer ApplicationException whose inner
                ' exception carries this message.
                If Not spParam.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                ' Trim strips @ from both ends of the name. "@Name" becomes [Name] = @Name, and
                ' the same parameter object then supplies the value.
                alWhere.Add("[" & _
                        spParam.ParameterName.Trim("@"c) & "] = " & _
                        spParam.ParameterName)
            Next
            ' Join is the Visual Basic runtime function; with no parameters the query keeps no
            ' WHERE and returns the whole table.
            If alWhere.Count > 0 Then _
                    strSQL &= " WHERE " & Join(alWhere.ToArray, " AND ")

            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached to this command. ADO.NET lets
                ' a SqlParameter belong to only one parameter collection at a time.
                scmCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dtReturn = New clsDtCategory
                    sdaAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbCategory.GetDataTable: Error retrieving data " & _
                    "from table ""Category"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the equality filter of the ParamArray GetDataTable with the verbatim ORDER BY text
    ''' of GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDtCategory

        Try
            Dim alWhere As New List(Of String)

            Dim strSQL As String = _
                "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], " & _
                "[DBTimeStamp] " & _
                "FROM [Category]"

            '   add where clause
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                alWhere.Add("[" & _
                        spParam.ParameterName.Trim("@"c) & "] = " & _
                        spParam.ParameterName)
            Next
            If alWhere.Count > 0 Then _
                    strSQL &= " WHERE " & Join(alWhere.ToArray, " AND ")

            ' Appended only after any WHERE clause, because SQL requires ORDER BY to follow the
            ' filter. It is added even when there are no parameters, so a sorted full table comes
            ' back in that case.
            strSQL &= " ORDER BY " & strOrderBy
            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dtReturn = New clsDtCategory
                    sdaAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbCategory.GetDataTable: Error retrieving data " & _
                    "from table ""Category"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDtCategory

        Try
            Dim alWhere As New List(Of String)

            Dim strSQL As String = _
                "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], " & _
                "[DBTimeStamp] " & _
                "FROM [Category]"

            '   add where clause
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)

                ' The test looks at the runtime Value, not the declared SqlDbType. A Nothing or
                ' DBNull value is not a String and falls to the = branch.
                If TypeOf spParam.Value Is String Then
                    alWhere.Add("[" & _
                            spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                            spParam.ParameterName)
                Else
                    ' Numeric and other non-string values keep an exact comparison, because LIKE
                    ' is meant for text patterns.
                    alWhere.Add("[" & _
                            spParam.ParameterName.Trim("@"c) & "] = " & _
                            spParam.ParameterName)
                End If
            Next
            ' With no parameters there is no WHERE, so the result is the whole table, the same as
            ' the unfiltered GetDataTable.
            If alWhere.Count > 0 Then _
                    strSQL &= " WHERE " & Join(alWhere.ToArray, " AND ")

            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dtReturn = New clsDtCategory
                    sdaAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbCategory.GetDataTable: Error retrieving data " & _
                    "from table ""Category"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDtCategory

        Try
            Dim alWhere As New List(Of String)

            Dim strSQL As String = _
                "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], " & _
                "[DBTimeStamp] " & _
                "FROM [Category]"

            '   add where clause
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)

                If TypeOf spParam.Value Is String Then
                    alWhere.Add("[" & _
                            spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                            spParam.ParameterName)
                Else
                    alWhere.Add("[" & _
                            spParam.ParameterName.Trim("@"c) & "] = " & _
                            spParam.ParameterName)
                End If
            Next
            If alWhere.Count > 0 Then _
                    strSQL &= " WHERE " & Join(alWhere.ToArray, " AND ")

            ' Placed after the WHERE clause for the same ordering reason as the equality sort
            ' variant.
            strSQL &= " ORDER BY " & strOrderBy
            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dtReturn = New clsDtCategory
                    sdaAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbCategory.GetDataTable: Error retrieving data " & _
                    "from table ""Category"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same query as GetDataRow, but the result is a table. A missing ID gives an empty table
    ''' rather than Nothing, so callers test Rows.Count.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
            ByVal intID As Integer) As clsDtCategory

        Dim strSQL As String = _
                "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], " & _
                "[DBTimeStamp] " & _
                "FROM [Category] " & _
                "WHERE [ID] = @ID"

        Try
            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                ' Same int parameter typing as in GetDataRow.
                scmCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dtReturn = New clsDtCategory
                    sdaAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbCategory.GetDataTable: Error retrieving data " & _
                    "from table ""Category"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Integer) As clsDtCategory

        Dim strSQL As String = _
                "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], " & _
                "[DBTimeStamp] " & _
                "FROM [Category] " & _
                "WHERE [ID] = @ID " & _
                "ORDER BY " & strOrderBy

        Try
            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dtReturn = New clsDtCategory
                    sdaAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbCategory.GetDataTable: Error retrieving data " & _
                    "from table ""Category"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns all Category rows inside a typed dataset instead of a bare table, for callers that
    ''' bind to or merge datasets.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) _
            As clsDsCategory

        Dim strSQL As String = _
                "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], " & _
                "[DBTimeStamp] " & _
                "FROM [Category]"

        Try
            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsReturn = New clsDsCategory
                    ' Naming the source table "Category" makes Fill load rows into the dataset's
                    ' table of that name. Fill creates such a table if the dataset does not
                    ' already contain one.
                    sdaAdapter.Fill(dsReturn, "Category")
                    Return dsReturn
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbCategory.GetDataSet: Error retrieving data " & _
                    "from table ""Category"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Dataset counterpart of GetDataTableSort. The ORDER BY text is concatenated directly into the
    ''' SQL, so it must be valid T-SQL for the Category columns.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection) _
            As clsDsCategory

        Dim strSQL As String = _
                "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], " & _
                "[DBTimeStamp] " & _
                "FROM [Category] " & _
                "ORDER BY " & strOrderBy

        Try
            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsReturn = New clsDsCategory
                    ' Fills the "Category" table just as GetDataSet does, with rows in the
                    ' requested order.
                    sdaAdapter.Fill(dsReturn, "Category")
                    Return dsReturn
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbCategory.GetDataSet: Error retrieving data " & _
                    "from table ""Category"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Dataset counterpart of the ParamArray GetDataTable. It uses the same @-prefix check, the
    ''' same name-to-column mapping and the same AND-joined equality conditions.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDsCategory

        Try
            Dim alWhere As New List(Of String)

            Dim strSQL As String = _
                "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], " & _
                "[DBTimeStamp] " & _
                "FROM [Category]"

            '   add where clause
            For Each spParam As SqlParameter In aspParams
                ' As in the table variants, this exception is caught by the general handler and
                ' wrapped again, so it surfaces as the inner exception.
                If Not spParam.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                alWhere.Add("[" & _
                        spParam.ParameterName.Trim("@"c) & "] = " & _
                        spParam.ParameterName)
            Next
            If alWhere.Count > 0 Then _
                    strSQL &= " WHERE " & Join(alWhere.ToArray, " AND ")

            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                ' The caller's parameters are attached directly, so their names must match the
                ' @names written into the WHERE clause above. Both are taken from the same
                ' ParameterName, which keeps them matched.
                scmCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsReturn = New clsDsCategory
                    sdaAdapter.Fill(dsReturn, "Category")
                    Return dsReturn
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbCategory.GetDataSet: Error retrieving data " & _
                    "from table ""Category"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Dataset counterpart of the filtered and sorted GetDataTableSort: equality WHERE built from
    ''' the parameters, then ORDER BY with the caller's text.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDsCategory

        Try
            Dim alWhere As New List(Of String)

            Dim strSQL As String = _
                "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], " & _
                "[DBTimeStamp] " & _
                "FROM [Category]"

            '   add where clause
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                alWhere.Add("[" & _
                        spParam.ParameterName.Trim("@"c) & "] = " & _
                        spParam.ParameterName)
            Next
            If alWhere.Count > 0 Then _
                    strSQL &= " WHERE " & Join(alWhere.ToArray, " AND ")

            ' Added after the WHERE clause and regardless of whether any parameters were given.
            strSQL &= " ORDER BY " & strOrderBy
            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsReturn = New clsDsCategory
                    sdaAdapter.Fill(dsReturn, "Category")
                    Return dsReturn
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbCategory.GetDataSet: Error retrieving data " & _
                    "from table ""Category"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Dataset counterpart of GetDataTableLike, with LIKE for string values and = for everything
    ''' else. There is no sorted dataset version of the LIKE filter, so callers needing order must
    ''' sort the returned table themselves.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDsCategory

        Try
            Dim alWhere As New List(Of String)

            Dim strSQL As String = _
                "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], " & _
                "[DBTimeStamp] " & _
                "FROM [Category]"

            '   add where clause
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)

                ' Decided per parameter, so one call can mix LIKE on text columns with = on
                ' numeric columns, all joined by AND.
                If TypeOf spParam.Value Is String Then
                    alWhere.Add("[" & _
                            spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                            spParam.ParameterName)
                Else
                    alWhere.Add("[" & _
                            spParam.ParameterName.Trim("@"c) & "] = " & _
                            spParam.ParameterName)
                End If
            Next
            If alWhere.Count > 0 Then _
                    strSQL &= " WHERE " & Join(alWhere.ToArray, " AND ")

            Using scmCommand As New SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    ' Filled under the "Category" table name as in the other dataset methods; the
                    ' caller owns and disposes the returned dataset.
                    Dim dsReturn = New clsDsCategory
                    sdaAdapter.Fill(dsReturn, "Category")
                    Return dsReturn
                End Using
            End Using
        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbCategory.GetDataSet: Error retrieving data " & _
                    "from table ""Category"": " & ex.Message, ex)
        End Try

    End Function

#End Region ' Shared Functions

#End Region

End Class
