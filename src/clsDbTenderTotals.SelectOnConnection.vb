Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTenderTotals

    '---------------------------------------------------------------------------
    ''' <summary>Retrieves records from table "TenderTotals", ordered
    ''' as indicated, into a clsDtTenderTotals</summary>
    ''' <exception cref="System.ApplicationException">Thrown when a database
    ''' access error occurs.</exception>
    '''
    '''<param name="strOrderBy">Sort order for the retrieval</param>
    '''<param name="scConnection">The connection to use for retrieval</param>
    '''<param name="aspParams">A list of parameters to be included in the
    ''' WHERE clause</param>
    '''
    '''<returns>clsDtTenderTotals</returns>
    '''
    ''' <remarks>Will retrieve the complete record set for this table,
    ''' filtered and ordered as specified</remarks>
    '''
    Friend Shared Function _
        GetDataTableSort(strOrderBy As String, _
        scConnection As SqlConnection, _
        ParamArray aspParams As SqlParameter()) As clsDtTenderTotals

        ' Builds an exact-match filter plus a caller-supplied ordering and returns a typed table.
        ' Every parameter becomes an equality clause on the column of the same name.
        Try

            Dim asClauses As New List(Of String)

            Dim strQuery As String = "SELECT [StoreID]" & _
                ", [BatchNumber]" & _
                ", [TenderID]" & _
                ", [Open]" & _
                ", [Shift]" & _
                ", [Close]" & _
                ", [Count]" & _
                ", [DBTimeStamp]" & _
                ", [OpenForeign]" & _
                ", [CloseForeign]" & _
                ", [ShiftForeign]" & _
                ", [ShiftRoundingError]" & _
                ", [ID]" & _
                " FROM [TenderTotals]"

            For Each spParam As SqlParameter In aspParams

                ' Column names are taken from the parameter names, so every name needs the '@'
                ' prefix to act as both the bracketed column and the SQL variable. This check
                ' throws before any SQL is built. The outer catch then wraps that exception in a
                ' second ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then

                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                ' For example, a parameter named "@StoreID" yields "[StoreID] = @StoreID". Trim
                ' strips every leading and trailing '@', so the rest of the name must match a
                ' column exactly. A repeated name is not merged, and both clauses are emitted.
                asClauses.Add("[" & _
                    spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)
            Next

            ' With no parameters the WHERE is left out and every row comes back. With two
            ' parameters the clause reads " WHERE [StoreID] = @StoreID AND [BatchNumber] =
            ' @BatchNumber". Clauses are only ANDed, never ORed.
            If asClauses.Count > 0 Then strQuery &= " WHERE " & _
                Join(asClauses.ToArray(), " AND ")

            ' ORDER BY must follow WHERE, so it is appended last. strOrderBy goes in as SQL text,
            ' not as a parameter, so it must be a valid column list such as "[BatchNumber],
            ' [TenderID] DESC". An empty value leaves a bare ORDER BY, which the server rejects,
            ' and that surfaces as an ApplicationException.
            strQuery &= " ORDER BY " & strOrderBy


            Using scmdCommand As New SqlCommand(strQuery, scConnection)
                ' Fifteen seconds is half the SqlCommand default of 30. A slower query raises a
                ' timeout, which the catch below wraps.
                scmdCommand.CommandTimeout = 15
                ' Each SqlParameter joins this command's collection. An instance still held by
                ' another command's collection raises ArgumentException, so callers build fresh
                ' parameter objects for each call.
                scmdCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmdCommand)

                    Dim dtTable As New clsDtTenderTotals
                    ' Fill opens a closed connection and closes it again afterwards, while an
                    ' already-open connection is left open. No matching rows gives an empty table,
                    ' never Nothing.
                    sdaAdapter.Fill(dtTable)

                    GetDataTableSort = dtTable
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' This catch must stay ahead of the general one. Otherwise a thread abort would be
            ' wrapped in an ApplicationException instead of propagating with its own type.
            Throw
        Catch exError As Exception

            ' The original exception is kept as the inner exception, so SqlException details such
            ' as the error number and server message stay reachable.
            Throw New ApplicationException( _
                "clsDbTenderTotals.GetDataTable: Error retrieving data from " & _
                "table ""TenderTotals"": " & exError.Message, exError)
        End Try

    End Function


    '---------------------------------------------------------------------------
    ''' <summary>Retrieves records from table "TenderTotals", into
    ''' a clsDtTenderTotals</summary>
    ''' <exception cref="System.ApplicationException">Thrown when a database
    ''' access error occurs.</exception>
    '''
    '''<param name="scConnection">The connection to use for retrieval</param>
    '''<param name="aspParams">A list of parameters to be included in the
    ''' WHERE clause</param>
    '''
    '''<returns>clsDtTenderTotals</returns>
    '''
    ''' <remarks>Will retrieve the complete record set for this table,
    ''' filtered as specified</remarks>
    '''
    Friend Overloads Shared Function GetDataTableLike( _
        scConnection As SqlConnection, _
        ParamArray aspParams As SqlParameter()) As clsDtTenderTotals

        ' This is the pattern-matching variant with no ordering. String parameters use LIKE and
        ' all others use equality.
        Try

            Dim asClauses As New List(Of String)

            Dim strQuery As String = "SELECT [StoreID]" & _
                ", [BatchNumber]" & _
                ", [TenderID]" & _
                ", [Open]" & _
                ", [Shift]" & _
                ", [Close]" & _
                ", [Count]" & _
                ", [DBTimeStamp]" & _
                ", [OpenForeign]" & _
                ", [CloseForeign]" & _
                ", [ShiftForeign]" & _
                ", [ShiftRoundingError]" & _
                ", [ID]" & _
                " FROM [TenderTotals]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then

                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                ' Only a value of type String switches to LIKE, so the caller puts any wildcards
                ' in the value itself. Characters such as %, _ and [ in the value are read as
                ' pattern syntax. Numbers, dates, DBNull, Nothing and SqlString values all take
                ' the = branch.
                If TypeOf spParam.Value Is String Then

                    asClauses.Add("[" & _
                        spParam.ParameterName.Trim("@"c) & _
                        "] LIKE " & spParam.ParameterName)

                Else

                    asClauses.Add("[" & _
                        spParam.ParameterName.Trim("@"c) & _
                        "] = " & spParam.ParameterName)
                End If
            Next

            ' No ORDER BY is added here, so row order is whatever the server returns and may
            ' differ between calls.
            If asClauses.Count > 0 Then strQuery &= " WHERE " & _
                Join(asClauses.ToArray(), " AND ")


            Using scmdCommand As New SqlCommand(strQuery, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmdCommand)

                    Dim dtTable As New clsDtTenderTotals
                    sdaAdapter.Fill(dtTable)

                    GetDataTableLike = dtTable
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception

            Throw New ApplicationException( _
                "clsDbTenderTotals.GetDataTable: Error retrieving data from " & _
                "table ""TenderTotals"": " & exError.Message, exError)
        End Try

    End Function


    '---------------------------------------------------------------------------
    ''' <summary>Retrieves records from table "TenderTotals", ordered
    ''' as indicated, into a clsDtTenderTotals</summary>
    ''' <exception cref="System.ApplicationException">Thrown when a database
    ''' access error occurs.</exception>
    '''
    '''<param name="strOrderBy">Sort order for the retrieval</param>
    '''<param name="scConnection">The connection to use for retrieval</param>
    '''<param name="aspParams">A list of parameters to be included in the
    ''' WHERE clause</param>
    '''<returns>clsDtTenderTotals</returns>
    '''
    ''' <remarks>Will retrieve the complete record set for this table,
    ''' filtered and ordered as specified</remarks>
    '''
    Friend Overloads Shared Function _
        GetDataTableLikeSort(strOrderBy As String, _
        scConnection As SqlConnection, _
        ParamArray aspParams As SqlParameter()) As clsDtTenderTotals

        ' Combines the LIKE and equality rules of GetDataTableLike with the ordering rules of
        ' GetDataTableSort.
        Try

            Dim asClauses As New List(Of String)

            Dim strQuery As String = "SELECT [StoreID]" & _
                ", [BatchNumber]" & _
                ", [TenderID]" & _
                ", [Open]" & _
                ", [Shift]" & _
                ", [Close]" & _
                ", [Count]" & _
                ", [DBTimeStamp]" & _
                ", [OpenForeign]" & _
                ", [CloseForeign]" & _
                ", [ShiftForeign]" & _
                ", [ShiftRoundingError]" & _
                ", [ID]" & _
                " FROM [TenderTotals]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then

                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then

                    asClauses.Add("[" & _
                        spParam.ParameterName.Trim("@"c) & _
                        "] LIKE " & spParam.ParameterName)

                Else

                    asClauses.Add("[" & _
                        spParam.ParameterName.Trim("@"c) & _
                        "] = " & spParam.ParameterName)
                End If
            Next

            If asClauses.Count > 0 Then strQuery &= " WHERE " & _
                Join(asClauses.ToArray(), " AND ")

            ' This follows the WHERE for the same reason as in GetDataTableSort, and strOrderBy
            ' carries the same column-list requirement.
            strQuery &= " ORDER BY " & strOrderBy


            Using scmdCommand As New SqlCommand(strQuery, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmdCommand)

                    Dim dtTable As New clsDtTenderTotals
                    sdaAdapter.Fill(dtTable)

                    GetDataTableLikeSort = dtTable
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception

            Throw New ApplicationException( _
                "clsDbTenderTotals.GetDataTable: Error retrieving data from " & _
                "table ""TenderTotals"": " & exError.Message, exError)
        End Try

    End Function


    '---------------------------------------------------------------------------
    ''' <summary>Retrieves records from table "TenderTotals", into
    ''' a clsDsTenderTotals</summary>
    ''' <exception cref="System.ApplicationException">Thrown when a database
    ''' access error occurs.</exception>
    '''
    '''<param name="scConnection">The connection to use for retrieval</param>
    '''<returns>clsDsTenderTotals</returns>
    '''
    ''' <remarks>Will retrieve the complete record set for this table</remarks>
    '''
    Friend Overloads Shared Function GetDataSet( _
        scConnection As SqlConnection) As clsDsTenderTotals

        ' Returns every row of the table, unfiltered and unordered, in a typed dataset.
        Try

            Dim strQuery As String = "SELECT [StoreID]" & _
                ", [BatchNumber]" & _
                ", [TenderID]" & _
                ", [Open]" & _
                ", [Shift]" & _
                ", [Close]" & _
                ", [Count]" & _
                ", [DBTimeStamp]" & _
                ", [OpenForeign]" & _
                ", [CloseForeign]" & _
                ", [ShiftForeign]" & _
                ", [ShiftRoundingError]" & _
                ", [ID]" & _
                " FROM [TenderTotals]"

            Using scmdCommand As New SqlCommand(strQuery, scConnection)
                scmdCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmdCommand)

                    Dim dsTable As New clsDsTenderTotals
                    ' The "TenderTotals" name routes rows into the dataset's table of that name.
                    ' Using any other name would leave the typed table empty and add a separate
                    ' untyped table.
                    sdaAdapter.Fill(dsTable, "TenderTotals")

                    GetDataSet = dsTable
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception

            Throw New ApplicationException( _
                "clsDbTenderTotals.GetDataSet: Error retrieving data from " & _
                "table ""TenderTotals"": " & exError.Message, exError)
        End Try

    End Function


    '---------------------------------------------------------------------------
    ''' <summary>Retrieves records from table "TenderTotals", ordered
    ''' as indicated, into a clsDsTenderTotals</summary>
    ''' <exception cref="System.ApplicationException">Thrown when a database
    ''' access error occurs.</exception>
    '''
    '''<param name="strOrderBy">Sort order for the retrieval</param>
    '''<param name="scConnection">The connection to use for retrieval</param>
    '''<returns>clsDsTenderTotals</returns>
    '''
    ''' <remarks>Will retrieve the complete record set for this table,
    ''' sorted as specified</remarks>
    '''
    Friend Overloads Shared Function GetDataSetSort( _
        strOrderBy As String, _
        scConnection As SqlConnection) As clsDsTenderTotals

        ' Returns every row ordered by strOrderBy. With no filter, ORDER BY follows FROM directly,
        ' and strOrderBy must still name at least one column.
        Try

            Dim strQuery As String = "SELECT [StoreID]" & _
                ", [BatchNumber]" & _
                ", [TenderID]" & _
                ", [Open]" & _
                ", [Shift]" & _
                ", [Close]" & _
                ", [Count]" & _
                ", [DBTimeStamp]" & _
                ", [OpenForeign]" & _
                ", [CloseForeign]" & _
                ", [ShiftForeign]" & _
                ", [ShiftRoundingError]" & _
                ", [ID]" & _
                " FROM [TenderTotals]" & _
                " ORDER BY " & strOrderBy

            Using scmdCommand As New SqlCommand(strQuery, scConnection)
                scmdCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmdCommand)

                    Dim dsTable As New clsDsTenderTotals
                    ' Rows go into the "TenderTotals" table of the typed dataset, as in
                    ' GetDataSet.
                    sdaAdapter.Fill(dsTable, "TenderTotals")

                    GetDataSetSort = dsTable
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception

            Throw New ApplicationException( _
                "clsDbTenderTotals.GetDataSet: Error retrieving data from " & _
                "table ""TenderTotals"": " & exError.Message, exError)
        End Try

    End Function


    '---------------------------------------------------------------------------
    ''' <summary>Retrieves records from table "TenderTotals", into
    ''' a clsDsTenderTotals</summary>
    ''' <exception cref="System.ApplicationException">Thrown when a database
    ''' access error occurs.</exception>
    '''
    '''<param name="scConnection">The connection to use for retrieval</param>
    '''<param name="aspParams">A list of parameters to be included in the
    ''' WHERE clause</param>
    '''<returns>clsDsTenderTotals</returns>
    '''
    ''' <remarks>Will retrieve the complete record set for this table,
    ''' filtered as specified</remarks>
    '''
    Friend Overloads Shared Function GetDataSet( _
        scConnection As SqlConnection, _
        ParamArray aspParams As SqlParameter()) As clsDsTenderTotals

        ' Exact-match filter only, with no ordering. The clause rules are the same as in
        ' GetDataTableSort, and no parameters means every row.
        Try

            Dim asClauses As New List(Of String)

            Dim strQuery As String = "SELECT [StoreID]" & _
                ", [BatchNumber]" & _
                ", [TenderID]" & _
                ", [Open]" & _
                ", [Shift]" & _
                ", [Close]" & _
                ", [Count]" & _
                ", [DBTimeStamp]" & _
                ", [OpenForeign]" & _
                ", [CloseForeign]" & _
                ", [ShiftForeign]" & _
                ", [ShiftRoundingError]" & _
                ", [ID]" & _
                " FROM [TenderTotals]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then

                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                asClauses.Add("[" & _
                    spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)
            Next

            If asClauses.Count > 0 Then strQuery &= " WHERE " & _
                Join(asClauses.ToArray(), " AND ")


            Using scmdCommand As New SqlCommand(strQuery, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmdCommand)

                    Dim dsTable As New clsDsTenderTotals
                    ' The table name again selects the typed table that receives the rows.
                    sdaAdapter.Fill(dsTable, "TenderTotals")

                    GetDataSet = dsTable
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception

            Throw New ApplicationException( _
                "clsDbTenderTotals.GetDataSet: Error retrieving data from " & _
                "table ""TenderTotals"": " & exError.Message, exError)
        End Try

    End Function


    '---------------------------------------------------------------------------
    ''' <summary>Retrieves records from table "TenderTotals", ordered
    ''' as indicated, into a clsDsTenderTotals</summary>
    ''' <exception cref="System.ApplicationException">Thrown when a database
    ''' access error occurs.</exception>
    '''
    '''<param name="strOrderBy">Sort order for the retrieval</param>
    '''<param name="scConnection">The connection to use for retrieval</param>
    '''<param name="aspParams">A list of parameters to be included in the
    ''' WHERE clause</param>
    '''<returns>clsDsTenderTotals</returns>
    '''
    ''' <remarks>Will retrieve the complete record set for this table,
    ''' filtered and ordered as specified</remarks>
    '''
    Friend Overloads Shared Function GetDataSetSort( _
        strOrderBy As String, _
        scConnection As SqlConnection, _
        ParamArray aspParams As SqlParameter()) As clsDsTenderTotals

        ' Exact-match filter plus ordering, returned in a typed dataset. WHERE is assembled before
        ' ORDER BY is appended.
        Try

            Dim asClauses As New List(Of String)

            Dim strQuery As String = "SELECT [StoreID]" & _
                ", [BatchNumber]" & _
                ", [TenderID]" & _
                ", [Open]" & _
                ", [Shift]" & _
                ", [Close]" & _
                ", [Count]" & _
                ", [DBTimeStamp]" & _
                ", [OpenForeign]" & _
                ", [CloseForeign]" & _
                ", [ShiftForeign]" & _
                ", [ShiftRoundingError]" & _
                ", [ID]" & _
                " FROM [TenderTotals]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then

                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                asClauses.Add("[" & _
                    spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)
            Next

            If asClauses.Count > 0 Then strQuery &= " WHERE " & _
                Join(asClauses.ToArray(), " AND ")

            ' An empty strOrderBy makes the statement fail here just as it does in
            ' GetDataTableSort.
            strQuery &= " ORDER BY " & strOrderBy


            Using scmdCommand As New SqlCommand(strQuery, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmdCommand)

                    Dim dsTable As New clsDsTenderTotals
                    sdaAdapter.Fill(dsTable, "TenderTotals")

                    GetDataSetSort = dsTable
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception

            Throw New ApplicationException( _
                "clsDbTenderTotals.GetDataSet: Error retrieving data from " & _
                "table ""TenderTotals"": " & exError.Message, exError)
        End Try

    End Function


    '---------------------------------------------------------------------------
    ''' <summary>Retrieves records from table "TenderTotals", into
    ''' a clsDsTenderTotals</summary>
    ''' <exception cref="System.ApplicationException">Thrown when a database
    ''' access error occurs.</exception>
    '''
    '''<param name="scConnection">The connection to use for retrieval</param>
    '''<param name="aspParams">A list of parameters to be included in the
    ''' WHERE clause</param>
    '''<returns>clsDsTenderTotals</returns>
    '''
    ''' <remarks>Will retrieve the complete record set for this table,
    ''' filtered as specified</remarks>
    '''
    Friend Shared Function GetDataSetLike( _
        scConnection As SqlConnection, _
        ParamArray aspParams As SqlParameter()) As clsDsTenderTotals

        ' Pattern-matching filter with no ordering. String values use LIKE and every other value
        ' uses equality.
        Try

            Dim asClauses As New List(Of String)

            Dim strQuery As String = "SELECT [StoreID]" & _
                ", [BatchNumber]" & _
                ", [TenderID]" & _
                ", [Open]" & _
                ", [Shift]" & _
                ", [Close]" & _
                ", [Count]" & _
                ", [DBTimeStamp]" & _
                ", [OpenForeign]" & _
                ", [CloseForeign]" & _
                ", [ShiftForeign]" & _
                ", [ShiftRoundingError]" & _
                ", [ID]" & _
                " FROM [TenderTotals]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then

                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                ' The choice between LIKE and = depends only on the runtime type of Value, not on
                ' the declared SqlDbType.
                If TypeOf spParam.Value Is String Then

                    asClauses.Add("[" & _
                        spParam.ParameterName.Trim("@"c) & _
                        "] LIKE " & spParam.ParameterName)

                Else

                    asClauses.Add("[" & _
                        spParam.ParameterName.Trim("@"c) & _
                        "] = " & spParam.ParameterName)
                End If
            Next

            If asClauses.Count > 0 Then strQuery &= " WHERE " & _
                Join(asClauses.ToArray(), " AND ")


            Using scmdCommand As New SqlCommand(strQuery, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmdCommand)

                    Dim dsTable As New clsDsTenderTotals
                    sdaAdapter.Fill(dsTable, "TenderTotals")

                    GetDataSetLike = dsTable
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception

            Throw New ApplicationException( _
                "clsDbTenderTotals.GetDataSet: Error retrieving data from " & _
                "table ""TenderTotals"": " & exError.Message, exError)
        End Try

    End Function


    '---------------------------------------------------------------------------
    ''' <summary>Retrieves records from table "TenderTotals", ordered
    ''' as indicated, into a clsDsTenderTotals</summary>
    ''' <exception cref="System.ApplicationException">Thrown when a database
    ''' access error occurs.</exception>
    '''
    '''<param name="strOrderBy">Sort order for the retrieval</param>
    '''<param name="scConnection">The connection to use for retrieval</param>
    '''<param name="aspParams">A list of parameters to be included in the
    ''' WHERE clause</param>
    '''<returns>clsDsTenderTotals</returns>
    '''
    ''' <remarks>Will retrieve the complete record set for this table,
    ''' filtered and ordered as specified</remarks>
    '''
    Friend Shared Function GetDataSetLikeSort( _
        strOrderBy As String, _
        scConnection As SqlConnection, _
        ParamArray aspParams As SqlParameter()) As clsDsTenderTotals

        ' Pattern-matching filter plus ordering, returned in a typed dataset.
        Try

            Dim asClauses As New List(Of String)

            Dim strQuery As String = "SELECT [StoreID]" & _
                ", [BatchNumber]" & _
                ", [TenderID]" & _
                ", [Open]" & _
                ", [Shift]" & _
                ", [Close]" & _
                ", [Count]" & _
                ", [DBTimeStamp]" & _
                ", [OpenForeign]" & _
                ", [CloseForeign]" & _
                ", [ShiftForeign]" & _
                ", [ShiftRoundingError]" & _
                ", [ID]" & _
                " FROM [TenderTotals]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then

                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                ' Applies the same type test as in GetDataSetLike, so a string value holding a
                ' plain code matches through LIKE rather than =.
                If TypeOf spParam.Value Is String Then

                    asClauses.Add("[" & _
                        spParam.ParameterName.Trim("@"c) & _
                        "] LIKE " & spParam.ParameterName)

                Else

                    asClauses.Add("[" & _
                        spParam.ParameterName.Trim("@"c) & _
                        "] = " & spParam.ParameterName)
                End If
            Next

            If asClauses.Count > 0 Then strQuery &= " WHERE " & _
                Join(asClauses.ToArray(), " AND ")

            strQuery &= " ORDER BY " & strOrderBy


            Using scmdCommand As New SqlCommand(strQuery, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmdCommand)

                    Dim dsTable As New clsDsTenderTotals
                    sdaAdapter.Fill(dsTable, "TenderTotals")

                    GetDataSetLikeSort = dsTable
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception

            Throw New ApplicationException( _
                "clsDbTenderTotals.GetDataSet: Error retrieving data from " & _
                "table ""TenderTotals"": " & exError.Message, exError)
        End Try

    End Function


    '---------------------------------------------------------------------------
    ''' <summary>Retrieves records from table "TenderTotals", into
    ''' a clsDsTenderTotals</summary>
    ''' <exception cref="System.ApplicationException">Thrown when a database
    ''' access error occurs.</exception>
    '''
    '''<param name="scConnection">The connection to use for retrieval</param>
    '''<returns>clsDsTenderTotals</returns>
    '''
    ''' <remarks>Will retrieve all records with no WHERE clause,
    ''' so normally this would be used for GetRecord functionality
    ''' on a table with a single record.</remarks>
    '''
    Friend Shared Function GetRecord( _
        scConnection As SqlConnection) As clsDsTenderTotals

        ' Runs the same query as GetDataSet(scConnection) and returns every row. It yields a
        ' single record only when the table holds one.
        Try

            Dim strQuery As String = "SELECT [StoreID]" & _
                ", [BatchNumber]" & _
                ", [TenderID]" & _
                ", [Open]" & _
                ", [Shift]" & _
                ", [Close]" & _
                ", [Count]" & _
                ", [DBTimeStamp]" & _
                ", [OpenForeign]" & _
                ", [CloseForeign]" & _
                ", [ShiftForeign]" & _
                ", [ShiftRoundingError]" & _
                ", [ID]" & _
                " FROM [TenderTotals]"

            Using scmdCommand As New SqlCommand(strQuery, scConnection)
                scmdCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmdCommand)

                    Dim dsTable As New clsDsTenderTotals
                    sdaAdapter.Fill(dsTable, "TenderTotals")

                    GetRecord = dsTable
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception

            Throw New ApplicationException( _
                "clsDbTenderTotals.GetRecord: Error retrieving data from " & _
                "table ""TenderTotals"": " & exError.Message, exError)
        End Try

    End Function


    '---------------------------------------------------------------------------
    ''' <summary>Retrieves records from table "TenderTotals", into
    ''' a clsDsTenderTotals</summary>
    ''' <exception cref="System.ApplicationException">Thrown when a database
    ''' access error occurs.</exception>
    '''
    '''<param name="scConnection">The connection to use for retrieval</param>
    '''<param name="aspParams">A list of parameters to be included in the
    ''' WHERE clause</param>
    '''<returns>clsDsTenderTotals</returns>
    '''
    ''' <remarks>Will retrieve one record, so all primary key fields must
    ''' be included in the list of parameters.</remarks>
    '''
    Friend Shared Function GetRecord( _
        scConnection As SqlConnection, _
        ParamArray aspParams As SqlParameter()) As clsDsTenderTotals

        ' Nothing here checks how many rows come back. Leaving out a key column returns every
        ' matching row, and a key with no match returns an empty table.
        Try

            Dim asClauses As New List(Of String)

            Dim strQuery As String = "SELECT [StoreID]" & _
                ", [BatchNumber]" & _
                ", [TenderID]" & _
                ", [Open]" & _
                ", [Shift]" & _
                ", [Close]" & _
                ", [Count]" & _
                ", [DBTimeStamp]" & _
                ", [OpenForeign]" & _
                ", [CloseForeign]" & _
                ", [ShiftForeign]" & _
                ", [ShiftRoundingError]" & _
                ", [ID]" & _
                " FROM [TenderTotals]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then

                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                ' Only equality is used here, never LIKE, so a string key is compared whole.
                asClauses.Add("[" & _
                    spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)
            Next

            If asClauses.Count > 0 Then strQuery &= " WHERE " & _
                Join(asClauses.ToArray(), " AND ")


            Using scmdCommand As New SqlCommand(strQuery, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmdCommand)

                    Dim dsTable As New clsDsTenderTotals
                    ' The caller reads the record from the "TenderTotals" table of the returned
                    ' dataset, and must check the row count before indexing row zero.
                    sdaAdapter.Fill(dsTable, "TenderTotals")

                    GetRecord = dsTable
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception

            Throw New ApplicationException( _
                "clsDbTenderTotals.GetRecord: Error retrieving data from " & _
                "table ""TenderTotals"": " & exError.Message, exError)
        End Try

    End Function


End Class
