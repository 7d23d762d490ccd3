' Reads rows of the AccountReceivable table over a SqlConnection supplied by the caller and
' returns them in typed containers. Single-table results go into clsDtAccountReceivable; the rest
' go into clsDsAccountReceivable under the table name "AccountReceivable". Each query method
' selects the same eleven columns and differs only in how it filters and sorts: by one ID bound as
' @ID, by a ParamArray of SqlParameters whose names become column conditions joined with AND
' (optionally LIKE for string values), or by ORDER BY text appended after IsSafeOrderBy accepts
' it. Every query method sets a 15 second timeout, disposes its command and adapter, and wraps any
' failure except ThreadAbortException in an ApplicationException.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccountReceivable
    ''' <summary>
    ''' Returns a strongly typed datatable filtered like the requested fields
    '''   and sorted by strOrderBy.
    ''' </summary>
    ''' <param name="strOrderBy">Sorting expression for the query</param>
    ''' <param name="scConnection">Current SQL connection</param>
    ''' <param name="aspParams">Filtering parameters</param>
    Friend Shared Function GetDataTableLikeSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDtAccountReceivable
        ' The parameters carry both the columns to filter on and the values to filter by. The
        ' filter is built before the sort text is checked, so a parameter name without "@" is
        ' reported ahead of a bad sort expression.
        Try
            ' Holds one condition per parameter, in the order the parameters were passed; the
            ' conditions are later joined with AND.
            Dim lst As New List(Of String)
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
            ' Each parameter name must be a column name with a leading "@", so "@StoreID" becomes
            ' a condition on [StoreID]. A name without the "@" raises an exception before any SQL
            ' reaches the server.
            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                            & spParam.ParameterName)
                End If
                ' String values are compared with LIKE, so the value may carry % and _ wildcards.
                ' For example, "@TransactionNumber" set to "10%" gives "[TransactionNumber] LIKE
                ' @TransactionNumber", which matches every number starting with 10. Any other
                ' value, including Nothing or DBNull, is not a String and takes the = branch.
                If TypeOf (spParam.Value) Is String Then
                    ' Trim strips "@" from both ends of the name, so only the bare column name
                    ' goes inside the brackets while the full name stays as the placeholder.
                    lst.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) _
                        & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values get an exact match; Integer 3 passed as "@StoreID" yields
                    ' "[StoreID] = @StoreID".
                    lst.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) _
                        & "] = " & spParam.ParameterName)
                End If
            Next
            ' With no parameters the list stays empty, no WHERE clause is added, and every row of
            ' the table is returned, sorted.
            If lst.Count > 0 Then
                ' Passing @StoreID and @Type yields " WHERE [StoreID] = @StoreID AND [Type] =
                ' @Type", so a row must satisfy every condition.
                strSql &= " WHERE " & String.Join(" AND ", lst.ToArray)
            End If
            ' The sort text is pasted into the SQL rather than bound as a parameter, so it must
            ' pass IsSafeOrderBy first. The exception raised here is caught by the general handler
            ' below and reaches the caller nested inside another ApplicationException.
            If Not IsSafeOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' ORDER BY has to follow the WHERE clause in SQL, which is why the sort is appended
            ' only after the filter.
            strSql &= " ORDER BY " & strOrderBy

            ' The connection belongs to the caller and is not disposed here. SqlDataAdapter.Fill
            ' opens it if it is closed and closes it again afterwards; an already open connection
            ' is left open.
            Using scmCmd As New SqlCommand(strSql, scConnection)
                ' The timeout is in seconds and applies to this command only.
                scmCmd.CommandTimeout = 15
                ' The caller's SqlParameter objects are attached to this command as they are. A
                ' SqlParameter can belong to only one parameter collection at a time, so pass
                ' fresh parameter objects on each call.
                scmCmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCmd)
                    Dim dt As New clsDtAccountReceivable
                    ' Fill adds the result rows to the typed table, matching result columns to the
                    ' table's columns by name.
                    sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch threadAbort As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as it is, so the general handler below never wraps
            ' it.
            Throw
        Catch ex As Exception
            ' All other failures, both the validation errors above and SQL or connection errors,
            ' are wrapped with the table name. The original exception is kept as InnerException.
            Throw New ApplicationException( _
                "clsDbAccountReceivable.GetDataTable: Error retrieving data " _
                    & "from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer) As clsDtAccountReceivable
        ' Returns a typed table with the rows whose ID equals intID, or an empty table when none
        ' match.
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
            Using scmCmd As New SqlCommand(strSql, scConnection)
                scmCmd.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int and the ID is never part of the SQL text.
                scmCmd.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCmd)
                    Dim dt As New clsDtAccountReceivable
                    ' An empty result still returns a table instance, never Nothing.
                    sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch threadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbAccountReceivable.GetDataTable: Error retrieving data " _
                    & "from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer) As clsDtAccountReceivable
        ' This is the same ID query with a sort appended. Here the sort text is checked before the
        ' SQL string is built, because nothing else in this method can fail first.
        Try
            If Not IsSafeOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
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
                "WHERE [ID] = @ID" & _
                " ORDER BY " & strOrderBy

            Using scmCmd As New SqlCommand(strSql, scConnection)
                scmCmd.CommandTimeout = 15
                ' Only @ID is bound; the sort text is already embedded in strSql.
                scmCmd.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCmd)
                    Dim dt As New clsDtAccountReceivable
                    sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch threadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbAccountReceivable.GetDataTable: Error retrieving data " _
                    & "from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection) As clsDsAccountReceivable
        ' Loads the whole table with no filter and no ORDER BY, so row order is whatever the
        ' server returns.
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
            Using scmCmd As New SqlCommand(strSql, scConnection)
                scmCmd.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmCmd)
                    Dim ds As New clsDsAccountReceivable
                    ' Naming the source table makes Fill load the rows into the dataset's
                    ' AccountReceivable table rather than a table with the default name.
                    sdaAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch threadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
               "clsDbAccountReceivable.GetDataSet: Error retrieving data " _
                  & "from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection) As clsDsAccountReceivable
        ' Loads the whole table sorted by strOrderBy; the check runs before the query text exists.
        Try
            If Not IsSafeOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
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
                "FROM [AccountReceivable]" & _
                " ORDER BY " & strOrderBy

            Using scmCmd As New SqlCommand(strSql, scConnection)
                scmCmd.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmCmd)
                    Dim ds As New clsDsAccountReceivable
                    ' Rows go into the AccountReceivable table of the dataset, the same target
                    ' used by every dataset method in this class.
                    sdaAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch threadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
               "clsDbAccountReceivable.GetDataSet: Error retrieving data " _
                  & "from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountReceivable
        ' Unlike the LIKE variants, every parameter becomes an exact = condition whatever its
        ' value type, so a string such as "10%" is compared literally, percent sign included.
        Try
            Dim lst As New List(Of String)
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
            ' A parameter name without the leading "@" aborts the query here, before any command
            ' is created.
            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                            & spParam.ParameterName)
                End If
                ' "@CustomerID" becomes "[CustomerID] = @CustomerID"; the bracketed column name
                ' comes from the parameter name, not from a fixed list.
                lst.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) _
                    & "] = " & spParam.ParameterName)
            Next
            ' An empty ParamArray leaves out the WHERE clause and returns every row.
            If lst.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", lst.ToArray)
            End If

            Using scmCmd As New SqlCommand(strSql, scConnection)
                scmCmd.CommandTimeout = 15
                ' The parameter objects are attached to this command directly, so each call needs
                ' its own parameter instances.
                scmCmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCmd)
                    Dim ds As New clsDsAccountReceivable
                    sdaAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch threadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbAccountReceivable.GetDataSet: Error retrieving data " _
                    & "from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountReceivable
        ' Uses the same exact-match filter as the parameter overload of GetDataSet and adds the
        ' checked sort. Parameter names are checked before the sort text.
        Try
            Dim lst As New List(Of String)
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
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                            & spParam.ParameterName)
                End If
                ' Every parameter value, strings included, is matched with =.
                lst.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) _
                    & "] = " & spParam.ParameterName)
            Next
            If lst.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", lst.ToArray)
            End If
            ' The sort check runs only after the filter has been built, so a bad parameter name is
            ' reported first.
            If Not IsSafeOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' Appended last because ORDER BY must come after WHERE.
            strSql &= " ORDER BY " & strOrderBy

            Using scmCmd As New SqlCommand(strSql, scConnection)
                scmCmd.CommandTimeout = 15
                scmCmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCmd)
                    Dim ds As New clsDsAccountReceivable
                    sdaAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch threadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbAccountReceivable.GetDataSet: Error retrieving data " _
                    & "from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSetLike( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountReceivable
        ' This is the dataset counterpart of the LIKE filter in GetDataTableLikeSort, without a
        ' sort: string values use LIKE and all other values use =.
        Try
            Dim lst As New List(Of String)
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
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                            & spParam.ParameterName)
                End If
                ' A string value without % or _ works as an exact match under LIKE. A value such
                ' as "A%" matches every entry that begins with "A".
                If TypeOf (spParam.Value) Is String Then
                    lst.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) _
                        & "] LIKE " & spParam.ParameterName)
                Else
                    lst.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) _
                        & "] = " & spParam.ParameterName)
                End If
            Next
            ' With no parameters the whole table is returned.
            If lst.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", lst.ToArray)
            End If

            Using scmCmd As New SqlCommand(strSql, scConnection)
                scmCmd.CommandTimeout = 15
                scmCmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCmd)
                    Dim ds As New clsDsAccountReceivable
                    sdaAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch threadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbAccountReceivable.GetDataSet: Error retrieving data " _
                    & "from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetDataSetLikeSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountReceivable
        ' This is the dataset counterpart of GetDataTableLikeSort, with the same LIKE-or-= choice
        ' per value and the same order of checks: parameter names first, then the sort text.
        Try
            Dim lst As New List(Of String)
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
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                            & spParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on the parameter's declared
                ' SqlDbType.
                If TypeOf (spParam.Value) Is String Then
                    lst.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) _
                        & "] LIKE " & spParam.ParameterName)
                Else
                    lst.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) _
                        & "] = " & spParam.ParameterName)
                End If
            Next
            If lst.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", lst.ToArray)
            End If
            ' The text must pass IsSafeOrderBy, because it goes into the SQL unbound.
            If Not IsSafeOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            strSql &= " ORDER BY " & strOrderBy

            Using scmCmd As New SqlCommand(strSql, scConnection)
                scmCmd.CommandTimeout = 15
                ' The bound values come only from these parameters; the column names and operators
                ' are already fixed in strSql.
                scmCmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCmd)
                    Dim ds As New clsDsAccountReceivable
                    sdaAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch threadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbAccountReceivable.GetDataSet: Error retrieving data " _
                    & "from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer) As clsDsAccountReceivable
        ' Returns a dataset whose AccountReceivable table holds the rows with the given ID; the
        ' table is empty when none match.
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
            Using scmCmd As New SqlCommand(strSql, scConnection)
                scmCmd.CommandTimeout = 15
                ' The ID is bound as a typed parameter, never concatenated into the SQL.
                scmCmd.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCmd)
                    Dim ds As New clsDsAccountReceivable
                    sdaAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch threadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbAccountReceivable.GetDataSet: Error retrieving data " _
                    & "from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer) As clsDsAccountReceivable
        ' Checks the sort text before composing the single-ID query with its ORDER BY.
        Try
            If Not IsSafeOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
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
                "WHERE [ID] = @ID" & _
                " ORDER BY " & strOrderBy

            Using scmCmd As New SqlCommand(strSql, scConnection)
                scmCmd.CommandTimeout = 15
                ' @ID is the only bound value; the sort text is part of strSql.
                scmCmd.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCmd)
                    Dim ds As New clsDsAccountReceivable
                    sdaAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch threadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbAccountReceivable.GetDataSet: Error retrieving data " _
                    & "from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Retrieves a record given the primary key.</summary>
    ''' <param name="scConnection">A connection to the catalogue</param>
    ''' <param name="intID">The requested record</param>
    Friend Shared Function GetRecord( _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Integer) As clsDsAccountReceivable
        ' Runs the same query as the ID overload of GetDataSet; only the method name in the error
        ' message differs. Callers should check the row count of the AccountReceivable table,
        ' since it is zero when the ID does not exist.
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
            Using scmCmd As New SqlCommand(strSql, scConnection)
                scmCmd.CommandTimeout = 15
                ' The Integer argument is bound as @ID, so any value, including zero or a negative
                ' number, is simply a lookup that may return no rows.
                scmCmd.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCmd)
                    Dim ds As New clsDsAccountReceivable
                    sdaAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch threadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
               "clsDbAccountReceivable.GetRecord: Error retrieving data " _
                  & "from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function

#Region " GetRecord(SqlConnection, <fields>) "

    ''' <summary>Retrieves a record given a list of parameters.</summary>
    ''' <param name="scConnection">A connection to the catalogue</param>
    ''' <param name="aspParams">The query parameters</param>
    Friend Shared Function GetRecord( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountReceivable
        ' Every parameter becomes an exact = condition joined with AND. Nothing limits the result
        ' to one row, so every row matching all conditions is returned, and every row when no
        ' parameters are given.
        Try
            Dim lst As New List(Of String)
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
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                            & spParam.ParameterName)
                End If
                ' "@Type" becomes "[Type] = @Type"; the column name is taken from the parameter
                ' name with its "@" trimmed.
                lst.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) _
                    & "] = " & spParam.ParameterName)
            Next
            If lst.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", lst.ToArray)
            End If

            Using scmCmd As New SqlCommand(strSql, scConnection)
                scmCmd.CommandTimeout = 15
                ' The same parameter objects that shaped the WHERE clause supply the bound values,
                ' so every name in the text has a matching parameter.
                scmCmd.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCmd)
                    Dim ds As New clsDsAccountReceivable
                    sdaAdapter.Fill(ds, "AccountReceivable")
                    Return ds
                End Using
            End Using
        Catch threadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The exception message uses the GetRecord prefix, which tells its failures apart from
            ' those of GetDataSet.
            Throw New ApplicationException( _
                "clsDbAccountReceivable.GetRecord: Error retrieving data " _
                    & "from table ""AccountReceivable"": " & ex.Message, ex)
        End Try
    End Function
#End Region

    ''' <summary>Checks that a sort expression holds only column names, separators and sort directions.</summary>
    Private Shared Function IsSafeOrderBy(ByVal strOrderBy As String) As Boolean
        ' Nothing is accepted without any character checks.
        If strOrderBy Is Nothing Then Return True
        ' Every character must be a letter, digit, whitespace, or one of [ ] _ , . so "[Date]
        ' DESC, [ID]" passes, while "Balance-1" fails at "-". Quotes, semicolons and parentheses
        ' are always rejected. Char.IsLetterOrDigit accepts Unicode letters and digits, not only
        ' ASCII.
        For Each c As Char In strOrderBy
            If Not (Char.IsLetterOrDigit(c) OrElse Char.IsWhiteSpace(c) _
                OrElse "[]_,.".IndexOf(c) >= 0) Then
                ' Any single character outside the allowed set rejects the whole expression.
                Return False
            End If
        Next
        ' Reached when every character passed the check. An empty string also ends here and is
        ' accepted.
        Return True
    End Function

End Class
