Option Strict On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbMRS_SyncItem

    ' This partial class contains queries for filling typed
    ' datasets from the table "MRS_SyncItem".

#Region " Get Methods "

    ''' <summary>
    ''' Returns a dataset filled with records from the table "MRS_SyncItem", 
    ''' optionally filtered and/ or sorted if specified. All parameters passed 
    ''' to this method are assumed to be joined by AND operators.
    ''' </summary>
    ''' <param name="strOrderBy">String or expression indicating the order in 
    ''' which to sort the data returned by this method. To simply specify a
    ''' field or fields in ascending sort order, put the field name (in square
    ''' brackets) in this parameter and append " DESC" to the end of the parameter
    ''' for descending sort order. If you do not specify a sort order using
    ''' this parameter, the data will be returned in the order in which it is
    ''' stored in the database table. <b>DO NOT get your sort order confused
    ''' with your database INDEXES!</b></param>
    ''' <param name="scConnection">Required. The connection may be open or 
    ''' closed - opening it manually will speed up repeated retrievals.</param>
    ''' <param name="stTransaction">Optional. May be Nothing.</param>
    ''' <param name="aspParams">A list of parameters to filter the records by. You
    ''' may leave this list empty if you do not wish to filter the data.</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_SyncItem

        Try

            Dim asWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' Checked first because the same name is used as the SQL placeholder, which
                ' needs the leading '@'.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The parameter name doubles as the column name, so "@InvoiceNumber" becomes
                ' "[InvoiceNumber] = @InvoiceNumber". Trim strips '@' from both ends, and what
                ' remains must match a column of MRS_SyncItem exactly.
                asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] " & _
                "FROM [MRS_SyncItem]"
            ' The WHERE clause is added only when parameters were given. An empty list returns
            ' every row in the table.
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")
            ' strOrderBy goes into the SQL text as given, and ORDER BY is appended only when it
            ' is not empty. The caller must therefore pass a complete sort expression such as
            ' "[InvoiceNumber] DESC".
            If Not String.IsNullOrEmpty(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

            Using sqCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' Fifteen seconds, half the SqlCommand default of 30. A slower query fails
                ' with a timeout SqlException.
                sqCommand.CommandTimeout = 15
                ' The caller's own SqlParameter objects join this command's collection.
                ' ADO.NET lets a parameter belong to only one collection at a time, so each
                ' call needs new parameter objects rather than ones reused from an earlier
                ' call.
                sqCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(sqCommand)
                    Dim ds As New clsDsMRS_SyncItem
                    ' Fill opens a closed connection and closes it again afterwards, but
                    ' leaves an already open one open. The rows go into the dataset's table
                    ' named MRS_SyncItem.
                    daAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort passes through unwrapped, so it keeps its own type rather than
            ' becoming an ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure is rewrapped with the original kept as InnerException. This
            ' includes the missing '@' check above and a timeout.
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a dataset filled with records from the table "MRS_SyncItem",
    ''' optionally filtered if specified. All parameters passed to
    ''' this method are assumed to be joined by AND operators. If any parameter 
    ''' is a string (text with wildcards * or optionally ?), its SQL column will 
    ''' be filtered using a LIKE filter.
    ''' </summary>
    ''' <param name="scConnection">Required. The connection may be open or 
    ''' closed - opening it manually will speed up repeated retrievals.</param>
    ''' <param name="stTransaction">Optional. May be Nothing.</param>
    ''' <param name="aspParams">A list of parameters to filter the records by.
    ''' You may leave this list empty if you do not wish to filter the data.
    ''' All parameters passed to this method are assumed to be joined by AND 
    ''' operators. If any parameter is a string (text with wildcards * or 
    ''' optionally ?), its SQL column will be filtered with a LIKE filter.</param>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_SyncItem

        Try

            Dim asWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ' Only String values get LIKE, and the value is sent unchanged. SQL
                    ' Server's own LIKE wildcards (% and _) apply, and a string without them
                    ' matches as = would. Values of every other type, including DBNull, use =.
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            Dim strSQL As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] " & _
                "FROM [MRS_SyncItem]"
            ' There is no ORDER BY here, so row order is whatever SQL Server returns and may
            ' vary between calls.
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")

            Using sqCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                sqCommand.CommandTimeout = 15
                sqCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(sqCommand)
                    Dim ds As New clsDsMRS_SyncItem
                    daAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a dataset filled with records from the table "MRS_SyncItem",
    ''' optionally filtered and/ or sorted if specified. All parameters passed to
    ''' this method are assumed to be joined by AND operators. If any parameter 
    ''' is a string (text with wildcards * or optionally ?), its SQL column will 
    ''' be filtered using a LIKE filter.
    ''' </summary>
    ''' <param name="strOrderBy">String or expression indicating the order in which 
    ''' to sort the data returned by this method. To simply specify a field or fields 
    ''' in ascending sort order, put the field name (in square brackets) in this 
    ''' parameter and append " DESC" to the end of the parameter for descending sort 
    ''' order. If you do not specify a sort order using this parameter, the data will 
    ''' be returned in the order in which it is stored in the database table. <b>DO 
    ''' NOT get your sort order confused with your database INDEXES!</b></param>
    ''' <param name="scConnection">Required. The connection may be open or 
    ''' closed - opening it manually will speed up repeated retrievals.</param>
    ''' <param name="stTransaction">Optional. May be Nothing.</param>
    ''' <param name="aspParams">A list of parameters to filter the records by.
    ''' You may leave this list empty if you do not wish to filter the data.
    ''' All parameters passed to this method are assumed to be joined by AND 
    ''' operators. If any parameter is a string (text with wildcards * or 
    ''' optionally ?), its SQL column will be filtered with a LIKE filter.</param>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_SyncItem

        Try

            Dim asWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            Dim strSQL As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] " & _
                "FROM [MRS_SyncItem]"
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")
            ' As in GetDataSetSort, strOrderBy is inserted verbatim and ORDER BY is appended
            ' only when it is not empty.
            If Not String.IsNullOrEmpty(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

            Using sqCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                sqCommand.CommandTimeout = 15
                sqCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(sqCommand)
                    Dim ds As New clsDsMRS_SyncItem
                    daAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a dataset filled with records from the table "MRS_SyncItem".
    ''' </summary>
    ''' <param name="scConnection">Required. The connection may be open or 
    ''' closed - opening it manually will speed up repeated retrievals.</param>
    ''' <param name="stTransaction">Optional. May be Nothing.</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intSyncItemID As Integer) As clsDsMRS_SyncItem

        Try

            Dim strSQL As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] " & _
                "FROM [MRS_SyncItem] " & _
                "WHERE [SyncItemID] = @SyncItemID"

            Using sqCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                sqCommand.CommandTimeout = 15
                ' AddWithValue with an Integer sends the ID as a SQL int.
                sqCommand.Parameters.AddWithValue("@SyncItemID", intSyncItemID)

                Using daAdapter As New SqlClient.SqlDataAdapter(sqCommand)
                    Dim ds As New clsDsMRS_SyncItem
                    daAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a dataset filled with a single record from the table "MRS_SyncItem".
    ''' </summary>
    ''' <param name="scConnection">Required. The connection may be open or 
    ''' closed - opening it manually will speed up repeated retrievals.</param>
    ''' <param name="stTransaction">Optional. May be Nothing.</param>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intSyncItemID As Integer) As clsDsMRS_SyncItem

        Try

            ' An ID with no row gives an empty table rather than an error.
            Dim strSQL As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] " & _
                "FROM [MRS_SyncItem] " & _
                "WHERE [SyncItemID] = @SyncItemID"

            Using sqCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                sqCommand.CommandTimeout = 15
                sqCommand.Parameters.AddWithValue("@SyncItemID", intSyncItemID)

                Using daAdapter As New SqlClient.SqlDataAdapter(sqCommand)
                    Dim ds As New clsDsMRS_SyncItem
                    daAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetRecord: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a dataset filled with a single record from the table "MRS_SyncItem",
    ''' filtered if specified. All parameters passed to this method are assumed 
    ''' to be joined by AND operators.
    ''' </summary>
    ''' <param name="scConnection">Required. The connection may be open or 
    ''' closed - opening it manually will speed up repeated retrievals.</param>
    ''' <param name="stTransaction">Optional. May be Nothing.</param>
    ''' <param name="aspParams">A list of parameters to filter the records by.
    ''' You may leave this list empty if you do not wish to filter the data.</param>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_SyncItem

        Try

            Dim asWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] " & _
                "FROM [MRS_SyncItem]"
            ' No TOP clause limits the query. Every row matching all the filters is returned
            ' in the dataset, not only one.
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")

            Using sqCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                sqCommand.CommandTimeout = 15
                sqCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(sqCommand)
                    Dim ds As New clsDsMRS_SyncItem
                    daAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetRecord: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a dataset filled with a single record from the table "MRS_SyncItem",
    ''' filtered if specified. All parameters passed to this method are assumed 
    ''' to be joined by AND operators. If any parameter is a string (text with 
    ''' wildcards * or optionally ?), its SQL column will be filtered using a 
    ''' LIKE filter.
    ''' </summary>
    ''' <param name="scConnection">Required. The connection may be open or 
    ''' closed - opening it manually will speed up repeated retrievals.</param>
    ''' <param name="stTransaction">Optional. May be Nothing.</param>
    ''' <param name="aspParams">A list of parameters to filter the records by.
    ''' You may leave this list empty if you do not wish to filter the data. All 
    ''' parameters passed to this method are assumed to be joined by AND operators. 
    ''' If any parameter is a string (text with wildcards * or optionally ?), its 
    ''' SQL column will be filtered with a LIKE filter.</param>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsMRS_SyncItem

        Try

            Dim asWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            Dim strSQL As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] " & _
                "FROM [MRS_SyncItem]"
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")

            Using sqCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                sqCommand.CommandTimeout = 15
                sqCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(sqCommand)
                    Dim ds As New clsDsMRS_SyncItem
                    daAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetRecord: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

    End Function

#End Region

    ''' <summary>
    ''' For callers that hold no connection. The connection is opened, used and disposed
    ''' entirely within this call.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intSyncItemID As Integer)

        Try
            Dim strSQL As String = _
                        "DELETE FROM [MRS_SyncItem] " & _
                        "WHERE [SyncItemID] = @SyncItemID"

            ' Opens its own connection from the settings. This delete therefore never joins a
            ' caller's transaction and takes effect as soon as it runs.
            Using sqConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqConnection.Open()
                Using sqCommand As New SqlClient.SqlCommand(strSQL, sqConnection)
                    sqCommand.CommandTimeout = 15
                    sqCommand.Parameters.AddWithValue("@SyncItemID", intSyncItemID)
                    ' The affected-row count is ignored. An ID with no matching row deletes
                    ' nothing and raises no error.
                    sqCommand.ExecuteNonQuery()
                End Using
                sqConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.Delete: Error deleting data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Takes no transaction, so the connection must already be open and carry no pending local
    ''' transaction. SqlClient refuses to run a command with no Transaction set while one is
    ''' pending. Inside a transaction, use the overload below.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intSyncItemID As Integer)

        Try
            Dim strSQL As String = _
                        "DELETE FROM [MRS_SyncItem] " & _
                        "WHERE [SyncItemID] = @SyncItemID"

            Using sqCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                sqCommand.CommandTimeout = 15
                sqCommand.Parameters.AddWithValue("@SyncItemID", intSyncItemID)
                sqCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.Delete: Error deleting data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' stTransaction must belong to scConnection, which must be open. The delete commits or
    ''' rolls back with that transaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intSyncItemID As Integer)

        Try
            Dim strSQL As String = _
                        "DELETE FROM [MRS_SyncItem] " & _
                        "WHERE [SyncItemID] = @SyncItemID"

            Using sqCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                sqCommand.CommandTimeout = 15
                sqCommand.Parameters.AddWithValue("@SyncItemID", intSyncItemID)
                sqCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.Delete: Error deleting data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

    End Sub

#Region " Filter Methods "

    ''' <summary>
    ''' Filters the records from the specified table. All parameters passed to
    ''' this method are assumed to be joined by AND operators.
    ''' </summary>
    ''' <param name="dtTable">Required. The table to filter the records from.</param>
    ''' <param name="aspParams">A list of parameters to filter the records by.
    ''' You may leave this list empty if you do not wish to filter the data.</param>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtMRS_SyncItem, ByVal ParamArray aspParams() As SqlParameter) As clsDrMRS_SyncItem

        Dim adrResults() As clsDrMRS_SyncItem
        Dim asWhere As New List(Of String)

        Try

            ' This builds a DataTable.Select expression, not SQL. Values are written into the
            ' text itself, so each type needs its own literal form.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ' Single quotes in the value are doubled for the filter syntax: the value
                    ' A'B becomes CompanyName = 'A''B'.
                    asWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    ' Booleans are written as the quoted text True or False produced by CStr.
                    asWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf spParam.Value Is DateTime Then
                    ' Dates are written in the invariant culture inside #...#, the DataTable
                    ' literal form. The filter then does not depend on the machine's regional
                    ' date settings.
                    asWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' Numbers use the invariant format, so 12.5 is written as Total = 12.5 and
                    ' not 12,5 under a culture with a decimal comma.
                    asWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    ' Reached by any other type, including DBNull, so a null cannot be
                    ' filtered on here. A Value of Nothing fails on GetType instead. Either
                    ' way the catch below wraps the error.
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' With no parameters the filter string is empty, and Select returns every row of
            ' dtTable.
            adrResults = CType(dtTable.Select(String.Join(" AND ", asWhere.ToArray)), clsDrMRS_SyncItem())

            ' Only the first match is returned. No match gives Nothing rather than an
            ' exception.
            If adrResults Is Nothing OrElse adrResults.Length = 0 Then Return Nothing
            Return adrResults(0)

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.LookupDataRowFromTable: Error filtering data in table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Filters the records from the specified table. All parameters passed to this 
    ''' method are assumed to be joined by AND operators.
    ''' </summary>
    ''' <param name="dtTable">Required. The table to filter the records from.</param>
    ''' <param name="aspParams">A list of parameters to filter the records by.
    ''' You may leave this list empty if you do not wish to filter the data.</param>
    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtMRS_SyncItem, ByVal ParamArray aspParams() As SqlParameter) As clsDtMRS_SyncItem

        Dim adrResults() As clsDrMRS_SyncItem
        Dim drResult As clsDrMRS_SyncItem
        Dim dtResult As clsDtMRS_SyncItem
        Dim asWhere As New List(Of String)

        Try

            dtResult = New clsDtMRS_SyncItem

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    asWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    asWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf spParam.Value Is DateTime Then
                    asWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    asWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            adrResults = CType(dtTable.Select(String.Join(" AND ", asWhere.ToArray)), clsDrMRS_SyncItem())

            ' ImportRow copies each match, with its row state and values, into the new table.
            ' dtTable is left unchanged, and the copies are not linked to its rows.
            If adrResults IsNot Nothing Then
                For Each drResult In adrResults
                    dtResult.ImportRow(drResult)
                Next
            End If

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.LookupDataTableFromTable: Error filtering data in table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

        ' On success this is always a table, empty when nothing matched.
        ' LookupDataRowFromTable returns Nothing in that case instead.
        Return dtResult

    End Function

#End Region

    Partial Friend Class clsDtMRS_SyncItem
        Inherits TypedTableBase(Of clsDrMRS_SyncItem)

    End Class

End Class
