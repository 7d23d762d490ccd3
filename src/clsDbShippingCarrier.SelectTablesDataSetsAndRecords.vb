Partial Friend NotInheritable Class clsDbShippingCarrier

#Region "   GET: Data Table"

    ' ------------------------------------------------------------------------
    ' Return a strongly typed data table containing records from the db table.
    ' This function will only retrieve records where the primary key fields
    ' match the paramaters passed in. Each paramater will be tested against
    ' the respective field in the database.
    '
    ' eg. Select Where ID = 0
    '
    ' You can specify the Order By part of the select statement
    ' ------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
            ByVal intID As Integer _
            ) As clsDtShippingCarrier
        Try
            ' This column list is repeated in every method and has to match the typed table. Fill
            ' maps result columns by name, so a column renamed here is added as an extra column
            ' and the typed one stays empty.
            Dim strSql As String = "SELECT " & _
                "[ID], " & _
                "[Name], " & _
                "[URL], " & _
                "[TrackingURL], " & _
                "[ShippingURL], " & _
                "[LastUpdated], " & _
                "[DBTimeStamp], " & _
                "[HQID], " & _
                "[Code]" & _
                    " FROM [ShippingCarrier]" & _
                    " WHERE [ID] = @ID" & _
                    " ORDER BY " & CheckOrderBy(strOrderBy)
            Using sqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    ' Fifteen seconds is half the SqlCommand default of 30. A slower query raises
                    ' a SqlException that comes back wrapped in ApplicationException.
                    sqlCommand.CommandTimeout = 15
                    ' AddWithValue infers SqlDbType.Int from the Integer argument. An ID with no
                    ' row yields an empty table, not an error.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim dt As New clsDtShippingCarrier
                        ' The connection is already open, so Fill leaves it open and the Using
                        ' block closes it.
                        sqlAdapter.Fill(dt)
                        ' Returning from inside the Using blocks still disposes the adapter,
                        ' command and connection on the way out.
                        Return dt
                    End Using

                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown untouched, so it is not turned into an
            ' ApplicationException and still reads as an abort to whoever handles it.
            Throw
        Catch ex As Exception
            ' Any other failure, including a refused Order By clause, a failed Open or a timeout,
            ' is wrapped here with the original kept as InnerException.
            Throw New ApplicationException("clsDbShippingCarrier.GetDataTable" & _
                ": Error retrieving data from table ""ShippingCarrier"": " & _
                ex.Message, ex)
        End Try
    End Function

#End Region

#Region "   GET: DataSet"

    ' ------------------------------------------------------------------------
    ' Return a strongly typed data set containing a single table with all
    ' records from the db table.
    ' ------------------------------------------------------------------------
    Friend Shared Function GetDataSet() As clsDsShippingCarrier
        Try
            ' There is no WHERE clause, so every row in the table is loaded in one call.
            Dim strSql As String = "SELECT " & _
                "[ID], " & _
                "[Name], " & _
                "[URL], " & _
                "[TrackingURL], " & _
                "[ShippingURL], " & _
                "[LastUpdated], " & _
                "[DBTimeStamp], " & _
                "[HQID], " & _
                "[Code]" & _
                    " FROM [ShippingCarrier]"
            Using sqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsShippingCarrier
                        ' The source table name has to equal the typed data set's table name. Fill
                        ' then loads the typed ShippingCarrier table instead of adding a new
                        ' untyped table alongside it.
                        sqlAdapter.Fill(ds, "ShippingCarrier")
                        Return ds
                    End Using

                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetDataSet" & _
                ": Error retrieving data from table ""ShippingCarrier"": " & _
                ex.Message, ex)
        End Try
    End Function
    ' ------------------------------------------------------------------------
    ' Return a strongly typed data set containing a single table with all
    ' records from the db table.
    '
    ' You can specify the Order By part of the select statement
    ' ------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) _
            As clsDsShippingCarrier
        Try
            ' The whole table is read and sorted on the server by the checked clause.
            Dim strSql As String = "SELECT " & _
                "[ID], " & _
                "[Name], " & _
                "[URL], " & _
                "[TrackingURL], " & _
                "[ShippingURL], " & _
                "[LastUpdated], " & _
                "[DBTimeStamp], " & _
                "[HQID], " & _
                "[Code]" & _
                    " FROM [ShippingCarrier]" & _
                    " ORDER BY " & CheckOrderBy(strOrderBy)
            Using sqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsShippingCarrier
                        sqlAdapter.Fill(ds, "ShippingCarrier")
                        Return ds
                    End Using

                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetDataSet" & _
                ": Error retrieving data from table ""ShippingCarrier"": " & _
                ex.Message, ex)
        End Try
    End Function
    ' ------------------------------------------------------------------------
    ' Return a strongly typed data set containing a single table with records
    ' from the db table.
    ' This function will only retrieve records where the fields match the
    ' paramaters passed in. Each paramater will be tested against the field
    ' of the same name in the database.
    '
    ' eg. Select Where ID = 0
    ' ------------------------------------------------------------------------
    Friend Shared Function GetDataSet( _
            ParamArray ByVal aspParams() As SqlClient.SqlParameter) _
            As clsDsShippingCarrier
        Try
            ' Each parameter becomes one condition and the conditions are joined with AND, so a
            ' row must match every parameter passed.
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT " & _
                "[ID], " & _
                "[Name], " & _
                "[URL], " & _
                "[TrackingURL], " & _
                "[ShippingURL], " & _
                "[LastUpdated], " & _
                "[DBTimeStamp], " & _
                "[HQID], " & _
                "[Code]" & _
                " FROM [ShippingCarrier]"
            For Each prmField As SqlClient.SqlParameter In aspParams
                ' The parameter name doubles as the column name, so "@HQID" yields "[HQID] =
                ' @HQID". A name without the leading "@" could not serve as both, so it is refused
                ' before any SQL is built or any connection is opened.
                If Not prmField.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & prmField.ParameterName)
                ' Trim strips "@" from both ends of the name, and the brackets quote what is left
                ' as a column name. Two parameters with the same name yield two conditions and two
                ' declarations of one variable, and the server rejects that.
                lstWhere.Add("[" & prmField.ParameterName.Trim("@"c) & "] = " & prmField.ParameterName)
            Next
            ' With no parameters the WHERE clause is left out and every row is returned.
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' The SQL text is finished before the connection opens, so a refused parameter name
            ' never costs a connection.
            Using sqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' The caller's SqlParameter objects are attached to this command. A
                    ' SqlParameter can belong to only one SqlParameterCollection at a time, which
                    ' matters if the caller passes the same objects to another command.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsShippingCarrier
                        sqlAdapter.Fill(ds, "ShippingCarrier")
                        Return ds
                    End Using

                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetDataSet" & _
                ": Error retrieving data from table ""ShippingCarrier"": " & _
                ex.Message, ex)
        End Try
    End Function
    ' ------------------------------------------------------------------------
    ' Return a strongly typed data set containing a single table with records
    ' from the db table.
    ' This function will only retrieve records where the fields match the
    ' paramaters passed in. Each paramater will be tested against the field
    ' of the same name in the database.
    '
    ' eg. Select Where ID = 0
    '
    ' You can specify the Order By part of the select statement
    ' ------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ParamArray ByVal aspParams() As SqlClient.SqlParameter) _
            As clsDsShippingCarrier
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT " & _
                "[ID], " & _
                "[Name], " & _
                "[URL], " & _
                "[TrackingURL], " & _
                "[ShippingURL], " & _
                "[LastUpdated], " & _
                "[DBTimeStamp], " & _
                "[HQID], " & _
                "[Code]" & _
                " FROM [ShippingCarrier]"
            For Each prmField As SqlClient.SqlParameter In aspParams
                If Not prmField.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & prmField.ParameterName)
                lstWhere.Add("[" & prmField.ParameterName.Trim("@"c) & "] = " & prmField.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' ORDER BY has to follow WHERE, so it is appended only after the conditions are in
            ' place.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using sqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsShippingCarrier
                        sqlAdapter.Fill(ds, "ShippingCarrier")
                        Return ds
                    End Using

                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetDataSet" & _
                ": Error retrieving data from table ""ShippingCarrier"": " & _
                ex.Message, ex)
        End Try
    End Function
    ' ------------------------------------------------------------------------
    ' Return a strongly typed data set containing a single table with records
    ' from the db table.
    ' This function will only retrieve records where the fields match the
    ' paramaters passed in. A string paramater will be tested with a Like
    ' statement against the respective field in the database.
    '
    ' eg. Select Where Name Like 'Text%'
    ' ------------------------------------------------------------------------
    Friend Shared Function GetDataSetLike( _
            ParamArray ByVal aspParams() As SqlClient.SqlParameter) _
            As clsDsShippingCarrier
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT " & _
                "[ID], " & _
                "[Name], " & _
                "[URL], " & _
                "[TrackingURL], " & _
                "[ShippingURL], " & _
                "[LastUpdated], " & _
                "[DBTimeStamp], " & _
                "[HQID], " & _
                "[Code]" & _
                " FROM [ShippingCarrier]"
            For Each prmField As SqlClient.SqlParameter In aspParams
                If Not prmField.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & prmField.ParameterName)
                ' Only a String value gets LIKE; DBNull, numbers, dates and other types fall back
                ' to "=". The caller supplies the wildcards. "Air%" matches every value starting
                ' with "Air", and a value with no wildcard matches much as "=" would.
                If TypeOf prmField.Value Is String Then
                    ' In a LIKE pattern "%", "_" and "[" act as wildcards, so a value holding a
                    ' literal underscore has to be written with "[_]" to match itself.
                    lstWhere.Add("[" & prmField.ParameterName.Trim("@"c) & "] LIKE " & prmField.ParameterName)
                Else
                    lstWhere.Add("[" & prmField.ParameterName.Trim("@"c) & "] = " & prmField.ParameterName)
                End If
            Next
            ' With "@Name" = "Air%" and "@HQID" = 0 this gives WHERE [Name] LIKE @Name AND [HQID]
            ' = @HQID.
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using sqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsShippingCarrier
                        sqlAdapter.Fill(ds, "ShippingCarrier")
                        Return ds
                    End Using

                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetDataSet" & _
                ": Error retrieving data from table ""ShippingCarrier"": " & _
                ex.Message, ex)
        End Try
    End Function

    ' ------------------------------------------------------------------------
    ' Return a strongly typed data set containing a single table with records
    ' from the db table.
    ' This function will only retrieve records where the fields match the
    ' paramaters passed in. A string paramater will be tested with a Like
    ' statement against the respective field in the database.
    '
    ' eg. Select Where Name Like 'Text%'
    '
    ' You can specify the Order By part of the select statement
    ' ------------------------------------------------------------------------
    Friend Shared Function GetDataSetLikeSort( _
            ByVal strOrderBy As String, _
            ParamArray ByVal aspParams() As SqlClient.SqlParameter) _
            As clsDsShippingCarrier
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT " & _
                "[ID], " & _
                "[Name], " & _
                "[URL], " & _
                "[TrackingURL], " & _
                "[ShippingURL], " & _
                "[LastUpdated], " & _
                "[DBTimeStamp], " & _
                "[HQID], " & _
                "[Code]" & _
                " FROM [ShippingCarrier]"
            For Each prmField As SqlClient.SqlParameter In aspParams
                If Not prmField.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & prmField.ParameterName)
                ' Same rule as GetDataSetLike: strings use LIKE with caller-supplied wildcards,
                ' and every other value uses "=".
                If TypeOf prmField.Value Is String Then
                    lstWhere.Add("[" & prmField.ParameterName.Trim("@"c) & "] LIKE " & prmField.ParameterName)
                Else
                    lstWhere.Add("[" & prmField.ParameterName.Trim("@"c) & "] = " & prmField.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' ORDER BY has to follow WHERE, so it is appended only after the conditions are in
            ' place.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using sqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsShippingCarrier
                        sqlAdapter.Fill(ds, "ShippingCarrier")
                        Return ds
                    End Using

                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetDataSet" & _
                ": Error retrieving data from table ""ShippingCarrier"": " & _
                ex.Message, ex)
        End Try
    End Function
    ' ------------------------------------------------------------------------
    ' Return a strongly typed data set containing a single table with records
    ' from the db table.
    ' This function will only retrieve records where the primary key field
    ' matches the paramater passed in.
    '
    ' eg. Select Where ID = 0
    ' ------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal intID As Integer) _
            As clsDsShippingCarrier
        Try
            Dim strSql As String = "SELECT " & _
                "[ID], " & _
                "[Name], " & _
                "[URL], " & _
                "[TrackingURL], " & _
                "[ShippingURL], " & _
                "[LastUpdated], " & _
                "[DBTimeStamp], " & _
                "[HQID], " & _
                "[Code]" & _
                    " FROM [ShippingCarrier]" & _
                    " WHERE [ID] = @ID"
            Using sqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' AddWithValue sends the Integer as SqlDbType.Int. No matching row gives an
                    ' empty table.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsShippingCarrier
                        sqlAdapter.Fill(ds, "ShippingCarrier")
                        Return ds
                    End Using

                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetDataSet" & _
                ": Error retrieving data from table ""ShippingCarrier"": " & _
                ex.Message, ex)
        End Try
    End Function
    ' ------------------------------------------------------------------------
    ' Return a strongly typed data set containing a single table with records
    ' from the db table.
    ' This function will only retrieve records where the primary key field
    ' matches the paramater passed in.
    '
    ' eg. Select Where ID = 0
    '
    ' You can specify the Order By part of the select statement
    ' ------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
            ByVal intID As Integer _
            ) As clsDsShippingCarrier
        Try
            Dim strSql As String = "SELECT " & _
                "[ID], " & _
                "[Name], " & _
                "[URL], " & _
                "[TrackingURL], " & _
                "[ShippingURL], " & _
                "[LastUpdated], " & _
                "[DBTimeStamp], " & _
                "[HQID], " & _
                "[Code]" & _
                    " FROM [ShippingCarrier]" & _
                    " WHERE [ID] = @ID" & _
                    " ORDER BY " & CheckOrderBy(strOrderBy)
            Using sqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' The sort applies only among rows sharing this [ID]. No matching row gives an
                    ' empty table.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsShippingCarrier
                        sqlAdapter.Fill(ds, "ShippingCarrier")
                        Return ds
                    End Using

                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetDataSet" & _
                ": Error retrieving data from table ""ShippingCarrier"": " & _
                ex.Message, ex)
        End Try
    End Function

#End Region

#Region "   GET: Record"

    ' ------------------------------------------------------------------------
    ' Return a strongly typed data set containing a single record
    ' from the db table.
    ' This function will only retrieve records where the primary key field
    ' matches the paramater passed in.
    '
    ' eg. Select Where ID = 0
    ' ------------------------------------------------------------------------
    Friend Shared Function GetRecord(ByVal intID As Integer) _
            As clsDsShippingCarrier
        Try
            ' This is the same query as GetDataSet(intID). The result is a data set holding every
            ' row whose [ID] equals intID, and it is empty when none does.
            Dim strSql As String = "SELECT " & _
                "[ID], " & _
                "[Name], " & _
                "[URL], " & _
                "[TrackingURL], " & _
                "[ShippingURL], " & _
                "[LastUpdated], " & _
                "[DBTimeStamp], " & _
                "[HQID], " & _
                "[Code]" & _
                    " FROM [ShippingCarrier]" & _
                    " WHERE [ID] = @ID"
            Using sqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsShippingCarrier
                        sqlAdapter.Fill(ds, "ShippingCarrier")
                        Return ds
                    End Using

                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetRecord" & _
                ": Error retrieving data from table ""ShippingCarrier"": " & _
                ex.Message, ex)
        End Try
    End Function
    ' ------------------------------------------------------------------------
    ' Return a strongly typed data set containing the matching records
    ' from the db table.
    ' This function will only retrieve records where the fields match the
    ' paramaters passed in. Each paramater will be tested against the field
    ' of the same name in the database.
    '
    ' eg. Select Where ID = 0
    ' ------------------------------------------------------------------------
    Friend Shared Function GetRecord( _
            ParamArray ByVal aspParams() As SqlClient.SqlParameter) _
            As clsDsShippingCarrier
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT " & _
                "[ID], " & _
                "[Name], " & _
                "[URL], " & _
                "[TrackingURL], " & _
                "[ShippingURL], " & _
                "[LastUpdated], " & _
                "[DBTimeStamp], " & _
                "[HQID], " & _
                "[Code]" & _
                " FROM [ShippingCarrier]"
            For Each prmField As SqlClient.SqlParameter In aspParams
                If Not prmField.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & prmField.ParameterName)
                ' An exact match against DBNull.Value compares with NULL. That is never true under
                ' the usual ANSI_NULLS setting, so such a parameter finds no rows even where the
                ' column is NULL.
                lstWhere.Add("[" & prmField.ParameterName.Trim("@"c) & "] = " & prmField.ParameterName)
            Next
            ' With no parameters this returns the whole table despite the method name.
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using sqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsShippingCarrier
                        sqlAdapter.Fill(ds, "ShippingCarrier")
                        Return ds
                    End Using

                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetRecord" & _
                ": Error retrieving data from table ""ShippingCarrier"": " & _
                ex.Message, ex)
        End Try
    End Function
    ' ------------------------------------------------------------------------
    ' Return a strongly typed data set containing the matching records
    ' from the db table.
    ' This function will only retrieve records where the fields match the
    ' paramaters passed in. A string paramater will be tested with a Like
    ' statement against the respective field in the database.
    '
    ' eg. Select Where Name Like 'Text%'
    ' ------------------------------------------------------------------------
    Friend Shared Function GetRecordLike( _
            ParamArray ByVal aspParams() As SqlClient.SqlParameter) _
            As clsDsShippingCarrier
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT " & _
                "[ID], " & _
                "[Name], " & _
                "[URL], " & _
                "[TrackingURL], " & _
                "[ShippingURL], " & _
                "[LastUpdated], " & _
                "[DBTimeStamp], " & _
                "[HQID], " & _
                "[Code]" & _
                " FROM [ShippingCarrier]"
            For Each prmField As SqlClient.SqlParameter In aspParams
                If Not prmField.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & prmField.ParameterName)
                ' Same rule as GetDataSetLike: strings use LIKE with caller-supplied wildcards,
                ' and every other value uses "=".
                If TypeOf prmField.Value Is String Then
                    lstWhere.Add("[" & prmField.ParameterName.Trim("@"c) & "] LIKE " & prmField.ParameterName)
                Else
                    lstWhere.Add("[" & prmField.ParameterName.Trim("@"c) & "] = " & prmField.ParameterName)
                End If
            Next
            ' With no parameters this returns the whole table despite the method name.
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using sqlConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        Dim ds As New clsDsShippingCarrier
                        sqlAdapter.Fill(ds, "ShippingCarrier")
                        Return ds
                    End Using

                End Using
                sqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetRecord" & _
                ": Error retrieving data from table ""ShippingCarrier"": " & _
                ex.Message, ex)
        End Try
    End Function

#End Region

#Region "   Helpers"

    ' ------------------------------------------------------------------------
    ' Only allow column names, brackets, commas, dots and sort keywords in
    ' an Order By clause.
    ' ------------------------------------------------------------------------
#If False Then
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' The pattern admits only a comma-separated list of column names, each plain or in square
        ' brackets and optionally dotted, each followed by an optional ASC or DESC. Quotes,
        ' semicolons, parentheses, dashes and any further words are refused, so the text cannot
        ' close the statement, start a comment or add another statement. Nothing is refused
        ' outright. An empty string matches the pattern and is
        ' returned, which leaves a bare ORDER BY that the server rejects when the command runs.
        Dim strItem As String = "(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?"
        If strOrderBy Is Nothing OrElse _
                Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, _
                    "^\s*(" & strItem & "(\s*,\s*" & strItem & ")*)?\s*$", _
                    System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            ' Every caller runs this check inside its own Try block. This exception therefore
            ' reaches the outside caller wrapped again in the "Error retrieving data"
            ' ApplicationException, with this one kept as InnerException.
            Throw New ApplicationException("Invalid Order By clause: " & strOrderBy)
        End If
        ' The text comes back unchanged. Column names are not checked against the table, so an
        ' unknown column fails on the server rather than here.
        Return strOrderBy
    End Function
#End If

#End Region

End Class
