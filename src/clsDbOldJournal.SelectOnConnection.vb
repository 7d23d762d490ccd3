' Reads rows of the OldJournal table over a caller-supplied SqlConnection and returns them as a
' single row, a table or a data set. Every method selects the same six columns; they differ in the
' WHERE clause (none, a fixed @ID, or one condition per passed SqlParameter) and in whether caller
' text is appended as ORDER BY. The parameter-driven methods take each column name from its
' parameter name, so '@StoreID' filters [StoreID], and then attach those same parameter objects to
' the command, so the placeholders in the SQL and the parameter collection match. Each call
' builds, runs and disposes its own command and adapter. Any failure other than a thread abort
' reaches the caller as an ApplicationException wrapping the original.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbOldJournal

    #Region "Select Row"

    ''' <summary>
    ''' Returns the first row that matches all the given conditions, or Nothing when no row matches.
    ''' A string-valued parameter is compared with LIKE, so its value may carry SQL wildcards such
    ''' as '%'; any other value is compared with =. With no parameters there is no WHERE clause, and
    ''' the first row of the whole table is returned, in whatever order the server yields rows.
    ''' </summary>
    Friend Shared Overloads Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrOldJournal

        Dim drOldJournal As clsDrOldJournal = Nothing

        Try

            ' Populate a 'where' list and 'where clause' based on parameters passed
            Dim lstWhere As New List(Of String)
            Dim sqlParam As SqlParameter
            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"

            ' Each name is checked before its condition is added, so one bad name stops the call
            ' before any SQL runs. The check throws inside the Try, so the general handler below
            ' wraps it a second time.
            For Each sqlParam In aspParams

                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)

                If TypeOf sqlParam.Value Is String Then
                    ' Trim strips '@' from both ends to get the column name: '@Journal' with the
                    ' value '%void%' gives "[Journal] LIKE @Journal".
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If

            Next

            ' Conditions are joined with AND, so a row must satisfy every parameter. For example,
            ' @StoreID = 3 and @Journal = 'A%' give " WHERE [StoreID] = @StoreID AND [Journal]
            ' LIKE @Journal".
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using oleConn As New SqlCommand(strSQL, scConnection)

                ' The timeout is in seconds; 15 is shorter than the SqlCommand default of 30.
                oleConn.CommandTimeout = 15
                ' The same parameter objects are attached, so their names already match the
                ' placeholders written into the WHERE clause.
                oleConn.Parameters.AddRange(aspParams)

                Using sqlDA As New SqlDataAdapter(oleConn)
                    Using dt As New clsDtOldJournal()

                        ' Fill opens the connection if it is closed and closes it again
                        ' afterwards, but leaves an already open connection open, so the caller
                        ' owns the connection's lifetime.
                        sqlDA.Fill(dt)

                        If dt.Rows.Count > 0 Then
                            ' Only the first row is kept; any further matches are dropped.
                            drOldJournal = CType(dt.Rows(0), clsDrOldJournal)
                        End If

                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so that the handler below does not wrap it.
            Throw

        Catch ex As Exception
            ' Wrapping keeps the original error as InnerException and adds the table name, so
            ' callers see one exception type for any failure.
            Throw New ApplicationException("clsDbOldJournal.GetDataRow: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)
        End Try

        Return drOldJournal

    End Function

    ''' <summary>
    ''' Looks up one row by its [ID] value and returns Nothing when that ID is not present.
    ''' </summary>
    Friend Shared Overloads Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDrOldJournal

        Dim drOldJournal As clsDrOldJournal = Nothing

        Try

            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal] WHERE [ID] = @ID"
            Using oleConn As New SqlCommand(strSQL, scConnection)

                oleConn.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Int32 argument, which gives an int
                ' parameter.
                oleConn.Parameters.AddWithValue("@ID", intID)

                Using sqlDA As New SqlDataAdapter(oleConn)
                    Using dt As New clsDtOldJournal()

                        sqlDA.Fill(dt)

                        If dt.Rows.Count > 0 Then
                            drOldJournal = CType(dt.Rows(0), clsDrOldJournal)
                        End If

                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbOldJournal.GetDataRow: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)
        End Try

        Return drOldJournal

    End Function

    #End Region

    #Region "Select Table"

    ''' <summary>
    ''' Returns every row, unfiltered and in no defined order. An empty table yields an empty table
    ''' object, never Nothing, because dt is created before Fill runs.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtOldJournal

        Dim dt As clsDtOldJournal

        Try

            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"
            Using oleConn As New SqlCommand(strSQL, scConnection)

                oleConn.CommandTimeout = 15

                Using sqlDA As New SqlDataAdapter(oleConn)
                    dt = New clsDtOldJournal()
                    sqlDA.Fill(dt)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbOldJournal.GetDataTable: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' strOrderBy is inserted as written after ORDER BY, so it must be valid SQL sort text such as
    ''' "[ClosingTime] DESC, [ID]". An empty string leaves " ORDER BY " with nothing after it, and
    ''' the server rejects the query.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtOldJournal

        Dim dt As clsDtOldJournal

        Try

            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal] ORDER BY " & strOrderBy
            Using oleConn As New SqlCommand(strSQL, scConnection)

                oleConn.CommandTimeout = 15

                Using sqlDA As New SqlDataAdapter(oleConn)
                    dt = New clsDtOldJournal()
                    sqlDA.Fill(dt)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbOldJournal.GetDataTable: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtOldJournal

        Dim dt As clsDtOldJournal

        Try

            ' Populate a 'where' list and 'where clause' based on parameters passed
            Dim lstWhere As New List(Of String)
            Dim sqlParam As SqlParameter
            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"

            For Each sqlParam In aspParams

                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)

            Next

            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using oleConn As New SqlCommand(strSQL, scConnection)

                oleConn.CommandTimeout = 15
                oleConn.Parameters.AddRange(aspParams)

                Using sqlDA As New SqlDataAdapter(oleConn)
                    dt = New clsDtOldJournal()
                    sqlDA.Fill(dt)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbOldJournal.GetDataTable: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Combines the equality filter with caller sort text. ORDER BY is appended after the WHERE
    ''' clause, the order SQL requires, and it is added even when no parameters are passed.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtOldJournal

        Dim dt As clsDtOldJournal

        Try

            ' Populate a 'where' list and 'where clause' based on parameters passed
            Dim lstWhere As New List(Of String)
            Dim sqlParam As SqlParameter
            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"

            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            strSQL &= " ORDER BY " & strOrderBy

            Using oleConn As New SqlCommand(strSQL, scConnection)

                oleConn.CommandTimeout = 15
                oleConn.Parameters.AddRange(aspParams)

                Using sqlDA As New SqlDataAdapter(oleConn)
                    dt = New clsDtOldJournal()
                    sqlDA.Fill(dt)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbOldJournal.GetDataTable: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Uses the same LIKE-or-= filter as GetDataRowLike but returns every matching row instead of
    ''' only the first.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtOldJournal

        Dim dt As clsDtOldJournal

        Try

            ' Populate a 'where' list and 'where clause' based on parameters passed
            Dim lstWhere As New List(Of String)
            Dim sqlParam As SqlParameter
            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"

            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)

                If TypeOf sqlParam.Value Is String Then
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If

            Next

            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using oleConn As New SqlCommand(strSQL, scConnection)

                oleConn.CommandTimeout = 15
                oleConn.Parameters.AddRange(aspParams)

                Using sqlDA As New SqlDataAdapter(oleConn)
                    dt = New clsDtOldJournal()
                    sqlDA.Fill(dt)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbOldJournal.GetDataTable: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtOldJournal

        Dim dt As clsDtOldJournal

        Try

            ' Populate a 'where' list and 'where clause' based on parameters passed
            Dim lstWhere As New List(Of String)
            Dim sqlParam As SqlParameter
            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"

            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)

                If TypeOf sqlParam.Value Is String Then
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If

            Next

            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            strSQL &= " ORDER BY " & strOrderBy

            Using oleConn As New SqlCommand(strSQL, scConnection)

                oleConn.CommandTimeout = 15
                oleConn.Parameters.AddRange(aspParams)

                Using sqlDA As New SqlDataAdapter(oleConn)
                    dt = New clsDtOldJournal()
                    sqlDA.Fill(dt)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbOldJournal.GetDataTable: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Returns the rows whose [ID] equals intID as a table, which is empty when there is no such
    ''' row, for callers that want a table rather than a single row or Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDtOldJournal

        Dim dt As clsDtOldJournal

        Try

            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal] WHERE [ID] = @ID"
            Using oleConn As New SqlCommand(strSQL, scConnection)

                oleConn.CommandTimeout = 15
                oleConn.Parameters.AddWithValue("@ID", intID)

                Using sqlDA As New SqlDataAdapter(oleConn)
                    dt = New clsDtOldJournal()
                    sqlDA.Fill(dt)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbOldJournal.GetDataTable: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Applies the same ID filter and appends the caller's sort text after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDtOldJournal

        Dim dt As clsDtOldJournal

        Try

            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using oleConn As New SqlCommand(strSQL, scConnection)

                oleConn.CommandTimeout = 15
                oleConn.Parameters.AddWithValue("@ID", intID)

                Using sqlDA As New SqlDataAdapter(oleConn)
                    dt = New clsDtOldJournal()
                    sqlDA.Fill(dt)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbOldJournal.GetDataTable: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    #End Region

    #Region "Select DataSet"

    ''' <summary>
    ''' Returns all rows inside a new data set rather than as a bare table.
    ''' </summary>
    Friend Shared Overloads Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsOldJournal

        Dim ds As clsDsOldJournal

        Try

            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"
            Using oleConn As New SqlCommand(strSQL, scConnection)

                oleConn.CommandTimeout = 15

                Using sqlDA As New SqlDataAdapter(oleConn)
                    ds = New clsDsOldJournal()
                    ' Rows go into the data set's table named OldJournal; Fill creates that table
                    ' if the data set does not already contain one by that name.
                    sqlDA.Fill(ds, "OldJournal")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbOldJournal.GetDataSet: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Returns all rows sorted by the caller's ORDER BY text, placed in the OldJournal table of a
    ''' new data set.
    ''' </summary>
    Friend Shared Overloads Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsOldJournal

        Dim ds As clsDsOldJournal

        Try

            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal] ORDER BY " & strOrderBy
            Using oleConn As New SqlCommand(strSQL, scConnection)

                oleConn.CommandTimeout = 15

                Using sqlDA As New SqlDataAdapter(oleConn)
                    ds = New clsDsOldJournal()
                    sqlDA.Fill(ds, "OldJournal")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbOldJournal.GetDataSet: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Uses the equality filter of the parameterised GetDataTable, with the results placed in the
    ''' OldJournal table of a new data set.
    ''' </summary>
    Friend Shared Overloads Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsOldJournal

        Dim ds As clsDsOldJournal

        Try

            ' Populate a 'where' list and 'where clause' based on parameters passed
            Dim lstWhere As New List(Of String)
            Dim sqlParam As SqlParameter
            Dim strSQL As String = "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] FROM [OldJournal]"

            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' As in the other filters, '@StoreID' becomes "[StoreID] = @StoreID", and the
                ' parameters are ANDed together below.
                lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using oleConn As New SqlCommand(strSQL, scConnection)

                oleConn.CommandTimeout = 15
                oleConn.Parameters.AddRange(aspParams)

                Using sqlDA As New SqlDataAdapter(oleConn)
                    ds = New clsDsOldJournal()
                    sqlDA.Fill(ds, "OldJournal")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbOldJournal.GetDataSet: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)
        End Try

        Return ds

    End Function

    #End Region

End Class
