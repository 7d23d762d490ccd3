Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPriceRounding

#Region " Generated Methods "

#Region " Get Methods "

    ''' <summary>
    '''     Gets a data table containing the information in the data base 
    '''     record(s) whose ID matches the ID passed in to the function.
    '''     Return type : clsDtPriceRounding (Inherits from System.Data.DataTable)</summary>
    '''     <param name="strOrderBy">Must contain valid column names and ordering syntax appropriate 
    '''     to the target database. This value is directly appended to the query 
    '''     after the <c>" ORDER BY "</c> string in the Sql statement.</param>
    '''     <param name="intID">ID to be retrieved.</param>
    '''     <returns>clsDtPriceRounding populated by the GetDataTableSort method</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtPriceRounding

        Try

            ' strOrderBy is concatenated directly after "ORDER BY ", so it must be a complete
            ' column list such as "[PriceFrom] ASC". The ID itself goes in as the @ID parameter.
            Const strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding] WHERE [ID] = @ID ORDER BY "
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql & strOrderBy, sqlConnection)
                    ' Queries that run longer than 15 seconds raise a SqlException, which the
                    ' catch below wraps.
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter1 As New SqlDataAdapter(sqlCommand)
                        ' This overload fills a typed DataTable directly instead of a DataSet, so
                        ' callers get the rows without a containing dataset.
                        Dim table As New clsDtPriceRounding()
                        sqlDataAdapter1.Fill(table)
                        ' The value is returned through the function name. It is set only after
                        ' Fill succeeds, so a failure always ends in an exception, never in a
                        ' partly filled result.
                        GetDataTableSort = table
                    End Using
                End Using
                ' The surrounding Using also closes the connection when an exception leaves the
                ' block.
                sqlConnection.Close()
            End Using

        Catch exception1 As System.Threading.ThreadAbortException
            ' A thread abort is passed on unchanged so it is not reported as a data retrieval
            ' failure by the general handler below.
            Throw
        Catch exception2 As Exception
            ' Every other failure, including a failed open, a timeout or bad SQL, reaches the
            ' caller as an ApplicationException. The original exception is kept as InnerException.
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & exception2.Message, exception2)
        End Try

    End Function ' GetDataTableSort

    ''' <summary>
    '''     Gets a strongly typed <c>DataSet</c> containing 
    '''     all data base records.</summary>
    '''     <returns>clsDsPriceRounding (type <c>DataSet</c>)</returns>
    Friend Shared Function GetDataSet() As clsDsPriceRounding

        Try

            ' All rows are returned in whatever order the server produces, since no ORDER BY is
            ' given.
            Const strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    Using sqlDataAdapter1 As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsPriceRounding()
                        ' The source table name "PriceRounding" makes Fill load rows into the
                        ' typed dataset's existing table of that name instead of creating a new
                        ' untyped one. Renaming either side would send the rows elsewhere.
                        sqlDataAdapter1.Fill(ds, "PriceRounding")
                        GetDataSet = ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch exception1 As System.Threading.ThreadAbortException
            Throw
        Catch exception2 As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & exception2.Message, exception2)
        End Try

    End Function ' GetDataSet

    ''' <summary>
    '''     Gets a strongly typed <c>DataSet</c> containing 
    '''     all data base records, sorted by the value passed in as a string.</summary>
    '''     <param name="strOrderBy">Must contain valid column names and ordering syntax appropriate 
    '''     to the target database. This value is directly appended to the query 
    '''     after the <c>" ORDER BY "</c> string in the Sql statement.</param>
    '''     <returns>clsDsPriceRounding (type <c>DataSet</c>)</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsPriceRounding

        Try

            ' The caller's sort text is appended unchanged after "ORDER BY ".
            Const strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding] ORDER BY "
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql & strOrderBy, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    Using sqlDataAdapter1 As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsPriceRounding()
                        sqlDataAdapter1.Fill(ds, "PriceRounding")
                        GetDataSetSort = ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch exception1 As System.Threading.ThreadAbortException
            Throw
        Catch exception2 As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & exception2.Message, exception2)
        End Try

    End Function ' GetDataSetSort

    ''' <summary>
    '''     Gets a strongly typed <c>DataSet</c> containing 
    '''     data base records that meet SQL parameter search 
    '''     criteria.</summary>
    '''     <param name="aspParams">Array of <c>SqlParameter</c> objects containing 
    '''     at least the parameter name and value.</param>
    '''     <returns>clsDsPriceRounding (type <c>DataSet</c>)</returns>
    Friend Shared Function GetDataSet(ParamArray aspParams As SqlParameter()) As clsDsPriceRounding

        Try

            Dim lstWhereList As New List(Of String)()
            ' The statement is built up as a string: first the base SELECT, then an optional
            ' WHERE, then the command is created from the finished text.
            Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
            For Each sp As SqlParameter In aspParams
                ' The name after the '@' becomes the column name in the WHERE clause, so each
                ' parameter must be named after a PriceRounding column. For example, "@HQID" gives
                ' "[HQID] = @HQID". Trim removes '@' from both ends of the name.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The column name is bracketed but taken straight from the parameter name, so a
                ' name that is not a column of PriceRounding fails when the query runs.
                lstWhereList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' Each parameter adds one condition and they are joined with AND, so a row must
            ' satisfy all of them. With no parameters the WHERE clause is left out and every row
            ' is returned. Two parameters with the same name fail when the statement runs.
            If lstWhereList.Count > 0 Then strSql &= " WHERE " & Join(lstWhereList.ToArray(), " AND ")

            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' The caller's SqlParameter objects are attached to this command as they are,
                    ' and ADO.NET lets a parameter belong to only one collection. Passing the same
                    ' instances to another call is therefore rejected, and the error comes back
                    ' wrapped in an ApplicationException.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter1 As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsPriceRounding()
                        sqlDataAdapter1.Fill(ds, "PriceRounding")
                        GetDataSet = ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch exception1 As System.Threading.ThreadAbortException
            Throw
        Catch exception2 As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & exception2.Message, exception2)
        End Try

    End Function ' GetDataSet

    ''' <summary>
    '''     Gets a strongly typed <c>DataSet</c> containing 
    '''     data base records that meet SQL parameter search 
    '''     criteria, sorted by the value passed in as a string.</summary>
    '''     <param name="strOrderBy">Must contain valid column names and ordering syntax appropriate 
    '''     to the target database. This value is directly appended to the query 
    '''     after the <c>" ORDER BY "</c> string in the Sql statement.</param>
    '''     <param name="aspParams">Array of <c>SqlParameter</c> objects containing 
    '''     at least the parameter name and value.</param>
    '''     <returns>clsDsPriceRounding (type <c>DataSet</c>)</returns>
    Friend Shared Function GetDataSetSort(strOrderBy As String, ParamArray aspParams As SqlParameter()) As clsDsPriceRounding

        Try

            Dim lstWhereList As New List(Of String)()
            Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
            For Each sp As SqlParameter In aspParams
                ' The same leading-'@' rule applies here, so every condition is built as "[column]
                ' = @column".
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                lstWhereList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If lstWhereList.Count > 0 Then strSql &= " WHERE " & Join(lstWhereList.ToArray(), " AND ")
            ' ORDER BY has to follow the WHERE clause, so it is appended only after the conditions
            ' are built. An empty strOrderBy leaves a bare ORDER BY, and the statement fails.
            strSql &= " ORDER BY " & strOrderBy

            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter1 As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsPriceRounding()
                        sqlDataAdapter1.Fill(ds, "PriceRounding")
                        GetDataSetSort = ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch exception1 As System.Threading.ThreadAbortException
            Throw
        Catch exception2 As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & exception2.Message, exception2)
        End Try

    End Function ' GetDataSetSort

    ''' <summary>
    '''     Gets a strongly typed <c>DataSet</c> of records who are 
    '''     "like" the value(s) provided in the search parameter 
    '''     array.  
    '''     For <c>String</c> data, this delivers all records matching 
    '''     fields whose values are like the value(s) provided in the 
    '''     calling parameters.  Standard Sql qualification is used 
    '''     (e.g. wildcard %string%).  DateTimes, numerics, nulls, 
    '''     and all other fields are evaluated non-like.</summary>
    '''     <param name="aspParams">Array of <c>SqlParameter</c> objects containing 
    '''     at least the parameter name and value.</param>
    '''     <returns>clsDsPriceRounding (type <c>DataSet</c>)</returns>
    Friend Shared Function GetDataSetLike(ParamArray aspParams As SqlParameter()) As clsDsPriceRounding

        Try

            Dim lstWhereList As New List(Of String)()
            Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
            ' Parameter names are checked before the connection is opened, so a malformed name
            ' fails without touching the database.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' LIKE is used only when Value is a String. No wildcards are added here, so the
                ' caller must put any '%' or '_' into the value itself; "%9" matches values ending
                ' in 9. A Nothing, DBNull or numeric value takes the "=" branch.
                If TypeOf sp.Value Is String Then
                    lstWhereList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhereList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lstWhereList.Count > 0 Then strSql &= " WHERE " & Join(lstWhereList.ToArray(), " AND ")

            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' Parameters are added after the SQL text is built, and their names must match
                    ' the placeholders produced in the loop above.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter1 As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsPriceRounding()
                        sqlDataAdapter1.Fill(ds, "PriceRounding")
                        GetDataSetLike = ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch exception1 As System.Threading.ThreadAbortException
            Throw
        Catch exception2 As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & exception2.Message, exception2)
        End Try

    End Function ' GetDataSetLike

    ''' <summary>
    '''     Gets a strongly typed <c>DataSet</c> of records who are 
    '''     "like" the value(s) provided in the search parameter 
    '''     array.  Output is sorted to the order provided in the 
    '''     string parameter passed to the method by the caller.
    '''     For <c>String</c> data, standard Sql qualification is used 
    '''     (e.g. wildcard %string%).  DateTimes, numerics, nulls, 
    '''     and all other fields are evaluated non-like.</summary>
    '''     <param name="strOrderBy">Must contain valid column names and ordering syntax appropriate 
    '''     to the target database. This value is directly appended to the query 
    '''     after the <c>" ORDER BY "</c> string in the Sql statement.</param>
    '''     <param name="aspParams">Array of <c>SqlParameter</c> objects containing 
    '''     at least the parameter name and value.</param>
    '''     <returns>clsDsPriceRounding (type <c>DataSet</c>)</returns>
    Friend Shared Function GetDataSetLikeSort(strOrderBy As String, ParamArray aspParams As SqlParameter()) As clsDsPriceRounding

        Try

            Dim lstWhereList As New List(Of String)()
            Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
            ' The LIKE-or-equals choice per parameter is the same as in GetDataSetLike. Sorting is
            ' applied after the WHERE clause.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    lstWhereList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhereList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lstWhereList.Count > 0 Then strSql &= " WHERE " & Join(lstWhereList.ToArray(), " AND ")
            ' strOrderBy is added last, after any conditions.
            strSql &= " ORDER BY " & strOrderBy

            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter1 As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsPriceRounding()
                        sqlDataAdapter1.Fill(ds, "PriceRounding")
                        GetDataSetLikeSort = ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch exception1 As System.Threading.ThreadAbortException
            Throw
        Catch exception2 As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & exception2.Message, exception2)
        End Try

    End Function ' GetDataSetLikeSort

    ''' <summary>
    '''     Gets a strongly typed <c>DataSet</c> containing all data base records for INT 
    '''     key fields passed in by ID.</summary>
    '''     <param name="intID">ID (int)</param>
    '''     <returns>clsDsPriceRounding (type <c>DataSet</c>)</returns>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsPriceRounding

        Try

            ' If no row has this ID, the result is a dataset with an empty PriceRounding table,
            ' not Nothing.
            Const strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding] WHERE [ID] = @ID"
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter1 As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsPriceRounding()
                        sqlDataAdapter1.Fill(ds, "PriceRounding")
                        GetDataSet = ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch exception1 As System.Threading.ThreadAbortException
            Throw
        Catch exception2 As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & exception2.Message, exception2)
        End Try

    End Function ' GetDataSet

    ''' <summary>
    '''     Gets a strongly typed <c>DataSet</c> containing 
    '''     the data base record(s) for INT key fields 
    '''     passed in by ID.</summary>
    '''     <param name="strOrderBy">Must contain valid column names and ordering syntax appropriate 
    '''     to the target database. This value is directly appended to the query 
    '''     after the <c>" ORDER BY "</c> string in the Sql statement.</param>
    '''     <param name="intID">ID (int)</param>
    '''     <returns>clsDsPriceRounding (type <c>DataSet</c>)</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsPriceRounding

        Try

            ' The single ID filter and the caller's sort text are combined into one statement. The
            ' sort matters only if more than one row shares the ID.
            Const strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding] WHERE [ID] = @ID ORDER BY "
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql & strOrderBy, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter1 As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsPriceRounding()
                        sqlDataAdapter1.Fill(ds, "PriceRounding")
                        GetDataSetSort = ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch exception1 As System.Threading.ThreadAbortException
            Throw
        Catch exception2 As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & exception2.Message, exception2)
        End Try

    End Function ' GetDataSetSort

    ''' <summary>
    '''     Gets a strongly typed <c>DataSet</c> containing 
    '''     the data base record(s) for INT key fields passed in 
    '''     by ID.</summary>
    '''     <param name="intID">ID (int)</param>
    '''     <returns>clsDsPriceRounding (type <c>DataSet</c>)</returns>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsPriceRounding

        Try

            ' This runs the same query as GetDataSet(intID) and returns a dataset, not a single
            ' row. Callers must check the row count before reading a row.
            Const strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding] WHERE [ID] = @ID"
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter1 As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsPriceRounding()
                        sqlDataAdapter1.Fill(ds, "PriceRounding")
                        GetRecord = ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch exception1 As System.Threading.ThreadAbortException
            Throw
        Catch exception2 As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetRecord: Error retrieving data from table ""PriceRounding"": " & exception2.Message, exception2)
        End Try

    End Function ' GetRecord

    ''' <summary>
    '''     Gets a strongly typed <c>DataSet</c> containing data 
    '''     base records, for parameters passed in.</summary>
    '''     <param name="aspParams">Array of <c>SqlParameter</c> objects containing 
    '''     at least the parameter name and value.</param>
    '''     <returns>clsDsPriceRounding (type <c>DataSet</c>)</returns>
    Friend Shared Function GetRecord(ParamArray aspParams As SqlParameter()) As clsDsPriceRounding

        Try

            Dim lstWhereList As New List(Of String)()
            Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
            ' Parameters are matched by exact equality only, with no LIKE, even for string values.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                lstWhereList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If lstWhereList.Count > 0 Then strSql &= " WHERE " & Join(lstWhereList.ToArray(), " AND ")

            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter1 As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsPriceRounding()
                        sqlDataAdapter1.Fill(ds, "PriceRounding")
                        GetRecord = ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch exception1 As System.Threading.ThreadAbortException
            Throw
        Catch exception2 As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetRecord: Error retrieving data from table ""PriceRounding"": " & exception2.Message, exception2)
        End Try

    End Function ' GetRecord

    ''' <summary>
    '''     Gets a strongly typed <c>DataSet</c> containing data 
    '''     base records who match the search criteria passed in 
    '''     the parameter array.  For <c>String</c> data, this uses the Sql 
    '''     <c>LIKE</c> operator and standard wildcard syntax to return 
    '''     all records matching the values passed in fields containing 
    '''     those values.  All other criteria are qualified using strict 
    '''     equality (<c>=</c>).</summary>
    '''     <param name="aspParams">Array of <c>SqlParameter</c> objects containing 
    '''     at least the parameter name and value.</param>
    '''     <returns>clsDsPriceRounding (type <c>DataSet</c>)</returns>
    Friend Shared Function GetRecordLike(ParamArray aspParams As SqlParameter()) As clsDsPriceRounding

        Try

            Dim lstWhereList As New List(Of String)()
            Dim strSql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp] FROM [PriceRounding]"
            ' As in GetDataSetLike, only String values use LIKE, and the caller supplies any
            ' wildcards.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    lstWhereList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhereList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lstWhereList.Count > 0 Then strSql &= " WHERE " & Join(lstWhereList.ToArray(), " AND ")

            ' A new connection is opened for each call and disposed before the method returns, so
            ' no connection outlives the call.
            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter1 As New SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsPriceRounding()
                        sqlDataAdapter1.Fill(ds, "PriceRounding")
                        GetRecordLike = ds
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch exception1 As System.Threading.ThreadAbortException
            Throw
        Catch exception2 As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetRecord: Error retrieving data from table ""PriceRounding"": " & exception2.Message, exception2)
        End Try

    End Function ' GetRecordLike

#End Region

#End Region

End Class
