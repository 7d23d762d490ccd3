' Reads rows of the AccountReceivable table into the typed classes clsDsAccountReceivable,
' clsDtAccountReceivable and clsDrAccountReceivable. Each function builds one SELECT over the same
' eleven columns and may add a WHERE clause built from the names of the SqlParameter objects
' passed in, an ORDER BY clause, or both. The query then runs through a SqlDataAdapter with a
' 15-second timeout. The "Like" functions compare string values with LIKE and all other values
' with =, while the rest use = throughout. Every function rethrows ThreadAbortException unchanged
' and wraps any other failure in an ApplicationException whose InnerException is the original
' error.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccountReceivable

    ''' <summary>
    ''' Fills a new typed dataset rather than a bare table, and runs without a transaction, so the
    ''' connection must not have a pending local transaction. With no parameters the query has no
    ''' WHERE clause and every row of the table is loaded.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountReceivable
        Dim lstrParamNames As New List(Of String)
        Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
        Try
            For Each parm As SqlParameter In aspParams
                ' The column name is taken from the parameter name, so each name must be "@"
                ' followed by an exact column name, for example "@CustomerID" for [CustomerID]. A
                ' name without the "@" is rejected before any SQL runs.
                If Not parm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
                ' Only a value whose runtime type is String gets LIKE, so a value such as "INV%"
                ' can use SQL Server wildcards. A number, date or DBNull gets =, and under default
                ' ANSI NULL handling "= NULL" matches no rows.
                If TypeOf parm.Value Is String Then
                    lstrParamNames.Add("[" & parm.ParameterName.Trim("@"c) & "] LIKE " & parm.ParameterName)
                Else
                    lstrParamNames.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
                End If
            Next
            ' Example: @CustomerID = 5 and @TransactionNumber = "INV%" give " WHERE [CustomerID] =
            ' @CustomerID AND [TransactionNumber] LIKE @TransactionNumber". The conditions are
            ' always joined with AND.
            If lstrParamNames.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstrParamNames.ToArray, " AND ")

            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' The timeout is in seconds, and it covers this single query only.
                cmdToExecute.CommandTimeout = 15
                ' SqlClient lets a parameter belong to only one command's collection, so callers
                ' should pass new SqlParameter objects on each call instead of reusing them across
                ' calls.
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daTable As New SqlDataAdapter(cmdToExecute)
                    GetRecordLike = New clsDsAccountReceivable
                    ' The rows go into the dataset's table named "AccountReceivable".
                    ' SqlDataAdapter.Fill opens a closed connection itself and closes it again
                    ' afterwards.
                    daTable.Fill(GetRecordLike, "AccountReceivable")
                End Using
            End Using
        Catch saError As Threading.ThreadAbortException
            ' A thread abort is passed on as it is, so the catch-all below does not wrap it.
            Throw
        Catch ex As Exception
            ' The inner exception is kept, so the original SQL error and its stack trace stay
            ' available to the caller.
            Throw New ApplicationException("clsDbAccountReceivable.GetRecord: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Selects the whole table without any filter and returns only the first row the adapter
    ''' delivers. It returns Nothing when the table is empty. Without an ORDER BY clause, which row
    ''' comes first is not defined.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbAccountReceivable.clsDrAccountReceivable
        GetDataRow = Nothing
        Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
        Try
            ' The command is tied to stTransaction because SqlClient requires a command on a
            ' connection with a pending local transaction to carry that transaction. Pass Nothing
            ' when there is none.
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15

                Using daTable As New SqlDataAdapter(cmdToExecute)
                    Using dtTable As New clsDtAccountReceivable
                        daTable.Fill(dtTable)
                        ' An empty result leaves the Nothing that was set at the start, so callers
                        ' must test for Nothing instead of expecting an exception.
                        If dtTable.Rows.Count > 0 Then
                            GetDataRow = dtTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch saError As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataRow: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same as the unfiltered GetDataRow, but filtered with = on every parameter, whatever its
    ''' type. A string value is therefore matched exactly, and a "%" in it is an ordinary character.
    ''' If several rows match, only the first is returned.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbAccountReceivable.clsDrAccountReceivable
        GetDataRow = Nothing
        Dim lstrParamNames As New List(Of String)
        Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
        Try
            For Each parm As SqlParameter In aspParams
                If Not parm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
                ' Example: "@ID" with value 7 gives "[ID] = @ID".
                lstrParamNames.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
            Next
            If lstrParamNames.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstrParamNames.ToArray, " AND ")

            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daTable As New SqlDataAdapter(cmdToExecute)
                    Using dtTable As New clsDtAccountReceivable
                        daTable.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            GetDataRow = dtTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch saError As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataRow: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the same filter as GetRecordLike, so string values use LIKE, but it returns only the
    ''' first matching row, or Nothing, from a query within stTransaction.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbAccountReceivable.clsDrAccountReceivable
        GetDataRowLike = Nothing
        Dim lstrParamNames As New List(Of String)
        Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
        Try
            For Each parm As SqlParameter In aspParams
                If Not parm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
                ' LIKE applies only when the value is a String at run time; a parameter with a
                ' declared SqlDbType but a non-string value still gets =.
                If TypeOf parm.Value Is String Then
                    lstrParamNames.Add("[" & parm.ParameterName.Trim("@"c) & "] LIKE " & parm.ParameterName)
                Else
                    lstrParamNames.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
                End If
            Next
            If lstrParamNames.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstrParamNames.ToArray, " AND ")

            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daTable As New SqlDataAdapter(cmdToExecute)
                    Using dtTable As New clsDtAccountReceivable
                        daTable.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            GetDataRowLike = dtTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch saError As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataRow: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Looks up a single row by its [ID] value, with the SQL text fixed and only the value passed
    ''' as a parameter.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Int32) As clsDbAccountReceivable.clsDrAccountReceivable
        GetDataRow = Nothing
        Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable] WHERE [ID] = @ID"
        Try
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as an
                ' int.
                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                Using daTable As New SqlDataAdapter(cmdToExecute)
                    Using dtTable As New clsDtAccountReceivable
                        daTable.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            GetDataRow = dtTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch saError As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataRow: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row of the table in a new typed table, with no filter and no ORDER BY. An
    ''' empty table gives a table with zero rows, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbAccountReceivable.clsDtAccountReceivable
        Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
        Try
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15

                Using daTable As New SqlDataAdapter(cmdToExecute)
                    GetDataTable = New clsDtAccountReceivable
                    ' The adapter fills the return value directly, so the caller owns and disposes
                    ' the table.
                    daTable.Fill(GetDataTable)
                End Using
            End Using
        Catch saError As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataTable: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' strOrderBy is appended verbatim as SQL text, so it must be a valid ORDER BY list such as
    ''' "[DueDate] DESC, [ID]". An empty value leaves a bare "ORDER BY ", which makes the query fail
    ''' and ends in the wrapped ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbAccountReceivable.clsDtAccountReceivable
        Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable] ORDER BY " & strOrderBy
        Try
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15

                Using daTable As New SqlDataAdapter(cmdToExecute)
                    GetDataTableSort = New clsDtAccountReceivable
                    daTable.Fill(GetDataTableSort)
                End Using
            End Using
        Catch saError As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataTable: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns all rows where every parameter's column equals its value, all joined with AND. With
    ''' no parameters it behaves like the unfiltered GetDataTable.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbAccountReceivable.clsDtAccountReceivable
        Dim lstrParamNames As New List(Of String)
        Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
        Try
            For Each parm As SqlParameter In aspParams
                If Not parm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
                ' Strings are compared with = here too, so text filters must match exactly,
                ' subject to the column's collation.
                lstrParamNames.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
            Next
            If lstrParamNames.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstrParamNames.ToArray, " AND ")

            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daTable As New SqlDataAdapter(cmdToExecute)
                    GetDataTable = New clsDtAccountReceivable
                    daTable.Fill(GetDataTable)
                End Using
            End Using
        Catch saError As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataTable: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the equality filter of GetDataTable with the verbatim ORDER BY text of
    ''' GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbAccountReceivable.clsDtAccountReceivable
        Dim lstrParamNames As New List(Of String)
        Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
        Try
            For Each parm As SqlParameter In aspParams
                If Not parm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
                lstrParamNames.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
            Next
            ' ORDER BY has to come after the WHERE clause in SQL, so it is appended only once the
            ' filter is in place.
            If lstrParamNames.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstrParamNames.ToArray, " AND ")
            strSQL = strSQL & " ORDER BY " & strOrderBy

            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daTable As New SqlDataAdapter(cmdToExecute)
                    GetDataTableSort = New clsDtAccountReceivable
                    daTable.Fill(GetDataTableSort)
                End Using
            End Using
        Catch saError As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataTable: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns all matching rows, using LIKE for string values and = for all other values, so a
    ''' caller can mix pattern filters and exact filters in one call.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbAccountReceivable.clsDtAccountReceivable
        Dim lstrParamNames As New List(Of String)
        Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
        Try
            For Each parm As SqlParameter In aspParams
                If Not parm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
                ' Example: @Type = 1 and @ValneVikInvoiceNumber = "%12" give "[Type] = @Type AND
                ' [ValneVikInvoiceNumber] LIKE @ValneVikInvoiceNumber".
                If TypeOf parm.Value Is String Then
                    lstrParamNames.Add("[" & parm.ParameterName.Trim("@"c) & "] LIKE " & parm.ParameterName)
                Else
                    lstrParamNames.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
                End If
            Next
            If lstrParamNames.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstrParamNames.ToArray, " AND ")

            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daTable As New SqlDataAdapter(cmdToExecute)
                    GetDataTableLike = New clsDtAccountReceivable
                    daTable.Fill(GetDataTableLike)
                End Using
            End Using
        Catch saError As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataTable: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The same LIKE-or-equals filter as GetDataTableLike, followed by the caller's ORDER BY text,
    ''' which is applied whether or not any filter was added.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbAccountReceivable.clsDtAccountReceivable
        Dim lstrParamNames As New List(Of String)
        Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"
        Try
            For Each parm As SqlParameter In aspParams
                If Not parm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
                If TypeOf parm.Value Is String Then
                    lstrParamNames.Add("[" & parm.ParameterName.Trim("@"c) & "] LIKE " & parm.ParameterName)
                Else
                    lstrParamNames.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
                End If
            Next
            If lstrParamNames.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstrParamNames.ToArray, " AND ")
            ' With no parameters the SQL becomes "... FROM [AccountReceivable] ORDER BY " followed
            ' by strOrderBy, which returns every row in the requested order.
            strSQL = strSQL & " ORDER BY " & strOrderBy

            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                ' The parameter names in the SQL text come from these same objects, so the
                ' placeholders and the parameters always correspond one to one.
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daTable As New SqlDataAdapter(cmdToExecute)
                    GetDataTableLikeSort = New clsDtAccountReceivable
                    ' A failure during Fill leaves the return value unassigned. It reaches the
                    ' catch below and surfaces only as the wrapped ApplicationException.
                    daTable.Fill(GetDataTableLikeSort)
                End Using
            End Using
        Catch saError As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountReceivable.GetDataTable: Error retrieving data from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

End Class
