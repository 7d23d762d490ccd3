' Runs SELECT queries against the ARHistoryMirror table and returns the rows as a typed DataTable,
' a typed DataSet or a single typed row. Every method uses the same nine-column SELECT. The
' parameterised variants turn each SqlParameter's name into a column filter and AND the filters
' together, and the "Sort" variants append the caller's ORDER BY text. Each query uses a 15-second
' timeout and goes through a SqlDataAdapter. Failures are rethrown as ApplicationException with
' the original as InnerException, except ThreadAbortException, which passes through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbARHistoryMirror

    ''' <summary>
    ''' Builds a filter from the parameters and fills a new clsDtARHistoryMirror. Each parameter
    ''' name, minus its '@', must be a column of ARHistoryMirror, because it is placed into the SQL
    ''' as a bracketed column name. If no parameters are passed, there is no WHERE clause and every
    ''' row is returned.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtARHistoryMirror
        Try
            Dim aryWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' Both the column name and the placeholder come from ParameterName, so a name
                ' without '@' cannot serve as a placeholder. This exception is raised inside the
                ' Try, so the Catch below wraps it again and the caller sees it prefixed with the
                ' method text.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only a value whose runtime type is String gets LIKE, so a caller can pass a
                ' pattern with % or _ wildcards. A Nothing value, a DBNull value or any non-string
                ' value falls to the equality branch.
                If TypeOf spParam.Value Is String Then
                    ' Trim removes '@' from both ends of the name. For example, @RemoteARID
                    ' holding "A%" gives "[RemoteARID] LIKE @RemoteARID", and @StoreID holding 5
                    ' gives "[StoreID] = @StoreID".
                    aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Retrieve the records
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            ' Clauses are joined with " AND ", so every filter must match. Two parameters produce
            ' "WHERE [StoreID] = @StoreID AND [RemoteARID] LIKE @RemoteARID".
            If aryWhereClauses.Count > 0 Then
                strSql &= " " & _
                 "WHERE " & Join(aryWhereClauses.ToArray(), " AND ")
            End If
            Using myCommand As New SqlCommand(strSql, scConnection)
                ' CommandTimeout is in seconds, so a query that runs longer than 15 seconds fails
                ' and is reported through the Catch below.
                myCommand.CommandTimeout = 15
                ' The caller's SqlParameter objects are added as they are. A
                ' SqlParameterCollection rejects a parameter that already belongs to another
                ' command's collection, so one parameter object cannot serve two live commands at
                ' once.
                myCommand.Parameters.AddRange(aspParams)
                Using daTable As New SqlDataAdapter(myCommand)
                    Dim dt As New clsDtARHistoryMirror
                    ' Fill opens the connection if it is closed and closes it again afterwards. An
                    ' already open connection is left open. No transaction is set on the command,
                    ' so this cannot run on a connection that has a pending local transaction.
                    daTable.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Rethrown bare, so a thread abort is not turned into an ApplicationException by the
            ' general Catch below.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped, including SQL errors, timeouts and the missing-'@'
            ' check above. The original exception stays available as InnerException.
            Throw New ApplicationException( _
             "clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same filtering as GetDataTableLike, with strOrderBy placed verbatim after ORDER BY. It must
    ''' be valid SQL ORDER BY text such as "[StoreID] DESC". Empty text leaves a bare "ORDER BY",
    ''' which fails on the server and is wrapped by the Catch.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtARHistoryMirror
        Try
            Dim aryWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Retrieve the records
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            If aryWhereClauses.Count > 0 Then
                strSql &= " " & _
                 "WHERE " & Join(aryWhereClauses.ToArray(), " AND ")
            End If
            ' ORDER BY is appended after the optional WHERE clause, which is the order SQL
            ' requires, so the sort also applies when no filter parameters are passed.
            strSql &= " ORDER BY " & strOrderBy
            Using myCommand As New SqlCommand(strSql, scConnection)
                myCommand.CommandTimeout = 15
                myCommand.Parameters.AddRange(aspParams)
                Using daTable As New SqlDataAdapter(myCommand)
                    Dim dt As New clsDtARHistoryMirror
                    daTable.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbARHistoryMirror.GetDataTable: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row of ARHistoryMirror, unfiltered and in no stated order, inside a new
    ''' clsDsARHistoryMirror.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsARHistoryMirror
        Try
            ' Retrieve the records
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            Using myCommand As New SqlCommand(strSql, scConnection)
                myCommand.CommandTimeout = 15
                Using daTable As New SqlDataAdapter(myCommand)
                    Dim ds As New clsDsARHistoryMirror
                    ' Rows go into the DataSet table named "ARHistoryMirror". Fill creates a table
                    ' by that name if the DataSet has none, so the name here must match the typed
                    ' table for the rows to land in it.
                    daTable.Fill(ds, "ARHistoryMirror")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Unfiltered like the parameterless GetDataSet, but the SQL ends with " ORDER BY " and
    ''' strOrderBy, which is inserted verbatim and must name existing columns or expressions.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsARHistoryMirror
        Try
            ' Retrieve the records
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror] ORDER BY " & strOrderBy
            Using myCommand As New SqlCommand(strSql, scConnection)
                myCommand.CommandTimeout = 15
                Using daTable As New SqlDataAdapter(myCommand)
                    Dim ds As New clsDsARHistoryMirror
                    daTable.Fill(ds, "ARHistoryMirror")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Unlike the Like variants, every parameter becomes an exact "=" comparison, whatever the
    ''' runtime type of its value. With an empty parameter array it behaves like the parameterless
    ''' overload.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsARHistoryMirror
        Try
            Dim aryWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' String values are also compared with "=", so % and _ in a value are matched as
                ' literal characters rather than as wildcards.
                aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Retrieve the records
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            If aryWhereClauses.Count > 0 Then
                strSql &= " " & _
                 "WHERE " & Join(aryWhereClauses.ToArray(), " AND ")
            End If
            Using myCommand As New SqlCommand(strSql, scConnection)
                myCommand.CommandTimeout = 15
                myCommand.Parameters.AddRange(aspParams)
                Using daTable As New SqlDataAdapter(myCommand)
                    Dim ds As New clsDsARHistoryMirror
                    daTable.Fill(ds, "ARHistoryMirror")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Exact-match filtering as in GetDataSet with parameters, then the caller's ORDER BY text.
    ''' Passing no parameters gives a sorted, unfiltered result, the same as the parameterless
    ''' GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsARHistoryMirror
        Try
            Dim aryWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Retrieve the records
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            If aryWhereClauses.Count > 0 Then
                strSql &= " " & _
                 "WHERE " & Join(aryWhereClauses.ToArray(), " AND ")
            End If
            ' The sort text is concatenated after the WHERE clause. Parameters in aspParams cannot
            ' be referenced from it unless their names also appear in the filter, since all of
            ' them are added to the command anyway.
            strSql &= " ORDER BY " & strOrderBy
            Using myCommand As New SqlCommand(strSql, scConnection)
                myCommand.CommandTimeout = 15
                myCommand.Parameters.AddRange(aspParams)
                Using daTable As New SqlDataAdapter(myCommand)
                    Dim ds As New clsDsARHistoryMirror
                    daTable.Fill(ds, "ARHistoryMirror")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' DataSet counterpart of GetDataTableLike. String-valued parameters use LIKE and all other
    ''' values use "=". The result is filled into the "ARHistoryMirror" table of a new
    ''' clsDsARHistoryMirror.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsARHistoryMirror
        Try
            Dim aryWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Retrieve the records
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            If aryWhereClauses.Count > 0 Then
                strSql &= " " & _
                 "WHERE " & Join(aryWhereClauses.ToArray(), " AND ")
            End If
            Using myCommand As New SqlCommand(strSql, scConnection)
                myCommand.CommandTimeout = 15
                myCommand.Parameters.AddRange(aspParams)
                Using daTable As New SqlDataAdapter(myCommand)
                    Dim ds As New clsDsARHistoryMirror
                    daTable.Fill(ds, "ARHistoryMirror")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE/= filtering of GetDataSetLike with the verbatim ORDER BY text of the Sort
    ''' variants, and returns the rows in a new clsDsARHistoryMirror.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsARHistoryMirror
        Try
            Dim aryWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Retrieve the records
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            If aryWhereClauses.Count > 0 Then
                strSql &= " " & _
                 "WHERE " & Join(aryWhereClauses.ToArray(), " AND ")
            End If
            strSql &= " ORDER BY " & strOrderBy
            Using myCommand As New SqlCommand(strSql, scConnection)
                myCommand.CommandTimeout = 15
                myCommand.Parameters.AddRange(aspParams)
                Using daTable As New SqlDataAdapter(myCommand)
                    Dim ds As New clsDsARHistoryMirror
                    daTable.Fill(ds, "ARHistoryMirror")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbARHistoryMirror.GetDataSet: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Despite the name, this returns a DataSet holding every row of the table, not a single
    ''' record. Its body is identical to the parameterless GetDataSet apart from the method name in
    ''' the error text.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection) As clsDsARHistoryMirror
        Try
            ' Retrieve the records
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            Using myCommand As New SqlCommand(strSql, scConnection)
                myCommand.CommandTimeout = 15
                Using daTable As New SqlDataAdapter(myCommand)
                    Dim ds As New clsDsARHistoryMirror
                    daTable.Fill(ds, "ARHistoryMirror")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbARHistoryMirror.GetRecord: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same exact-match filtering and result as GetDataSet with parameters. Whether one row or many
    ''' come back depends only on whether the filter columns identify a unique row.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsARHistoryMirror
        Try
            Dim aryWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Retrieve the records
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            If aryWhereClauses.Count > 0 Then
                strSql &= " " & _
                 "WHERE " & Join(aryWhereClauses.ToArray(), " AND ")
            End If
            Using myCommand As New SqlCommand(strSql, scConnection)
                myCommand.CommandTimeout = 15
                myCommand.Parameters.AddRange(aspParams)
                Using daTable As New SqlDataAdapter(myCommand)
                    Dim ds As New clsDsARHistoryMirror
                    daTable.Fill(ds, "ARHistoryMirror")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbARHistoryMirror.GetRecord: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' LIKE/= filtering identical to GetDataSetLike. A string pattern that matches several rows
    ''' returns all of them in the DataSet.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsARHistoryMirror
        Try
            Dim aryWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Retrieve the records
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            If aryWhereClauses.Count > 0 Then
                strSql &= " " & _
                 "WHERE " & Join(aryWhereClauses.ToArray(), " AND ")
            End If
            Using myCommand As New SqlCommand(strSql, scConnection)
                myCommand.CommandTimeout = 15
                myCommand.Parameters.AddRange(aspParams)
                Using daTable As New SqlDataAdapter(myCommand)
                    Dim ds As New clsDsARHistoryMirror
                    daTable.Fill(ds, "ARHistoryMirror")
                    Return ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbARHistoryMirror.GetRecord: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the first row the unfiltered query yields, or Nothing when the table is empty. The
    ''' command is bound to stTransaction, so it can run on a connection that has an open local
    ''' transaction. Pass Nothing when there is none.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrARHistoryMirror
        Dim drData As clsDrARHistoryMirror = Nothing
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed], [DBTimeStamp] FROM [ARHistoryMirror]"
            ' Setting the transaction is required when scConnection has a pending local
            ' transaction, because SqlClient refuses to run a command on it without one.
            Using cmdData As New SqlCommand(strSql, scConnection, stTransaction)
                cmdData.CommandTimeout = 15
                Using daData As New SqlDataAdapter(cmdData)
                    Using dtData As New clsDtARHistoryMirror
                        daData.Fill(dtData)
                        ' There is no WHERE or ORDER BY, so every row is fetched and "first" is
                        ' whatever row the server returns first, which SQL does not guarantee to
                        ' be stable between calls.
                        If dtData.Rows.Count > 0 Then
                            ' The cast expects the typed table to create clsDrARHistoryMirror
                            ' rows. Any other row type raises InvalidCastException, which the
                            ' Catch wraps.
                            drData = DirectCast(dtData.Rows(0), clsDrARHistoryMirror)
                        End If
                    End Using
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbARHistoryMirror.GetDataRow: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
        ' Stays Nothing when the query returned no rows, so callers must test for Nothing before
        ' reading columns.
        Return drData
    End Function

End Class
