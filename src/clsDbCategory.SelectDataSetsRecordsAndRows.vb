' Reads rows of the Category table, either into a new clsDsCategory or as a single first row, by
' building one SELECT over its six columns. The parameterised overloads turn each SqlParameter
' into a WHERE test on the column named by the parameter name without its '@', joined with AND.
' The Like variants use LIKE for string values, and the Sort variants append ORDER BY text
' supplied by the caller. The dataset and record methods open their own connection from
' Settings.RmsConnectionString, while the GetDataRow methods run on a connection the caller passes
' in. Every method wraps a failure in an ApplicationException that carries the original as
' InnerException, except ThreadAbortException, which passes through as it is.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Partial Friend NotInheritable Class clsDbCategory

    ''' <summary>
    ''' Get all Categorys filtering with parameters
    ''' </summary>
    ''' <param name="aspParams">Parameters to use for filtering</param>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsCategory

        ' The Try covers the validation as well as the query. So the ApplicationException for a
        ' bad parameter name below is itself caught by the general handler and rethrown wrapped,
        ' with the method prefix placed in front of its message.
        Try

            'Construct Sql
            Dim colsWhere As New List(Of String)

            ' The column list is fixed and is the same in every query here, so the filled Category
            ' table has these six columns whatever filter is used.
            Dim strSql As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            ' Each parameter name must be the column name with an '@' prefix. For example,
            ' @DepartmentID with value 3 and @Code with value "A1" produce WHERE [DepartmentID] =
            ' @DepartmentID AND [Code] = @Code. Names are not checked against the table, so an
            ' unknown column only fails when SQL Server runs the query.
            For Each p As SqlParameter In aspParams
                ' The check runs before any connection is opened, so a missing '@' stops the call
                ' without touching the database.
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name to form the bracketed column. Only
                ' the parameter name goes into the text; the value travels as a bound parameter.
                colsWhere.Add("[" & p.ParameterName.Trim("@") & "] = " & p.ParameterName)
            Next
            ' With no parameters the list stays empty, no WHERE is added, and the whole table is
            ' loaded.
            If colsWhere.Count > 0 Then
                strSql &= " WHERE " & Join(colsWhere.ToArray, " AND ")
            End If

            'Execute query
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened before Fill. The adapter leaves an already open
                ' connection as it found it, so the Close below and the end of the Using block are
                ' what release it.
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, scConnection)
                    ' Fifteen seconds, half the SqlCommand default of 30. A slower query raises a
                    ' timeout SqlException, which the general handler wraps.
                    cmdSelect.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached, so their names must
                    ' match the placeholders built above. Two parameters with the same name make
                    ' SQL Server reject the batch for declaring the variable twice.
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        ' A fresh clsDsCategory is created on each call, and Fill adds rows to its
                        ' table named "Category". With no matches that table is empty, but the
                        ' dataset is still returned.
                        GetDataSet = New clsDsCategory()
                        sdaAdapter.Fill(GetDataSet, "Category")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Rethrown unchanged so that an aborting thread is not reported as a data error by the
            ' handler below.
            Throw

        Catch ex As Exception
            ' The inner exception keeps the SqlException or the validation error, so callers that
            ' need the server error number must read InnerException.
            Throw New ApplicationException("clsDbCategory.GetDataSet: Error retrieving data from table ""Category"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Get all Categorys filtering with parameters
    ''' </summary>
    ''' <param name="aspParams">Parameters to use for filtering</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsCategory

        ' Builds the same filter as GetDataSet(ParamArray) and then adds a sort. The order text
        ' comes first in the argument list, so the filter parameters can stay a ParamArray.
        Try

            'Construct Sql
            Dim colsWhere As New List(Of String)

            Dim strSql As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                colsWhere.Add("[" & p.ParameterName.Trim("@") & "] = " & p.ParameterName)
            Next
            If colsWhere.Count > 0 Then
                strSql &= " WHERE " & Join(colsWhere.ToArray, " AND ")
            End If
            ' strOrderBy is appended as it stands after any WHERE clause, so it must be valid
            ' ORDER BY text such as "[Name] DESC, [ID]". It is never bound as a parameter, and any
            ' syntax error in it surfaces only at execution, wrapped by the handler below.
            strSql &= " ORDER BY " & strOrderBy

            'Execute query
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, scConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetDataSetSort = New clsDsCategory()
                        sdaAdapter.Fill(GetDataSetSort, "Category")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.GetDataSet: Error retrieving data from table ""Category"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Get all Categorys filtering with parameters
    ''' </summary>
    ''' <param name="aspParams">Parameters to use for filtering</param>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsCategory

        Try

            'Construct Sql
            Dim colsWhere As New List(Of String)

            Dim strSql As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' Only values whose runtime type is String get LIKE, so wildcards such as '%' or
                ' '_' must already be in the value. For example, "Bev%" matches names starting
                ' with Bev, while a string with no wildcard acts much like an equality test.
                If TypeOf (p.Value) Is String Then
                    colsWhere.Add("[" & p.ParameterName.Trim("@") & "] LIKE " & p.ParameterName)
                Else
                    ' Numbers, dates, DBNull and Nothing fall here and are compared with '='. A
                    ' DBNull value compared with '=' matches no rows under ANSI_NULLS.
                    colsWhere.Add("[" & p.ParameterName.Trim("@") & "] = " & p.ParameterName)
                End If
            Next
            If colsWhere.Count > 0 Then
                strSql &= " WHERE " & Join(colsWhere.ToArray, " AND ")
            End If

            'Execute query
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, scConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetDataSetLike = New clsDsCategory()
                        sdaAdapter.Fill(GetDataSetLike, "Category")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.GetDataSet: Error retrieving data from table ""Category"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Get all Categorys filtering with parameters
    ''' </summary>
    ''' <param name="aspParams">Parameters to use for filtering</param>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsCategory

        Try

            'Construct Sql
            Dim colsWhere As New List(Of String)

            Dim strSql As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                If TypeOf (p.Value) Is String Then
                    colsWhere.Add("[" & p.ParameterName.Trim("@") & "] LIKE " & p.ParameterName)
                Else
                    colsWhere.Add("[" & p.ParameterName.Trim("@") & "] = " & p.ParameterName)
                End If
            Next
            If colsWhere.Count > 0 Then
                strSql &= " WHERE " & Join(colsWhere.ToArray, " AND ")
            End If
            ' Combines the LIKE filter with the order text. For example, @Name = "B%" with
            ' strOrderBy "[Code]" gives ... WHERE [Name] LIKE @Name ORDER BY [Code].
            strSql &= " ORDER BY " & strOrderBy

            'Execute query
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, scConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetDataSetLikeSort = New clsDsCategory()
                        sdaAdapter.Fill(GetDataSetLikeSort, "Category")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.GetDataSet: Error retrieving data from table ""Category"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Get Category record by ID
    ''' </summary>
    ''' <param name="intID">Key value to use to return matching record</param>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsCategory

        ' A call with a single Integer binds to this overload rather than the ParamArray one.
        ' GetDataSet() with no arguments binds to the ParamArray version and loads every row.
        Try

            'Construct Sql
            Dim strSql As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category] WHERE [ID] = @ID"

            'Execute query
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, scConnection)
                    cmdSelect.CommandTimeout = 15
                    ' AddWithValue infers an int parameter from the Integer argument. The query
                    ' text is fixed, so only the ID value changes between calls.
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetDataSet = New clsDsCategory()
                        sdaAdapter.Fill(GetDataSet, "Category")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.GetDataSet: Error retrieving data from table ""Category"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Get Category record by ID
    ''' </summary>
    ''' <param name="intID">Key value to use to return matching record</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsCategory

        ' Filters on [ID] = @ID and appends strOrderBy as it stands. The ordering only affects the
        ' result when more than one row shares that ID.
        Try

            'Construct Sql
            Dim strSql As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category] WHERE [ID] = @ID ORDER BY " & strOrderBy

            'Execute query
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, scConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetDataSetSort = New clsDsCategory()
                        sdaAdapter.Fill(GetDataSetSort, "Category")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.GetDataSet: Error retrieving data from table ""Category"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Get Category record by ID
    ''' </summary>
    ''' <param name="intID">Key value to use to return matching record</param>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsCategory

        ' Although it returns a whole clsDsCategory, this runs the same ID query as
        ' GetDataSet(Integer); only the method name in the wrapped message differs.
        Try

            'Construct Sql
            Dim strSql As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category] WHERE [ID] = @ID"

            'Execute query
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, scConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetRecord = New clsDsCategory()
                        sdaAdapter.Fill(GetRecord, "Category")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.GetRecord: Error retrieving data from table ""Category"": " & ex.Message, ex)
        End Try
        
    End Function


    ''' <summary>
    ''' Get Category record by ID
    ''' </summary>
    ''' <param name="aspParams">Parameters to use for filtering</param>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsCategory

        ' Uses the same equality filter as GetDataSet(ParamArray) and loads every matching row,
        ' not just one. A caller wanting a single record must pass a filter that identifies only
        ' one row.
        Try
            'Construct Sql
            Dim colsWhere As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                colsWhere.Add("[" & p.ParameterName.Trim("@") & "] = " & p.ParameterName)
            Next
            If colsWhere.Count > 0 Then
                strSql &= " WHERE " & Join(colsWhere.ToArray, " AND ")
            End If

            'Execute query
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, scConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetRecord = New clsDsCategory()
                        sdaAdapter.Fill(GetRecord, "Category")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.GetRecord: Error retrieving data from table ""Category"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Get Category record by ID
    ''' </summary>
    ''' <param name="aspParams">Parameters to use for filtering</param>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsCategory

        ' Like GetRecord(ParamArray), but string values become LIKE tests, so a pattern can load
        ' many rows into the returned dataset.
        Try
            'Construct Sql
            Dim colsWhere As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                If TypeOf (p.Value) Is String Then
                    colsWhere.Add("[" & p.ParameterName.Trim("@") & "] LIKE " & p.ParameterName)
                Else
                    colsWhere.Add("[" & p.ParameterName.Trim("@") & "] = " & p.ParameterName)
                End If
            Next
            If colsWhere.Count > 0 Then
                strSql &= " WHERE " & Join(colsWhere.ToArray, " AND ")
            End If

            'Execute query
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, scConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetRecordLike = New clsDsCategory()
                        sdaAdapter.Fill(GetRecordLike, "Category")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.GetRecord: Error retrieving data from table ""Category"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Populate dataset with only the table's structure for use in building queries and saving data into a dataset table
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDbCategory.clsDrCategory
        ' Preset to Nothing so that an empty result returns Nothing instead of a row; callers must
        ' check for it.
        GetDataRow = Nothing
        ' Unlike the dataset methods, this runs on the caller's connection and neither opens nor
        ' closes it here. Fill opens a closed connection for the fill and closes it again, and
        ' leaves an open one open.
        Try
            'Construct Sql
            Dim strSql As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            'Execute query
            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
                    Using dtCategory As New clsDbCategory.clsDtCategory()
                        sdaAdapter.Fill(dtCategory)
                        ' With no WHERE or ORDER BY, Rows(0) is whichever Category row the server
                        ' returns first. The result is one row of the table, or Nothing when the
                        ' table is empty.
                        If dtCategory.Rows.Count > 0 Then GetDataRow = dtCategory.Rows(0)
                    End Using
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.GetDataRow: Error retrieving data from table ""Category"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Populate dataset with all records based on specified search criteria for use in building queries and saving data into a dataset table
    ''' </summary>
    ''' <param name="aspParams">Parameters to use for filtering</param>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbCategory.clsDrCategory
        ' Starts as Nothing, so a filter that matches nothing yields Nothing rather than an
        ' exception.
        GetDataRow = Nothing
        Try
            'Construct Sql
            Dim colsWhere As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            ' The WHERE text is built by the same name-to-column rule as GetDataSet, so @ID = 7
            ' gives WHERE [ID] = @ID.
            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                colsWhere.Add("[" & p.ParameterName.Trim("@") & "] = " & p.ParameterName)
            Next
            If colsWhere.Count > 0 Then
                strSql &= " WHERE " & Join(colsWhere.ToArray, " AND ")
            End If

            'Execute query
            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                ' The caller's parameters are bound to a command on the caller's connection. That
                ' connection's state is unchanged afterwards, as described for the first
                ' GetDataRow.
                cmdSelect.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
                    Using dtCategory As New clsDbCategory.clsDtCategory()
                        sdaAdapter.Fill(dtCategory)
                        ' All matches are loaded but only the first is returned. With no ORDER BY,
                        ' which of several matches comes first depends on the server.
                        If dtCategory.Rows.Count > 0 Then GetDataRow = dtCategory.Rows(0)
                    End Using
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.GetDataRow: Error retrieving data from table ""Category"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Populate dataset with all records based on specified search criteria for use in building queries and saving data into a dataset table
    ''' </summary>
    ''' <param name="aspParams">Parameters to use for filtering</param>
    ''' <remarks>This is likely to return a record despite the fact that an identity value was not used to return it. This in interesting, but not very useful except for on a custom primary key maybe. Make sure the value you are filtering by is supposed to be unique.</remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbCategory.clsDrCategory
        ' Returns Nothing when nothing matches. With LIKE on strings, a pattern such as "A%" can
        ' match many rows, and only the first is kept.
        GetDataRowLike = Nothing
        Try
            'Construct Sql
            Dim colsWhere As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' Uses the same split as GetDataSetLike: strings use LIKE and every other value
                ' uses '='.
                If TypeOf (p.Value) Is String Then
                    colsWhere.Add("[" & p.ParameterName.Trim("@") & "] LIKE " & p.ParameterName)
                Else
                    colsWhere.Add("[" & p.ParameterName.Trim("@") & "] = " & p.ParameterName)
                End If
            Next
            If colsWhere.Count > 0 Then
                strSql &= " WHERE " & Join(colsWhere.ToArray, " AND ")
            End If

            'Execute query
            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
                    Using dtCategory As New clsDbCategory.clsDtCategory()
                        sdaAdapter.Fill(dtCategory)
                        ' Rows(0) is taken from the filled typed table, and the rest of a
                        ' multi-row match is discarded.
                        If dtCategory.Rows.Count > 0 Then GetDataRowLike = dtCategory.Rows(0)
                    End Using
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrapped like the other methods, so a connection error and a bad parameter name both
            ' arrive as an ApplicationException, with the cause as InnerException.
            Throw New ApplicationException("clsDbCategory.GetDataRow: Error retrieving data from table ""Category"": " & ex.Message, ex)
        End Try
    End Function


End Class
