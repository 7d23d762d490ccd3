' Reads rows of the Receipt table from SQL Server into the typed containers clsDtReceipt or
' clsDsReceipt. Each method builds the same fourteen-column SELECT and may narrow it with a WHERE
' clause, either built from the caller's SqlParameter names or from a single @ID parameter. It may
' then append the caller's ORDER BY text and fills the result through a SqlDataAdapter. No state
' is shared between calls: every call opens its own connection from
' modDeclarations.Settings.RmsConnectionString and disposes it before returning. Failures come
' back as an ApplicationException wrapping the original, except a thread abort, which passes
' through untouched.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbReceipt

#Region "Get Data - Like Match"

    ''' <summary>
    ''' Returns a DataTable containing the requested data.
    ''' </summary>
    ''' <param name="aspParams">Sql parameters to match against. String parameters are checked using a LIKE clause.</param>
    ''' <returns>DataTable containing data</returns>
    ''' <exception cref="ApplicationException"></exceptions>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtReceipt
        ' The Try also encloses the parameter-name check, so an ApplicationException thrown there
        ' is caught below and wrapped again; the caller sees the outer message with the check's
        ' text appended, and the check's exception as InnerException.
        Try        'Retrieve the data

            'Where fields
            Dim astrWhere As New List(Of String)
            ' Each parameter becomes one condition, and its column comes from the parameter name
            ' with '@' trimmed off both ends. Example: @Title = "Gift%" (a String) and @StoreID =
            ' 2 (an Integer) give "WHERE [Title] LIKE @Title AND [StoreID] = @StoreID". An empty
            ' parameter list adds no WHERE, so every row is returned.
            For Each pstrParam As SqlParameter In aspParams
                ' One name serves both as the SQL placeholder and, once trimmed, as the bracketed
                ' column name, so it must start with '@' and otherwise match a Receipt column
                ' exactly.
                If Not pstrParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pstrParam.ParameterName)

                'Build WHERE clause from parameter list if present
                If TypeOf pstrParam.Value Is String Then
                    'For Strings do a LIKE match
                    astrWhere.Add("[" & pstrParam.ParameterName.Trim("@"c) & "] LIKE " & pstrParam.ParameterName)
                Else
                    ' Anything that is not a String, including a Nothing value, is compared with
                    ' '='. For strings, LIKE treats the value as a pattern, so the caller supplies
                    ' wildcards such as % or _; without them the test behaves much like equality.
                    astrWhere.Add("[" & pstrParam.ParameterName.Trim("@"c) & "] = " & pstrParam.ParameterName)
                End If
            Next

            'SQL statement
            Dim strSQL As String = "SELECT [ID], [Description], [Title], [TemplateCancel], " _
                & "[TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " _
                & "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] " _
                & "FROM [Receipt]"

            'Add WHERE clause if present
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")

            'Connect and fill
            Using dbcon As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' The connection is opened before Fill because SqlDataAdapter leaves a connection
                ' it did not open in the state it found it, so this method controls the connection
                ' until the Using block ends.
                dbcon.Open()
                Using dbcmd As New SqlCommand(strSQL, dbcon)
                    ' The timeout is in seconds; a query running longer raises a SqlException,
                    ' which the catch below wraps.
                    dbcmd.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached to this command. ADO.NET
                    ' refuses to add a parameter still held by another command's collection, so
                    ' each call needs newly built parameters. Their values travel separately from
                    ' the SQL text.
                    dbcmd.Parameters.AddRange(aspParams)
                    Using sda As New SqlDataAdapter(dbcmd)
                        ' Assigning to the function name sets the return value. The typed table
                        ' exists before Fill, so incoming columns map by name onto its defined
                        ' columns.
                        GetDataTableLike = New clsDtReceipt
                        ' Fill appends the matching rows; with no matches the table is returned
                        ' empty, never Nothing.
                        sda.Fill(GetDataTableLike)
                    End Using
                End Using
                ' Disposal at End Using would also close the connection; this call only makes the
                ' release explicit.
                dbcon.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The abort is rethrown as is, so it is not disguised as a data error.
            Throw

        Catch ex As Exception
            ' Every other failure is wrapped, whether it comes from the connection, a timeout, SQL
            ' syntax or a bad parameter name, and the original is kept as InnerException.
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataTable containing the requested data.
    ''' </summary>
    ''' <param name="strOrderBy">Sort order to return data in.</param>
    ''' <param name="aspParams">Sql parameters to match against. String parameters are checked using a LIKE clause.</param>
    ''' <returns>DataTable containing data</returns>
    ''' <exception cref="ApplicationException"></exceptions>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtReceipt
        ' The flow matches GetDataTableLike, with the caller's sort text appended after any WHERE
        ' clause.
        Try        'Retrieve the data

            'Where fields
            Dim astrWhere As New List(Of String)
            ' Example: strOrderBy "[Description]" with @Title = "%Gift%" produces "... FROM
            ' [Receipt] WHERE [Title] LIKE @Title ORDER BY [Description]".
            For Each pstrParam As SqlParameter In aspParams
                ' Names without '@' are rejected before any SQL is built, and the outer catch
                ' wraps the rejection.
                If Not pstrParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pstrParam.ParameterName)

                'Build WHERE clause from parameter list if present
                If TypeOf pstrParam.Value Is String Then
                    'For Strings do a LIKE match
                    astrWhere.Add("[" & pstrParam.ParameterName.Trim("@"c) & "] LIKE " & pstrParam.ParameterName)
                Else
                    ' Non-string values, Nothing included, use equality rather than LIKE.
                    astrWhere.Add("[" & pstrParam.ParameterName.Trim("@"c) & "] = " & pstrParam.ParameterName)
                End If
            Next

            'SQL statement
            Dim strSQL As String = "SELECT [ID], [Description], [Title], [TemplateCancel], " _
                & "[TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " _
                & "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] " _
                & "FROM [Receipt]"

            'Add WHERE clause if present
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            ' strOrderBy is inserted verbatim, so it must already be a valid ORDER BY list such as
            ' "[Title], [ID] DESC". An empty string leaves "ORDER BY" with nothing after it, and
            ' the resulting SQL error comes back wrapped.
            strSQL &= " ORDER BY " & strOrderBy

            'Connect and fill
            Using dbcon As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' The connection is opened explicitly, so Fill will not close it; the Using block
                ' does.
                dbcon.Open()
                Using dbcmd As New SqlCommand(strSQL, dbcon)
                    dbcmd.CommandTimeout = 15
                    ' Parameters are attached only after the SQL text is final, and their names
                    ' must match the placeholders written into the WHERE clause.
                    dbcmd.Parameters.AddRange(aspParams)
                    Using sda As New SqlDataAdapter(dbcmd)
                        ' A new typed table is created on each call, so no earlier results carry
                        ' over.
                        GetDataTableLikeSort = New clsDtReceipt
                        sda.Fill(GetDataTableLikeSort)
                    End Using
                End Using
                dbcon.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Any failure comes back wrapped in an ApplicationException, with the original as
            ' InnerException.
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

#End Region


#Region "Get Data DataTable"

    ''' <summary>
    ''' Retrieves a DataTable containing the requested data.
    ''' </summary>
    ''' <returns>DataTable containing one row.</returns>
    ''' <exception cref="ApplicationException"></exceptions>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtReceipt
        ' The SQL has no variable parts, so it can be a Const; the only input travels as @ID.
        Try
            'SQL statement
            Const strSQL As String = "SELECT [ID], [Description], [Title], [TemplateCancel], " _
                & "[TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " _
                & "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] " _
                & "FROM [Receipt] WHERE [ID] = @ID"

            'Connect and fill

            Using dbcon As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                dbcon.Open()
                Using dbcmd As New SqlCommand(strSQL, dbcon)
                    dbcmd.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int. An ID with no matching row yields an empty table.
                    dbcmd.Parameters.AddWithValue("@ID", intID)
                    Using sda As New SqlDataAdapter(dbcmd)
                        GetDataTable = New clsDtReceipt
                        ' Fill copies the rows found for that ID into the typed table.
                        sda.Fill(GetDataTable)
                    End Using
                End Using
                dbcon.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Connection, timeout and SQL errors are all wrapped the same way.
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves a DataTable containing the requested data.
    ''' </summary>
    ''' <returns>DataTable containing one row.</returns>
    ''' <exception cref="ApplicationException"></exceptions>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtReceipt
        ' This matches GetDataTable except for the ORDER BY text after the @ID filter. Because
        ' that text is joined at run time, the SQL is a Dim rather than a Const.
        Try
            'SQL statement
            Dim strSQL As String = "SELECT [ID], [Description], [Title], [TemplateCancel], " _
                & "[TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " _
                & "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] " _
                & "FROM [Receipt] WHERE [ID] = @ID ORDER BY " & strOrderBy

            'Connect and fill

            Using dbcon As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                dbcon.Open()
                Using dbcmd As New SqlCommand(strSQL, dbcon)
                    dbcmd.CommandTimeout = 15
                    ' Only the ID is bound as a parameter; strOrderBy is already part of the
                    ' command text.
                    dbcmd.Parameters.AddWithValue("@ID", intID)
                    Using sda As New SqlDataAdapter(dbcmd)
                        GetDataTableSort = New clsDtReceipt
                        sda.Fill(GetDataTableSort)
                    End Using
                End Using
                dbcon.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "Get Data DataSet - No Where Parameters"

    ''' <summary>
    ''' Retrieves a DataSet containing the requested data.
    ''' </summary>
    ''' <returns>DataSet containing data.</returns>
    ''' <exception cref="ApplicationException"></exceptions>
    Friend Shared Function GetDataSet() As clsDsReceipt
        ' There is no WHERE clause, so every row of Receipt is returned and the result grows with
        ' the table.
        Try
            'SQL statement
            Const strSQL As String = "SELECT [ID], [Description], [Title], [TemplateCancel], " _
                & "[TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " _
                & "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] " _
                & "FROM [Receipt]"

            'Connect and fill
            Using dbcon As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                dbcon.Open()
                Using dbcmd As New SqlCommand(strSQL, dbcon)
                    ' The 15-second limit covers the whole unfiltered read.
                    dbcmd.CommandTimeout = 15
                    Using sda As New SqlDataAdapter(dbcmd)
                        GetDataSet = New clsDsReceipt
                        ' Rows go into the DataSet table named "Receipt". If the typed set defines
                        ' a table by that name it is filled; otherwise Fill creates one, so the
                        ' name must match for typed access to see the rows.
                        sda.Fill(GetDataSet, "Receipt")
                    End Using
                End Using
                dbcon.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Failures are wrapped with the original kept as InnerException.
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves a DataSet containing the requested data.
    ''' </summary>
    ''' <returns>DataSet containing data.</returns>
    ''' <exception cref="ApplicationException"></exceptions>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsReceipt
        ' This is the same unfiltered read as GetDataSet(), ordered by the caller's text, which is
        ' inserted verbatim and must be a valid ORDER BY list.
        Try
            'SQL statement
            Dim strSQL As String = "SELECT [ID], [Description], [Title], [TemplateCancel], " _
                & "[TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " _
                & "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] " _
                & "FROM [Receipt] ORDER BY " & strOrderBy

            'Connect and fill
            Using dbcon As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                dbcon.Open()
                Using dbcmd As New SqlCommand(strSQL, dbcon)
                    dbcmd.CommandTimeout = 15
                    Using sda As New SqlDataAdapter(dbcmd)
                        GetDataSetSort = New clsDsReceipt
                        ' Rows land in the "Receipt" table of the typed DataSet, already sorted by
                        ' the server.
                        sda.Fill(GetDataSetSort, "Receipt")
                    End Using
                End Using
                dbcon.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "Get Data DataSet - Where Parameters"

    ''' <summary>
    ''' Retrieves a DataSet containing the requested data.
    ''' </summary>
    ''' <param name="aspParams">Sql parameters to match against.</param>
    ''' <returns>DataSet containing data.</returns>
    ''' <exception cref="ApplicationException"></exceptions>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsReceipt
        ' This is the equality-only counterpart of GetDataSetLike: every parameter, String values
        ' included, is compared with '='. A call with no arguments binds to the parameterless
        ' GetDataSet instead. An empty array passed explicitly reaches here and returns every row.
        Try        'Retrieve the data

            'Where fields
            Dim astrWhere As New List(Of String)
            For Each pstrParam As SqlParameter In aspParams
                If Not pstrParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pstrParam.ParameterName)
                ' Example: @StoreID = 2 gives "[StoreID] = @StoreID", while @Title = "Gift%" gives
                ' "[Title] = @Title", which matches the % literally rather than as a wildcard.
                astrWhere.Add("[" & pstrParam.ParameterName.Trim("@"c) & "] = " & pstrParam.ParameterName)
            Next

            'SQL statement
            Dim strSQL As String = "SELECT [ID], [Description], [Title], [TemplateCancel], " _
                & "[TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " _
                & "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] " _
                & "FROM [Receipt]"

            'Add WHERE clause if present
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")

            'Connect and fill
            Using dbcon As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                dbcon.Open()
                Using dbcmd As New SqlCommand(strSQL, dbcon)
                    dbcmd.CommandTimeout = 15
                    ' The same parameter objects named in the WHERE text are attached here, so
                    ' each placeholder has a value.
                    dbcmd.Parameters.AddRange(aspParams)
                    Using sda As New SqlDataAdapter(dbcmd)
                        GetDataSet = New clsDsReceipt
                        ' The filtered rows fill the typed set's "Receipt" table.
                        sda.Fill(GetDataSet, "Receipt")
                    End Using
                End Using
                dbcon.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Both a rejected parameter name and a database failure arrive here and are wrapped.
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves a DataSet containing the requested data.
    ''' </summary>
    ''' <param name="aspParams">Sql parameters to match against.</param>
    ''' <returns>DataSet containing data.</returns>
    ''' <exception cref="ApplicationException"></exceptions>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsReceipt
        ' The WHERE clause uses equality as in GetDataSet with parameters, and the caller's sort
        ' follows it.
        Try        'Retrieve the data

            'Where fields
            Dim astrWhere As New List(Of String)
            For Each pstrParam As SqlParameter In aspParams
                If Not pstrParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pstrParam.ParameterName)
                ' Conditions are joined with AND, so a row must satisfy every parameter to be
                ' returned.
                astrWhere.Add("[" & pstrParam.ParameterName.Trim("@"c) & "] = " & pstrParam.ParameterName)
            Next

            'SQL statement
            Dim strSQL As String = "SELECT [ID], [Description], [Title], [TemplateCancel], " _
                & "[TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " _
                & "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] " _
                & "FROM [Receipt]"

            'Add WHERE clause if present
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")

            ' ORDER BY comes after any WHERE clause; with no parameters the query becomes an
            ' ordered read of the whole table.
            strSQL &= " ORDER BY " & strOrderBy

            'Connect and fill
            Using dbcon As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                dbcon.Open()
                Using dbcmd As New SqlCommand(strSQL, dbcon)
                    dbcmd.CommandTimeout = 15
                    ' Parameters are added only now, after the command text, including the sort,
                    ' is complete.
                    dbcmd.Parameters.AddRange(aspParams)
                    Using sda As New SqlDataAdapter(dbcmd)
                        GetDataSetSort = New clsDsReceipt
                        sda.Fill(GetDataSetSort, "Receipt")
                    End Using
                End Using
                dbcon.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort passes through without being wrapped.
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "Get Data DataSet - Like Parameters"

    ''' <summary>
    ''' Retrieves a DataSet containing the requested data.
    ''' </summary>
    ''' <param name="aspParams">Sql parameters to match against.</param>
    ''' <returns>DataSet containing data.</returns>
    ''' <exception cref="ApplicationException"></exceptions>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsReceipt
        ' The WHERE rules are those of GetDataTableLike, but the rows land in the "Receipt" table
        ' of a typed DataSet rather than a standalone typed DataTable.
        Try        'Retrieve the data

            'Where fields
            Dim astrWhere As New List(Of String)
            For Each pstrParam As SqlParameter In aspParams
                ' The '@' check runs before any condition is added.
                If Not pstrParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pstrParam.ParameterName)

                'Build WHERE clause from parameter list if present
                If TypeOf pstrParam.Value Is String Then
                    'For Strings do a LIKE match
                    astrWhere.Add("[" & pstrParam.ParameterName.Trim("@"c) & "] LIKE " & pstrParam.ParameterName)
                Else
                    ' Non-string values, Nothing included, use equality.
                    astrWhere.Add("[" & pstrParam.ParameterName.Trim("@"c) & "] = " & pstrParam.ParameterName)
                End If
            Next

            'SQL statement
            Dim strSQL As String = "SELECT [ID], [Description], [Title], [TemplateCancel], " _
                & "[TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " _
                & "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] " _
                & "FROM [Receipt]"

            'Add WHERE clause if present
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")

            'Connect and fill
            Using dbcon As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                dbcon.Open()
                Using dbcmd As New SqlCommand(strSQL, dbcon)
                    dbcmd.CommandTimeout = 15
                    dbcmd.Parameters.AddRange(aspParams)
                    Using sda As New SqlDataAdapter(dbcmd)
                        GetDataSetLike = New clsDsReceipt
                        ' An empty match still returns the DataSet, with an empty "Receipt" table.
                        sda.Fill(GetDataSetLike, "Receipt")
                    End Using
                End Using
                dbcon.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves a DataSet containing the requested data.
    ''' </summary>
    ''' <param name="aspParams">Sql parameters to match against.</param>
    ''' <returns>DataSet containing data.</returns>
    ''' <exception cref="ApplicationException"></exceptions>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsReceipt
        ' This Like-matching DataSet read runs in a fixed order: the WHERE clause is built, ORDER
        ' BY is appended, and then the command executes.
        Try        'Retrieve the data

            'Where fields
            Dim astrWhere As New List(Of String)
            For Each pstrParam As SqlParameter In aspParams
                If Not pstrParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pstrParam.ParameterName)

                'Build WHERE clause from parameter list if present
                If TypeOf pstrParam.Value Is String Then
                    'For Strings do a LIKE match
                    astrWhere.Add("[" & pstrParam.ParameterName.Trim("@"c) & "] LIKE " & pstrParam.ParameterName)
                Else
                    ' Example: @StoreID = 2 with strOrderBy "[ID]" ends the query with "WHERE
                    ' [StoreID] = @StoreID ORDER BY [ID]".
                    astrWhere.Add("[" & pstrParam.ParameterName.Trim("@"c) & "] = " & pstrParam.ParameterName)
                End If
            Next

            'SQL statement
            Dim strSQL As String = "SELECT [ID], [Description], [Title], [TemplateCancel], " _
                & "[TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " _
                & "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] " _
                & "FROM [Receipt]"

            'Add WHERE clause if present
            If astrWhere.Count > 0 Then strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            ' This must follow the WHERE text, because SQL requires ORDER BY after WHERE.
            strSQL &= " ORDER BY " & strOrderBy

            'Connect and fill
            Using dbcon As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                dbcon.Open()
                Using dbcmd As New SqlCommand(strSQL, dbcon)
                    dbcmd.CommandTimeout = 15
                    ' Newly built parameter objects are needed on each call, since they are
                    ' attached to this command.
                    dbcmd.Parameters.AddRange(aspParams)
                    Using sda As New SqlDataAdapter(dbcmd)
                        GetDataSetLikeSort = New clsDsReceipt
                        sda.Fill(GetDataSetLikeSort, "Receipt")
                    End Using
                End Using
                ' The connection is released before the DataSet is returned, so the result is
                ' disconnected data.
                dbcon.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "Get Data DataSet - Primary Key"

    ''' <summary>
    ''' Retrieves a DataSet containing the requested data.
    ''' </summary>
    ''' <returns>DataSet containing one row.</returns>
    ''' <exception cref="ApplicationException"></exceptions>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsReceipt
        ' This is the single-ID query of GetDataTable, delivered inside a typed DataSet. An
        ' Integer argument selects this overload because it cannot convert to SqlParameter.
        Try
            'SQL statement
            Const strSQL As String = "SELECT [ID], [Description], [Title], [TemplateCancel], " _
                & "[TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " _
                & "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] " _
                & "FROM [Receipt] WHERE [ID] = @ID"

            'Connect and fill

            Using dbcon As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                dbcon.Open()
                Using dbcmd As New SqlCommand(strSQL, dbcon)
                    dbcmd.CommandTimeout = 15
                    ' @ID is sent as an int, inferred from the Integer argument.
                    dbcmd.Parameters.AddWithValue("@ID", intID)
                    Using sda As New SqlDataAdapter(dbcmd)
                        GetDataSet = New clsDsReceipt
                        ' With no row for that ID, the "Receipt" table comes back empty.
                        sda.Fill(GetDataSet, "Receipt")
                    End Using
                End Using
                dbcon.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Any failure is wrapped in ApplicationException, with the original kept as
            ' InnerException.
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

#End Region
End Class
