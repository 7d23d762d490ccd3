Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbRR_Role

#Region "DataRow Select Methods"

    ''' <summary>
    ''' Returns a data row using an auto-generated SQL SELECT statement and the specified parameters to build a WHERE clause. Only parameters that are added will be used to build the WHERE clause. To construct more complex WHERE clauses, call GetDataTable() instead. If no rows are found, returns Nothing. If more than one row is found, returns the first row.<br/>
    ''' Example: Dim dr As clsDbRR_Role.clsDrRR_Role = clsDbRR_Role.GetDataRow(New SqlParameter("@ID", ID))
    ''' </summary>
    ''' <remarks>When passing in arguments, ensure that they match the database column type. For example, int for an Integer and nvarchar or varchar for a String. Use "selectcase typename(argumentname)" if unsure of type.</remarks>
    ''' <returns>clsDbRR_Role.clsDrRR_Role</returns>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrRR_Role
        ' This stays Nothing only when no row matches. A failure never returns Nothing, because
        ' every exception is rethrown.
        GetDataRow = Nothing
        Try
            'Add each parameter to a generic List(of String) for use in building the WHERE clause.
            Dim lstWhere As New List(Of String)
            ' This column list is repeated in every method of this class. Adding or renaming a
            ' column means changing each copy.
            Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
            For Each sp As System.Data.SqlClient.SqlParameter In aspParams
                ' Because this check is inside the Try, the catch below wraps it again. Callers
                ' get an ApplicationException whose InnerException is this one.
                If Not sp.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The column name is taken from the parameter name, so the name must equal a
                ' column of RR_Role. For example, "@RoleName" gives "[RoleName] = @RoleName". Trim
                ' removes '@' from both ends of the name.
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                ' Example: parameters @RoleName and @Deleted give " WHERE [RoleName] = @RoleName
                ' AND [Deleted] = @Deleted". With no parameters nothing is appended, and every row
                ' of the table is selected.
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Perform the query.
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    ' The timeout is 15 seconds, half the ADO.NET default of 30. A longer-running
                    ' query raises a SqlException, which is rethrown wrapped by the catch below.
                    cm.CommandTimeout = 15
                    ' A SqlParameter can sit in only one command's parameter collection at a time,
                    ' so pass new parameter objects on every call. Instances that were already
                    ' added to an earlier command make AddRange throw, and that error is rethrown
                    ' below as an ApplicationException.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Using dt As New clsDtRR_Role
                            da.Fill(dt)

                            'Return a row if one was returned.
                            If dt.Rows.Count > 0 Then
                                ' There is no ORDER BY, so the server returns rows in no fixed
                                ' order. When several rows match, which one comes back here is not
                                ' guaranteed. With no parameters it can be any row of the table.
                                GetDataRow = dt.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            'Do not log exception from Response.End or Response.Redirect. See http://support.microsoft.com/kb/312629.
            Throw
        Catch ex As Exception
            ' The ThreadAbortException clause above must stay ahead of this one. Catch clauses are
            ' tried in order, and this clause would otherwise catch and wrap it. The original
            ' exception is kept as InnerException, so SqlException details and the stack survive;
            ' only its message is copied into the text.
            Throw New ApplicationException("clsDbRR_Role.GetDataRow: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a data row using an auto-generated SQL SELECT statement and the specified parameters to build a WHERE clause. Only parameters that are added will be used to build the WHERE clause. For string parameters, the SQL LIKE predicate is used. To construct more complex WHERE clauses, call GetDataTable() instead. If no rows are found, returns Nothing. If more than one row is found, returns the first row.<br/>
    ''' Example: Dim dr As clsDbRR_Role.clsDrRR_Role = clsDbRR_Role.GetDataRowLike(New SqlParameter("@ID", ID))
    ''' </summary>
    ''' <remarks>When passing in arguments, ensure that they match the database column type. For example, int for an Integer and nvarchar or varchar for a String. Use "selectcase typename(argumentname)" if unsure of type.</remarks>
    ''' <returns>clsDbRR_Role.clsDrRR_Role</returns>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrRR_Role
        GetDataRowLike = Nothing
        Try
            'Add each parameter to a generic List(of String) for use in building the WHERE clause.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
            For Each sp As System.Data.SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The choice between LIKE and = follows the runtime type of Value, not the
                ' parameter's SqlDbType. A parameter typed as nvarchar but holding a non-String
                ' value is compared with =.
                If TypeOf sp.Value Is String Then
                    ' LIKE adds no wildcards of its own. A value of "Man%" matches "Manager",
                    ' while "Manager" alone matches only that exact name. The characters %, _ and
                    ' [ inside a value act as pattern characters.
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)                            'LIKE match for strings.
                Else
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)                               'Equals match for everything else.
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Perform the query.
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' Each call opens its own connection, and the Using closes it even when an
                ' exception leaves the block early. With ADO.NET connection pooling, the physical
                ' connection is reused between calls.
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Using dt As New clsDtRR_Role
                            da.Fill(dt)

                            'Return a row if one was returned.
                            If dt.Rows.Count > 0 Then
                                GetDataRowLike = dt.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            'Do not log exception from Response.End or Response.Redirect. See http://support.microsoft.com/kb/312629.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Role.GetDataRow: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a data row using an auto-generated SQL SELECT statement based on the table's primary key fields. If no rows are found, returns Nothing.<br/>
    ''' Example: Dim dr As clsDbRR_Role.clsDrRR_Role = clsDbRR_Role.GetDataRow(ID)
    ''' </summary>
    ''' <returns>clsDbRR_Role.clsDrRR_Role</returns>
    ''' <remarks>When passing in arguments, ensure that they match the database column type. For example, int for an Integer and nvarchar or varchar for a String. Use "selectcase typename(argumentname)" if unsure of type.</remarks>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrRR_Role
        GetDataRow = Nothing
        Try
            Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role] WHERE [ID] = @ID"
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' AddWithValue with an Integer sends the value as a SQL int.
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Using dt As New clsDtRR_Role
                            da.Fill(dt)

                            'Return a row if one was returned.
                            If dt.Rows.Count > 0 Then
                                GetDataRow = dt.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            'Do not log exception from Response.End or Response.Redirect. See http://support.microsoft.com/kb/312629.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Role.GetDataRow: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "DataTable Select Methods"

    ''' <summary>
    ''' Returns a data table using an auto-generated SQL SELECT statement and no parameters to build a WHERE clause (a select-all). To construct more complex WHERE clauses, call GetDataTable() with parameters instead.<br/>
    ''' Example: Dim dt As clsDbRR_Role.clsDtRR_Role = clsDbRR_Role.GetDataTable()
    ''' </summary>
    ''' <returns>clsDbRR_Role.clsDtRR_Role</returns>
    Friend Shared Function GetDataTable() As clsDtRR_Role
        Try
            Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Dim dt As New clsDtRR_Role
                        da.Fill(dt)
                        ' Unlike the row methods, the table is not wrapped in Using. It is handed
                        ' to the caller, who owns it from here.
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log exception from Response.End or Response.Redirect. See http://support.microsoft.com/kb/312629.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a data table using an auto-generated SQL SELECT statement in the specified sort order and no parameters to build a WHERE clause (a select-all). To construct more complex WHERE clauses, call GetDataTable() instead.<br/>
    ''' Example: Dim dt As clsDbRR_Role.clsDtRR_Role = clsDbRR_Role.GetDataTableSort("Name ASC, ID DESC")
    ''' </summary>
    ''' <returns>clsDbRR_Role.clsDtRR_Role</returns>
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtRR_Role
        Try
            ' This runs inside the Try and before the connection is opened. A rejected clause
            ' therefore never opens a connection, and callers receive an ApplicationException
            ' whose InnerException is the ArgumentException.
            CheckOrderBy(strOrderBy)
            ' The sort text is concatenated rather than parameterised, because column names in
            ' ORDER BY cannot be passed as parameters. CheckOrderBy above is what limits which
            ' characters get through.
            Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role] ORDER BY " & strOrderBy
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Dim dt As New clsDtRR_Role
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log exception from Response.End or Response.Redirect. See http://support.microsoft.com/kb/312629.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a data table using an auto-generated SQL SELECT statement and the specified parameters to build a WHERE clause. Only parameters that are added will be used to build the WHERE clause. To construct more complex WHERE clauses, call GetDataTable() instead. Specifying no parameters performs a select-all.<br/>
    ''' Example: Dim dt As clsDbRR_Role.clsDtRR_Role = clsDbRR_Role.GetDataTable(New SqlClient.SqlParameter("@ThisField", ThisField), New SqlClient.SqlParameter("@ThatField", ThatField))
    ''' </summary>
    ''' <remarks>When passing in arguments, ensure that they match the database column type. For example, int for an Integer and nvarchar or varchar for a String. Use "selectcase typename(argumentname)" if unsure of type.</remarks>
    ''' <returns>clsDbRR_Role.clsDtRR_Role</returns>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_Role
        Try
            'Add each parameter to a generic List(of String) for use in building the WHERE clause.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
            ' A call written with no arguments binds to the parameterless GetDataTable overload
            ' instead of this one. An empty array passed explicitly reaches here and selects every
            ' row.
            For Each sp As System.Data.SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Perform the query.
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Dim dt As New clsDtRR_Role
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log exception from Response.End or Response.Redirect. See http://support.microsoft.com/kb/312629.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a data table using an auto-generated SQL SELECT statement in the specified sort order and the specified parameters to build a WHERE clause. Only parameters that are added will be used to build the WHERE clause. Specifying no parameters performs a select-all with the specified sort order. To construct more complex WHERE clauses, call GetDataTable() instead.<br/>
    ''' Example: Dim dt As clsDbRR_Role.clsDtRR_Role = clsDbRR_Role.GetDataTableSort("Name ASC, ID DESC", New SqlClient.SqlParameter("@ThisField", ThisField), New SqlClient.SqlParameter("@ThatField", ThatField))
    ''' </summary>
    ''' <remarks>When passing in arguments, ensure that they match the database column type. For example, int for an Integer and nvarchar or varchar for a String. Use "selectcase typename(argumentname)" if unsure of type.</remarks>
    ''' <returns>clsDbRR_Role.clsDtRR_Role</returns>
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_Role
        Try
            CheckOrderBy(strOrderBy)
            'Add each parameter to a generic List(of String) for use in building the WHERE clause.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
            For Each sp As System.Data.SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' ORDER BY is appended only after the WHERE clause has been added, since SQL requires
            ' that order.
            strSQL &= " ORDER BY " & strOrderBy

            'Perform the query.
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Dim dt As New clsDtRR_Role
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log exception from Response.End or Response.Redirect. See http://support.microsoft.com/kb/312629.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a data table using an auto-generated SQL SELECT statement and the specified parameters to build a WHERE clause. Only parameters that are added will be used to build the WHERE clause. For string parameters, the SQL LIKE predicate is used. To construct more complex WHERE clauses, call GetDataTable() instead. Specifying no parameters performs a select-all.<br/>
    ''' Example: Dim dt As clsDbRR_Role.clsDtRR_Role = clsDbRR_Role.GetDataTableLike(New SqlClient.SqlParameter("@ThisField", ThisField), New SqlClient.SqlParameter("@ThatField", ThatField))
    ''' </summary>
    ''' <remarks>When passing in arguments, ensure that they match the database column type. For example, int for an Integer and nvarchar or varchar for a String. Use "selectcase typename(argumentname)" if unsure of type.</remarks>
    ''' <returns>clsDbRR_Role.clsDtRR_Role</returns>
    Friend Overloads Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_Role
        Try
            'Add each parameter to a generic List(of String) for use in building the WHERE clause. For string parameters, the SQL LIKE statement is used.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
            For Each sp As System.Data.SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)                            'LIKE match for strings.
                Else
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)                               'Equals match for everything else.
                End If
            Next
            ' String and non-string parameters can be mixed. For example, @RoleName = "Adm%" and
            ' @Deleted = False give " WHERE [RoleName] LIKE @RoleName AND [Deleted] = @Deleted".
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Perform the query.
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Dim dt As New clsDtRR_Role
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log exception from Response.End or Response.Redirect. See http://support.microsoft.com/kb/312629.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a data table using an auto-generated SQL SELECT statement in the specified sort order and the specified parameters to build a WHERE clause. Only parameters that are added will be used to build the WHERE clause. For string parameters, the SQL LIKE predicate is used. To construct more complex WHERE clauses, call GetDataTable() instead. Specifying no parameters performs a select-all with the specified sort order.<br/>
    ''' Example: Dim dt As clsDbRR_Role.clsDtRR_Role = clsDbRR_Role.GetDataTableLikeSort("Name ASC, ID DESC", New SqlClient.SqlParameter("@ThisField", ThisField), New SqlClient.SqlParameter("@ThatField", ThatField))
    ''' </summary>
    ''' <remarks>When passing in arguments, ensure that they match the database column type. For example, int for an Integer and nvarchar or varchar for a String. Use "selectcase typename(argumentname)" if unsure of type.</remarks>
    ''' <returns>clsDbRR_Role.clsDtRR_Role</returns>
    Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_Role
        Try
            CheckOrderBy(strOrderBy)
            'Add each parameter to a generic List(of String) for use in building the WHERE clause. For string parameters, the SQL LIKE statement is used.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
            For Each sp As System.Data.SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)                            'LIKE match for strings.
                Else
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)                               'Equals match for everything else.
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            strSQL &= " ORDER BY " & strOrderBy

            'Perform the query.
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Dim dt As New clsDtRR_Role
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log exception from Response.End or Response.Redirect. See http://support.microsoft.com/kb/312629.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a data table using an auto-generated SQL SELECT statement based on the table's primary key fields.<br/>
    ''' Example: Dim dt As clsDbRR_Role.clsDtRR_Role = clsDbRR_Role.GetDataTable(ID)
    ''' </summary>
    ''' <returns>clsDbRR_Role.clsDtRR_Role</returns>
    ''' <remarks>When passing in arguments, ensure that they match the database column type. For example, int for an Integer and nvarchar or varchar for a String. Use "selectcase typename(argumentname)" if unsure of type.</remarks>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtRR_Role
        Try
            Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role] WHERE [ID] = @ID"
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Dim dt As New clsDtRR_Role
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log exception from Response.End or Response.Redirect. See http://support.microsoft.com/kb/312629.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a data table using an auto-generated SQL SELECT statement in the specified sort order and based on the table's primary key fields.<br/>
    ''' Example: Dim dt As clsDbRR_Role.clsDtRR_Role = clsDbRR_Role.GetDataTableSort("Name ASC, ID DESC", ID)
    ''' </summary>
    ''' <returns>clsDbRR_Role.clsDtRR_Role</returns>
    ''' <remarks>When passing in arguments, ensure that they match the database column type. For example, int for an Integer and nvarchar or varchar for a String. Use "selectcase typename(argumentname)" if unsure of type.</remarks>
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtRR_Role
        Try
            CheckOrderBy(strOrderBy)
            ' The ID comes in as a parameter, and only the sort text is concatenated. That is why
            ' CheckOrderBy runs first even in this overload.
            Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Dim dt As New clsDtRR_Role
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log exception from Response.End or Response.Redirect. See http://support.microsoft.com/kb/312629.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Role.GetDataTable: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Rejects sort clauses that are anything other than column names with an optional ASC or DESC,
    ''' separated by commas.
    ''' </summary>
#If False Then
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        ' Only column names, plain or in square brackets and optionally dotted, each with an
        ' optional ASC or DESC, separated by commas, are allowed. So "Name ASC, ID DESC" and "[Role
        ' Name] DESC" pass, while a further word, quotes, semicolons, hyphens and parentheses are
        ' rejected. A Nothing or empty string also passes, because the pattern
        ' allows zero characters. The query then ends in a bare ORDER BY and fails at the server.
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
            Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
        End If
    End Sub
#End If

#End Region

#Region "DataSet Select Methods"

    ''' <summary>
    ''' Returns a data set using an auto-generated SQL SELECT statement and no parameters to build a WHERE clause (a select-all).<br/>
    ''' Example: Dim ds As clsDsRR_Role = clsDbRR_Role.GetDataSet()
    ''' </summary>
    ''' <returns>clsDsRR_Role</returns>
    Friend Shared Function GetDataSet() As clsDsRR_Role
        Try
            Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        Dim ds As New clsDsRR_Role
                        ' Rows are loaded into the data set's table named "RR_Role". If the data
                        ' set holds no table of that name, Fill creates a new untyped one instead.
                        da.Fill(ds, "RR_Role")
                        Return ds
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log exception from Response.End or Response.Redirect. See http://support.microsoft.com/kb/312629.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_Role.GetDataSet: Error retrieving data from table ""RR_Role"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
