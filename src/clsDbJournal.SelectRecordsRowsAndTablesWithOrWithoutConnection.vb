' Provides read-only queries against the Journal table, each selecting the same thirteen columns
' and returning the result as a typed DataSet, DataTable or single DataRow. GetRecord and
' GetRecordLike create, open and close their own connection from Settings.RmsConnectionString and
' fill a clsDsJournal under the table name "Journal". Every other method runs on the caller's
' SqlConnection and never opens or closes it, so the caller owns that connection's lifetime. The
' overloads that take SqlParameter filters turn each parameter name into a column condition joined
' with AND, and the Like variants use LIKE for string values. Failures are rethrown as
' ApplicationException with the method name and the original exception as InnerException, except
' ThreadAbortException, which passes through unchanged.
Option Strict On
Option Explicit On 


Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbJournal


    ''' <summary>
    ''' Retrieves from table Journal the record matching the specified field values.
    ''' </summary>
    ''' <param name="intID">Required. Integer field to match.</param>
    ''' <returns>A DataSet containing the retrieved record.</returns>
    Friend Shared Function GetRecord(intID As Integer) As clsDsJournal

        ' Everything that can fail sits inside this Try: building the command, opening the
        ' connection and filling the DataSet.
        Try
            ' The WHERE clause uses a parameter, so intID travels as a value and never becomes
            ' part of the SQL text. For example, intID = 42 sends @ID = 42 and matches only rows
            ' whose ID is 42.
            Const strSELECT As String = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[Time], " & _
                "[TransactionType], " & _
                "[ReferenceID], " & _
                "[CashierID], " & _
                "[CustomerID], " & _
                "[OrderHistoryID], " & _
                "[BatchNumber], " & _
                "[ReceiptText], " & _
                "[DBTimeStamp], " & _
                "[Compressed], " & _
                "[ReceiptCompressed] " & _
                "FROM [Journal] " & _
                "WHERE [ID] = @ID"

            ' This connection is created and owned here. Using disposes it even when Fill throws,
            ' so it is never left open after a failure.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSELECT, scConnection)
                ' The command timeout is 15 seconds rather than the provider default of 30. A
                ' slower query raises a SqlException, which the generic Catch below wraps.
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Assigning to the function name sets the return value, which is handed back
                    ' once the Using blocks and the Try finish. If Fill throws, the exception
                    ' propagates and nothing is returned.
                    GetRecord = New clsDsJournal
                    ' Fill loads the rows into the DataSet's "Journal" table. The returned DataSet
                    ' is therefore never Nothing, and an ID with no match yields an empty Journal
                    ' table.
                    sdaAdapter.Fill(GetRecord, "Journal")
                End Using
            End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' A thread abort is rethrown untouched, so it is not turned into the
            ' ApplicationException below.
            Throw

        Catch ex As Exception
            ' Any other failure (connect, timeout, SQL error or a schema mismatch during Fill)
            ' becomes one exception type, and the original is kept as InnerException for
            ' diagnosis.
            Throw New ApplicationException("clsDbJournal.GetRecord: Error retrieving data from table ""Journal"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Retrieves from table Journal the record matching the specified field values.
    ''' </summary>
    ''' <param name="aspParams">One SQL condition parameter for each named column.</param>
    ''' <returns>A DataSet containing the retrieved record.</returns>
    Friend Shared Function GetRecord(ParamArray aspParams() As SqlParameter) As clsDsJournal

        ' Errors from validating the filters are caught by this Try too, so they also reach the
        ' caller wrapped in the message below.
        Try
            ' Collects one "[Column] = @Column" condition per parameter, in the order the caller
            ' passed them.
            Dim astrConditions As New List(Of String)
            Dim strSELECT As String = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[Time], " & _
                "[TransactionType], " & _
                "[ReferenceID], " & _
                "[CashierID], " & _
                "[CustomerID], " & _
                "[OrderHistoryID], " & _
                "[BatchNumber], " & _
                "[ReceiptText], " & _
                "[DBTimeStamp], " & _
                "[Compressed], " & _
                "[ReceiptCompressed] " & _
                "FROM [Journal]"
            ' Each parameter's name doubles as the column name. For example, "@CashierID" yields
            ' "[CashierID] = @CashierID". Trim removes '@' from both ends of the name, and only
            ' the name is put into the SQL text; values stay as parameters.
            For Each spParam As SqlParameter In aspParams
                ' A name without the leading '@' is rejected before any connection is opened. The
                ' ApplicationException thrown here is itself caught and wrapped by the generic
                ' Catch below.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters the WHERE is omitted and the whole table is returned. With
            ' @StoreID and @BatchNumber the text gains " WHERE [StoreID] = @StoreID AND
            ' [BatchNumber] = @BatchNumber".
            If astrConditions.Count > 0 Then
                strSELECT &= " WHERE " & Join(astrConditions.ToArray, " AND ")
            End If

            ' Opened only after the SQL text is complete, so an invalid parameter name never costs
            ' a connection.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSELECT, scConnection)
                scCommand.CommandTimeout = 15
                ' The caller's SqlParameter objects are attached as they are, so each placeholder
                ' named in the conditions finds its value here.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Set only after the command and adapter exist. Callers get a DataSet, empty
                    ' if nothing matched, or an exception, never Nothing.
                    GetRecord = New clsDsJournal
                    sdaAdapter.Fill(GetRecord, "Journal")
                End Using
            End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The same wrapping as the single-ID overload, so callers handle both overloads'
            ' errors alike.
            Throw New ApplicationException("clsDbJournal.GetRecord: Error retrieving data from table ""Journal"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieves from table Journal the record matching the specified field values.
    ''' </summary>
    ''' <param name="aspParams">One SQL condition parameter for each named column.</param>
    ''' <returns>A DataSet containing the retrieved record.</returns>
    Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As clsDsJournal

        ' Same flow as the filtered GetRecord. The only difference is how each condition's
        ' comparison operator is chosen.
        Try
            Dim astrConditions As New List(Of String)
            Dim strSELECT As String = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[Time], " & _
                "[TransactionType], " & _
                "[ReferenceID], " & _
                "[CashierID], " & _
                "[CustomerID], " & _
                "[OrderHistoryID], " & _
                "[BatchNumber], " & _
                "[ReceiptText], " & _
                "[DBTimeStamp], " & _
                "[Compressed], " & _
                "[ReceiptCompressed] " & _
                "FROM [Journal]"
            ' The parameter names are validated and turned into bracketed column names exactly as
            ' in GetRecord.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' String values are compared with LIKE, so % and _ in the value act as wildcards.
                ' For example, @ReceiptText = "%refund%" gives "[ReceiptText] LIKE @ReceiptText"
                ' and matches any receipt containing "refund". A string without wildcards matches
                ' only the exact text.
                If TypeOf spParam.Value Is String Then
                    astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Conditions are ANDed, so a row must satisfy every LIKE and every equality at once.
            If astrConditions.Count > 0 Then
                strSELECT &= " WHERE " & Join(astrConditions.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSELECT, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Always returns a filled DataSet or throws; an empty Journal table means no
                    ' row matched.
                    GetRecordLike = New clsDsJournal
                    sdaAdapter.Fill(GetRecordLike, "Journal")
                End Using
            End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wraps any failure with the original exception kept as InnerException.
            Throw New ApplicationException("clsDbJournal.GetRecord: Error retrieving data from table ""Journal"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Retrieves from table Journal the record matching the specified field values.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object.</param>
    ''' <returns>One instance of a DataRow containing the retrieved data.</returns>
    Friend Shared Function GetDataRow(scConnection As SqlConnection) As clsDrJournal

        ' The default result is Nothing; it reaches the caller whenever the query returns no rows
        ' and no exception occurs.
        GetDataRow = Nothing

        ' This overload adds no filter, so it returns whatever row the server sends first.
        Try
            ' There is no WHERE or ORDER BY, so every row is read and which one comes first is
            ' left to SQL Server.
            Const strSELECT As String = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[Time], " & _
                "[TransactionType], " & _
                "[ReferenceID], " & _
                "[CashierID], " & _
                "[CustomerID], " & _
                "[OrderHistoryID], " & _
                "[BatchNumber], " & _
                "[ReceiptText], " & _
                "[DBTimeStamp], " & _
                "[Compressed], " & _
                "[ReceiptCompressed] " & _
                "FROM [Journal]"

            ' The caller's connection is used as given. If it is closed, Fill opens it and closes
            ' it again afterwards, as SqlDataAdapter does.
            Using scCommand As New SqlCommand(strSELECT, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' The typed table gives the rows their clsDrJournal shape. Using disposes the
                    ' table object, but the returned row keeps its values.
                    Using dt As New clsDtJournal
                        sdaAdapter.Fill(dt)
                        ' Rows beyond the first are discarded. An empty result skips the Return
                        ' and leaves the Nothing set above.
                        If dt.Rows.Count > 0 Then
                            ' The cast relies on clsDtJournal producing clsDrJournal rows. A row
                            ' of another type would raise InvalidCastException, which the Catch
                            ' wraps.
                            Return DirectCast(dt.Rows(0), clsDrJournal)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Every GetDataRow overload reports failures under this same method prefix.
            Throw New ApplicationException("clsDbJournal.GetDataRow: Error retrieving data from table ""Journal"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Retrieves from table Journal the record matching the specified field values.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object.</param>
    ''' <param name="aspParams">One SQL condition parameter for each named column.</param>
    ''' <returns>One instance of a DataRow containing the retrieved data.</returns>
    Friend Shared Function GetDataRow(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDrJournal

        ' Returns Nothing when no row satisfies every condition.
        GetDataRow = Nothing

        Try
            Dim astrConditions As New List(Of String)
            Dim strSELECT As String = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[Time], " & _
                "[TransactionType], " & _
                "[ReferenceID], " & _
                "[CashierID], " & _
                "[CustomerID], " & _
                "[OrderHistoryID], " & _
                "[BatchNumber], " & _
                "[ReceiptText], " & _
                "[DBTimeStamp], " & _
                "[Compressed], " & _
                "[ReceiptCompressed] " & _
                "FROM [Journal]"
            ' Builds one equality condition per parameter, following the same naming rule as
            ' GetRecord.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters this behaves exactly like the connection-only overload and
            ' returns an arbitrary first row.
            If astrConditions.Count > 0 Then
                strSELECT &= " WHERE " & Join(astrConditions.ToArray, " AND ")
            End If

            ' The caller's connection carries the filtered query. Because the filter is in the
            ' SQL, only matching rows are transferred.
            Using scCommand As New SqlCommand(strSELECT, scConnection)
                scCommand.CommandTimeout = 15
                ' The parameters supply the values for the placeholders written into the
                ' conditions above.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtJournal
                        sdaAdapter.Fill(dt)
                        ' When several rows match, only the first one returned by the server is
                        ' kept.
                        If dt.Rows.Count > 0 Then
                            Return DirectCast(dt.Rows(0), clsDrJournal)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbJournal.GetDataRow: Error retrieving data from table ""Journal"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Retrieves from table Journal the record matching the specified field values.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object.</param>
    ''' <param name="aspParams">One SQL condition parameter for each named column.</param>
    ''' <returns>One instance of a DataRow containing the retrieved data.</returns>
    Friend Shared Function GetDataRowLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDrJournal

        ' Nothing signals that no row matched the LIKE and equality conditions.
        GetDataRowLike = Nothing

        Try
            Dim astrConditions As New List(Of String)
            Dim strSELECT As String = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[Time], " & _
                "[TransactionType], " & _
                "[ReferenceID], " & _
                "[CashierID], " & _
                "[CustomerID], " & _
                "[OrderHistoryID], " & _
                "[BatchNumber], " & _
                "[ReceiptText], " & _
                "[DBTimeStamp], " & _
                "[Compressed], " & _
                "[ReceiptCompressed] " & _
                "FROM [Journal]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Strings use LIKE, so a pattern such as "12%" for @BatchNumber returns the first
                ' row whose batch starts with "12". Other values use equality.
                If TypeOf spParam.Value Is String Then
                    astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' All conditions are joined with AND; passing no parameters removes the WHERE
            ' entirely.
            If astrConditions.Count > 0 Then
                strSELECT &= " WHERE " & Join(astrConditions.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSELECT, scConnection)
                scCommand.CommandTimeout = 15
                ' Wildcards inside the string values take effect only because those values are
                ' compared with LIKE.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtJournal
                        sdaAdapter.Fill(dt)
                        ' An empty result leaves the function's Nothing default in place.
                        If dt.Rows.Count > 0 Then
                            Return DirectCast(dt.Rows(0), clsDrJournal)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Shares the GetDataRow prefix, so the message alone does not say whether LIKE
            ' matching was used.
            Throw New ApplicationException("clsDbJournal.GetDataRow: Error retrieving data from table ""Journal"": " & ex.Message, ex)
        End Try

    End Function
    
    ''' <summary>
    ''' Retrieves from table Journal the record matching the specified field values.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object.</param>
    ''' <param name="intID">Required. Integer field to match.</param>
    ''' <returns>One instance of a DataRow containing the retrieved data.</returns>
    Friend Shared Function GetDataRow(scConnection As SqlConnection, intID As Integer) As clsDrJournal

        ' Returns Nothing when no row has this ID.
        GetDataRow = Nothing

        Try
            ' Same lookup as GetRecord(intID), but on the caller's connection and returning one
            ' row instead of a DataSet.
            Const strSELECT As String = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[Time], " & _
                "[TransactionType], " & _
                "[ReferenceID], " & _
                "[CashierID], " & _
                "[CustomerID], " & _
                "[OrderHistoryID], " & _
                "[BatchNumber], " & _
                "[ReceiptText], " & _
                "[DBTimeStamp], " & _
                "[Compressed], " & _
                "[ReceiptCompressed] " & _
                "FROM [Journal] " & _
                "WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSELECT, scConnection)
                scCommand.CommandTimeout = 15
                ' The ID is passed as a typed int parameter rather than spliced into the SQL text.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtJournal
                        sdaAdapter.Fill(dt)
                        ' At most the first row with this ID is returned.
                        If dt.Rows.Count > 0 Then
                            Return DirectCast(dt.Rows(0), clsDrJournal)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbJournal.GetDataRow: Error retrieving data from table ""Journal"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Retrieves the whole table Journal.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object.</param>
    ''' <returns>A DataTable containing the retrieved data.</returns>
    Friend Shared Function GetDataTable(scConnection As SqlConnection) As clsDtJournal

        ' Reads the whole table, so the result size grows with the Journal table.
        Try
            Const strSELECT As String = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[Time], " & _
                "[TransactionType], " & _
                "[ReferenceID], " & _
                "[CashierID], " & _
                "[CustomerID], " & _
                "[OrderHistoryID], " & _
                "[BatchNumber], " & _
                "[ReceiptText], " & _
                "[DBTimeStamp], " & _
                "[Compressed], " & _
                "[ReceiptCompressed] " & _
                "FROM [Journal]"

            ' Runs on the caller's connection and returns the table without closing it.
            Using scCommand As New SqlCommand(strSELECT, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                ' The table is not in a Using block because ownership passes to the caller on
                ' return.
                Dim dt As New clsDtJournal
                    sdaAdapter.Fill(dt)
                    ' Returning from inside the Using blocks disposes the adapter and command but
                    ' not dt.
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving data from table ""Journal"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Retrieves the whole table Journal with sorting.
    ''' </summary>
    ''' <param name="strOrderBy">A string containing the sort syntax for the returned records.</param>
    ''' <param name="scConnection">An SqlConnection object.</param>
    ''' <returns>A DataTable containing the retrieved data.</returns>
    Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection) As clsDtJournal

        Try
            ' The constant ends in "ORDER BY ", so strOrderBy is appended to the SQL text exactly
            ' as given, for example "[Time] DESC, [ID]". An empty strOrderBy leaves a bare ORDER
            ' BY, which fails on the server and is rethrown wrapped.
            Const strSELECT As String = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[Time], " & _
                "[TransactionType], " & _
                "[ReferenceID], " & _
                "[CashierID], " & _
                "[CustomerID], " & _
                "[OrderHistoryID], " & _
                "[BatchNumber], " & _
                "[ReceiptText], " & _
                "[DBTimeStamp], " & _
                "[Compressed], " & _
                "[ReceiptCompressed] " & _
                "FROM [Journal] ORDER BY "

            ' The sort text is added only when the command is built; the column list and FROM
            ' clause stay fixed.
            Using scCommand As New SqlCommand(strSELECT & strOrderBy, scConnection)
            scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                Dim dt As New clsDtJournal
                    sdaAdapter.Fill(dt)
                    ' The rows come back in the requested order, and the DataTable keeps that
                    ' order.
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Sort failures are reported under the GetDataTable prefix, like every other table
            ' overload.
            Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving data from table ""Journal"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Retrieves from table Journal the record matching the specified field values.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object.</param>
    ''' <param name="aspParams">One SQL condition parameter for each named column.</param>
    ''' <returns>A DataTable containing the retrieved data.</returns>
    Friend Shared Function GetDataTable(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtJournal

        ' The filtered version of GetDataTable returns all matching rows rather than only the
        ' first.
        Try
            Dim astrConditions As New List(Of String)
            Dim strSELECT As String = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[Time], " & _
                "[TransactionType], " & _
                "[ReferenceID], " & _
                "[CashierID], " & _
                "[CustomerID], " & _
                "[OrderHistoryID], " & _
                "[BatchNumber], " & _
                "[ReceiptText], " & _
                "[DBTimeStamp], " & _
                "[Compressed], " & _
                "[ReceiptCompressed] " & _
                "FROM [Journal]"
            ' Each parameter name must begin with '@' and must match a Journal column, because it
            ' becomes "[Column] = @Column".
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Without parameters the query returns the entire table, the same as the unfiltered
            ' overload.
            If astrConditions.Count > 0 Then
                strSELECT &= " WHERE " & Join(astrConditions.ToArray, " AND ")
            End If

            ' Uses the caller's connection; the caller stays responsible for opening, closing and
            ' disposing it.
            Using scCommand As New SqlCommand(strSELECT, scConnection)
            scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                Dim dt As New clsDtJournal
                    sdaAdapter.Fill(dt)
                    ' An empty table, not Nothing, means no row matched.
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving data from table ""Journal"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Retrieves from table Journal the record matching the specified field values.
    ''' </summary>
    ''' <param name="strOrderBy">Required. A string containing the sort syntax for the returned records.</param>
    ''' <param name="scConnection">An SqlConnection object.</param>
    ''' <param name="aspParams">One SQL condition parameter for each named column.</param>
    ''' <returns>A DataTable containing the retrieved data.</returns>
    Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtJournal

        ' Combines the equality filter with caller-supplied sorting.
        Try
            Dim astrConditions As New List(Of String)
            Dim strSELECT As String = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[Time], " & _
                "[TransactionType], " & _
                "[ReferenceID], " & _
                "[CashierID], " & _
                "[CustomerID], " & _
                "[OrderHistoryID], " & _
                "[BatchNumber], " & _
                "[ReceiptText], " & _
                "[DBTimeStamp], " & _
                "[Compressed], " & _
                "[ReceiptCompressed] " & _
                "FROM [Journal]"
            ' Conditions are built the same way as in GetDataTable; values stay in the parameters.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' The WHERE clause must come before ORDER BY, so it is appended first.
            If astrConditions.Count > 0 Then
                strSELECT &= " WHERE " & Join(astrConditions.ToArray, " AND ")
            End If

            ' Appended last to satisfy SQL clause order. For example, @StoreID with "[Time] DESC"
            ' gives "... WHERE [StoreID] = @StoreID ORDER BY [Time] DESC".
            strSELECT &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSELECT, scConnection)
            scCommand.CommandTimeout = 15
                ' Only the filter parameters are added; the sort text is not parameterised.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                Dim dt As New clsDtJournal
                    sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrapped like the other table overloads, with the original exception kept as
            ' InnerException.
            Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving data from table ""Journal"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Retrieves from table Journal the record matching the specified field values.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object.</param>
    ''' <param name="aspParams">One SQL condition parameter for each named column.</param>
    ''' <returns>A DataTable containing the retrieved data.</returns>
    Friend Shared Function GetDataTableLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtJournal

        ' Returns every row that satisfies all conditions, using LIKE for strings and equality for
        ' everything else.
        Try
            Dim astrConditions As New List(Of String)
            Dim strSELECT As String = "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[Time], " & _
                "[TransactionType], " & _
                "[ReferenceID], " & _
                "[CashierID], " & _
                "[CustomerID], " & _
                "[OrderHistoryID], " & _
                "[BatchNumber], " & _
                "[ReceiptText], " & _
                "[DBTimeStamp], " & _
                "[Compressed], " & _
                "[ReceiptCompressed] " & _
                "FROM [Journal]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' A string value such as "%void%" for @ReceiptText keeps every row whose receipt
                ' text contains "void". Integers and other types still require exact equality.
                If TypeOf spParam.Value Is String Then
                    astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' The conditions are ANDed, so adding parameters can only narrow the result.
            If astrConditions.Count > 0 Then
                strSELECT &= " WHERE " & Join(astrConditions.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSELECT, scConnection)
            scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                ' The caller receives and owns a new typed table on every call.
                Dim dt As New clsDtJournal
                    sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbJournal.GetDataTable: Error retrieving data from table ""Journal"": " & ex.Message, ex)
        End Try

    End Function


End Class
