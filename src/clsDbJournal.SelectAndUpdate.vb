' Reads and writes rows of the SQL Server table [Journal] through shared methods that build
' parameterized T-SQL, run it with a 15-second timeout and wrap any failure in an
' ApplicationException that keeps the original as InnerException. Writes use the caller's
' connection, with or without the caller's transaction. They either set every data column from
' typed arguments or set only the columns named by the SqlParameters passed in. Reads open a fresh
' connection from modDeclarations.Settings.RmsConnectionString on each call and fill a
' clsDtJournal, then return either that table or its first row, with Nothing when no row comes
' back. The ParamArray overloads share one convention: each parameter name, minus its leading '@',
' is used as the column name, and sort text is checked against a fixed column list before being
' appended.
Partial Friend NotInheritable Class clsDbJournal

    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim lstParamList As New List(Of String)
        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Every name must start with '@' because the same name serves both as the SQL
                ' placeholder and, once stripped, as the column; the first bad name stops the loop
                ' before any SQL is built.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' TrimStart drops only leading '@' characters, so '@BatchNumber' becomes the
                    ' clause [BatchNumber] = @BatchNumber; the bracketed text must match a real
                    ' Journal column or the server rejects the statement.
                    lstParamList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Clauses are joined with commas in the order the parameters were passed. With no
            ' parameters the SET list is empty and the text is not valid T-SQL, so the server's
            ' error is what reaches the caller, wrapped below.
            Dim strSql As String = "UPDATE [Journal] SET " & String.Join(", ", lstParamList.ToArray()) & " WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' A command that runs past 15 seconds fails with a SqlException, which the general
                ' handler below wraps like any other failure.
                scCommand.CommandTimeout = 15 '// seconds
                ' @ID is added separately from the caller's parameters because it feeds the WHERE
                ' clause rather than the SET list.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's SqlParameter objects are attached to this command's collection as
                ' they are; a SqlParameter can belong to only one collection at a time, so each
                ' call needs instances not held by another command.
                scCommand.Parameters.AddRange(aspParams)
                ' The affected-row count is discarded, so an intID that matches no row completes
                ' without error.
                scCommand.ExecuteNonQuery()
            End Using
        Catch thrEx As System.Threading.ThreadAbortException
            '// Do nothing; Abort will automatically un-abort after this catch block finishes
            Throw
        Catch Ex As Exception
            ' Every failure, including the missing-'@' ApplicationException thrown above, is
            ' rewrapped with the method name prefixed and the original kept as InnerException; the
            ' ThreadAbortException catch ahead of this one keeps aborts from being wrapped.
            Throw New ApplicationException("clsDbJournal.Update: Error updating record in table ""Journal"": " & Ex.Message, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites every data column of row intID inside stTransaction, so the change commits or
    ''' rolls back with the caller's other work; [ID] is only the key, and [DBTimeStamp] is read by
    ''' the SELECTs but not written here.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal intID As Integer, ByVal intStoreID As Integer, ByVal dtTime As Date, ByVal intTransactionType As Integer, ByVal intReferenceID As Integer, ByVal intCashierID As Integer, ByVal intCustomerID As Integer, ByVal intOrderHistoryID As Integer, ByVal intBatchNumber As Integer, ByVal strReceiptText As String, ByVal blnCompressed As Boolean, ByVal abytReceiptCompressed() As Byte _
    )
        Dim strSql As String = "UPDATE [Journal] SET [StoreID] = @StoreID, [Time] = @Time, [TransactionType] = @TransactionType, [ReferenceID] = @ReferenceID, [CashierID] = @CashierID, [CustomerID] = @CustomerID, [OrderHistoryID] = @OrderHistoryID, [BatchNumber] = @BatchNumber, [ReceiptText] = @ReceiptText, [Compressed] = @Compressed, [ReceiptCompressed] = @ReceiptCompressed WHERE [ID] = @ID"
        Try
            ' The transaction must belong to scConnection; when the connection has a pending local
            ' transaction, SqlClient refuses a command that is not enlisted in it.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15 '// seconds
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@TransactionType", SqlDbType.Int).Value = intTransactionType
                scCommand.Parameters.Add("@ReferenceID", SqlDbType.Int).Value = intReferenceID
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@ReceiptText", SqlDbType.NVarChar).Value = strReceiptText
                scCommand.Parameters.Add("@Compressed", SqlDbType.Bit).Value = blnCompressed
                ' A parameter whose Value is Nothing counts as not supplied and the statement
                ' fails, so a missing byte array is sent as DBNull.Value to store SQL NULL
                ' instead.
                If abytReceiptCompressed Is Nothing Then
                    scCommand.Parameters.Add("@ReceiptCompressed", SqlDbType.Image).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiptCompressed", SqlDbType.Image).Value = abytReceiptCompressed
                End If
                scCommand.ExecuteNonQuery()
            End Using
        Catch thrEx As System.Threading.ThreadAbortException
            '// Do nothing; Abort will automatically un-abort after this catch block finishes
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbJournal.Update: Error updating record in table ""Journal"": " & Ex.Message, Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same column-by-parameter-name update as the first overload, but enlisted in stTransaction;
    ''' the same '@' rule, clause building and empty-list outcome apply.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim lstParamList As New List(Of String)
        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    lstParamList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSql As String = "UPDATE [Journal] SET " & String.Join(", ", lstParamList.ToArray()) & " WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15 '// seconds
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch thrEx As System.Threading.ThreadAbortException
            '// Do nothing; Abort will automatically un-abort after this catch block finishes
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbJournal.Update: Error updating record in table ""Journal"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first row of the whole table, or Nothing when the table is empty. With no ORDER
    ''' BY, the server decides which row comes first, and the full table is read into memory to take
    ''' one row.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrJournal
        Dim drJournal As clsDrJournal = Nothing
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal]"
            ' Each read opens its own connection from the configured setting rather than borrowing
            ' one, so it never joins a caller's transaction.
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15 '// seconds
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Using dtJournal As New clsDtJournal
                            sdaAdapter.Fill(dtJournal)
                            ' The cast succeeds only if clsDtJournal holds clsDrJournal rows;
                            ' otherwise the InvalidCastException is wrapped like any other
                            ' failure.
                            If dtJournal.Rows.Count > 0 Then drJournal = CType(dtJournal.Rows(0), clsDrJournal)
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrEx As System.Threading.ThreadAbortException
            '// Do nothing; Abort will automatically un-abort after this catch block finishes
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbJournal.GetDataRow: Error retrieving data from table ""Journal"": " & Ex.Message, Ex)
        End Try
        ' Still Nothing here when the query returned zero rows.
        Return drJournal
    End Function

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrJournal
        Dim drJournal As clsDrJournal = Nothing
        Try
            Dim lstParamList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' Trim removes '@' from both ends of the name, so the bracketed column is the
                    ' name with any leading and trailing '@' characters removed.
                    lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Conditions are ANDed. A parameter whose value is DBNull is compared with =, which
            ' matches no rows under SQL Server's default ANSI_NULLS setting.
            If lstParamList.Count > 0 Then strSql = strSql & " WHERE " & Join(lstParamList.ToArray(), " AND ")
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15 '// seconds
                    ' Parameters are bound after the WHERE text is built from their names, so
                    ' placeholders and values pair up by name, not by position.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Using dtJournal As New clsDtJournal
                            sdaAdapter.Fill(dtJournal)
                            If dtJournal.Rows.Count > 0 Then drJournal = CType(dtJournal.Rows(0), clsDrJournal)
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrEx As System.Threading.ThreadAbortException
            '// Do nothing; Abort will automatically un-abort after this catch block finishes
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbJournal.GetDataRow: Error retrieving data from table ""Journal"": " & Ex.Message, Ex)
        End Try
        Return drJournal
    End Function

    ''' <summary>
    ''' Works like GetDataRow with parameters, except that a parameter whose Value is a String is
    ''' matched with LIKE, so the caller supplies any % or _ wildcards; all other values, including
    ''' Nothing, use =.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrJournal
        Dim drJournal As clsDrJournal = Nothing
        Try
            Dim lstParamList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice follows the runtime type of Value, not the parameter's SqlDbType. For
                ' example, @ReceiptText = 'Total%' gives [ReceiptText] LIKE @ReceiptText, while
                ' @StoreID = 4 gives [StoreID] = @StoreID.
                If TypeOf spParam.Value Is String Then
                    lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstParamList.Count > 0 Then strSql = strSql & " WHERE " & Join(lstParamList.ToArray(), " AND ")
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15 '// seconds
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Using dtJournal As New clsDtJournal
                            sdaAdapter.Fill(dtJournal)
                            If dtJournal.Rows.Count > 0 Then drJournal = CType(dtJournal.Rows(0), clsDrJournal)
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrEx As System.Threading.ThreadAbortException
            '// Do nothing; Abort will automatically un-abort after this catch block finishes
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbJournal.GetDataRow: Error retrieving data from table ""Journal"": " & Ex.Message, Ex)
        End Try
        Return drJournal
    End Function

    ''' <summary>
    ''' Looks up the row whose [ID] equals intID and returns it, or Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrJournal
        Dim drJournal As clsDrJournal = Nothing
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal] WHERE [ID] = @ID"
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15 '// seconds
                    ' AddWithValue infers the SQL type from the Integer argument, giving an int
                    ' parameter like the typed Add calls in Update.
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        Using dtJournal As New clsDtJournal
                            sdaAdapter.Fill(dtJournal)
                            If dtJournal.Rows.Count > 0 Then drJournal = CType(dtJournal.Rows(0), clsDrJournal)
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrEx As System.Threading.ThreadAbortException
            '// Do nothing; Abort will automatically un-abort after this catch block finishes
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbJournal.GetDataRow: Error retrieving data from table ""Journal"": " & Ex.Message, Ex)
        End Try
        Return drJournal
    End Function

    ''' <summary>
    ''' Returns every row of the table in a new clsDtJournal that the caller owns, in whatever order
    ''' the server returns them. An empty table yields an empty clsDtJournal, never Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtJournal
        Dim dtJournal As clsDtJournal
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal]"
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15 '// seconds
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' The table is created inside the Using blocks but is not one of their
                        ' resources, so it survives them as the return value.
                        dtJournal = New clsDtJournal
                        sdaAdapter.Fill(dtJournal)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrEx As System.Threading.ThreadAbortException
            '// Do nothing; Abort will automatically un-abort after this catch block finishes
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving data from table ""Journal"": " & Ex.Message, Ex)
        End Try
        Return dtJournal
    End Function

    ''' <summary>
    ''' Returns all rows ordered by strOrderBy, which must pass the column whitelist below because
    ''' ORDER BY text is concatenated into the SQL rather than bound as a parameter.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtJournal
        Dim dtJournal As clsDtJournal
        Try
            ' Accepts one or more comma-separated column names from the SELECT list,
            ' case-insensitively, each optionally in brackets and optionally followed by ASC or
            ' DESC. For example, 'Time DESC, [ID]' passes, while 'Time DESCENDING' fails because
            ' text remains after DESC. An empty string fails because at least one column is
            ' required. Nothing makes Regex.IsMatch throw, and that exception is wrapped below.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*\[?(ID|StoreID|Time|TransactionType|ReferenceID|CashierID|CustomerID|OrderHistoryID|BatchNumber|ReceiptText|DBTimeStamp|Compressed|ReceiptCompressed)\]?(\s+(ASC|DESC))?\s*(,\s*\[?(ID|StoreID|Time|TransactionType|ReferenceID|CashierID|CustomerID|OrderHistoryID|BatchNumber|ReceiptText|DBTimeStamp|Compressed|ReceiptCompressed)\]?(\s+(ASC|DESC))?\s*)*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' Only text that passed the check reaches this concatenation.
            Dim strSql As String = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal] ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15 '// seconds
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dtJournal = New clsDtJournal
                        sdaAdapter.Fill(dtJournal)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrEx As System.Threading.ThreadAbortException
            '// Do nothing; Abort will automatically un-abort after this catch block finishes
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving data from table ""Journal"": " & Ex.Message, Ex)
        End Try
        Return dtJournal
    End Function

    ''' <summary>
    ''' Returns all rows matching every given parameter by equality, or the whole table when none
    ''' are given; the result is an empty table rather than Nothing when nothing matches.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtJournal
        Dim dtJournal As clsDtJournal
        Try
            Dim lstParamList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstParamList.Count > 0 Then strSql = strSql & " WHERE " & Join(lstParamList.ToArray(), " AND ")
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15 '// seconds
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dtJournal = New clsDtJournal
                        sdaAdapter.Fill(dtJournal)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrEx As System.Threading.ThreadAbortException
            '// Do nothing; Abort will automatically un-abort after this catch block finishes
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving data from table ""Journal"": " & Ex.Message, Ex)
        End Try
        Return dtJournal
    End Function

    ''' <summary>
    ''' Combines the equality filter of the parameter overload of GetDataTable with the checked sort
    ''' of the single-argument GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtJournal
        Dim dtJournal As clsDtJournal
        Try
            Dim lstParamList As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [Time], [TransactionType], [ReferenceID], [CashierID], [CustomerID], [OrderHistoryID], [BatchNumber], [ReceiptText], [DBTimeStamp], [Compressed], [ReceiptCompressed] FROM [Journal]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    lstParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstParamList.Count > 0 Then strSql = strSql & " WHERE " & Join(lstParamList.ToArray(), " AND ")
            ' Parameter names are checked before this, so a bad name is reported ahead of a bad
            ' sort string; the whitelist is the same as in the single-argument overload.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*\[?(ID|StoreID|Time|TransactionType|ReferenceID|CashierID|CustomerID|OrderHistoryID|BatchNumber|ReceiptText|DBTimeStamp|Compressed|ReceiptCompressed)\]?(\s+(ASC|DESC))?\s*(,\s*\[?(ID|StoreID|Time|TransactionType|ReferenceID|CashierID|CustomerID|OrderHistoryID|BatchNumber|ReceiptText|DBTimeStamp|Compressed|ReceiptCompressed)\]?(\s+(ASC|DESC))?\s*)*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' T-SQL requires ORDER BY after WHERE, so it is appended after the filter. For
            ' example, @CashierID with sort 'Time' yields ... WHERE [CashierID] = @CashierID ORDER
            ' BY Time.
            strSql = strSql & " ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15 '// seconds
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dtJournal = New clsDtJournal
                        sdaAdapter.Fill(dtJournal)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrEx As System.Threading.ThreadAbortException
            '// Do nothing; Abort will automatically un-abort after this catch block finishes
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving data from table ""Journal"": " & Ex.Message, Ex)
        End Try
        Return dtJournal
    End Function

End Class
