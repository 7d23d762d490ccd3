Partial Friend NotInheritable Class clsDbTaxEntry

#Region " GetDataSet "

    ''' <summary>Returns a strongly-typed DataSet with all records in the table.</summary>
    ''' <returns>A strongly-typed <see cref="clsDsTaxEntry" /> containing requested data.</returns>
    ''' <remarks>No sort is applied; rows will be in order stored in table.</remarks>
    Friend Shared Function GetDataSet() As clsDsTaxEntry

        Dim strSql As String

        ' Rows go into the typed dataset's "TaxEntry" table because Fill is given that table
        ' name. The column list must stay in line with that table's columns.
        Try
            ' sql statement with named parameters
            ' parameter names should be same as column names (best practice)
            strSql = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
                     "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"
            ' create data connection
            Using scConnection As New SqlClient.SqlConnection( _
               Settings.RmsConnectionString)
                ' The connection is created from Settings.RmsConnectionString on every call
                ' and lives only for this method.
                scConnection.Open()
                ' create command object
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' set command timeout to reasonable value
                    scCommand.CommandTimeout = 15
                    ' create a data adapter
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' create dataset instance
                        GetDataSet = New clsDsTaxEntry
                        ' fill dataset using data adapter
                        sdaAdapter.Fill(GetDataSet, "TaxEntry")
                    End Using
                End Using
                ' Close is reached only on success. When Fill throws, the Using block still
                ' disposes and closes the connection.
                scConnection.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            ' Rethrown unwrapped so that an aborted thread is not reported as a data error.
            Throw
        Catch exc As Exception
            ' Any other failure, including a query that runs past the 15-second
            ' CommandTimeout, is wrapped with the table name. The original exception is kept
            ' as InnerException.
            Throw New ApplicationException("clsDbTaxEntry.GetDataSet: " & _
              "Error retrieving data from table ""TaxEntry"": " & _
              exc.Message, exc)
        End Try

    End Function

    ''' <summary>Returns a strongly-typed DataSet with all records in the table, with sorting capability.</summary>
    ''' <param name="strOrderBy">
    ''' The ORDER BY criteria as you would write them in a SQL statement (excluding the ORDER BY itself).
    ''' You may specify multiple fields separated by commas, specify ASC or DESC for any field, etc.
    ''' </param>
    ''' <returns>A strongly-typed <see cref="clsDsTaxEntry" /> containing requested data.</returns>
    ''' <remarks>No restriction is applied for which rows are returned; all rows will be included.</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As _
       clsDsTaxEntry

        ' strOrderBy is appended verbatim after "ORDER BY". Nothing or an empty string leaves
        ' the clause with no column, and the query fails with the wrapped exception.
        Dim strSql As String

        Try
            ' sql statement with named parameters
            ' parameter names should be same as column names (best practice)
            strSql = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
                     "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry] ORDER BY " & strOrderBy
            ' create data connection
            Using scConnection As New SqlClient.SqlConnection( _
               Settings.RmsConnectionString)
                scConnection.Open()
                ' create command object
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' set command timeout to reasonable value
                    scCommand.CommandTimeout = 15
                    ' create a data adapter
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' create dataset instance
                        GetDataSetSort = New clsDsTaxEntry
                        ' fill dataset using data adapter
                        sdaAdapter.Fill(GetDataSetSort, "TaxEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch tae As Threading.ThreadAbortException
            ' Kept separate from the general catch so a thread abort is never wrapped.
            Throw
        Catch exc As Exception
            ' The inner exception keeps the SqlException details, such as a syntax error from
            ' strOrderBy.
            Throw New ApplicationException("clsDbTaxEntry.GetDataSet: " & _
                "Error retrieving data from table ""TaxEntry"": " & _
                exc.Message, exc)
        End Try

    End Function

    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaxEntry
        Dim strSql As String

        Try
            ' Holds one condition per parameter, in the order they were passed.
            Dim lst As New List(Of String)
            ' sql statement with named parameters
            ' parameter names should be same as column names (best practice)
            strSql = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
                     "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
                     "FROM [TaxEntry]"
            ' An empty ParamArray skips this loop, and no WHERE clause is added.
            For Each sp As SqlClient.SqlParameter In aspParams
                ' This check runs inside the Try, so the caller gets it wrapped in the
                ' ApplicationException below. It fires before any connection is opened.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Trim strips "@" from both ends of the name. What remains must match a
                ' TaxEntry column, and an unknown name fails only when SQL Server runs the
                ' query.
                lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' Conditions are joined with AND in array order. For example, "@StoreID" and
            ' "@TaxID" give "WHERE [StoreID] = @StoreID AND [TaxID] = @TaxID".
            If lst.Count > 0 Then strSql = strSql & " WHERE " & Join(lst.ToArray, " AND ")
            ' create data connection
            Using scConnection As New SqlClient.SqlConnection( _
               Settings.RmsConnectionString)
                ' Opened before the command is built. A connection failure is wrapped like any
                ' query failure.
                scConnection.Open()
                ' create command object
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' set command timeout to reasonable value
                    scCommand.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are added to this command. Their
                    ' names are the placeholders written into the WHERE clause above, so they
                    ' must stay unchanged between the two steps.
                    scCommand.Parameters.AddRange(aspParams)
                    Try
                        ' create a data adapter
                        Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                            ' create dataset instance
                            GetDataSet = New clsDsTaxEntry
                            ' fill dataset using data adapter
                            sdaAdapter.Fill(GetDataSet, "TaxEntry")
                        End Using
                    Finally
                        ' detach the caller's parameters so they can be reused
                        scCommand.Parameters.Clear()
                    End Try
                End Using
                ' The Using block also closes the connection on the error path, where this
                ' line is skipped.
                scConnection.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetDataSet: " & _
              "Error retrieving data from table ""TaxEntry"": " & _
              exc.Message, exc)
        End Try

    End Function
    ''' <summary>
    ''' Exact-match filter as in GetDataSet(ParamArray), followed by the caller's sort.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaxEntry
        Dim strSql As String

        Try
            ' Same condition list as in the unsorted overload. Only the ORDER BY is added
            ' afterwards.
            Dim lst As New List(Of String)
            ' sql statement with named parameters
            ' parameter names should be same as column names (best practice)
            strSql = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
                     "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
                     "FROM [TaxEntry]"
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The column comes from the parameter name, so "@ID" filters on [ID] just as
                ' GetDataSet(Integer) does.
                lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If lst.Count > 0 Then strSql = strSql & " WHERE " & Join(lst.ToArray, " AND ")
            ' ORDER BY must come after WHERE, so it is appended once the filter is complete.
            ' With no parameters it directly follows FROM [TaxEntry].
            strSql = strSql & " ORDER BY " & strOrderBy
            ' create data connection
            Using scConnection As New SqlClient.SqlConnection( _
               Settings.RmsConnectionString)
                scConnection.Open()
                ' create command object
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' set command timeout to reasonable value
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    ' create a data adapter
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' create dataset instance
                        GetDataSetSort = New clsDsTaxEntry
                        ' fill dataset using data adapter
                        sdaAdapter.Fill(GetDataSetSort, "TaxEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetDataSet: " & _
                "Error retrieving data from table ""TaxEntry"": " & _
                exc.Message, exc)
        End Try

    End Function
    ''' <summary>
    ''' Same as the exact-match filter, except that String values are compared with LIKE. The
    ''' caller supplies any % or _ wildcards, and a string without them matches only that value.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaxEntry
        Dim strSql As String

        Try
            Dim lst As New List(Of String)
            ' sql statement with named parameters
            ' parameter names should be same as column names (best practice)
            strSql = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
                     "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
                     "FROM [TaxEntry]"
            ' Each parameter adds exactly one condition, so passing the same column twice adds
            ' two conditions, which must both hold.
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' TypeOf is False for Nothing and DBNull, so those values fall back to "="
                ' along with every non-string value.
                If TypeOf sp.Value Is String Then
                    lst.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lst.Count > 0 Then strSql = strSql & " WHERE " & Join(lst.ToArray, " AND ")
            ' create data connection
            Using scConnection As New SqlClient.SqlConnection( _
               Settings.RmsConnectionString)
                scConnection.Open()
                ' create command object
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' set command timeout to reasonable value
                    scCommand.CommandTimeout = 15
                    ' The parameters added here are the same objects whose names and values
                    ' chose "=" or LIKE above.
                    scCommand.Parameters.AddRange(aspParams)
                    ' create a data adapter
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' create dataset instance
                        GetDataSetLike = New clsDsTaxEntry
                        ' fill dataset using data adapter
                        sdaAdapter.Fill(GetDataSetLike, "TaxEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetDataSet: " & _
              "Error retrieving data from table ""TaxEntry"": " & _
              exc.Message, exc)
        End Try
    End Function
    ''' <summary>
    ''' Pattern filter as in GetDataSetLike, followed by the caller's sort.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaxEntry
        Dim strSql As String

        Try
            ' Conditions are collected first so that the WHERE clause is written once, before
            ' the ORDER BY.
            Dim lst As New List(Of String)
            ' sql statement with named parameters
            ' parameter names should be same as column names (best practice)
            strSql = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
                     "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
                     "FROM [TaxEntry]"
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Decides per parameter, so exact and pattern conditions can be mixed in one
                ' call.
                If TypeOf sp.Value Is String Then
                    lst.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ' Non-string values are compared exactly even in the pattern variants.
                    lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lst.Count > 0 Then strSql = strSql & " WHERE " & Join(lst.ToArray, " AND ")
            ' Appended after the WHERE clause for the same reason as in GetDataSetSort.
            ' strOrderBy must be a non-empty column list.
            strSql = strSql & " ORDER BY " & strOrderBy
            ' create data connection
            Using scConnection As New SqlClient.SqlConnection( _
               Settings.RmsConnectionString)
                ' The connection is opened only after the SQL text is complete, so a bad
                ' parameter name fails without touching the database.
                scConnection.Open()
                ' create command object
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' set command timeout to reasonable value
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    ' create a data adapter
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' create dataset instance
                        GetDataSetLikeSort = New clsDsTaxEntry
                        ' fill dataset using data adapter
                        sdaAdapter.Fill(GetDataSetLikeSort, "TaxEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetDataSet: " & _
              "Error retrieving data from table ""TaxEntry"": " & _
              exc.Message, exc)
        End Try
    End Function

    ''' <summary>Returns a strongly-typed DataSet with records in the table based on unique index.</summary>
    ''' <returns>A strongly-typed <see cref="clsDsTaxEntry" /> containing requested data.</returns>
    ''' <remarks>No sort is applied; rows will be in order stored in table.</remarks>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsTaxEntry

        ' @ID is filled from intID with AddWithValue, so it is sent as an int. When no row has
        ' that ID, the dataset comes back with an empty TaxEntry table.
        Dim strSql As String

        Try
            ' sql statement with named parameters
            ' parameter names should be same as column names (best practice)
            strSql = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
                     "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
                     "FROM [TaxEntry] WHERE [ID] = @ID"
            ' create data connection
            Using scConnection As New SqlClient.SqlConnection( _
               Settings.RmsConnectionString)
                ' The connection is opened before the command is created and closed by the
                ' Using block.
                scConnection.Open()
                ' create command object
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' set command timeout to reasonable value
                    scCommand.CommandTimeout = 15
                    ' add parameter(s)
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    ' create a data adapter
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' create dataset instance
                        GetDataSet = New clsDsTaxEntry
                        ' fill dataset using data adapter
                        sdaAdapter.Fill(GetDataSet, "TaxEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetDataSet: " & _
              "Error retrieving data from table ""TaxEntry"": " & _
               exc.Message, exc)
        End Try

    End Function

    ''' <summary>Returns a strongly-typed DataSet with records in the table based on unique index, with sorting capability.</summary>
    ''' <param name="strOrderBy">
    ''' The ORDER BY criteria as you would write them in a SQL statement (excluding the ORDER BY itself).
    ''' You may specify multiple fields separated by commas, specify ASC or DESC for any field, etc.
    ''' </param>
    ''' <returns>A strongly-typed <see cref="clsDsTaxEntry" /> containing requested data.</returns>
    ''' <remarks>Rows are sorted according to the ORDER BY criteria.</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
       ByVal intID As Integer) As clsDsTaxEntry

        ' The same ID lookup with an ORDER BY added. strOrderBy must name at least one column,
        ' or the query fails.
        Dim strSql As String

        Try
            ' sql statement with named parameters
            ' parameter names should be same as column names (best practice)
            strSql = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
                     "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
                     "FROM [TaxEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy
            ' create data connection
            Using scConnection As New SqlClient.SqlConnection( _
               Settings.RmsConnectionString)
                ' Identical to the unsorted lookup apart from the ORDER BY on the filtered
                ' rows.
                scConnection.Open()
                ' create command object
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' set command timeout to reasonable value
                    scCommand.CommandTimeout = 15
                    ' add parameter(s)
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    ' create a data adapter
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' create dataset instance
                        GetDataSetSort = New clsDsTaxEntry
                        ' fill dataset using data adapter
                        sdaAdapter.Fill(GetDataSetSort, "TaxEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetDataSet: " & _
                 "Error retrieving data from table ""TaxEntry"": " & _
                 exc.Message, exc)
        End Try

    End Function

#End Region

#Region " GetRecord "

    ''' <summary>Returns a strongly-typed DataSet with the records in the table based on a unique index.</summary>
    ''' <returns>A strongly-typed <see cref="clsDsTaxEntry" /> containing requested data.</returns>
    ''' <remarks>This is essentially the same as GetDataSet(Integer) except for method naming convention.</remarks>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsTaxEntry

        ' Builds the same query as GetDataSet(Integer). Only the method name in the error
        ' message differs.
        Dim strSql As String

        Try
            ' sql statement with named parameters
            ' parameter names should be same as column names (best practice)
            strSql = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
                     "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
                     "FROM [TaxEntry] WHERE [ID] = @ID"
            ' create data connection
            Using scConnection As New SqlClient.SqlConnection( _
               Settings.RmsConnectionString)
                ' The same connection handling as the other readers. The connection lasts only
                ' for this call.
                scConnection.Open()
                ' create command object
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' set command timeout to reasonable value
                    scCommand.CommandTimeout = 15
                    ' add parameter(s)
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    ' create a data adapter
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' create dataset instance
                        GetRecord = New clsDsTaxEntry
                        ' fill dataset using data adapter
                        sdaAdapter.Fill(GetRecord, "TaxEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetRecord: " & _
              "Error retrieving data from table ""TaxEntry"": " & _
              exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Same WHERE building as GetDataSet(ParamArray). Every matching row is returned, not only
    ''' one, and an empty array returns the whole table.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaxEntry
        Dim strSql As String

        Try
            Dim lst As New List(Of String)
            ' sql statement with named parameters
            ' parameter names should be same as column names (best practice)
            strSql = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
                     "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
                     "FROM [TaxEntry]"
            For Each sp As SqlClient.SqlParameter In aspParams
                ' Raised inside the Try, so it reaches the caller wrapped with the GetRecord
                ' prefix.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If lst.Count > 0 Then strSql = strSql & " WHERE " & Join(lst.ToArray, " AND ")
            ' create data connection
            Using scConnection As New SqlClient.SqlConnection( _
               Settings.RmsConnectionString)
                ' The connection opens only after the WHERE text has been built and checked.
                scConnection.Open()
                ' create command object
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' set command timeout to reasonable value
                    scCommand.CommandTimeout = 15
                    ' The parameter names here must match the placeholders written into the
                    ' WHERE text.
                    scCommand.Parameters.AddRange(aspParams)
                    ' create a data adapter
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' create dataset instance
                        GetRecord = New clsDsTaxEntry
                        ' fill dataset using data adapter
                        sdaAdapter.Fill(GetRecord, "TaxEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetRecord: " & _
              "Error retrieving data from table ""TaxEntry"": " & _
              exc.Message, exc)
        End Try

    End Function
    ''' <summary>
    ''' Same pattern matching as GetDataSetLike: strings use LIKE, and all other values, Nothing
    ''' and DBNull use "=".
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaxEntry
        Dim strSql As String

        Try
            Dim lst As New List(Of String)
            ' sql statement with named parameters
            ' parameter names should be same as column names (best practice)
            strSql = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
                     "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
                     "FROM [TaxEntry]"
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Only String values are switched to LIKE. A numeric column passed as text is
                ' still compared with LIKE.
                If TypeOf sp.Value Is String Then
                    lst.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            ' With no parameters, this returns the whole table, like GetDataSet().
            If lst.Count > 0 Then strSql = strSql & " WHERE " & Join(lst.ToArray, " AND ")
            ' create data connection
            Using scConnection As New SqlClient.SqlConnection( _
               Settings.RmsConnectionString)
                scConnection.Open()
                ' create command object
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' set command timeout to reasonable value
                    scCommand.CommandTimeout = 15
                    ' The parameter values supply both the exact values and the LIKE patterns.
                    scCommand.Parameters.AddRange(aspParams)
                    ' create a data adapter
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' create dataset instance
                        GetRecordLike = New clsDsTaxEntry
                        ' fill dataset using data adapter
                        sdaAdapter.Fill(GetRecordLike, "TaxEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetRecord: " & _
              "Error retrieving data from table ""TaxEntry"": " & _
              exc.Message, exc)
        End Try

    End Function

#End Region

#Region " GetDataRow "


    ''' <summary>Returns a strongly-typed DataRow in clsDbTaxEntry.clsDrTaxEntry object.</summary>
    ''' <returns>A strongly-typed <see cref="clsDbTaxEntry.clsDrTaxEntry" /> containing requested data.</returns>
    ''' <remarks>Only the first row retrieved is returned; Nothing if the table holds no rows.</remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) _
       As clsDbTaxEntry.clsDrTaxEntry

        ' Stays Nothing when the query returns no rows, and that is what the caller receives.
        Dim drData As clsDbTaxEntry.clsDrTaxEntry = Nothing
        Dim strSql As String

        ' Uses the caller's connection and neither opens nor closes it here.
        ' SqlDataAdapter.Fill opens a closed connection and closes it again afterwards, and
        ' leaves an already open one open.
        Try
            ' sql statement with named parameters
            ' parameter names should be same as column names (best practice)
            strSql = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], " & _
                     "[Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] " & _
                     "FROM [TaxEntry]"
            ' create command object
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' set command timeout to reasonable value
                scCommand.CommandTimeout = 15
                ' create a data adapter
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' create a data table to fill it from the data adapter
                    Using dtData As New clsDbTaxEntry.clsDtTaxEntry()
                        ' fill the data table
                        sdaAdapter.Fill(dtData)
                        ' check for data
                        If dtData.Rows.Count > 0 Then
                            ' assign retrieved data to row object
                            drData = CType(dtData.Rows(0), clsDbTaxEntry.clsDrTaxEntry)
                        End If
                    End Using
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetDataRow: " & _
               "Error retrieving data from table ""TaxEntry"": " & _
               exc.Message, exc)
        End Try
        ' Returned after the Try so the found and not-found cases share one exit.
        Return drData

    End Function

#End Region

End Class
