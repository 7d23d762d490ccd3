' Reads and deletes rows of the AccountReceivable table through SqlClient. Every select method
' issues the same eleven-column SELECT and may add two further clauses. One is a WHERE built from
' an ID or from the names of caller-supplied parameters. The other is an ORDER BY whose text
' CheckOrderBy vets first. Each runs with a 15-second timeout on the caller's connection and
' transaction and fills a typed table or data set. Any failure other than a thread abort is
' rethrown as an ApplicationException that keeps the original as its inner exception.
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbAccountReceivable

    ''' <summary>
    ''' Guards the only piece of SQL that is pasted in rather than parameterised. The whole string
    ''' must be a comma-separated list of the eleven selected column names, each optionally in
    ''' square brackets and optionally followed by whitespace and ASC or DESC. Matching ignores
    ''' case. For example "Balance desc, [ID]" passes, while "Balance - 1", an empty string and an
    ''' all-blank string fail because at least one column is required.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        Const strColumn As String = "\[?(ID|StoreID|CustomerID|Date|DueDate|OriginalAmount|TransactionNumber|Type|Balance|DBTimeStamp|ValneVikInvoiceNumber)\]?(\s+(ASC|DESC))?"
        ' Nothing is rejected here explicitly rather than handed to Regex.IsMatch, which would
        ' throw its own argument exception. Rejection in both cases is an ApplicationException
        ' that quotes the text.
        If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*" & strColumn & "(\s*,\s*" & strColumn & ")*\s*$", RegexOptions.IgnoreCase) Then
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If
        ' Returns the input unchanged, so callers append exactly the accepted text after ORDER BY.
        Return strOrderBy
    End Function

    ''' <summary>
    ''' Loads the rows whose ID equals intID into a new typed table. If no row matches, the table
    ''' comes back empty rather than Nothing. If scConnection is closed, the adapter's Fill opens it
    ''' and closes it again. stTransaction may be Nothing, but if given it must belong to
    ''' scConnection.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDtAccountReceivable
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable] WHERE [ID] = @ID"
            Using scCmdSql As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCmdSql.CommandTimeout = 15  '15 seconds
                ' AddWithValue infers the parameter type from the Integer argument, so @ID is sent
                ' as an int.
                scCmdSql.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCmdSql)
                    Dim dt As New clsDtAccountReceivable()
                    ' Fill adds rows to the typed table's own columns. A column in the result that
                    ' the typed table lacks would be added by the adapter's default missing-schema
                    ' handling.
                    sdaDataAdapter.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            '.NET's way of aborting threads. Just re-throw it and let it do it's thing.
            Throw
        Catch ex As Exception
            ' Keeps the SqlException or other cause as InnerException, so callers can still
            ' inspect the server error.
            Throw New ApplicationException("clsDbAccountReceivable.GetDataTable: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same single-ID lookup as GetDataTable, followed by an ORDER BY. An order string that
    ''' CheckOrderBy rejects throws inside the Try. It therefore reaches the caller wrapped a second
    ''' time by the Catch below, with the sort message nested in the outer text.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDtAccountReceivable
        Try
            ' CheckOrderBy runs while the string is built, so a bad sort order fails before any
            ' command or round trip is made.
            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCmdSql As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCmdSql.CommandTimeout = 15  '15 seconds
                scCmdSql.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCmdSql)
                    Dim dt As New clsDtAccountReceivable()
                    sdaDataAdapter.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            '.NET's way of aborting threads. Just re-throw it and let it do it's thing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataTable: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row of the table with no filter, so the result size grows with the table. The
    ''' 15-second timeout applies to the whole read.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsAccountReceivable
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
            Using scCmdSql As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCmdSql.CommandTimeout = 15  '15 seconds
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCmdSql)
                    Dim ds As New clsDsAccountReceivable()
                    ' Naming the source table maps the result onto the data set's table called
                    ' AccountReceivable; Fill creates that table if the data set lacks it.
                    sdaDataAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            '.NET's way of aborting threads. Just re-throw it and let it do it's thing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataSet: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Whole-table read sorted by the vetted order string, for example "DueDate ASC, ID" yields
    ''' "... FROM [AccountReceivable] ORDER BY DueDate ASC, ID".
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsAccountReceivable
        Try
            ' The ORDER BY text is not parameterised, which is why it goes through CheckOrderBy
            ' first.
            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable] ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCmdSql As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCmdSql.CommandTimeout = 15  '15 seconds
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCmdSql)
                    Dim ds As New clsDsAccountReceivable()
                    sdaDataAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            '.NET's way of aborting threads. Just re-throw it and let it do it's thing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataSet: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsAccountReceivable
        Try
            Dim listParamNames As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Rejects any name without a leading '@' before any SQL is built, since the same
                ' name must appear verbatim as the placeholder in the clause.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes '@' from both ends of the name. The bracketed remainder is pasted
                ' into the SQL as a column name, and the value itself travels only as a parameter.
                listParamNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If listParamNames.Count > 0 Then
                ' The conditions are joined with AND, so a row must satisfy every parameter. Two
                ' parameters with the same name would declare the same variable twice and be
                ' refused by SQL Server.
                strSQL &= " WHERE " & Join(listParamNames.ToArray(), " AND ")
            End If
            Using scCmdSql As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCmdSql.CommandTimeout = 15  '15 seconds
                ' The caller's own SqlParameter objects are attached to this command's collection.
                ' A SqlParameter can belong to only one collection, so the same instances cannot
                ' be added to another command afterwards; callers should create fresh parameters
                ' per call.
                scCmdSql.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCmdSql)
                    Dim ds As New clsDsAccountReceivable()
                    sdaDataAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            '.NET's way of aborting threads. Just re-throw it and let it do it's thing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataSet: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsAccountReceivable
        Try
            Dim listParamNames As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                listParamNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If listParamNames.Count > 0 Then
                strSQL &= " WHERE " & Join(listParamNames.ToArray(), " AND ")
            End If
            ' ORDER BY must follow the WHERE clause, so it is appended only after the filter is
            ' complete. With no parameters it directly follows the table name.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCmdSql As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCmdSql.CommandTimeout = 15  '15 seconds
                scCmdSql.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCmdSql)
                    Dim ds As New clsDsAccountReceivable()
                    sdaDataAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            '.NET's way of aborting threads. Just re-throw it and let it do it's thing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataSet: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsAccountReceivable
        Try
            Dim listParamNames As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The choice depends on the runtime type of Value, not on the parameter's declared
                ' SqlDbType. Numbers, dates, DBNull and Nothing all fall through to "=".
                If TypeOf (spParam.Value) Is String Then
                    listParamNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    listParamNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If listParamNames.Count > 0 Then
                strSQL &= " WHERE " & Join(listParamNames.ToArray(), " AND ")
            End If
            Using scCmdSql As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCmdSql.CommandTimeout = 15  '15 seconds
                scCmdSql.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCmdSql)
                    Dim ds As New clsDsAccountReceivable()
                    sdaDataAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            '.NET's way of aborting threads. Just re-throw it and let it do it's thing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataSet: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE-for-strings filter of GetDataSetLike with a vetted ORDER BY appended after
    ''' the WHERE clause. An invalid order string is caught and wrapped like any other failure.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsAccountReceivable
        Try
            Dim listParamNames As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf (spParam.Value) Is String Then
                    listParamNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    listParamNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If listParamNames.Count > 0 Then
                strSQL &= " WHERE " & Join(listParamNames.ToArray(), " AND ")
            End If
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCmdSql As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCmdSql.CommandTimeout = 15  '15 seconds
                scCmdSql.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCmdSql)
                    Dim ds As New clsDsAccountReceivable()
                    sdaDataAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            '.NET's way of aborting threads. Just re-throw it and let it do it's thing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataSet: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Data-set form of the single-ID lookup. It fills the data set's AccountReceivable table with
    ''' the matching rows, or leaves it empty when none match.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsAccountReceivable
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable] WHERE [ID] = @ID"
            Using scCmdSql As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCmdSql.CommandTimeout = 15  '15 seconds
                scCmdSql.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCmdSql)
                    Dim ds As New clsDsAccountReceivable()
                    sdaDataAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            '.NET's way of aborting threads. Just re-throw it and let it do it's thing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataSet: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Issues the same ID query as the ID overload of GetDataSet and returns a data set too.
    ''' Nothing here checks that exactly one row came back, so callers must handle an empty table.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsAccountReceivable
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable] WHERE [ID] = @ID"
            Using scCmdSql As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCmdSql.CommandTimeout = 15  '15 seconds
                scCmdSql.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCmdSql)
                    Dim ds As New clsDsAccountReceivable()
                    sdaDataAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            '.NET's way of aborting threads. Just re-throw it and let it do it's thing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetRecord: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same name-to-column equality filter as the parameterised GetDataSet, with the same '@' rule
    ''' and AND joining. Nothing limits the result to one row, and with no parameters the whole
    ''' table is returned.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsAccountReceivable
        Try
            Dim listParamNames As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                listParamNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If listParamNames.Count > 0 Then
                strSQL &= " WHERE " & Join(listParamNames.ToArray(), " AND ")
            End If
            Using scCmdSql As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCmdSql.CommandTimeout = 15  '15 seconds
                scCmdSql.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCmdSql)
                    Dim ds As New clsDsAccountReceivable()
                    sdaDataAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            '.NET's way of aborting threads. Just re-throw it and let it do it's thing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetRecord: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' LIKE-for-strings filter as in GetDataSetLike, returned through the GetRecord naming. The
    ''' result may hold any number of rows.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsAccountReceivable
        Try
            Dim listParamNames As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf (spParam.Value) Is String Then
                    listParamNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    listParamNames.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If listParamNames.Count > 0 Then
                strSQL &= " WHERE " & Join(listParamNames.ToArray(), " AND ")
            End If
            Using scCmdSql As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCmdSql.CommandTimeout = 15  '15 seconds
                scCmdSql.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCmdSql)
                    Dim ds As New clsDsAccountReceivable()
                    sdaDataAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            '.NET's way of aborting threads. Just re-throw it and let it do it's thing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetRecord: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Opens its own connection from Settings.RmsConnectionString, so the delete runs outside any
    ''' caller transaction and commits on its own. The rows-affected count is discarded, so an ID
    ''' that does not exist passes silently.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)
        Try
            Dim strSQL As String = "DELETE FROM [AccountReceivable] WHERE [ID] = @ID"
            ' The Using block closes and disposes the connection even when ExecuteNonQuery throws.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCmdSql As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCmdSql.CommandTimeout = 15  '15 seconds
                    scCmdSql.Parameters.AddWithValue("@ID", intID)
                    ' ExecuteNonQuery's return value, the number of rows deleted, is ignored.
                    scCmdSql.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            '.NET's way of aborting threads. Just re-throw it and let it do it's thing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.Delete: Error deleting data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the caller's connection, which must already be open because ExecuteNonQuery does not
    ''' open it. No transaction is attached to the command. SqlClient therefore rejects the call if
    ''' the connection has an active local transaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer)
        Try
            Dim strSQL As String = "DELETE FROM [AccountReceivable] WHERE [ID] = @ID"
            ' The command is built without a transaction argument, unlike the select methods,
            ' which all take stTransaction.
            Using scCmdSql As New SqlClient.SqlCommand(strSQL, scConnection)
                scCmdSql.CommandTimeout = 15  '15 seconds
                scCmdSql.Parameters.AddWithValue("@ID", intID)
                scCmdSql.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            '.NET's way of aborting threads. Just re-throw it and let it do it's thing.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.Delete: Error deleting data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Sub

End Class
