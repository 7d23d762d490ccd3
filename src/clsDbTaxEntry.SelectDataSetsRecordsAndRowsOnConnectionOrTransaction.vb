' Reads rows of the TaxEntry table, always selecting the same eight columns, either into a new
' typed clsDsTaxEntry dataset or as the first typed clsDrTaxEntry row of a result. Filters come
' from the caller's SqlParameter objects: each parameter name, with its '@' stripped, is used as a
' column name, and the conditions are joined with AND. The Like variants compare string values
' with LIKE instead of =, and the Sort variants append an ORDER BY clause taken from CheckOrderBy.
' Dataset methods run on the connection alone, while the row methods also take a transaction for
' the command. Any failure other than a thread abort is rethrown as an ApplicationException that
' names the table and keeps the original as its inner exception.
Imports System
Imports System.Data.SqlClient

Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbTaxEntry
#Region "Methods"
#Region "GET"
#If False Then
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        Const strItem As String = "(\[[^\]]+\]|\w+)(\s*\.\s*(\[[^\]]+\]|\w+))?(\s+(ASC|DESC))?\s*"
        If strOrderBy Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*" & strItem & "(,\s*" & strItem & ")*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
        Return strOrderBy
    End Function
#End If

    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaxEntry
        Try
            Dim lstColumns As New Generic.List(Of String)
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                ' A name without the leading '@' would break both the column name and the
                ' placeholder, so it is rejected before any SQL is sent. Trim strips '@' from both
                ' ends, so '@StoreID' yields the column [StoreID].
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Worked example: with @TaxID = 5 and @StoreID = 2 the text becomes "... FROM
            ' [TaxEntry] WHERE [TaxID] = @TaxID AND [StoreID] = @StoreID". The values themselves
            ' never enter the SQL text and are sent only as parameters. An empty list adds no
            ' WHERE clause.
            If lstColumns.Count > 0 Then strSql &= " WHERE " & Join(lstColumns.ToArray, " AND ")

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' The timeout is in seconds. A query that runs longer raises a SqlException, which
                ' the general handler below wraps.
                scCommand.CommandTimeout = 15
                ' The parameters named in the WHERE clause are bound here. A SqlParameter can
                ' belong to only one command's collection, so they are detached again below and
                ' the caller can pass them to another call.
                scCommand.Parameters.AddRange(aspParams)
                Try
                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Dim dsDataSet As New clsDsTaxEntry
                        ' Fill opens the connection if it is closed and closes it again
                        ' afterwards, but it leaves an already open connection open. The rows land
                        ' in the dataset table named TaxEntry, and no match leaves that table
                        ' empty rather than returning Nothing.
                        sdaDataAdapter.Fill(dsDataSet, "TaxEntry")
                        Return dsDataSet
                    End Using
                Finally
                    scCommand.Parameters.Clear()
                End Try
            End Using
        Catch exError As System.Threading.ThreadAbortException
            ' This catch comes first so that a thread abort is rethrown unchanged instead of being
            ' wrapped by the general handler below.
            Throw
        Catch ex As Exception
            ' The caught exception is passed as InnerException, so its details, such as the
            ' SqlException number, stay available to the caller.
            Throw New ApplicationException("clsDbTaxEntry.GetDataSet: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Uses the same equality filter as the ParamArray GetDataSet and returns the rows ordered by
    ''' strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaxEntry
        Try
            Dim lstColumns As New Generic.List(Of String)
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstColumns.Count > 0 Then strSql &= " WHERE " & Join(lstColumns.ToArray, " AND ")
            ' ORDER BY must follow the WHERE clause, so it is appended only after the filter is
            ' complete. The text returned by CheckOrderBy is inserted directly into the SQL,
            ' because SQL Server cannot take column names as parameters.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsTaxEntry
                    sdaDataAdapter.Fill(dsDataSet, "TaxEntry")
                    Return dsDataSet
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetDataSet: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Works like the ParamArray GetDataSet, but string values are matched with LIKE, so the caller
    ''' supplies any wildcards inside the value. For example, a value of 'A%' matches any text that
    ''' starts with A, while 'A' alone matches only the exact text.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaxEntry
        Try
            Dim lstColumns As New Generic.List(Of String)
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The branch depends on the runtime type of Value. A String takes LIKE, while
                ' numbers, dates and a Nothing or DBNull value take the = comparison.
                If TypeOf spParam.Value Is String Then
                    lstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Example: @TaxID = 5 and @TransactionNumber = "12%" give "WHERE [TaxID] = @TaxID AND
            ' [TransactionNumber] LIKE @TransactionNumber".
            If lstColumns.Count > 0 Then strSql &= " WHERE " & Join(lstColumns.ToArray, " AND ")

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsTaxEntry
                    sdaDataAdapter.Fill(dsDataSet, "TaxEntry")
                    Return dsDataSet
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetDataSet: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Combines the LIKE filter of GetDataSetLike with the ordering of GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaxEntry
        Try
            Dim lstColumns As New Generic.List(Of String)
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstColumns.Count > 0 Then strSql &= " WHERE " & Join(lstColumns.ToArray, " AND ")
            ' The clause is appended after WHERE for the same reason as in GetDataSetSort.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsTaxEntry
                    sdaDataAdapter.Fill(dsDataSet, "TaxEntry")
                    Return dsDataSet
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetDataSet: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fetches the rows whose [ID] equals intID into a new dataset. When nothing matches, the
    ''' TaxEntry table in the result is empty.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As System.Int32) As clsDsTaxEntry
        Try
            ' The text is a constant because only the @ID value changes from one call to the next.
            Const strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Int32 argument, so the parameter is
                ' sent as an int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsTaxEntry
                    sdaDataAdapter.Fill(dsDataSet, "TaxEntry")
                    Return dsDataSet
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetDataSet: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As System.Int32) As clsDsTaxEntry
        Try
            ' The ORDER BY text is built on every call, which is why this is a variable rather
            ' than a Const as in the overload above.
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry] WHERE [ID] = @ID" & " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsTaxEntry
                    sdaDataAdapter.Fill(dsDataSet, "TaxEntry")
                    Return dsDataSet
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetDataSet: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the same dataset as GetDataSet(connection, intID). Only the method name in the error
    ''' message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As System.Int32) As clsDsTaxEntry
        Try
            Const strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsTaxEntry
                    sdaDataAdapter.Fill(dsDataSet, "TaxEntry")
                    Return dsDataSet
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetRecord: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds its query the same way as the ParamArray GetDataSet and returns a full dataset, so
    ''' several matching rows may come back despite the method's name.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaxEntry
        Try
            Dim lstColumns As New Generic.List(Of String)
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' No parameters means no WHERE clause, so the call returns the whole table.
            If lstColumns.Count > 0 Then strSql &= " WHERE " & Join(lstColumns.ToArray, " AND ")

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsTaxEntry
                    sdaDataAdapter.Fill(dsDataSet, "TaxEntry")
                    Return dsDataSet
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetRecord: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Applies the LIKE-or-equals filter of GetDataSetLike and returns the same kind of dataset as
    ''' GetRecord.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaxEntry
        Try
            Dim lstColumns As New Generic.List(Of String)
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values get LIKE and any other value gets =, following the same rule as
                ' GetDataSetLike.
                If TypeOf spParam.Value Is String Then
                    lstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstColumns.Count > 0 Then strSql &= " WHERE " & Join(lstColumns.ToArray, " AND ")

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsTaxEntry
                    sdaDataAdapter.Fill(dsDataSet, "TaxEntry")
                    Return dsDataSet
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetRecord: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads the unfiltered table through the given transaction and returns its first row, or
    ''' Nothing when the table has no rows. With no ORDER BY, the server decides which row comes
    ''' first.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDbTaxEntry.clsDrTaxEntry
        ' The result is preset to Nothing so the function returns Nothing when Fill reads no rows.
        GetDataRow = Nothing
        Try
            Const strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"
            ' Binding the transaction lets the read run inside the caller's open transaction.
            ' SqlClient refuses to run a command on a connection with a pending local transaction
            ' unless that transaction is set on the command, and Nothing is accepted when no
            ' transaction is open.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtTable As New clsDbTaxEntry.clsDtTaxEntry
                        ' This fills a standalone typed table rather than a dataset, so the
                        ' returned row belongs to this clsDtTaxEntry.
                        sdaDataAdapter.Fill(dtTable)
                        ' The cast relies on clsDtTaxEntry creating its rows as clsDrTaxEntry.
                        ' Only row 0 is returned, and any further rows are ignored.
                        If dtTable.Rows.Count > 0 Then GetDataRow = CType(dtTable.Rows(0), clsDbTaxEntry.clsDrTaxEntry)
                    End Using
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetDataRow: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Applies the equality filter, built as in the ParamArray GetDataSet, inside the transaction
    ''' and returns the first matching row, or Nothing when no row matches.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbTaxEntry.clsDrTaxEntry
        GetDataRow = Nothing
        Try
            Dim lstColumns As New Generic.List(Of String)
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters no WHERE clause is added, so this overload behaves like the
            ' GetDataRow above.
            If lstColumns.Count > 0 Then strSql &= " WHERE " & Join(lstColumns.ToArray, " AND ")

            ' The transaction is passed for the same reason as in the overload above, so the read
            ' joins the caller's open transaction.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtTable As New clsDbTaxEntry.clsDtTaxEntry
                        sdaDataAdapter.Fill(dtTable)
                        ' Several matching rows still yield only the first one, in whatever order
                        ' the server returns them.
                        If dtTable.Rows.Count > 0 Then GetDataRow = CType(dtTable.Rows(0), clsDbTaxEntry.clsDrTaxEntry)
                    End Using
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetDataRow: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Works like the ParamArray GetDataRow, but string values are matched with LIKE, so a value
    ''' such as 'A%' selects the first row whose column starts with A.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbTaxEntry.clsDrTaxEntry
        GetDataRowLike = Nothing
        Try
            Dim lstColumns As New Generic.List(Of String)
            Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' A Nothing or DBNull value is not a String, so it takes the = branch.
                If TypeOf spParam.Value Is String Then
                    lstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstColumns.Count > 0 Then strSql &= " WHERE " & Join(lstColumns.ToArray, " AND ")

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtTable As New clsDbTaxEntry.clsDtTaxEntry
                        sdaDataAdapter.Fill(dtTable)
                        ' The result is set only when at least one row matched, so an empty result
                        ' leaves the preset Nothing in place.
                        If dtTable.Rows.Count > 0 Then GetDataRowLike = CType(dtTable.Rows(0), clsDbTaxEntry.clsDrTaxEntry)
                    End Using
                End Using
            End Using
        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxEntry.GetDataRow: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Function
#End Region
#End Region

End Class
