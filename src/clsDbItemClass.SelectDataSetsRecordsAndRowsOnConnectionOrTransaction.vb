Partial Friend NotInheritable Class clsDbItemClass

    ''' <summary>
    ''' Fills a Dataset object with the records that match the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">The connection to use.</param>
    ''' <param name="aspParams">A list of SqlParameters to use as a filter.</param>
    ''' <returns>The completed DataSet object (clsDsItemClass).</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemClass
        Try
            Dim lstWhere As New List(Of String)
            Dim strQuery As String

            strQuery = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice]" & _
             ", [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1]" & _
             ", [SubDescription2], [SubDescription3], [TaxID]" & _
             " FROM [ItemClass]"

            ' An empty ParamArray leaves the filter empty. An explicit Nothing for the array makes
            ' this loop throw, and that exception is wrapped below.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The parameter name does double duty: with the leading '@' it is the placeholder,
                ' and with '@' trimmed it becomes the column name. For example "@DepartmentID"
                ' yields "[DepartmentID] = @DepartmentID". A name that is not a column of
                ' ItemClass fails at the server, and that error is wrapped below.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters no WHERE clause is added and every row of the table is returned.
            ' Multiple parameters are combined with AND, e.g. "WHERE [DepartmentID] =
            ' @DepartmentID AND [CategoryID] = @CategoryID".
            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' The timeout is in seconds. A query that runs longer raises a SqlException, which
                ' the handler below wraps like any other failure.
                scCommand.CommandTimeout = 15
                ' A SqlParameter can belong to only one command's collection at a time, and
                ' disposing the command does not release it. Callers must therefore pass new
                ' parameter objects on each call, not ones already used with another command.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    Dim dsDataSet As New clsDsItemClass
                    ' The table name makes the adapter fill the dataset's ItemClass table; without
                    ' it the results would go to a table named "Table". Fill opens the connection
                    ' if it is closed and closes it again afterwards; an open connection is left
                    ' open.
                    sdaAdapter.Fill(dsDataSet, "ItemClass")

                    Return dsDataSet
                End Using
            End Using
        Catch exThreadEx As Threading.ThreadAbortException
            ' Rethrown unchanged so callers see the thread abort itself rather than an
            ' ApplicationException wrapping it.
            Throw
        Catch exExcept As Exception
            ' Any other failure is wrapped with the table name added, keeping the original
            ' exception as InnerException and its message in the text.
            Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & exExcept.Message, exExcept)
        End Try
    End Function


    ''' <summary>
    ''' Fills a Dataset object with the records that match the specified criteria with a sort.
    ''' </summary>
    ''' <param name="strOrderBy">The sort order to apply.</param>
    ''' <param name="scConnection">The connection to use.</param>
    ''' <param name="aspParams">A list of SqlParameters to use as a filter.</param>
    ''' <returns>The completed DataSet object (clsDsItemClass).</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemClass
        Try
            Dim lstWhere As New List(Of String)
            Dim strQuery As String

            strQuery = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice]" & _
             ", [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1]" & _
             ", [SubDescription2], [SubDescription3], [TaxID]" & _
             " FROM [ItemClass]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' The sort text is appended verbatim after any WHERE clause and must be a valid ORDER
            ' BY list, e.g. "[Description] DESC". An empty string leaves a bare ORDER BY, which
            ' fails at the server and is wrapped below.
            strQuery &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    Dim dsDataSet As New clsDsItemClass
                    sdaAdapter.Fill(dsDataSet, "ItemClass")

                    Return dsDataSet
                End Using
            End Using
        Catch exThreadEx As Threading.ThreadAbortException
            Throw
        Catch exExcept As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & exExcept.Message, exExcept)
        End Try
    End Function

    ''' <summary>
    '''  Fills a Dataset object with the records that match the specified criteria. Supports wildcards for strings.
    ''' </summary>
    ''' <param name="scConnection">The connection to use.</param>
    ''' <param name="aspParams">A list of SqlParameters to use as a filter.</param>
    ''' <returns>The completed DataSet object (clsDsItemClass).</returns>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemClass
        Try
            Dim lstWhere As New List(Of String)
            Dim strQuery As String

            strQuery = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice]" & _
             ", [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1]" & _
             ", [SubDescription2], [SubDescription3], [TaxID]" & _
             " FROM [ItemClass]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only String values are compared with LIKE, so the caller supplies any % or _
                ' wildcards in the value itself, e.g. "ABC%". Numbers, dates and DBNull fall
                ' through to an equality test. A DBNull value compared with = matches no rows
                ' while ANSI_NULLS is on.
                If TypeOf (spParam.Value) Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                ' The parameters are bound under the same names that were written into the WHERE
                ' clause above.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    Dim dsDataSet As New clsDsItemClass
                    sdaAdapter.Fill(dsDataSet, "ItemClass")

                    Return dsDataSet
                End Using
            End Using
        Catch exThreadEx As Threading.ThreadAbortException
            Throw
        Catch exExcept As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & exExcept.Message, exExcept)
        End Try
    End Function


    ''' <summary>
    '''  Fills a Dataset object with the records that match the specified criteria with a sort. Supports wildcards for strings.
    ''' </summary>
    ''' <param name="strOrderBy">The sort order to apply.</param>
    ''' <param name="scConnection">The connection to use.</param>
    ''' <param name="aspParams">A list of SqlParameters to use as a filter.</param>
    ''' <returns>The completed DataSet object (clsDsItemClass).</returns>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemClass
        Try
            Dim lstWhere As New List(Of String)
            Dim strQuery As String

            strQuery = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice]" & _
             ", [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1]" & _
             ", [SubDescription2], [SubDescription3], [TaxID]" & _
             " FROM [ItemClass]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Same rule as the other LIKE builders: String values use LIKE with
                ' caller-supplied wildcards, and all other values use equality.
                If TypeOf (spParam.Value) Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' Appended verbatim after the WHERE clause, as in the other sort overloads.
            strQuery &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                ' The names in the WHERE clause and the bound parameters come from the same
                ' objects, so they always line up.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    Dim dsDataSet As New clsDsItemClass
                    sdaAdapter.Fill(dsDataSet, "ItemClass")

                    Return dsDataSet
                End Using
            End Using
        Catch exThreadEx As Threading.ThreadAbortException
            Throw
        Catch exExcept As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & exExcept.Message, exExcept)
        End Try
    End Function

    ''' <summary>
    ''' Fills a Dataset object with the record that matches the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">The connection to use.</param>
    ''' <param name="intID">The ""ID"" value, which is the primary key, of the record to retrieve.</param>
    ''' <returns>The completed DataSet object (clsDsItemClass).</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsItemClass
        Try
            Const strQuery As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice]" & _
             ", [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1]" & _
             ", [SubDescription2], [SubDescription3], [TaxID]" & _
             " FROM [ItemClass] WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers an int parameter from the Integer argument. Calling with an
                ' Integer picks this overload over the ParamArray one.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    Dim dsDataSet As New clsDsItemClass
                    sdaAdapter.Fill(dsDataSet, "ItemClass")

                    Return dsDataSet
                End Using
            End Using
        Catch exThreadEx As Threading.ThreadAbortException
            Throw
        Catch exExcept As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & exExcept.Message, exExcept)
        End Try
    End Function

    ''' <summary>
    ''' Fills a Dataset object with the record that matches the specified criteria with a sort.
    ''' </summary>
    ''' <param name="strOrderBy">The sort order to apply.</param>
    ''' <param name="scConnection">The connection to use.</param>
    ''' <param name="intID">The ""ID"" value, which is the primary key, of the record to retrieve.</param>
    ''' <returns>The completed DataSet object (clsDsItemClass).</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsItemClass
        Try
            Dim strQuery As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice]" & _
             ", [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1]" & _
             ", [SubDescription2], [SubDescription3], [TaxID]" & _
             " FROM [ItemClass] WHERE [ID] = @ID" & _
             " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                ' The value is bound as a parameter; only the sort text is concatenated into the
                ' query.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    Dim dsDataSet As New clsDsItemClass
                    sdaAdapter.Fill(dsDataSet, "ItemClass")

                    Return dsDataSet
                End Using
            End Using
        Catch exThreadEx As Threading.ThreadAbortException
            Throw
        Catch exExcept As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & exExcept.Message, exExcept)
        End Try
    End Function


    ''' <summary>
    ''' Fills a Dataset object with the record that matches the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">The connection to use.</param>
    ''' <param name="intID">The ""ID"" value, which is the primary key, of the record to retrieve.</param>
    ''' <returns>The completed DataSet object (clsDsItemClass).</returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsItemClass
        Try
            Const strQuery As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice]" & _
             ", [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1]" & _
             ", [SubDescription2], [SubDescription3], [TaxID]" & _
             " FROM [ItemClass] WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                ' Same ID lookup as the GetDataSet overload that takes an Integer; an ID with no
                ' match returns a dataset whose table is empty.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    Dim dsDataSet As New clsDsItemClass
                    sdaAdapter.Fill(dsDataSet, "ItemClass")

                    Return dsDataSet
                End Using
            End Using
        Catch exThreadEx As Threading.ThreadAbortException
            Throw
        Catch exExcept As Exception
            Throw New ApplicationException("clsDbItemClass.GetRecord: Error retrieving data from table ""ItemClass"": " & exExcept.Message, exExcept)
        End Try
    End Function

    ''' <summary>
    ''' Fills a Dataset object with the record(s) that match the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">The connection to use.</param>
    ''' <param name="aspParams">A list of SqlParameters to use as a filter.</param>
    ''' <returns>The completed DataSet object (clsDsItemClass).</returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemClass
        Try
            Dim lstWhere As New List(Of String)
            Dim strQuery As String

            strQuery = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice]" & _
             ", [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1]" & _
             ", [SubDescription2], [SubDescription3], [TaxID]" & _
             " FROM [ItemClass]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Each parameter becomes an exact-match condition on the column of the same name
                ' without the '@'.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    Dim dsDataSet As New clsDsItemClass
                    sdaAdapter.Fill(dsDataSet, "ItemClass")

                    Return dsDataSet
                End Using
            End Using
        Catch exThreadEx As Threading.ThreadAbortException
            Throw
        Catch exExcept As Exception
            Throw New ApplicationException("clsDbItemClass.GetRecord: Error retrieving data from table ""ItemClass"": " & exExcept.Message, exExcept)
        End Try
    End Function

    ''' <summary>
    ''' Fills a Dataset object with the record(s) that match the specified criteria. Supports wildcards for strings.
    ''' </summary>
    ''' <param name="scConnection">The connection to use.</param>
    ''' <param name="aspParams">A list of SqlParameters to use as a filter.</param>
    ''' <returns>The completed DataSet object (clsDsItemClass).</returns>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemClass
        Try
            Dim lstWhere As New List(Of String)
            Dim strQuery As String

            strQuery = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice]" & _
             ", [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1]" & _
             ", [SubDescription2], [SubDescription3], [TaxID]" & _
             " FROM [ItemClass]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values use LIKE, so the caller includes the wildcards; every other value
                ' type is matched exactly.
                If TypeOf (spParam.Value) Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    Dim dsDataSet As New clsDsItemClass
                    sdaAdapter.Fill(dsDataSet, "ItemClass")

                    Return dsDataSet
                End Using
            End Using
        Catch exThreadEx As Threading.ThreadAbortException
            Throw
        Catch exExcept As Exception
            Throw New ApplicationException("clsDbItemClass.GetRecord: Error retrieving data from table ""ItemClass"": " & exExcept.Message, exExcept)
        End Try
    End Function

#Region " Get DataRow "

    ''' <summary>
    ''' Fills a DataRow object with the first record returned by the specified query.
    ''' </summary>
    ''' <param name="scConnection">The connection to use.</param>
    ''' <param name="stTransaction">The transaction to use.</param>
    ''' <returns>The completed DataRow object (clsDbItemClass.clsDrItemClass).</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDbItemClass.clsDrItemClass
        ' Stays Nothing when the query returns no rows, so callers must test for Nothing rather
        ' than expect an exception.
        GetDataRow = Nothing
        Try
            ' There is no WHERE or ORDER BY here, so the whole table is read and only the first
            ' row is kept. SQL does not define which row comes first without an ORDER BY.
            Const strQuery As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice]" & _
             ", [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1]" & _
             ", [SubDescription2], [SubDescription3], [TaxID]" & _
             " FROM [ItemClass]"

            ' The transaction is passed to the command because SqlClient rejects a command on a
            ' connection with a pending local transaction unless the command is enlisted in it.
            ' Pass Nothing when no transaction is open.
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    Using dtDataTable As New clsDtItemClass
                        '//// Retrieve and convert the data...
                        sdaAdapter.Fill(dtDataTable)

                        '//// Return the first row...
                        If dtDataTable.Rows.Count > 0 Then
                            ' Only the first row is returned even when the filter matches several.
                            GetDataRow = DirectCast(dtDataTable.Rows(0), clsDrItemClass)
                        End If

                    End Using

                End Using
            End Using
            ' The function returns whatever GetDataRow was set to: the first row, or Nothing when
            ' the table came back empty.
            Exit Function
        Catch exThreadEx As Threading.ThreadAbortException
            Throw
        Catch exExcept As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataRow: Error retrieving data from table ""ItemClass"": " & exExcept.Message, exExcept)
        End Try
    End Function

    ''' <summary>
    ''' Fills a DataRow object with the first record returned by the specified query that matches the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">The connection to use.</param>
    ''' <param name="stTransaction">The transaction to use.</param>
    ''' <param name="aspParams">A list of SqlParameters to use as a filter.</param>
    ''' <returns>The completed DataRow object (clsDbItemClass.clsDrItemClass).</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbItemClass.clsDrItemClass
        GetDataRow = Nothing
        Try
            Dim lstWhere As New List(Of String)
            Dim strQuery As String

            strQuery = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice]" & _
             ", [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1]" & _
             ", [SubDescription2], [SubDescription3], [TaxID]" & _
             " FROM [ItemClass]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Conditions are built as in GetDataSet; only the first matching row is kept
                ' further down.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' Parameters must be fresh objects here as well, because a parameter already held
                ' by another command's collection cannot be added.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    Using dtDataTable As New clsDtItemClass
                        '//// Retrieve and convert the data...
                        sdaAdapter.Fill(dtDataTable)

                        '//// Return the first row...
                        If dtDataTable.Rows.Count > 0 Then
                            ' If several rows match, the one returned depends on the order the
                            ' server returns them in, since no ORDER BY is applied.
                            GetDataRow = DirectCast(dtDataTable.Rows(0), clsDrItemClass)
                        End If

                    End Using

                End Using
            End Using
            ' Returns the first row, or Nothing when no row matched the filter.
            Exit Function
        Catch exThreadEx As Threading.ThreadAbortException
            Throw
        Catch exExcept As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataRow: Error retrieving data from table ""ItemClass"": " & exExcept.Message, exExcept)
        End Try
    End Function

#End Region

End Class
