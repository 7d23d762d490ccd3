Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbTenderDenominations

    ' ***********************************************************************************
    ' Data retrieval methods.
    ' ***********************************************************************************

    ' Returns the data row with the specified ID as a TenderDenomination object.
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrTenderDenominations

        ' Define default return value.
        Dim drTarget As clsDrTenderDenominations = Nothing

        ' Any failure while connecting, or the 15-second command timeout running out, ends up in
        ' the Catch blocks below. Only a successful query can return Nothing, which happens when
        ' no row has this ID.
        Try


            ' Define the SELECT SQL command.
            Const SELECT_SQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations] WHERE [ID] = @ID"

            ' Setup the database connection.
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                ' Open the database connection.
                dbConn.Open()

                ' Setup the database command.
                Using dbCmd As New SqlCommand(SELECT_SQL, dbConn)

                    ' Set the command time out.
                    dbCmd.CommandTimeout = 15

                    ' Setup the data passed into the procedure parameters.
                    dbCmd.Parameters.AddWithValue("@ID", intID)

                    ' Ceate a database adapter using the command.
                    Using dbAdapter As New SqlDataAdapter(dbCmd)

                        ' Create a DataTable to hold the results.
                        Using dtTarget As New clsDtTenderDenominations

                            ' Fill the DataTable with the results.
                            dbAdapter.Fill(dtTarget)

                            ' Get the first row?
                            If dtTarget.Rows.Count > 0 Then
                                ' Only the first row is taken, because the query filters on a
                                ' single ID. The row is read before the End Using that disposes
                                ' dtTarget.
                                drTarget = CType(dtTarget.Rows(0), clsDrTenderDenominations)
                            End If

                        End Using   ' dtTarget

                    End Using   ' dbAdapter

                End Using   ' dbCmd

                ' Close the database connection.
                dbConn.Close()

            End Using   ' dbConn

        Catch ex As ThreadAbortException
            ' ThreadAbortException is caught first so that it is rethrown with its own type.
            ' Without this catch the general catch below would wrap it as an ApplicationException.
            ' VB tests catches in order, so this one must stay above the general one.
            Throw
        Catch ex As Exception
            ' Every other error is wrapped with the method and table name in the message. The
            ' original exception is kept as InnerException so callers can still inspect
            ' SqlException details.
            Throw New ApplicationException("clsDbTenderDenominations.GetDataRow: Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)
        End Try

        ' Return the result.
        Return drTarget

    End Function


    ' Returns the data in a DataTable.
    Friend Shared Function GetDataTable() As clsDtTenderDenominations

        ' No initial value is needed. The only path to the Return goes through the assignment
        ' inside the Using blocks, and any failure before it leaves through the Catch blocks. The
        ' table is created outside a Using, so it stays alive, and disposing it is up to the
        ' caller.
        Dim dtTarget As clsDtTenderDenominations    ' Defines the DataTable to be returned.
      
        Try

            ' Define the SELECT SQL command.
            Const SELECT_SQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"

            ' Setup the database connection.
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                ' Open the database connection.
                dbConn.Open()

                ' Setup the database command.
                Using dbCmd As New SqlCommand(SELECT_SQL, dbConn)

                    ' Set the command time out.
                    dbCmd.CommandTimeout = 15

                    ' Ceate a database adapter using the command.
                    Using dbAdapter As New SqlDataAdapter(dbCmd)

                        ' Create a DataTable to hold the results
                        dtTarget = New clsDtTenderDenominations

                        ' Fill the DataTable with the results.
                        dbAdapter.Fill(dtTarget)

                    End Using   ' dbAdapter

                End Using   ' dbCmd

                ' Close the database connection.
                dbConn.Close()

            End Using   ' dbConn

        Catch ex As ThreadAbortException
            ' Rethrown unwrapped for the same reason as in GetDataRow.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)
        End Try

        ' Return the results.
        Return dtTarget

    End Function


    ' Returns the data in a DataTable.
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtTenderDenominations

        ' strOrderBy is appended to the SQL text exactly as given. It must be a valid ORDER BY
        ' list such as "[Value] DESC". An empty string leaves a bare "ORDER BY ", SQL Server
        ' rejects it as a syntax error, and the error comes back as an ApplicationException.
        Dim dtTarget As clsDtTenderDenominations    ' Defines the DataTable to be returned.
      
        Try

            ' Define the SELECT SQL command.
            Const SELECT_SQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations] ORDER BY "

            ' Setup the database connection.
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                ' Open the database connection.
                dbConn.Open()

                ' Setup the database command.
                Using dbCmd As New SqlCommand(SELECT_SQL & strOrderBy, dbConn)

                    ' Set the command time out.
                    dbCmd.CommandTimeout = 15

                    ' Ceate a database adapter using the command.
                    Using dbAdapter As New SqlDataAdapter(dbCmd)

                        ' Create a DataTable to hold the results
                        dtTarget = New clsDtTenderDenominations

                        ' Fill the DataTable with the results.
                        dbAdapter.Fill(dtTarget)

                    End Using   ' dbAdapter

                End Using   ' dbCmd

                ' Close the database connection.
                dbConn.Close()

            End Using   ' dbConn

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)
        End Try

        ' Return the results.
        Return dtTarget

    End Function


    ' Returns the data in a DataTable.
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderDenominations

        Dim dtTarget As clsDtTenderDenominations    ' Defines the DataTable to be returned.
      
        Try
            ' Get the WHERE statement from the parameters.
            Dim lstEqual As New Generic.List(Of String)
            ' Each parameter name doubles as a column name. For example, "@TenderID" becomes
            ' "[TenderID] = @TenderID". So every name has to match a column of
            ' TenderDenominations, or SQL Server rejects the query.
            For Each spParam As SqlParameter In aspParams
                ' Enclose the column name in brackets.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This check runs before any connection is opened, so a badly named parameter
                    ' never reaches the database. The exception is still wrapped by the general
                    ' catch below.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name. A parameter whose Value is DBNull
                ' still gets "=". Under the default ANSI_NULLS setting, "= NULL" matches no rows.
                lstEqual.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Define the SELECT SQL command.
            Dim strSelectSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"
            ' When no parameters are passed, no WHERE clause is added and every row in the table
            ' is returned.
            If lstEqual.Count > 0 Then
                ' The conditions are joined with AND, so a row is returned only if it matches
                ' every parameter. Passing the same name twice adds the same condition twice.
                strSelectSQL &= " WHERE " & Join(lstEqual.ToArray, " AND ")
            End If

            ' Setup the database connection.
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                ' Open the database connection.
                dbConn.Open()

                ' Setup the database command.
                Using dbCmd As New SqlCommand(strSelectSQL, dbConn)

                    ' Set the command time out.
                    dbCmd.CommandTimeout = 15

                    ' Add the parameters.
                    dbCmd.Parameters.AddRange(aspParams)

                    ' Ceate a database adapter using the command.
                    Using dbAdapter As New SqlDataAdapter(dbCmd)

                        ' Create a DataTable to hold the results.
                        dtTarget = New clsDtTenderDenominations

                        ' Fill the DataTable with the results.
                        dbAdapter.Fill(dtTarget)

                    End Using   ' dbAdapter

                End Using   ' dbCmd

                ' Close the database connection.
                dbConn.Close()

            End Using   ' dbConn

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)
        End Try

        ' Return the results.
        Return dtTarget

    End Function


    ' Returns the data in a DataTable.
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderDenominations

        Dim dtTarget As clsDtTenderDenominations    ' Defines the DataTable to be returned.
      
        Try
            ' Get the WHERE statement from the parameters.
            Dim lstEqual As New Generic.List(Of String)
            ' The WHERE clause is built the same way as in GetDataTable(ParamArray): "@Name"
            ' becomes "[Name] = @Name", and the conditions are joined with AND.
            For Each spParam As SqlParameter In aspParams
                ' Enclose the column name in brackets.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Checked before any connection is opened.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstEqual.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Define the SELECT SQL command.
            Dim strSelectSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"
            ' When no parameters are passed, all rows are returned in the requested order.
            If lstEqual.Count > 0 Then
                strSelectSQL &= " WHERE " & Join(lstEqual.ToArray, " AND ")
            End If
            ' ORDER BY has to come after the WHERE clause, so it is appended last. For example,
            ' with "@TenderID" and "[Value] DESC" the query ends in "WHERE [TenderID] = @TenderID
            ' ORDER BY [Value] DESC".
            strSelectSQL &= " ORDER BY " & strOrderBy

            ' Setup the database connection.
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                ' Open the database connection.
                dbConn.Open()

                ' Setup the database command.
                Using dbCmd As New SqlCommand(strSelectSQL, dbConn)

                    ' Set the command time out.
                    dbCmd.CommandTimeout = 15

                    ' Add the parameters.
                    dbCmd.Parameters.AddRange(aspParams)

                    ' Ceate a database adapter using the command.
                    Using dbAdapter As New SqlDataAdapter(dbCmd)

                        ' Create a DataTable to hold the results.
                        dtTarget = New clsDtTenderDenominations

                        ' Fill the DataTable with the results.
                        dbAdapter.Fill(dtTarget)

                    End Using   ' dbAdapter

                End Using   ' dbCmd

                ' Close the database connection.
                dbConn.Close()

            End Using   ' dbConn

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)
        End Try

        ' Return the results.
        Return dtTarget

    End Function


    ' Returns the data in a DataTable.
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderDenominations

        Dim dtTarget As clsDtTenderDenominations    ' Defines the DataTable to be returned.
      
        Try
            ' Get the WHERE statement from the parameters.
            Dim lstEqual As New Generic.List(Of String)
            ' Parameter names map to column names here as well, but the operator depends on the
            ' runtime type of each Value.
            For Each spParam As SqlParameter In aspParams
                ' Enclose the column name in brackets.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Checked before any connection is opened.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' A String value produces LIKE, and no wildcards are added. The caller must
                ' include them: a Description value of "%Note%" matches anywhere in the text,
                ' while "Note" only matches values equal to "Note". The test looks at the .NET
                ' type of Value, not at SqlDbType.
                If TypeOf spParam.Value Is String Then
                    lstEqual.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Integer, Decimal, DBNull and all other non-string values use an exact "="
                    ' match.
                    lstEqual.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Define the SELECT SQL command.
            Dim strSelectSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"
            ' With no parameters the query returns every row, as in the other filtered methods.
            If lstEqual.Count > 0 Then
                strSelectSQL &= " WHERE " & Join(lstEqual.ToArray, " AND ")
            End If

            ' Setup the database connection.
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                ' Open the database connection.
                dbConn.Open()

                ' Setup the database command.
                Using dbCmd As New SqlCommand(strSelectSQL, dbConn)

                    ' Set the command time out.
                    dbCmd.CommandTimeout = 15

                    ' Add the parameters.
                    dbCmd.Parameters.AddRange(aspParams)

                    ' Ceate a database adapter using the command.
                    Using dbAdapter As New SqlDataAdapter(dbCmd)

                        ' Create a DataTable to hold the results.
                        dtTarget = New clsDtTenderDenominations

                        ' Fill the DataTable with the results.
                        dbAdapter.Fill(dtTarget)

                    End Using   ' dbAdapter

                End Using   ' dbCmd

                ' Close the database connection.
                dbConn.Close()

            End Using   ' dbConn

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)
        End Try

        ' Return the results.
        Return dtTarget

    End Function


    ' Returns the data in a DataTable.
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderDenominations

        Dim dtTarget As clsDtTenderDenominations    ' Defines the DataTable to be returned.
      
        Try
            ' Get the WHERE statement from the parameters.
            Dim lstEqual As New Generic.List(Of String)
            ' String values use LIKE and all other values use "=", as in GetDataTableLike. The
            ' caller supplies any wildcards.
            For Each spParam As SqlParameter In aspParams
                ' Enclose the column name in brackets.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Checked before any connection is opened.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The test is on the type of Value, so a numeric column passed as a String value
                ' is compared with LIKE.
                If TypeOf spParam.Value Is String Then
                    lstEqual.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstEqual.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Define the SELECT SQL command.
            Dim strSelectSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"
            ' When no parameters are passed, all rows are returned in the requested order.
            If lstEqual.Count > 0 Then
                strSelectSQL &= " WHERE " & Join(lstEqual.ToArray, " AND ")
            End If
            ' ORDER BY is appended after WHERE because SQL Server requires it last. strOrderBy is
            ' inserted exactly as given.
            strSelectSQL &= " ORDER BY " & strOrderBy

            ' Setup the database connection.
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                ' Open the database connection.
                dbConn.Open()

                ' Setup the database command.
                Using dbCmd As New SqlCommand(strSelectSQL, dbConn)

                    ' Set the command time out.
                    dbCmd.CommandTimeout = 15

                    ' Add the parameters.
                    dbCmd.Parameters.AddRange(aspParams)

                    ' Ceate a database adapter using the command.
                    Using dbAdapter As New SqlDataAdapter(dbCmd)

                        ' Create a DataTable to hold the results.
                        dtTarget = New clsDtTenderDenominations

                        ' Fill the DataTable with the results.
                        dbAdapter.Fill(dtTarget)

                    End Using   ' dbAdapter

                End Using   ' dbCmd

                ' Close the database connection.
                dbConn.Close()

            End Using   ' dbConn

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)
        End Try

        ' Return the results.
        Return dtTarget

    End Function


    ' The following methods take individual parameters instead of a typed object.

    ' Returns the data in a DataTable.
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtTenderDenominations

        ' When no row has this ID, the result is an empty table rather than Nothing, unlike
        ' GetDataRow. Callers should test Rows.Count.
        Dim dtTarget As clsDtTenderDenominations    ' Defines the DataTable to be returned.
      
        ' The ID is sent as a parameter, so only its value changes between calls, not the SQL
        ' text.
        Try

            ' Define the SELECT SQL command.
            Const SELECT_SQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations] WHERE [ID] = @ID"

            ' Setup the database connection.
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                ' Open the database connection.
                dbConn.Open()

                ' Setup the database command.
                Using dbCmd As New SqlCommand(SELECT_SQL, dbConn)

                    ' Set the command time out.
                    dbCmd.CommandTimeout = 15

                    ' Setup the data passed into the procedure parameters.
                    dbCmd.Parameters.AddWithValue("@ID", intID)

                    ' Ceate a database adapter using the command.
                    Using dbAdapter As New SqlDataAdapter(dbCmd)

                        ' Create a DataTable to hold the results
                        dtTarget = New clsDtTenderDenominations

                        ' Fill the DataTable with the results.
                        dbAdapter.Fill(dtTarget)

                    End Using   ' dbAdapter

                End Using   ' dbCmd

                ' Close the database connection.
                dbConn.Close()

            End Using   ' dbConn

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)
        End Try

        ' Return the results.
        Return dtTarget

    End Function


    ' Returns the data in a DataTable.
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtTenderDenominations

        ' The ID filter comes before ORDER BY in the constant, and strOrderBy is appended after it
        ' exactly as given. An empty strOrderBy leaves a bare "ORDER BY " and fails as a syntax
        ' error.
        Dim dtTarget As clsDtTenderDenominations    ' Defines the DataTable to be returned.
      
        ' The 15-second timeout and the error wrapping are the same as in the other methods.
        Try

            ' Define the SELECT SQL command.
            Const SELECT_SQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations] WHERE [ID] = @ID ORDER BY "

            ' Setup the database connection.
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                ' Open the database connection.
                dbConn.Open()

                ' Setup the database command.
                Using dbCmd As New SqlCommand(SELECT_SQL & strOrderBy, dbConn)

                    ' Set the command time out.
                    dbCmd.CommandTimeout = 15

                    ' Setup the data passed into the procedure parameters.
                    dbCmd.Parameters.AddWithValue("@ID", intID)

                    ' Ceate a database adapter using the command.
                    Using dbAdapter As New SqlDataAdapter(dbCmd)

                        ' Create a DataTable to hold the results
                        dtTarget = New clsDtTenderDenominations

                        ' Fill the DataTable with the results.
                        dbAdapter.Fill(dtTarget)

                    End Using   ' dbAdapter

                End Using   ' dbCmd

                ' Close the database connection.
                dbConn.Close()

            End Using   ' dbConn

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)
        End Try

        ' Return the results.
        Return dtTarget

    End Function


    ' ***********************************************************************************
    ' DataSet retrieval methods.
    ' ***********************************************************************************

    ' Returns the data in a DataSet.
    Friend Shared Function GetDataSet() As clsDsTenderDenominations

        ' Returns a typed DataSet instead of a bare table. The caller owns it and is responsible
        ' for disposing it.
        Dim dsTarget As clsDsTenderDenominations    ' Defines the DataSet to be returned.
      
        ' Fill loads the rows into the DataSet table named "TenderDenominations". If the typed
        ' DataSet has no table with that exact name, Fill creates a new untyped table instead, and
        ' the typed table stays empty.
        Try

            ' Define the SELECT SQL command.
            Const SELECT_SQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"

            ' Setup the database connection.
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                ' Open the database connection.
                dbConn.Open()

                ' Setup the database command.
                Using dbCmd As New SqlCommand(SELECT_SQL, dbConn)

                    ' Set the command time out.
                    dbCmd.CommandTimeout = 15

                    ' Ceate a database adapter using the command.
                    Using dbAdapter As New SqlDataAdapter(dbCmd)

                        ' Create a DataSet to hold the results
                        dsTarget = New clsDsTenderDenominations

                        ' Fill the DataSet with the results.
                        dbAdapter.Fill(dsTarget, "TenderDenominations")

                    End Using   ' dbAdapter

                End Using   ' dbCmd

                ' Close the database connection.
                dbConn.Close()

            End Using   ' dbConn

        Catch ex As ThreadAbortException
            ' Rethrown unwrapped so that a thread abort is not reported as a data error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderDenominations.GetDataSet: Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)
        End Try

        ' Return the results.
        Return dsTarget

    End Function


    ' Returns the data in a DataSet.
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTenderDenominations

        ' strOrderBy is appended exactly as given, as in GetDataTableSort. The results are loaded
        ' into the "TenderDenominations" table of the DataSet.
        Dim dsTarget As clsDsTenderDenominations    ' Defines the DataSet to be returned.
      
        ' An empty or invalid strOrderBy fails on SQL Server and comes back wrapped as an
        ' ApplicationException.
        Try

            ' Define the SELECT SQL command.
            Const SELECT_SQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations] ORDER BY "

            ' Setup the database connection.
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                ' Open the database connection.
                dbConn.Open()

                ' Setup the database command.
                Using dbCmd As New SqlCommand(SELECT_SQL & strOrderBy, dbConn)

                    ' Set the command time out.
                    dbCmd.CommandTimeout = 15

                    ' Ceate a database adapter using the command.
                    Using dbAdapter As New SqlDataAdapter(dbCmd)

                        ' Create a DataSet to hold the results
                        dsTarget = New clsDsTenderDenominations

                        ' Fill the DataSet with the results.
                        dbAdapter.Fill(dsTarget, "TenderDenominations")

                    End Using   ' dbAdapter

                End Using   ' dbCmd

                ' Close the database connection.
                dbConn.Close()

            End Using   ' dbConn

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderDenominations.GetDataSet: Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)
        End Try

        ' Return the results.
        Return dsTarget

    End Function


    ' Returns the data in a DataSet.
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderDenominations

        ' Builds the same "[Name] = @Name" conditions, joined with AND, as
        ' GetDataTable(ParamArray), but returns the results in a DataSet.
        Dim dsTarget As clsDsTenderDenominations    ' Defines the DataSet to be returned.
      
        ' Every parameter name must start with '@' and match a column name.
        Try
            ' Get the WHERE statement from the parameters.
            Dim lstEqual As New Generic.List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' Enclose the column name in brackets.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Checked before any connection is opened.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstEqual.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Define the SELECT SQL command.
            Dim strSelectSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"
            ' When no parameters are passed, every row is returned.
            If lstEqual.Count > 0 Then
                strSelectSQL &= " WHERE " & Join(lstEqual.ToArray, " AND ")
            End If

            ' Setup the database connection.
            Using dbConn As New SqlConnection(Settings.RmsConnectionString)
                ' Open the database connection.
                dbConn.Open()

                ' Setup the database command.
                Using dbCmd As New SqlCommand(strSelectSQL, dbConn)

                    ' Set the command time out.
                    dbCmd.CommandTimeout = 15

                    ' Add the parameters.
                    dbCmd.Parameters.AddRange(aspParams)

                    ' Ceate a database adapter using the command.
                    Using dbAdapter As New SqlDataAdapter(dbCmd)

                        ' Create a DataSet to hold the results
                        dsTarget = New clsDsTenderDenominations

                        ' Fill the DataSet with the results.
                        dbAdapter.Fill(dsTarget, "TenderDenominations")

                    End Using   ' dbAdapter

                End Using   ' dbCmd

                ' Close the database connection.
                dbConn.Close()

            End Using   ' dbConn

        Catch ex As ThreadAbortException
            ' Rethrown unwrapped so that the general catch below does not turn a thread abort into
            ' an ApplicationException.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderDenominations.GetDataSet: Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)
        End Try

        ' Return the results.
        Return dsTarget

    End Function


End Class 'clsDbTenderDenominations
