Imports System.Data.SqlClient
Imports System.Collections.Generic


Partial Friend NotInheritable Class clsDbDepartment


#Region "Properties and Methods"

#Region "GetDataSetLike"

    ''' <summary>
    ''' Get multiple records into a typed DataSet from table "Department" according 
    ''' to query parameters. Use the LIKE clause for all string parameters.
    ''' </summary>
    ''' <param name="aspParams">Query parameters.</param>
    ''' <returns>clsDsDepartment</returns>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsDepartment
        ' Builds a WHERE clause from the parameters, ANDing one condition per parameter, and loads
        ' the matching rows on a connection that is opened and disposed here.
        Try
            ' Build WHERE clause.
            Dim lstrWhere As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            For Each sParam As SqlParameter In aspParams
                ' The text after '@' becomes the column name in the WHERE clause, so every
                ' parameter must be named after a Department column, e.g. "@Name". This exception
                ' is raised inside the Try, so the caller receives it wrapped in the outer
                ' ApplicationException.
                If Not sParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                     "Parameter: " & sParam.ParameterName)
                End If
                ' Only String values use LIKE. Nothing, DBNull and every other type use "=". Under
                ' the default ANSI_NULLS setting, a DBNull compared with "=" matches no rows.
                If TypeOf sParam.Value Is String Then
                    ' Trim removes every leading and trailing '@', so "@Name" gives "[Name] LIKE
                    ' @Name". The value is used as the pattern exactly as given, so callers add
                    ' wildcards such as "Gro%" themselves.
                    lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     sParam.ParameterName)
                Else
                    lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] = " & _
                     sParam.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then
                ' With no parameters there is no WHERE clause and every row is returned. Example:
                ' "@Name" = "Gro%" and "@HQID" = 3 give "WHERE [Name] LIKE @Name AND [HQID] =
                ' @HQID".
                strSql = strSql & " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    ' The timeout is fifteen seconds. A query that runs longer fails and reaches
                    ' the caller as the ApplicationException below.
                    sqlCommand.CommandTimeout = 15
                    ' A SqlParameter can belong to only one parameter collection, so the same
                    ' instances cannot be passed to a second call.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        GetDataSetLike = New clsDsDepartment
                        ' Rows go into the data set's table named "Department", and Fill adds that
                        ' table if the data set has none. When nothing matches, the table is left
                        ' empty and the data set is still returned, not Nothing.
                        sqlDataAdapter.Fill(GetDataSetLike, "Department")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not wrapped in ApplicationException
            ' like other errors.
            Throw
        Catch ex As Exception
            ' The original exception is kept as the inner exception, so its type and stack trace
            ' remain available to the caller.
            Throw New ApplicationException("clsDbDepartment.GetDataSet: Error retrieving " & _
             "data from table ""Department"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Get multiple records into a typed DataSet from table "Department" according 
    ''' to query parameters. Use the LIKE clause for all string parameters.
    ''' Sort the records by the given ORDER BY clause.
    ''' </summary>
    ''' <param name="strOrderBy">Contains the record order clause, i.e.
    ''' "Param1, Param2 DESC".</param>
    ''' <param name="aspParams">Query parameters.</param>
    ''' <returns>clsDsDepartment</returns>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsDepartment
        ' Applies the same filter rules as GetDataSetLike, then appends the checked ORDER BY
        ' clause.
        Try
            ' Build SELECT.
            Dim lstrWhere As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"
            For Each sParam As SqlParameter In aspParams
                If Not sParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                     "Parameter: " & sParam.ParameterName)
                End If
                If TypeOf sParam.Value Is String Then
                    lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     sParam.ParameterName)
                Else
                    lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] = " & _
                     sParam.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If
            ' SQL Server cannot take an ORDER BY column list as a parameter, so the text is
            ' concatenated here. CheckOrderByClause first limits it to Department columns with
            ' optional ASC or DESC.
            strSql = strSql & " ORDER BY " & CheckOrderByClause(strOrderBy)

            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        GetDataSetLikeSort = New clsDsDepartment
                        sqlDataAdapter.Fill(GetDataSetLikeSort, "Department")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDepartment.GetDataSet: Error retrieving " & _
             "data from table ""Department"": " & ex.Message, ex)
        End Try
    End Function

#End Region
#Region "GetDataSet"

    ''' <overloads>
    ''' Get multiple records into a typed DataSet from table "Department" according to query 
    ''' parameters.
    ''' </overloads>
    ''' <summary>
    ''' Get multiple records into a typed DataSet from table "Department" according 
    ''' to query parameter: ID.
    ''' </summary>
    ''' <param name="intID">Query parameter: ID.</param>
    ''' <returns>clsDsDepartment</returns>
    Friend Shared Function GetDataSet(ByVal intID As Int32) As clsDsDepartment
        ' Opens its own connection. The Department table holds the rows whose ID equals intID and
        ' is empty when none do.
        Try
            ' Build SELECT.
            Dim strSql As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department] WHERE [ID] = @ID"

            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' AddWithValue infers SqlDbType.Int from the Int32 argument.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        GetDataSet = New clsDsDepartment
                        sqlDataAdapter.Fill(GetDataSet, "Department")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDepartment.GetDataSet: Error retrieving " & _
             "data from table ""Department"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Get multiple records into a typed DataSet from table "Department" according 
    ''' to query parameter: ID, sorted by the given ORDER BY clause.
    ''' </summary>
    ''' <param name="strOrderBy">Contains the record order clause, i.e.
    ''' "Param1, Param2 DESC".</param>
    ''' <param name="intID">Query parameter: ID.</param>
    ''' <returns>clsDsDepartment</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
     ByVal intID As Int32) As clsDsDepartment
        ' Same filter as GetDataSet(intID). The sort order applies only among rows that share the
        ' one ID.
        Try
            ' Build SELECT.
            Dim strSql As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department] WHERE [ID] = @ID ORDER BY " & CheckOrderByClause(strOrderBy)

            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        GetDataSetSort = New clsDsDepartment
                        sqlDataAdapter.Fill(GetDataSetSort, "Department")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDepartment.GetDataSet: Error retrieving " & _
             "data from table ""Department"": " & ex.Message, ex)
        End Try
    End Function

#End Region
#Region "GetRecord"

    ''' <overloads>Gets a single record based on the primary Key.</overloads>
    ''' <summary>
    ''' Get a single record from table "Department" into a 1 row DataSet according to 
    ''' query parameter: ID.
    ''' </summary>
    ''' <param name="intID">Query parameter: ID.</param>
    ''' <returns>clsDsDepartment</returns>
    Friend Shared Overloads Function GetRecord(ByVal intID As Int32) As clsDsDepartment
        ' Runs the same query as GetDataSet(intID). A missing ID gives an empty table, not
        ' Nothing.
        Try
            ' Build SELECT.
            Dim strSql As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department] WHERE [ID] = @ID"

            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        GetRecord = New clsDsDepartment
                        sqlDataAdapter.Fill(GetRecord, "Department")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDepartment.GetRecord: Error retrieving " & _
             "data from table ""Department"": " & ex.Message, ex)
        End Try
    End Function

#End Region
#Region "GetRecordLike"

    ''' <overloads>
    ''' Get records into a typed DataSet based on a list of parameters.
    ''' </overloads>
    ''' <summary>
    ''' Get records from table "Department" according to the given query parameters.
    ''' Every parameter is compared with "=".
    ''' </summary>
    ''' <param name="aspParams">Query parameters.</param>
    ''' <returns>clsDsDepartment</returns>
    Friend Shared Overloads Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsDepartment
        ' Unlike GetRecordLike, string values are also compared with "=", so a value such as
        ' "Gro%" matches only that exact text.
        Try
            ' Build WHERE clause.
            Dim lstrWhere As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            For Each sParam As SqlParameter In aspParams
                If Not sParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                     "Parameter: " & sParam.ParameterName)
                End If
                lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] = " & _
                 sParam.ParameterName)
            Next
            If lstrWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        GetRecord = New clsDsDepartment
                        sqlDataAdapter.Fill(GetRecord, "Department")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDepartment.GetRecord: Error retrieving " & _
             "data from table ""Department"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Get records from table "Department" according to the given query parameters.
    ''' Use the LIKE clause on all string parameters.
    ''' </summary>
    ''' <param name="aspParams">Query parameters.</param>
    ''' <returns>clsDsDepartment</returns>
    Friend Shared Overloads Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsDepartment
        ' Applies the same rules as GetDataSetLike: LIKE for string values and "=" for all others.
        Try
            ' Build WHERE clause.
            Dim lstrWhere As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            For Each sParam As SqlParameter In aspParams
                If Not sParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                     "Parameter: " & sParam.ParameterName)
                End If
                If TypeOf sParam.Value Is String Then
                    lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     sParam.ParameterName)
                Else
                    lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] = " & _
                     sParam.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            Using sqlConnection As New SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        GetRecordLike = New clsDsDepartment
                        sqlDataAdapter.Fill(GetRecordLike, "Department")
                    End Using
                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDepartment.GetRecord: Error retrieving " & _
             "data from table ""Department"": " & ex.Message, ex)
        End Try
    End Function

#End Region
#Region "GetDataRow"

        ''' <overloads>
        ''' Get the first record from SQL table "Department" into a typed DataRow.
        ''' Nothing is returned if there are no results.
        ''' </overloads>
        ''' <summary>
        ''' Get the first record from SQL table "Department" into a typed DataRow of a 
        ''' specific DataTable. Nothing is returned if there are no results.
        ''' </summary>
        ''' <returns>Typed DataRow: "clsDbDepartment.clsDrDepartment".</returns>
        Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrDepartment
            ' The caller owns scConnection, and it is neither closed nor disposed here. Fill opens
            ' the connection if it is closed and closes it again afterwards, and leaves an already
            ' open connection open.
            Dim drReturn As clsDrDepartment = Nothing
            Try
                Dim strSql As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

                Using sqlCommand As New SqlCommand(strSql, scConnection)
                    sqlCommand.CommandTimeout = 15
                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim dt As New clsDtDepartment
                        Using dt
                            sqlDataAdapter.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' Only the first row is returned and any further rows are
                                ' discarded. With no ORDER BY, the server decides which row comes
                                ' first.
                                drReturn = DirectCast(dt.Rows(0), clsDrDepartment)
                            End If
                        End Using
                    End Using
                End Using
            Catch ex As Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                Throw New ApplicationException( _
                 "clsDbDepartment.GetDataRow: Error retrieving data from table ""Department"": " & _
                 ex.Message, ex)
            End Try
            ' Returns Nothing when the table is empty.
            Return drReturn
        End Function

        ''' <summary>
        ''' Get the first record from SQL table "Department" based on a list of parameters, 
        ''' into a typed DataRow of a specific DataTable. Every parameter is compared with "=".
        ''' Nothing is returned if there are no results.
        ''' </summary>
        ''' <param name="aspParams">Query parameters.</param>
        ''' <returns>Typed DataRow: "clsDbDepartment.clsDrDepartment".</returns>
        Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbDepartment.clsDrDepartment
            ' Uses "=" for every parameter, as GetRecord does. The caller's connection is used and
            ' left in the state it was in.
            Dim drReturn As clsDrDepartment = Nothing
            Try
                ' Build WHERE clause.
                Dim lstrWhere As New List(Of String)
                Dim strSql As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"
                For Each sParam As SqlParameter In aspParams
                    If Not sParam.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. " & _
                         "Parameter: " & sParam.ParameterName)
                    End If
                    lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] = " & _
                     sParam.ParameterName)
                Next
                If lstrWhere.Count > 0 Then
                    strSql = strSql & " WHERE " & Join(lstrWhere.ToArray, " AND ")
                End If

                Using sqlCommand As New SqlCommand(strSql, scConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim dt As New clsDtDepartment
                        Using dt
                            sqlDataAdapter.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                drReturn = DirectCast(dt.Rows(0), clsDrDepartment)
                            End If
                        End Using
                    End Using
                End Using
            Catch ex As Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                Throw New ApplicationException( _
                 "clsDbDepartment.GetDataRow: Error retrieving data from table ""Department"": " & _
                 ex.Message, ex)
            End Try
            Return drReturn
        End Function

        ''' <summary>
        ''' Get the first record from SQL table "Department" based on a list of parameters 
        ''' that use the LIKE clause for strings, into a typed DataRow of a specific 
        ''' DataTable. Nothing is returned if there are no results.
        ''' </summary>
        ''' <param name="aspParams">Query parameters.</param>
        ''' <returns>Typed DataRow: "clsDbDepartment.clsDrDepartment".</returns>
        Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbDepartment.clsDrDepartment
            ' Uses LIKE for string values, so a pattern that matches several departments still
            ' yields only the first row returned.
            Dim drReturn As clsDrDepartment = Nothing
            Try
                ' Build WHERE clause.
                Dim lstrWhere As New List(Of String)
                Dim strSql As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"
                For Each sParam As SqlParameter In aspParams
                    If Not sParam.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. " & _
                         "Parameter: " & sParam.ParameterName)
                    End If
                    If TypeOf sParam.Value Is String Then
                        lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] LIKE " & _
                         sParam.ParameterName)
                    Else
                        lstrWhere.Add("[" & sParam.ParameterName.Trim("@"c) & "] = " & _
                         sParam.ParameterName)
                    End If
                Next
                If lstrWhere.Count > 0 Then
                    strSql = strSql & " WHERE " & Join(lstrWhere.ToArray, " AND ")
                End If

                Using sqlCommand As New SqlCommand(strSql, scConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim dt As New clsDtDepartment
                        Using dt
                            sqlDataAdapter.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                drReturn = DirectCast(dt.Rows(0), clsDrDepartment)
                            End If
                        End Using
                    End Using
                End Using
            Catch ex As Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                Throw New ApplicationException( _
                 "clsDbDepartment.GetDataRow: Error retrieving data from table ""Department"": " & _
                 ex.Message, ex)
            End Try
            Return drReturn
        End Function

        ''' <summary>
        ''' Get a single record from SQL table "Department" based on the primary key, 
        ''' and into a typed DataRow of a specific DataTable. Nothing is returned if 
        ''' there are no results.
        ''' </summary>
        ''' <param name="intID">Query parameter: ID.</param>
        ''' <returns>Typed DataRow: "clsDbDepartment.clsDrDepartment".</returns>
        Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDrDepartment
            Dim drReturn As clsDrDepartment = Nothing
            Try
                ' Filters on ID only. Nothing is returned when no row has this ID.
                Dim strSql As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department] WHERE [ID] = @ID"

                Using sqlCommand As New SqlCommand(strSql, scConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim dt As New clsDtDepartment
                        Using dt
                            sqlDataAdapter.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                drReturn = DirectCast(dt.Rows(0), clsDrDepartment)
                            End If
                        End Using
                    End Using
                End Using
            Catch ex As Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                Throw New ApplicationException( _
                 "clsDbDepartment.GetDataRow: Error retrieving data from table ""Department"": " & _
                 ex.Message, ex)
            End Try
            Return drReturn
        End Function

#End Region
#Region "GetDataTable"

#Region "GetDataTable"


        ''' <overloads>
        ''' Get a multiple records from SQL table "Department" into a typed DataTable.
        ''' </overloads>
        ''' <summary>
        ''' Gets a multiple records from SQL table "Department" into a Typed DataTable.
        ''' </summary>
        ''' <returns> Typed DataTable: "clsDbDepartment.clsDtDepartment".</returns>
        Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtDepartment
            ' Loads every Department row on the caller's connection and leaves the connection in
            ' the state it was in.
            Try
                Dim sqlText As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"
                Using sqlCommand As New SqlCommand(sqlText, scConnection)
                    sqlCommand.CommandTimeout = 15
                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim dtReturn As New clsDtDepartment()
                        sqlDataAdapter.Fill(dtReturn)
                        ' Returning inside the Using blocks disposes the adapter and command, but
                        ' not the returned table.
                        Return dtReturn
                    End Using
                End Using
            Catch ex As Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                Throw New ApplicationException( _
                 "clsDbDepartment.GetDataTable: Error retrieving data from table ""Department"": " & _
                    ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Gets a multiple records from SQL table "Department" into a Typed DataTable.
        ''' </summary>
        ''' <param name="strOrderBy">Contains the record order clause, i.e.
        ''' "Param1, Param2 DESC".</param>
        ''' <returns> Typed DataTable: "clsDbDepartment.clsDtDepartment".</returns>
        Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtDepartment
            Try
                ' No WHERE clause is used, so all rows are returned in the order given by the
                ' checked clause.
                Dim sqlText As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department] ORDER BY " & CheckOrderByClause(strOrderBy)
                Using sqlCommand As New SqlCommand(sqlText, scConnection)
                    sqlCommand.CommandTimeout = 15
                    Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim dtReturn As New clsDtDepartment()
                        sqlDataAdapter.Fill(dtReturn)
                        Return dtReturn
                    End Using
                End Using
            Catch ex As Threading.ThreadAbortException
                Throw
            Catch ex As Exception
                Throw New ApplicationException( _
                 "clsDbDepartment.GetDataTable: Error retrieving data from table ""Department"": " & _
                    ex.Message, ex)
            End Try
        End Function


#End Region

#End Region

    ''' <summary>
    ''' Checks that an ORDER BY clause only names columns of table "Department",
    ''' each optionally followed by ASC or DESC.
    ''' </summary>
    ''' <param name="strOrderBy">The record order clause.</param>
    ''' <returns>The unchanged clause.</returns>
    Private Shared Function CheckOrderByClause(ByVal strOrderBy As String) As String
        ' Nothing or an empty string is returned at once, without any of the checks below.
        If String.IsNullOrEmpty(strOrderBy) Then Return strOrderBy
        Dim astrColumns() As String = {"HQID", "ID", "Name", "code", "DBTimeStamp"}
        ' Each comma-separated item is checked on its own. A trailing comma, as in "Name,", leaves
        ' an empty item with no words, and that item is rejected.
        For Each strPart As String In strOrderBy.Split(","c)
            Dim astrWords() As String = strPart.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            ' An item must be a column alone, or a column followed by one direction word. "Name
            ' DESC NULLS" has three words and fails.
            Dim blnValid As Boolean = astrWords.Length >= 1 AndAlso astrWords.Length <= 2
            If blnValid Then
                ' Square brackets are stripped before the comparison, so "[ID] DESC" is accepted
                ' as column ID. The name match ignores case.
                Dim strColumn As String = astrWords(0).Trim("["c, "]"c)
                blnValid = Array.Exists(astrColumns, Function(strName) String.Equals(strName, strColumn, StringComparison.OrdinalIgnoreCase))
            End If
            If blnValid AndAlso astrWords.Length = 2 Then
                blnValid = String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse _
                 String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)
            End If
            If Not blnValid Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
        Next
        ' The caller's text is returned as written, so its brackets, case and spacing reach the
        ' SQL unchanged.
        Return strOrderBy
    End Function

#End Region

End Class
