' Reads rows of the AccountReceivable table from the database named by
' Settings.RmsConnectionString, always selecting the same eleven columns. It returns them either
' in a typed clsDtAccountReceivable table or in the AccountReceivable table of a typed
' clsDsAccountReceivable DataSet. The overloads differ only in how the WHERE and ORDER BY clauses
' are built: no filter, a single ID match, or conditions generated from caller-supplied
' SqlParameters whose names double as column names. Each method opens and disposes its own
' connection, command and adapter, so calls share no state and need no particular order. Failures
' other than a thread abort reach the caller as an ApplicationException with the original
' exception as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccountReceivable

#Region " Data Methods "

#Region " Table Data Methods "

    ''' <summary>
    ''' Returns the records in the AccountReceivable table as a typed table.
    ''' </summary>
    ''' <returns>clsDtAccountReceivable object.</returns>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtAccountReceivable
        ' Builds a filtered, sorted query from the parameters, then fills a new typed table. Each
        ' parameter name, minus its '@', must be a column of AccountReceivable. String values are
        ' matched with LIKE and any other value with equality, so a caller who wants wildcards
        ' puts them in the value, e.g. @TransactionNumber = "INV%".
        Try
            ' Holds one condition per parameter; they are joined with AND below.
            Dim aslWhere As New List(Of String)

            ' Fill maps each result column to the target table's column of the same name, so these
            ' bracketed names decide where the values land.
            Dim strSql As String = "SELECT " & _
             "[ID], " & _
             "[StoreID], " & _
             "[CustomerID], " & _
             "[Date], " & _
             "[DueDate], " & _
             "[OriginalAmount], " & _
             "[TransactionNumber], " & _
             "[Type], " & _
             "[Balance], " & _
             "[DBTimeStamp], " & _
             "[ValneVikInvoiceNumber] " & _
             "FROM [AccountReceivable]"

            ' Validation runs before any connection is opened. A name without a leading '@'
            ' throws, and because that throw sits inside the Try, the generic Catch below wraps it
            ' a second time before it reaches the caller.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ElseIf TypeOf spParam.Value Is String Then
                    ' Trim strips '@' from both ends, so "@CustomerID" becomes the column
                    ' [CustomerID] while the placeholder keeps its '@'. Only a value whose runtime
                    ' type is String takes this LIKE branch.
                    aslWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     spParam.ParameterName)

                Else
                    ' Any non-string value, e.g. an Integer StoreID of 3, gives "[StoreID] =
                    ' @StoreID".
                    aslWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                     spParam.ParameterName)

                End If
            Next
            ' With no parameters there is no WHERE and every row is returned. Two parameters
            ' @StoreID (Integer) and @TransactionNumber (String) give "WHERE [StoreID] = @StoreID
            ' AND [TransactionNumber] LIKE @TransactionNumber".
            If aslWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aslWhere.ToArray, " AND ")
            End If
            ' strOrderBy is inserted as raw SQL text, e.g. "[Date] DESC, [ID]". An empty string
            ' leaves a bare ORDER BY, which the server rejects; that surfaces as the wrapped
            ' ApplicationException.
            strSql &= " ORDER BY " & strOrderBy

            ' A fresh connection per call. The nested Using blocks dispose the adapter, the
            ' command and the connection even when Fill throws.
            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSql, sqlConn)
                    ' Fifteen seconds per command. A slower query fails with a timeout
                    ' SqlException, which the Catch below wraps.
                    sqlCmd.CommandTimeout = 15
                    ' Attaches the caller's own SqlParameter objects, which supply the values for
                    ' the placeholders written into the WHERE clause. Every placeholder has a
                    ' matching parameter because both come from the same array. A SqlParameter
                    ' already held by another command's collection is rejected here, so callers
                    ' should pass new instances on each call.
                    sqlCmd.Parameters.AddRange(aspParams)
                    Using sqlDa As New SqlDataAdapter(sqlCmd)
                        ' Assigning to the function name sets the return value. It is returned
                        ' only if Fill completes, because any exception leaves through the Catch
                        ' blocks.
                        GetDataTableLikeSort = New clsDtAccountReceivable
                        ' The connection is already open, so Fill leaves it open afterwards for
                        ' the explicit Close below.
                        sqlDa.Fill(GetDataTableLikeSort)
                    End Using
                End Using
                ' Closes the connection on the normal path; the enclosing Using still closes it
                ' when an exception skips this line.
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so that it is not turned into an
            ' ApplicationException.
            Throw

        Catch ex As Exception
            ' Every other failure is wrapped with the table name and the original message. That
            ' includes the missing-'@' check above, SQL errors caused by strOrderBy text, and
            ' timeouts.
            Throw New ApplicationException( _
             "clsDbAccountReceivable.GetDataTable: " & _
             "Error retrieving data from table ""AccountReceivable"": " & _
             ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the specified records in the AccountReceivable table as a typed table.
    ''' </summary>
    ''' <param name="intID">An Integer.</param>
    ''' <returns>clsDtAccountReceivable object.</returns>
    Friend Shared Function GetDataTable( _
     ByVal intID As Integer _
     ) As clsDtAccountReceivable
        ' Fetches the rows whose ID equals intID into a new typed table. If no row matches, the
        ' table comes back empty and no exception is raised.
        Try
            Dim strSql As String = "SELECT " & _
             "[ID], " & _
             "[StoreID], " & _
             "[CustomerID], " & _
             "[Date], " & _
             "[DueDate], " & _
             "[OriginalAmount], " & _
             "[TransactionNumber], " & _
             "[Type], " & _
             "[Balance], " & _
             "[DBTimeStamp], " & _
             "[ValneVikInvoiceNumber] " & _
             "FROM [AccountReceivable] " & _
             "WHERE [ID] = @ID"

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15

                    ' AddWithValue infers an int SQL type from the Integer argument. The value is
                    ' passed as a parameter and never spliced into the SQL text.
                    sqlCmd.Parameters.AddWithValue("@ID", intID)

                    Using sqlDa As New SqlDataAdapter(sqlCmd)
                        ' Fill with a DataTable writes straight into that table, so no DataSet or
                        ' source table name is involved.
                        GetDataTable = New clsDtAccountReceivable
                        sqlDa.Fill(GetDataTable)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAccountReceivable.GetDataTable: " & _
             "Error retrieving data from table ""AccountReceivable"": " & _
             ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the specified records in the AccountReceivable table as a typed table.
    ''' </summary>
    ''' <param name="intID">An Integer.</param>
    ''' <returns>clsDtAccountReceivable object.</returns>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal intID As Integer _
     ) As clsDtAccountReceivable
        ' Same ID filter as GetDataTable, followed by the caller's text as the ORDER BY clause.
        ' For example, strOrderBy "[Date]" yields "... WHERE [ID] = @ID ORDER BY [Date]".
        Try
            Dim strSql As String = "SELECT " & _
             "[ID], " & _
             "[StoreID], " & _
             "[CustomerID], " & _
             "[Date], " & _
             "[DueDate], " & _
             "[OriginalAmount], " & _
             "[TransactionNumber], " & _
             "[Type], " & _
             "[Balance], " & _
             "[DBTimeStamp], " & _
             "[ValneVikInvoiceNumber] " & _
             "FROM [AccountReceivable] " & _
             "WHERE [ID] = @ID " & _
             "ORDER BY " & strOrderBy

            ' Same connection, timeout and fill sequence as GetDataTable; only the SQL text
            ' differs.
            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15

                    sqlCmd.Parameters.AddWithValue("@ID", intID)

                    Using sqlDa As New SqlDataAdapter(sqlCmd)
                        GetDataTableSort = New clsDtAccountReceivable
                        sqlDa.Fill(GetDataTableSort)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAccountReceivable.GetDataTable: " & _
             "Error retrieving data from table ""AccountReceivable"": " & _
             ex.Message, ex)
        End Try
    End Function

#End Region

#Region " DataSet Data Methods "

    ''' <summary>
    ''' Returns the records in the AccountReceivable table as a typed DataSet.
    ''' </summary>
    ''' <returns>clsDsAccountReceivable object.</returns>
    Friend Shared Function GetDataSet() _
     As clsDsAccountReceivable
        ' Loads every row of the table, unfiltered and unsorted, into a new typed DataSet. A call
        ' with no arguments selects this overload rather than the ParamArray GetDataSet, because
        ' Visual Basic prefers a candidate that needs no ParamArray expansion.
        Try
            Dim strSql As String = "SELECT " & _
             "[ID], " & _
             "[StoreID], " & _
             "[CustomerID], " & _
             "[Date], " & _
             "[DueDate], " & _
             "[OriginalAmount], " & _
             "[TransactionNumber], " & _
             "[Type], " & _
             "[Balance], " & _
             "[DBTimeStamp], " & _
             "[ValneVikInvoiceNumber] " & _
             "FROM [AccountReceivable]"

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15

                    Using sqlDa As New SqlDataAdapter(sqlCmd)
                        GetDataSet = New clsDsAccountReceivable
                        ' The source table name "AccountReceivable" makes Fill put the rows into
                        ' the DataSet's table of that name; without it the adapter would use its
                        ' default name "Table".
                        sqlDa.Fill(GetDataSet, "AccountReceivable")
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAccountReceivable.GetDataSet: " & _
             "Error retrieving data from table ""AccountReceivable"": " & _
             ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the records in the AccountReceivable table as a typed DataSet.
    ''' </summary>
    ''' <returns>clsDsAccountReceivable object.</returns>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String _
     ) As clsDsAccountReceivable
        ' Same unfiltered query as GetDataSet, with the caller's ORDER BY text appended, so row
        ' order in the DataSet follows the server-side sort.
        Try
            Dim strSql As String = "SELECT " & _
             "[ID], " & _
             "[StoreID], " & _
             "[CustomerID], " & _
             "[Date], " & _
             "[DueDate], " & _
             "[OriginalAmount], " & _
             "[TransactionNumber], " & _
             "[Type], " & _
             "[Balance], " & _
             "[DBTimeStamp], " & _
             "[ValneVikInvoiceNumber] " & _
             "FROM [AccountReceivable] " & _
             "ORDER BY " & strOrderBy

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15

                    Using sqlDa As New SqlDataAdapter(sqlCmd)
                        GetDataSetSort = New clsDsAccountReceivable
                        ' Fills the DataSet's AccountReceivable table, matching the other DataSet
                        ' overloads.
                        sqlDa.Fill(GetDataSetSort, "AccountReceivable")
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAccountReceivable.GetDataSet: " & _
             "Error retrieving data from table ""AccountReceivable"": " & _
             ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the records in the AccountReceivable table as a typed DataSet.
    ''' </summary>
    ''' <returns>clsDsAccountReceivable object.</returns>
    Friend Shared Function GetDataSet( _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDsAccountReceivable
        Try
            ' Unlike GetDataSetLike, every parameter here becomes an equality test, String values
            ' included. A value such as "A%" therefore matches only the literal text "A%" and is
            ' not treated as a pattern.
            Dim aslWhere As New List(Of String)

            Dim strSql As String = "SELECT " & _
             "[ID], " & _
             "[StoreID], " & _
             "[CustomerID], " & _
             "[Date], " & _
             "[DueDate], " & _
             "[OriginalAmount], " & _
             "[TransactionNumber], " & _
             "[Type], " & _
             "[Balance], " & _
             "[DBTimeStamp], " & _
             "[ValneVikInvoiceNumber] " & _
             "FROM [AccountReceivable]"

            For Each spParam As SqlParameter In aspParams
                ' Uses the same '@' check as the LIKE variants, but there is no type test
                ' afterwards.
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                Else
                    ' For @CustomerID with value 42 this adds "[CustomerID] = @CustomerID".
                    aslWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                     spParam.ParameterName)

                End If
            Next
            If aslWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aslWhere.ToArray, " AND ")
            End If

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    ' Parameters are attached only after the SQL text is complete; their names
                    ' must match the placeholders built above.
                    sqlCmd.Parameters.AddRange(aspParams)
                    Using sqlDa As New SqlDataAdapter(sqlCmd)
                        GetDataSet = New clsDsAccountReceivable
                        sqlDa.Fill(GetDataSet, "AccountReceivable")
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAccountReceivable.GetDataSet: " & _
             "Error retrieving data from table ""AccountReceivable"": " & _
             ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the records in the AccountReceivable table as a typed DataSet.
    ''' </summary>
    ''' <returns>clsDsAccountReceivable object.</returns>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDsAccountReceivable
        ' Applies the equality filter of the ParamArray GetDataSet, then the caller's ORDER BY
        ' text. An Integer second argument selects the ID overload instead, and a call with only
        ' strOrderBy selects the unfiltered GetDataSetSort.
        Try
            Dim aslWhere As New List(Of String)

            Dim strSql As String = "SELECT " & _
             "[ID], " & _
             "[StoreID], " & _
             "[CustomerID], " & _
             "[Date], " & _
             "[DueDate], " & _
             "[OriginalAmount], " & _
             "[TransactionNumber], " & _
             "[Type], " & _
             "[Balance], " & _
             "[DBTimeStamp], " & _
             "[ValneVikInvoiceNumber] " & _
             "FROM [AccountReceivable]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                Else
                    aslWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                     spParam.ParameterName)

                End If
            Next
            If aslWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aslWhere.ToArray, " AND ")
            End If
            ' SQL requires ORDER BY after WHERE, so the sort text is appended only after the
            ' conditions.
            strSql &= " ORDER BY " & strOrderBy

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddRange(aspParams)
                    Using sqlDa As New SqlDataAdapter(sqlCmd)
                        GetDataSetSort = New clsDsAccountReceivable
                        sqlDa.Fill(GetDataSetSort, "AccountReceivable")
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAccountReceivable.GetDataSet: " & _
             "Error retrieving data from table ""AccountReceivable"": " & _
             ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the records in the AccountReceivable table as a typed DataSet.
    ''' </summary>
    ''' <returns>clsDsAccountReceivable object.</returns>
    Friend Shared Function GetDataSetLike( _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDsAccountReceivable
        ' Filters with LIKE for String-valued parameters and with equality for all others, then
        ' fills a new typed DataSet with no explicit sort.
        Try
            Dim aslWhere As New List(Of String)

            Dim strSql As String = "SELECT " & _
             "[ID], " & _
             "[StoreID], " & _
             "[CustomerID], " & _
             "[Date], " & _
             "[DueDate], " & _
             "[OriginalAmount], " & _
             "[TransactionNumber], " & _
             "[Type], " & _
             "[Balance], " & _
             "[DBTimeStamp], " & _
             "[ValneVikInvoiceNumber] " & _
             "FROM [AccountReceivable]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ElseIf TypeOf spParam.Value Is String Then
                    ' A value "10%" matches every transaction number starting with 10. Under LIKE,
                    ' '_' and '[' in a value are also pattern characters, not literals.
                    aslWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     spParam.ParameterName)

                Else
                    aslWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                     spParam.ParameterName)

                End If
            Next
            If aslWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aslWhere.ToArray, " AND ")
            End If

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    ' Attaches the same array the conditions were built from, so names and
                    ' placeholders correspond one to one.
                    sqlCmd.Parameters.AddRange(aspParams)
                    Using sqlDa As New SqlDataAdapter(sqlCmd)
                        GetDataSetLike = New clsDsAccountReceivable
                        sqlDa.Fill(GetDataSetLike, "AccountReceivable")
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAccountReceivable.GetDataSet: " & _
             "Error retrieving data from table ""AccountReceivable"": " & _
             ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the records in the AccountReceivable table as a typed DataSet.
    ''' </summary>
    ''' <returns>clsDsAccountReceivable object.</returns>
    Friend Shared Function GetDataSetLikeSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDsAccountReceivable
        ' Combines the LIKE/equality filter of GetDataSetLike with a caller-supplied ORDER BY. It
        ' builds the same SQL as GetDataTableLikeSort but fills a DataSet instead of a bare table.
        Try
            Dim aslWhere As New List(Of String)

            Dim strSql As String = "SELECT " & _
             "[ID], " & _
             "[StoreID], " & _
             "[CustomerID], " & _
             "[Date], " & _
             "[DueDate], " & _
             "[OriginalAmount], " & _
             "[TransactionNumber], " & _
             "[Type], " & _
             "[Balance], " & _
             "[DBTimeStamp], " & _
             "[ValneVikInvoiceNumber] " & _
             "FROM [AccountReceivable]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ElseIf TypeOf spParam.Value Is String Then
                    aslWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     spParam.ParameterName)

                Else
                    aslWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                     spParam.ParameterName)

                End If
            Next
            If aslWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aslWhere.ToArray, " AND ")
            End If
            ' For example, strOrderBy "[DueDate]" after one string parameter gives "... WHERE
            ' [TransactionNumber] LIKE @TransactionNumber ORDER BY [DueDate]".
            strSql &= " ORDER BY " & strOrderBy

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddRange(aspParams)
                    Using sqlDa As New SqlDataAdapter(sqlCmd)
                        GetDataSetLikeSort = New clsDsAccountReceivable
                        sqlDa.Fill(GetDataSetLikeSort, "AccountReceivable")
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAccountReceivable.GetDataSet: " & _
             "Error retrieving data from table ""AccountReceivable"": " & _
             ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the specified records in the AccountReceivable table as a typed DataSet.
    ''' </summary>
    ''' <param name="intID">An Integer.</param>
    ''' <returns>clsDsAccountReceivable object.</returns>
    Friend Shared Function GetDataSet( _
     ByVal intID As Integer _
     ) As clsDsAccountReceivable
        ' Returns the rows with the given ID in the DataSet's AccountReceivable table. An Integer
        ' argument selects this overload over the ParamArray one, because Integer has no
        ' conversion to SqlParameter.
        Try
            Dim strSql As String = "SELECT " & _
             "[ID], " & _
             "[StoreID], " & _
             "[CustomerID], " & _
             "[Date], " & _
             "[DueDate], " & _
             "[OriginalAmount], " & _
             "[TransactionNumber], " & _
             "[Type], " & _
             "[Balance], " & _
             "[DBTimeStamp], " & _
             "[ValneVikInvoiceNumber] " & _
             "FROM [AccountReceivable] " & _
             "WHERE [ID] = @ID"

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15

                    ' The @ID placeholder in the fixed SQL text is bound here; the name must match
                    ' it exactly.
                    sqlCmd.Parameters.AddWithValue("@ID", intID)

                    Using sqlDa As New SqlDataAdapter(sqlCmd)
                        GetDataSet = New clsDsAccountReceivable
                        sqlDa.Fill(GetDataSet, "AccountReceivable")
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAccountReceivable.GetDataSet: " & _
             "Error retrieving data from table ""AccountReceivable"": " & _
             ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the specified records in the AccountReceivable table as a typed DataSet.
    ''' </summary>
    ''' <param name="intID">An Integer.</param>
    ''' <returns>clsDsAccountReceivable object.</returns>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal intID As Integer _
     ) As clsDsAccountReceivable
        ' ID lookup with a caller-supplied ORDER BY, filling a DataSet; it mirrors
        ' GetDataTableSort.
        Try
            Dim strSql As String = "SELECT " & _
             "[ID], " & _
             "[StoreID], " & _
             "[CustomerID], " & _
             "[Date], " & _
             "[DueDate], " & _
             "[OriginalAmount], " & _
             "[TransactionNumber], " & _
             "[Type], " & _
             "[Balance], " & _
             "[DBTimeStamp], " & _
             "[ValneVikInvoiceNumber] " & _
             "FROM [AccountReceivable] " & _
             "WHERE [ID] = @ID " & _
             "ORDER BY " & strOrderBy

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15

                    sqlCmd.Parameters.AddWithValue("@ID", intID)

                    Using sqlDa As New SqlDataAdapter(sqlCmd)
                        GetDataSetSort = New clsDsAccountReceivable
                        sqlDa.Fill(GetDataSetSort, "AccountReceivable")
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAccountReceivable.GetDataSet: " & _
             "Error retrieving data from table ""AccountReceivable"": " & _
             ex.Message, ex)
        End Try
    End Function

#End Region

#Region " Single Record Data Methods "

    ''' <summary>
    ''' Returns a single record in the AccountReceivable table.
    ''' </summary>
    ''' <returns>clsDsAccountReceivable object.</returns>
    Friend Shared Function GetRecord( _
     ByVal intID As Integer _
     ) As clsDsAccountReceivable
        ' Runs the same ID lookup as GetDataSet(intID) and returns the whole typed DataSet rather
        ' than a row. Callers read the record from its AccountReceivable table. That table is
        ' empty when no ID matches and holds every matching row otherwise.
        Try
            Dim strSql As String = "SELECT " & _
             "[ID], " & _
             "[StoreID], " & _
             "[CustomerID], " & _
             "[Date], " & _
             "[DueDate], " & _
             "[OriginalAmount], " & _
             "[TransactionNumber], " & _
             "[Type], " & _
             "[Balance], " & _
             "[DBTimeStamp], " & _
             "[ValneVikInvoiceNumber] " & _
             "FROM [AccountReceivable] " & _
             "WHERE [ID] = @ID"

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15

                    sqlCmd.Parameters.AddWithValue("@ID", intID)

                    Using sqlDa As New SqlDataAdapter(sqlCmd)
                        GetRecord = New clsDsAccountReceivable
                        ' Fills the AccountReceivable table by name, as the other DataSet methods
                        ' do, so callers find the record in the same place.
                        sqlDa.Fill(GetRecord, "AccountReceivable")
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAccountReceivable.GetRecord: " & _
             "Error retrieving data from table ""AccountReceivable"": " & _
             ex.Message, ex)
        End Try
    End Function

#End Region

#End Region

End Class
