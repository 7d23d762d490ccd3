' Reads rows of the [PhysicalInventoryEntry] table into a new clsDsPhysicalInventoryEntry DataSet,
' using a set of shared functions that all select the same column list and fill the table named
' "PhysicalInventoryEntry". The variants differ only in how they finish the SELECT: no filter, a
' fixed [ID] = @ID filter, or a WHERE clause built from the caller's SqlParameter names, with "="
' or, for string values in the Like variants, LIKE. The Sort variants pass the caller's ORDER BY
' text through CheckOrderBy before appending it, because a sort expression cannot be sent as a
' parameter. Each call opens its own connection from Settings.RmsConnectionString, and nested
' Try/Finally blocks dispose the adapter, command and connection in that order. Any failure other
' than a thread abort is wrapped in an ApplicationException that keeps the original as
' InnerException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

''' <summary>
''' Retrieves data from the table [PhysicalInventoryEntry] using SQL queries.
''' </summary>
Partial Friend NotInheritable Class clsDbPhysicalInventoryEntry


    ''' <summary>
    ''' Returns a DataSet containing the table [PhysicalInventoryEntry].
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsPhysicalInventoryEntry

        ' These locals are assigned one at a time, and each is then guarded by its own
        ' Try/Finally, so whatever has been created is released even when a later step throws.
        Dim sSQL As String
        Dim oConn As SqlConnection
        Dim oCmd As SqlCommand
        Dim oAdp As SqlDataAdapter

        Try
            ' No WHERE clause, so every row of the table is read into memory in one call.
            sSQL = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], " & _
                "[ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], " & _
                "[QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], " & _
                "[QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            ' The connection is local to this call and is not shared, so concurrent callers never
            ' contend for the same SqlConnection.
            oConn = New SqlConnection(Settings.RmsConnectionString)
            Try
                ' The connection is opened explicitly, so Fill leaves it open, and the Close
                ' further down is what ends the session in the normal case.
                oConn.Open()
                oCmd = New SqlCommand(sSQL, oConn)
                Try
                    ' Fifteen seconds per command execution; a slow scan over a large table fails
                    ' with a timeout that the outer Catch wraps.
                    oCmd.CommandTimeout = 15
                    oAdp = New SqlDataAdapter(oCmd)
                    Try
                        GetDataSet = New clsDsPhysicalInventoryEntry()
                        ' The rows go into the typed DataSet under the table name
                        ' "PhysicalInventoryEntry", so they land in its matching typed table
                        ' rather than in a new untyped one.
                        oAdp.Fill(GetDataSet, "PhysicalInventoryEntry")
                    Finally
                        If Not oAdp Is Nothing Then oAdp.Dispose()
                    End Try
                Finally
                    If Not oCmd Is Nothing Then oCmd.Dispose()
                End Try
                ' Close runs only on success; when an exception is thrown, the Dispose in the
                ' Finally below releases the connection instead.
                oConn.Close()
            Finally
                If Not oConn Is Nothing Then oConn.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged rather than wrapped, so callers and the runtime
            ' still see it as an abort.
            Throw
        Catch ex As Exception
            ' Every other exception, including the parameter-name and sort-expression
            ' ApplicationExceptions thrown inside the Try, comes out as a new ApplicationException
            ' whose message adds the original text and whose InnerException holds the original.
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data " & _
                "from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns a sorted DataSet containing the table [PhysicalInventoryEntry].
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsPhysicalInventoryEntry

        Dim sSQL As String
        Dim oConn As SqlConnection
        Dim oCmd As SqlCommand
        Dim oAdp As SqlDataAdapter

        Try
            ' The check runs before strOrderBy is concatenated into the SQL, so text the pattern
            ' rejects never reaches the server and fails here as an ApplicationException.
            CheckOrderBy(strOrderBy)

            ' The sort text goes in verbatim after ORDER BY, so column names must be spelled as
            ' the server knows them, for example "[ItemID], [CountTime] DESC".
            sSQL = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], " & _
                "[ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], " & _
                "[QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], " & _
                "[QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] " & _
                "FROM [PhysicalInventoryEntry] ORDER BY " & strOrderBy

            oConn = New SqlConnection(Settings.RmsConnectionString)
            Try
                oConn.Open()
                oCmd = New SqlCommand(sSQL, oConn)
                Try
                    oCmd.CommandTimeout = 15
                    oAdp = New SqlDataAdapter(oCmd)
                    Try
                        GetDataSetSort = New clsDsPhysicalInventoryEntry()
                        oAdp.Fill(GetDataSetSort, "PhysicalInventoryEntry")
                    Finally
                        If Not oAdp Is Nothing Then oAdp.Dispose()
                    End Try
                Finally
                    If Not oCmd Is Nothing Then oCmd.Dispose()
                End Try
                oConn.Close()
            Finally
                If Not oConn Is Nothing Then oConn.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data " & _
                "from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns a filtered DataSet containing the table [PhysicalInventoryEntry].
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPhysicalInventoryEntry

        ' lsWhere gathers one condition per parameter, and the conditions are joined with AND, so
        ' every parameter narrows the result further.
        Dim loParam As SqlParameter
        Dim lsWhere As List(Of String)
        Dim sSQL As String
        Dim oConn As SqlConnection
        Dim oCmd As SqlCommand
        Dim oAdp As SqlDataAdapter

        Try
            lsWhere = New List(Of String)

            ' The base SELECT has no WHERE; one is appended below only when at least one parameter
            ' was passed.
            sSQL = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], " & _
                "[ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], " & _
                "[QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], " & _
                "[QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            ' With no arguments the ParamArray is an empty array, the loop does nothing, and the
            ' method returns the whole table, the same as the parameterless GetDataSet.
            For Each loParam In aspParams
                ' The parameter name does double duty, as the column name and as the placeholder,
                ' so it must begin with "@" for the placeholder to be valid SQL.
                If Not loParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        loParam.ParameterName)
                End If

                ' Trim("@"c) strips "@" from both ends, so "@StoreID" becomes the condition
                ' "[StoreID] = @StoreID". A Nothing value takes the "=" path, and under SQL's null
                ' comparison rules that condition matches no rows.
                lsWhere.Add("[" & loParam.ParameterName.Trim("@"c) & "] = " & loParam.ParameterName)
            Next

            ' Join is the Visual Basic string join. With "@StoreID" and "@ItemID" passed, the
            ' statement ends in " WHERE [StoreID] = @StoreID AND [ItemID] = @ItemID".
            If lsWhere.Count > 0 Then sSQL &= " WHERE " & Join(lsWhere.ToArray(), " AND ")

            oConn = New SqlConnection(Settings.RmsConnectionString)
            Try
                oConn.Open()
                oCmd = New SqlCommand(sSQL, oConn)
                Try
                    oCmd.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are added to this command, so their
                    ' values, types and sizes decide how the placeholders are bound.
                    oCmd.Parameters.AddRange(aspParams)
                    oAdp = New SqlDataAdapter(oCmd)
                    Try
                        GetDataSet = New clsDsPhysicalInventoryEntry()
                        oAdp.Fill(GetDataSet, "PhysicalInventoryEntry")
                    Finally
                        If Not oAdp Is Nothing Then oAdp.Dispose()
                    End Try
                Finally
                    If Not oCmd Is Nothing Then oCmd.Dispose()
                End Try
                oConn.Close()
            Finally
                If Not oConn Is Nothing Then oConn.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data " & _
                "from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns a filtered, sorted DataSet containing the table [PhysicalInventoryEntry].
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPhysicalInventoryEntry

        ' Combines the parameter filter of GetDataSet(ParamArray) with the checked sort of
        ' GetDataSetSort(String), so the statement comes out as SELECT … WHERE … ORDER BY ….
        Dim loParam As SqlParameter
        Dim lsWhere As List(Of String)
        Dim sSQL As String
        Dim oConn As SqlConnection
        Dim oCmd As SqlCommand
        Dim oAdp As SqlDataAdapter

        Try
            lsWhere = New List(Of String)

            sSQL = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], " & _
                "[ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], " & _
                "[QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], " & _
                "[QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            For Each loParam In aspParams
                If Not loParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        loParam.ParameterName)
                End If

                ' The condition is built the same way as in the unsorted version, for example
                ' "@PhysicalInventoryID" gives "[PhysicalInventoryID] = @PhysicalInventoryID".
                lsWhere.Add("[" & loParam.ParameterName.Trim("@"c) & "] = " & loParam.ParameterName)
            Next

            ' The WHERE clause must be appended before the ORDER BY below, because SQL requires
            ' WHERE to come first.
            If lsWhere.Count > 0 Then sSQL &= " WHERE " & Join(lsWhere.ToArray(), " AND ")

            ' Here the sort check runs after the WHERE text is built but still before any
            ' connection is opened, so a rejected sort never touches the database.
            CheckOrderBy(strOrderBy)
            ' A filter on "@StoreID" with the sort "[CountTime] DESC" yields " WHERE [StoreID] =
            ' @StoreID ORDER BY [CountTime] DESC".
            sSQL &= " ORDER BY " & strOrderBy

            oConn = New SqlConnection(Settings.RmsConnectionString)
            Try
                oConn.Open()
                oCmd = New SqlCommand(sSQL, oConn)
                Try
                    oCmd.CommandTimeout = 15
                    ' The parameters bind to the WHERE placeholders only; the ORDER BY text has
                    ' none.
                    oCmd.Parameters.AddRange(aspParams)
                    oAdp = New SqlDataAdapter(oCmd)
                    Try
                        GetDataSetSort = New clsDsPhysicalInventoryEntry()
                        oAdp.Fill(GetDataSetSort, "PhysicalInventoryEntry")
                    Finally
                        If Not oAdp Is Nothing Then oAdp.Dispose()
                    End Try
                Finally
                    If Not oCmd Is Nothing Then oCmd.Dispose()
                End Try
                oConn.Close()
            Finally
                If Not oConn Is Nothing Then oConn.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data " & _
                "from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns a filtered, DataSet containing the table [PhysicalInventoryEntry].
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPhysicalInventoryEntry

        ' The pattern-matching form of GetDataSet(ParamArray): string values are compared with
        ' LIKE, so they may carry wildcards such as "%" and "_".
        Dim loParam As SqlParameter
        Dim lsWhere As List(Of String)
        Dim sSQL As String
        Dim oConn As SqlConnection
        Dim oCmd As SqlCommand
        Dim oAdp As SqlDataAdapter

        Try
            lsWhere = New List(Of String)

            sSQL = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], " & _
                "[ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], " & _
                "[QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], " & _
                "[QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            For Each loParam In aspParams
                If Not loParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        loParam.ParameterName)
                End If

                ' The operator is chosen from the runtime type of Value, not from the parameter's
                ' DbType. A String gives LIKE, while an Integer, a Date, Nothing or DBNull.Value
                ' gives "=".
                If TypeOf (loParam.Value) Is String Then
                    ' For example, "@BinLocation" with the value "A1%" gives "[BinLocation] LIKE
                    ' @BinLocation" and matches every bin that starts with A1. A string with no
                    ' wildcard behaves like an equality test.
                    lsWhere.Add("[" & loParam.ParameterName.Trim("@"c) & "] LIKE " & loParam.ParameterName)
                Else
                    ' A non-string value, for example "@StoreID" with the value 3, gives
                    ' "[StoreID] = @StoreID", exactly as in GetDataSet(ParamArray).
                    lsWhere.Add("[" & loParam.ParameterName.Trim("@"c) & "] = " & loParam.ParameterName)
                End If
            Next

            ' The conditions are ANDed, so a LIKE on one column and an "=" on another must both
            ' hold for a row to be returned.
            If lsWhere.Count > 0 Then sSQL &= " WHERE " & Join(lsWhere.ToArray(), " AND ")

            oConn = New SqlConnection(Settings.RmsConnectionString)
            Try
                oConn.Open()
                oCmd = New SqlCommand(sSQL, oConn)
                Try
                    oCmd.CommandTimeout = 15
                    oCmd.Parameters.AddRange(aspParams)
                    oAdp = New SqlDataAdapter(oCmd)
                    Try
                        GetDataSetLike = New clsDsPhysicalInventoryEntry()
                        oAdp.Fill(GetDataSetLike, "PhysicalInventoryEntry")
                    Finally
                        If Not oAdp Is Nothing Then oAdp.Dispose()
                    End Try
                Finally
                    If Not oCmd Is Nothing Then oCmd.Dispose()
                End Try
                oConn.Close()
            Finally
                If Not oConn Is Nothing Then oConn.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data " & _
                "from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns a filtered, sorted DataSet containing the table [PhysicalInventoryEntry].
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPhysicalInventoryEntry

        ' Builds the same LIKE-or-equals filter as GetDataSetLike and then appends a sort that has
        ' passed CheckOrderBy.
        Dim loParam As SqlParameter
        Dim lsWhere As List(Of String)
        Dim sSQL As String
        Dim oConn As SqlConnection
        Dim oCmd As SqlCommand
        Dim oAdp As SqlDataAdapter

        Try
            lsWhere = New List(Of String)

            sSQL = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], " & _
                "[ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], " & _
                "[QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], " & _
                "[QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            For Each loParam In aspParams
                If Not loParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        loParam.ParameterName)
                End If

                ' As in GetDataSetLike, only a String value switches the condition to LIKE; every
                ' other value type is compared with "=".
                If TypeOf (loParam.Value) Is String Then
                    lsWhere.Add("[" & loParam.ParameterName.Trim("@"c) & "] LIKE " & loParam.ParameterName)
                Else
                    lsWhere.Add("[" & loParam.ParameterName.Trim("@"c) & "] = " & loParam.ParameterName)
                End If
            Next

            If lsWhere.Count > 0 Then sSQL &= " WHERE " & Join(lsWhere.ToArray(), " AND ")

            ' The sort is checked only after the filter text is built, and an invalid sort still
            ' fails before the connection is opened.
            CheckOrderBy(strOrderBy)
            sSQL &= " ORDER BY " & strOrderBy

            oConn = New SqlConnection(Settings.RmsConnectionString)
            Try
                oConn.Open()
                oCmd = New SqlCommand(sSQL, oConn)
                Try
                    oCmd.CommandTimeout = 15
                    ' Adding the parameters after the full statement text is set is fine, because
                    ' placeholders are matched by name when the command runs.
                    oCmd.Parameters.AddRange(aspParams)
                    oAdp = New SqlDataAdapter(oCmd)
                    Try
                        GetDataSetLikeSort = New clsDsPhysicalInventoryEntry()
                        oAdp.Fill(GetDataSetLikeSort, "PhysicalInventoryEntry")
                    Finally
                        If Not oAdp Is Nothing Then oAdp.Dispose()
                    End Try
                Finally
                    If Not oCmd Is Nothing Then oCmd.Dispose()
                End Try
                oConn.Close()
            Finally
                If Not oConn Is Nothing Then oConn.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data " & _
                "from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns a filtered DataSet containing the table [PhysicalInventoryEntry].
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsPhysicalInventoryEntry

        ' Fetches rows by [ID] through a typed Integer argument, so the caller builds no
        ' SqlParameter and the placeholder name is fixed.
        Dim sSQL As String
        Dim oConn As SqlConnection
        Dim oCmd As SqlCommand
        Dim oAdp As SqlDataAdapter

        Try
            sSQL = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], " & _
                "[ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], " & _
                "[QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], " & _
                "[QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] " & _
                "FROM [PhysicalInventoryEntry] WHERE [ID] = @ID"

            oConn = New SqlConnection(Settings.RmsConnectionString)
            Try
                oConn.Open()
                oCmd = New SqlCommand(sSQL, oConn)
                Try
                    oCmd.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Visual Basic Integer, so @ID is
                    ' sent as an int value and never as text in the statement.
                    oCmd.Parameters.AddWithValue("@ID", intID)
                    oAdp = New SqlDataAdapter(oCmd)
                    Try
                        GetDataSet = New clsDsPhysicalInventoryEntry()
                        oAdp.Fill(GetDataSet, "PhysicalInventoryEntry")
                    Finally
                        If Not oAdp Is Nothing Then oAdp.Dispose()
                    End Try
                Finally
                    If Not oCmd Is Nothing Then oCmd.Dispose()
                End Try
                oConn.Close()
            Finally
                If Not oConn Is Nothing Then oConn.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data " & _
                "from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns a filtered, sorted DataSet containing the table [PhysicalInventoryEntry].
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsPhysicalInventoryEntry

        ' The [ID] filter is fixed, so the sort decides only the order among the rows that share
        ' that ID.
        Dim sSQL As String
        Dim oConn As SqlConnection
        Dim oCmd As SqlCommand
        Dim oAdp As SqlDataAdapter

        Try
            ' The check happens first, so an invalid sort fails before the SQL string is even
            ' built.
            CheckOrderBy(strOrderBy)

            sSQL = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], " & _
                "[ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], " & _
                "[QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], " & _
                "[QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] " & _
                "FROM [PhysicalInventoryEntry] WHERE [ID] = @ID" & _
                " ORDER BY " & strOrderBy

            oConn = New SqlConnection(Settings.RmsConnectionString)
            Try
                oConn.Open()
                oCmd = New SqlCommand(sSQL, oConn)
                Try
                    oCmd.CommandTimeout = 15
                    oCmd.Parameters.AddWithValue("@ID", intID)
                    oAdp = New SqlDataAdapter(oCmd)
                    Try
                        GetDataSetSort = New clsDsPhysicalInventoryEntry()
                        oAdp.Fill(GetDataSetSort, "PhysicalInventoryEntry")
                    Finally
                        If Not oAdp Is Nothing Then oAdp.Dispose()
                    End Try
                Finally
                    If Not oCmd Is Nothing Then oCmd.Dispose()
                End Try
                oConn.Close()
            Finally
                If Not oConn Is Nothing Then oConn.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataSet: Error retrieving data " & _
                "from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns the record from the table [PhysicalInventoryEntry].
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsPhysicalInventoryEntry

        ' Runs the same query as GetDataSet(Integer) and also returns a whole DataSet rather than
        ' a single row; when no row has that ID, the table is empty rather than Nothing.
        Dim sSQL As String
        Dim oConn As SqlConnection
        Dim oCmd As SqlCommand
        Dim oAdp As SqlDataAdapter

        Try
            sSQL = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], " & _
                "[ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], " & _
                "[QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], " & _
                "[QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] " & _
                "FROM [PhysicalInventoryEntry] WHERE [ID] = @ID"

            oConn = New SqlConnection(Settings.RmsConnectionString)
            Try
                oConn.Open()
                oCmd = New SqlCommand(sSQL, oConn)
                Try
                    oCmd.CommandTimeout = 15
                    ' The placeholder name must match "@ID" in the WHERE text above, or the server
                    ' reports an undeclared variable, which the Catch wraps.
                    oCmd.Parameters.AddWithValue("@ID", intID)
                    oAdp = New SqlDataAdapter(oCmd)
                    Try
                        ' The result is a full typed DataSet; picking the row out of its table is
                        ' left to the caller.
                        GetRecord = New clsDsPhysicalInventoryEntry()
                        oAdp.Fill(GetRecord, "PhysicalInventoryEntry")
                    Finally
                        If Not oAdp Is Nothing Then oAdp.Dispose()
                    End Try
                Finally
                    If Not oCmd Is Nothing Then oCmd.Dispose()
                End Try
                oConn.Close()
            Finally
                If Not oConn Is Nothing Then oConn.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message prefix names GetRecord, so errors from this path can be told apart from
            ' those thrown by the GetDataSet variants.
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetRecord: Error retrieving data " & _
                "from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns the record from the table [PhysicalInventoryEntry].
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPhysicalInventoryEntry

        ' Works like GetDataSet(ParamArray): the parameter names become equality conditions joined
        ' with AND, and no check limits how many rows come back.
        Dim loParam As SqlParameter
        Dim lsWhere As List(Of String)
        Dim sSQL As String
        Dim oConn As SqlConnection
        Dim oCmd As SqlCommand
        Dim oAdp As SqlDataAdapter

        Try
            ' With no parameters the list stays empty, no WHERE is added, and every row of the
            ' table is returned even though the method is named for a single record.
            lsWhere = New List(Of String)

            sSQL = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], " & _
                "[ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], " & _
                "[QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], " & _
                "[QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

            For Each loParam In aspParams
                If Not loParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        loParam.ParameterName)
                End If

                ' The column name comes from the parameter name, so a name that does not match a
                ' real column passes this loop and fails only on the server, as an invalid column
                ' error inside the wrapped exception.
                lsWhere.Add("[" & loParam.ParameterName.Trim("@"c) & "] = " & loParam.ParameterName)
            Next

            If lsWhere.Count > 0 Then sSQL &= " WHERE " & Join(lsWhere.ToArray(), " AND ")

            oConn = New SqlConnection(Settings.RmsConnectionString)
            Try
                oConn.Open()
                oCmd = New SqlCommand(sSQL, oConn)
                Try
                    oCmd.CommandTimeout = 15
                    ' The parameters are attached only after the WHERE text has been built from
                    ' their names, so the placeholders and bindings always agree.
                    oCmd.Parameters.AddRange(aspParams)
                    oAdp = New SqlDataAdapter(oCmd)
                    Try
                        GetRecord = New clsDsPhysicalInventoryEntry()
                        oAdp.Fill(GetRecord, "PhysicalInventoryEntry")
                    Finally
                        If Not oAdp Is Nothing Then oAdp.Dispose()
                    End Try
                Finally
                    If Not oCmd Is Nothing Then oCmd.Dispose()
                End Try
                oConn.Close()
            Finally
                If Not oConn Is Nothing Then oConn.Dispose()
            End Try

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Like the Integer overload, this one wraps failures under the GetRecord prefix and
            ' keeps the original exception as InnerException.
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetRecord: Error retrieving data " & _
                "from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Allows only column names, brackets, commas, dots and sort keywords in a sort expression.
    ''' </summary>
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)

        ' The pattern admits only a comma list of plain, bracketed or dotted column names,
        ' each with an optional ASC or DESC. So "[CountTime] DESC, [ID]" passes, while any
        ' other word, semicolon, quote, dash or parenthesis is rejected before it reaches the SQL text.
        ' Nothing skips the check and the empty string matches it, so both get through; the
        ' statement then ends in a bare ORDER BY, which the server rejects, and the caller
        ' sees the wrapped ApplicationException.
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*((\[?\w+\]?\.)*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)*\[?\w+\]?(\s+(ASC|DESC))?)*)?\s*$", RegexOptions.IgnoreCase) Then
            ' Thrown inside the callers' outer Try, so callers receive it wrapped in a second
            ' ApplicationException that carries this message.
            Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
        End If
    End Sub

End Class
