' Reads rows of the OrderHistory SQL Server table into typed containers. Each function builds one
' SELECT over the same ten columns, opens its own connection from Settings.RmsConnectionString,
' and has a SqlDataAdapter fill a new clsDsOrderHistory under the table name "OrderHistory"
' (GetDataTableSort fills a clsDtOrderHistory directly instead). The variants differ only in
' filtering and ordering: no filter, an ID equality test, or a list of SqlParameters whose names
' become column names joined with AND. The Like forms use LIKE for string values, and the Sort
' forms append the caller's ORDER BY text. No state is shared between calls, so they can be made
' in any order, and any failure other than a thread abort reaches the caller as an
' ApplicationException wrapping the original.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbOrderHistory
#Region " Methods: Public "

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a data-table view of the contents of the "OrderHistory" database table.
    ''' </summary>
    ''' <returns>
    '''   A <see cref="clsDbOrderHistory.clsDtOrderHistory">data-table</see> containing the 
    '''   retrieved records.
    ''' </returns>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtOrderHistory

        ' The whole body sits in one Try, so SQL, connection and timeout errors all surface as one
        ' ApplicationException type, with the cause kept as InnerException.
        Try

            Dim strSql As String
            ' strOrderBy is appended as is after ORDER BY, so the caller must pass text that forms
            ' a valid ORDER BY list for these columns, for example "[Date] DESC, [ID]". An empty
            ' string leaves a bare ORDER BY, which the server rejects; that error then arrives
            ' wrapped as an ApplicationException.
            strSql = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[BatchNumber], " & _
                "[Date], " & _
                "[OrderID], " & _
                "[CashierID], " & _
                "[DeltaDeposit], " & _
                "[TransactionNumber], " & _
                "[Comment], " & _
                "[DBTimeStamp] " & _
                "FROM [OrderHistory] WHERE " & _
                "[ID] = @ID ORDER BY " & strOrderBy

            ' A new connection is created for each call and disposed at End Using, even when Fill
            ' throws, so nothing stays open between calls.
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened before the command runs. Fill leaves a connection it
                ' did not open in the state it found it, so the connection stays open until the
                ' Close below.
                cnDb.Open()
                Using cmDb As New SqlCommand(strSql, cnDb)
                    ' Fifteen seconds is the limit for the query. A slower query raises a
                    ' SqlException, which the general Catch wraps.
                    cmDb.CommandTimeout = 15
                    ' AddWithValue infers SqlDbType.Int from the Integer argument. The name must
                    ' match the @ID placeholder in the text exactly, or the server reports an
                    ' undeclared variable.
                    cmDb.Parameters.AddWithValue("@ID", intID)
                    Using daDb As New SqlDataAdapter(cmDb)
                        ' The function name serves as the return variable. It is set to a fresh,
                        ' empty table before Fill, so a query that matches no rows yields an empty
                        ' table rather than Nothing.
                        GetDataTableSort = New clsDtOrderHistory
                        ' Fill adds one DataRow per result row: every row whose ID equals intID,
                        ' in the order strOrderBy gives.
                        daDb.Fill(GetDataTableSort)
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown unchanged rather than wrapped, so callers and the
            ' runtime still see the abort as such.
            Throw

        Catch exAny As Exception
            ' The original exception is passed as InnerException, so its type and stack trace stay
            ' reachable, and its message is also copied into the new message.
            Throw New ApplicationException( _
                "clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & exAny.Message, exAny)

        End Try

    End Function
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a data-set view of the contents of the "OrderHistory" database table.
    ''' </summary>
    ''' <returns>
    '''   A <see cref="clsDbOrderHistory.clsDsOrderHistory">data-set</see> containing the 
    '''   retrieved records.
    ''' </returns>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSet() As clsDsOrderHistory

        ' No filter and no ordering are applied: every row of the table is returned, in whatever
        ' order the server produces.
        Try

            Dim strSql As String
            ' The column list is the same in every method of this class part, so all results share
            ' one shape and fit the same typed table.
            strSql = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[BatchNumber], " & _
                "[Date], " & _
                "[OrderID], " & _
                "[CashierID], " & _
                "[DeltaDeposit], " & _
                "[TransactionNumber], " & _
                "[Comment], " & _
                "[DBTimeStamp] " & _
                "FROM [OrderHistory]"

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlCommand(strSql, cnDb)
                    cmDb.CommandTimeout = 15
                    Using daDb As New SqlDataAdapter(cmDb)
                        GetDataSet = New clsDsOrderHistory
                        ' Passing "OrderHistory" as the source table name makes Fill put the rows
                        ' into the data set's table of that name. If clsDsOrderHistory held no
                        ' table by that name, Fill would create a new untyped one instead.
                        daDb.Fill(GetDataSet, "OrderHistory")
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch exAny As Exception
            Throw New ApplicationException( _
                "clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & exAny.Message, exAny)

        End Try

    End Function
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a data-set view of the contents of the "OrderHistory" database table.
    ''' </summary>
    ''' <returns>
    '''   A <see cref="clsDbOrderHistory.clsDsOrderHistory">data-set</see> containing the 
    '''   retrieved records.
    ''' </returns>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsOrderHistory

        Try

            Dim strSql As String
            ' This is the same query as GetDataSet() with the caller's ORDER BY text appended
            ' verbatim; the rules for strOrderBy are those given in GetDataTableSort.
            strSql = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[BatchNumber], " & _
                "[Date], " & _
                "[OrderID], " & _
                "[CashierID], " & _
                "[DeltaDeposit], " & _
                "[TransactionNumber], " & _
                "[Comment], " & _
                "[DBTimeStamp] " & _
                "FROM [OrderHistory] ORDER BY " & strOrderBy

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlCommand(strSql, cnDb)
                    cmDb.CommandTimeout = 15
                    Using daDb As New SqlDataAdapter(cmDb)
                        GetDataSetSort = New clsDsOrderHistory
                        daDb.Fill(GetDataSetSort, "OrderHistory")
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch exAny As Exception
            Throw New ApplicationException( _
                "clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & exAny.Message, exAny)

        End Try

    End Function
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a data-set view of the contents of the "OrderHistory" database table.
    ''' </summary>
    ''' <returns>
    '''   A <see cref="clsDbOrderHistory.clsDsOrderHistory">data-set</see> containing the 
    '''   retrieved records.
    ''' </returns>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSet( _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderHistory

        Try

            ' aList gathers one condition per parameter, and the conditions are joined with AND
            ' after the loop.
            Dim aList As New List(Of String)
            Dim strSql As String
            strSql = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[BatchNumber], " & _
                "[Date], " & _
                "[OrderID], " & _
                "[CashierID], " & _
                "[DeltaDeposit], " & _
                "[TransactionNumber], " & _
                "[Comment], " & _
                "[DBTimeStamp] " & _
                "FROM [OrderHistory]"
            ' Each parameter's name both names the column and serves as its placeholder. For
            ' example, a parameter "@StoreID" with value 3 produces "[StoreID] = @StoreID", and
            ' the server compares StoreID with 3.
            For Each spParam As SqlParameter In aspParams
                ' The check runs before any command exists. Because it throws inside the Try, the
                ' general Catch rewraps it, so the caller sees an ApplicationException whose inner
                ' exception carries this message.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim strips '@' from both ends of the name, so "@CashierID" becomes "CashierID".
                ' The result is placed in brackets unchanged, so it must be an exact column name
                ' of the table or the server rejects the statement.
                aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            ' With no parameters, aList is empty, no WHERE clause is added, and all rows are
            ' returned. With "@StoreID" and "@CashierID", the clause becomes " WHERE [StoreID] =
            ' @StoreID AND [CashierID] = @CashierID".
            If aList.Count > 0 Then
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlCommand(strSql, cnDb)
                    cmDb.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached here, supplying the
                    ' values for the placeholders built above. A parameter object can belong to
                    ' only one parameter collection at a time, so passing one that another command
                    ' still holds raises an ArgumentException.
                    cmDb.Parameters.AddRange(aspParams)
                    Using daDb As New SqlDataAdapter(cmDb)
                        GetDataSet = New clsDsOrderHistory
                        daDb.Fill(GetDataSet, "OrderHistory")
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch exAny As Exception
            Throw New ApplicationException( _
                "clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & exAny.Message, exAny)

        End Try

    End Function
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a data-set view of the contents of the "OrderHistory" database table.
    ''' </summary>
    ''' <returns>
    '''   A <see cref="clsDbOrderHistory.clsDsOrderHistory">data-set</see> containing the 
    '''   retrieved records.
    ''' </returns>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort( _
    ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderHistory

        Try

            Dim aList As New List(Of String)
            Dim strSql As String
            strSql = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[BatchNumber], " & _
                "[Date], " & _
                "[OrderID], " & _
                "[CashierID], " & _
                "[DeltaDeposit], " & _
                "[TransactionNumber], " & _
                "[Comment], " & _
                "[DBTimeStamp] " & _
                "FROM [OrderHistory]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            ' Conditions are built exactly as in the parameter form of GetDataSet, using equality
            ' only, whatever the value's type.
            If aList.Count > 0 Then
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If
            ' ORDER BY is added after the optional WHERE clause, so the statement is well formed
            ' whether or not any parameters were passed; strOrderBy follows the same rules as in
            ' GetDataTableSort.
            strSql &= " ORDER BY " & strOrderBy

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlCommand(strSql, cnDb)
                    cmDb.CommandTimeout = 15
                    cmDb.Parameters.AddRange(aspParams)
                    Using daDb As New SqlDataAdapter(cmDb)
                        GetDataSetSort = New clsDsOrderHistory
                        daDb.Fill(GetDataSetSort, "OrderHistory")
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch exAny As Exception
            Throw New ApplicationException( _
                "clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & exAny.Message, exAny)

        End Try

    End Function
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a data-set view of the contents of the "OrderHistory" database table.
    ''' </summary>
    ''' <returns>
    '''   A <see cref="clsDbOrderHistory.clsDsOrderHistory">data-set</see> containing the 
    '''   retrieved records.
    ''' </returns>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetLike( _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderHistory

        Try

            Dim aList As New List(Of String)
            Dim strSql As String
            strSql = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[BatchNumber], " & _
                "[Date], " & _
                "[OrderID], " & _
                "[CashierID], " & _
                "[DeltaDeposit], " & _
                "[TransactionNumber], " & _
                "[Comment], " & _
                "[DBTimeStamp] " & _
                "FROM [OrderHistory]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The test uses the runtime type of Value, not the parameter's DbType. Only a
                ' value that is a .NET String gets LIKE, so a numeric or date filter keeps exact
                ' equality.
                If TypeOf spParam.Value Is String Then
                    ' With LIKE, the caller supplies any % or _ wildcards inside the value itself,
                    ' since none are added here. For example, "@Comment" with value "%refund%"
                    ' matches every Comment containing "refund".
                    aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Values that are not strings, including Nothing, take the equality form.
                    aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            If aList.Count > 0 Then
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlCommand(strSql, cnDb)
                    cmDb.CommandTimeout = 15
                    ' Only the parameter names enter the SQL text; the values travel separately as
                    ' bound parameters.
                    cmDb.Parameters.AddRange(aspParams)
                    Using daDb As New SqlDataAdapter(cmDb)
                        GetDataSetLike = New clsDsOrderHistory
                        daDb.Fill(GetDataSetLike, "OrderHistory")
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch exAny As Exception
            Throw New ApplicationException( _
                "clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & exAny.Message, exAny)

        End Try

    End Function
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a data-set view of the contents of the "OrderHistory" database table.
    ''' </summary>
    ''' <returns>
    '''   A <see cref="clsDbOrderHistory.clsDsOrderHistory">data-set</see> containing the 
    '''   retrieved records.
    ''' </returns>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetLikeSort( _
    ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderHistory

        Try

            Dim aList As New List(Of String)
            Dim strSql As String
            strSql = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[BatchNumber], " & _
                "[Date], " & _
                "[OrderID], " & _
                "[CashierID], " & _
                "[DeltaDeposit], " & _
                "[TransactionNumber], " & _
                "[Comment], " & _
                "[DBTimeStamp] " & _
                "FROM [OrderHistory]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The same LIKE-or-equality choice as GetDataSetLike is made per parameter, so one
                ' call can mix both, for example "[Comment] LIKE @Comment AND [StoreID] =
                ' @StoreID".
                If TypeOf spParam.Value Is String Then
                    aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            If aList.Count > 0 Then
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If
            ' ORDER BY follows the optional WHERE clause, and strOrderBy is appended verbatim.
            strSql &= " ORDER BY " & strOrderBy

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlCommand(strSql, cnDb)
                    cmDb.CommandTimeout = 15
                    cmDb.Parameters.AddRange(aspParams)
                    Using daDb As New SqlDataAdapter(cmDb)
                        GetDataSetLikeSort = New clsDsOrderHistory
                        daDb.Fill(GetDataSetLikeSort, "OrderHistory")
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch exAny As Exception
            Throw New ApplicationException( _
                "clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & exAny.Message, exAny)

        End Try

    End Function
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a data-set view of the contents of the "OrderHistory" database table.
    ''' </summary>
    ''' <returns>
    '''   A <see cref="clsDbOrderHistory.clsDsOrderHistory">data-set</see> containing the 
    '''   retrieved records.
    ''' </returns>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsOrderHistory

        Try

            Dim strSql As String
            ' The filter is on the ID column only. The result holds every row whose ID equals
            ' intID, and its table is empty when no row matches.
            strSql = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[BatchNumber], " & _
                "[Date], " & _
                "[OrderID], " & _
                "[CashierID], " & _
                "[DeltaDeposit], " & _
                "[TransactionNumber], " & _
                "[Comment], " & _
                "[DBTimeStamp] " & _
                "FROM [OrderHistory] WHERE " & _
                "[ID] = @ID"

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlCommand(strSql, cnDb)
                    cmDb.CommandTimeout = 15
                    ' intID is bound to @ID, and because the type is inferred from Integer, the
                    ' parameter is sent as a SQL int.
                    cmDb.Parameters.AddWithValue("@ID", intID)
                    Using daDb As New SqlDataAdapter(cmDb)
                        GetDataSet = New clsDsOrderHistory
                        daDb.Fill(GetDataSet, "OrderHistory")
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch exAny As Exception
            Throw New ApplicationException( _
                "clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & exAny.Message, exAny)

        End Try

    End Function
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a data-set view of the contents of the "OrderHistory" database table.
    ''' </summary>
    ''' <returns>
    '''   A <see cref="clsDbOrderHistory.clsDsOrderHistory">data-set</see> containing the 
    '''   retrieved records.
    ''' </returns>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsOrderHistory

        Try

            Dim strSql As String
            ' ORDER BY follows the fixed ID filter here. The strOrderBy rules of GetDataTableSort
            ' apply, but the rows go into a data set rather than a bare table.
            strSql = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[BatchNumber], " & _
                "[Date], " & _
                "[OrderID], " & _
                "[CashierID], " & _
                "[DeltaDeposit], " & _
                "[TransactionNumber], " & _
                "[Comment], " & _
                "[DBTimeStamp] " & _
                "FROM [OrderHistory] WHERE " & _
                "[ID] = @ID ORDER BY " & strOrderBy

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlCommand(strSql, cnDb)
                    cmDb.CommandTimeout = 15
                    cmDb.Parameters.AddWithValue("@ID", intID)
                    Using daDb As New SqlDataAdapter(cmDb)
                        GetDataSetSort = New clsDsOrderHistory
                        daDb.Fill(GetDataSetSort, "OrderHistory")
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch exAny As Exception
            Throw New ApplicationException( _
                "clsDbOrderHistory.GetDataSet: Error retrieving data from table ""OrderHistory"": " & exAny.Message, exAny)

        End Try

    End Function
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a data-set view of the contents of the "OrderHistory" database table.
    ''' </summary>
    ''' <returns>
    '''   A <see cref="clsDbOrderHistory.clsDsOrderHistory">data-set</see> containing the 
    '''   retrieved records.
    ''' </returns>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsOrderHistory

        Try

            Dim strSql As String
            ' The statement and result shape are the same as in GetDataSet(intID).
            strSql = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[BatchNumber], " & _
                "[Date], " & _
                "[OrderID], " & _
                "[CashierID], " & _
                "[DeltaDeposit], " & _
                "[TransactionNumber], " & _
                "[Comment], " & _
                "[DBTimeStamp] " & _
                "FROM [OrderHistory] WHERE " & _
                "[ID] = @ID"

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlCommand(strSql, cnDb)
                    cmDb.CommandTimeout = 15
                    cmDb.Parameters.AddWithValue("@ID", intID)
                    Using daDb As New SqlDataAdapter(cmDb)
                        GetRecord = New clsDsOrderHistory
                        ' The caller reads the record from the "OrderHistory" table of the
                        ' returned set; an empty table means no row has this ID.
                        daDb.Fill(GetRecord, "OrderHistory")
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch exAny As Exception
            Throw New ApplicationException( _
                "clsDbOrderHistory.GetRecord: Error retrieving data from table ""OrderHistory"": " & exAny.Message, exAny)

        End Try

    End Function
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a data-set view of the contents of the "OrderHistory" database table.
    ''' </summary>
    ''' <returns>
    '''   A <see cref="clsDbOrderHistory.clsDsOrderHistory">data-set</see> containing the 
    '''   retrieved records.
    ''' </returns>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetRecord( _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderHistory

        Try

            Dim aList As New List(Of String)
            Dim strSql As String
            strSql = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[BatchNumber], " & _
                "[Date], " & _
                "[OrderID], " & _
                "[CashierID], " & _
                "[DeltaDeposit], " & _
                "[TransactionNumber], " & _
                "[Comment], " & _
                "[DBTimeStamp] " & _
                "FROM [OrderHistory]"
            ' Conditions are built as in the parameter form of GetDataSet, using equality only.
            ' Nothing limits the result to one row, so every matching row comes back.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            If aList.Count > 0 Then
                ' Without parameters, no WHERE clause is added, and the returned set holds the
                ' whole table.
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlCommand(strSql, cnDb)
                    cmDb.CommandTimeout = 15
                    cmDb.Parameters.AddRange(aspParams)
                    Using daDb As New SqlDataAdapter(cmDb)
                        GetRecord = New clsDsOrderHistory
                        daDb.Fill(GetRecord, "OrderHistory")
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch exAny As Exception
            Throw New ApplicationException( _
                "clsDbOrderHistory.GetRecord: Error retrieving data from table ""OrderHistory"": " & exAny.Message, exAny)

        End Try

    End Function
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a data-set view of the contents of the "OrderHistory" database table.
    ''' </summary>
    ''' <returns>
    '''   A <see cref="clsDbOrderHistory.clsDsOrderHistory">data-set</see> containing the 
    '''   retrieved records.
    ''' </returns>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetRecordLike( _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderHistory

        Try

            Dim aList As New List(Of String)
            Dim strSql As String
            strSql = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[BatchNumber], " & _
                "[Date], " & _
                "[OrderID], " & _
                "[CashierID], " & _
                "[DeltaDeposit], " & _
                "[TransactionNumber], " & _
                "[Comment], " & _
                "[DBTimeStamp] " & _
                "FROM [OrderHistory]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Strings get LIKE and other values get equality, as in GetDataSetLike.
                If TypeOf spParam.Value Is String Then
                    aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            If aList.Count > 0 Then
                ' No ordering is applied, so when several rows match, they come back in whatever
                ' order the server returns.
                strSql &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlCommand(strSql, cnDb)
                    cmDb.CommandTimeout = 15
                    cmDb.Parameters.AddRange(aspParams)
                    Using daDb As New SqlDataAdapter(cmDb)
                        GetRecordLike = New clsDsOrderHistory
                        ' Fill adds the matched rows to the new set's OrderHistory table, and the
                        ' enclosing Using blocks then dispose the adapter, the command and the
                        ' connection.
                        daDb.Fill(GetRecordLike, "OrderHistory")
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch exAny As Exception
            Throw New ApplicationException( _
                "clsDbOrderHistory.GetRecord: Error retrieving data from table ""OrderHistory"": " & exAny.Message, exAny)

        End Try

    End Function
#End Region

End Class
