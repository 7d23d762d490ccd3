' Reads and deletes rows of the Journal table through SqlClient, returning the rows as
' clsDsJournal datasets or a clsDtJournal table. Every reader builds one SELECT with the same
' thirteen columns, then adds an optional WHERE and ORDER BY, sets a 15 second timeout, and fills
' the result through a SqlDataAdapter on the caller's connection and transaction. Filter variants
' turn each passed SqlParameter into a condition on the column of the same name, and the Like
' variants use LIKE for string values. Sort variants pass the sort text through CheckOrderBy
' before appending it. Failures are wrapped in an ApplicationException, and ThreadAbortException
' is rethrown unchanged.
Partial Friend NotInheritable Class clsDbJournal

#Region " Retrieve Methods "

    ''' <summary>
    ''' Returns a filled journal datatable object.
    ''' </summary>
    ''' <returns>A filled journal datatable object</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intID As Integer) As clsDtJournal

        Dim strSql As String
        Dim scmCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try
            ' Runs before the sort text is joined into the SQL; a rejected expression throws here
            ' and the outer Catch wraps it, so the caller sees "Error retrieving data" followed by
            ' "Invalid sort expression".
            CheckOrderBy(strOrderBy)
            ' strOrderBy is appended as raw SQL, so only text that passed CheckOrderBy gets here;
            ' for example "[Time] DESC" gives "... WHERE [ID] = @ID ORDER BY [Time] DESC".
            strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID]" & _
                ", [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed]" & _
                " FROM [Journal] WHERE [ID] = @ID ORDER BY " & strOrderBy
            scmCommand = New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            Using scmCommand
                With scmCommand
                    ' Time limit, in seconds, on the command; a slower query fails with a timeout,
                    ' which the Catch below wraps.
                    .CommandTimeout = 15
                    ' AddWithValue takes its SQL type from the Integer argument, so @ID is sent as
                    ' an int.
                    .Parameters.AddWithValue("@ID", intID)
                End With
                ' The adapter uses the command as its SelectCommand; Fill opens a closed
                ' connection and closes it again afterwards, but leaves an already open connection
                ' open.
                sdaAdapter = New SqlClient.SqlDataAdapter(scmCommand)
                Using sdaAdapter
                    Dim dtDataTable As New clsDtJournal
                    ' Fill(DataTable) loads the rows straight into the typed table; if no row has
                    ' this ID the table comes back empty rather than Nothing.
                    sdaAdapter.Fill(dtDataTable)
                    ' Returning inside both Using blocks disposes the adapter and command; the
                    ' table is disconnected, so it keeps its rows.
                    Return dtDataTable
                End Using
            End Using

        Catch Exc As System.Threading.ThreadAbortException
            ' Rethrown as is, so an aborting thread is not turned into an ApplicationException by
            ' the general Catch below.
            Throw
        Catch Exc As Exception
            ' The original exception is kept as InnerException, and its message is copied into the
            ' new message.
            Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving data " & _
                "from table ""Journal"": " & Exc.Message, Exc)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled journal dataset object.
    ''' </summary>
    ''' <returns>A filled journal dataset object</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsJournal

        Dim strSql As String
        Dim scmCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try
            ' No WHERE clause, so every row of Journal is loaded in the table's natural order.
            strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID]" & _
                ", [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed]" & _
                " FROM [Journal]"
            scmCommand = New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            Using scmCommand
                With scmCommand
                    .CommandTimeout = 15
                End With
                sdaAdapter = New SqlClient.SqlDataAdapter(scmCommand)
                Using sdaAdapter
                    Dim dsDataSet As New clsDsJournal
                    ' Naming the source table "Journal" maps the rows into the dataset's table of
                    ' that name instead of a default "Table".
                    sdaAdapter.Fill(dsDataSet, "Journal")
                    Return dsDataSet
                End Using
            End Using

        Catch Exc As System.Threading.ThreadAbortException
            Throw
        Catch Exc As Exception
            Throw New ApplicationException("clsDbJournal.GetDataSet: Error retrieving data " & _
                "from table ""Journal"": " & Exc.Message, Exc)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled journal dataset object. Pass in an order by string
    ''' </summary>
    ''' <returns>A filled journal dataset object</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) _
        As clsDsJournal

        Dim strSql As String
        Dim scmCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try
            ' Validated before the SQL string is built, so an invalid sort never reaches the
            ' server.
            CheckOrderBy(strOrderBy)
            strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID]" & _
                ", [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed]" & _
                " FROM [Journal] ORDER BY " & strOrderBy
            scmCommand = New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            Using scmCommand
                With scmCommand
                    .CommandTimeout = 15
                End With
                sdaAdapter = New SqlClient.SqlDataAdapter(scmCommand)
                Using sdaAdapter
                    Dim dsDataSet As New clsDsJournal
                    sdaAdapter.Fill(dsDataSet, "Journal")
                    Return dsDataSet
                End Using
            End Using

        Catch Exc As System.Threading.ThreadAbortException
            Throw
        Catch Exc As Exception
            Throw New ApplicationException("clsDbJournal.GetDataSet: Error retrieving data " & _
                "from table ""Journal"": " & Exc.Message, Exc)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled journal dataset object. Pass in a variable length parameter list of sql parameter objects.
    ''' </summary>
    ''' <returns>A filled journal dataset object</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsJournal

        Dim lstWhere As List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strSql As String
        Dim scmCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try
            ' Collects one condition per parameter; they are joined with AND below, so each row
            ' must meet every condition.
            lstWhere = New List(Of String)

            strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID]" & _
                ", [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed]" & _
                " FROM [Journal]"

            ' Every parameter name must start with '@'; the first one that does not stops the
            ' whole call with an exception before any SQL runs.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                Else
                    ' The column name is the parameter name with '@' trimmed from both ends; for
                    ' example "@StoreID" gives "[StoreID] = @StoreID".
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' With no parameters the list stays empty, no WHERE is added, and the call returns the
            ' whole table, the same as the parameterless GetDataSet.
            If lstWhere.Count > 0 Then
                ' Two parameters @StoreID and @CashierID give " WHERE [StoreID] = @StoreID AND
                ' [CashierID] = @CashierID".
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            scmCommand = New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            Using scmCommand
                With scmCommand
                    .CommandTimeout = 15
                    ' The caller's SqlParameter objects are added to this command's collection,
                    ' not copied, so each call needs parameters that are not already attached to
                    ' another command.
                    .Parameters.AddRange(aspParams)
                End With
                sdaAdapter = New SqlClient.SqlDataAdapter(scmCommand)
                Using sdaAdapter
                    Dim dsDataSet As New clsDsJournal
                    sdaAdapter.Fill(dsDataSet, "Journal")
                    Return dsDataSet
                End Using
            End Using

        Catch Exc As System.Threading.ThreadAbortException
            Throw
        Catch Exc As Exception
            Throw New ApplicationException("clsDbJournal.GetDataSet: Error retrieving data " & _
                "from table ""Journal"": " & Exc.Message, Exc)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled journal dataset object. Pass in an order by string and a variable length parameter list of sql parameter objects.
    ''' </summary>
    ''' <returns>A filled journal dataset object</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
        As clsDsJournal

        Dim lstWhere As List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strSql As String
        Dim scmCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try
            lstWhere = New List(Of String)

            strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID]" & _
                ", [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed]" & _
                " FROM [Journal]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                Else
                    ' Same name-to-column mapping as the unsorted overload: "@BatchNumber" becomes
                    ' "[BatchNumber] = @BatchNumber".
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Checked after the parameter loop, so a bad parameter name is reported before a bad
            ' sort; ORDER BY must follow the WHERE clause, which is why it is appended last.
            CheckOrderBy(strOrderBy)
            ' With no parameters the SQL becomes "... FROM [Journal] ORDER BY " plus the validated
            ' sort text.
            strSql &= " ORDER BY " & strOrderBy

            scmCommand = New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            Using scmCommand
                With scmCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With
                sdaAdapter = New SqlClient.SqlDataAdapter(scmCommand)
                Using sdaAdapter
                    Dim dsDataSet As New clsDsJournal
                    sdaAdapter.Fill(dsDataSet, "Journal")
                    Return dsDataSet
                End Using
            End Using

        Catch Exc As System.Threading.ThreadAbortException
            Throw
        Catch Exc As Exception
            Throw New ApplicationException("clsDbJournal.GetDataSet: Error retrieving data " & _
                "from table ""Journal"": " & Exc.Message, Exc)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled journal dataset object. Pass in a variable length parameter list of sql parameter objects.
    ''' Uses LIKE instead of = for parameters that are strings
    ''' </summary>
    ''' <returns>A filled journal dataset object</returns>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsJournal

        Dim lstWhere As List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strSql As String
        Dim scmCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try
            lstWhere = New List(Of String)

            strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID]" & _
                ", [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed]" & _
                " FROM [Journal]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                Else
                    ' The comparison is chosen from the runtime type of Value: a String gives
                    ' LIKE, and anything else, including Nothing or DBNull, gives "=".
                    If TypeOf spParam.Value Is String Then
                        ' LIKE uses whatever wildcards the value itself holds; the code adds none,
                        ' so a value of "A%" on @ReceiptText matches text starting with A, while a
                        ' value without % or _ matches only that exact text.
                        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        ' For example an Integer 5 on @StoreID gives "[StoreID] = @StoreID".
                        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            scmCommand = New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            Using scmCommand
                With scmCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With
                sdaAdapter = New SqlClient.SqlDataAdapter(scmCommand)
                Using sdaAdapter
                    Dim dsDataSet As New clsDsJournal
                    sdaAdapter.Fill(dsDataSet, "Journal")
                    Return dsDataSet
                End Using
            End Using

        Catch Exc As System.Threading.ThreadAbortException
            Throw
        Catch Exc As Exception
            Throw New ApplicationException("clsDbJournal.GetDataSet: Error retrieving data " & _
                "from table ""Journal"": " & Exc.Message, Exc)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled journal dataset object. Pass in an order by string and a variable length parameter list of sql parameter objects.
    ''' Uses LIKE instead of = for parameters that are strings
    ''' </summary>
    ''' <returns>A filled journal dataset object</returns>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
        As clsDsJournal

        Dim lstWhere As List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strSql As String
        Dim scmCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try
            lstWhere = New List(Of String)

            strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID]" & _
                ", [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed]" & _
                " FROM [Journal]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                Else
                    ' String values get LIKE and other types get "=", so a filter that mixes
                    ' @ReceiptText = "X%" and @CashierID = 3 gives "[ReceiptText] LIKE
                    ' @ReceiptText AND [CashierID] = @CashierID".
                    If TypeOf spParam.Value Is String Then
                        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' As in GetDataSetSort, the sort is checked only after the filter parameters, and
            ' ORDER BY is added after any WHERE.
            CheckOrderBy(strOrderBy)
            strSql &= " ORDER BY " & strOrderBy

            scmCommand = New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            Using scmCommand
                With scmCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With
                sdaAdapter = New SqlClient.SqlDataAdapter(scmCommand)
                Using sdaAdapter
                    Dim dsDataSet As New clsDsJournal
                    sdaAdapter.Fill(dsDataSet, "Journal")
                    Return dsDataSet
                End Using
            End Using

        Catch Exc As System.Threading.ThreadAbortException
            Throw
        Catch Exc As Exception
            Throw New ApplicationException("clsDbJournal.GetDataSet: Error retrieving data " & _
                "from table ""Journal"": " & Exc.Message, Exc)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled journal dataset object.
    ''' </summary>
    ''' <returns>A filled journal dataset object</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsJournal

        Dim strSql As String
        Dim scmCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try
            ' The same ID lookup as GetDataTableSort without the ORDER BY, returned in a dataset;
            ' an unknown ID gives an empty "Journal" table.
            strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID]" & _
                ", [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed]" & _
                " FROM [Journal] WHERE [ID] = @ID"
            scmCommand = New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            Using scmCommand
                With scmCommand
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)
                End With
                sdaAdapter = New SqlClient.SqlDataAdapter(scmCommand)
                Using sdaAdapter
                    Dim dsDataSet As New clsDsJournal
                    sdaAdapter.Fill(dsDataSet, "Journal")
                    Return dsDataSet
                End Using
            End Using

        Catch Exc As System.Threading.ThreadAbortException
            Throw
        Catch Exc As Exception
            Throw New ApplicationException("clsDbJournal.GetDataSet: Error retrieving data " & _
                "from table ""Journal"": " & Exc.Message, Exc)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled journal dataset object.
    ''' </summary>
    ''' <returns>A filled journal dataset object</returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsJournal

        Dim strSql As String
        Dim scmCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try
            ' The same query and result as GetDataSet with an ID; only the method name in the
            ' error message is different.
            strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID]" & _
                ", [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed]" & _
                " FROM [Journal] WHERE [ID] = @ID"
            scmCommand = New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            Using scmCommand
                With scmCommand
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)
                End With
                sdaAdapter = New SqlClient.SqlDataAdapter(scmCommand)
                Using sdaAdapter
                    Dim dsDataSet As New clsDsJournal
                    sdaAdapter.Fill(dsDataSet, "Journal")
                    Return dsDataSet
                End Using
            End Using

        Catch Exc As System.Threading.ThreadAbortException
            Throw
        Catch Exc As Exception
            Throw New ApplicationException("clsDbJournal.GetRecord: Error retrieving data " & _
                "from table ""Journal"": " & Exc.Message, Exc)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled journal dataset object. Pass in a variable length parameter list of sql parameter objects.
    ''' </summary>
    ''' <returns>A filled journal dataset object</returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsJournal

        Dim lstWhere As List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strSql As String
        Dim scmCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try
            lstWhere = New List(Of String)

            strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID]" & _
                ", [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed]" & _
                " FROM [Journal]"

            ' The filter is built exactly as in GetDataSet; every matching row is returned, not
            ' just one, and an empty list returns the whole table.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            scmCommand = New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            Using scmCommand
                With scmCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With
                sdaAdapter = New SqlClient.SqlDataAdapter(scmCommand)
                Using sdaAdapter
                    Dim dsDataSet As New clsDsJournal
                    sdaAdapter.Fill(dsDataSet, "Journal")
                    Return dsDataSet
                End Using
            End Using

        Catch Exc As System.Threading.ThreadAbortException
            Throw
        Catch Exc As Exception
            Throw New ApplicationException("clsDbJournal.GetRecord: Error retrieving data " & _
                "from table ""Journal"": " & Exc.Message, Exc)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled journal dataset object.
    ''' Uses LIKE instead of = for parameters that are strings
    ''' </summary>
    ''' <returns>A filled journal dataset object</returns>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsJournal

        Dim lstWhere As List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strSql As String
        Dim scmCommand As SqlClient.SqlCommand
        Dim sdaAdapter As SqlClient.SqlDataAdapter

        Try
            lstWhere = New List(Of String)

            strSql = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID]" & _
                ", [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed]" & _
                " FROM [Journal]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                Else
                    ' Applies the same LIKE-for-strings rule as GetDataSetLike, but failures are
                    ' reported under the GetRecord name.
                    If TypeOf spParam.Value Is String Then
                        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            scmCommand = New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            Using scmCommand
                With scmCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With
                sdaAdapter = New SqlClient.SqlDataAdapter(scmCommand)
                Using sdaAdapter
                    Dim dsDataSet As New clsDsJournal
                    sdaAdapter.Fill(dsDataSet, "Journal")
                    Return dsDataSet
                End Using
            End Using

        Catch Exc As System.Threading.ThreadAbortException
            Throw
        Catch Exc As Exception
            Throw New ApplicationException("clsDbJournal.GetRecord: Error retrieving data " & _
                "from table ""Journal"": " & Exc.Message, Exc)
        End Try

    End Function

    ''' <summary>
    ''' Accepts only column names, optionally qualified and followed by ASC or DESC, separated by commas.
    ''' </summary>
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)

        ' A single sort item: a bracketed name of word characters and spaces, or a bare word,
        ' which may be followed by more dot-separated parts and then by ASC or DESC.
        Const strName As String = "(\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?"

        ' Nothing fails at once; the anchors make the whole string match, so "StoreID, [Time]
        ' DESC" and "j.[Time] asc" pass, while an empty string, a trailing comma, or any
        ' parenthesis, quote or semicolon fails.
        If strOrderBy Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, _
            "^\s*" & strName & "(\s*,\s*" & strName & ")*\s*$", _
            System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            ' Thrown inside the callers' Try blocks, so the message reaches their callers wrapped
            ' in the general retrieval ApplicationException.
            Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
        End If

    End Sub

#End Region

#Region " Delete Methods "

    ''' <summary>
    ''' Delete a journal objet from the database
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)

        Dim strSql As String
        Dim scConnection As SqlClient.SqlConnection
        Dim scmCommand As SqlClient.SqlCommand

        Try
            strSql = "DELETE FROM [Journal] WHERE [ID] = @ID"

            ' This overload opens and owns its own connection from the configured connection
            ' string, so the delete runs alone outside any caller's transaction and commits as
            ' soon as it finishes.
            scConnection = New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()

                scmCommand = New SqlClient.SqlCommand(strSql, scConnection)
                Using scmCommand
                    With scmCommand
                        .CommandTimeout = 15
                        .Parameters.AddWithValue("@ID", intID)
                        ' The number of affected rows is discarded, so an ID with no matching row
                        ' finishes without error.
                        .ExecuteNonQuery()
                    End With
                End Using

                ' Closes the connection before the Using disposes it; an exception thrown earlier
                ' skips this line, but the Using still disposes the connection.
                scConnection.Close()
            End Using

        Catch Exc As System.Threading.ThreadAbortException
            Throw
        Catch Exc As Exception
            Throw New ApplicationException("clsDbJournal.Delete: Error deleting data " & _
                "from table ""Journal"": " & Exc.Message, Exc)
        End Try

    End Sub

    ''' <summary>
    ''' Delete a journal objet from the database
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer)

        Dim strSql As String

        Try
            strSql = "DELETE FROM [Journal] WHERE [ID] = @ID"

            ' Uses the caller's connection, which must already be open because ExecuteNonQuery
            ' does not open it; the command is given no transaction, so use the transaction
            ' overload when a local transaction is pending on this connection.
            Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                With scmCommand
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)
                    .ExecuteNonQuery()
                End With
            End Using

        Catch Exc As System.Threading.ThreadAbortException
            Throw
        Catch Exc As Exception
            Throw New ApplicationException("clsDbJournal.Delete: Error deleting data " & _
                "from table ""Journal"": " & Exc.Message, Exc)
        End Try

    End Sub

    ''' <summary>
    ''' Delete a journal objet from the database
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer)

        Dim strSql As String

        Try
            strSql = "DELETE FROM [Journal] WHERE [ID] = @ID"

            ' The command is enlisted in the caller's transaction, so the delete is undone if that
            ' transaction is rolled back and becomes permanent only when the caller commits.
            Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                With scmCommand
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)
                    .ExecuteNonQuery()
                End With
            End Using

        Catch Exc As System.Threading.ThreadAbortException
            Throw
        Catch Exc As Exception
            Throw New ApplicationException("clsDbJournal.Delete: Error deleting data " & _
                "from table ""Journal"": " & Exc.Message, Exc)
        End Try

    End Sub

#End Region

End Class
