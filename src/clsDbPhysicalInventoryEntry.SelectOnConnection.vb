' Reads rows of the PhysicalInventoryEntry table into typed result objects through a
' caller-supplied SqlConnection, which each method borrows and never disposes. Every method builds
' a SELECT of the same 19 columns and then adds either an ID filter, a filter generated from the
' names of the caller's SqlParameters, or no filter, with an optional ORDER BY suffix. It runs the
' text through a SqlDataAdapter with a 15-second timeout, filling either a
' clsDtPhysicalInventoryEntry table or a clsDsPhysicalInventoryEntry set. Every failure except
' thread abort reaches the caller as an ApplicationException that carries the original exception
' as its inner exception.
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbPhysicalInventoryEntry


#Region "SELECT methods"

    ''' <summary>
    '''  Retrieve a table of data from the PhysicalInventoryEntry table using a custom parameterized WHERE clause
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtPhysicalInventoryEntry

        ' The '@' validation below sits inside this Try, so its ApplicationException is caught by
        ' the general handler and wrapped again. The caller therefore sees the outer "Error
        ' retrieving data" message with the parameter complaint as InnerException.
        Try

            ' Each parameter adds one predicate, and its column name is taken from the parameter
            ' name. For example, "@StoreID" becomes "[StoreID]" because Trim strips '@' from both
            ' ends of the name.
            Dim asWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' The generated predicate references the parameter by its own name. A name without
                ' the prefix would produce SQL that never binds the value, so it is rejected
                ' before any SQL is built.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' The choice depends only on the runtime type of Value. A Nothing or DBNull value
                ' is not a String, so it takes the equality branch. Under ANSI_NULLS ON, a
                ' comparison of "=" against NULL matches no rows.
                If TypeOf spParam.Value Is String Then
                    ' String values are matched as LIKE patterns, and no wildcards are added. A
                    ' caller wanting "starts with A" must pass "A%" as the value. A value
                    ' containing % or _ is treated as a pattern, not as literal text.
                    asWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values, such as Int32 IDs or DateTime count times, get an exact
                    ' equality test.
                    asWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Names the 19 columns explicitly rather than using SELECT *. The result column set
            ' therefore does not change if the table gains columns.
            Dim strSQL As String = _
             "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], " & _
             "[BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], " & _
             "[QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], " & _
             "[QuantityRefreshed], [DBTimeStamp] " & _
             "FROM [PhysicalInventoryEntry]"

            ' With no parameters, no WHERE is appended and every row is returned. With two
            ' parameters, @ItemID (Int32) and @BinLocation ("A%"), the text becomes "WHERE
            ' [ItemID] = @ItemID AND [BinLocation] LIKE @BinLocation".
            If asWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(asWhereClauses.ToArray(), " AND ")
            ' strOrderBy is appended as raw SQL text, so it must be a valid ORDER BY list such as
            ' "[CountTime] DESC, [ID]". An empty string leaves a bare "ORDER BY", which the server
            ' rejects, and that error comes back wrapped.
            strSQL &= " ORDER BY " & strOrderBy

            Using scmdCustom As New SqlCommand(strSQL, scConnection)
                ' A query running past 15 seconds raises a SqlException, which the general handler
                ' below wraps like any other failure.
                scmdCustom.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached, not copies. A SqlParameter
                ' can belong to only one SqlParameterCollection at a time, so passing the same
                ' objects to a second call while they are still attached here raises an
                ' ArgumentException.
                scmdCustom.Parameters.AddRange(aspParams)

                ' The adapter only runs the SELECT. It opens a closed connection and closes it
                ' again after Fill, but leaves an already-open connection open, so a caller's
                ' transaction or open state is kept.
                Using sdaCustom As New SqlDataAdapter(scmdCustom)
                    Dim dtPhysicalInventoryEntry As New clsDtPhysicalInventoryEntry
                    ' No matching rows leaves the table empty; the method still returns it, never
                    ' Nothing. Because Fill accepts this object as a DataTable, the typed table's
                    ' own column definitions receive the 19 selected columns.
                    sdaCustom.Fill(dtPhysicalInventoryEntry)

                    Return dtPhysicalInventoryEntry
                End Using
            End Using
        Catch odEx As ThreadAbortException
            ' This bare Throw lets a thread abort pass through unwrapped with its stack intact.
            ' The catch must stay ahead of the general Exception catch, or the abort would be
            ' turned into an ApplicationException.
            Throw
        Catch exAny As Exception
            ' exAny is kept as InnerException, so callers can still inspect the SqlException
            ' number or the '@' validation message behind this generic text.
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " & _
             exAny.Message, exAny)
        End Try
    End Function

    ''' <summary>
    '''  Retrieve a table holding a single record from the PhysicalInventoryEntry table by its primary key
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, ByVal intID As Int32) _
     As clsDtPhysicalInventoryEntry

        ' Looks up a row by primary key with a fixed parameter, so no name validation is needed.
        Try

            ' The ID is always sent as the @ID parameter and never concatenated into the text.
            Dim strSQL As String = _
             "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], " & _
             "[BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], " & _
             "[QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], " & _
             "[QuantityRefreshed], [DBTimeStamp] " & _
             "FROM [PhysicalInventoryEntry] " & _
             "WHERE [ID] = @ID"

            Using scmdCustom As New SqlCommand(strSQL, scConnection)
                scmdCustom.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Int32 argument, matching an integer
                ' key column without an explicit type.
                scmdCustom.Parameters.AddWithValue("@ID", intID)

                Using sdaCustom As New SqlDataAdapter(scmdCustom)
                    Dim dtPhysicalInventoryEntry As New clsDtPhysicalInventoryEntry
                    ' An ID with no row yields an empty table, not an exception or Nothing;
                    ' callers test Rows.Count to tell whether the record exists.
                    sdaCustom.Fill(dtPhysicalInventoryEntry)

                    Return dtPhysicalInventoryEntry
                End Using
            End Using
        Catch odEx As ThreadAbortException
            ' Passes a thread abort through unchanged, the same as the other methods here.
            Throw
        Catch exAny As Exception
            ' Wraps any SQL or connection failure with the original exception kept as
            ' InnerException.
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " & _
             exAny.Message, exAny)
        End Try
    End Function

    ''' <summary>
    '''  Retrieve a sorted table holding a single record from the PhysicalInventoryEntry table by its primary key
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, ByVal intID As Int32) _
     As clsDtPhysicalInventoryEntry

        Try

            ' The ID filter and strOrderBy are combined in one statement. strOrderBy is still
            ' inserted as raw text and must be a valid ORDER BY list even though the filter
            ' targets a single key.
            Dim strSQL As String = _
             "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], " & _
             "[BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], " & _
             "[QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], " & _
             "[QuantityRefreshed], [DBTimeStamp] " & _
             "FROM [PhysicalInventoryEntry] " & _
             "WHERE [ID] = @ID " & _
             "ORDER BY " & strOrderBy

            Using scmdCustom As New SqlCommand(strSQL, scConnection)
                scmdCustom.CommandTimeout = 15
                ' Binds the key the same way as GetDataTable, so both return the same rows for the
                ' same ID; only the ORDER BY text differs.
                scmdCustom.Parameters.AddWithValue("@ID", intID)

                Using sdaCustom As New SqlDataAdapter(scmdCustom)
                    Dim dtPhysicalInventoryEntry As New clsDtPhysicalInventoryEntry
                    sdaCustom.Fill(dtPhysicalInventoryEntry)

                    Return dtPhysicalInventoryEntry
                End Using
            End Using
        Catch odEx As ThreadAbortException
            Throw
        Catch exAny As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " & _
             exAny.Message, exAny)
        End Try
    End Function

    ''' <summary>
    '''  Retrieve a DataSet of all records from the PhysicalInventoryEntry table
    ''' </summary>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection) _
     As clsDsPhysicalInventoryEntry

        Try

            ' Has no WHERE clause, so every row in the table is loaded into memory in one round
            ' trip. The 15-second timeout still applies.
            Dim strSQL As String = _
             "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], " & _
             "[BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], " & _
             "[QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], " & _
             "[QuantityRefreshed], [DBTimeStamp] " & _
             "FROM [PhysicalInventoryEntry]"

            Using scmdCustom As New SqlCommand(strSQL, scConnection)
                scmdCustom.CommandTimeout = 15

                Using sdaCustom As New SqlDataAdapter(scmdCustom)
                    Dim dsPhysicalInventoryEntry As New clsDsPhysicalInventoryEntry
                    ' Naming the source table makes Fill put the rows into the DataSet table
                    ' called "PhysicalInventoryEntry", and create it if the typed set lacks one.
                    ' Callers read the rows from Tables("PhysicalInventoryEntry").
                    sdaCustom.Fill(dsPhysicalInventoryEntry, "PhysicalInventoryEntry")

                    Return dsPhysicalInventoryEntry
                End Using
            End Using
        Catch odEx As ThreadAbortException
            Throw
        Catch exAny As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data from table ""PhysicalInventoryEntry"": " & _
             exAny.Message, exAny)
        End Try
    End Function

    ''' <summary>
    '''  Retrieve a sorted DataSet of all records from the PhysicalInventoryEntry table
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) _
     As clsDsPhysicalInventoryEntry

        Try

            ' Sorts the whole table; strOrderBy follows the same raw-text rule as the other Sort
            ' methods.
            Dim strSQL As String = _
             "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], " & _
             "[BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], " & _
             "[QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], " & _
             "[QuantityRefreshed], [DBTimeStamp] " & _
             "FROM [PhysicalInventoryEntry] " & _
             "ORDER BY " & strOrderBy

            Using scmdCustom As New SqlCommand(strSQL, scConnection)
                scmdCustom.CommandTimeout = 15

                Using sdaCustom As New SqlDataAdapter(scmdCustom)
                    Dim dsPhysicalInventoryEntry As New clsDsPhysicalInventoryEntry
                    ' Fills the same named DataSet table as GetDataSet, so callers read either
                    ' result the same way.
                    sdaCustom.Fill(dsPhysicalInventoryEntry, "PhysicalInventoryEntry")

                    Return dsPhysicalInventoryEntry
                End Using
            End Using
        Catch odEx As ThreadAbortException
            Throw
        Catch exAny As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data" & _
             " from table ""PhysicalInventoryEntry"": " & exAny.Message, exAny)
        End Try
    End Function

    ''' <summary>
    '''  Retrieve a DataSet of matching records from the PhysicalInventoryEntry table using a custom parameterized WHERE clause
    ''' </summary>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDsPhysicalInventoryEntry

        Try

            ' Unlike the Like variants, this builds equality tests for every value, strings
            ' included. "A%" here matches only the literal text "A%".
            Dim asWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' Rejects parameter names without the '@' prefix; the resulting
                ' ApplicationException is wrapped by the handler below.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' The column name again comes from the parameter name, so each parameter must be
                ' named after a real column; an unknown column fails on the server and comes back
                ' wrapped.
                asWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = _
             "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], " & _
             "[BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], " & _
             "[QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], " & _
             "[QuantityRefreshed], [DBTimeStamp] " & _
             "FROM [PhysicalInventoryEntry]"

            ' A call with only the connection resolves to the no-filter GetDataSet overload rather
            ' than this ParamArray one. An empty WHERE list is reached here only when an explicit
            ' empty array is passed, and then all rows return.
            If asWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(asWhereClauses.ToArray(), " AND ")

            Using scmdCustom As New SqlCommand(strSQL, scConnection)
                scmdCustom.CommandTimeout = 15
                ' The same single-collection rule for SqlParameter objects applies as in
                ' GetDataTableLikeSort.
                scmdCustom.Parameters.AddRange(aspParams)

                Using sdaCustom As New SqlDataAdapter(scmdCustom)
                    Dim dsPhysicalInventoryEntry As New clsDsPhysicalInventoryEntry
                    ' Fills the same named DataSet table as the unfiltered GetDataSet.
                    sdaCustom.Fill(dsPhysicalInventoryEntry, "PhysicalInventoryEntry")

                    Return dsPhysicalInventoryEntry
                End Using
            End Using
        Catch odEx As ThreadAbortException
            Throw
        Catch exAny As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data from table ""PhysicalInventoryEntry"": " & _
             exAny.Message, exAny)
        End Try
    End Function

    ''' <summary>
    '''  Retrieve a sorted DataSet of matching records from the PhysicalInventoryEntry table using a custom parameterized WHERE clause
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDsPhysicalInventoryEntry

        Try

            ' Equality-only filtering like the unsorted ParamArray GetDataSet, plus the ORDER BY
            ' suffix.
            Dim asWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' Rejects parameter names without the '@' prefix before any SQL is built.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' Builds one exact-match predicate per parameter, with the column name taken from
                ' the parameter name.
                asWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = _
             "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], " & _
             "[BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], " & _
             "[QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], " & _
             "[QuantityRefreshed], [DBTimeStamp] " & _
             "FROM [PhysicalInventoryEntry]"

            ' WHERE has to come before ORDER BY, so the filter is appended first and the sort
            ' second.
            If asWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(asWhereClauses.ToArray(), " AND ")
            ' Appends strOrderBy as raw text; it must be a valid ORDER BY list.
            strSQL &= " ORDER BY " & strOrderBy

            Using scmdCustom As New SqlCommand(strSQL, scConnection)
                scmdCustom.CommandTimeout = 15
                scmdCustom.Parameters.AddRange(aspParams)

                Using sdaCustom As New SqlDataAdapter(scmdCustom)
                    Dim dsPhysicalInventoryEntry As New clsDsPhysicalInventoryEntry
                    sdaCustom.Fill(dsPhysicalInventoryEntry, "PhysicalInventoryEntry")

                    Return dsPhysicalInventoryEntry
                End Using
            End Using
        Catch odEx As ThreadAbortException
            Throw
        Catch exAny As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data from table ""PhysicalInventoryEntry"": " & _
             exAny.Message, exAny)
        End Try
    End Function

    ''' <summary>
    '''  Retrieve a DataSet of matching records from the PhysicalInventoryEntry table using a custom parameterized WHERE clause
    ''' </summary>
    Friend Shared Function GetDataSetLike( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDsPhysicalInventoryEntry

        Try

            ' Builds the same mixed LIKE and equality filter as GetDataTableLikeSort, but returns
            ' a DataSet without sorting.
            Dim asWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' Rejects parameter names without the '@' prefix before any SQL is built.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' String values become LIKE patterns, with wildcards supplied by the caller. Any
                ' other value type, or a null value, falls to equality.
                If TypeOf spParam.Value Is String Then
                    asWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            Dim strSQL As String = _
             "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], " & _
             "[BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], " & _
             "[QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], " & _
             "[QuantityRefreshed], [DBTimeStamp] " & _
             "FROM [PhysicalInventoryEntry]"

            ' With no parameters the result is the whole table, the same as
            ' GetDataSet(scConnection).
            If asWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(asWhereClauses.ToArray(), " AND ")

            Using scmdCustom As New SqlCommand(strSQL, scConnection)
                scmdCustom.CommandTimeout = 15
                ' Attaches the caller's own SqlParameter objects to the command.
                scmdCustom.Parameters.AddRange(aspParams)

                Using sdaCustom As New SqlDataAdapter(scmdCustom)
                    Dim dsPhysicalInventoryEntry As New clsDsPhysicalInventoryEntry
                    sdaCustom.Fill(dsPhysicalInventoryEntry, "PhysicalInventoryEntry")

                    Return dsPhysicalInventoryEntry
                End Using
            End Using
        Catch odEx As ThreadAbortException
            Throw
        Catch exAny As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data" & _
             " from table ""PhysicalInventoryEntry"": " & exAny.Message, exAny)
        End Try
    End Function

    ''' <summary>
    '''  Retrieve a sorted DataSet of matching records from the PhysicalInventoryEntry table using a custom parameterized WHERE clause
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDsPhysicalInventoryEntry

        Try

            ' Matches GetDataSetLike but appends an ORDER BY, so the caller controls row order in
            ' the returned table.
            Dim asWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' Rejects parameter names without the '@' prefix before any SQL is built.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                If TypeOf spParam.Value Is String Then
                    ' A String value such as "%BIN%" produces "[BinLocation] LIKE @BinLocation"
                    ' and matches values containing BIN.
                    asWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values get an exact equality test.
                    asWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            Dim strSQL As String = _
             "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], " & _
             "[BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], " & _
             "[QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], " & _
             "[QuantityRefreshed], [DBTimeStamp] " & _
             "FROM [PhysicalInventoryEntry]"

            ' The filter must come before the ORDER BY that follows.
            If asWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(asWhereClauses.ToArray(), " AND ")
            ' Appends strOrderBy as raw text; it must be a valid ORDER BY list.
            strSQL &= " ORDER BY " & strOrderBy

            Using scmdCustom As New SqlCommand(strSQL, scConnection)
                scmdCustom.CommandTimeout = 15
                scmdCustom.Parameters.AddRange(aspParams)

                Using sdaCustom As New SqlDataAdapter(scmdCustom)
                    Dim dsPhysicalInventoryEntry As New clsDsPhysicalInventoryEntry
                    sdaCustom.Fill(dsPhysicalInventoryEntry, "PhysicalInventoryEntry")

                    Return dsPhysicalInventoryEntry
                End Using
            End Using
        Catch odEx As ThreadAbortException
            Throw
        Catch exAny As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data from table ""PhysicalInventoryEntry"": " & _
             exAny.Message, exAny)
        End Try
    End Function

    ''' <summary>
    '''  Retrieve a DataSet of a single record from the PhysicalInventoryEntry table by its primary key
    ''' </summary>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Int32) _
     As clsDsPhysicalInventoryEntry

        Try

            ' Calling GetDataSet with an Int32 second argument selects this overload rather than
            ' the ParamArray one, so the value is bound as @ID without name validation.
            Dim strSQL As String = _
             "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], " & _
             "[BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], " & _
             "[QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], " & _
             "[QuantityRefreshed], [DBTimeStamp] " & _
             "FROM [PhysicalInventoryEntry] " & _
             "WHERE [ID] = @ID"

            Using scmdCustom As New SqlCommand(strSQL, scConnection)
                scmdCustom.CommandTimeout = 15
                ' Binds the key as an Int32 parameter.
                scmdCustom.Parameters.AddWithValue("@ID", intID)

                Using sdaCustom As New SqlDataAdapter(scmdCustom)
                    Dim dsPhysicalInventoryEntry As New clsDsPhysicalInventoryEntry
                    ' A missing ID leaves the named table empty inside the returned DataSet.
                    sdaCustom.Fill(dsPhysicalInventoryEntry, "PhysicalInventoryEntry")

                    Return dsPhysicalInventoryEntry
                End Using
            End Using
        Catch odEx As ThreadAbortException
            Throw
        Catch exAny As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data from table ""PhysicalInventoryEntry"": " & _
             exAny.Message, exAny)
        End Try
    End Function

    ''' <summary>
    '''  Retrieve a DataSet of a single record from the PhysicalInventoryEntry table by its primary key
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Int32) _
     As clsDsPhysicalInventoryEntry

        Try

            ' Single-key lookup with a raw-text ORDER BY suffix, which must still be valid SQL.
            Dim strSQL As String = _
             "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], " & _
             "[BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], " & _
             "[QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], " & _
             "[QuantityRefreshed], [DBTimeStamp] " & _
             "FROM [PhysicalInventoryEntry] " & _
             "WHERE [ID] = @ID " & _
             "ORDER BY " & strOrderBy

            Using scmdCustom As New SqlCommand(strSQL, scConnection)
                scmdCustom.CommandTimeout = 15
                ' Binds the key as an Int32 parameter.
                scmdCustom.Parameters.AddWithValue("@ID", intID)

                Using sdaCustom As New SqlDataAdapter(scmdCustom)
                    Dim dsPhysicalInventoryEntry As New clsDsPhysicalInventoryEntry
                    ' Fills the same named DataSet table as the other DataSet methods.
                    sdaCustom.Fill(dsPhysicalInventoryEntry, "PhysicalInventoryEntry")

                    Return dsPhysicalInventoryEntry
                End Using
            End Using
        Catch odEx As ThreadAbortException
            Throw
        Catch exAny As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data from table ""PhysicalInventoryEntry"": " & _
             exAny.Message, exAny)
        End Try
    End Function

    ''' <summary>
    '''  Retrieve a DataSet of a single record from the PhysicalInventoryEntry table by its primary key
    ''' </summary>
    Friend Shared Function GetRecord( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Int32) _
     As clsDsPhysicalInventoryEntry

        Try

            ' Runs the same query and parameter binding as the ID overload of GetDataSet and
            ' returns the same DataSet shape. Only the method name in the error message differs.
            Dim strSQL As String = _
             "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], " & _
             "[BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], " & _
             "[QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], " & _
             "[QuantityRefreshed], [DBTimeStamp] " & _
             "FROM [PhysicalInventoryEntry] " & _
             "WHERE [ID] = @ID"

            Using scmdCustom As New SqlCommand(strSQL, scConnection)
                scmdCustom.CommandTimeout = 15
                ' Binds the key as an Int32 parameter.
                scmdCustom.Parameters.AddWithValue("@ID", intID)

                Using sdaCustom As New SqlDataAdapter(scmdCustom)
                    Dim dsPhysicalInventoryEntry As New clsDsPhysicalInventoryEntry
                    ' The result is still a DataSet, not a single row; callers take
                    ' Tables("PhysicalInventoryEntry").Rows(0) after checking that Rows.Count is
                    ' above zero.
                    sdaCustom.Fill(dsPhysicalInventoryEntry, "PhysicalInventoryEntry")

                    Return dsPhysicalInventoryEntry
                End Using
            End Using
        Catch odEx As ThreadAbortException
            Throw
        Catch exAny As Exception
            ' The message names GetRecord, so log entries show this method rather than GetDataSet.
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetRecord: Error retrieving data from table ""PhysicalInventoryEntry"": " & _
             exAny.Message, exAny)
        End Try
    End Function

#End Region

End Class
