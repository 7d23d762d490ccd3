' Reads rows of the LimitEntry table (ID, ItemID, Units, DBTimeStamp) into the typed
' clsDsLimitEntry data set, clsDtLimitEntry table or a single clsDrLimitEntry row. The overloads
' differ in three ways: the shape of the result, whether the command is enlisted in a caller's
' SqlTransaction, and how the WHERE clause is built. That clause is either a fixed ID filter, one
' equality test per SqlParameter, or a LIKE test for string-valued parameters. Each method builds
' the SQL text, runs a SqlCommand through a SqlDataAdapter, fills the result and returns it,
' turning any failure except a thread abort into an ApplicationException that keeps the original
' as InnerException. Connection state is left to the adapter: Fill opens a closed connection and
' closes it again, and leaves an already open one open.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbLimitEntry

#Region "Select Queries"

    ''' <summary>
    ''' Returns the rows whose ID equals intID, sorted by strOrderBy. The sort text is appended to
    ''' the SQL as given, so it must be a valid ORDER BY list such as "[Units] DESC". No transaction
    ''' is passed, so the connection must have no pending local transaction, or SqlClient refuses to
    ''' run the command.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Integer) As clsDsLimitEntry

        Try
            ' Only the ID travels as a parameter; the sort text is concatenated. For example,
            ' "[ItemID]" gives "... WHERE [ID] = @ID ORDER BY [ItemID]".
            Dim _
              strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] " & _
                                 "FROM [LimitEntry] " & _
                                 "WHERE [ID] = @ID" & _
                                 " ORDER BY " & strOrderBy
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                With cmdCommand
                    ' Gives the query 15 seconds; a timeout surfaces as an exception that the
                    ' general Catch wraps.
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                        Dim ds As New clsDsLimitEntry
                        ' The source table name makes Fill put the rows into the data set's table
                        ' named LimitEntry, adding that table if absent, instead of a default
                        ' table called Table.
                        sdaAdapter.Fill(ds, "LimitEntry")
                        ' Returning inside the Using blocks disposes the adapter and command on
                        ' the way out. The data set is created outside any Using, so it survives
                        ' for the caller, and it is returned with zero rows when nothing matches.
                        Return ds
                    End Using
                End With
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort is not hidden inside an ApplicationException;
            ' this Catch must stay ahead of the general one, because the first matching Catch
            ' wins.
            Throw
        Catch ex As Exception
            ' Keeps the original exception as InnerException and adds a message naming the table,
            ' so callers can catch ApplicationException for any failure in this query.
            Throw New ApplicationException("clsDbLimitEntry.GetDataSet: Error retrieving data from table ""LimitEntry"": " & _
                                           ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same ID lookup as GetDataSetSort but with no ordering. The SQL can be a Const because only
    ''' the parameter value varies; a missing ID yields a data set with an empty LimitEntry table.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
      ByVal intID As Integer) As clsDsLimitEntry

        Try
            Const _
              strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] " & _
                                 "FROM [LimitEntry] " & _
                                 "WHERE [ID] = @ID"
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                With cmdCommand
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                        Dim ds As New clsDsLimitEntry
                        sdaAdapter.Fill(ds, "LimitEntry")
                        Return ds
                    End Using
                End With
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbLimitEntry.GetRecord: Error retrieving data from table ""LimitEntry"": " & _
                                           ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Builds one equality test per parameter, joined with AND, so each parameter name without its
    ''' @ must be a LimitEntry column. With no parameters there is no WHERE, and every row is
    ''' returned.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsLimitEntry

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
              "SELECT [ID], [ItemID], [Units], [DBTimeStamp] " & _
              "FROM [LimitEntry]"

            For Each prmParam As SqlParameter In aspParams
                ' Checked before any SQL runs. The exception is still inside the Try, so the
                ' caller receives it wrapped by the general Catch, with this text as
                ' InnerException.Message.
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                   prmParam.ParameterName)
                End If
                ' Trim("@"c) strips the @ from both ends to get the column name, so "@ItemID"
                ' becomes "[ItemID] = @ItemID".
                lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
            Next

            ' Two parameters @ItemID and @Units produce " WHERE [ItemID] = @ItemID AND [Units] =
            ' @Units"; an empty list adds nothing.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                With cmdCommand
                    .CommandTimeout = 15
                    ' The caller's own parameter objects are attached. Each must not already
                    ' belong to another SqlParameterCollection, or AddRange throws an
                    ' ArgumentException, which the Catch then wraps.
                    .Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                        Dim ds As New clsDsLimitEntry
                        sdaAdapter.Fill(ds, "LimitEntry")
                        Return ds
                    End Using
                End With
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbLimitEntry.GetRecord: Error retrieving data from table ""LimitEntry"": " & _
                                           ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Works like the parameter form of GetRecord, except that string values are compared with
    ''' LIKE, so they may carry SQL Server wildcards such as % and _. Values of any other type are
    ''' compared with equality.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsLimitEntry

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
              "SELECT [ID], [ItemID], [Units], [DBTimeStamp] " & _
              "FROM [LimitEntry]"

            For Each prmParam As SqlParameter In aspParams
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                   prmParam.ParameterName)
                End If
                ' The branch depends on the runtime type of Value. A Value of Nothing or
                ' DBNull.Value is not a String and takes the "=" branch. For example, @ItemID set
                ' to "AB%" gives "[ItemID] LIKE @ItemID", while @Units set to 5 gives "[Units] =
                ' @Units".
                If TypeOf prmParam.Value Is String Then
                    lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
                Else
                    lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                With cmdCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                        Dim ds As New clsDsLimitEntry
                        sdaAdapter.Fill(ds, "LimitEntry")
                        Return ds
                    End Using
                End With
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbLimitEntry.GetRecord: Error retrieving data from table ""LimitEntry"": " & _
                                           ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the first row of the unfiltered table read inside stTransaction, or Nothing when the
    ''' table is empty. With no WHERE and no ORDER BY, which row comes first depends on the order
    ''' the server returns them.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction) As clsDrLimitEntry

        ' Starts as Nothing so an empty result falls through to the final Return without a row.
        Dim drReturn As clsDrLimitEntry = Nothing

        Try
            Const _
              strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] " & _
                                 "FROM [LimitEntry]"
            ' The three-argument constructor enlists the command in stTransaction. When the
            ' connection has a pending local transaction, this must be that transaction, or
            ' execution fails.
            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With cmdCommand
                    .CommandTimeout = 15
                    Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                        Using dtTable As New clsDtLimitEntry
                            ' Fill into a bare typed table needs no source table name; the result
                            ' columns map onto the table's columns by name.
                            sdaAdapter.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then
                                ' DirectCast relies on clsDtLimitEntry producing clsDrLimitEntry
                                ' rows; otherwise the InvalidCastException would be wrapped by the
                                ' general Catch. Only row 0 is kept, even when more rows were
                                ' read.
                                drReturn = DirectCast(dtTable.Rows(0), clsDrLimitEntry)
                            End If
                        End Using
                    End Using
                End With
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbLimitEntry.GetDataRow: Error retrieving data from table ""LimitEntry"": " & _
                                           ex.Message, ex)
        End Try

        ' Reached only on success, since every failure path throws.
        Return drReturn

    End Function

    ''' <summary>
    ''' Uses the same equality filter as the parameter form of GetRecord, but runs inside
    ''' stTransaction and keeps only the first matching row, or Nothing when none matches.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDrLimitEntry

        Dim drReturn As clsDrLimitEntry = Nothing

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
              "SELECT [ID], [ItemID], [Units], [DBTimeStamp] " & _
              "FROM [LimitEntry]"

            For Each prmParam As SqlParameter In aspParams
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                   prmParam.ParameterName)
                End If
                lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
            Next

            ' For example, a single parameter @ID gives " WHERE [ID] = @ID"; with no parameters
            ' this overload reads the whole table and keeps its first row.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With cmdCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                        Using dtTable As New clsDtLimitEntry
                            sdaAdapter.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then
                                drReturn = DirectCast(dtTable.Rows(0), clsDrLimitEntry)
                            End If
                        End Using
                    End Using
                End With
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbLimitEntry.GetDataRow: Error retrieving data from table ""LimitEntry"": " & _
                                           ex.Message, ex)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Transaction-bound counterpart of GetRecordLike. It returns the first row that satisfies all
    ''' the LIKE and equality tests, or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDrLimitEntry

        Dim drReturn As clsDrLimitEntry = Nothing

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
              "SELECT [ID], [ItemID], [Units], [DBTimeStamp] " & _
              "FROM [LimitEntry]"

            For Each prmParam As SqlParameter In aspParams
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                   prmParam.ParameterName)
                End If
                ' A String value selects LIKE, so a value of "%" matches every non-null value in
                ' that column, and a value without wildcards behaves like equality.
                If TypeOf prmParam.Value Is String Then
                    lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
                Else
                    lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With cmdCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                        Using dtTable As New clsDtLimitEntry
                            sdaAdapter.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then
                                drReturn = DirectCast(dtTable.Rows(0), clsDrLimitEntry)
                            End If
                        End Using
                    End Using
                End With
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbLimitEntry.GetDataRow: Error retrieving data from table ""LimitEntry"": " & _
                                           ex.Message, ex)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Looks up intID inside stTransaction and returns the first matching row, or Nothing when no
    ''' row has that ID. No name check is needed, because the only parameter is built here.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intID As Integer) As clsDrLimitEntry

        Dim drReturn As clsDrLimitEntry = Nothing

        Try
            Const _
              strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] " & _
                                 "FROM [LimitEntry] " & _
                                 "WHERE [ID] = @ID"
            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With cmdCommand
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                        Using dtTable As New clsDtLimitEntry
                            sdaAdapter.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then
                                drReturn = DirectCast(dtTable.Rows(0), clsDrLimitEntry)
                            End If
                        End Using
                    End Using
                End With
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbLimitEntry.GetDataRow: Error retrieving data from table ""LimitEntry"": " & _
                                           ex.Message, ex)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Returns every LimitEntry row as a typed table read inside stTransaction, or an empty table
    ''' when there are none. Unlike in GetDataRow, the table is not disposed here, because it is the
    ''' result.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction) As clsDtLimitEntry

        Try
            Const _
              strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] " & _
                                 "FROM [LimitEntry]"
            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With cmdCommand
                    .CommandTimeout = 15
                    Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                        Dim dt As New clsDtLimitEntry
                        sdaAdapter.Fill(dt)
                        Return dt
                    End Using
                End With
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbLimitEntry.GetDataTable: Error retrieving data from table ""LimitEntry"": " & _
                                           ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the whole table read inside stTransaction, sorted by strOrderBy. The sort text is
    ''' appended as given, for example "[ItemID], [Units] DESC".
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction) As clsDtLimitEntry

        Try
            Const _
              strSQL As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] " & _
                                 "FROM [LimitEntry]"
            ' The ORDER BY is joined on here, when the command is constructed, because strSQL is a
            ' Const and cannot be extended with &=.
            Using cmdCommand As New SqlCommand(strSQL & " ORDER BY " & _
                                               strOrderBy, scConnection, stTransaction)
                With cmdCommand
                    .CommandTimeout = 15
                    Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                        Dim dt As New clsDtLimitEntry
                        sdaAdapter.Fill(dt)
                        Return dt
                    End Using
                End With
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbLimitEntry.GetDataTable: Error retrieving data from table ""LimitEntry"": " & _
                                           ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns every row matching all the parameters by equality inside stTransaction. No
    ''' parameters return the whole table, and no match returns an empty one.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDtLimitEntry

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
              "SELECT [ID], [ItemID], [Units], [DBTimeStamp] " & _
              "FROM [LimitEntry]"

            For Each prmParam As SqlParameter In aspParams
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                   prmParam.ParameterName)
                End If
                lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With cmdCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                        Dim dt As New clsDtLimitEntry
                        sdaAdapter.Fill(dt)
                        Return dt
                    End Using
                End With
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbLimitEntry.GetDataTable: Error retrieving data from table ""LimitEntry"": " & _
                                           ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the equality filter with sorting. The ORDER BY must follow the WHERE in SQL, so it
    ''' is appended last.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDtLimitEntry

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
              "SELECT [ID], [ItemID], [Units], [DBTimeStamp] " & _
              "FROM [LimitEntry]"

            For Each prmParam As SqlParameter In aspParams
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                   prmParam.ParameterName)
                End If
                lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' Appended whether or not a WHERE exists. With no parameters the text is "... FROM
            ' [LimitEntry] ORDER BY x"; with @Units it is "... WHERE [Units] = @Units ORDER BY x".
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With cmdCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                        Dim dt As New clsDtLimitEntry
                        sdaAdapter.Fill(dt)
                        Return dt
                    End Using
                End With
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbLimitEntry.GetDataTable: Error retrieving data from table ""LimitEntry"": " & _
                                           ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns every row inside stTransaction that matches string parameters by LIKE and all other
    ''' parameters by equality, as a typed table.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDtLimitEntry

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = _
              "SELECT [ID], [ItemID], [Units], [DBTimeStamp] " & _
              "FROM [LimitEntry]"

            For Each prmParam As SqlParameter In aspParams
                If Not prmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                   prmParam.ParameterName)
                End If
                ' For example, @ItemID set to "A_1" matches A01 or AB1, because _ stands for any
                ' single character. A parameter whose Value is Nothing takes the equality branch.
                If TypeOf prmParam.Value Is String Then
                    lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
                Else
                    lstWhere.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With cmdCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                        Dim dt As New clsDtLimitEntry
                        sdaAdapter.Fill(dt)
                        ' Empty when nothing matches. No sort is applied, so the row order is
                        ' whatever the server returns.
                        Return dt
                    End Using
                End With
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbLimitEntry.GetDataTable: Error retrieving data from table ""LimitEntry"": " & _
                                           ex.Message, ex)
        End Try

    End Function

#End Region

End Class
