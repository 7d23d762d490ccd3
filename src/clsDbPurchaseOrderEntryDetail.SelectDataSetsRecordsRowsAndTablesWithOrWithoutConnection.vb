' Reads rows of the PurchaseOrderEntryDetail table into typed data set, data table or single data
' row objects, always selecting the same eleven columns. GetDataSetSort, GetRecord and
' GetRecordLike create, open and close their own connection from Settings.RmsConnectionString. The
' GetDataRow, GetDataRowLike, GetDataTable and GetDataTableSort overloads run on a SqlConnection
' supplied by the caller and never close or dispose it. The overloads that take SqlParameter
' arrays build their WHERE clause from the parameter names, so each name must be "@" plus a column
' name. Every method rethrows a ThreadAbortException unchanged and wraps any other failure in an
' ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPurchaseOrderEntryDetail

#Region "GetDataSet"

    Friend Shared Overloads Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsPurchaseOrderEntryDetail

        Dim dsTable As clsDsPurchaseOrderEntryDetail
        Dim strSql As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim adSql As SqlDataAdapter
        Dim tmThreadAbort As Threading.ThreadAbortException
        Dim exError As Exception

        Try
            strSql = _
                "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] " & _
                "FROM [PurchaseOrderEntryDetail] " & _
                "WHERE [ID] = @ID " & _
                "ORDER BY " & strOrderBy

            ' This method owns the connection. The Using block disposes it even when Open, Fill or
            ' the command throws.
            cnSql = New SqlConnection(Settings.RmsConnectionString)
            Using cnSql
                ' Open SQL connection
                cnSql.Open()

                cmdSql = New SqlCommand(strSql, cnSql)
                Using cmdSql
                    ' A query that runs longer than 15 seconds raises a SqlException, which the
                    ' general Catch below wraps.
                    cmdSql.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    cmdSql.Parameters.AddWithValue("@ID", intID)

                    adSql = New SqlDataAdapter(cmdSql)

                    Using adSql
                        dsTable = New clsDsPurchaseOrderEntryDetail
                        ' Fills the table named "PurchaseOrderEntryDetail" inside the typed data
                        ' set. When no row matches, that table is empty and the data set is still
                        ' returned rather than Nothing.
                        adSql.Fill(dsTable, "PurchaseOrderEntryDetail")
                    End Using

                End Using

                ' The connection is closed here on success. Leaving the Using block would close it
                ' anyway through Dispose.
                cnSql.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' ThreadAbortException is caught before the general Exception handler so it is
            ' rethrown as itself and not wrapped.
            tmThreadAbort = ex
            Throw
        Catch ex As Exception
            exError = ex
            ' The method name and table name are prefixed to the original message, and the
            ' original exception is kept as InnerException for the full stack.
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataSet: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exError.Message, exError)
        End Try

        ' This line is reached only after Fill has succeeded, because every failure path throws.
        Return dsTable

    End Function

    ''' <summary>
    ''' Fetches the rows with the given ID on a private connection and returns them in a new typed
    ''' data set, in no particular order. The table inside the data set is empty when nothing
    ''' matches.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsPurchaseOrderEntryDetail

        Dim dsTable As clsDsPurchaseOrderEntryDetail
        Dim strSql As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim adSql As SqlDataAdapter
        Dim tmThreadAbort As Threading.ThreadAbortException
        Dim exError As Exception

        Try
            strSql = _
                "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] " & _
                "FROM [PurchaseOrderEntryDetail] " & _
                "WHERE [ID] = @ID"

            cnSql = New SqlConnection(Settings.RmsConnectionString)
            Using cnSql
                ' Open SQL connection
                cnSql.Open()

                cmdSql = New SqlCommand(strSql, cnSql)
                Using cmdSql
                    cmdSql.CommandTimeout = 15
                    cmdSql.Parameters.AddWithValue("@ID", intID)

                    adSql = New SqlDataAdapter(cmdSql)

                    Using adSql
                        dsTable = New clsDsPurchaseOrderEntryDetail
                        adSql.Fill(dsTable, "PurchaseOrderEntryDetail")
                    End Using

                End Using

                cnSql.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            tmThreadAbort = ex
            Throw
        Catch ex As Exception
            exError = ex
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetRecord: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exError.Message, exError)
        End Try

        Return dsTable

    End Function

    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrderEntryDetail

        Dim dsTable As clsDsPurchaseOrderEntryDetail
        Dim listConditions As List(Of String)
        Dim spParam As SqlParameter
        Dim strSql As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim adSql As SqlDataAdapter
        Dim tmThreadAbort As Threading.ThreadAbortException
        Dim exError As Exception

        Try
            listConditions = New List(Of String)

            ' Build SQL string
            strSql = _
                "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] " & _
                "FROM [PurchaseOrderEntryDetail]"

            ' Add filter criteria
            For Each spParam In aspParams
                ' This ApplicationException is raised inside the Try, so the general Catch below
                ' wraps it again. The caller sees it as the InnerException of a GetRecord error.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim("@"c) strips '@' from both ends of the name, so "@SerialID" becomes the
                ' column "[SerialID]". The parameter's own name stays as the placeholder.
                listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' When there are no conditions, no WHERE is added. Otherwise the conditions are joined
            ' with " AND ", so every condition must hold for a row to be returned.
            If listConditions.Count > 0 Then strSql &= " WHERE " & Join(listConditions.ToArray, " AND ")

            cnSql = New SqlConnection(Settings.RmsConnectionString)
            Using cnSql
                ' Open SQL connection
                cnSql.Open()

                cmdSql = New SqlCommand(strSql, cnSql)
                Using cmdSql
                    cmdSql.CommandTimeout = 15
                    ' The caller's SqlParameter objects themselves are attached to this command.
                    ' Their names match the placeholders written into the WHERE clause above,
                    ' which is how the values reach the query.
                    cmdSql.Parameters.AddRange(aspParams)

                    adSql = New SqlDataAdapter(cmdSql)

                    Using adSql
                        dsTable = New clsDsPurchaseOrderEntryDetail
                        adSql.Fill(dsTable, "PurchaseOrderEntryDetail")
                    End Using

                End Using
                cnSql.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            tmThreadAbort = ex
            Throw
        Catch ex As Exception
            exError = ex
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetRecord: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exError.Message, exError)
        End Try

        Return dsTable

    End Function

    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrderEntryDetail

        Dim dsTable As clsDsPurchaseOrderEntryDetail
        Dim listConditions As List(Of String)
        Dim spParam As SqlParameter
        Dim strSql As String
        Dim cnSql As SqlConnection
        Dim cmdSql As SqlCommand
        Dim adSql As SqlDataAdapter
        Dim tmThreadAbort As Threading.ThreadAbortException
        Dim exError As Exception

        Try
            listConditions = New List(Of String)

            ' Build SQL string
            strSql = _
                "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] " & _
                "FROM [PurchaseOrderEntryDetail]"

            ' Add filter criteria
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The operator is chosen from the runtime type of Value. Strings get LIKE, while
                ' integers, dates and any other non-String value get an equality test.
                If TypeOf spParam.Value Is String Then
                    listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If listConditions.Count > 0 Then strSql &= " WHERE " & Join(listConditions.ToArray, " AND ")

            cnSql = New SqlConnection(Settings.RmsConnectionString)
            Using cnSql
                ' Open SQL connection
                cnSql.Open()

                cmdSql = New SqlCommand(strSql, cnSql)
                Using cmdSql
                    cmdSql.CommandTimeout = 15
                    cmdSql.Parameters.AddRange(aspParams)

                    adSql = New SqlDataAdapter(cmdSql)

                    Using adSql
                        dsTable = New clsDsPurchaseOrderEntryDetail
                        adSql.Fill(dsTable, "PurchaseOrderEntryDetail")
                    End Using

                End Using
                cnSql.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            tmThreadAbort = ex
            Throw
        Catch ex As Exception
            exError = ex
            ' The message names GetRecord, so failures from this method and from GetRecord read
            ' alike in logs. The InnerException keeps the original detail.
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetRecord: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exError.Message, exError)
        End Try

        Return dsTable

    End Function

#End Region

#Region "GetDataRow"

    ''' <summary>
    ''' Reads the whole table on the caller's connection and returns only its first row, or Nothing
    ''' when the table is empty. There is no ORDER BY, so the server decides which row comes first.
    ''' If the connection is passed closed, Fill opens it and closes it again; an open connection is
    ''' left open.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrPurchaseOrderEntryDetail

        Dim drRow As clsDrPurchaseOrderEntryDetail = Nothing
        Dim strSql As String
        Dim cmdSql As SqlCommand
        Dim adSql As SqlDataAdapter
        Dim dtTable As clsDtPurchaseOrderEntryDetail
        Dim tmThreadAbort As Threading.ThreadAbortException
        Dim exError As Exception

        Try
            ' Build SQL string
            strSql = _
                "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] " & _
                "FROM [PurchaseOrderEntryDetail]"

            ' The command uses scConnection as given, and this method never closes or disposes
            ' that connection.
            cmdSql = New SqlCommand(strSql, scConnection)
            Using cmdSql
                cmdSql.CommandTimeout = 15

                adSql = New SqlDataAdapter(cmdSql)
                Using adSql
                    dtTable = New clsDtPurchaseOrderEntryDetail
                    ' The Using block disposes the typed table after the first row has been taken
                    ' from it. The returned row still refers to this table through its Table
                    ' property.
                    Using dtTable
                        adSql.Fill(dtTable)
                        ' When nothing is returned, drRow keeps its initial Nothing, so callers
                        ' must test for Nothing before using the result.
                        If dtTable.Rows.Count > 0 Then
                            ' The cast depends on the typed table creating rows of
                            ' clsDrPurchaseOrderEntryDetail. If it did not, the
                            ' InvalidCastException would be wrapped by the Catch below.
                            drRow = CType(dtTable.Rows(0), clsDrPurchaseOrderEntryDetail)
                        End If
                    End Using
                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            tmThreadAbort = ex
            Throw
        Catch ex As Exception
            exError = ex
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataRow: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exError.Message, exError)
        End Try

        Return drRow

    End Function

    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrPurchaseOrderEntryDetail

        Dim drRow As clsDrPurchaseOrderEntryDetail = Nothing
        Dim listConditions As List(Of String)
        Dim spParam As SqlParameter
        Dim strSql As String
        Dim cmdSql As SqlCommand
        Dim adSql As SqlDataAdapter
        Dim dtTable As clsDtPurchaseOrderEntryDetail
        Dim tmThreadAbort As Threading.ThreadAbortException
        Dim exError As Exception

        Try
            listConditions = New List(Of String)

            ' Build SQL string
            strSql = _
                "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] " & _
                "FROM [PurchaseOrderEntryDetail]"

            ' Add filter criteria
            For Each spParam In aspParams
                ' A name without a leading '@' stops the query before it is sent. That exception
                ' is then wrapped by the general Catch of this method.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If listConditions.Count > 0 Then strSql &= " WHERE " & Join(listConditions.ToArray, " AND ")

            cmdSql = New SqlCommand(strSql, scConnection)
            Using cmdSql
                cmdSql.CommandTimeout = 15
                ' The caller's parameters are bound by name to the placeholders written into the
                ' WHERE clause above.
                cmdSql.Parameters.AddRange(aspParams)

                adSql = New SqlDataAdapter(cmdSql)
                Using adSql
                    dtTable = New clsDtPurchaseOrderEntryDetail
                    Using dtTable
                        adSql.Fill(dtTable)
                        ' Extra matching rows are read into the table but thrown away; only index
                        ' 0 is returned.
                        If dtTable.Rows.Count > 0 Then
                            drRow = CType(dtTable.Rows(0), clsDrPurchaseOrderEntryDetail)
                        End If
                    End Using
                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            tmThreadAbort = ex
            Throw
        Catch ex As Exception
            exError = ex
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataRow: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exError.Message, exError)
        End Try

        Return drRow

    End Function

    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrPurchaseOrderEntryDetail

        Dim drRow As clsDrPurchaseOrderEntryDetail = Nothing
        Dim listConditions As List(Of String)
        Dim spParam As SqlParameter
        Dim strSql As String
        Dim cmdSql As SqlCommand
        Dim adSql As SqlDataAdapter
        Dim dtTable As clsDtPurchaseOrderEntryDetail
        Dim tmThreadAbort As Threading.ThreadAbortException
        Dim exError As Exception

        Try
            listConditions = New List(Of String)

            ' Build SQL string
            strSql = _
                "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] " & _
                "FROM [PurchaseOrderEntryDetail]"

            ' Add filter criteria
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only a Value whose runtime type is String selects LIKE. A DBNull or Nothing
                ' Value falls through to "=".
                If TypeOf spParam.Value Is String Then
                    listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If listConditions.Count > 0 Then strSql &= " WHERE " & Join(listConditions.ToArray, " AND ")

            cmdSql = New SqlCommand(strSql, scConnection)
            Using cmdSql
                cmdSql.CommandTimeout = 15
                cmdSql.Parameters.AddRange(aspParams)

                adSql = New SqlDataAdapter(cmdSql)
                Using adSql
                    dtTable = New clsDtPurchaseOrderEntryDetail
                    Using dtTable
                        adSql.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            ' The first row is taken under the same rules as the other GetDataRow
                            ' overloads. Without an ORDER BY, which of several matches is first is
                            ' not fixed.
                            drRow = CType(dtTable.Rows(0), clsDrPurchaseOrderEntryDetail)
                        End If
                    End Using
                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            tmThreadAbort = ex
            Throw
        Catch ex As Exception
            exError = ex
            ' Failures are reported under the GetDataRow name, with the original exception kept as
            ' InnerException.
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataRow: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exError.Message, exError)
        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Looks up the row with the given ID on the caller's connection and returns it, or Nothing
    ''' when no row has that ID. If several rows share the ID, only the first one read is returned.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrPurchaseOrderEntryDetail

        Dim drRow As clsDrPurchaseOrderEntryDetail = Nothing
        Dim strSql As String
        Dim cmdSql As SqlCommand
        Dim adSql As SqlDataAdapter
        Dim dtTable As clsDtPurchaseOrderEntryDetail
        Dim tmThreadAbort As Threading.ThreadAbortException
        Dim exError As Exception

        Try
            ' Build SQL string
            strSql = _
                "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] " & _
                "FROM [PurchaseOrderEntryDetail] " & _
                "WHERE [ID] = @ID"

            cmdSql = New SqlCommand(strSql, scConnection)
            Using cmdSql
                cmdSql.CommandTimeout = 15
                ' intID is bound as an int parameter, not concatenated into the SQL text.
                cmdSql.Parameters.AddWithValue("@ID", intID)

                adSql = New SqlDataAdapter(cmdSql)
                Using adSql
                    dtTable = New clsDtPurchaseOrderEntryDetail
                    Using dtTable
                        adSql.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            drRow = CType(dtTable.Rows(0), clsDrPurchaseOrderEntryDetail)
                        End If
                    End Using
                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            tmThreadAbort = ex
            Throw
        Catch ex As Exception
            exError = ex
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataRow: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exError.Message, exError)
        End Try

        Return drRow

    End Function

#End Region

#Region "GetDataTable"

    ''' <summary>
    ''' Reads every row of the table on the caller's connection into a new typed data table. Unlike
    ''' GetDataRow, the table is not disposed here because it is handed back to the caller.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtPurchaseOrderEntryDetail

        Dim dtTable As clsDtPurchaseOrderEntryDetail
        Dim strSql As String
        Dim cmdSql As SqlCommand
        Dim adSql As SqlDataAdapter
        Dim tmThreadAbort As Threading.ThreadAbortException
        Dim exError As Exception

        Try
            ' Build SQL string
            strSql = _
                "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] " & _
                "FROM [PurchaseOrderEntryDetail]"

            cmdSql = New SqlCommand(strSql, scConnection)
            Using cmdSql
                cmdSql.CommandTimeout = 15

                adSql = New SqlDataAdapter(cmdSql)
                Using adSql
                    dtTable = New clsDtPurchaseOrderEntryDetail
                    ' Fill adds one row per record read. An empty table comes back as an empty
                    ' data table, not Nothing.
                    adSql.Fill(dtTable)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            tmThreadAbort = ex
            Throw
        Catch ex As Exception
            exError = ex
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exError.Message, exError)
        End Try

        Return dtTable

    End Function

    ''' <summary>
    ''' Reads every row on the caller's connection, sorted by strOrderBy. There is no WHERE clause,
    ''' so the ORDER BY text follows FROM directly. For example, "[PurchaseOrderEntryID], [ID]"
    ''' produces "FROM [PurchaseOrderEntryDetail] ORDER BY [PurchaseOrderEntryID], [ID]".
    ''' </summary>
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtPurchaseOrderEntryDetail

        Dim dtTable As clsDtPurchaseOrderEntryDetail
        Dim strSql As String
        Dim cmdSql As SqlCommand
        Dim adSql As SqlDataAdapter
        Dim tmThreadAbort As Threading.ThreadAbortException
        Dim exError As Exception

        Try
            ' Build SQL string
            strSql = _
                "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] " & _
                "FROM [PurchaseOrderEntryDetail] " & _
                "ORDER BY " & strOrderBy

            ' The same connection handling as GetDataTable applies: the caller's connection is
            ' used but not closed or disposed here.
            cmdSql = New SqlCommand(strSql, scConnection)
            Using cmdSql
                cmdSql.CommandTimeout = 15

                adSql = New SqlDataAdapter(cmdSql)
                Using adSql
                    dtTable = New clsDtPurchaseOrderEntryDetail
                    adSql.Fill(dtTable)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            tmThreadAbort = ex
            Throw
        Catch ex As Exception
            exError = ex
            ' The message uses the GetDataTable name, so a failed sorted read is reported the same
            ' way as an unsorted one.
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exError.Message, exError)
        End Try

        Return dtTable

    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPurchaseOrderEntryDetail

        Dim dtTable As clsDtPurchaseOrderEntryDetail
        Dim listConditions As List(Of String)
        Dim spParam As SqlParameter
        Dim strSql As String
        Dim cmdSql As SqlCommand
        Dim adSql As SqlDataAdapter
        Dim tmThreadAbort As Threading.ThreadAbortException
        Dim exError As Exception

        Try
            listConditions = New List(Of String)

            ' Build SQL string
            strSql = _
                "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] " & _
                "FROM [PurchaseOrderEntryDetail]"

            ' Add filter criteria
            For Each spParam In aspParams
                ' Names are checked one by one in array order, so the first bad name aborts the
                ' query before any SQL is sent.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                listConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If listConditions.Count > 0 Then strSql &= " WHERE " & Join(listConditions.ToArray, " AND ")

            cmdSql = New SqlCommand(strSql, scConnection)
            Using cmdSql
                cmdSql.CommandTimeout = 15
                ' Attaching the caller's parameters supplies the values for the placeholders built
                ' in the loop above.
                cmdSql.Parameters.AddRange(aspParams)

                adSql = New SqlDataAdapter(cmdSql)
                Using adSql
                    dtTable = New clsDtPurchaseOrderEntryDetail
                    ' The filled table is returned as is, with zero or more rows, and the caller
                    ' becomes responsible for it.
                    adSql.Fill(dtTable)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            tmThreadAbort = ex
            Throw
        Catch ex As Exception
            exError = ex
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exError.Message, exError)
        End Try

        ' Every failure path throws, so dtTable is always assigned by the time execution gets
        ' here.
        Return dtTable

    End Function

#End Region

End Class
