' Reads rows of the Payment table into typed containers. Each method builds one SELECT over the
' same nine columns and fills either a clsDsPayment data set or a single clsDrPayment row. The
' GetDataSet and GetRecord families open and dispose their own connection from
' Settings.RmsConnectionString, while GetDataRow runs on a connection the caller supplies and
' manages. Filters arrive as SqlParameter objects whose names double as column names and are
' joined with AND; the Like variants compare string values with LIKE, and the Sort variants append
' the caller's ORDER BY text as given. Every failure except a thread abort reaches the caller as
' an ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbPayment

#Region "GetDataSet Functions"

    ''' <summary>
    ''' Returns every Payment row, ordered by strOrderBy. That text is concatenated into the query
    ''' unchanged, so it must be a valid ORDER BY list over these columns, for example "[Time] DESC,
    ''' [ID]". Blank or malformed text makes the server reject the statement, and the caller then
    ''' sees the wrapped ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsPayment
        Dim strQuery As String
        Dim objConn As SqlClient.SqlConnection
        Dim objCmd As SqlClient.SqlCommand
        Dim objDA As SqlClient.SqlDataAdapter
        Dim objDS As clsDsPayment

        Try
            ' The column list is the same in every method here, so any data set or row returned
            ' has the same nine columns in the same order.
            strQuery = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp]" & _
                " FROM [Payment]" & _
                " ORDER BY " & strOrderBy

            ' A new connection is created for each call and disposed in the outer Finally, so no
            ' connection outlives the method even when Open or Fill throws.
            objConn = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                objConn.Open()
                objCmd = New SqlClient.SqlCommand(strQuery, objConn)
                Try
                    ' The timeout is in seconds and is shorter than the ADO.NET default of 30. A
                    ' slower query raises a timeout SqlException, which the general Catch below
                    ' wraps.
                    objCmd.CommandTimeout = 15
                    ' The adapter only uses the command as its SelectCommand; the nested Finally
                    ' blocks release the adapter, then the command, then the connection, the
                    ' reverse of the order they were created in.
                    objDA = New SqlClient.SqlDataAdapter(objCmd)
                    Try
                        objDS = New clsDsPayment
                        ' Fill loads the result set into the table named "Payment" inside the
                        ' typed data set. A query that matches nothing still produces a data set,
                        ' just with no rows in that table.
                        objDA.Fill(objDS, "Payment")
                    Finally
                        If Not (objDA Is Nothing) Then
                            objDA.Dispose()
                        End If
                    End Try
                Finally
                    If Not (objCmd Is Nothing) Then
                        objCmd.Dispose()
                    End If
                End Try
                ' Close runs only on the success path. When an earlier step throws, the Dispose in
                ' the Finally below closes the connection instead.
                objConn.Close()
            Finally
                If Not (objConn Is Nothing) Then
                    objConn.Dispose()
                End If
            End Try
        Catch e As System.Threading.ThreadAbortException
            ' A thread abort is rethrown with its own type rather than being wrapped by the
            ' general handler. The order of the two Catch clauses matters, because the Exception
            ' clause would also match a ThreadAbortException.
            Throw
        Catch e As Exception
            ' Any other failure, from an unreachable server to a SQL syntax error, is rethrown as
            ' an ApplicationException with the original as InnerException. Callers must inspect
            ' that inner exception to tell the causes apart.
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " & _
                e.Message, e)
        End Try
        ' This line is only reached after Fill succeeded, because every failure leaves through a
        ' Throw.
        Return objDS
    End Function

    ''' <summary>
    ''' Filters by exact equality on each parameter passed. With no parameters the query gets no
    ''' WHERE clause and returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPayment
        Dim lstWhere As List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strQuery As String
        Dim objConn As SqlClient.SqlConnection
        Dim objCmd As SqlClient.SqlCommand
        Dim objDA As SqlClient.SqlDataAdapter
        Dim objDS As clsDsPayment

        Try
            lstWhere = New List(Of String)
            strQuery = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp]" & _
                " FROM [Payment]"
            ' A Nothing element in aspParams fails on its ParameterName access with a
            ' NullReferenceException, which the Catch turns into an ApplicationException before
            ' any connection is opened.
            For Each spParam In aspParams
                ' The name must start with '@' because it serves both as the SQL variable and,
                ' once stripped, as the column name. A name without the prefix is rejected before
                ' the database is contacted.
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Worked example: a parameter named "@StoreID" becomes "[StoreID] = @StoreID".
                ' Trim removes '@' from both ends of the name, so what remains must match a
                ' Payment column exactly, or the server reports an invalid column name.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (lstWhere.Count > 0) Then
                ' With @StoreID and @CashierID the query ends in " WHERE [StoreID] = @StoreID AND
                ' [CashierID] = @CashierID", so a row is returned only when every condition holds.
                strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            objConn = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                objConn.Open()
                objCmd = New SqlClient.SqlCommand(strQuery, objConn)
                Try
                    objCmd.CommandTimeout = 15
                    ' The same SqlParameter objects that supplied the column names now carry the
                    ' values, so the placeholders in the SQL text and the bound values line up by
                    ' name.
                    objCmd.Parameters.AddRange(aspParams)
                    objDA = New SqlClient.SqlDataAdapter(objCmd)
                    Try
                        objDS = New clsDsPayment
                        ' An empty match still returns a non-Nothing data set with an empty
                        ' "Payment" table.
                        objDA.Fill(objDS, "Payment")
                    Finally
                        If Not (objDA Is Nothing) Then
                            objDA.Dispose()
                        End If
                    End Try
                Finally
                    If Not (objCmd Is Nothing) Then
                        objCmd.Dispose()
                    End If
                End Try
                objConn.Close()
            Finally
                If Not (objConn Is Nothing) Then
                    objConn.Dispose()
                End If
            End Try
        Catch e As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " & _
                e.Message, e)
        End Try
        Return objDS
    End Function

    ''' <summary>
    ''' Combines the equality filter of the ParamArray GetDataSet with the caller's ordering.
    ''' Because SQL requires it, the ORDER BY text is added after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPayment
        Dim lstWhere As List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strQuery As String
        Dim objConn As SqlClient.SqlConnection
        Dim objCmd As SqlClient.SqlCommand
        Dim objDA As SqlClient.SqlDataAdapter
        Dim objDS As clsDsPayment

        Try
            lstWhere = New List(Of String)
            strQuery = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp]" & _
                " FROM [Payment]"
            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (lstWhere.Count > 0) Then
                strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' The ORDER BY clause is appended whether or not any filter was built, so this
            ' overload needs a usable strOrderBy even when aspParams is empty.
            strQuery &= " ORDER BY " & strOrderBy

            objConn = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                objConn.Open()
                objCmd = New SqlClient.SqlCommand(strQuery, objConn)
                Try
                    objCmd.CommandTimeout = 15
                    ' Values travel as bound parameters, so only strOrderBy and the parameter
                    ' names become part of the SQL text.
                    objCmd.Parameters.AddRange(aspParams)
                    objDA = New SqlClient.SqlDataAdapter(objCmd)
                    Try
                        objDS = New clsDsPayment
                        objDA.Fill(objDS, "Payment")
                    Finally
                        If Not (objDA Is Nothing) Then
                            objDA.Dispose()
                        End If
                    End Try
                Finally
                    If Not (objCmd Is Nothing) Then
                        objCmd.Dispose()
                    End If
                End Try
                objConn.Close()
            Finally
                If Not (objConn Is Nothing) Then
                    objConn.Dispose()
                End If
            End Try
        Catch e As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " & _
                e.Message, e)
        End Try
        Return objDS
    End Function

    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPayment
        Dim lstWhere As List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strQuery As String
        Dim objConn As SqlClient.SqlConnection
        Dim objCmd As SqlClient.SqlCommand
        Dim objDA As SqlClient.SqlDataAdapter
        Dim objDS As clsDsPayment

        Try
            lstWhere = New List(Of String)
            strQuery = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp]" & _
                " FROM [Payment]"
            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The branch is chosen by the runtime type of Value. Numbers and dates take '='.
                ' DBNull.Value is not a String, so it also takes '=', which under SQL Server's
                ' default null comparison matches no row. A string without LIKE wildcard
                ' characters acts much like an equality test.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (lstWhere.Count > 0) Then
                ' Mixed filters are allowed; "@Comment" as a string and "@StoreID" as an Integer
                ' give "[Comment] LIKE @Comment AND [StoreID] = @StoreID".
                strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            objConn = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                objConn.Open()
                objCmd = New SqlClient.SqlCommand(strQuery, objConn)
                Try
                    objCmd.CommandTimeout = 15
                    ' The parameter values are bound unchanged, so wildcards in a string value are
                    ' interpreted by LIKE on the server, not escaped here.
                    objCmd.Parameters.AddRange(aspParams)
                    objDA = New SqlClient.SqlDataAdapter(objCmd)
                    Try
                        objDS = New clsDsPayment
                        objDA.Fill(objDS, "Payment")
                    Finally
                        If Not (objDA Is Nothing) Then
                            objDA.Dispose()
                        End If
                    End Try
                Finally
                    If Not (objCmd Is Nothing) Then
                        objCmd.Dispose()
                    End If
                End Try
                objConn.Close()
            Finally
                If Not (objConn Is Nothing) Then
                    objConn.Dispose()
                End If
            End Try
        Catch e As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " & _
                e.Message, e)
        End Try
        Return objDS
    End Function

    ''' <summary>
    ''' Applies the LIKE-capable filter of GetDataSetLike and then the caller's ORDER BY text, so
    ''' strOrderBy is required here as well.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPayment
        Dim lstWhere As List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strQuery As String
        Dim objConn As SqlClient.SqlConnection
        Dim objCmd As SqlClient.SqlCommand
        Dim objDA As SqlClient.SqlDataAdapter
        Dim objDS As clsDsPayment

        Try
            lstWhere = New List(Of String)
            strQuery = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp]" & _
                " FROM [Payment]"
            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Uses the same runtime-type rule as GetDataSetLike: only String values switch the
                ' comparison to LIKE.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (lstWhere.Count > 0) Then
                strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' The ordering is placed after the WHERE clause, as SQL requires, and is appended even
            ' when no filter was built.
            strQuery &= " ORDER BY " & strOrderBy

            objConn = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                objConn.Open()
                objCmd = New SqlClient.SqlCommand(strQuery, objConn)
                Try
                    objCmd.CommandTimeout = 15
                    objCmd.Parameters.AddRange(aspParams)
                    objDA = New SqlClient.SqlDataAdapter(objCmd)
                    Try
                        objDS = New clsDsPayment
                        objDA.Fill(objDS, "Payment")
                    Finally
                        If Not (objDA Is Nothing) Then
                            objDA.Dispose()
                        End If
                    End Try
                Finally
                    If Not (objCmd Is Nothing) Then
                        objCmd.Dispose()
                    End If
                End Try
                objConn.Close()
            Finally
                If Not (objConn Is Nothing) Then
                    objConn.Dispose()
                End If
            End Try
        Catch e As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " & _
                e.Message, e)
        End Try
        Return objDS
    End Function

    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsPayment
        Dim strQuery As String
        Dim objConn As SqlClient.SqlConnection
        Dim objCmd As SqlClient.SqlCommand
        Dim objDA As SqlClient.SqlDataAdapter
        Dim objDS As clsDsPayment

        Try
            strQuery = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp]" & _
                " FROM [Payment]" & _
                " WHERE [ID] = @ID"

            objConn = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                objConn.Open()
                objCmd = New SqlClient.SqlCommand(strQuery, objConn)
                Try
                    objCmd.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    objCmd.Parameters.AddWithValue("@ID", intID)
                    objDA = New SqlClient.SqlDataAdapter(objCmd)
                    Try
                        objDS = New clsDsPayment
                        objDA.Fill(objDS, "Payment")
                    Finally
                        If Not (objDA Is Nothing) Then
                            objDA.Dispose()
                        End If
                    End Try
                Finally
                    If Not (objCmd Is Nothing) Then
                        objCmd.Dispose()
                    End If
                End Try
                objConn.Close()
            Finally
                If Not (objConn Is Nothing) Then
                    objConn.Dispose()
                End If
            End Try
        Catch e As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " & _
                e.Message, e)
        End Try
        Return objDS
    End Function

    ''' <summary>
    ''' Uses the same fixed ID filter as GetDataSet(intID), followed by the caller's ordering. The
    ''' ordering only changes the result when more than one row carries the given ID.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsPayment
        Dim strQuery As String
        Dim objConn As SqlClient.SqlConnection
        Dim objCmd As SqlClient.SqlCommand
        Dim objDA As SqlClient.SqlDataAdapter
        Dim objDS As clsDsPayment

        Try
            strQuery = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp]" & _
                " FROM [Payment]" & _
                " WHERE [ID] = @ID" & _
                " ORDER BY " & strOrderBy

            objConn = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                objConn.Open()
                objCmd = New SqlClient.SqlCommand(strQuery, objConn)
                Try
                    objCmd.CommandTimeout = 15
                    objCmd.Parameters.AddWithValue("@ID", intID)
                    objDA = New SqlClient.SqlDataAdapter(objCmd)
                    Try
                        objDS = New clsDsPayment
                        objDA.Fill(objDS, "Payment")
                    Finally
                        If Not (objDA Is Nothing) Then
                            objDA.Dispose()
                        End If
                    End Try
                Finally
                    If Not (objCmd Is Nothing) Then
                        objCmd.Dispose()
                    End If
                End Try
                objConn.Close()
            Finally
                If Not (objConn Is Nothing) Then
                    objConn.Dispose()
                End If
            End Try
        Catch e As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " & _
                e.Message, e)
        End Try
        Return objDS
    End Function

    ''' <summary>
    ''' Runs the same query as GetDataSet(intID) and returns the same kind of data set. Only the
    ''' method name in the wrapped error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsPayment
        Dim strQuery As String
        Dim objConn As SqlClient.SqlConnection
        Dim objCmd As SqlClient.SqlCommand
        Dim objDA As SqlClient.SqlDataAdapter
        Dim objDS As clsDsPayment

        Try
            strQuery = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp]" & _
                " FROM [Payment]" & _
                " WHERE [ID] = @ID"

            objConn = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                objConn.Open()
                objCmd = New SqlClient.SqlCommand(strQuery, objConn)
                Try
                    objCmd.CommandTimeout = 15
                    objCmd.Parameters.AddWithValue("@ID", intID)
                    objDA = New SqlClient.SqlDataAdapter(objCmd)
                    Try
                        objDS = New clsDsPayment
                        ' Nothing limits the result to one row: Fill loads every row whose [ID]
                        ' equals intID into the "Payment" table.
                        objDA.Fill(objDS, "Payment")
                    Finally
                        If Not (objDA Is Nothing) Then
                            objDA.Dispose()
                        End If
                    End Try
                Finally
                    If Not (objCmd Is Nothing) Then
                        objCmd.Dispose()
                    End If
                End Try
                objConn.Close()
            Finally
                If Not (objConn Is Nothing) Then
                    objConn.Dispose()
                End If
            End Try
        Catch e As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbPayment.GetRecord: Error retrieving data from table ""Payment"": " & _
                e.Message, e)
        End Try
        Return objDS
    End Function

    ''' <summary>
    ''' Builds the same equality filter as the ParamArray GetDataSet. The result is not limited to
    ''' one row, so several matches all come back in the data set, and no parameters returns the
    ''' whole table.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPayment
        Dim lstWhere As List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strQuery As String
        Dim objConn As SqlClient.SqlConnection
        Dim objCmd As SqlClient.SqlCommand
        Dim objDA As SqlClient.SqlDataAdapter
        Dim objDS As clsDsPayment

        Try
            lstWhere = New List(Of String)
            strQuery = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp]" & _
                " FROM [Payment]"
            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Each parameter contributes one "[Column] = @Column" term, with the '@' stripped
                ' from both ends for the column name, exactly as in the other filter builders.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (lstWhere.Count > 0) Then
                strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            objConn = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                objConn.Open()
                objCmd = New SqlClient.SqlCommand(strQuery, objConn)
                Try
                    objCmd.CommandTimeout = 15
                    objCmd.Parameters.AddRange(aspParams)
                    objDA = New SqlClient.SqlDataAdapter(objCmd)
                    Try
                        objDS = New clsDsPayment
                        objDA.Fill(objDS, "Payment")
                    Finally
                        If Not (objDA Is Nothing) Then
                            objDA.Dispose()
                        End If
                    End Try
                Finally
                    If Not (objCmd Is Nothing) Then
                        objCmd.Dispose()
                    End If
                End Try
                objConn.Close()
            Finally
                If Not (objConn Is Nothing) Then
                    objConn.Dispose()
                End If
            End Try
        Catch e As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbPayment.GetRecord: Error retrieving data from table ""Payment"": " & _
                e.Message, e)
        End Try
        Return objDS
    End Function

    ''' <summary>
    ''' Behaves like GetDataSetLike: String values are compared with LIKE, all other values with
    ''' '='. It differs only in the method name in the error text.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPayment
        Dim lstWhere As List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strQuery As String
        Dim objConn As SqlClient.SqlConnection
        Dim objCmd As SqlClient.SqlCommand
        Dim objDA As SqlClient.SqlDataAdapter
        Dim objDS As clsDsPayment

        Try
            lstWhere = New List(Of String)
            strQuery = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp]" & _
                " FROM [Payment]"
            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Example: @Comment = "%void%" matches any comment containing void, while
                ' @CustomerID = 7 stays an exact match.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (lstWhere.Count > 0) Then
                strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            objConn = New SqlClient.SqlConnection(Settings.RmsConnectionString)
            Try
                objConn.Open()
                objCmd = New SqlClient.SqlCommand(strQuery, objConn)
                Try
                    objCmd.CommandTimeout = 15
                    objCmd.Parameters.AddRange(aspParams)
                    objDA = New SqlClient.SqlDataAdapter(objCmd)
                    Try
                        objDS = New clsDsPayment
                        objDA.Fill(objDS, "Payment")
                    Finally
                        If Not (objDA Is Nothing) Then
                            objDA.Dispose()
                        End If
                    End Try
                Finally
                    If Not (objCmd Is Nothing) Then
                        objCmd.Dispose()
                    End If
                End Try
                objConn.Close()
            Finally
                If Not (objConn Is Nothing) Then
                    objConn.Dispose()
                End If
            End Try
        Catch e As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbPayment.GetRecord: Error retrieving data from table ""Payment"": " & _
                e.Message, e)
        End Try
        Return objDS
    End Function

#End Region

#Region "GetDataRow Functions"

    ''' <summary>
    ''' Works on the caller's connection and never opens, closes or disposes it. Fill opens a closed
    ''' connection for the call and closes it again, and leaves an already open connection open, so
    ''' the caller keeps control of its lifetime.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrPayment
        Dim strQuery As String
        Dim objCmd As SqlClient.SqlCommand
        Dim objDA As SqlClient.SqlDataAdapter
        Dim objDT As clsDtPayment
        ' The row starts as Nothing, so the method returns Nothing when the query yields no rows.
        Dim objDR As clsDrPayment = Nothing

        Try
            ' With no WHERE or ORDER BY, the row returned is whichever row the server sends first.
            strQuery = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp]" & _
                " FROM [Payment]"

            objCmd = New SqlClient.SqlCommand(strQuery, scConnection)
            Try
                objCmd.CommandTimeout = 15
                objDA = New SqlClient.SqlDataAdapter(objCmd)
                Try
                    objDT = New clsDtPayment
                    Try
                        ' The DataTable overload of Fill puts the rows directly into this typed
                        ' table instead of into a data set.
                        objDA.Fill(objDT)
                        ' Only the first row is kept. Any further rows are read into the table as
                        ' well but are not returned.
                        If (objDT.Rows.Count > 0) Then
                            objDR = objDT.Rows(0)
                        End If
                    Finally
                        If Not (objDT Is Nothing) Then
                            objDT.Dispose()
                        End If
                    End Try
                Finally
                    If Not (objDA Is Nothing) Then
                        objDA.Dispose()
                    End If
                End Try
            Finally
                If Not (objCmd Is Nothing) Then
                    objCmd.Dispose()
                End If
            End Try
        Catch e As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbPayment.GetDataRow: Error retrieving data from table ""Payment"": " & _
                e.Message, e)
        End Try
        Return objDR
    End Function

    ''' <summary>
    ''' Returns the first row matching every equality filter, built as in the ParamArray GetDataSet.
    ''' With no parameters it behaves like the unfiltered GetDataRow, and when nothing matches it
    ''' returns Nothing.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrPayment
        Dim lstWhere As List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strQuery As String
        Dim objCmd As SqlClient.SqlCommand
        Dim objDA As SqlClient.SqlDataAdapter
        Dim objDT As clsDtPayment
        Dim objDR As clsDrPayment = Nothing

        Try
            lstWhere = New List(Of String)
            strQuery = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp]" & _
                " FROM [Payment]"
            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Example: "@BatchNumber" yields "[BatchNumber] = @BatchNumber". The remaining
                ' name must be a Payment column, or the server rejects the query.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (lstWhere.Count > 0) Then
                strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' The command is bound to the supplied connection, so its state and lifetime stay with
            ' the caller, as in the unfiltered overload.
            objCmd = New SqlClient.SqlCommand(strQuery, scConnection)
            Try
                objCmd.CommandTimeout = 15
                ' The caller's parameter objects supply the bound values for the placeholders
                ' built above.
                objCmd.Parameters.AddRange(aspParams)
                objDA = New SqlClient.SqlDataAdapter(objCmd)
                Try
                    objDT = New clsDtPayment
                    Try
                        objDA.Fill(objDT)
                        ' When several rows match, the first one the server returns is chosen, and
                        ' no ORDER BY fixes which one that is.
                        If (objDT.Rows.Count > 0) Then
                            objDR = objDT.Rows(0)
                        End If
                    Finally
                        If Not (objDT Is Nothing) Then
                            objDT.Dispose()
                        End If
                    End Try
                Finally
                    If Not (objDA Is Nothing) Then
                        objDA.Dispose()
                    End If
                End Try
            Finally
                If Not (objCmd Is Nothing) Then
                    objCmd.Dispose()
                End If
            End Try
        Catch e As System.Threading.ThreadAbortException
            Throw
        Catch e As Exception
            Throw New ApplicationException("clsDbPayment.GetDataRow: Error retrieving data from table ""Payment"": " & _
                e.Message, e)
        End Try
        Return objDR
    End Function

#End Region

End Class
