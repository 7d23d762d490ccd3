Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTaxTotals

#Region "Shared Functions"

#Region "GetDataSet"

    ''' <summary>
    ''' Retrieves a dataset containing all records
    ''' </summary>
    ''' <returns>clsDsTaxTotals containing all records</returns>
    ''' <remarks>Will throw an exception if an error occurs.</remarks>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxTotals

        ' Every failure inside is rethrown wrapped once more with the method prefix, with the
        ' original as InnerException. This includes the ApplicationException raised for a bad
        ' parameter name, so callers see two layers. Only ThreadAbortException passes through as
        ' it is.
        Try
            ' Initialse parameter list
            Dim astrParams As New List(Of String)

            ' Initialise our command string
            Dim strSql As String = _
             "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp]" & _
             " FROM [TaxTotals]"

            ' Add the field names for the WHERE clause
            For Each spParam As SqlParameter In aspParams
                ' The leading '@' is needed because the same name is written into the SQL as the
                ' placeholder. Without it, "StoreID" would give "[StoreID] = StoreID", which
                ' compares the column with itself and filters out only NULLs.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Each parameter name doubles as the column name, so "@StoreID" becomes "[StoreID]
                ' = @StoreID". A name that is not a TaxTotals column fails at the server and comes
                ' back wrapped by the Catch below.
                astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' The clauses are joined with AND, so every parameter must match. For example,
            ' @StoreID and @TaxID give "WHERE [StoreID] = @StoreID AND [TaxID] = @TaxID". With no
            ' parameters no WHERE is added and the whole table is returned.
            If astrParams.Count > 0 Then strSql &= " WHERE " & Join(astrParams.ToArray, " AND ")

            ' The SqlParameter objects passed in become members of this command's Parameters
            ' collection, and a SqlParameter may belong to only one collection at a time. The same
            ' instances therefore cannot be passed twice in one call, or to a later call, without
            ' being removed from this command first. The command timeout of 15 seconds is half the
            ' SqlCommand default of 30, so a blocked read fails sooner.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' Create a connection to the database
                scConnection.Open()

                ' Create a new adapter command, passing in our query and connection
                Using scCommand As New SqlCommand(strSql, _
                 scConnection)

                    ' Set our command timeout
                    scCommand.CommandTimeout = 15

                    ' Add our parameters so we can search by them
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create a new adapter, passing in our command
                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' Create the dataset and fill it with records
                        GetDataSet = New clsDsTaxTotals
                        ' The table name "TaxTotals" makes Fill load into the typed table of
                        ' clsDsTaxTotals, and a different name would make Fill add a separate
                        ' untyped table. An empty result still returns a dataset, never Nothing.
                        sdaAdapter.Fill(GetDataSet, "TaxTotals")

                    End Using

                End Using

                ' Ensure the connection is closed
                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception gets thrown when the thread is aborted
            ' Rethrow it back to terminate the thread correctly
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataSet: " & _
             "Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Retrieves a dataset containing all records
    ''' </summary>
    ''' <returns>clsDsTaxTotals containing all records</returns>
    ''' <remarks>Will throw an exception if an error occurs.</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxTotals

        ' The WHERE text is built exactly as in GetDataSet, and only the ORDER BY is added.
        Try
            ' Initialse parameter list
            Dim astrParams As New List(Of String)

            ' Initialise our command string
            Dim strSql As String = _
             "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp]" & _
             " FROM [TaxTotals]"

            ' Add the field names for the WHERE clause
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If astrParams.Count > 0 Then strSql &= " WHERE " & Join(astrParams.ToArray, " AND ")

            ' Only allow column names and sort directions in the ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException( _
             "Invalid sort order: " & strOrderBy)
            ' The check above admits only word characters, spaces, commas, dots and square
            ' brackets, so "[Date] DESC, [ID]" passes and anything with a quote, semicolon or dash
            ' does not. An empty string fails because the pattern needs at least one character,
            ' and Nothing makes Regex.IsMatch throw. Either way the caller gets the wrapped
            ' ApplicationException. The ORDER BY has to come after the WHERE text, so this append
            ' stays after the parameter loop.
            strSql &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' Create a connection to the database
                scConnection.Open()

                ' Create a new adapter command, passing in our query and connection
                Using scCommand As New SqlCommand(strSql, _
                 scConnection)

                    ' Set our command timeout
                    scCommand.CommandTimeout = 15

                    ' Add our parameters so we can search by them
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create a new adapter, passing in our command
                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' Create the dataset and fill it with records
                        GetDataSetSort = New clsDsTaxTotals
                        sdaAdapter.Fill(GetDataSetSort, "TaxTotals")

                    End Using

                End Using

                ' Ensure the connection is closed
                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception gets thrown when the thread is aborted
            ' Rethrow it back to terminate the thread correctly
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataSet: " & _
             "Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Retrieves a dataset containing all records
    ''' </summary>
    ''' <returns>clsDsTaxTotals containing all records</returns>
    ''' <remarks>Will throw an exception if an error occurs.</remarks>
    Friend Shared Function GetDataSetLike( _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxTotals

        ' Conditions of both kinds are still combined with AND, so a row must satisfy every
        ' pattern and every exact value.
        Try
            ' Initialse parameter list
            Dim astrParams As New List(Of String)

            ' Initialise our command string
            Dim strSql As String = _
             "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp]" & _
             " FROM [TaxTotals]"

            ' Add the field names for the WHERE clause
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only String values are compared with LIKE, so the caller puts any %, _ or [ ]
                ' pattern characters into the value itself. A string holding none of them matches
                ' much as equality would. Numbers, dates and other types keep "=".
                If TypeOf spParam.Value Is String Then
                    astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' A DBNull value is not a String and lands here, and "= NULL" matches no rows
                    ' under the default ANSI_NULLS setting.
                    astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If astrParams.Count > 0 Then strSql &= " WHERE " & Join(astrParams.ToArray, " AND ")

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' Create a connection to the database
                scConnection.Open()

                ' Create a new adapter command, passing in our query and connection
                Using scCommand As New SqlCommand(strSql, _
                 scConnection)

                    ' Set our command timeout
                    scCommand.CommandTimeout = 15

                    ' Add our parameters so we can search by them
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create a new adapter, passing in our command
                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' Create the dataset and fill it with records
                        GetDataSetLike = New clsDsTaxTotals
                        sdaAdapter.Fill(GetDataSetLike, "TaxTotals")

                    End Using

                End Using

                ' Ensure the connection is closed
                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception gets thrown when the thread is aborted
            ' Rethrow it back to terminate the thread correctly
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataSet: " & _
             "Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Retrieves a dataset containing all records
    ''' </summary>
    ''' <returns>clsDsTaxTotals containing all records</returns>
    ''' <remarks>Will throw an exception if an error occurs.</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxTotals

        ' The filter is built as in GetDataSetLike, and the sort text is then checked as in
        ' GetDataSetSort.
        Try
            ' Initialse parameter list
            Dim astrParams As New List(Of String)

            ' Initialise our command string
            Dim strSql As String = _
             "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp]" & _
             " FROM [TaxTotals]"

            ' Add the field names for the WHERE clause
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If astrParams.Count > 0 Then strSql &= " WHERE " & Join(astrParams.ToArray, " AND ")

            ' Only allow column names and sort directions in the ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException( _
             "Invalid sort order: " & strOrderBy)
            ' This runs after the WHERE text is built, so a bad parameter name is reported before
            ' a bad sort order.
            strSql &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' Create a connection to the database
                scConnection.Open()

                ' Create a new adapter command, passing in our query and connection
                Using scCommand As New SqlCommand(strSql, _
                 scConnection)

                    ' Set our command timeout
                    scCommand.CommandTimeout = 15

                    ' Add our parameters so we can search by them
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create a new adapter, passing in our command
                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' Create the dataset and fill it with records
                        GetDataSetLikeSort = New clsDsTaxTotals
                        sdaAdapter.Fill(GetDataSetLikeSort, "TaxTotals")

                    End Using

                End Using

                ' Ensure the connection is closed
                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception gets thrown when the thread is aborted
            ' Rethrow it back to terminate the thread correctly
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataSet: " & _
             "Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)

        End Try

    End Function

#Region "Strongly Typed Functions"

#Region "Get By ID"

    ''' <summary>
    ''' Retrieves a dataset containing all records for the specified ID
    ''' </summary>
    ''' <returns>clsDsTaxTotals containing the specified record</returns>
    ''' <remarks>Will throw an exception if an error occurs.</remarks>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsTaxTotals

        ' An ID with no row gives an empty TaxTotals table, not Nothing or an error. Calling
        ' GetDataSet with no arguments resolves to the ParamArray overload instead and returns
        ' every row.
        Try
            ' Initialise our command string and parameter list
            Dim strSql As String = _
                "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp]" & _
                " FROM [TaxTotals]" & _
                " WHERE [ID] = @ID"

            ' Each call opens its own connection from Settings.RmsConnectionString, and the Using
            ' disposes it even when Fill throws.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' Create a connection to the database
                scConnection.Open()

                ' Create a new adapter command, passing in our query and connection
                Using scCommand As New SqlCommand(strSql, _
                 scConnection)

                    ' Set our command timeout
                    scCommand.CommandTimeout = 15

                    ' Add our parameters so we can search by them
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    ' Create a new adapter, passing in our command
                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' Create the dataset and fill it with records
                        GetDataSet = New clsDsTaxTotals
                        sdaAdapter.Fill(GetDataSet, "TaxTotals")

                    End Using

                End Using

                ' Ensure the connection is closed
                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception gets thrown when the thread is aborted
            ' Rethrow it back to terminate the thread correctly
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataSet: " & _
             "Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Retrieves a dataset containing all records for the specified ID
    ''' </summary>
    ''' <returns>clsDsTaxTotals containing the specified record</returns>
    ''' <remarks>Will throw an exception if an error occurs.</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
     ByVal intID As Integer) As clsDsTaxTotals

        ' The sort text is checked before the SQL is built or a connection is opened, so a
        ' rejected order costs no round trip to the server. The rejection is still wrapped by the
        ' Catch below.
        Try
            ' Only allow column names and sort directions in the ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException( _
             "Invalid sort order: " & strOrderBy)

            ' Initialise our command string and parameter list
            Dim strSql As String = _
                "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp]" & _
                " FROM [TaxTotals]" & _
                " WHERE [ID] = @ID" & _
                " ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' Create a connection to the database
                scConnection.Open()

                ' Create a new adapter command, passing in our query and connection
                Using scCommand As New SqlCommand(strSql, _
                 scConnection)

                    ' Set our command timeout
                    scCommand.CommandTimeout = 15

                    ' Add our parameters so we can search by them
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    ' Create a new adapter, passing in our command
                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' Create the dataset and fill it with records
                        GetDataSetSort = New clsDsTaxTotals
                        sdaAdapter.Fill(GetDataSetSort, "TaxTotals")

                    End Using

                End Using

                ' Ensure the connection is closed
                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception gets thrown when the thread is aborted
            ' Rethrow it back to terminate the thread correctly
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataSet: " & _
             "Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#End Region

#End Region

#Region "GetByID"

    ''' <summary>
    ''' Retrieves a dataset containing all records for the specified ID
    ''' </summary>
    ''' <returns>clsDsTaxTotals containing the specified record</returns>
    ''' <remarks>Will throw an exception if an error occurs.</remarks>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsTaxTotals

        ' This runs the same query as GetDataSet(intID) and returns a whole dataset, not a single
        ' row.
        Try
            ' Initialise our command string and parameter list
            Dim strSql As String = _
                "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp]" & _
                " FROM [TaxTotals]" & _
                " WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' Create a connection to the database
                scConnection.Open()

                ' Create a new adapter command, passing in our query and connection
                Using scCommand As New SqlCommand(strSql, _
                 scConnection)

                    ' Set our command timeout
                    scCommand.CommandTimeout = 15

                    ' Add our parameters so we can search by them
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    ' Create a new adapter, passing in our command
                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' Create the dataset and fill it with records
                        GetRecord = New clsDsTaxTotals
                        sdaAdapter.Fill(GetRecord, "TaxTotals")

                    End Using

                End Using

                ' Ensure the connection is closed
                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception gets thrown when the thread is aborted
            ' Rethrow it back to terminate the thread correctly
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetRecord: " & _
             "Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Retrieves a dataset containing all records matching the specified parameters
    ''' </summary>
    ''' <returns>clsDsTaxTotals containing the matching records</returns>
    ''' <remarks>Will throw an exception if an error occurs.</remarks>
    Friend Shared Function GetRecord( _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxTotals

        ' Every matching row is loaded, not just one, and with no parameters that is the whole
        ' table.
        Try
            ' Initialse parameter list
            Dim astrParams As New List(Of String)

            ' Initialise our command string
            Dim strSql As String = _
             "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp]" & _
             " FROM [TaxTotals]"

            ' Add the field names for the WHERE clause
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If astrParams.Count > 0 Then strSql &= " WHERE " & Join(astrParams.ToArray, " AND ")

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' Create a connection to the database
                scConnection.Open()

                ' Create a new adapter command, passing in our query and connection
                Using scCommand As New SqlCommand(strSql, _
                 scConnection)

                    ' Set our command timeout
                    scCommand.CommandTimeout = 15

                    ' Add our parameters so we can search by them
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create a new adapter, passing in our command
                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' Create the dataset and fill it with records
                        GetRecord = New clsDsTaxTotals
                        sdaAdapter.Fill(GetRecord, "TaxTotals")

                    End Using

                End Using

                ' Ensure the connection is closed
                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception gets thrown when the thread is aborted
            ' Rethrow it back to terminate the thread correctly
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetRecord: " & _
             "Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Retrieves a dataset containing all records matching the specified parameters
    ''' </summary>
    ''' <returns>clsDsTaxTotals containing the matching records</returns>
    ''' <remarks>Will throw an exception if an error occurs.</remarks>
    Friend Shared Function GetRecordLike( _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxTotals

        ' Strings use LIKE and all other values use "=", as in GetDataSetLike.
        Try
            ' Initialse parameter list
            Dim astrParams As New List(Of String)

            ' Initialise our command string
            Dim strSql As String = _
             "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp]" & _
             " FROM [TaxTotals]"

            ' Add the field names for the WHERE clause
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If astrParams.Count > 0 Then strSql &= " WHERE " & Join(astrParams.ToArray, " AND ")

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' Create a connection to the database
                scConnection.Open()

                ' Create a new adapter command, passing in our query and connection
                Using scCommand As New SqlCommand(strSql, _
                 scConnection)

                    ' Set our command timeout
                    scCommand.CommandTimeout = 15

                    ' Add our parameters so we can search by them
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create a new adapter, passing in our command
                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' Create the dataset and fill it with records
                        GetRecordLike = New clsDsTaxTotals
                        sdaAdapter.Fill(GetRecordLike, "TaxTotals")

                    End Using

                End Using

                ' Ensure the connection is closed
                scConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception gets thrown when the thread is aborted
            ' Rethrow it back to terminate the thread correctly
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetRecord: " & _
             "Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#Region "GetDataRow"

    ''' <summary>
    ''' Retrieves the first record of the table
    ''' </summary>
    ''' <returns>The first clsDrTaxTotals data row, or Nothing if there are no records</returns>
    ''' <remarks>Will throw an exception if an error occurs.</remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrTaxTotals

        ' The caller owns scConnection, and it is neither opened nor disposed here.
        ' SqlDataAdapter.Fill opens a closed connection for the call and closes it again
        ' afterwards, and it leaves an already open one open.
        Try
            ' Initialise our command string and parameter list
            Dim strSql As String = _
             "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp]" & _
             " FROM [TaxTotals]"

            ' There is no ORDER BY, so which row counts as the first is up to the server and can
            ' differ between calls. Every row is still read into the table before one is taken.
            ' With no rows the result stays Nothing.
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' Set our command timeout
                scCommand.CommandTimeout = 15

                ' Create a new adapter, passing in our command
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Create a datatable
                    Using dtTable As New clsDtTaxTotals
                        ' Fill the datatable with records 
                        sdaAdapter.Fill(dtTable)

                        ' If we have any records, return the first one
                        If dtTable.Rows.Count > 0 Then GetDataRow = CType(dtTable.Rows(0), clsDrTaxTotals)

                    End Using

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception gets thrown when the thread is aborted
            ' Rethrow it back to terminate the thread correctly
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataRow: " & _
             "Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Retrieves the first record matching the specified parameters
    ''' </summary>
    ''' <returns>The first matching clsDrTaxTotals data row, or Nothing if there are no records</returns>
    ''' <remarks>Will throw an exception if an error occurs.</remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDrTaxTotals

        ' The parameter names follow the same rules as GetDataSet. With no parameters this reads
        ' the whole table, like the overload without them.
        Try
            ' Initialse parameter list
            Dim astrParams As New List(Of String)

            ' Initialise our command string
            Dim strSql As String = _
             "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp]" & _
             " FROM [TaxTotals]"

            ' Add the field names for the WHERE clause
            For Each spParam As SqlParameter In aspParams
                ' As in GetDataSet, the leading '@' keeps the placeholder distinct from the column
                ' name.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                astrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If astrParams.Count > 0 Then strSql &= " WHERE " & Join(astrParams.ToArray, " AND ")

            ' Create a new command, passing in our connection
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' Set our command timeout
                scCommand.CommandTimeout = 15

                ' Add our parameters so we can search by them
                scCommand.Parameters.AddRange(aspParams)

                ' Create a new adapter, passing in our command
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Create a datatable
                    Using dtTable As New clsDtTaxTotals
                        ' Fill the datatable with records 
                        sdaAdapter.Fill(dtTable)

                        ' If we have any records, return the first one
                        If dtTable.Rows.Count > 0 Then GetDataRow = CType(dtTable.Rows(0), clsDrTaxTotals)

                    End Using

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This exception gets thrown when the thread is aborted
            ' Rethrow it back to terminate the thread correctly
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataRow: " & _
             "Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#End Region

End Class
