' Reads rows of the MatrixAttributeDisplayOrder table into the typed
' clsDtMatrixAttributeDisplayOrder table or the typed clsDsMatrixAttributeDisplayOrder set, and
' every query selects the same eight columns. Each function first builds its SQL text. It then
' opens its own connection from Settings.RmsConnectionString, runs the command with a 15-second
' timeout through a SqlDataAdapter and returns the filled object, while Using blocks dispose the
' adapter, command and connection. Filters come in one of two forms: a single ID bound to @ID, or
' caller-supplied SqlParameters whose names become bracketed column names joined with AND. Those
' parameters are compared with =, except that in the Like variants string values are compared with
' LIKE. Any sort text passes through SafeOrderBy before it is appended, and every failure except a
' thread abort is rethrown as an ApplicationException that names the table and keeps the original
' as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Partial Friend NotInheritable Class clsDbMatrixAttributeDisplayOrder

#Region "Properties"
    ''' <summary>Retrieve records from the database table.</summary>
    ''' <param name="strOrderBy">The SQL "ORDER BY" clause for sorting order.</param>
    ''' <param name="aspParams">All necessary @Parameters as SqlParameters for WHERE statement.</param>
    ''' <returns>Typed Datatable</returns>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtMatrixAttributeDisplayOrder
        ' Builds the WHERE clause from the parameters, appends the checked sort, then fills a
        ' typed DataTable. The name checks and SafeOrderBy run before the connection is opened, so
        ' a bad parameter name or sort text fails without contacting the server.
        Try
            ' [ ]'s are for security reasons against SQL Injection. Single quote is not enough...
            Dim lstWhere As New List(Of String)
            ' With an empty aspParams array the list stays empty, no WHERE is added, and every row
            ' of the table comes back in the requested order.
            Dim strSql As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"
            ' Each parameter name doubles as the column name. Trim("@"c) strips '@' from both
            ' ends, so "@Code" filters the column [Code].
            For Each asp As SqlParameter In aspParams
                ' The exception thrown here is inside the Try, so the general handler below
                ' catches it and wraps it again with the table message in front.
                If Not asp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & asp.ParameterName)
                End If
                ' The runtime type of Value picks the operator. Example: @Code = "A%" and
                ' @ItemClassID = 5 give "[Code] LIKE @Code AND [ItemClassID] = @ItemClassID", in
                ' the order the parameters were passed. A value of Nothing or DBNull is not a
                ' String, so it takes the = branch.
                If TypeOf asp.Value Is String Then
                    ' Strings will be compared with LIKE, allowing % and _ wildcards.
                    lstWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] LIKE " & asp.ParameterName)
                Else
                    ' Other datatypes will be compared with = .
                    lstWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
                End If
            Next
            ' The conditions are joined with AND, so a row is returned only when it meets every
            ' one of them; this overload has no way to express OR.
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' SafeOrderBy either returns the text unchanged or throws, so the ORDER BY is exactly
            ' the caller's string once that string matches the pattern.
            strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)
            ' A new connection is opened for each call. The Using block closes and disposes it
            ' even when Fill throws or when the Return below leaves the block early.
            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    ' This replaces the SqlCommand default of 30 seconds. A slower query raises a
                    ' timeout SqlException, which the general handler wraps.
                    sqlComm.CommandTimeout = 15
                    ' AddRange attaches the caller's SqlParameter objects, whose names match the
                    ' placeholders written into the WHERE text. The values are therefore sent as
                    ' parameters rather than spliced into the SQL.
                    sqlComm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(sqlComm)
                        Dim dtMatrixAttributeDisplayOrder As New clsDtMatrixAttributeDisplayOrder
                        ' Fill matches result columns to the typed table's columns by name and
                        ' adds the rows. When no row matches, the result is an empty table, not
                        ' Nothing.
                        da.Fill(dtMatrixAttributeDisplayOrder)
                        Return dtMatrixAttributeDisplayOrder
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This happens when response.end is called
            Throw
        Catch ex As Exception
            ' Wraps every other failure, including the '@' check and a rejected ORDER BY. The
            ' original exception is kept as InnerException, and its message follows the table
            ' name.
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try
    End Function ' GetDataTableLikeSort

    ''' <summary>
    ''' Fetches the rows whose ID equals intID into a typed DataTable. No ORDER BY is added, so the
    ''' server decides the row order.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtMatrixAttributeDisplayOrder
        Try
            ' [ ]'s are for security reasons against SQL Injection. Single quote is not enough...
            Dim strSql As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]" & _
                          " FROM [MatrixAttributeDisplayOrder]" & _
                          " WHERE [ID] = @ID"
            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    sqlComm.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so the ID is
                    ' compared as an int.
                    sqlComm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(sqlComm)
                        Dim dtMatrixAttributeDisplayOrder As New clsDtMatrixAttributeDisplayOrder
                        ' An ID that no row has yields an empty table rather than an error.
                        da.Fill(dtMatrixAttributeDisplayOrder)
                        Return dtMatrixAttributeDisplayOrder
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This happens when response.end is called
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try
    End Function ' GetDataTable

    ''' <summary>
    ''' Uses the same ID filter as GetDataTable and appends the checked sort. SafeOrderBy runs while
    ''' the string is being built, before the connection opens, so rejected sort text never reaches
    ''' the server. The sort only has an effect when several rows share the ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtMatrixAttributeDisplayOrder
        Try
            ' [ ]'s are for security reasons against SQL Injection. Single quote is not enough...
            Dim strSql As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]" & _
                          " FROM [MatrixAttributeDisplayOrder]" & _
                        " WHERE [ID] = @ID" & _
                        " ORDER BY " & SafeOrderBy(strOrderBy)
            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    sqlComm.CommandTimeout = 15
                    ' The ID is bound as a parameter rather than concatenated, so only the sort
                    ' text is ever inserted into the SQL string.
                    sqlComm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(sqlComm)
                        Dim dtMatrixAttributeDisplayOrder As New clsDtMatrixAttributeDisplayOrder
                        da.Fill(dtMatrixAttributeDisplayOrder)
                        Return dtMatrixAttributeDisplayOrder
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This happens when response.end is called
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try
    End Function ' GetDataTableSort


    ''' <summary>
    ''' Returns the whole table as a typed DataSet, unfiltered and unsorted. A call with no
    ''' arguments binds here rather than to the ParamArray overload of GetDataSet, because Visual
    ''' Basic prefers a candidate that needs no ParamArray expansion.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsMatrixAttributeDisplayOrder
        Try
            ' [ ]'s are for security reasons against SQL Injection. Single quote is not enough...
            Dim strSql As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]" & _
                          " FROM [MatrixAttributeDisplayOrder]"

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    sqlComm.CommandTimeout = 15
                    Using da As New SqlDataAdapter(sqlComm)
                        Dim dsMatrixAttributeDisplayOrder As New clsDsMatrixAttributeDisplayOrder
                        ' The second argument names the source table, and the adapter fills the
                        ' DataSet table of that name. If the DataSet has no such table, the
                        ' adapter adds a new one, so the name must match the typed table for the
                        ' rows to land in it.
                        da.Fill(dsMatrixAttributeDisplayOrder, "MatrixAttributeDisplayOrder")
                        Return dsMatrixAttributeDisplayOrder
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This happens when response.end is called
            Throw
        Catch ex As Exception
            ' The thread abort handler above comes first, because Visual Basic uses the first
            ' Catch that matches and this general handler would otherwise wrap that exception too.
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function ' GetDataSet

    ''' <summary>
    ''' Returns the whole table sorted by strOrderBy. A call with a single string binds to this
    ''' overload instead of the ParamArray GetDataSetSort, which with no parameters would build the
    ''' same SQL.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsMatrixAttributeDisplayOrder
        Try
            ' [ ]'s are for security reasons against SQL Injection. Single quote is not enough...
            Dim strSql As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]" & _
                          " FROM [MatrixAttributeDisplayOrder]" & _
                          " ORDER BY " & SafeOrderBy(strOrderBy)

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    sqlComm.CommandTimeout = 15
                    Using da As New SqlDataAdapter(sqlComm)
                        Dim dsMatrixAttributeDisplayOrder As New clsDsMatrixAttributeDisplayOrder
                        ' Rows are returned in the order the ORDER BY produced, so the typed
                        ' table's rows follow the requested sort.
                        da.Fill(dsMatrixAttributeDisplayOrder, "MatrixAttributeDisplayOrder")
                        Return dsMatrixAttributeDisplayOrder
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This happens when response.end is called
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function ' GetDataSet

    ''' <summary>Retrieve records from the database table.</summary>
    ''' <param name="aspParams">All necessary @Parameters as SqlParameters</param>
    ''' <returns>Typed Dataset</returns>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsMatrixAttributeDisplayOrder
        ' Builds an AND-joined equality filter from the parameters and fills the typed DataSet. An
        ' empty array yields the whole table.
        Try
            ' [ ]'s are for security reasons against SQL Injection. Single quote is not enough...
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]" & _
                          " FROM [MatrixAttributeDisplayOrder]"
            For Each asp As SqlParameter In aspParams
                ' Names without '@' are rejected because the same name is used as the SQL
                ' placeholder in the condition built below.
                If Not asp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & asp.ParameterName)
                End If
                ' Every parameter is compared with = whatever its type. A String value such as
                ' "A%" therefore matches only the literal text A%, because % acts as a wildcard
                ' only after LIKE.
                lstWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    sqlComm.CommandTimeout = 15
                    ' The parameters are attached only after the WHERE text exists, and each
                    ' placeholder in that text has exactly one matching parameter, because both
                    ' come from the same array.
                    sqlComm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(sqlComm)
                        Dim dsMatrixAttributeDisplayOrder As New clsDsMatrixAttributeDisplayOrder
                        da.Fill(dsMatrixAttributeDisplayOrder, "MatrixAttributeDisplayOrder")
                        Return dsMatrixAttributeDisplayOrder
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This happens when response.end is called
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try
    End Function ' GetDataSet

    ''' <summary>Retrieve records from the database table.</summary>
    ''' <param name="strOrderBy">The SQL "ORDER BY" clause for sorting order.</param>
    ''' <param name="aspParams">All necessary @Parameters as SqlParameters for WHERE statement.</param>
    ''' <returns>Typed Dataset</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsMatrixAttributeDisplayOrder
        ' Applies the equality filter of GetDataSet and then the checked ORDER BY. The WHERE
        ' clause is appended first because SQL requires WHERE to come before ORDER BY.
        Try
            ' [ ]'s are for security reasons against SQL Injection. Single quote is not enough...
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]" & _
                          " FROM [MatrixAttributeDisplayOrder]"
            For Each asp As SqlParameter In aspParams
                If Not asp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & asp.ParameterName)
                End If
                lstWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' With no parameters the text becomes "SELECT ... FROM [MatrixAttributeDisplayOrder]
            ' ORDER BY" followed by the sort, with no WHERE clause.
            strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)
            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    sqlComm.CommandTimeout = 15
                    sqlComm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(sqlComm)
                        Dim dsMatrixAttributeDisplayOrder As New clsDsMatrixAttributeDisplayOrder
                        da.Fill(dsMatrixAttributeDisplayOrder, "MatrixAttributeDisplayOrder")
                        Return dsMatrixAttributeDisplayOrder
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This happens when response.end is called
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try
    End Function ' GetDataSetSort


    ''' <summary>Retrieve records from the database table.</summary>
    ''' <param name="aspParams">All necessary @Parameters as SqlParameters, using LIKE for strings</param>
    ''' <returns>Typed Dataset</returns>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsMatrixAttributeDisplayOrder
        ' Builds the same filter as GetDataTableLikeSort, without a sort, and returns a typed
        ' DataSet. A string value such as "A_1" matches A, then any single character, then 1,
        ' because _ is also a LIKE wildcard.
        Try
            ' [ ]'s are for security reasons. Single quote is not enough...
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]" & _
                          " FROM [MatrixAttributeDisplayOrder]"
            For Each asp As SqlParameter In aspParams
                If Not asp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & asp.ParameterName)
                End If
                ' Only the value's .NET type matters, not the column's type. A String passed for
                ' any column uses LIKE, and an Integer uses =.
                If TypeOf asp.Value Is String Then
                    ' Strings will be compared with LIKE, allowing % and _ wildcards.
                    lstWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] LIKE " & asp.ParameterName)
                Else
                    ' Other datatypes will be compared with = .
                    lstWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    sqlComm.CommandTimeout = 15
                    sqlComm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(sqlComm)
                        Dim dsMatrixAttributeDisplayOrder As New clsDsMatrixAttributeDisplayOrder
                        ' A filter that matches nothing leaves the MatrixAttributeDisplayOrder
                        ' table in the DataSet empty.
                        da.Fill(dsMatrixAttributeDisplayOrder, "MatrixAttributeDisplayOrder")
                        Return dsMatrixAttributeDisplayOrder
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This happens when response.end is called
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try
    End Function ' GetDataSetLike


    ''' <summary>Retrieve records from the database table.</summary>
    ''' <param name="strOrderBy">The SQL "ORDER BY" clause for sorting order.</param>
    ''' <param name="aspParams">All necessary @Parameters as SqlParameters for WHERE statement.</param>
    ''' <returns>Typed Dataset</returns>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsMatrixAttributeDisplayOrder
        ' Combines the LIKE filter of GetDataSetLike with the checked sort. Example: @Attribute =
        ' "Col%" with "DisplayOrder ASC" gives "... WHERE [Attribute] LIKE @Attribute ORDER BY
        ' DisplayOrder ASC".
        Try
            ' [ ]'s are for security reasons. Single quote is not enough...
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]" & _
                          " FROM [MatrixAttributeDisplayOrder]"
            For Each asp As SqlParameter In aspParams
                If Not asp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & asp.ParameterName)
                End If
                If TypeOf asp.Value Is String Then
                    ' Strings will be compared with LIKE, allowing % and _ wildcards.
                    lstWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] LIKE " & asp.ParameterName)
                Else
                    ' Other datatypes will be compared with = .
                    lstWhere.Add("[" & asp.ParameterName.Trim("@"c) & "] = " & asp.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' The sort is appended after the optional WHERE, and it is checked before the
            ' connection is opened below.
            strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)
            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    sqlComm.CommandTimeout = 15
                    ' The values bound here are the only place where the caller's filter data
                    ' enters the command, since the SQL text holds just column names and
                    ' placeholders.
                    sqlComm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(sqlComm)
                        Dim dsMatrixAttributeDisplayOrder As New clsDsMatrixAttributeDisplayOrder
                        da.Fill(dsMatrixAttributeDisplayOrder, "MatrixAttributeDisplayOrder")
                        Return dsMatrixAttributeDisplayOrder
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This happens when response.end is called
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try
    End Function ' GetDataSetLikeSort

    ''' <summary>
    ''' Fetches the rows matching one ID as a typed DataSet. A call with one Integer binds here and
    ''' not to the ParamArray overload, because an Integer is not a SqlParameter.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsMatrixAttributeDisplayOrder
        Try
            ' [ ]'s are for security reasons against SQL Injection. Single quote is not enough...
            Dim strSql As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]" & _
                          " FROM [MatrixAttributeDisplayOrder]" & _
                          " WHERE [ID] = @ID"

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    sqlComm.CommandTimeout = 15
                    sqlComm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(sqlComm)
                        Dim dsMatrixAttributeDisplayOrder As New clsDsMatrixAttributeDisplayOrder
                        da.Fill(dsMatrixAttributeDisplayOrder, "MatrixAttributeDisplayOrder")
                        Return dsMatrixAttributeDisplayOrder
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This happens when response.end is called
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function ' GetDataSet
    ''' <summary>
    ''' Fetches the rows matching one ID and sorts them by strOrderBy. The argument order, sort text
    ''' first and then the ID, matches GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsMatrixAttributeDisplayOrder
        Try
            ' [ ]'s are for security reasons against SQL Injection. Single quote is not enough...
            Dim strSql As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]" & _
                          " FROM [MatrixAttributeDisplayOrder]" & _
                        " WHERE [ID] = @ID" & _
                        " ORDER BY " & SafeOrderBy(strOrderBy)


            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    sqlComm.CommandTimeout = 15
                    ' The ID stays a bound parameter even though the sort text is concatenated
                    ' into the statement.
                    sqlComm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(sqlComm)
                        Dim dsMatrixAttributeDisplayOrder As New clsDsMatrixAttributeDisplayOrder
                        da.Fill(dsMatrixAttributeDisplayOrder, "MatrixAttributeDisplayOrder")
                        Return dsMatrixAttributeDisplayOrder
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This happens when response.end is called
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function ' GetDataSetSort

    ''' <summary>Retrieve a record from the database table.</summary>
    ''' <returns>Typed Dataset</returns>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsMatrixAttributeDisplayOrder
        ' Runs the same ID query as GetDataSet(intID) and returns the whole typed DataSet rather
        ' than a single row. The row, if any, is in its MatrixAttributeDisplayOrder table, which
        ' has no rows when the ID does not exist.
        Try
            ' [ ]'s are for security reasons against SQL Injection. Single quote is not enough...
            Dim strSql As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]" & _
                          " FROM [MatrixAttributeDisplayOrder]" & _
                          " WHERE [ID] = @ID"

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlComm As New SqlCommand(strSql, sqlConn)
                    sqlComm.CommandTimeout = 15
                    sqlComm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(sqlComm)
                        Dim dsMatrixAttributeDisplayOrder As New clsDsMatrixAttributeDisplayOrder
                        da.Fill(dsMatrixAttributeDisplayOrder, "MatrixAttributeDisplayOrder")
                        Return dsMatrixAttributeDisplayOrder
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This happens when response.end is called
            Throw
        Catch ex As Exception
            ' The message names GetRecord, so a failure here can be told apart from the GetDataSet
            ' overloads in logs.
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetRecord: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try
    End Function ' GetRecord

    ''' <summary>Allows only column names, brackets, commas, dots and sort keywords in an ORDER BY clause.</summary>
    Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String
        ' Nothing skips the check and is returned unchanged. Any other string must consist of one
        ' or more comma-separated items, or be empty. Each item is a plain word such as Code or a
        ' bracketed name of word characters and spaces such as [Display Order], may be dotted like
        ' dbo.Code, and may end with ASC or DESC in any case. Example: "[Dimension] desc, Code"
        ' passes, "Code; SELECT 1" fails at the semicolon, and "LEN(Code)" fails at the
        ' parenthesis. Because the whole list is optional, an empty or blank string also passes.
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
            ' Every caller invokes this inside its own Try, so the caller's handler wraps this
            ' exception once more before it leaves.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
        ' The text is returned exactly as given, with no trimming or quoting, and callers append
        ' it directly after " ORDER BY ".
        Return strOrderBy
    End Function ' SafeOrderBy
#End Region
End Class ' clsDbMatrixAttributeDisplayOrder
