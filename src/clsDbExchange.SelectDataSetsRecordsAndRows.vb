Partial Friend NotInheritable Class clsDbExchange

#Region "Load Datasets"

#Region "Sorted"

    ''' <summary>
    ''' Load a DataSet with all records in table "Exchange", sorted as specified.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
      ByVal strOrderBy As String _
    ) As clsDsExchange

        ' Returns every row in Exchange. When the table is empty, the DataSet still holds an empty
        ' Exchange table rather than Nothing.
        Try
            ' strOrderBy is appended verbatim, so it must be valid ORDER BY text such as
            ' "[LastUpdated] DESC, [ID]". An empty string leaves a bare ORDER BY, and the query
            ' fails with an ApplicationException.
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange] ORDER BY " & strOrderBy

            ' Create instances of database connection and command object
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened here, so Fill leaves it open and the Using block closes
                ' it. If it were left closed, Fill would open and close it itself.
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    ' Set command timeout (in seconds)
                    scCommand.CommandTimeout = 15

                    ' Create instance of DataAdapter
                    Using sdaExchange As New SqlClient.SqlDataAdapter(scCommand)

                        ' Fill DataSet
                        GetDataSetSort = New clsDsExchange       ' Create DataSet object
                        ' The source table name "Exchange" makes Fill load the typed table of that
                        ' name. Any other name would add a separate untyped table and leave the
                        ' typed one empty.
                        sdaExchange.Fill(GetDataSetSort, "Exchange") ' Fill DataSet (including defining column names)

                    End Using
                End Using

                ' Close your database connection
                scConnection.Close()

            End Using

        Catch exThread As Threading.ThreadAbortException
            ' A thread abort is rethrown as is, so it is never reported as a data error by the
            ' general handler below.
            Throw

        Catch ex As Exception

            ' The inner exception is kept, so the underlying SqlException and its details stay
            ' available to callers.
            Throw New ApplicationException("clsDbExchange.GetDataSet: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

        End Try

    End Function

#End Region

    ''' <summary>
    ''' Load a DataSet with records from table "Exchange" filtered according to specified parameters.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsExchange

        ' Each parameter becomes one equality test, and all tests are joined with AND. With no
        ' parameters there is no WHERE clause, and every row is returned.
        Try
            Dim arlParams As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                ' This exception is raised inside the Try, so the handler below wraps it again in
                ' a second ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The parameter name doubles as the column name. "@Status" gives "[Status] =
                ' @Status", and two parameters give "[Status] = @Status AND [ProcessorCode] =
                ' @ProcessorCode". Each name must therefore match a column of Exchange.
                arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' If WHERE parameters were specified, add them to the SQL
            If arlParams.Count > 0 Then strSQL &= " WHERE " & Join(arlParams.ToArray, " AND ")

            ' Create instances of database connection and command object
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                ' The caller's parameters are attached to this command. A SqlParameter can belong
                ' to only one parameter collection at a time, so callers must pass new parameter
                ' objects on each call.
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    ' Set command timeout (in seconds)
                    scCommand.CommandTimeout = 15

                    ' Add parameters to command object
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create instance of DataAdapter
                    Using sdaExchange As New SqlClient.SqlDataAdapter(scCommand)

                        ' Fill DataSet
                        GetDataSet = New clsDsExchange          ' Create DataSet object
                        sdaExchange.Fill(GetDataSet, "Exchange") ' Fill DataSet (including defining column names)

                    End Using
                End Using

                ' Close your database connection
                scConnection.Close()

            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbExchange.GetDataSet: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

        End Try

    End Function

#Region "Sorted"

    ''' <summary>
    ''' Load a DataSet with records from table "Exchange" filtered according to specified parameters
    ''' and sorted as specified.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
      ByVal strOrderBy As String, _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsExchange

        Try
            Dim arlParams As New List(Of String)
            ' Same filter as GetDataSet, with the ORDER BY added after the WHERE clause, the order
            ' SQL requires. strOrderBy is inserted verbatim.
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' "@Status" gives "[Status] = @Status". The name must match a column of Exchange.
                arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' If WHERE parameters were specified, add them to the SQL
            If arlParams.Count > 0 Then strSQL &= " WHERE " & Join(arlParams.ToArray, " AND ")

            ' Add ORDER BY clause
            strSQL &= " ORDER BY " & strOrderBy

            ' Create instances of database connection and command object
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    ' Set command timeout (in seconds)
                    scCommand.CommandTimeout = 15

                    ' Add parameters to command object
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create instance of DataAdapter
                    Using sdaExchange As New SqlClient.SqlDataAdapter(scCommand)

                        ' Fill DataSet
                        GetDataSetSort = New clsDsExchange      ' Create DataSet object
                        sdaExchange.Fill(GetDataSetSort, "Exchange") ' Fill DataSet (including defining column names)

                    End Using
                End Using

                ' Close your database connection
                scConnection.Close()

            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbExchange.GetDataSet: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

        End Try

    End Function

#End Region

    ''' <summary>
    ''' Load a DataSet with records from table "Exchange" filtered according to specified parameters
    ''' with those expressed as strings being matched with keyword "LIKE" instead of "=".
    ''' </summary>
    Friend Shared Overloads Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsExchange

        ' String values are matched with LIKE, so callers put wildcards in the value, for example
        ' "ABC%". Without wildcards, LIKE compares the whole value. Values of any other type use
        ' "=".
        Try
            Dim arlParams As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The choice depends on the runtime type of Value, not on SqlDbType. A numeric
                ' value passed as a String is still matched with LIKE.
                If TypeOf spParam.Value Is String Then
                    arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' This branch also takes DBNull.Value, and "= NULL" matches no rows under SQL
                    ' Server's default ANSI_NULLS setting.
                    arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' If WHERE parameters were specified, add them to the SQL
            If arlParams.Count > 0 Then strSQL &= " WHERE " & Join(arlParams.ToArray, " AND ")

            ' Create instances of database connection and command object
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    ' Set command timeout (in seconds)
                    scCommand.CommandTimeout = 15

                    ' Add parameters to command object
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create instance of DataAdapter
                    Using sdaExchange As New SqlClient.SqlDataAdapter(scCommand)

                        ' Fill DataSet
                        GetDataSetLike = New clsDsExchange      ' Create DataSet object
                        sdaExchange.Fill(GetDataSetLike, "Exchange") ' Fill DataSet (including defining column names)

                    End Using
                End Using

                ' Close your database connection
                scConnection.Close()

            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbExchange.GetDataSet: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

        End Try

    End Function

#Region "Sorted"

    ''' <summary>
    ''' Load a DataSet with records from table "Exchange" filtered according to specified parameters
    ''' with those expressed as strings being matched with keyword "LIKE" instead of "=", and sorted
    ''' as specified.
    ''' </summary>
    Friend Shared Overloads Function GetDataSetLikeSort( _
      ByVal strOrderBy As String, _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsExchange

        Try
            Dim arlParams As New List(Of String)
            ' Same as GetDataSetLike, with strOrderBy appended verbatim after the WHERE clause.
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only String values get LIKE. Callers supply any wildcards inside the value.
                If TypeOf spParam.Value Is String Then
                    arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' If WHERE parameters were specified, add them to the SQL
            If arlParams.Count > 0 Then strSQL &= " WHERE " & Join(arlParams.ToArray, " AND ")

            ' Add ORDER BY clause
            strSQL &= " ORDER BY " & strOrderBy

            ' Create instances of database connection and command object
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    ' Set command timeout (in seconds)
                    scCommand.CommandTimeout = 15

                    ' Add parameters to command object
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create instance of DataAdapter
                    Using sdaExchange As New SqlClient.SqlDataAdapter(scCommand)

                        ' Fill DataSet
                        GetDataSetLikeSort = New clsDsExchange   ' Create DataSet object
                        sdaExchange.Fill(GetDataSetLikeSort, "Exchange") ' Fill DataSet (including defining column names)

                    End Using
                End Using

                ' Close your database connection
                scConnection.Close()

            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbExchange.GetDataSet: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

        End Try

    End Function

#End Region

    ''' <summary>
    ''' Load a DataSet with the row from table "Exchange" with the specified ID.
    ''' </summary>
    Friend Shared Function GetDataSet( _
      ByVal intID As Integer _
    ) As clsDsExchange

        ' Returns zero or more rows with the given ID. When nothing matches, the Exchange table is
        ' empty and not Nothing.
        Try
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange] WHERE [ID] = @ID"

            ' Create instances of database connection and command object
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    ' Set command timeout (in seconds)
                    scCommand.CommandTimeout = 15

                    ' Add parameters to command object
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    ' Create instance of DataAdapter
                    Using sdaExchange As New SqlClient.SqlDataAdapter(scCommand)

                        ' Fill DataSet
                        GetDataSet = New clsDsExchange     ' Create DataSet object
                        sdaExchange.Fill(GetDataSet, "Exchange") ' Fill DataSet (including defining column names)

                    End Using
                End Using

                ' Close your database connection
                scConnection.Close()

            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbExchange.GetDataSet: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

        End Try

    End Function

#Region "Sorted"

    ''' <summary>
    ''' Load a DataSet with the row from table "Exchange" with the specified ID, sorted as specified.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
      ByVal strOrderBy As String, _
      ByVal intID As Integer _
    ) As clsDsExchange

        Try
            ' The ORDER BY text follows the ID filter verbatim and must be valid for the selected
            ' columns.
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange] WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' Create instances of database connection and command object
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    ' Set command timeout (in seconds)
                    scCommand.CommandTimeout = 15

                    ' Add parameters to command object
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    ' Create instance of DataAdapter
                    Using sdaExchange As New SqlClient.SqlDataAdapter(scCommand)

                        ' Fill DataSet
                        GetDataSetSort = New clsDsExchange     ' Create DataSet object
                        sdaExchange.Fill(GetDataSetSort, "Exchange") ' Fill DataSet (including defining column names)

                    End Using
                End Using

                ' Close your database connection
                scConnection.Close()

            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbExchange.GetDataSet: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#End Region

#Region "Load DataTables"

    ''' <summary>
    ''' Load a DataSet with the row from table "Exchange" with the specified ID.
    ''' </summary>
    Friend Shared Overloads Function GetRecord( _
      ByVal intID As Integer _
    ) As clsDsExchange

        ' Builds the same query and result as GetDataSet(intID). Only the error text differs.
        Try
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange] WHERE [ID] = @ID"

            ' Create instances of database connection and command object
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    ' Set command timeout (in seconds)
                    scCommand.CommandTimeout = 15

                    ' Add parameters to command object
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    ' Create instance of DataAdapter
                    Using sdaExchange As New SqlClient.SqlDataAdapter(scCommand)

                        ' Fill DataSet
                        GetRecord = New clsDsExchange     ' Create DataSet object
                        sdaExchange.Fill(GetRecord, "Exchange") ' Fill DataSet (including defining column names)

                    End Using
                End Using

                ' Close your database connection
                scConnection.Close()

            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbExchange.GetRecord: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Load a DataSet with records from table "Exchange" filtered according to specified
    ''' parameters.
    ''' </summary>
    Friend Shared Overloads Function GetRecord( _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsExchange

        ' Same equality filter as GetDataSet. With no parameters, every row is returned.
        Try
            Dim arlParams As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                ' This exception is caught by the handler below and wrapped again.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' If WHERE parameters were specified, add them to the SQL
            If arlParams.Count > 0 Then strSQL &= " WHERE " & Join(arlParams.ToArray, " AND ")

            ' Create instances of database connection and command object
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    ' Set command timeout (in seconds)
                    scCommand.CommandTimeout = 15

                    ' Add parameters to command object
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create instance of DataAdapter
                    Using sdaExchange As New SqlClient.SqlDataAdapter(scCommand)

                        ' Fill DataSet
                        GetRecord = New clsDsExchange          ' Create DataSet object
                        sdaExchange.Fill(GetRecord, "Exchange") ' Fill DataSet (including defining column names)

                    End Using
                End Using

                ' Close your database connection
                scConnection.Close()

            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbExchange.GetRecord: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Load a DataSet with records from table "Exchange" filtered according to specified
    ''' parameters with those expressed as strings being matched with keyword "LIKE"
    ''' instead of "=".
    ''' </summary>
    Friend Shared Overloads Function GetRecordLike( _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsExchange

        ' Same LIKE rule as GetDataSetLike. String values use LIKE and carry their own wildcards,
        ' and other values use "=".
        Try
            Dim arlParams As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The test uses the runtime type of Value, so a String holding a number is still
                ' matched with LIKE.
                If TypeOf spParam.Value Is String Then
                    arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' If WHERE parameters were specified, add them to the SQL
            If arlParams.Count > 0 Then strSQL &= " WHERE " & Join(arlParams.ToArray, " AND ")

            ' Create instances of database connection and command object
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    ' Set command timeout (in seconds)
                    scCommand.CommandTimeout = 15

                    ' Add parameters to command object
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create instance of DataAdapter
                    Using sdaExchange As New SqlClient.SqlDataAdapter(scCommand)

                        ' Fill DataSet
                        GetRecordLike = New clsDsExchange      ' Create DataSet object
                        sdaExchange.Fill(GetRecordLike, "Exchange") ' Fill DataSet (including defining column names)

                    End Using
                End Using

                ' Close your database connection
                scConnection.Close()

            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbExchange.GetRecord: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

        End Try

    End Function

#Region "Typed Data Table Data Row Get Methods"


    ''' <summary>
    ''' Load a clsDrExchange with the first record from table "Exchange".
    ''' </summary>
    Friend Overloads Shared Function GetDataRow( _
      ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDrExchange

        ' Stays Nothing when no row is found, so callers must check for Nothing before use.
        Dim drResults As clsDrExchange = Nothing

        ' Uses the caller's connection and never closes it. If the connection is closed, Fill
        ' opens it and closes it again. The connection must not be disposed.
        Try
            ' There is no ORDER BY, and SQL Server guarantees no row order, so "first" is
            ' whichever row the server returns first.
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

            ' Create instance of command object
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                ' Set command timeout (in seconds)
                scCommand.CommandTimeout = 15

                ' Create instance of DataAdapter
                Using sdaExchange As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create instance of DataTable
                    Using dtExchange As New clsDtExchange

                        ' Fill DataTable (including defining column names)
                        sdaExchange.Fill(dtExchange)

                        ' Take first row of DataTable
                        If dtExchange.Rows.Count > 0 Then drResults = dtExchange.Rows(0)

                    End Using
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbExchange.GetDataRow: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

        End Try

        ' The returned row is typed through clsDtExchange and still refers to that table.
        Return drResults

    End Function

    ''' <summary>
    ''' Load a clsDrExchange with the first record from table
    ''' "Exchange" filtered according to specified parameters.
    ''' </summary>
    Friend Overloads Shared Function GetDataRow( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDrExchange

        ' Stays Nothing when no row matches the filter.
        Dim drResults As clsDrExchange = Nothing

        ' Errors are wrapped in an ApplicationException, including the '@' check below. The
        ' connection's state is left to the caller.
        Try
            Dim arlParams As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

            ' Each parameter adds "[Name] = @Name" joined with AND. With no parameters, this
            ' returns the first row of the whole table.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                arlParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' If WHERE parameters were specified, add them to the SQL
            If arlParams.Count > 0 Then strSQL &= " WHERE " & Join(arlParams.ToArray, " AND ")

            ' Create instance of command object
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                ' Set command timeout (in seconds)
                scCommand.CommandTimeout = 15

                ' Add parameters to command object
                scCommand.Parameters.AddRange(aspParams)

                ' Create instance of DataAdapter
                Using sdaExchange As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create instance of DataTable
                    Using dtExchange As New clsDtExchange

                        ' Fill DataTable (including defining column names)
                        sdaExchange.Fill(dtExchange)

                        ' Take first row of DataTable
                        If dtExchange.Rows.Count > 0 Then drResults = dtExchange.Rows(0)

                    End Using
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbExchange.GetDataRow: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

        End Try

        ' When more than one row matches, only the first returned row is kept. Without an ORDER
        ' BY, which row that is has no fixed rule.
        Return drResults

    End Function

#End Region

#End Region

End Class
