Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransaction
    ''' <summary>Returns a filled DataTable object from the Transaction table in the database</summary>
    ''' <remarks>Note that column names are surrounded in "[" "]" in order to support special 
    ''' characters in the column names such as spaces (e.g. column name "This Is A Column").</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransaction
        ' This is an exact-match filter with sorting. Each parameter becomes "[Column] = @Column"
        ' and the rows are ordered by strOrderBy.
        Try
            Dim aryParamStrings As New List(Of String)
            Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], " & _
                                   "[SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], " & _
                                   "[RecallType], [MRSUploaded] FROM [Transaction]"
            ' aspParams is an empty array when the method is called with no parameters. Passing
            ' Nothing explicitly makes this loop throw, and that error is wrapped below.
            For Each spParameter As SqlParameter In aspParams
                ' The leading "@" is required because the column name is derived by stripping it
                ' from the parameter name.
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                ' The column name is the parameter name with its "@" removed, so each parameter
                ' must be named after a column of [Transaction]. For example, "@StoreID" becomes
                ' "[StoreID] = @StoreID". An unknown name fails at the server and surfaces as the
                ' wrapped ApplicationException below.
                aryParamStrings.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next
            ' With no parameters the WHERE clause is left out and every row in [Transaction] is
            ' returned. Several parameters are joined with AND, so a row must match all of them.
            If aryParamStrings.Count > 0 Then
                strSql &= " WHERE " & Join(aryParamStrings.ToArray, " AND ")
            End If
            ' strOrderBy is appended as SQL text after the WHERE clause, so it must be a complete
            ' ORDER BY list such as "[Time] DESC, [TransactionNumber]". An empty string leaves
            ' "ORDER BY" with nothing after it, and the query fails.
            strSql &= " ORDER BY " & strOrderBy
            Dim result As clsDtTransaction
            Using cnn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSql, cnn)
                    ' A query that runs longer than 15 seconds throws a SqlException, which the
                    ' general handler below wraps.
                    cmd.CommandTimeout = 15
                    ' The same SqlParameter objects are attached to this command's collection.
                    ' ADO.NET lets a parameter belong to only one collection at a time, so callers
                    ' pass new parameter instances for each call.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        ' result is created only after the connection has opened, so a failed Open
                        ' never returns a partial object; the caller gets the wrapped exception
                        ' instead.
                        result = New clsDtTransaction
                        ' When no rows match, the typed table comes back empty rather than raising
                        ' an error.
                        da.Fill(result)
                    End Using
                End Using
                ' If an exception is thrown, Close is skipped, but End Using still disposes the
                ' connection, which closes it.
                cnn.Close()
            End Using
            Return result
        Catch ex1 As System.Threading.ThreadAbortException
            ' The exception is rethrown as it is, so an aborting thread is not reported as a data
            ' error. This handler has to stay before the general Exception handler, which would
            ' otherwise catch it first.
            Throw
        Catch ex As Exception
            ' Every other failure, including connection errors, timeouts and SQL syntax errors, is
            ' wrapped with the table name. The original exception is kept as InnerException.
            Throw New ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Returns a filled DataTable object from the Transaction table in the database</summary>
    ''' <remarks>Note that column names are surrounded in "[" "]" in order to support special 
    ''' characters in the column names such as spaces (e.g. column name "This Is A Column").</remarks>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtTransaction
        ' This is a pattern-match filter without sorting. The operator for each parameter depends
        ' on the type of its value.
        Try
            Dim aryParamStrings As New List(Of String)
            Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], " & _
                                   "[SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], " & _
                                   "[RecallType], [MRSUploaded] FROM [Transaction]"
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                ' Only a String value is compared with LIKE, so the caller supplies any wildcards.
                ' For example, "@Comment" with "Refund%" becomes "[Comment] LIKE @Comment".
                ' Numbers, dates and DBNull are not Strings, so they get an exact "=" match.
                If TypeOf spParameter.Value Is String Then
                    aryParamStrings.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    aryParamStrings.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next
            If aryParamStrings.Count > 0 Then
                strSql &= " WHERE " & Join(aryParamStrings.ToArray, " AND ")
            End If
            Dim result As clsDtTransaction
            Using cnn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSql, cnn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        result = New clsDtTransaction
                        da.Fill(result)
                    End Using
                End Using
                cnn.Close()
            End Using
            Return result
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Returns a filled DataTable object from the Transaction table in the database</summary>
    ''' <remarks>Note that column names are surrounded in "[" "]" in order to support special 
    ''' characters in the column names such as spaces (e.g. column name "This Is A Column").</remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtTransaction
        ' This combines the LIKE filtering of GetDataTableLike with the ORDER BY of
        ' GetDataTableSort, under the same parameter naming rule.
        Try
            Dim aryParamStrings As New List(Of String)
            Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], " & _
                                   "[SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], " & _
                                   "[RecallType], [MRSUploaded] FROM [Transaction]"
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                If TypeOf spParameter.Value Is String Then
                    aryParamStrings.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    aryParamStrings.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next
            If aryParamStrings.Count > 0 Then
                strSql &= " WHERE " & Join(aryParamStrings.ToArray, " AND ")
            End If
            ' ORDER BY is appended only after the WHERE clause has been added, because SQL
            ' requires that order.
            strSql &= " ORDER BY " & strOrderBy
            Dim result As clsDtTransaction
            Using cnn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSql, cnn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        result = New clsDtTransaction
                        da.Fill(result)
                    End Using
                End Using
                cnn.Close()
            End Using
            Return result
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Returns a filled DataTable object from the Transaction table in the database</summary>
    ''' <remarks>Note that column names are surrounded in "[" "]" in order to support special 
    ''' characters in the column names such as spaces (e.g. column name "This Is A Column").</remarks>
    Friend Shared Function GetDataTable(ByVal intTransactionNumber As System.Int32) As clsDtTransaction
        Try
            Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], " & _
                                   "[SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], " & _
                                   "[RecallType], [MRSUploaded] FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber"
            Dim result As clsDtTransaction
            Using cnn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSql, cnn)
                    cmd.CommandTimeout = 15
                    ' AddWithValue infers an int parameter from the Int32 argument. A transaction
                    ' number with no matching row returns an empty table.
                    cmd.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
                    Using da As New SqlDataAdapter(cmd)
                        result = New clsDtTransaction
                        da.Fill(result)
                    End Using
                End Using
                cnn.Close()
            End Using
            Return result
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Returns a filled DataTable object from the Transaction table in the database</summary>
    ''' <remarks>Note that column names are surrounded in "[" "]" in order to support special 
    ''' characters in the column names such as spaces (e.g. column name "This Is A Column").</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intTransactionNumber As System.Int32) As clsDtTransaction
        ' The rows are filtered on a single transaction number, so strOrderBy only orders the rows
        ' that share that number.
        Try
            Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], " & _
                                   "[SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], " & _
                                   "[RecallType], [MRSUploaded] FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber" & _
                                   " ORDER BY " & strOrderBy
            Dim result As clsDtTransaction
            Using cnn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSql, cnn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
                    Using da As New SqlDataAdapter(cmd)
                        result = New clsDtTransaction
                        da.Fill(result)
                    End Using
                End Using
                cnn.Close()
            End Using
            Return result
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Returns a filled DataSet object from the Transaction table in the database</summary>
    ''' <remarks>Note that column names are surrounded in "[" "]" in order to support special 
    ''' characters in the column names such as spaces (e.g. column name "This Is A Column").</remarks>
    Friend Shared Function GetDataSet() As clsDsTransaction
        ' There is no filter, so every row in [Transaction] is returned.
        Try
            Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], " & _
                                   "[SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], " & _
                                   "[RecallType], [MRSUploaded] FROM [Transaction]"
            Dim result As clsDsTransaction
            Using cnn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSql, cnn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        result = New clsDsTransaction
                        ' Rows go into the data set's table named "Transaction". If the data set
                        ' has no table of that name, Fill adds one.
                        da.Fill(result, "Transaction")
                    End Using
                End Using
                cnn.Close()
            End Using
            Return result
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Returns a filled DataSet object from the Transaction table in the database</summary>
    ''' <remarks>Note that column names are surrounded in "[" "]" in order to support special 
    ''' characters in the column names such as spaces (e.g. column name "This Is A Column").</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTransaction
        Try
            ' strOrderBy follows FROM directly because this query has no WHERE clause.
            Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], " & _
                                   "[SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], " & _
                                   "[RecallType], [MRSUploaded] FROM [Transaction] ORDER BY " & strOrderBy
            Dim result As clsDsTransaction
            Using cnn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSql, cnn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        result = New clsDsTransaction
                        da.Fill(result, "Transaction")
                    End Using
                End Using
                cnn.Close()
            End Using
            Return result
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Returns a filled DataSet object from the Transaction table in the database using the specified query parameters</summary>
    ''' <remarks>Note that column names are surrounded in "[" "]" in order to support special 
    ''' characters in the column names such as spaces (e.g. column name "This Is A Column").</remarks>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction
        ' This exact-match filter is built the same way as in GetDataTableSort but has no ORDER
        ' BY, and the rows fill the data set's "Transaction" table.
        Try
            Dim aryParamStrings As New List(Of String)
            Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], " & _
                                   "[SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], " & _
                                   "[RecallType], [MRSUploaded] FROM [Transaction]"
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                ' Unlike the Like variants, string values here are compared with "=", so "%" and
                ' "_" in them are matched literally.
                aryParamStrings.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next
            If aryParamStrings.Count > 0 Then
                strSql &= " WHERE " & Join(aryParamStrings.ToArray, " AND ")
            End If
            Dim result As clsDsTransaction
            Using cnn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSql, cnn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        result = New clsDsTransaction
                        da.Fill(result, "Transaction")
                    End Using
                End Using
                cnn.Close()
            End Using
            Return result
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Returns a filled DataSet object from the Transaction table in the database using the specified query parameters</summary>
    ''' <remarks>Note that column names are surrounded in "[" "]" in order to support special 
    ''' characters in the column names such as spaces (e.g. column name "This Is A Column").</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction
        ' This is the data set counterpart of GetDataTableSort, with the same parameter naming and
        ' ordering rules.
        Try
            Dim aryParamStrings As New List(Of String)
            Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], " & _
                                   "[SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], " & _
                                   "[RecallType], [MRSUploaded] FROM [Transaction]"
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                aryParamStrings.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next
            If aryParamStrings.Count > 0 Then
                strSql &= " WHERE " & Join(aryParamStrings.ToArray, " AND ")
            End If
            strSql &= " ORDER BY " & strOrderBy
            Dim result As clsDsTransaction
            Using cnn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSql, cnn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        result = New clsDsTransaction
                        da.Fill(result, "Transaction")
                    End Using
                End Using
                cnn.Close()
            End Using
            Return result
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Returns a filled DataSet object from the Transaction table in the database using the specified query parameters</summary>
    ''' <remarks>Note that column names are surrounded in "[" "]" in order to support special 
    ''' characters in the column names such as spaces (e.g. column name "This Is A Column").</remarks>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction
        ' This is the data set counterpart of GetDataTableLike; only String values are matched
        ' with LIKE.
        Try
            Dim aryParamStrings As New List(Of String)
            Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], " & _
                                   "[SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], " & _
                                   "[RecallType], [MRSUploaded] FROM [Transaction]"
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                If TypeOf spParameter.Value Is String Then
                    aryParamStrings.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    aryParamStrings.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next
            If aryParamStrings.Count > 0 Then
                strSql &= " WHERE " & Join(aryParamStrings.ToArray, " AND ")
            End If
            Dim result As clsDsTransaction
            Using cnn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSql, cnn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        result = New clsDsTransaction
                        da.Fill(result, "Transaction")
                    End Using
                End Using
                cnn.Close()
            End Using
            Return result
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Returns a filled DataSet object from the Transaction table in the database using the specified query parameters</summary>
    ''' <remarks>Note that column names are surrounded in "[" "]" in order to support special 
    ''' characters in the column names such as spaces (e.g. column name "This Is A Column").</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction
        ' This is the data set counterpart of GetDataTableLikeSort; the WHERE clause is built
        ' before ORDER BY is appended.
        Try
            Dim aryParamStrings As New List(Of String)
            Dim strSql As String = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], " & _
                                   "[SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], " & _
                                   "[RecallType], [MRSUploaded] FROM [Transaction]"
            For Each spParameter As SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                If TypeOf spParameter.Value Is String Then
                    aryParamStrings.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    aryParamStrings.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next
            If aryParamStrings.Count > 0 Then
                strSql &= " WHERE " & Join(aryParamStrings.ToArray, " AND ")
            End If
            strSql &= " ORDER BY " & strOrderBy
            Dim result As clsDsTransaction
            Using cnn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnn.Open()
                Using cmd As New SqlCommand(strSql, cnn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        result = New clsDsTransaction
                        da.Fill(result, "Transaction")
                    End Using
                End Using
                cnn.Close()
            End Using
            Return result
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & ex.Message, ex)
        End Try
    End Function
End Class
