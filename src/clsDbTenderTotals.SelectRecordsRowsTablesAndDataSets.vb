' Reads rows from the TenderTotals table into the typed table, row and data set classes, and every
' method selects the same thirteen columns in the same order. Each filtered method turns every
' SqlParameter's name into a column condition by stripping its '@'. It joins those conditions with
' AND and binds the same parameter objects to the command, so a parameter's name must match a
' column. The Like variants compare String values with LIKE and other values with =, the Sort
' variants append caller-supplied ORDER BY text, and the row methods keep only the first row
' filled. Every failure except a thread abort is rewrapped in an ApplicationException that keeps
' the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTenderTotals
#Region "Methods - Shared - Data Selection Methods"
    ''' <summary>
    ''' Returns a new typed data set whose TenderTotals table holds the matching rows, or every row
    ''' when no parameters are passed. Unlike the other filtered methods it builds its command
    ''' without a transaction. SqlClient refuses to run such a command on a connection with a
    ''' pending local transaction, so it suits connections that have none open.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderTotals
        Try
            ' Builds one condition per parameter; the list stays empty when no parameters are
            ' passed, and that later skips the WHERE clause.
            Dim aWheres As List(Of String) = New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' The name must start with '@' because it serves both as the SQL placeholder and,
                ' once stripped, as the column name. The exception thrown here is caught by the
                ' general handler below and rewrapped, so callers see the outer
                ' ApplicationException with this one as InnerException.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Chooses the operator from the runtime type of the value: a parameter @StoreID
                ' holding the Integer 3 yields [StoreID] = @StoreID, while one holding the String
                ' "12%" yields [StoreID] LIKE @StoreID, where % and _ act as wildcards. Nothing or
                ' DBNull values take the = branch, and under SQL Server's default ANSI_NULLS
                ' setting a comparison with NULL matches no rows.
                If TypeOf spParam.Value Is String Then
                    ' Trim removes every leading and trailing '@', so a name such as @@StoreID
                    ' still maps to the column [StoreID].
                    aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' The typed table's columns are filled by matching names from this result set, so a
            ' renamed column here must be renamed in the typed classes as well.
            Dim strSelect As String = _
             "SELECT " & _
              "[StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] " & _
             "FROM [TenderTotals]"

            ' Two parameters give, for example, FROM [TenderTotals] WHERE [StoreID] = @StoreID AND
            ' [BatchNumber] = @BatchNumber, so a row must satisfy every condition to be returned.
            If aWheres.Count > 0 Then strSelect &= " WHERE " & Join(aWheres.ToArray, " AND ")

            Using cmdSelect As SqlCommand = New SqlCommand(strSelect, scConnection)
                ' Allows the query fifteen seconds; a longer run raises a SqlException that the
                ' handler below rewraps.
                cmdSelect.CommandTimeout = 15
                ' Attaches the caller's own parameter objects rather than copies, and ADO.NET lets
                ' a SqlParameter belong to only one command's collection at a time.
                cmdSelect.Parameters.AddRange(aspParams)
                Using adSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dsRecords As clsDsTenderTotals = New clsDsTenderTotals
                    ' Fill opens the connection if it is closed and closes it again afterwards,
                    ' but leaves an already open connection open; the rows land in the data set's
                    ' table named TenderTotals.
                    adSelect.Fill(dsRecords, "TenderTotals")

                    ' The Using blocks dispose the adapter and command after the return value is
                    ' taken, while the returned data set is left undisposed for the caller to own.
                    Return dsRecords

                End Using  'adSelect
            End Using  'cmdSelect

        Catch ex As Threading.ThreadAbortException
            ' Rethrows a thread abort unchanged so the general handler below does not wrap it.
            Throw
        Catch ex As Exception
            ' Wraps every other failure, including the parameter name check above, keeping the
            ' original exception as InnerException and repeating its message in the text.
            Throw New ApplicationException("clsDbTenderTotals.GetRecord: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try  'Try...Catch
    End Function  'GetRecordLike

    ''' <summary>
    ''' Returns the first row of an unfiltered, unordered select, or Nothing when the table is
    ''' empty. Without ORDER BY the server decides which row comes first, so the result is
    ''' predictable only when the table holds at most one row.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbTenderTotals.clsDrTenderTotals
        Dim drReturn As clsDbTenderTotals.clsDrTenderTotals = Nothing
        Try
            Dim strSelect As String = _
             "SELECT " & _
              "[StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] " & _
             "FROM [TenderTotals]"

            ' Runs the query inside the given transaction, which has to belong to scConnection for
            ' SqlClient to accept the command.
            Using cmdSelect As SqlCommand = New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using adSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    ' This temporary table is disposed when the block ends; only its first row is
                    ' handed back to the caller.
                    Using dtSelect As clsDbTenderTotals.clsDtTenderTotals = New clsDbTenderTotals.clsDtTenderTotals
                        adSelect.Fill(dtSelect)
                        ' Keeps only the first row and ignores any others; drReturn stays Nothing
                        ' when zero rows are filled.
                        If dtSelect.Rows.Count > 0 Then drReturn = dtSelect.Rows(0)
                    End Using  'dtSelect
                End Using  'adSelect
            End Using  'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataRow: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try  'Try...Catch

        ' Reached only when no exception was thrown, because every Catch above rethrows, so
        ' Nothing here always means no row was found.
        Return drReturn
    End Function  'GetDataRow

    ''' <summary>
    ''' Returns the first row whose columns equal every parameter value, or Nothing when none match.
    ''' Unlike GetDataRowLike, String values are also compared with =, so % and _ in them are
    ''' literal characters rather than wildcards.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbTenderTotals.clsDrTenderTotals
        Dim drReturn As clsDbTenderTotals.clsDrTenderTotals = Nothing
        Try
            Dim alWheres As List(Of String) = New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' A parameter @TenderID holding 7 becomes [TenderID] = @TenderID. With no
                ' parameters there is no WHERE clause, and the result is the table's first row, as
                ' in the overload above.
                alWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSelect As String = _
             "SELECT " & _
              "[StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] " & _
             "FROM [TenderTotals]"

            If alWheres.Count > 0 Then strSelect &= " WHERE " & Join(alWheres.ToArray, " AND ")

            Using cmdSelect As SqlCommand = New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using adSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Using dtSelect As clsDbTenderTotals.clsDtTenderTotals = New clsDbTenderTotals.clsDtTenderTotals
                        adSelect.Fill(dtSelect)
                        ' When several rows match, the row kept depends on the order the server
                        ' returns them in, since no ORDER BY is added.
                        If dtSelect.Rows.Count > 0 Then drReturn = dtSelect.Rows(0)
                    End Using  'dtSelect
                End Using  'adSelect
            End Using  'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataRow: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try  'Try...Catch

        Return drReturn
    End Function  'GetDataRow

    ''' <summary>
    ''' Same as the filtered GetDataRow except that String values are matched with LIKE. A value
    ''' such as "A%" returns the first row whose column starts with A, while non-String values still
    ''' use =.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbTenderTotals.clsDrTenderTotals
        Dim drReturn As clsDbTenderTotals.clsDrTenderTotals = Nothing
        Try
            Dim aWheres As List(Of String) = New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Makes the same choice as GetRecordLike: the operator depends on the type of the
                ' value, not on the column it is compared with.
                If TypeOf spParam.Value Is String Then
                    aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            Dim strSelect As String = _
             "SELECT " & _
              "[StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] " & _
             "FROM [TenderTotals]"

            If aWheres.Count > 0 Then strSelect &= " WHERE " & Join(aWheres.ToArray, " AND ")

            Using cmdSelect As SqlCommand = New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using adSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Using dtSelect As clsDbTenderTotals.clsDtTenderTotals = New clsDbTenderTotals.clsDtTenderTotals
                        adSelect.Fill(dtSelect)
                        If dtSelect.Rows.Count > 0 Then drReturn = dtSelect.Rows(0)
                    End Using  'dtSelect
                End Using  'adSelect
            End Using  'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataRow: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try  'Try...Catch

        Return drReturn
    End Function  'GetDataRowLike

    ''' <summary>
    ''' Returns a new typed table holding every row of TenderTotals in server order; an empty table,
    ''' not Nothing, means the table has no rows.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbTenderTotals.clsDtTenderTotals
        Try
            Dim strSelect As String = _
             "SELECT " & _
              "[StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] " & _
             "FROM [TenderTotals]"

            Using cmdSelect As SqlCommand = New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using adSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    ' The table is created outside any Using block, unlike in GetDataRow, because
                    ' it is handed to the caller, who then owns it.
                    Dim dtReturn As clsDbTenderTotals.clsDtTenderTotals = New clsDbTenderTotals.clsDtTenderTotals
                    adSelect.Fill(dtReturn)
                    Return dtReturn
                End Using  'adSelect
            End Using  'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataTable: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try  'Try...Catch
    End Function  'GetDataTable

    ''' <summary>
    ''' Returns every row sorted by strOrderBy, which is inserted into the SQL verbatim. It must
    ''' therefore be a valid T-SQL ORDER BY list such as "[BatchNumber] DESC, [TenderID]". An empty
    ''' string leaves a bare ORDER BY, which the server rejects and which surfaces as the wrapped
    ''' ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbTenderTotals.clsDtTenderTotals
        Try
            Dim strSelect As String = _
             "SELECT " & _
              "[StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] " & _
             "FROM [TenderTotals]" & _
             " ORDER BY " & strOrderBy

            Using cmdSelect As SqlCommand = New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using adSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dtReturn As clsDbTenderTotals.clsDtTenderTotals = New clsDbTenderTotals.clsDtTenderTotals
                    adSelect.Fill(dtReturn)
                    Return dtReturn
                End Using  'adSelect
            End Using  'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataTable: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try  'Try...Catch
    End Function  'GetDataTableSort

    ''' <summary>
    ''' Returns all rows whose columns equal every parameter value; with no parameters it returns
    ''' the whole table, the same as the unfiltered overload.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbTenderTotals.clsDtTenderTotals
        Try
            Dim alWheres As List(Of String) = New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                alWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSelect As String = _
             "SELECT " & _
              "[StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] " & _
             "FROM [TenderTotals]"

            ' Conditions are joined with AND, so each added parameter can only narrow the result.
            If alWheres.Count > 0 Then strSelect &= " WHERE " & Join(alWheres.ToArray, " AND ")

            Using cmdSelect As SqlCommand = New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using adSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dtReturn As clsDbTenderTotals.clsDtTenderTotals = New clsDbTenderTotals.clsDtTenderTotals
                    adSelect.Fill(dtReturn)
                    Return dtReturn
                End Using  'adSelect
            End Using  'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataTable: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try  'Try...Catch
    End Function  'GetDataTable

    ''' <summary>
    ''' Combines the equality filter of the filtered GetDataTable with the verbatim ordering text of
    ''' GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbTenderTotals.clsDtTenderTotals
        Try
            Dim alWheres As List(Of String) = New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                alWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSelect As String = _
             "SELECT " & _
              "[StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] " & _
             "FROM [TenderTotals]"

            If alWheres.Count > 0 Then strSelect &= " WHERE " & Join(alWheres.ToArray, " AND ")

            ' ORDER BY is appended after the optional WHERE clause because T-SQL requires WHERE to
            ' come first; with no parameters the text ends FROM [TenderTotals] ORDER BY followed
            ' by strOrderBy.
            strSelect &= " ORDER BY " & strOrderBy

            Using cmdSelect As SqlCommand = New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using adSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dtReturn As clsDbTenderTotals.clsDtTenderTotals = New clsDbTenderTotals.clsDtTenderTotals
                    adSelect.Fill(dtReturn)
                    Return dtReturn
                End Using  'adSelect
            End Using  'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataTable: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try  'Try...Catch
    End Function  'GetDataTableSort

    ''' <summary>
    ''' Returns all rows matching every parameter, using LIKE for String values and = for the rest.
    ''' For example, "%" as a String value matches every non-NULL value of its column, while a
    ''' String without wildcards behaves much like equality.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbTenderTotals.clsDtTenderTotals
        Try
            Dim aWheres As List(Of String) = New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            Dim strSelect As String = _
             "SELECT " & _
              "[StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] " & _
             "FROM [TenderTotals]"

            If aWheres.Count > 0 Then strSelect &= " WHERE " & Join(aWheres.ToArray, " AND ")

            Using cmdSelect As SqlCommand = New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using adSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dtReturn As clsDbTenderTotals.clsDtTenderTotals = New clsDbTenderTotals.clsDtTenderTotals
                    adSelect.Fill(dtReturn)
                    Return dtReturn
                End Using  'adSelect
            End Using  'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataTable: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try  'Try...Catch
    End Function  'GetDataTableLike

    ''' <summary>
    ''' Applies the same filtering as GetDataTableLike, then sorts the rows by the verbatim
    ''' strOrderBy text.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbTenderTotals.clsDtTenderTotals
        Try
            Dim aWheres As List(Of String) = New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            Dim strSelect As String = _
             "SELECT " & _
              "[StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] " & _
             "FROM [TenderTotals]"

            If aWheres.Count > 0 Then strSelect &= " WHERE " & Join(aWheres.ToArray, " AND ")

            ' For a parameter @StoreID holding the String "1%" and strOrderBy "[ID]", the final
            ' text ends WHERE [StoreID] LIKE @StoreID ORDER BY [ID].
            strSelect &= " ORDER BY " & strOrderBy

            Using cmdSelect As SqlCommand = New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using adSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dtReturn As clsDbTenderTotals.clsDtTenderTotals = New clsDbTenderTotals.clsDtTenderTotals
                    adSelect.Fill(dtReturn)
                    Return dtReturn
                End Using  'adSelect
            End Using  'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataTable: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try  'Try...Catch
    End Function  'GetDataTableLikeSort

    ''' <summary>
    ''' Returns a new typed data set whose TenderTotals table holds every row; unlike GetRecordLike
    ''' it runs within the given transaction and applies no filter.
    ''' </summary>
    Friend Shared Overloads Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsTenderTotals
        Try
            Dim strSelect As String = _
             "SELECT " & _
              "[StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] " & _
             "FROM [TenderTotals]"

            Using cmdSelect As SqlCommand = New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using adSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dsReturn As clsDsTenderTotals = New clsDsTenderTotals
                    ' Naming the source table TenderTotals makes Fill load the data set's table of
                    ' that name rather than a default table named Table.
                    adSelect.Fill(dsReturn, "TenderTotals")
                    Return dsReturn
                End Using  'adSelect
            End Using  'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataSet: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try  'Try...Catch
    End Function  'GetDataSet

    ''' <summary>
    ''' Sorted counterpart of GetDataSet; strOrderBy is appended verbatim after ORDER BY and follows
    ''' the same rules as in GetDataTableSort.
    ''' </summary>
    Friend Shared Overloads Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsTenderTotals
        Try
            Dim strSelect As String = _
             "SELECT " & _
              "[StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] " & _
             "FROM [TenderTotals]" & _
             " ORDER BY " & strOrderBy

            Using cmdSelect As SqlCommand = New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using adSelect As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dsReturn As clsDsTenderTotals = New clsDsTenderTotals
                    adSelect.Fill(dsReturn, "TenderTotals")
                    Return dsReturn
                End Using  'adSelect
            End Using  'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataSet: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try  'Try...Catch
    End Function  'GetDataSetSort

#End Region 'Methods - Shared - Data Selection Methods

End Class  'clsDbTenderTotals
