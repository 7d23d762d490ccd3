' Reads rows of the Shipping table on a connection and transaction that the caller supplies, and
' returns them either as a clsDtShipping table or as a clsDsShipping data set. The functions
' differ only in how they narrow and order the same thirty-column SELECT: no filter, an equality
' filter built from SqlParameter names, a LIKE filter for string-valued parameters, or a single
' ID, each with an optional ORDER BY that ValidateOrderByClause checks before it is appended.
' Every function then follows the same path. It builds a command on the caller's connection and
' transaction with a 15-second timeout, fills through a SqlDataAdapter, and disposes the adapter
' and command in nested Finally blocks. Any failure other than a thread abort is wrapped in an
' ApplicationException that keeps the original as InnerException. Nothing here commits or rolls
' back; the caller owns the transaction.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbShipping

#Region " Data Retrieval Methods "

#Region " Get A Data Table "

    ''' <summary>
    ''' Returns every row of Shipping, unfiltered and in whatever order the server produces, because
    ''' no ORDER BY is sent. stTransaction may be Nothing, but if scConnection has a pending local
    ''' transaction, SqlClient refuses to run the command unless this argument is that transaction.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) As clsDtShipping
        Dim strSQL As String
        Dim scmData As SqlCommand
        Dim sdaData As SqlDataAdapter
        Dim dt As clsDtShipping

        Try

            ' The explicit column list fixes which columns the adapter adds to the table, and in
            ' what order; a new column in Shipping is not returned until it is listed here and in
            ' every sibling query.
            strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"
            ' Giving the transaction to the constructor runs the read inside it, so rows the
            ' caller has changed but not yet committed are visible to this query.
            scmData = New SqlCommand(strSQL, scConnection, stTransaction)
            Try
                ' Fifteen seconds, instead of the SqlCommand default of 30, bounds the wait; a
                ' timeout surfaces as a SqlException and is wrapped by the general handler below.
                scmData.CommandTimeout = 15
                ' Fill opens the connection if it is closed and closes it again afterwards, and it
                ' leaves an already open connection open.
                sdaData = New SqlDataAdapter(scmData)
                Try
                    dt = New clsDtShipping
                    ' Fill adds the result columns when the table does not already define them and
                    ' appends one row per result row; zero matching rows gives an empty table, not
                    ' an error.
                    sdaData.Fill(dt)

                Finally

                    ' This inner Finally disposes the adapter even when Fill throws, before the
                    ' outer Finally disposes the command the adapter wraps.
                    If Not (sdaData Is Nothing) Then sdaData.Dispose()

                End Try
            Finally

                If Not (scmData Is Nothing) Then scmData.Dispose()

            End Try
        Catch thrEx As ThreadAbortException
            ' A thread abort is rethrown unchanged so the general handler below does not turn it
            ' into an ApplicationException; the order of the two Catch clauses matters because the
            ' first one that matches wins.
            Throw

        Catch ex As Exception
            ' Every other failure, including a SqlException or a timeout, becomes an
            ' ApplicationException carrying the table name, with the original as InnerException,
            ' so callers read the SQL error number from InnerException.
            Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)

        End Try

        ' Reached only when no exception escaped, because both Catch blocks rethrow.
        Return dt

    End Function

    ''' <summary>
    ''' Sorted form of the unfiltered read. strOrderBy is the column text without the ORDER BY
    ''' keywords, such as "City, Zip DESC"; Nothing or "" returns the rows unsorted.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) As clsDtShipping
        Dim strSQL As String
        Dim scmData As SqlCommand
        Dim sdaData As SqlDataAdapter
        Dim dt As clsDtShipping

        Try

            ' Validation runs before any SQL is built or any command exists. A rejected sort
            ' throws from ValidateOrderByClause, and the general handler below wraps that
            ' exception a second time.
            ValidateOrderByClause(strOrderBy)
            ' The sort text is concatenated into the SQL instead of being bound as a parameter,
            ' because SQL Server cannot take column names as parameters; that is why it must pass
            ' ValidateOrderByClause first.
            strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]" & If(String.IsNullOrEmpty(strOrderBy), "", " ORDER BY " & strOrderBy)
            scmData = New SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scmData.CommandTimeout = 15
                sdaData = New SqlDataAdapter(scmData)
                Try
                    dt = New clsDtShipping
                    sdaData.Fill(dt)

                Finally

                    If Not (sdaData Is Nothing) Then sdaData.Dispose()

                End Try
            Finally

                If Not (scmData Is Nothing) Then scmData.Dispose()

            End Try
        Catch thrEx As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipping
        Dim strSQL As String
        Dim scmData As SqlCommand
        Dim sdaData As SqlDataAdapter
        Dim dt As clsDtShipping
        Dim lstFields As List(Of String)

        Try
            lstFields = New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

            For Each spParam As SqlParameter In aspParams

                ' The leading "@" is required because the same name serves as the placeholder in
                ' the SQL text and as the key SqlClient uses to bind the value; the check throws
                ' before anything is sent.
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Trim strips "@" from both ends, so "@Zip" becomes the bracketed identifier
                ' [Zip]. The parameter name must therefore match a Shipping column exactly, or the
                ' server rejects the query.
                lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            If lstFields.Count > 0 Then
                ' With parameters @StoreID and @Status, in that order, the query ends "WHERE
                ' [StoreID] = @StoreID AND [Status] = @Status"; Join keeps the array order.
                strSQL &= " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            scmData = New SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scmData.CommandTimeout = 15
                ' The caller's SqlParameter objects themselves are added here. A SqlParameter can
                ' belong to only one collection, so each call needs parameter objects that are not
                ' already attached to another command.
                scmData.Parameters.AddRange(aspParams)
                sdaData = New SqlDataAdapter(scmData)
                Try
                    dt = New clsDtShipping
                    sdaData.Fill(dt)

                Finally

                    If Not (sdaData Is Nothing) Then sdaData.Dispose()

                End Try
            Finally

                If Not (scmData Is Nothing) Then scmData.Dispose()

            End Try
        Catch thrEx As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Equality filter plus a validated sort. The WHERE text is built first because ORDER BY is
    ''' only valid after it.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipping
        Dim strSQL As String
        Dim scmData As SqlCommand
        Dim sdaData As SqlDataAdapter
        Dim dt As clsDtShipping
        Dim lstFields As List(Of String)

        Try
            lstFields = New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

            For Each spParam As SqlParameter In aspParams

                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            If lstFields.Count > 0 Then
                strSQL &= " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            ' Runs after the parameter-name check, so a missing "@" is reported before a bad sort,
            ' and both are reported before any command is created.
            ValidateOrderByClause(strOrderBy)
            If Not String.IsNullOrEmpty(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy
            scmData = New SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scmData.CommandTimeout = 15
                ' Values bind by name to the placeholders written into the WHERE text above, which
                ' is why the names in the SQL and in the collection always agree.
                scmData.Parameters.AddRange(aspParams)
                sdaData = New SqlDataAdapter(scmData)
                Try
                    dt = New clsDtShipping
                    sdaData.Fill(dt)

                Finally

                    If Not (sdaData Is Nothing) Then sdaData.Dispose()

                End Try
            Finally

                If Not (scmData Is Nothing) Then scmData.Dispose()

            End Try
        Catch thrEx As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipping
        Dim strSQL As String
        Dim scmData As SqlCommand
        Dim sdaData As SqlDataAdapter
        Dim dt As clsDtShipping
        Dim lstFields As List(Of String)

        Try
            lstFields = New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

            For Each spParam As SqlParameter In aspParams

                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The test is on the runtime type of Value, so a Nothing or DBNull value is not a
                ' String and falls back to "=". A string without wildcards behaves almost like
                ' equality, except that %, _ and [ inside it still act as pattern characters, so
                ' "A_1" also matches "AB1".
                If TypeOf spParam.Value Is String Then
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            If lstFields.Count > 0 Then
                strSQL &= " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            scmData = New SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scmData.CommandTimeout = 15
                scmData.Parameters.AddRange(aspParams)
                sdaData = New SqlDataAdapter(scmData)
                Try
                    dt = New clsDtShipping
                    sdaData.Fill(dt)

                Finally

                    If Not (sdaData Is Nothing) Then sdaData.Dispose()

                End Try
            Finally

                If Not (scmData Is Nothing) Then scmData.Dispose()

            End Try
        Catch thrEx As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipping
        Dim strSQL As String
        Dim scmData As SqlCommand
        Dim sdaData As SqlDataAdapter
        Dim dt As clsDtShipping
        Dim lstFields As List(Of String)

        Try
            lstFields = New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

            For Each spParam As SqlParameter In aspParams

                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            If lstFields.Count > 0 Then
                strSQL &= " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            ' The sort is checked only after the WHERE loop, so a parameter-name error is reported
            ' first, and neither error reaches the server.
            ValidateOrderByClause(strOrderBy)
            If Not String.IsNullOrEmpty(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy
            scmData = New SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scmData.CommandTimeout = 15
                scmData.Parameters.AddRange(aspParams)
                sdaData = New SqlDataAdapter(scmData)
                Try
                    dt = New clsDtShipping
                    sdaData.Fill(dt)

                Finally

                    If Not (sdaData Is Nothing) Then sdaData.Dispose()

                End Try
            Finally

                If Not (scmData Is Nothing) Then scmData.Dispose()

            End Try
        Catch thrEx As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Reads the rows whose [ID] equals intID. An ID with no row yields an empty table rather than
    ''' an exception, so callers must check the row count.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtShipping
        Dim strSQL As String
        Dim scmData As SqlCommand
        Dim sdaData As SqlDataAdapter
        Dim dt As clsDtShipping

        Try

            strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping] WHERE [ID] = @ID"
            scmData = New SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scmData.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Integer argument, so @ID is sent
                ' typed and needs no text conversion.
                scmData.Parameters.AddWithValue("@ID", intID)
                sdaData = New SqlDataAdapter(scmData)
                Try
                    dt = New clsDtShipping
                    sdaData.Fill(dt)

                Finally

                    If Not (sdaData Is Nothing) Then sdaData.Dispose()

                End Try
            Finally

                If Not (scmData Is Nothing) Then scmData.Dispose()

            End Try
        Catch thrEx As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtShipping
        Dim strSQL As String
        Dim scmData As SqlCommand
        Dim sdaData As SqlDataAdapter
        Dim dt As clsDtShipping

        Try

            ValidateOrderByClause(strOrderBy)
            strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping] WHERE [ID] = @ID" & If(String.IsNullOrEmpty(strOrderBy), "", " ORDER BY " & strOrderBy)
            scmData = New SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scmData.CommandTimeout = 15
                scmData.Parameters.AddWithValue("@ID", intID)
                sdaData = New SqlDataAdapter(scmData)
                Try
                    dt = New clsDtShipping
                    sdaData.Fill(dt)

                Finally

                    If Not (sdaData Is Nothing) Then sdaData.Dispose()

                End Try
            Finally

                If Not (scmData Is Nothing) Then scmData.Dispose()

            End Try
        Catch thrEx As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)

        End Try

        Return dt

    End Function

#End Region

#Region " Get A Data Set "

    ''' <summary>
    ''' Same unfiltered query as the table version, but the rows go into the data set's table named
    ''' Shipping.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) As clsDsShipping
        Dim strSQL As String
        Dim scmData As SqlCommand
        Dim sdaData As SqlDataAdapter
        Dim ds As clsDsShipping

        Try
            strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"
            scmData = New SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scmData.CommandTimeout = 15
                sdaData = New SqlDataAdapter(scmData)
                Try
                    ds = New clsDsShipping
                    ' Fill uses the set's existing table named "Shipping" if there is one, and
                    ' adds one under that name otherwise; callers reach the rows through that
                    ' name.
                    sdaData.Fill(ds, "Shipping")

                Finally

                    If Not (sdaData Is Nothing) Then sdaData.Dispose()

                End Try
            Finally

                If Not (scmData Is Nothing) Then scmData.Dispose()

            End Try
        Catch thrEx As ThreadAbortException
            Throw

        Catch ex As Exception
            ' These messages name GetDataSet, so failures from the data-set functions can be told
            ' apart from the table functions in logs.
            Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " & ex.Message, ex)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Sorted data-set read. The sort is validated before the SQL text exists, and Nothing or ""
    ''' leaves the rows unsorted.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) As clsDsShipping
        Dim strSQL As String
        Dim scmData As SqlCommand
        Dim sdaData As SqlDataAdapter
        Dim ds As clsDsShipping

        Try
            ValidateOrderByClause(strOrderBy)
            strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]" & If(String.IsNullOrEmpty(strOrderBy), "", " ORDER BY " & strOrderBy)
            scmData = New SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scmData.CommandTimeout = 15
                sdaData = New SqlDataAdapter(scmData)
                Try
                    ds = New clsDsShipping
                    sdaData.Fill(ds, "Shipping")

                Finally

                    If Not (sdaData Is Nothing) Then sdaData.Dispose()

                End Try
            Finally

                If Not (scmData Is Nothing) Then scmData.Dispose()

            End Try
        Catch thrEx As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " & ex.Message, ex)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Equality-filtered data-set read. Parameter names become column names, and several parameters
    ''' combine with AND.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipping
        Dim strSQL As String
        Dim scmData As SqlCommand
        Dim sdaData As SqlDataAdapter
        Dim ds As clsDsShipping
        Dim lstFields As List(Of String)

        Try
            lstFields = New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

            For Each spParam As SqlParameter In aspParams

                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' "@Status" becomes "[Status] = @Status"; the bracketed column name comes from the
                ' parameter name, not from its value.
                lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            If lstFields.Count > 0 Then
                strSQL &= " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            scmData = New SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scmData.CommandTimeout = 15
                ' As with the table functions, each SqlParameter passed here must not already
                ' belong to another command's collection.
                scmData.Parameters.AddRange(aspParams)
                sdaData = New SqlDataAdapter(scmData)
                Try
                    ds = New clsDsShipping
                    sdaData.Fill(ds, "Shipping")

                Finally

                    If Not (sdaData Is Nothing) Then sdaData.Dispose()

                End Try
            Finally

                If Not (scmData Is Nothing) Then scmData.Dispose()

            End Try
        Catch thrEx As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " & ex.Message, ex)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Equality filter plus a validated sort, filled into the data set's Shipping table.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipping
        Dim strSQL As String
        Dim scmData As SqlCommand
        Dim sdaData As SqlDataAdapter
        Dim ds As clsDsShipping
        Dim lstFields As List(Of String)

        Try
            lstFields = New List(Of String)
            strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

            For Each spParam As SqlParameter In aspParams

                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            If lstFields.Count > 0 Then
                strSQL &= " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            ' The ORDER BY is appended only after the WHERE clause is complete, which keeps the
            ' statement valid.
            ValidateOrderByClause(strOrderBy)
            If Not String.IsNullOrEmpty(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy
            scmData = New SqlCommand(strSQL, scConnection, stTransaction)
            Try
                scmData.CommandTimeout = 15
                scmData.Parameters.AddRange(aspParams)
                sdaData = New SqlDataAdapter(scmData)
                Try
                    ds = New clsDsShipping
                    sdaData.Fill(ds, "Shipping")

                Finally

                    If Not (sdaData Is Nothing) Then sdaData.Dispose()

                End Try
            Finally

                If Not (scmData Is Nothing) Then scmData.Dispose()

            End Try
        Catch thrEx As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " & ex.Message, ex)

        End Try

        Return ds

    End Function

#End Region

    ''' <summary>
    ''' Only letters, digits, whitespace and the characters [ ] , _ . are accepted, forming a
    ''' comma-separated list of column names, each optionally followed by ASC or DESC. A sort such
    ''' as "[City], Zip DESC" passes, but anything containing a quote, parenthesis, semicolon or
    ''' dash, or any other word, throws before any SQL runs. Nothing and an empty string both
    ''' pass without error, and the callers then leave out ORDER BY.
    ''' </summary>
    Private Shared Sub ValidateOrderByClause(ByVal strOrderBy As String)
        ' Exiting on Nothing keeps the For Each below from iterating over a null string. An empty
        ' string also passes, because the loop has no characters to check and the whole regex
        ' group is optional.
        If strOrderBy Is Nothing Then Exit Sub

        ' This whitelist is a quick first reject: "City)" fails on ")" before the regex is tried.
        ' Char.IsLetterOrDigit accepts any Unicode letter or digit, not only ASCII.
        For Each chOrder As Char In strOrderBy
            ' IndexOf returns -1 for any character outside "[],_.", so only those five punctuation
            ' marks get past this test besides letters, digits and whitespace.
            If Not (Char.IsLetterOrDigit(chOrder) OrElse Char.IsWhiteSpace(chOrder) OrElse "[],_.".IndexOf(chOrder) >= 0) Then
                Throw New ApplicationException("Invalid character in ORDER BY clause: " & strOrderBy)
            End If
        Next

        ' Each comma-separated term must be one column name, optionally dot-qualified,
        ' followed by nothing or ASC/DESC.
        If Not Regex.IsMatch(strOrderBy, "^(\s*(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
            ' Reached when every character is allowed but the shape is wrong. "City Zip" fails
            ' because a second bare word must be ASC or DESC, and "City ASC DESC" fails because
            ' each term takes one direction. "dbo.[City] desc, Zip" passes, since dotted parts are
            ' allowed and IgnoreCase accepts lowercase directions.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
    End Sub

#End Region

End Class
