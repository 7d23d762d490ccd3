' Reads rows of the Serial table into typed containers: a clsDtSerial table, a clsDsSerial data
' set or a single clsDrSerial row. Each query selects the same eleven columns, so the typed
' containers always get the same column set. Filters come from a fixed ID, from caller-supplied
' SqlParameters whose names become column names, or from none at all. Sort orders pass through
' ValidateOrderBy before they are joined into the SQL text. Any failure except
' ThreadAbortException is rethrown as an ApplicationException that keeps the original exception as
' its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSerial

#Region "Public Methods"

#Region "Get Data Table"
#Region "Get Data Table Sort Order"
    ''' <summary>
    ''' Returns the rows whose ID equals intID, sorted by strOrderBy, in a typed clsDtSerial instead
    ''' of a data set. If no row matches, the table comes back empty rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
        ByVal intID As Integer) As clsDtSerial

        ' ValidateOrderBy runs inside the Try, so a rejected sort order reaches the caller
        ' wrapped. For example, "Foo" becomes "clsDbSerial.GetDataTable: Error retrieving data
        ' from table "Serial": Invalid sort order: Foo".
        Try
            ' The ORDER BY text is joined as validated by ValidateOrderBy, while the ID filter
            ' stays a bound parameter.
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM " & _
                "[Serial] WHERE [ID] = @ID ORDER BY " & ValidateOrderBy(strOrderBy)

            Using scmCommand As New SqlCommand(strSql, scConnection)
                ' Every query here gets a 15-second limit in place of the SqlCommand default of 30
                ' seconds, so a blocked or slow read fails sooner.
                scmCommand.CommandTimeout = 15
                ' AddWithValue infers the parameter type from the Integer argument, which makes
                ' @ID an int parameter.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dtData As New clsDtSerial()
                    ' Fill opens the connection if it is closed and closes it again afterwards; a
                    ' connection the caller already opened is left open.
                    sdaAdapter.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Rethrowing keeps the abort exception's own type instead of wrapping it in
            ' ApplicationException as the next handler does.
            Throw
        Catch ex As Exception
            ' The message carries the inner message, and the inner exception keeps the
            ' SqlException details for the caller.
            Throw New ApplicationException("clsDbSerial.GetDataTable: Error retrieving data from table " & _
            """Serial"": " & ex.Message, ex)
        End Try
    End Function
#End Region
#End Region

#Region "Get Data Set"
#Region "Get All Data Set"
    ' For use when the number of records are small
    ' '' Retrieves a filled dataset, will retrieve all records from Serial table.
    ' ''<param name="scConnection">Sql Connection to be used for query.</param>
    ' ''<returns>Returns Filled Data Set if successfull, other wise throws an exception.</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) _
    As clsDsSerial

        Try
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsData As New clsDsSerial()
                    ' Passing "Serial" makes Fill load the data set's table of that name, so
                    ' callers find the rows under dsData.Tables("Serial").
                    sdaAdapter.Fill(dsData, "Serial")
                    Return dsData
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from table " & _
                """Serial"": " & ex.Message, ex)
        End Try
    End Function
#End Region
#Region "Get All Data Set Sort Order"
    ''' <summary>
    ''' Same full-table read as the unsorted GetDataSet, but with a validated ORDER BY; a null or
    ''' empty strOrderBy fails validation instead of meaning "no sort".
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection) As clsDsSerial

        Try
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] " & _
                "FROM [Serial] ORDER BY " & ValidateOrderBy(strOrderBy)

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsData As New clsDsSerial()
                    sdaAdapter.Fill(dsData, "Serial")
                    Return dsData
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from table " & _
                """Serial"": " & ex.Message, ex)
        End Try
    End Function
#End Region
#Region "Get Subset Data Set Exact"
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams As SqlParameter()) As clsDsSerial
        Try
            Dim alstrParams As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

            ' Passing Nothing for the array, or a Nothing element inside it, raises
            ' NullReferenceException here, which the handler below wraps.
            For Each spParam As SqlParameter In aspParams
                ' The parameter name serves both as the SQL placeholder and as the column name, so
                ' it needs the '@' for the placeholder to bind.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                    spParam.ParameterName)
                End If
                ' Trim removes every '@' from both ends. For example, "@StoreID" gives "[StoreID]
                ' = @StoreID", and parameters @StoreID and @ItemID give "[StoreID] = @StoreID AND
                ' [ItemID] = @ItemID". A name that is not a column of Serial fails on the server.
                alstrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                spParam.ParameterName)
            Next
            ' With no parameters no WHERE clause is added, so the whole table is returned.
            If alstrParams.Count > 0 Then
                strSql = strSql & " WHERE " & Join(alstrParams.ToArray(), " AND ")
            End If

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                ' An ADO.NET SqlParameter can belong to only one parameter collection at a time.
                ' Callers must therefore supply new parameter objects for each call rather than
                ' reuse ones already attached to an earlier command.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsData As New clsDsSerial()
                    sdaAdapter.Fill(dsData, "Serial")
                    Return dsData
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from table " & _
            """Serial"": " & ex.Message, ex)
        End Try
    End Function
#End Region
#Region "Get Subset Data Set Exact Sort Order"
    ''' <summary>
    ''' Combines the exact-match filter with a validated sort; WHERE must be appended before ORDER
    ''' BY for the statement to parse.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams As SqlParameter()) As clsDsSerial
        Try
            Dim alstrParams As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                    spParam.ParameterName)
                End If
                alstrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                spParam.ParameterName)
            Next
            If alstrParams.Count > 0 Then
                strSql = strSql & " WHERE " & Join(alstrParams.ToArray(), " AND ")
            End If
            ' A bad sort order throws here, after the filter is built but before any command is
            ' created.
            strSql = strSql & " ORDER BY " & ValidateOrderBy(strOrderBy)

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsData As New clsDsSerial()
                    sdaAdapter.Fill(dsData, "Serial")
                    Return dsData
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from table " & _
            """Serial"": " & ex.Message, ex)
        End Try
    End Function
#End Region
#Region "Get Subset Data Set Like"
    ''' <summary>
    ''' Like the exact-match GetDataSet, but String values are compared with LIKE. The caller
    ''' supplies any wildcards, for example "ABC%" matches serial numbers starting with ABC.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams As SqlParameter()) As clsDsSerial
        Try
            Dim alstrParams As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                    spParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType; a String value always takes the LIKE path.
                If TypeOf spParam.Value Is String Then
                    alstrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                    spParam.ParameterName)
                Else
                    ' Numbers, dates and DBNull.Value take "=". Under the default ANSI_NULLS
                    ' setting, "= NULL" matches no row, so DBNull cannot be used to find NULL
                    ' columns this way.
                    alstrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                    spParam.ParameterName)
                End If
            Next
            If alstrParams.Count > 0 Then
                strSql = strSql & " WHERE " & Join(alstrParams.ToArray(), " AND ")
            End If

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsData As New clsDsSerial()
                    sdaAdapter.Fill(dsData, "Serial")
                    Return dsData
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from table " & _
            """Serial"": " & ex.Message, ex)
        End Try
    End Function
#End Region
#Region "Get Subset Data Set Like Sort Order"
    ''' <summary>
    ''' LIKE filtering plus a validated ORDER BY. Conditions are built exactly as in GetDataSetLike
    ''' and the sort is appended after them.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams As SqlParameter()) As clsDsSerial
        Try
            Dim alstrParams As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                    spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    alstrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                    spParam.ParameterName)
                Else
                    alstrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                    spParam.ParameterName)
                End If
            Next
            If alstrParams.Count > 0 Then
                strSql = strSql & " WHERE " & Join(alstrParams.ToArray(), " AND ")
            End If
            ' ORDER BY is appended whether or not a WHERE clause was added, so an empty parameter
            ' list sorts the whole table.
            strSql = strSql & " ORDER BY " & ValidateOrderBy(strOrderBy)

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsData As New clsDsSerial()
                    sdaAdapter.Fill(dsData, "Serial")
                    Return dsData
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from table " & _
            """Serial"": " & ex.Message, ex)
        End Try
    End Function
#End Region
#Region "Get Subset Data Set Based on ID"
    ''' <summary>
    ''' Fetches the rows with the given ID into the "Serial" table of a new data set; no rows yields
    ''' an empty table, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) _
    As clsDsSerial

        Try
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM " & _
                "[Serial] WHERE [ID] = @ID"

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsData As New clsDsSerial()
                    ' The row count is not checked, so callers must test the table's Rows.Count
                    ' themselves.
                    sdaAdapter.Fill(dsData, "Serial")
                    Return dsData
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from table " & _
                  """Serial"": " & ex.Message, ex)
        End Try
    End Function
#End Region
#Region "Get Subset Data Set Based on ID Sort Order"
    ''' <summary>
    ''' ID filter plus validated sort, returned as a data set rather than the clsDtSerial of
    ''' GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
        ByVal intID As Integer) As clsDsSerial

        Try
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM " & _
                "[Serial] WHERE [ID] = @ID ORDER BY " & ValidateOrderBy(strOrderBy)

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsData As New clsDsSerial()
                    sdaAdapter.Fill(dsData, "Serial")
                    Return dsData
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from table " & _
                  """Serial"": " & ex.Message, ex)
        End Try
    End Function
#End Region
#End Region

#Region "Get Record"
    ''' <summary>
    ''' Runs the same query as GetDataSet by ID; only the method name in the error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) _
    As clsDsSerial

        Try
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM " & _
                "[Serial] WHERE [ID] = @ID"

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsData As New clsDsSerial()
                    sdaAdapter.Fill(dsData, "Serial")
                    Return dsData
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetRecord: Error retrieving data from table " & _
                """Serial"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same exact-match parameter filtering as GetDataSet with parameters, and the same AddRange
    ''' rule: every SqlParameter object must be new to this call.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams As SqlParameter()) As clsDsSerial
        Try
            Dim alstrParams As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                    spParam.ParameterName)
                End If
                alstrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                spParam.ParameterName)
            Next
            If alstrParams.Count > 0 Then
                strSql = strSql & " WHERE " & Join(alstrParams.ToArray(), " AND ")
            End If

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsData As New clsDsSerial()
                    sdaAdapter.Fill(dsData, "Serial")
                    Return dsData
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetRecord: Error retrieving data from table " & _
            """Serial"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Same LIKE-for-strings, equals-for-everything-else filtering as GetDataSetLike, reported
    ''' under the GetRecord name in its error message.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams As SqlParameter()) As clsDsSerial
        Try
            Dim alstrParams As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                    spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    alstrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                    spParam.ParameterName)
                Else
                    alstrParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                    spParam.ParameterName)
                End If
            Next
            If alstrParams.Count > 0 Then
                strSql = strSql & " WHERE " & Join(alstrParams.ToArray(), " AND ")
            End If

            Using scmCommand As New SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dsData As New clsDsSerial()
                    sdaAdapter.Fill(dsData, "Serial")
                    Return dsData
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetRecord: Error retrieving data from table " & _
            """Serial"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region "Get Datarow"
    ''' <summary>
    ''' Reads the whole Serial table within the given transaction and returns its first row, or
    ''' Nothing when the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction) As clsDrSerial

        Dim drReturn As clsDrSerial = Nothing
        Try
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], " & _
                "[StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

            ' Passing the transaction is required when the connection has an open SqlTransaction,
            ' since ADO.NET rejects a command on that connection whose Transaction is unset;
            ' Nothing is accepted when there is none.
            Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Using dtData As New clsDtSerial()
                        sdaAdapter.Fill(dtData)
                        ' There is no ORDER BY, so which row comes first is up to the server.
                        If dtData.Rows.Count > 0 Then
                            ' The cast relies on clsDtSerial creating clsDrSerial rows; a row of
                            ' any other type raises InvalidCastException, which is wrapped below.
                            drReturn = CType(dtData.Rows(0), clsDrSerial)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataRow: Error retrieving data from table " & _
            """Serial"": " & ex.Message, ex)
        End Try
        ' Returned outside the Try so the empty-table case falls through with drReturn still
        ' Nothing.
        Return drReturn
    End Function
#End Region

#End Region

#Region "Sort Order Check"
    ' Accepts only a list of the table's columns, each optionally followed by ASC or DESC.
    Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
        ' The allowed names are the eleven selected columns; matching ignores case and outer
        ' brackets, so "itemid" and "[ItemID]" are both accepted.
        Dim astrColumns As String() = {"HQID", "LastUpdated", "SerialNumber2", "SerialNumber3", _
            "StoreID", "TransactionEntryID", "ID", "ItemID", "SerialNumber", "DBTimeStamp", "Status"}
        Dim astrDirections As String() = {"ASC", "DESC"}

        ' Nothing is treated as "", and an empty string splits into one empty part, which has no
        ' words and is rejected; an empty sort therefore always throws.
        For Each strPart As String In If(strOrderBy, "").Split(","c)
            ' Runs of spaces count as one separator, so "ID   DESC" gives the two words "ID" and
            ' "DESC".
            Dim astrWords As String() = strPart.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            ' Each comma-separated part must be one column, or one column plus ASC or DESC.
            ' Example: "StoreID desc, [Status]" passes. "StoreID DESC ASC" has three words and
            ' fails. "ID;" fails because "ID;" is not a listed column. A trailing comma, as in
            ' "ID,", leaves an empty part and fails.
            If astrWords.Length < 1 OrElse astrWords.Length > 2 OrElse _
                Not astrColumns.Contains(astrWords(0).Trim("["c, "]"c), StringComparer.OrdinalIgnoreCase) OrElse _
                (astrWords.Length = 2 AndAlso Not astrDirections.Contains(astrWords(1), StringComparer.OrdinalIgnoreCase)) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
        Next
        ' The caller's original text is returned unchanged, including its spacing, brackets and
        ' letter case, and is placed directly after ORDER BY.
        Return strOrderBy
    End Function
#End Region

End Class
