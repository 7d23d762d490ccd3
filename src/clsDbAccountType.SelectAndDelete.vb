' Reads and deletes rows of the AccountType table through SqlClient, with every SELECT built from
' one fixed column list plus an optional WHERE and ORDER BY. Values always travel as SqlParameter
' objects. The only caller text spliced into the SQL is parameter names and sort clauses, and both
' are checked against the column whitelist in IsAccountTypeColumn before use, either directly or
' through CheckOrderBy. The select methods run on the caller's connection and transaction and
' return a typed dataset or data table filled by a SqlDataAdapter, while the delete methods run a
' single DELETE by ID. Every select and delete method wraps failures in an ApplicationException
' that keeps the inner error, except for thread aborts.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccountType

    ''' <summary>
    ''' Whitelist of the table's columns, in the same order as every SELECT list below. A column
    ''' added to the table and its queries must also be added here, or filters and sorts on it are
    ''' rejected.
    ''' </summary>
    Private Shared ReadOnly mastrAccountTypeColumns() As String = {"ID", "Description", "DateDueType", "GracePeriod", "MinimumFinanceCharge", "AnnualInterestRate", "ApplyFinanceChargesOnFinanceCharges", "MinimumPayment", "DBTimeStamp", "Code", "HQID"}

    ''' <summary>
    ''' Uses a case-insensitive ordinal match, so "description" and "DESCRIPTION" both pass. Square
    ''' brackets or a leading '@' must be stripped by the caller before asking.
    ''' </summary>
    Private Shared Function IsAccountTypeColumn(ByVal strName As String) As Boolean
        Return Array.Exists(mastrAccountTypeColumns, Function(strColumn) String.Equals(strColumn, strName, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' Validates a comma-separated sort clause and returns it unchanged for splicing after ORDER
    ''' BY. Each item must be one column name, optionally in square brackets, followed by nothing or
    ''' by ASC or DESC in any case. For "Description DESC, [ID]" the items split into
    ''' ["Description","DESC"] and ["[ID]"]; both pass, so the text is returned. "Description DESC
    ''' NULLS" has three words and "Name" is not a column, so both throw.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Splitting on commas gives one item per sort key. An empty string, or a trailing comma,
        ' leaves an item with zero words, and that item is rejected.
        For Each strPart As String In strOrderBy.Split(","c)
            ' RemoveEmptyEntries lets several spaces separate the column and the direction without
            ' producing empty words.
            Dim astrWords() As String = strPart.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            ' Trim strips every '[' and ']' at either end before the whitelist check, so "[Code]"
            ' is checked as "Code".
            If astrWords.Length < 1 OrElse astrWords.Length > 2 OrElse Not IsAccountTypeColumn(astrWords(0).Trim("["c, "]"c)) OrElse _
                (astrWords.Length = 2 AndAlso Not (String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase))) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
        Next
        ' The caller's own string is returned, not a rebuilt clause, so its spacing and bracketing
        ' reach the SQL as written.
        Return strOrderBy
    End Function

#Region "Table Load Methods"

#Region "GetDataTable"

    ''' <summary>
    ''' Returns the rows whose ID equals intID as a typed data table, ordered by the validated
    ''' strOrderBy. A Nothing or invalid sort clause fails inside the Try, so it reaches the caller
    ''' as the wrapped ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtAccountType
        Try
            ' The ORDER BY text is validated while this string is built, so an invalid clause
            ' throws before any command is created.
            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] " & _
                "FROM [AccountType] " & _
                "WHERE [ID] = @ID " & _
                "ORDER BY " & CheckOrderBy(strOrderBy)

            ' The command is tied to the caller's connection and transaction. stTransaction may be
            ' Nothing when the connection has no pending local transaction, but it must be that
            ' transaction when one is pending.
            Using aCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' The timeout is in seconds; a slower query raises a SqlException that the Catch
                ' below wraps.
                aCommand.CommandTimeout = 15
                ' AddWithValue infers an integer type from intID, so the ID goes to the server as
                ' a typed parameter rather than as text in the statement.
                aCommand.Parameters.AddWithValue("@ID", intID)

                Using aAdapter As New SqlClient.SqlDataAdapter(aCommand)
                    Dim aDataTable As New clsDtAccountType
                    ' Fill opens the connection if it is closed and closes it again afterwards,
                    ' but leaves an already open connection open.
                    aAdapter.Fill(aDataTable)
                    Return aDataTable
                End Using
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            ' The abort is rethrown as it is, so it is not wrapped and reported as a data error
            ' like the other failures.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException and its message is appended, so
            ' callers see both this context and the server's error.
            Throw New ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetDataSet"

    ''' <summary>
    ''' Loads the whole AccountType table, unfiltered and in whatever order the server returns, into
    ''' a new typed dataset.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsAccountType
        Try
            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] " & _
                "FROM [AccountType]"

            Using aCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                aCommand.CommandTimeout = 15

                Using aAdapter As New SqlClient.SqlDataAdapter(aCommand)
                    Dim aDataSet As New clsDsAccountType
                    ' Rows go into the dataset table named "AccountType", the same name every
                    ' dataset loader here uses, so callers read all results the same way.
                    aAdapter.Fill(aDataSet, "AccountType")
                    Return aDataSet
                End Using
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same as the unfiltered loader, but the whole table is sorted by a clause that CheckOrderBy
    ''' has accepted.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsAccountType
        Try
            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] " & _
                "FROM [AccountType] " & _
                "ORDER BY " & CheckOrderBy(strOrderBy)

            Using aCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                aCommand.CommandTimeout = 15

                Using aAdapter As New SqlClient.SqlDataAdapter(aCommand)
                    Dim aDataSet As New clsDsAccountType
                    aAdapter.Fill(aDataSet, "AccountType")
                    Return aDataSet
                End Using
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType
        Try
            ' Collects one condition per parameter. They are joined only after every name has
            ' passed both checks, so one bad name stops the query before it runs.
            Dim lstFields As New List(Of String)

            Dim strSqlStatement As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] " & _
                "FROM [AccountType]"

            For Each aspParam As SqlParameter In aspParams
                ' The name is checked before it is spliced into the SQL text, because it serves
                ' both as the bracketed column and as the placeholder.
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                ' Trim removes every leading and trailing '@', and what remains must be a
                ' whitelisted column.
                If Not IsAccountTypeColumn(aspParam.ParameterName.Trim("@"c)) Then Throw New ApplicationException("Parameter name is not a column. Parameter: " & aspParam.ParameterName)
                lstFields.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
            Next

            ' Skipping WHERE when the list is empty keeps the statement valid for a call with no
            ' parameters.
            If lstFields.Count > 0 Then
                ' Join is the Visual Basic string function; with one condition it returns that
                ' condition alone, with no AND.
                strSqlStatement &= " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            Using aCommand As New SqlClient.SqlCommand(strSqlStatement, scConnection, stTransaction)
                aCommand.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached, so their values and types
                ' are what the server compares against the placeholders built above.
                aCommand.Parameters.AddRange(aspParams)

                Using aAdapter As New SqlClient.SqlDataAdapter(aCommand)
                    Dim aDataSet As New clsDsAccountType
                    aAdapter.Fill(aDataSet, "AccountType")
                    Return aDataSet
                End Using
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Applies the equality filter of the parameter-array GetDataSet, followed by a validated ORDER
    ''' BY. A bad parameter name or sort clause throws before any command is executed.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType
        Try
            Dim lstFields As New List(Of String)

            Dim strSqlStatement As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] " & _
                "FROM [AccountType]"

            For Each aspParam As SqlParameter In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                If Not IsAccountTypeColumn(aspParam.ParameterName.Trim("@"c)) Then Throw New ApplicationException("Parameter name is not a column. Parameter: " & aspParam.ParameterName)
                lstFields.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
            Next

            If lstFields.Count > 0 Then
                strSqlStatement &= " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            ' ORDER BY is appended after the optional WHERE, since SQL requires that order.
            strSqlStatement &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using aCommand As New SqlClient.SqlCommand(strSqlStatement, scConnection, stTransaction)
                aCommand.CommandTimeout = 15
                aCommand.Parameters.AddRange(aspParams)

                Using aAdapter As New SqlClient.SqlDataAdapter(aCommand)
                    Dim aDataSet As New clsDsAccountType
                    aAdapter.Fill(aDataSet, "AccountType")
                    Return aDataSet
                End Using
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType
        Try
            Dim lstFields As New List(Of String)

            Dim strSqlStatement As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] " & _
                "FROM [AccountType]"

            For Each aspParam As SqlParameter In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                If Not IsAccountTypeColumn(aspParam.ParameterName.Trim("@"c)) Then Throw New ApplicationException("Parameter name is not a column. Parameter: " & aspParam.ParameterName)
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType, so a numeric column given a string value is still compared with LIKE.
                If TypeOf (aspParam.Value) Is String Then
                    lstFields.Add("[" & aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName)
                Else
                    lstFields.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
                End If
            Next

            If lstFields.Count > 0 Then
                strSqlStatement &= " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            Using aCommand As New SqlClient.SqlCommand(strSqlStatement, scConnection, stTransaction)
                aCommand.CommandTimeout = 15
                aCommand.Parameters.AddRange(aspParams)

                Using aAdapter As New SqlClient.SqlDataAdapter(aCommand)
                    Dim aDataSet As New clsDsAccountType
                    aAdapter.Fill(aDataSet, "AccountType")
                    Return aDataSet
                End Using
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE-or-equality filter of GetDataSetLike with a validated ORDER BY placed
    ''' after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType
        Try
            Dim lstFields As New List(Of String)

            Dim strSqlStatement As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] " & _
                "FROM [AccountType]"

            For Each aspParam As SqlParameter In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                If Not IsAccountTypeColumn(aspParam.ParameterName.Trim("@"c)) Then Throw New ApplicationException("Parameter name is not a column. Parameter: " & aspParam.ParameterName)
                If TypeOf (aspParam.Value) Is String Then
                    lstFields.Add("[" & aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName)
                Else
                    lstFields.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
                End If
            Next

            If lstFields.Count > 0 Then
                strSqlStatement &= " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            ' The sort clause is checked only after every parameter has passed, so a bad parameter
            ' name is reported ahead of a bad sort clause.
            strSqlStatement &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using aCommand As New SqlClient.SqlCommand(strSqlStatement, scConnection, stTransaction)
                aCommand.CommandTimeout = 15
                aCommand.Parameters.AddRange(aspParams)

                Using aAdapter As New SqlClient.SqlDataAdapter(aCommand)
                    Dim aDataSet As New clsDsAccountType
                    aAdapter.Fill(aDataSet, "AccountType")
                    Return aDataSet
                End Using
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Loads the rows whose ID equals intID into a dataset. It runs the same query as GetRecord by
    ''' ID, and only the method name in its error text differs.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsAccountType
        Try
            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] " & _
                "FROM [AccountType] " & _
                "WHERE [ID] = @ID"

            Using aCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                aCommand.CommandTimeout = 15
                aCommand.Parameters.AddWithValue("@ID", intID)

                Using aAdapter As New SqlClient.SqlDataAdapter(aCommand)
                    Dim aDataSet As New clsDsAccountType
                    aAdapter.Fill(aDataSet, "AccountType")
                    Return aDataSet
                End Using
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetRecord"

    ''' <summary>
    ''' Returns a dataset with the rows whose ID equals intID. An ID with no matching row gives a
    ''' dataset with no rows rather than an error.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsAccountType
        Try
            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] " & _
                "FROM [AccountType] " & _
                "WHERE [ID] = @ID"

            Using aCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                aCommand.CommandTimeout = 15
                aCommand.Parameters.AddWithValue("@ID", intID)

                Using aAdapter As New SqlClient.SqlDataAdapter(aCommand)
                    Dim aDataSet As New clsDsAccountType
                    aAdapter.Fill(aDataSet, "AccountType")
                    Return aDataSet
                End Using
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetRecord: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the same equality filter over whitelisted columns as the parameter-array GetDataSet.
    ''' Nothing limits the result to one row, and with no parameters it holds the whole table.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType
        Try
            Dim lstFields As New List(Of String)

            Dim strSqlStatement As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] " & _
                "FROM [AccountType]"

            For Each aspParam As SqlParameter In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                If Not IsAccountTypeColumn(aspParam.ParameterName.Trim("@"c)) Then Throw New ApplicationException("Parameter name is not a column. Parameter: " & aspParam.ParameterName)
                lstFields.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
            Next

            If lstFields.Count > 0 Then
                strSqlStatement &= " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            Using aCommand As New SqlClient.SqlCommand(strSqlStatement, scConnection, stTransaction)
                aCommand.CommandTimeout = 15
                aCommand.Parameters.AddRange(aspParams)

                Using aAdapter As New SqlClient.SqlDataAdapter(aCommand)
                    Dim aDataSet As New clsDsAccountType
                    aAdapter.Fill(aDataSet, "AccountType")
                    Return aDataSet
                End Using
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetRecord: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the LIKE-or-equality filter of GetDataSetLike, with failures reported under the
    ''' GetRecord name.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType
        Try
            Dim lstFields As New List(Of String)

            Dim strSqlStatement As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] " & _
                "FROM [AccountType]"

            For Each aspParam As SqlParameter In aspParams
                If Not aspParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                If Not IsAccountTypeColumn(aspParam.ParameterName.Trim("@"c)) Then Throw New ApplicationException("Parameter name is not a column. Parameter: " & aspParam.ParameterName)
                If TypeOf (aspParam.Value) Is String Then
                    lstFields.Add("[" & aspParam.ParameterName.Trim("@"c) & "] LIKE " & aspParam.ParameterName)
                Else
                    lstFields.Add("[" & aspParam.ParameterName.Trim("@"c) & "] = " & aspParam.ParameterName)
                End If
            Next

            If lstFields.Count > 0 Then
                strSqlStatement &= " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            Using aCommand As New SqlClient.SqlCommand(strSqlStatement, scConnection, stTransaction)
                aCommand.CommandTimeout = 15
                aCommand.Parameters.AddRange(aspParams)

                Using aAdapter As New SqlClient.SqlDataAdapter(aCommand)
                    Dim aDataSet As New clsDsAccountType
                    aAdapter.Fill(aDataSet, "AccountType")
                    Return aDataSet
                End Using
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetRecord: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#End Region

#Region "Table Delete Methods"

    ''' <summary>
    ''' Deletes the row with the given ID on its own connection, made from the RmsConnectionString
    ''' setting and outside any caller transaction, so the delete takes effect at once. An ID with
    ''' no row deletes nothing and raises no error.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)
        Try
            Dim strSQL As String = "DELETE FROM [AccountType] " & _
                "WHERE [ID] = @ID"
            ' The Using block disposes the connection even when the command throws, so the
            ' explicit Close is reached only on success.
            Using aConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                aConn.Open()
                Using aCommand As New SqlClient.SqlCommand(strSQL, aConn)
                    aCommand.CommandTimeout = 15
                    aCommand.Parameters.AddWithValue("@ID", intID)
                    aCommand.ExecuteNonQuery()
                End Using
                aConn.Close()
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.Delete: Error deleting data from table ""AccountType"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes on a connection the caller owns and must already have opened, since ExecuteNonQuery
    ''' does not open it. The command carries no transaction, so this overload fails if the
    ''' connection has a pending local transaction; the overload below covers that case.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
        Try
            Dim strSQL As String = "DELETE FROM [AccountType] " & _
                "WHERE [ID] = @ID"
            Using aCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                aCommand.CommandTimeout = 15
                aCommand.Parameters.AddWithValue("@ID", intID)
                ' The affected-row count is discarded, so deleting an ID that has no row completes
                ' without error.
                aCommand.ExecuteNonQuery()
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.Delete: Error deleting data from table ""AccountType"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the DELETE inside the caller's transaction, so it becomes permanent only when that
    ''' transaction commits and is undone by a rollback. The connection must be open and must be the
    ''' one the transaction belongs to.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
        Try
            Dim strSQL As String = "DELETE FROM [AccountType] " & _
                "WHERE [ID] = @ID"
            Using aCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                aCommand.CommandTimeout = 15
                aCommand.Parameters.AddWithValue("@ID", intID)
                ' As in the other overloads, zero affected rows is not treated as a failure.
                aCommand.ExecuteNonQuery()
            End Using
        Catch ThreadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.Delete: Error deleting data from table ""AccountType"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

End Class
