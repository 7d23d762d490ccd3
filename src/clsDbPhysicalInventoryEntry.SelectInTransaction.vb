' Reads rows of the PhysicalInventoryEntry table into the typed clsDtPhysicalInventoryEntry table
' or clsDsPhysicalInventoryEntry data set, using a connection and transaction that the caller
' owns. Every method follows the same path: it builds a SELECT over one fixed column list, adds an
' optional WHERE taken from SqlParameter names or from a single ID, and appends an optional
' caller-supplied ORDER BY. It then runs the query with a 15-second timeout and fills a new typed
' object through a SqlDataAdapter. No state is kept between calls, because each call creates and
' disposes its own command and adapter. Failures come back as ApplicationException with the
' original as the inner exception, except thread aborts, which pass through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPhysicalInventoryEntry

#Region "GetDataTable"

    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtPhysicalInventoryEntry
        Try
            Dim astrWhere As New List(Of String)
            ' The column list is the same in every method here, so each result has the same shape
            ' and fills the same typed table columns.
            Dim strCommand As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation]" & _
             ", [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted]" & _
             ", [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed]" & _
             ", [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            For Each spParam As SqlParameter In aspParams
                ' A name without a leading '@' could not match the "@name" placeholder written
                ' into the SQL. This exception is raised inside the Try, so the catch below wraps
                ' it again and the caller sees it nested in a second ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only a String value selects LIKE; DBNull, numbers and dates take the "=" branch.
                ' A string with no % or _ wildcard still matches that exact value, so LIKE behaves
                ' like equality for plain text.
                If TypeOf spParam.Value Is String Then
                    ' Trim removes '@' from both ends of the name, so "@ItemID" becomes the column
                    ' "[ItemID]" while the placeholder keeps the original "@ItemID".
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam

            ' Without this guard, an empty parameter list would leave a dangling " WHERE " and the
            ' query would fail to parse.
            If astrWhere.Count > 0 Then
                strCommand &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            ' Passing stTransaction lets the command run inside the caller's open transaction,
            ' which SqlClient requires when the connection has one pending. It may be Nothing when
            ' there is no transaction, but if it is set it must belong to scConnection.
            Using cmdSelect As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached to this command, and ADO.NET
                ' lets a parameter belong to only one collection at a time, so callers should pass
                ' new parameter objects on each call.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapater As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtPhysicalInventoryEntry
                    ' Fill opens a closed connection and closes it again afterwards, but leaves an
                    ' already open connection open. The returned table is disconnected, so it
                    ' stays usable after the Using blocks dispose the command and adapter.
                    daAdapater.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch thrExc As Threading.ThreadAbortException
            ' This catch must come before the general one; otherwise a thread abort would be
            ' wrapped in ApplicationException like any other error.
            Throw
        Catch exc As Exception
            ' The inner exception keeps the original SqlException and stack trace, and its message
            ' is also copied into the wrapper text.
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " & exc.Message, exc)
        End Try
    End Function

    ''' <summary>
    ''' Same filtering as GetDataTableLike, with strOrderBy added as raw SQL after the WHERE, for
    ''' example "[CountTime] DESC, [ItemID]".
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtPhysicalInventoryEntry
        Try
            Dim astrWhere As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation]" & _
             ", [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted]" & _
             ", [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed]" & _
             ", [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam

            If astrWhere.Count > 0 Then
                strCommand &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If
            ' ORDER BY must come after the WHERE clause, which is why it is appended only once the
            ' filter is built. An empty strOrderBy leaves a bare "ORDER BY", the server rejects
            ' it, and the error comes back wrapped by the catch below.
            strCommand &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapater As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtPhysicalInventoryEntry
                    daAdapater.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch thrExc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " & exc.Message, exc)
        End Try
    End Function

    ''' <summary>
    ''' Returns the rows whose ID equals intID. If none match, the table is empty and no exception
    ''' is raised.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtPhysicalInventoryEntry

        Try
            Dim strCommand As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry] WHERE [ID] = @ID"
            Using cmdSelect As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' AddWithValue takes its SQL type from the Integer argument, so @ID is sent as an
                ' int.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtPhysicalInventoryEntry
                    ' Unlike the data set methods, this fills the typed table directly, so no
                    ' table name is needed.
                    daAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch thrExc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Same ID lookup as GetDataTable, with strOrderBy appended verbatim after the ID filter.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtPhysicalInventoryEntry

        Try
            ' strOrderBy becomes part of the command text rather than a parameter, so it must be
            ' valid SQL naming columns from the list above.
            Dim strCommand As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using cmdSelect As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtPhysicalInventoryEntry
                    daAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch thrExc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " & exc.Message, exc)
        End Try

    End Function

#End Region

#Region "Get DataSet"

    ''' <summary>
    ''' Loads the whole table, unfiltered, into a new typed data set.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsPhysicalInventoryEntry

        Try
            Dim strCommand As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"
            Using cmdSelect As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsPhysicalInventoryEntry
                    ' The table name "PhysicalInventoryEntry" sends the rows into the typed data
                    ' set's table of that name. Without it, the adapter would create or use a
                    ' table called "Table" instead.
                    daAdapter.Fill(ds, "PhysicalInventoryEntry")
                    Return ds
                End Using
            End Using

        Catch thrExc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data from table ""PhysicalInventoryEntry"": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Whole-table load like GetDataSet, ordered by the caller's raw ORDER BY text.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsPhysicalInventoryEntry

        Try
            Dim strCommand As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry] ORDER BY " & strOrderBy
            Using cmdSelect As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsPhysicalInventoryEntry
                    daAdapter.Fill(ds, "PhysicalInventoryEntry")
                    Return ds
                End Using
            End Using

        Catch thrExc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data from table ""PhysicalInventoryEntry"": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Equality-only filter. Unlike the Like variants, string values are also compared with "=", so
    ''' "A1%" matches only the literal text "A1%". A call with just a connection and transaction
    ''' binds to the overload without parameters above, and a plain Integer third argument binds to
    ''' the ID overload.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsPhysicalInventoryEntry
        Try
            Dim astrWhere As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation]" & _
             ", [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted]" & _
             ", [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed]" & _
             ", [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Every parameter becomes "[column] = @column", whatever its value type, and the
                ' conditions are joined with AND below.
                astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam

            If astrWhere.Count > 0 Then
                strCommand &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using cmdSelect As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' The same parameter objects that produced the WHERE text are bound here, so names
                ' and placeholders always match one to one.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapater As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsPhysicalInventoryEntry
                    daAdapater.Fill(ds, "PhysicalInventoryEntry")
                    Return ds
                End Using
            End Using

        Catch thrExc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data from table ""PhysicalInventoryEntry"": " & exc.Message, exc)
        End Try
    End Function


    ''' <summary>
    ''' Equality-only filter as in GetDataSet with parameters, followed by the caller's ORDER BY
    ''' text.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsPhysicalInventoryEntry
        Try
            Dim astrWhere As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation]" & _
             ", [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted]" & _
             ", [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed]" & _
             ", [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' As above, string values are not treated as patterns in this method.
                astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam

            If astrWhere.Count > 0 Then
                strCommand &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If
            ' Appended after the optional WHERE. With no parameters, this gives "SELECT ... FROM
            ' [PhysicalInventoryEntry] ORDER BY ...".
            strCommand &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapater As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsPhysicalInventoryEntry
                    daAdapater.Fill(ds, "PhysicalInventoryEntry")
                    Return ds
                End Using
            End Using

        Catch thrExc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data from table ""PhysicalInventoryEntry"": " & exc.Message, exc)
        End Try
    End Function


    ''' <summary>
    ''' Data set form of GetDataTableLike, using the same rule: LIKE for String values and "=" for
    ''' everything else.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsPhysicalInventoryEntry
        Try
            Dim astrWhere As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation]" & _
             ", [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted]" & _
             ", [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed]" & _
             ", [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The LIKE-or-equals choice is made per parameter, so one call can mix pattern and
                ' exact conditions, such as @BinLocation = "B%" with @ItemID = 17.
                If TypeOf spParam.Value Is String Then
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam

            If astrWhere.Count > 0 Then
                strCommand &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using cmdSelect As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapater As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsPhysicalInventoryEntry
                    daAdapater.Fill(ds, "PhysicalInventoryEntry")
                    Return ds
                End Using
            End Using

        Catch thrExc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data from table ""PhysicalInventoryEntry"": " & exc.Message, exc)
        End Try
    End Function

    ''' <summary>
    ''' Combines the per-parameter LIKE or equals filter with the caller's ORDER BY text, then fills
    ''' the named typed table.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsPhysicalInventoryEntry
        Try
            Dim astrWhere As New List(Of String)
            Dim strCommand As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation]" & _
             ", [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted]" & _
             ", [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed]" & _
             ", [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam

            If astrWhere.Count > 0 Then
                strCommand &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If
            ' Appended once the filter is complete, so the sort applies to the filtered rows.
            strCommand &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapater As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsPhysicalInventoryEntry
                    daAdapater.Fill(ds, "PhysicalInventoryEntry")
                    Return ds
                End Using
            End Using

        Catch thrExc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data from table ""PhysicalInventoryEntry"": " & exc.Message, exc)
        End Try
    End Function

    ''' <summary>
    ''' Data set form of the ID lookup. The typed table is left empty when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsPhysicalInventoryEntry

        Try
            Dim strCommand As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry] WHERE [ID] = @ID"
            Using cmdSelect As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsPhysicalInventoryEntry
                    daAdapter.Fill(ds, "PhysicalInventoryEntry")
                    ' Uses the same target table name as the other data set methods, so callers
                    ' can read the result from one known table whichever overload filled it.
                    Return ds
                End Using
            End Using

        Catch thrExc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data from table ""PhysicalInventoryEntry"": " & exc.Message, exc)
        End Try

    End Function

#End Region

End Class
