Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbSecurity

#Region "Methods"

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '               Get DataTable - Sort
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' ''' <summary>
    ' ''' Returns a clsDtSecurity (DataTable) object sorted based on the passed parameters
    ' ''' </summary>
    ' ''' <param name="strOrderBy">
    ' ''' The ORDER BY clause (ex: "SomeColumnName ASC").
    ' ''' </param>
    ' ''' <returns>Returns a clsDtSecurity (DataTable) object filled with Security data from the database</returns>
    ' ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As System.String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As System.Int32) As clsDtSecurity

        ' Every failure leaves as an ApplicationException with the original as InnerException.
        ' That includes the ORDER BY check below, which throws inside this Try. Only
        ' ThreadAbortException is rethrown unchanged, because it is caught first.
        Try
            'create the SQL statement
            'NOTE: The primary key is always returned regardless of what the user enters in the report builder
            Const strSqlUnSorted As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security] WHERE [ID] = @ID ORDER BY "
            ' strOrderBy is joined into the SQL text as is, since a parameter cannot supply column
            ' names or a sort direction. This check must stay ahead of the concatenation. A
            ' Nothing or empty value fails it.
            If Not IsSafeOrderBy(strOrderBy) Then Throw New System.ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' The constant ends in "ORDER BY " with a trailing space, so "FormName ASC" yields
            ' "... WHERE [ID] = @ID ORDER BY FormName ASC".
            Dim strSql As System.String = strSqlUnSorted & strOrderBy

            ' stTransaction may be Nothing when the connection has no pending transaction. When
            ' one is pending, SqlClient refuses to run a command that was not given it. Fill opens
            ' a closed connection and closes it again afterwards, and leaves an already open
            ' connection open.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                'set the command timeout time in seconds.
                'This command inherits its timeout from the connection, so the larger value is used: [Security] line below -or- line above
                scCommand.CommandTimeout = 15

                'add the placeholder parameter value
                scCommand.Parameters.AddWithValue("@ID", intID)

                'create a SqlDataAdapter using the SqlCommand
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'create a clsDtSecurity object
                    Dim dtSecurity As New clsDtSecurity
                    'create a clsDtSecurity (DataTable) filled with the Security records from the database 
                    sdaAdapter.Fill(dtSecurity)
                    'return the populated clsDtSecurity (DataTable object) object
                    Return dtSecurity
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            'ignore because a Response.Redirect() was called (this is usually caused by a Security Error)
            Throw
        Catch ex As System.Exception
            ' The tag reads GetDataTable, so log text shows this overload under that name.
            Throw New System.ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '               Get data for a DataSet
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' <summary>
    ''' Returns a clsDsSecurity (DataSet) object of data based on the passed parameters
    ''' </summary>
    ''' <returns>Returns a clsDsSecurity (DataSet) object filled with Security data from the database</returns>
    ''' <remarks>
    ''' The SqlConnection can be shared because the DataSelected is an immediate stream of data accessed sequentially
    ''' </remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsSecurity

        ' With no filter, the whole [Security] table is read into memory in one Fill.
        Try
            'create the SQL statement
            'NOTE: The primary key is always returned regardless of what the user enters in the report builder
            Const strSql As System.String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

            ' The name "Security" picks the table inside clsDsSecurity that receives the rows. A
            ' name not already in the DataSet would make Fill add a separate table instead.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                'set the command timeout time in seconds.
                'This command inherits its timeout from the connection, so the larger value is used: [Security] line below -or- line above
                scCommand.CommandTimeout = 15

                'create a SqlDataAdapter using the SqlCommand
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'create a clsDsSecurity object
                    Dim dsSecurity As New clsDsSecurity
                    'create a clsDsSecurity (DataSet) filled with the appropriate records from the database 
                    sdaAdapter.Fill(dsSecurity, "Security")
                    'return the populated clsDsSecurity (DataSet object) object
                    Return dsSecurity
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            'ignore because a Response.Redirect() was called (this is usually caused by a Security Error)
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSecurity.GetDataSet: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '               Get data for a DataSet - Sort
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' <summary>
    ''' Returns a clsDsSecurity (DataSet) object sorted based on the passed parameters
    ''' </summary>
    ''' <param name="strOrderBy">
    ''' The ORDER BY clause (ex: "SomeColumnName ASC").
    ''' </param>
    ''' <returns>Returns a clsDsSecurity (DataSet) object filled with Security data from the database</returns>
    ''' <remarks>
    ''' The SqlConnection can be shared because the DataSelected is an immediate stream of data accessed sequentially
    ''' </remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As System.String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsSecurity

        Try
            'create the SQL statement
            'NOTE: The primary key is always returned regardless of what the user enters in the report builder
            Const strSqlUnSorted As System.String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security] ORDER BY "
            ' Input such as "FormName; DELETE FROM Security" fails here, because ';' is outside
            ' the allowed characters.
            If Not IsSafeOrderBy(strOrderBy) Then Throw New System.ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            Dim strSql As System.String = strSqlUnSorted & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                'set the command timeout time in seconds.
                'This command inherits its timeout from the connection, so the larger value is used: [Security] line below -or- line above
                scCommand.CommandTimeout = 15

                'create a SqlDataAdapter using the SqlCommand
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'create a clsDsSecurity object
                    Dim dsSecurity As New clsDsSecurity
                    'create a clsDsSecurity (DataSet) filled with the appropriate records from the database 
                    sdaAdapter.Fill(dsSecurity, "Security")
                    'return the populated clsDsSecurity (DataSet object) object
                    Return dsSecurity
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            'ignore because a Response.Redirect() was called (this is usually caused by a Security Error)
            Throw
        Catch ex As System.Exception
            ' All GetDataSet* overloads report under the same GetDataSet tag, so the message alone
            ' does not show which overload failed.
            Throw New System.ApplicationException("clsDbSecurity.GetDataSet: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '               Get data for a DataSet (filtered by parameters)
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' <summary>
    ''' Returns a clsDsSecurity (DataSet) object of data based on the specified parameters
    ''' </summary>
    ''' <returns>Returns a clsDsSecurity (DataSet) object filled with Security data from the database.</returns>
    ''' <remarks>
    ''' The SqlConnection can be shared because the DataSelected is an immediate stream of data accessed sequentially
    ''' </remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsSecurity

        ' Each parameter becomes one equality test on the column of the same name, all joined with
        ' AND. For example, "@StoreID" and "@FormName" give "WHERE [StoreID] = @StoreID AND
        ' [FormName] = @FormName". An empty ParamArray gives no WHERE clause and returns every
        ' row.
        Try
            'Create a list to hold the strings of the qualifiers (the 'WHERE ...' clauses).
            'A list is needed because their number is unknown and string arrays are of fixed length
            Dim lstWhereClauses As New List(Of System.String)

            'create the SQL statement
            'NOTE: The primary key is always returned regardless of what the user enters in the report builder
            Dim strSql As System.String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

            'step thru each parameter provided, building a corresponding
            'WHERE... clause and adding the parameter value to the Command
            For Each spParam As SqlParameter In aspParams

                'make sure the param name StartsWith @
                If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                'create the WHERE... clause
                lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            'Add the WHERE clause to the sql... but only if at least one parameter was provided
            If lstWhereClauses.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

            ' Parameter names go into the SQL text as column names, checked only for the leading
            ' '@', so they must be names of [Security] columns. A name passed twice fails at the
            ' server as a variable declared twice.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                'set the command timeout time in seconds.
                'This command inherits its timeout from the connection, so the larger value is used: [Security] line below -or- line above
                scCommand.CommandTimeout = 15

                'add the parameters provided
                scCommand.Parameters.AddRange(aspParams)

                'create a SqlDataAdapter using the SqlCommand
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'create a clsDsSecurity object
                    Dim dsSecurity As New clsDsSecurity
                    'create a clsDsSecurity (DataSet) filled with the appropriate records from the database 
                    sdaAdapter.Fill(dsSecurity, "Security")

                    'return the populated clsDsSecurity object
                    Return dsSecurity

                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            'ignore because a Response.Redirect() was called (this is usually caused by a Security Error)
            Throw
        Catch ex As System.Exception
            ' The SqlParameter objects stay attached to this command's collection, so passing the
            ' same objects to a later call makes AddRange throw. Callers need new parameters for
            ' each call.
            Throw New System.ApplicationException("clsDbSecurity.GetDataSet: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '               Get data for a DataSet - Sort (filtered by parameters)
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' <summary>
    ''' Returns a clsDsSecurity (DataSet) object sorted and filtered based on the passed parameters
    ''' </summary>
    ''' <param name="strOrderBy">The ORDER BY clause (ex: "SomeColumnName ASC").</param>
    ''' <returns>Returns a clsDsSecurity (DataSet) object filled with Security data from the database. </returns>
    ''' <remarks>
    ''' The SqlConnection can be shared because the DataSelected is an immediate stream of data accessed sequentially
    ''' </remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As System.String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsSecurity

        ' Filters are built first and the sort is appended last, since T-SQL requires WHERE before
        ' ORDER BY.
        Try
            'Create a list to hold the strings of the qualifiers (the 'WHERE ...' clauses).
            'A list is needed because their number is unknown and string arrays are of fixed length
            Dim lstWhereClauses As New List(Of System.String)

            'create the SQL statement
            'NOTE: The primary key is always returned regardless of what the user enters in the report builder
            Dim strSql As System.String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

            'step thru each parameter provided, building a corresponding
            'WHERE... clause and adding the parameter value to the Command
            For Each spParam As SqlParameter In aspParams

                'make sure the param name StartsWith @
                If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                'create the WHERE... clause
                lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            'Add the WHERE clause to the sql... but only if at least one parameter was provided
            If lstWhereClauses.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

            'add the SORT order to the end of the sql
            If Not IsSafeOrderBy(strOrderBy) Then Throw New System.ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' For example, "@StoreID" with the sort "[ControlName] DESC" gives "... FROM
            ' [Security] WHERE [StoreID] = @StoreID ORDER BY [ControlName] DESC".
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                'set the command timeout time in seconds.
                'This command inherits its timeout from the connection, so the larger value is used: [Security] line below -or- line above
                scCommand.CommandTimeout = 15

                'add the parameters provided
                scCommand.Parameters.AddRange(aspParams)

                'create a SqlDataAdapter using the SqlCommand
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'create a clsDsSecurity object
                    Dim dsSecurity As New clsDsSecurity
                    'create a clsDsSecurity (DataSet) filled with the appropriate records from the database 
                    sdaAdapter.Fill(dsSecurity, "Security")
                    'return the populated clsDsSecurity object
                    Return dsSecurity

                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            'ignore because a Response.Redirect() was called (this is usually caused by a Security Error)
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSecurity.GetDataSet: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '               Get data for a DataSet (support 'Security like @Search')
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' <summary>
    ''' Returns a clsDsSecurity (DataSet) object of data based on the specified parameters (supports 'Security like @Security')
    ''' </summary>
    ''' <returns>Returns a clsDsSecurity (DataSet) object filled with Security data from the database.</returns>
    ''' <remarks>
    ''' The SqlConnection can be shared because the DataSelected is an immediate stream of data accessed sequentially
    ''' </remarks>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsSecurity

        ' The operator is chosen per parameter from the runtime type of its Value, not from its
        ' DbType. String values get LIKE; anything else, including numbers, dates and DBNull, gets
        ' '='.
        Try

            '------------------------------------------------------------------
            'Create a list of strings to hold the qualifiers (the 'WHERE ...' clauses).
            '------------------------------------------------------------------
            Dim lstWhereClauses As New List(Of System.String)

            '------------------------------------------------------------------
            'create the SQL statement
            'NOTE: The primary key is always returned regardless of what the user enters in the report builder
            '------------------------------------------------------------------
            Dim strSql As System.String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

            '------------------------------------------------------------------
            'Step thru each parameter provided, building a corresponding 'WHERE ...' clause
            'asumming the paramter value is not an object. If an object, assume '='
            'and add the parameter value to the SQL Command
            '------------------------------------------------------------------
            For Each spParam As SqlParameter In aspParams

                'make sure the param name StartsWith @
                If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' Under LIKE, '%', '_' and '[' in the value act as wildcards. For example, "frm%"
                ' on @FormName matches every form name starting with "frm", and "a_b" matches
                ' "axb". A string with no wildcards behaves as equality. A literal '%' must be
                ' written as "[%]" in the value.
                If TypeOf spParam.Value Is System.String Then
                    '----------------------------------------
                    'parameter value is a string: assume 'LIKE'
                    '----------------------------------------
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    '----------------------------------------
                    'parameter value is an object (number, datetime, etc): assume '='
                    '----------------------------------------
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            'Add the WHERE clause to the sql... but only if at least one parameter was provided
            If lstWhereClauses.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                'set the command timeout time in seconds.
                'This command inherits its timeout from the connection, so the larger value is used: [Security] line below -or- line above
                scCommand.CommandTimeout = 15

                'add the parameters provided
                scCommand.Parameters.AddRange(aspParams)

                'create a SqlDataAdapter using the SqlCommand
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'create a clsDsSecurity object
                    Dim dsSecurity As New clsDsSecurity
                    'create a clsDsSecurity (DataSet) filled with the appropriate records from the database 
                    sdaAdapter.Fill(dsSecurity, "Security")

                    'return the populated clsDsSecurity object
                    Return dsSecurity

                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            'ignore because a Response.Redirect() was called (this is usually caused by a Security Error)
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSecurity.GetDataSet: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '               Get data for a DataSet - Sort (supports 'Security like @Security')
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' ''' <summary>
    ' ''' Returns a clsDsSecurity (DataSet) object sorted and filtered (supports 'Security like @Security') based on the passed parameters
    ' ''' </summary>
    ' ''' <param name="strOrderBy">The ORDER BY clause (ex: "SomeColumnName ASC").</param>
    ' ''' <returns>Returns a clsDsSecurity (DataSet) object filled with Security data from the database. </returns>
    ' ''' <remarks>
    ' ''' The SqlConnection can be shared because the DataSelected is an immediate stream of data accessed sequentially
    ' ''' </remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As System.String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsSecurity

        ' This uses the same LIKE / '=' rule as GetDataSetLike, with the sort appended after the
        ' WHERE clause.
        Try
            'Create a list to hold the strings of the qualifiers (the 'WHERE ...' clauses).
            'A list is needed because their number is unknown and string arrays are of fixed length
            Dim lstWhereClauses As New List(Of System.String)

            'create the SQL statement
            'NOTE: The primary key is always returned regardless of what the user enters in the report builder
            Dim strSql As System.String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

            'step thru each parameter provided, building a corresponding 'WHERE ...' clause
            'asumming the paramter value is not an object. If an object, assume '='
            'and add the parameter value to the SQL Command
            For Each spParam As SqlParameter In aspParams

                'make sure the param name StartsWith @
                If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' Because the test looks at the value's type, an ID passed as the string "12" is
                ' compared with LIKE, not '='.
                If TypeOf spParam.Value Is System.String Then
                    'parameter value is a string: assume 'LIKE'
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    'parameter value is an object (number, datetime, etc): assume '='
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            'Add the WHERE clause to the sql... but only if at least one parameter was provided
            If lstWhereClauses.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

            'add the SORT order to the end of the sql statement
            If Not IsSafeOrderBy(strOrderBy) Then Throw New System.ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' The sort is validated only after the WHERE clause is built. An invalid sort still
            ' throws before anything is sent to the server.
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                'set the command timeout time in seconds.
                'This command inherits its timeout from the connection, so the larger value is used: [Security] line below -or- line above
                scCommand.CommandTimeout = 15

                'add the parameters provided
                scCommand.Parameters.AddRange(aspParams)

                'create a SqlDataAdapter using the SqlCommand
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'create a clsDsSecurity object
                    Dim dsSecurity As New clsDsSecurity
                    'create a clsDsSecurity (DataSet) filled with the appropriate records from the database 
                    sdaAdapter.Fill(dsSecurity, "Security")
                    'return the populated clsDsSecurity object
                    Return dsSecurity

                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            'ignore because a Response.Redirect() was called (this is usually caused by a Security Error)
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSecurity.GetDataSet: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '               Get data for a DataSet
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' <summary>
    ''' Returns a clsDsSecurity (DataSet) object of data based on the table's primary key
    ''' </summary>
    ''' <returns>Returns a clsDsSecurity (DataSet) object filled with Security data from the database.</returns>
    ''' <remarks>
    ''' The SqlConnection can be shared because the DataSelected is an immediate stream of data accessed sequentially
    ''' </remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As System.Int32) As clsDsSecurity

        ' An Int32 third argument binds to this overload, not the ParamArray one, so
        ' GetDataSet(cn, tx, 5) filters on [ID]. The SQL is identical to GetRecord(scConnection,
        ' stTransaction, intID).
        Try
            'create the SQL statement
            'NOTE: The primary key is always returned regardless of what the user enters in the report builder
            Const strSql As System.String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                'set the command timeout time in seconds.
                'This command inherits its timeout from the connection, so the larger value is used: [Security] line below -or- line above
                scCommand.CommandTimeout = 15

                'add the placeholder parameter value
                scCommand.Parameters.AddWithValue("@ID", intID)

                'create a SqlDataAdapter using the SqlCommand
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'create a clsDsSecurity object
                    Dim dsSecurity As New clsDsSecurity
                    'create a clsDsSecurity (DataSet) filled with the appropriate records from the database 
                    sdaAdapter.Fill(dsSecurity, "Security")
                    'return the populated clsDsSecurity (DataSet object) object
                    Return dsSecurity
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            'ignore because a Response.Redirect() was called (this is usually caused by a Security Error)
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSecurity.GetDataSet: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '               Get data for a DataSet (returns a single record)
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' <summary>
    ''' Returns a clsDsSecurity (DataSet) object of data based on the table's primary key
    ''' </summary>
    ''' <returns>Returns a clsDsSecurity (DataSet) object filled with Security data from the database.</returns>
    ''' <remarks>
    ''' The SqlConnection can be shared because the DataSelected is an immediate stream of data accessed sequentially
    ''' </remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As System.Int32) As clsDsSecurity

        ' When no row has this ID, the result is a DataSet whose Security table holds no rows;
        ' nothing is thrown. Only the error tag differs from the matching GetDataSet overload.
        Try
            'create the SQL statement
            'NOTE: The primary key is always returned regardless of what the user enters in the report builder
            Const strSql As System.String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                'set the command timeout time in seconds.
                'This command inherits its timeout from the connection, so the larger value is used: [Security] line below -or- line above
                scCommand.CommandTimeout = 15

                'add the placeholder parameter value
                scCommand.Parameters.AddWithValue("@ID", intID)

                'create a SqlDataAdapter using the SqlCommand
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'create a clsDsSecurity object
                    Dim dsSecurity As New clsDsSecurity
                    'create a clsDsSecurity (DataSet) filled with the appropriate records from the database 
                    sdaAdapter.Fill(dsSecurity, "Security")
                    'return the populated clsDsSecurity (DataSet object) object
                    Return dsSecurity
                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            'ignore because a Response.Redirect() was called (this is usually caused by a Security Error)
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSecurity.GetRecord: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '               Get data for a DataSet (returns a single record)
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' <summary>
    ''' Returns a clsDsSecurity (DataSet) object filtered by the provided parameters
    ''' </summary>
    ''' <returns>Returns a clsDsSecurity (DataSet) object a single Security</returns>
    ''' <remarks>
    ''' The SqlConnection can be shared because the DataSelected is an immediate stream of data accessed sequentially
    ''' </remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsSecurity

        ' Nothing here limits the result to one row. Every row matching all parameters is
        ' returned, and with no parameters the whole table is.
        Try
            'Create a list to hold the strings of the qualifiers (the 'WHERE ...' clauses).
            'A list is needed because their number is unknown and string arrays are of fixed length
            Dim lstWhereClauses As New List(Of System.String)

            'create the SQL statement
            'NOTE: The primary key is always returned regardless of what the user enters in the report builder
            Dim strSql As System.String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

            'step thru each parameter provided, building a corresponding 'WHERE ...' clause
            'and add the parameter value to the SQL Command
            For Each spParam As SqlParameter In aspParams
                'make sure the param name StartsWith @
                If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' "@ControlName" becomes "[ControlName] = @ControlName". Trim strips every leading
                ' and trailing '@', so "@@ControlName" maps to the same column. A DBNull value
                ' yields "= NULL", which matches no rows under default ANSI_NULLS.
                lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            'Add the WHERE clause to the sql... but only if at least one parameter was provided
            If lstWhereClauses.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                'set the command timeout time in seconds.
                'This command inherits its timeout from the connection, so the larger value is used: [Security] line below -or- line above
                scCommand.CommandTimeout = 15

                'add the parameters provided
                scCommand.Parameters.AddRange(aspParams)

                'create a SqlDataAdapter using the SqlCommand
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'create a clsDsSecurity object
                    Dim dsSecurity As New clsDsSecurity
                    'create a clsDsSecurity (DataSet) filled with the appropriate records from the database 
                    sdaAdapter.Fill(dsSecurity, "Security")
                    'return the populated clsDsSecurity object
                    Return dsSecurity

                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            'ignore because a Response.Redirect() was called (this is usually caused by a Security Error)
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSecurity.GetRecord: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '               GetRecordLike (queries using 'Security like @Security')
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' <summary>
    ''' Returns a clsDsSecurity (DataSet) object filtered by the provided parameters.
    ''' </summary>
    ''' <returns>Returns a clsDsSecurity (DataSet) object a single Security</returns>
    ''' <remarks>
    ''' The SqlConnection can be shared because the DataSelected is an immediate stream of data accessed sequentially
    ''' </remarks>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsSecurity

        ' This works like GetRecord, except that string values use LIKE, so wildcard values can
        ' return many rows.
        Try
            'Create a list to hold the strings of the qualifiers (the 'WHERE ...' clauses).
            'A list is needed because their number is unknown and string arrays are of fixed length
            Dim lstWhereClauses As New List(Of System.String)

            'create the SQL statement
            'NOTE: The primary key is always returned regardless of what the user enters in the report builder
            Dim strSql As System.String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

            'step thru each parameter provided, building a corresponding 'WHERE ...' clause
            'asumming the paramter value is not an object. If an object, assume '='
            'and add the parameter value to the SQL Command
            For Each spParam As SqlParameter In aspParams

                'make sure the param name StartsWith @
                If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                If TypeOf spParam.Value Is System.String Then
                    '----------------------------------------
                    'parameter value is a string: assume 'LIKE'
                    '----------------------------------------
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    '----------------------------------------
                    'parameter value is an object (number, datetime, etc): assume '='
                    '----------------------------------------
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            'Add the WHERE clause to the sql... but only if at least one parameter was provided
            If lstWhereClauses.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                'set the command timeout time in seconds.
                'This command inherits its timeout from the connection, so the larger value is used: [Security] line below -or- line above
                scCommand.CommandTimeout = 15

                'add the parameters provided
                scCommand.Parameters.AddRange(aspParams)

                'create a SqlDataAdapter using the SqlCommand
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    'create a clsDsSecurity object
                    Dim dsSecurity As New clsDsSecurity
                    'create a clsDsSecurity (DataSet) filled with the appropriate records from the database 
                    sdaAdapter.Fill(dsSecurity, "Security")

                    'return the populated clsDsSecurity object
                    Return dsSecurity

                End Using
            End Using

        Catch exp As System.Threading.ThreadAbortException
            'ignore because a Response.Redirect() was called (this is usually caused by a Security Error)
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbSecurity.GetRecord: Error retrieving data from table ""Security"": " & ex.Message, ex)
        End Try

    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '               Delete Methods
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' <summary>
    ''' Deletes a Security record from the database based on its primary key
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As System.Int32)

        ' This overload opens its own connection from Settings.RmsConnectionString. The delete
        ' therefore commits by itself and cannot join a caller's transaction.
        Try
            ' An ID with no row deletes nothing and raises no error in any Delete overload, since
            ' the affected-row count from ExecuteNonQuery is discarded.
            Const strSql As System.String = "DELETE FROM [Security] WHERE [ID] = @ID"
            'create a SQL Connection (ADO.NET 2.0)
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                'open the SQL Connection
                scConnection.Open()
                'create a SqlCommand using the SQL and the SqlConnection
                Using scCommand As New SqlCommand(strSql, scConnection)
                    'set the command timeout time in seconds.
                    'This command inherits its timeout from the connection, so the larger value is used: [Security] line below -or- line above
                    scCommand.CommandTimeout = 15
                    'add the parameter values provided
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    'run the sql command
                    scCommand.ExecuteNonQuery()
                End Using
                'close the sql connection
                scConnection.Close()
            End Using

        Catch exp As System.Threading.ThreadAbortException
            'ignore because a Response.Redirect() was called (this is usually caused by a Security Error)
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbSecurity.Delete: Error deleting data from table ""Security"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' scConnection must already be open, since this overload never opens it. It must also have no
    ''' pending transaction, because the command is created without one.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As System.Int32)

        Try

            'create the SQL statement
            Const strSql As System.String = "DELETE FROM [Security] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, scConnection)
                'set the command timeout time in seconds.
                'This command inherits its timeout from the connection, so the larger value is used: [Security] line below -or- line above
                scCommand.CommandTimeout = 15
                'add the parameter values provided
                scCommand.Parameters.AddWithValue("@ID", intID)
                'run the sql command
                scCommand.ExecuteNonQuery()
            End Using

        Catch exp As System.Threading.ThreadAbortException
            'ignore because a Response.Redirect() was called (this is usually caused by a Security Error)
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbSecurity.Delete: Error deleting data from table ""Security"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Use this overload when the delete must commit or roll back together with other work.
    ''' stTransaction must belong to scConnection, and the connection must be open.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As System.Int32)

        Try

            'create the SQL statement
            Const strSql As System.String = "DELETE FROM [Security] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                'set the command timeout time in seconds.
                'This command inherits its timeout from the connection, so the larger value is used: [Security] line below -or- line above
                scCommand.CommandTimeout = 15
                'add the parameter values provided
                scCommand.Parameters.AddWithValue("@ID", intID)
                'run the sql command
                scCommand.ExecuteNonQuery()
            End Using

        Catch exp As System.Threading.ThreadAbortException
            'ignore because a Response.Redirect() was called (this is usually caused by a Security Error)
            Throw
        Catch ex As System.Exception
            Throw New ApplicationException("clsDbSecurity.Delete: Error deleting data from table ""Security"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Checks that an ORDER BY clause holds only column names, each optionally followed by ASC or DESC
    ''' </summary>
    Private Shared Function IsSafeOrderBy(ByVal strOrderBy As System.String) As System.Boolean
        ' Nothing is rejected here rather than passed to Regex.IsMatch, which would throw
        ' ArgumentNullException.
        If strOrderBy Is Nothing Then Return False
        ' This accepts one or more comma-separated names built from letters, digits, '_', '.', '['
        ' and ']', each optionally followed by ASC or DESC in any case. "[FormName] asc, StoreID
        ' DESC" passes. An empty or all-space string fails, because at least one name is required.
        ' "ID DESC; DROP" fails on ';'. Parentheses are not allowed, so function calls and
        ' expressions are rejected. Column names are not checked against the table, so an unknown
        ' name passes here and fails at the server.
        Return Regex.IsMatch(strOrderBy, "^\s*[\w\[\]\.]+(\s+(ASC|DESC))?(\s*,\s*[\w\[\]\.]+(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase)
    End Function

#End Region 'Methods

End Class
