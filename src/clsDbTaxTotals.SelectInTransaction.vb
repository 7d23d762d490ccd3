' Reads rows of the TaxTotals table over a connection and transaction supplied by the caller, and
' returns them either as a typed table or as a typed data set. Every method selects the same seven
' columns. Depending on the overload, it adds a WHERE clause built from the names of the
' SqlParameter objects passed in, an ID filter, or an ORDER BY string that CheckOrderBy has
' accepted. Parameter names become column names in the SQL text, so each one passes
' CheckParameterName before it is inserted, while the values travel only as bound parameters. Any
' failure other than a thread abort is rethrown as an ApplicationException that keeps the original
' as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTaxTotals

#Region "Data Retrieval Functions"
    ' Return all data, sorted
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtTaxTotals
        ' Returns every row, ordered by a caller-supplied column list; strOrderBy is the only part
        ' of the statement that varies.
        Dim strSQL As String

        Try
            ' CheckOrderBy runs inside the Try, so a rejected sort string surfaces as the wrapped
            ' ApplicationException below, with the validation error as its inner exception; for
            ' example "[Date] DESC, StoreID" yields "... FROM [TaxTotals] ORDER BY [Date] DESC,
            ' StoreID".
            strSQL = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals] ORDER BY " & CheckOrderBy(strOrderBy)
            ' stTransaction must belong to scConnection, or be Nothing when the connection has no
            ' pending transaction, otherwise SqlClient refuses to execute; disposing the command
            ' and adapter leaves the caller's connection as it was.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Timeout is in seconds; a slow query fails after 15 seconds and is reported
                ' through the catch below.
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtData As New clsDtTaxTotals

                    ' Fill opens a closed connection itself and closes it again, but with a live
                    ' transaction the connection is already open and stays so.
                    sdaAdapter.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch uexError As Threading.ThreadAbortException
            ' Rethrown unchanged so the abort is not hidden inside an ApplicationException by the
            ' general catch below.
            Throw
        Catch excError As Exception
            ' The message keeps the text of the underlying error, and the original exception is
            ' passed as InnerException for its stack trace.
            Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & excError.Message, excError)
        End Try
    End Function

    ' Return the data matching all of the given parameters
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtTaxTotals
        ' Filters by equality on each parameter, joined with AND; calling it with no parameters
        ' leaves out the WHERE clause and returns the whole table.
        Dim lstWhere As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
            For Each spParam In aspParams
                ' Checked separately so a missing '@' gets its own message before the general name
                ' check runs.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The name is spliced into the SQL text as a column name, so it must be a plain
                ' identifier before it is used.
                CheckParameterName(spParam.ParameterName)
                ' Trim strips the single leading '@' that the checks allow, so "@StoreID" becomes
                ' "[StoreID] = @StoreID"; a name that is not a column of TaxTotals passes here and
                ' fails only when the server runs the query.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With @StoreID and @BatchNumber the clause reads " WHERE [StoreID] = @StoreID AND
            ' [BatchNumber] = @BatchNumber"; the column order follows the parameter order.
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The values reach SQL Server only as bound parameters, never as text; a DBNull
                ' value compares with '=' and so matches no row under default NULL handling.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtData As New clsDtTaxTotals

                    sdaAdapter.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch uexError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & excError.Message, excError)
        End Try
    End Function

    ' Return the data matching all of the given parameters, sorted
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtTaxTotals
        ' Combines the parameter filter above with a checked sort order.
        Dim lstWhere As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                CheckParameterName(spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' ORDER BY has to follow the WHERE clause, so it is appended only after the filter is
            ' complete.
            strSQL = strSQL & " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtData As New clsDtTaxTotals

                    sdaAdapter.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch uexError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & excError.Message, excError)
        End Try
    End Function

    ' Return the data matching all of the given parameters, using LIKE for string values
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtTaxTotals
        ' Like the equality filter, but string values are compared with LIKE, so wildcards in the
        ' value take effect.
        Dim lstWhere As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                CheckParameterName(spParam.ParameterName)
                ' The choice depends on the runtime type of Value, not on the parameter's declared
                ' DbType, so a string parameter whose Value is Nothing or DBNull falls to '='.
                If TypeOf spParam.Value Is String Then
                    ' Wildcards must be in the value itself: Value "12%" on @BatchNumber matches
                    ' "12" and "123", while "12" with no wildcard matches only rows equal to "12".
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates and other non-string values keep exact equality.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtData As New clsDtTaxTotals

                    sdaAdapter.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch uexError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & excError.Message, excError)
        End Try
    End Function

    ' Return the data matching all of the given parameters, using LIKE for string values, sorted
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtTaxTotals
        ' LIKE filtering as above, followed by the checked sort order.
        Dim lstWhere As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                CheckParameterName(spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' Sorting is applied after all the LIKE and equality conditions.
            strSQL = strSQL & " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtData As New clsDtTaxTotals

                    sdaAdapter.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch uexError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & excError.Message, excError)
        End Try
    End Function

    ' Return a single record by ID
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtTaxTotals
        ' Looks up rows by the ID column; an ID with no matching row gives an empty table rather
        ' than an error.
        Dim strSQL As String

        Try
            strSQL = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers an int parameter from the Integer argument, so the
                ' comparison with [ID] needs no string conversion.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtData As New clsDtTaxTotals

                    sdaAdapter.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch uexError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & excError.Message, excError)
        End Try
    End Function

    ' Return a single record by ID, sorted
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtTaxTotals
        ' Same ID lookup with a sort clause; the order only shows when more than one row carries
        ' this ID.
        Dim strSQL As String

        Try
            ' The sort string is checked before the command is built, so an invalid one fails
            ' without touching the database.
            strSQL = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtData As New clsDtTaxTotals

                    sdaAdapter.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch uexError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataTable: Error retrieving data from table ""TaxTotals"": " & excError.Message, excError)
        End Try
    End Function

    ' Return all data as a data set
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsTaxTotals
        ' Returns the whole table inside a typed data set instead of a bare table.
        Dim strSQL As String

        Try
            strSQL = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsTaxTotals

                    ' The rows go into the data set table named TaxTotals; Fill creates that table
                    ' if the data set does not already contain it.
                    sdaAdapter.Fill(dsData, "TaxTotals")
                    Return dsData
                End Using
            End Using
        Catch uexError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            ' The message names GetDataSet so that data set failures can be told apart from the
            ' table-returning methods.
            Throw New ApplicationException("clsDbTaxTotals.GetDataSet: Error retrieving data from table ""TaxTotals"": " & excError.Message, excError)
        End Try
    End Function

    ' Return all data as a data set, sorted
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsTaxTotals
        ' The whole table in a data set, ordered by the checked sort string.
        Dim strSQL As String

        Try
            strSQL = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals] ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsTaxTotals

                    ' The same table name is used as in GetDataSet, so callers find the rows in
                    ' the same place whatever the sort.
                    sdaAdapter.Fill(dsData, "TaxTotals")
                    Return dsData
                End Using
            End Using
        Catch uexError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataSet: Error retrieving data from table ""TaxTotals"": " & excError.Message, excError)
        End Try
    End Function

    ' Return the data matching all of the given parameters as a data set
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxTotals
        ' Equality filter with the result returned in a data set; as before, no parameters means
        ' no WHERE clause.
        Dim lstWhere As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                CheckParameterName(spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Conditions join with AND, so every supplied column must match for a row to be
            ' returned.
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The SqlParameter objects are added to this command's collection; a collection
                ' accepts a parameter only while no other collection holds it, so callers should
                ' build new instances for each call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsTaxTotals

                    sdaAdapter.Fill(dsData, "TaxTotals")
                    Return dsData
                End Using
            End Using
        Catch uexError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataSet: Error retrieving data from table ""TaxTotals"": " & excError.Message, excError)
        End Try
    End Function

    ' Return the data matching all of the given parameters as a data set, sorted
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxTotals
        ' Equality filter plus sort, returned in a data set.
        Dim lstWhere As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                CheckParameterName(spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' CheckOrderBy returns its input unchanged, so the caller's exact text, spaces
            ' included, becomes the ORDER BY clause.
            strSQL = strSQL & " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsTaxTotals

                    sdaAdapter.Fill(dsData, "TaxTotals")
                    Return dsData
                End Using
            End Using
        Catch uexError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataSet: Error retrieving data from table ""TaxTotals"": " & excError.Message, excError)
        End Try
    End Function

    ' Return the data matching all of the given parameters as a data set, using LIKE for string values
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxTotals
        ' LIKE filtering for string values, returned in a data set.
        Dim lstWhere As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            lstWhere = New List(Of String)
            strSQL = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                CheckParameterName(spParam.ParameterName)
                ' Only String instances switch to LIKE; the same parameter list therefore gives
                ' different SQL depending on the value types it holds.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsTaxTotals

                    sdaAdapter.Fill(dsData, "TaxTotals")
                    Return dsData
                End Using
            End Using
        Catch uexError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataSet: Error retrieving data from table ""TaxTotals"": " & excError.Message, excError)
        End Try
    End Function
#End Region 'Data Retrieval Functions

#Region "Validation Functions"
    ' Only column names, each with an optional sort direction, may form the sort order
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Accepts one or more comma-separated column names, either bare identifiers such as Total
        ' or bracketed names such as [Store ID] that contain no ']', each optionally followed by
        ' ASC or DESC in any case. Nothing, an empty string, "Total-1" and "Total DESC, " are all
        ' rejected.
        If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*(\[[^\]]+\]|[A-Za-z_][A-Za-z0-9_]*)(\s+(ASC|DESC))?(\s*,\s*(\[[^\]]+\]|[A-Za-z_][A-Za-z0-9_]*)(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
            ' Thrown inside the callers' Try blocks, so callers receive it wrapped in their
            ' retrieval error.
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If
        ' Only the shape of the string is checked; whether the columns exist is left to SQL
        ' Server.
        Return strOrderBy
    End Function

    ' Parameter names are used as column names, so they must be plain identifiers
    Private Shared Sub CheckParameterName(ByVal strParameterName As String)
        ' Exactly one '@' followed by a letter or underscore and then letters, digits or
        ' underscores, so "@Tax ID" and "@@TaxID" both fail and the later Trim leaves a bare
        ' identifier.
        If Not Regex.IsMatch(strParameterName, "^@[A-Za-z_][A-Za-z0-9_]*$") Then
            ' Raised before any SQL is built, so no command runs when a parameter name is
            ' rejected.
            Throw New ApplicationException("Invalid parameter name. Parameter: " & strParameterName)
        End If
    End Sub
#End Region 'Validation Functions

End Class
