' Reads rows of the Payment table into typed containers: clsDsPayment data sets, a single
' clsDrPayment row, or a clsDtPayment table. Filtered variants turn each SqlParameter's name,
' without its '@', into a column test, and join the tests with AND, so parameter names must match
' column names. "Like" variants compare string values with LIKE and all other values with =.
' "Sort" variants append an ORDER BY text that ValidatedOrderBy must accept first. The caller
' supplies the connection, and the row and table methods also pass a transaction that each command
' joins. Every reading method re-throws thread aborts unchanged and wraps any other failure in an
' ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbPayment

    ''' <summary>
    ''' Screens caller-supplied ORDER BY text before it is concatenated into SQL, because it cannot
    ''' be passed as a parameter. Throws on any mismatch and returns the input unchanged on success.
    ''' </summary>
    Private Shared Function ValidatedOrderBy(ByVal strOrderBy As String) As String
        ' Accepts a comma-separated list of column references, each optionally followed by ASC or
        ' DESC in any case. A reference is a plain word or a bracketed name of word characters and
        ' spaces, optionally dotted, as in "[Time] DESC, dbo.Payment.ID". Text with operators,
        ' quotes, semicolons or parentheses fails, for example "Amount * 2". A null input is
        ' tested as an empty string.
        If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        Return strOrderBy
    End Function

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPayment
        Try
            Dim astrWhereClauses As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            For Each p As SqlClient.SqlParameter In aspParams
                ' The same name is used both as the SQL placeholder and, once stripped, as the
                ' column name, so it must begin with '@'.
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                ' Trim removes '@' from both ends, so "@Amount" becomes the column [Amount]
                ' compared to the placeholder @Amount.
                astrWhereClauses.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
            Next
            ' With no parameters, no WHERE clause is added and every row in the table is read.
            If astrWhereClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhereClauses.ToArray, " AND ")
            End If
            ' Validation runs before any command is created, so a rejected ORDER BY throws without
            ' touching the database. Its exception is then wrapped by the outer catch.
            strSQL &= " ORDER BY " & ValidatedOrderBy(strOrderBy)
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                ' Fifteen seconds, which applies to this command only.
                scCommand.CommandTimeout = 15
                ' Attaches the caller's own parameter objects, which supply values for the
                ' placeholders written into the WHERE clause above.
                scCommand.Parameters.AddRange(aspParams)
                Using adp As New SqlClient.SqlDataAdapter(scCommand)
                    Dim ds As New clsDsPayment
                    ' Fill loads into the data set's "Payment" table. If the connection is closed,
                    ' Fill opens it and closes it again afterwards.
                    adp.Fill(ds, "Payment")
                    Return ds
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            ' Re-throwing without wrapping lets the abort keep propagating as itself rather than
            ' being hidden inside an ApplicationException.
            Throw
        Catch exp As Exception
            ' Prefixes the table name to the message and keeps the original as InnerException for
            ' diagnosis.
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Same filtering as GetDataSetSort, except that string values are matched with LIKE. Callers
    ''' must put any wildcards such as % or _ into the value themselves, so "Refund%" matches
    ''' comments starting with Refund. No ORDER BY is added, so row order is whatever the server
    ''' returns.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPayment
        Try
            Dim astrWhereClauses As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                ' The test is on the runtime type of Value, not on the parameter's SqlDbType. A
                ' Nothing or DBNull value therefore gets "=", and so does a number or a date.
                If TypeOf p.Value Is String Then
                    ' For example, @Comment = "%late%" becomes "[Comment] LIKE @Comment".
                    astrWhereClauses.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
                Else
                    astrWhereClauses.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
                End If
            Next
            If astrWhereClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhereClauses.ToArray, " AND ")
            End If
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using adp As New SqlClient.SqlDataAdapter(scCommand)
                    Dim ds As New clsDsPayment
                    adp.Fill(ds, "Payment")
                    Return ds
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " & exp.Message, exp)
        End Try
    End Function

    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPayment
        Try
            Dim astrWhereClauses As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                If TypeOf p.Value Is String Then
                    astrWhereClauses.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
                Else
                    astrWhereClauses.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
                End If
            Next
            If astrWhereClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhereClauses.ToArray, " AND ")
            End If
            ' The ORDER BY goes after the WHERE clause, which SQL requires, so the order of these
            ' steps matters.
            strSQL &= " ORDER BY " & ValidatedOrderBy(strOrderBy)
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using adp As New SqlClient.SqlDataAdapter(scCommand)
                    Dim ds As New clsDsPayment
                    adp.Fill(ds, "Payment")
                    Return ds
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Loads the Payment rows whose ID equals intID into a new data set. If no row matches, the
    ''' "Payment" table is empty rather than an exception being raised.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsPayment
        Try
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using adp As New SqlClient.SqlDataAdapter(scCommand)
                    Dim ds As New clsDsPayment
                    adp.Fill(ds, "Payment")
                    Return ds
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Same ID lookup as GetDataSet, with the validated sort text appended after the fixed WHERE
    ''' clause.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsPayment
        Try
            ' Validation happens inside the Try, so a rejected sort text is rethrown as a wrapped
            ' ApplicationException.
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment] WHERE [ID] = @ID ORDER BY " & ValidatedOrderBy(strOrderBy)
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using adp As New SqlClient.SqlDataAdapter(scCommand)
                    Dim ds As New clsDsPayment
                    adp.Fill(ds, "Payment")
                    Return ds
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same ID query as GetDataSet. It differs only in the method name reported in the
    ''' error message.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsPayment
        Try
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using adp As New SqlClient.SqlDataAdapter(scCommand)
                    Dim ds As New clsDsPayment
                    adp.Fill(ds, "Payment")
                    Return ds
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPayment.GetRecord: Error retrieving data from table ""Payment"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Equality-filtered lookup that returns a whole data set, not one row. Every matching row is
    ''' included, and with no parameters that means the full table.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPayment
        Try
            Dim astrWhereClauses As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            For Each p As SqlClient.SqlParameter In aspParams
                ' A missing '@' throws inside the Try, so the caller sees it wrapped with the
                ' GetRecord prefix.
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                astrWhereClauses.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
            Next
            If astrWhereClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhereClauses.ToArray, " AND ")
            End If
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' Parameters are added after the SQL text is built. Only the placeholder names
                ' have to line up, not the order.
                scCommand.Parameters.AddRange(aspParams)
                Using adp As New SqlClient.SqlDataAdapter(scCommand)
                    Dim ds As New clsDsPayment
                    adp.Fill(ds, "Payment")
                    Return ds
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPayment.GetRecord: Error retrieving data from table ""Payment"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' LIKE-capable counterpart of the parameter GetRecord, with the same rule that string values
    ''' get LIKE and every other value gets =.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPayment
        Try
            Dim astrWhereClauses As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                ' Strings use LIKE even without wildcards, so "Cash" matches only "Cash", subject
                ' to the column's collation.
                If TypeOf p.Value Is String Then
                    astrWhereClauses.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
                Else
                    astrWhereClauses.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
                End If
            Next
            If astrWhereClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhereClauses.ToArray, " AND ")
            End If
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using adp As New SqlClient.SqlDataAdapter(scCommand)
                    Dim ds As New clsDsPayment
                    adp.Fill(ds, "Payment")
                    Return ds
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            ' Uses the GetRecord prefix like the other record methods.
            Throw New ApplicationException("clsDbPayment.GetRecord: Error retrieving data from table ""Payment"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole Payment table on the given transaction and returns its first row, or Nothing
    ''' if the table is empty. No ORDER BY is used, so which row counts as first is not defined.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDbPayment.clsDrPayment
        Dim drData As clsDbPayment.clsDrPayment = Nothing
        Try
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            ' Passing the transaction enlists the command in it. ADO.NET requires this when the
            ' connection has an open local transaction, and stTransaction can be Nothing when
            ' there is none.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using dap As New SqlClient.SqlDataAdapter(scCommand)
                    ' Fills a standalone typed table instead of a data set, so the row comes back
                    ' typed without needing a data set container.
                    Using dt As New clsDbPayment.clsDtPayment
                        dap.Fill(dt)
                        ' The cast relies on clsDtPayment creating its rows as clsDrPayment. Any
                        ' rows after the first are ignored.
                        If dt.Rows.Count > 0 Then drData = CType(dt.Rows(0), clsDbPayment.clsDrPayment)
                    End Using
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPayment.GetDataRow: Error retrieving data from table ""Payment"": " & exp.Message, exp)
        End Try
        ' Returned after the Try so that the empty-table case, which leaves drData as Nothing,
        ' reaches the caller without an exception.
        Return drData
    End Function

    ''' <summary>
    ''' Applies the parameters as equality filters within the transaction and returns the first
    ''' matching row, or Nothing. With no parameters it behaves like the parameterless overload.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbPayment.clsDrPayment
        Dim drData As clsDbPayment.clsDrPayment = Nothing
        Try
            Dim astrWhereClauses As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                astrWhereClauses.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
            Next
            If astrWhereClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhereClauses.ToArray, " AND ")
            End If
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' Without this call, the placeholders written into the WHERE clause would have no
                ' values and the query would fail.
                scCommand.Parameters.AddRange(aspParams)
                Using dap As New SqlClient.SqlDataAdapter(scCommand)
                    Using dt As New clsDbPayment.clsDtPayment
                        dap.Fill(dt)
                        ' When several rows match, only the first is returned, and which one that
                        ' is depends on the server's order.
                        If dt.Rows.Count > 0 Then drData = CType(dt.Rows(0), clsDbPayment.clsDrPayment)
                    End Using
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPayment.GetDataRow: Error retrieving data from table ""Payment"": " & exp.Message, exp)
        End Try
        Return drData
    End Function

    ''' <summary>
    ''' Same as the filtered GetDataRow, but string values are matched with LIKE. A pattern such as
    ''' "%void%" can match many rows, and only the first is kept.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbPayment.clsDrPayment
        Dim drData As clsDbPayment.clsDrPayment = Nothing
        Try
            Dim astrWhereClauses As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                If TypeOf p.Value Is String Then
                    ' Each string-valued parameter independently becomes a LIKE test, while the
                    ' others stay equality tests in the same AND chain.
                    astrWhereClauses.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
                Else
                    astrWhereClauses.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
                End If
            Next
            If astrWhereClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhereClauses.ToArray, " AND ")
            End If
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using dap As New SqlClient.SqlDataAdapter(scCommand)
                    Using dt As New clsDbPayment.clsDtPayment
                        dap.Fill(dt)
                        If dt.Rows.Count > 0 Then drData = CType(dt.Rows(0), clsDbPayment.clsDrPayment)
                    End Using
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPayment.GetDataRow: Error retrieving data from table ""Payment"": " & exp.Message, exp)
        End Try
        ' Nothing means no row matched the combined LIKE and equality conditions.
        Return drData
    End Function

    ''' <summary>
    ''' Looks up a single row by ID within the given transaction and returns Nothing when that ID
    ''' does not exist.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDbPayment.clsDrPayment
        Dim drData As clsDbPayment.clsDrPayment = Nothing
        Try
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The ID is passed as a parameter, not concatenated into the text, so the SQL
                ' string stays fixed.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using dap As New SqlClient.SqlDataAdapter(scCommand)
                    Using dt As New clsDbPayment.clsDtPayment
                        dap.Fill(dt)
                        ' Only the first matching row is kept.
                        If dt.Rows.Count > 0 Then drData = CType(dt.Rows(0), clsDbPayment.clsDrPayment)
                    End Using
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPayment.GetDataRow: Error retrieving data from table ""Payment"": " & exp.Message, exp)
        End Try
        Return drData
    End Function

    ''' <summary>
    ''' Returns every Payment row in a new typed table, read within the given transaction, with no
    ''' filter and no ordering.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDbPayment.clsDtPayment
        Try
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using da As New SqlClient.SqlDataAdapter(scCommand)
                    ' Not wrapped in Using, unlike the row methods, because the table itself is
                    ' what the caller receives.
                    Dim dtData As New clsDbPayment.clsDtPayment
                    da.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            ' Any failure while filling, including a timeout after 15 seconds, reaches the caller
            ' as an ApplicationException with the GetDataTable prefix.
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " & exp.Message, exp)
        End Try
    End Function

End Class
