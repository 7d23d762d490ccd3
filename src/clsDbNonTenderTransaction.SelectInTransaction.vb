' Read-only query helpers for the NonTenderTransaction table that run on a connection and
' transaction supplied by the caller, so their reads take part in that caller's unit of work.
' Every function selects the same nine columns. Some add a WHERE clause built from SqlParameter
' names, some add an ORDER BY text, and some do both. The results are filled through a
' SqlDataAdapter into a typed row, table or dataset. Any failure comes back as an
' ApplicationException that wraps the original error, except a ThreadAbortException, which passes
' through with its own type. The functions share no state, so they can be called in any order.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNonTenderTransaction

#Region " Methods "

#Region " GetDataRow "

    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction, _
                                      ByVal ParamArray aspParams() As SqlParameter _
                                      ) As clsDrNonTenderTransaction
        ' Starts as Nothing so that a query matching no rows returns Nothing rather than an empty
        ' row.
        Dim drNonTenderTransaction As clsDrNonTenderTransaction = Nothing

        Try
            Dim alWhereClause As New Generic.List(Of String)
            Dim strSql As String = _
                "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"
            For Each spSqlParameter As SqlParameter In aspParams
                ' The '@' is required because the same name serves both as the SQL placeholder
                ' and, once stripped, as the column name. This exception is itself caught below
                ' and wrapped again.
                If Not spSqlParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                                "Parameter name missing leading '@'. Parameter: " _
                                & spSqlParameter.ParameterName)
                End If
                ' Only a value typed String takes the LIKE branch, so % and _ inside it act as
                ' wildcards. A DBNull or Nothing value falls to "=", and "=" never matches a NULL
                ' column in SQL.
                If TypeOf spSqlParameter.Value Is String Then
                    ' Trim strips '@' from both ends, so "@StoreID" becomes "[StoreID]" while the
                    ' placeholder keeps the original "@StoreID".
                    alWhereClause.Add("[" & spSqlParameter.ParameterName.Trim( _
                        New Char() {"@"}) & "] LIKE " & spSqlParameter.ParameterName)
                Else
                    alWhereClause.Add("[" & spSqlParameter.ParameterName.Trim( _
                        New Char() {"@"}) & "] = " & spSqlParameter.ParameterName)
                End If
            Next
            If alWhereClause.Count > 0 Then
                ' Clauses are joined with AND, so a row must satisfy every parameter. "WHERE" is
                ' added only when at least one parameter was given.
                strSql &= " WHERE " & Join(alWhereClause.ToArray(), " AND ")
            End If

            Using cmSql As New SqlCommand(strSql, scConnection, stTransaction)
                ' The limit is 15 seconds for the query to run, after which SqlCommand throws and
                ' the catch below wraps the error.
                cmSql.CommandTimeout = 15
                ' The parameters now belong to this command's collection, and ADO.NET lets a
                ' SqlParameter sit in only one collection at a time. The same instances therefore
                ' can't be handed to another command.
                cmSql.Parameters.AddRange(aspParams)
                Using daData As New SqlDataAdapter(cmSql)
                    Using dtData As New clsDtNonTenderTransaction
                        daData.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            ' The cast relies on the typed table yielding
                            ' clsDrNonTenderTransaction rows. If it does not, the resulting
                            ' InvalidCastException is wrapped by the catch below.
                            drNonTenderTransaction = DirectCast(dtData.Rows(0), clsDrNonTenderTransaction)
                        End If
                    End Using
                End Using
            End Using
        Catch exThreadAbortException As System.Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort keeps its type instead of becoming an
            ' ApplicationException in the next catch.
            Throw
        Catch exException As Exception
            ' The original exception is kept as InnerException, and its message is appended, so
            ' callers can still see the SQL error text.
            Throw New ApplicationException( _
                "clsDbNonTenderTransaction.GetDataRow: Error retrieving data" _
                & " from table ""NonTenderTransaction"": " _
                & exException.Message, exException)
        End Try

        Return drNonTenderTransaction
    End Function

    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction, _
                                      ByVal intID As Integer _
                                      ) As clsDrNonTenderTransaction
        Dim drNonTenderTransaction As clsDrNonTenderTransaction = Nothing

        Try
            Dim strSql As String = _
                "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction] WHERE [ID] = @ID"
            Using cmSql As New SqlCommand(strSql, scConnection, stTransaction)
                cmSql.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                cmSql.Parameters.AddWithValue("@ID", intID)
                Using daData As New SqlDataAdapter(cmSql)
                    Using dtData As New clsDtNonTenderTransaction
                        daData.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            ' Only row 0 is kept. If several rows shared the ID, the rest would be
                            ' dropped silently.
                            drNonTenderTransaction = DirectCast(dtData.Rows(0), clsDrNonTenderTransaction)
                        End If
                    End Using
                End Using
            End Using
        Catch exThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException( _
                "clsDbNonTenderTransaction.GetDataRow: Error retrieving data" _
                & " from table ""NonTenderTransaction"": " _
                & exException.Message, exException)
        End Try

        Return drNonTenderTransaction
    End Function

#End Region

#Region " GetDataTable "

    ''' <summary>
    ''' Reads every row of the table into a new typed table. When the table holds no rows, an empty
    ''' table is returned, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction _
                                        ) As clsDtNonTenderTransaction
        ' Left unassigned on purpose: each path that reaches the Return has either assigned it
        ' inside the Try or thrown.
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction
        Try
            Dim strSql As String = _
                "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"
            Using cmSql As New SqlCommand(strSql, scConnection, stTransaction)
                cmSql.CommandTimeout = 15
                Using daData As New SqlDataAdapter(cmSql)
                    ' The table is created without a Using, so it outlives this method and the
                    ' caller owns it.
                    dtNonTenderTransaction = New clsDtNonTenderTransaction
                    daData.Fill(dtNonTenderTransaction)
                End Using
            End Using
        Catch exThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException( _
                "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" _
                & " from table ""NonTenderTransaction"": " _
                & exException.Message, exException)
        End Try

        Return dtNonTenderTransaction
    End Function

    ''' <summary>
    ''' Same as the unfiltered GetDataTable, but strOrderBy is pasted as raw SQL after "ORDER BY".
    ''' It must therefore be a valid column list such as "[Time] DESC, [ID]". An empty string leaves
    ''' a bare "ORDER BY", which fails on the server and comes back wrapped.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction _
                                            ) As clsDtNonTenderTransaction
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction
        Try
            Dim strSql As String = _
                "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction] ORDER BY " & strOrderBy
            Using cmSql As New SqlCommand(strSql, scConnection, stTransaction)
                cmSql.CommandTimeout = 15
                Using daData As New SqlDataAdapter(cmSql)
                    dtNonTenderTransaction = New clsDtNonTenderTransaction
                    daData.Fill(dtNonTenderTransaction)
                End Using
            End Using
        Catch exThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException( _
                "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" _
                & " from table ""NonTenderTransaction"": " _
                & exException.Message, exException)
        End Try

        Return dtNonTenderTransaction
    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                       ByVal ParamArray aspParams() As SqlParameter _
                                       ) As clsDtNonTenderTransaction
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction
        Try
            Dim alWhereClause As New Generic.List(Of String)
            Dim strSql As String = _
                "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"
            For Each spSqlParameter As SqlParameter In aspParams
                If Not spSqlParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                                "Parameter name missing leading '@'. Parameter: " _
                                & spSqlParameter.ParameterName)
                End If
                ' Each clause pairs the column named by the stripped parameter name with the
                ' parameter itself. A name that is not a real column gives a server error, which
                ' is then wrapped.
                alWhereClause.Add("[" & spSqlParameter.ParameterName.Trim( _
                    New Char() {"@"}) & "] = " & spSqlParameter.ParameterName)
            Next
            If alWhereClause.Count > 0 Then
                strSql &= " WHERE " & Join(alWhereClause.ToArray(), " AND ")
            End If

            Using cmSql As New SqlCommand(strSql, scConnection, stTransaction)
                cmSql.CommandTimeout = 15
                ' The same parameter objects that named the columns supply the values, so names
                ' and values cannot drift apart.
                cmSql.Parameters.AddRange(aspParams)
                Using daData As New SqlDataAdapter(cmSql)
                    dtNonTenderTransaction = New clsDtNonTenderTransaction
                    daData.Fill(dtNonTenderTransaction)
                End Using
            End Using
        Catch exThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException( _
                "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" _
                & " from table ""NonTenderTransaction"": " _
                & exException.Message, exException)
        End Try

        Return dtNonTenderTransaction
    End Function

    ''' <summary>
    ''' Combines the equality filter of GetDataTable with the raw ORDER BY text of GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                        ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                       ByVal ParamArray aspParams() As SqlParameter _
                                       ) As clsDtNonTenderTransaction
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction
        Try
            Dim alWhereClause As New Generic.List(Of String)
            Dim strSql As String = _
                "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"
            For Each spSqlParameter As SqlParameter In aspParams
                If Not spSqlParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                                "Parameter name missing leading '@'. Parameter: " _
                                & spSqlParameter.ParameterName)
                End If
                alWhereClause.Add("[" & spSqlParameter.ParameterName.Trim( _
                    New Char() {"@"}) & "] = " & spSqlParameter.ParameterName)
            Next
            If alWhereClause.Count > 0 Then
                strSql &= " WHERE " & Join(alWhereClause.ToArray(), " AND ")
            End If
            ' ORDER BY has to come after the optional WHERE, since SQL requires that order. It is
            ' appended whether or not any filter was built.
            strSql &= " ORDER BY " & strOrderBy

            Using cmSql As New SqlCommand(strSql, scConnection, stTransaction)
                cmSql.CommandTimeout = 15
                cmSql.Parameters.AddRange(aspParams)
                Using daData As New SqlDataAdapter(cmSql)
                    dtNonTenderTransaction = New clsDtNonTenderTransaction
                    daData.Fill(dtNonTenderTransaction)
                End Using
            End Using
        Catch exThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException( _
                "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" _
                & " from table ""NonTenderTransaction"": " _
                & exException.Message, exException)
        End Try

        Return dtNonTenderTransaction
    End Function

    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
                                       ByVal stTransaction As SqlTransaction, _
                                       ByVal ParamArray aspParams() As SqlParameter _
                                       ) As clsDtNonTenderTransaction
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction
        Try
            Dim alWhereClause As New Generic.List(Of String)
            Dim strSql As String = _
                "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"
            For Each spSqlParameter As SqlParameter In aspParams
                If Not spSqlParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                                "Parameter name missing leading '@'. Parameter: " _
                                & spSqlParameter.ParameterName)
                End If
                ' The choice between LIKE and = depends on the runtime type of Value, not on the
                ' parameter's SqlDbType.
                If TypeOf spSqlParameter.Value Is String Then
                    alWhereClause.Add("[" & spSqlParameter.ParameterName.Trim( _
                        New Char() {"@"}) & "] LIKE " & spSqlParameter.ParameterName)
                Else
                    alWhereClause.Add("[" & spSqlParameter.ParameterName.Trim( _
                        New Char() {"@"}) & "] = " & spSqlParameter.ParameterName)
                End If
            Next
            If alWhereClause.Count > 0 Then
                strSql &= " WHERE " & Join(alWhereClause.ToArray(), " AND ")
            End If

            Using cmSql As New SqlCommand(strSql, scConnection, stTransaction)
                cmSql.CommandTimeout = 15
                cmSql.Parameters.AddRange(aspParams)
                Using daData As New SqlDataAdapter(cmSql)
                    dtNonTenderTransaction = New clsDtNonTenderTransaction
                    daData.Fill(dtNonTenderTransaction)
                End Using
            End Using
        Catch exThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException( _
                "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" _
                & " from table ""NonTenderTransaction"": " _
                & exException.Message, exException)
        End Try

        Return dtNonTenderTransaction
    End Function

    ''' <summary>
    ''' Like-filtered table sorted by strOrderBy. The WHERE is built first and the ORDER BY text is
    ''' appended after it.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
                                       ByVal scConnection As SqlConnection, _
                                       ByVal stTransaction As SqlTransaction, _
                                       ByVal ParamArray aspParams() As SqlParameter _
                                       ) As clsDtNonTenderTransaction
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction
        Try
            Dim alWhereClause As New Generic.List(Of String)
            Dim strSql As String = _
                "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"
            For Each spSqlParameter As SqlParameter In aspParams
                If Not spSqlParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                                "Parameter name missing leading '@'. Parameter: " _
                                & spSqlParameter.ParameterName)
                End If
                ' As in the other Like variants, only a String value turns into a LIKE comparison.
                If TypeOf spSqlParameter.Value Is String Then
                    alWhereClause.Add("[" & spSqlParameter.ParameterName.Trim( _
                        New Char() {"@"}) & "] LIKE " & spSqlParameter.ParameterName)
                Else
                    alWhereClause.Add("[" & spSqlParameter.ParameterName.Trim( _
                        New Char() {"@"}) & "] = " & spSqlParameter.ParameterName)
                End If
            Next
            If alWhereClause.Count > 0 Then
                strSql &= " WHERE " & Join(alWhereClause.ToArray(), " AND ")
            End If
            ' strOrderBy is concatenated as raw SQL and is not parameterised, so it must already
            ' be valid ORDER BY text.
            strSql &= " ORDER BY " & strOrderBy

            Using cmSql As New SqlCommand(strSql, scConnection, stTransaction)
                cmSql.CommandTimeout = 15
                cmSql.Parameters.AddRange(aspParams)
                Using daData As New SqlDataAdapter(cmSql)
                    dtNonTenderTransaction = New clsDtNonTenderTransaction
                    daData.Fill(dtNonTenderTransaction)
                End Using
            End Using
        Catch exThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException( _
                "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" _
                & " from table ""NonTenderTransaction"": " _
                & exException.Message, exException)
        End Try

        Return dtNonTenderTransaction
    End Function

    ''' <summary>
    ''' Returns the rows whose ID equals intID as a table. The table is empty, not Nothing, when no
    ''' row matches, unlike GetDataRow.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                       ByVal intID As Integer _
                                       ) As clsDtNonTenderTransaction
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction
        Try
            Dim strSql As String = _
                "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction] WHERE [ID] = @ID"
            Using cmSql As New SqlCommand(strSql, scConnection, stTransaction)
                cmSql.CommandTimeout = 15
                cmSql.Parameters.AddWithValue("@ID", intID)
                Using daData As New SqlDataAdapter(cmSql)
                    dtNonTenderTransaction = New clsDtNonTenderTransaction
                    daData.Fill(dtNonTenderTransaction)
                End Using
            End Using
        Catch exThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException( _
                "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" _
                & " from table ""NonTenderTransaction"": " _
                & exException.Message, exException)
        End Try

        Return dtNonTenderTransaction
    End Function

    ''' <summary>
    ''' ID lookup with an ORDER BY. The sort only matters when more than one row comes back for that
    ''' ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction, _
                                           ByVal intID As Integer _
                                           ) As clsDtNonTenderTransaction
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction
        Try
            ' The ORDER BY text follows the fixed WHERE here, so the order of the clauses is kept
            ' without any extra building logic.
            Dim strSql As String = _
                "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using cmSql As New SqlCommand(strSql, scConnection, stTransaction)
                cmSql.CommandTimeout = 15
                cmSql.Parameters.AddWithValue("@ID", intID)
                Using daData As New SqlDataAdapter(cmSql)
                    dtNonTenderTransaction = New clsDtNonTenderTransaction
                    daData.Fill(dtNonTenderTransaction)
                End Using
            End Using
        Catch exThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException( _
                "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" _
                & " from table ""NonTenderTransaction"": " _
                & exException.Message, exException)
        End Try

        Return dtNonTenderTransaction
    End Function

#End Region

#Region " GetDataSet "

    ''' <summary>
    ''' Fills every row into a new typed dataset rather than a bare table, for callers that need the
    ''' dataset container.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                       ByVal stTransaction As SqlTransaction _
                                       ) As clsDsNonTenderTransaction
        Dim dsNonTenderTransaction As clsDsNonTenderTransaction
        Try
            Dim strSql As String = _
                "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"
            Using cmSql As New SqlCommand(strSql, scConnection, stTransaction)
                cmSql.CommandTimeout = 15
                Using daData As New SqlDataAdapter(cmSql)
                    dsNonTenderTransaction = New clsDsNonTenderTransaction
                    ' Rows are filled into the dataset table named "NonTenderTransaction". The
                    ' adapter creates that table if the dataset does not already have one by that
                    ' name.
                    daData.Fill(dsNonTenderTransaction, "NonTenderTransaction")
                End Using
            End Using
        Catch exThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            Throw New ApplicationException( _
                "clsDbNonTenderTransaction.GetDataSet: Error retrieving data" _
                & " from table ""NonTenderTransaction"": " _
                & exException.Message, exException)
        End Try

        Return dsNonTenderTransaction
    End Function

    ''' <summary>
    ''' Dataset version of GetDataTableSort: all rows, sorted by the raw strOrderBy text, filled
    ''' into the table named "NonTenderTransaction".
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction _
                                            ) As clsDsNonTenderTransaction
        Dim dsNonTenderTransaction As clsDsNonTenderTransaction
        Try
            Dim strSql As String = _
                "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction] ORDER BY " & strOrderBy
            Using cmSql As New SqlCommand(strSql, scConnection, stTransaction)
                cmSql.CommandTimeout = 15
                Using daData As New SqlDataAdapter(cmSql)
                    dsNonTenderTransaction = New clsDsNonTenderTransaction
                    ' The same table name as GetDataSet is used, so callers find the sorted rows
                    ' in the same place.
                    daData.Fill(dsNonTenderTransaction, "NonTenderTransaction")
                End Using
            End Using
        Catch exThreadAbortException As System.Threading.ThreadAbortException
            Throw
        Catch exException As Exception
            ' As in GetDataSet, the inner exception is kept, and the message names the method
            ' group rather than the sort variant.
            Throw New ApplicationException( _
                "clsDbNonTenderTransaction.GetDataSet: Error retrieving data" _
                & " from table ""NonTenderTransaction"": " _
                & exException.Message, exException)
        End Try

        Return dsNonTenderTransaction
    End Function

#End Region

#End Region
    
End Class
