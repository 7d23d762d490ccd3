' Reads rows of the PurchaseOrderEntryDetail table through a connection and transaction the caller
' supplies, and returns them in a new typed data table or typed data set. Every method builds the
' same eleven-column SELECT, may add a WHERE and an ORDER BY, runs it through a SqlDataAdapter on
' a SqlCommand bound to the transaction, and fills a fresh result object. The ParamArray variants
' use each parameter name both as a column name and as a placeholder, joined with AND; the Like
' variants compare string values with LIKE. None of these methods commits, rolls back or closes
' the caller's connection or transaction.
Partial Friend NotInheritable Class clsDbPurchaseOrderEntryDetail

    #Region "GetDataTable"

    ''' <summary>
    ''' Returns the rows that match every parameter by equality, sorted by strOrderBy. The sort text
    ''' is appended to the SQL as it stands, so it must be valid T-SQL sort text such as "[Date]
    ''' DESC, [ID]"; an empty string leaves a bare ORDER BY, the server rejects the statement, and
    ''' the error arrives as the wrapped ApplicationException.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, _
                                   ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                                   ByVal ParamArray aspParams() _
                                   As SqlClient.SqlParameter) _
                               As clsDtPurchaseOrderEntryDetail

        ' Everything, including the '@' check below, runs inside this Try, so any failure comes
        ' out of the generic Catch as an ApplicationException.
        Try ' Retrieve data from DB table "PurchaseOrderEntryDetail".
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlClient.SqlParameter
            ' Fill matches result columns to the typed table's columns by name, so these bracketed
            ' names decide which columns of clsDtPurchaseOrderEntryDetail receive data.
            Dim strSql As String = "" _
             & "SELECT " _
             & "[ID], " _
             & "[StoreID], " _
             & "[PurchaseOrderEntryID], " _
             & "[Date], " _
             & "[Status], " _
             & "[SerialID], " _
             & "[SerialNumber1], " _
             & "[SerialNumber2], " _
             & "[SerialNumber3], " _
             & "[DBTimeStamp], " _
             & "[InventoryOfflineID] " _
             & "FROM [PurchaseOrderEntryDetail]"

            ' Use the passed parameters to compose the WHERE clause.
            For Each spParam In aspParams
                ' The same name serves as the SQL placeholder and, once stripped, as the column
                ' name, so it needs the '@'. This exception is caught by the method's own Catch
                ' and wrapped again, so callers see the outer message with this one embedded.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " _
                     & "Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name, so a parameter "@StoreID" with
                ' value 5 yields "[StoreID] = @StoreID". The name must equal a column of the
                ' table, and the value itself never enters the SQL text.
                lstWhere.Add("[" & _
                 spParam.ParameterName.Trim("@"c) & _
                 "] = " & spParam.ParameterName)
            Next spParam
            ' With no parameters the list stays empty, no WHERE is added and every row comes back.
            ' Two parameters @StoreID and @Status give " WHERE [StoreID] = @StoreID AND [Status] =
            ' @Status".
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' The sort text goes after the optional WHERE, the order T-SQL requires.
            strSql &= " ORDER BY " & strOrderBy

            ' SqlClient will not run a command without the transaction while its connection has
            ' one pending, and it rejects a transaction from another connection. Running inside
            ' the caller's transaction also lets this read see that transaction's uncommitted
            ' changes.
            Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                Dim daToExecute As SqlClient.SqlDataAdapter
                ' The timeout is in seconds; a query running past 15 seconds raises a SqlException
                ' that reaches the generic Catch. The parameters are added only after the WHERE
                ' text is built from their names. AddRange attaches the caller's own SqlParameter
                ' objects, and ADO.NET lets a parameter belong to only one collection, so passing
                ' the same instances to a later call can throw.
                cmdToExecute.CommandTimeout = 15

                ' Add all the query parameters passed in to this method.
                cmdToExecute.Parameters.AddRange(aspParams)

                ' Execute the query.
                daToExecute = New SqlClient.SqlDataAdapter(cmdToExecute)
                ' Only the adapter is released here; the caller's connection and transaction stay
                ' as they were.
                Using daToExecute
                    ' A new typed table is created on each call, so results never pile up across
                    ' calls. Assigning to the function name sets the return value.
                    GetDataTableSort = New clsDtPurchaseOrderEntryDetail
                    ' Fill runs the SELECT and adds one row per result row; when nothing matches,
                    ' the result is an empty table, not Nothing.
                    daToExecute.Fill(GetDataTableSort)
                End Using ' daToExecute
            End Using ' cmdToExecute

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is re-thrown unchanged, so the handler below never turns it into an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped with the table name and the original message. The
            ' original is kept as InnerException, so SqlException details such as the error number
            ' are still reachable.
            Throw New ApplicationException( _
             "clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data " _
             & "from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Filters like the equality version, except that string-valued parameters are compared with
    ''' LIKE. No ORDER BY is added, so row order is whatever the server returns.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                                   ByVal ParamArray aspParams() _
                                   As SqlClient.SqlParameter) _
                               As clsDtPurchaseOrderEntryDetail

        ' As in the other variants, a name check failure or a SQL error both leave through the
        ' wrapping Catch at the end.
        Try ' Retrieve data from DB table "PurchaseOrderEntryDetail".
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlClient.SqlParameter
            Dim strSql As String = "" _
             & "SELECT " _
             & "[ID], " _
             & "[StoreID], " _
             & "[PurchaseOrderEntryID], " _
             & "[Date], " _
             & "[Status], " _
             & "[SerialID], " _
             & "[SerialNumber1], " _
             & "[SerialNumber2], " _
             & "[SerialNumber3], " _
             & "[DBTimeStamp], " _
             & "[InventoryOfflineID] " _
             & "FROM [PurchaseOrderEntryDetail]"

            ' Use the passed parameters to compose the WHERE clause.
            For Each spParam In aspParams
                ' The name check runs before the LIKE-or-equality choice, so a bad name fails
                ' whatever its value type.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " _
                     & "Parameter: " & spParam.ParameterName)
                End If
                ' The branch depends on the runtime type of Value. A String such as "SN-%" for
                ' @SerialNumber1 gives "[SerialNumber1] LIKE @SerialNumber1", and any % or _
                ' wildcards must be in the value itself; without them LIKE compares the whole
                ' text. Nothing and DBNull.Value are not Strings, so they take the equality
                ' branch.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & _
                     spParam.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    ' Integers, dates and other non-string values keep exact equality, so an
                    ' Integer @StoreID of 3 becomes "[StoreID] = @StoreID".
                    lstWhere.Add("[" & _
                     spParam.ParameterName.Trim("@"c) & _
                     "] = " & spParam.ParameterName)
                End If
            Next spParam
            ' Mixed parameters are joined the same way, for example " WHERE [SerialNumber1] LIKE
            ' @SerialNumber1 AND [StoreID] = @StoreID".
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                Dim daToExecute As SqlClient.SqlDataAdapter
                ' The 15-second limit covers the LIKE scan as well; a slow pattern that exceeds it
                ' surfaces as the wrapped exception.
                cmdToExecute.CommandTimeout = 15

                ' Add all the query parameters passed in to this method.
                cmdToExecute.Parameters.AddRange(aspParams)

                ' Execute the query.
                daToExecute = New SqlClient.SqlDataAdapter(cmdToExecute)
                Using daToExecute
                    GetDataTableLike = New clsDtPurchaseOrderEntryDetail
                    ' The typed table is filled in server order, because this variant appends no
                    ' ORDER BY.
                    daToExecute.Fill(GetDataTableLike)
                End Using ' daToExecute
            End Using ' cmdToExecute

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data " _
             & "from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the LIKE-for-strings filter with the caller's sort text. With no parameters it
    ''' returns all rows, sorted by strOrderBy.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableLikeSort(ByVal strOrderBy As String, _
                                   ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                                   ByVal ParamArray aspParams() _
                                   As SqlClient.SqlParameter) _
                               As clsDtPurchaseOrderEntryDetail

        Try ' Retrieve data from DB table "PurchaseOrderEntryDetail".
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlClient.SqlParameter
            Dim strSql As String = "" _
             & "SELECT " _
             & "[ID], " _
             & "[StoreID], " _
             & "[PurchaseOrderEntryID], " _
             & "[Date], " _
             & "[Status], " _
             & "[SerialID], " _
             & "[SerialNumber1], " _
             & "[SerialNumber2], " _
             & "[SerialNumber3], " _
             & "[DBTimeStamp], " _
             & "[InventoryOfflineID] " _
             & "FROM [PurchaseOrderEntryDetail]"

            ' Use the passed parameters to compose the WHERE clause.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " _
                     & "Parameter: " & spParam.ParameterName)
                End If
                ' String values are used as LIKE patterns and all other values as exact matches,
                ' so one call can mix a serial-number pattern with an exact StoreID.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & _
                     spParam.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & _
                     spParam.ParameterName.Trim("@"c) & _
                     "] = " & spParam.ParameterName)
                End If
            Next spParam
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' The ORDER BY follows the WHERE built above, or follows FROM directly when no
            ' parameters were passed.
            strSql &= " ORDER BY " & strOrderBy

            ' The command uses the caller's transaction, so the rows read reflect that
            ' transaction's view of the table.
            Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                Dim daToExecute As SqlClient.SqlDataAdapter
                cmdToExecute.CommandTimeout = 15

                ' Add all the query parameters passed in to this method.
                cmdToExecute.Parameters.AddRange(aspParams)

                ' Execute the query.
                daToExecute = New SqlClient.SqlDataAdapter(cmdToExecute)
                Using daToExecute
                    GetDataTableLikeSort = New clsDtPurchaseOrderEntryDetail
                    ' The sorted rows land in a new typed table, in the order the ORDER BY
                    ' produced.
                    daToExecute.Fill(GetDataTableLikeSort)
                End Using ' daToExecute
            End Using ' cmdToExecute

        Catch ex As Threading.ThreadAbortException
            ' An abort passes through as itself; only other exceptions are wrapped below.
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data " _
             & "from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Looks up rows whose ID equals intID through a fixed WHERE, so no name checking or clause
    ''' building is needed. An unmatched ID returns an empty table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
   ByVal stTransaction As SqlClient.SqlTransaction, _
         ByVal intID As Integer) As clsDtPurchaseOrderEntryDetail

        Try ' Retrieve data from DB table "PurchaseOrderEntryDetail".
            ' The @ID placeholder is part of the literal and is bound to intID below, so the
            ' integer never becomes SQL text.
            Dim strSql As String = "" _
             & "SELECT " _
             & "[ID], " _
             & "[StoreID], " _
             & "[PurchaseOrderEntryID], " _
             & "[Date], " _
             & "[Status], " _
             & "[SerialID], " _
             & "[SerialNumber1], " _
             & "[SerialNumber2], " _
             & "[SerialNumber3], " _
             & "[DBTimeStamp], " _
             & "[InventoryOfflineID] " _
             & "FROM [PurchaseOrderEntryDetail] " _
             & "WHERE [ID] = @ID"
            Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                Dim daToExecute As SqlClient.SqlDataAdapter
                cmdToExecute.CommandTimeout = 15

                ' AddWithValue infers SqlDbType.Int from the Integer argument. The name must match
                ' the @ID placeholder in the SQL above.
                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                ' Execute the query.
                daToExecute = New SqlClient.SqlDataAdapter(cmdToExecute)
                Using daToExecute
                    GetDataTable = New clsDtPurchaseOrderEntryDetail
                    ' Fill adds the matching rows, if any, to the new typed table.
                    daToExecute.Fill(GetDataTable)
                End Using ' daToExecute
            End Using ' cmdToExecute

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data " _
             & "from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' An Integer cannot convert to SqlParameter, so a call with one Integer after the transaction
    ''' can only bind to this overload, not the ParamArray one.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, _
                                       ByVal scConnection As SqlClient.SqlConnection, _
                                 ByVal stTransaction As SqlClient.SqlTransaction, _
                                     ByVal intID As Integer) _
                               As clsDtPurchaseOrderEntryDetail

        Try ' Retrieve data from DB table "PurchaseOrderEntryDetail".
            ' Here the sort text follows the fixed WHERE inside the literal itself, and strOrderBy
            ' is concatenated as it stands.
            Dim strSql As String = "" _
             & "SELECT " _
             & "[ID], " _
             & "[StoreID], " _
             & "[PurchaseOrderEntryID], " _
             & "[Date], " _
             & "[Status], " _
             & "[SerialID], " _
             & "[SerialNumber1], " _
             & "[SerialNumber2], " _
             & "[SerialNumber3], " _
             & "[DBTimeStamp], " _
             & "[InventoryOfflineID] " _
             & "FROM [PurchaseOrderEntryDetail] " _
             & "WHERE [ID] = @ID" _
             & " ORDER BY " & strOrderBy
            Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                Dim daToExecute As SqlClient.SqlDataAdapter
                cmdToExecute.CommandTimeout = 15

                ' The parameter is added after the command is built, because its text refers to
                ' @ID.
                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                ' Execute the query.
                daToExecute = New SqlClient.SqlDataAdapter(cmdToExecute)
                Using daToExecute
                    GetDataTableSort = New clsDtPurchaseOrderEntryDetail
                    daToExecute.Fill(GetDataTableSort)
                End Using ' daToExecute
            End Using ' cmdToExecute

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data " _
             & "from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
        End Try

    End Function

#End Region ' GetDataTable

#Region "GetDataSet"

    ''' <summary>
    ''' Returns every row of the table, unfiltered and unsorted, inside a new typed data set rather
    ''' than a bare table.
    ''' </summary>
    Friend Shared Overloads Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
      ByVal stTransaction As SqlClient.SqlTransaction) As clsDsPurchaseOrderEntryDetail
        Try ' Retrieve data from DB table "PurchaseOrderEntryDetail".
            Dim strSql As String = "" _
             & "SELECT " _
             & "[ID], " _
             & "[StoreID], " _
             & "[PurchaseOrderEntryID], " _
             & "[Date], " _
             & "[Status], " _
             & "[SerialID], " _
             & "[SerialNumber1], " _
             & "[SerialNumber2], " _
             & "[SerialNumber3], " _
             & "[DBTimeStamp], " _
             & "[InventoryOfflineID] " _
             & "FROM [PurchaseOrderEntryDetail]"

            ' No parameters are added, because this SELECT has no placeholders.
            Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                Dim daToExecute As SqlClient.SqlDataAdapter
                cmdToExecute.CommandTimeout = 15

                ' Execute the query.
                daToExecute = New SqlClient.SqlDataAdapter(cmdToExecute)
                Using daToExecute
                    GetDataSet = New clsDsPurchaseOrderEntryDetail
                    ' Fill puts the rows into the data set's table with this name and creates that
                    ' table if the set has none by that name.
                    daToExecute.Fill(GetDataSet, "PurchaseOrderEntryDetail")
                End Using ' daToExecute
            End Using ' cmdToExecute

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPurchaseOrderEntryDetail.GetDataSet: Error retrieving data " _
             & "from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns all rows sorted by strOrderBy, which is appended after FROM as it stands, in a new
    ''' typed data set.
    ''' </summary>
    Friend Shared Overloads Function GetDataSetSort(ByVal strOrderBy As String, _
                             ByVal scConnection As SqlClient.SqlConnection, _
                       ByVal stTransaction As SqlClient.SqlTransaction) As clsDsPurchaseOrderEntryDetail
        Try ' Retrieve data from DB table "PurchaseOrderEntryDetail".
            Dim strSql As String = "" _
             & "SELECT " _
             & "[ID], " _
             & "[StoreID], " _
             & "[PurchaseOrderEntryID], " _
             & "[Date], " _
             & "[Status], " _
             & "[SerialID], " _
             & "[SerialNumber1], " _
             & "[SerialNumber2], " _
             & "[SerialNumber3], " _
             & "[DBTimeStamp], " _
             & "[InventoryOfflineID] " _
             & "FROM [PurchaseOrderEntryDetail]" _
             & " ORDER BY " & strOrderBy

            Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                Dim daToExecute As SqlClient.SqlDataAdapter
                cmdToExecute.CommandTimeout = 15

                ' Execute the query.
                daToExecute = New SqlClient.SqlDataAdapter(cmdToExecute)
                Using daToExecute
                    GetDataSetSort = New clsDsPurchaseOrderEntryDetail
                    ' The rows go into the data set table named "PurchaseOrderEntryDetail", in the
                    ' order the ORDER BY gave.
                    daToExecute.Fill(GetDataSetSort, "PurchaseOrderEntryDetail")
                End Using ' daToExecute
            End Using ' cmdToExecute

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPurchaseOrderEntryDetail.GetDataSet: Error retrieving data " _
             & "from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' A call that passes only the connection and transaction binds to the two-argument overload,
    ''' because Visual Basic prefers a candidate that needs no ParamArray expansion; both forms
    ''' return all rows in that case.
    ''' </summary>
    Friend Shared Overloads Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
      ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPurchaseOrderEntryDetail
        Try ' Retrieve data from DB table "PurchaseOrderEntryDetail".
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlClient.SqlParameter
            Dim strSql As String = "" _
             & "SELECT " _
             & "[ID], " _
             & "[StoreID], " _
             & "[PurchaseOrderEntryID], " _
             & "[Date], " _
             & "[Status], " _
             & "[SerialID], " _
             & "[SerialNumber1], " _
             & "[SerialNumber2], " _
             & "[SerialNumber3], " _
             & "[DBTimeStamp], " _
             & "[InventoryOfflineID] " _
             & "FROM [PurchaseOrderEntryDetail]"

            ' Use the passed parameters to compose the WHERE clause.
            For Each spParam In aspParams
                ' A parameter without '@' stops the call before any SQL runs, and the generic
                ' Catch below wraps that exception again.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " _
                     & "Parameter: " & spParam.ParameterName)
                End If
                ' Every parameter here is compared by equality, whatever its value type, so a
                ' string value is matched exactly and not as a pattern.
                lstWhere.Add("[" & _
                 spParam.ParameterName.Trim("@"c) & _
                 "] = " & spParam.ParameterName)
            Next spParam
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                Dim daToExecute As SqlClient.SqlDataAdapter
                cmdToExecute.CommandTimeout = 15

                ' Add all the query parameters passed in to this method.
                cmdToExecute.Parameters.AddRange(aspParams)

                ' Execute the query.
                daToExecute = New SqlClient.SqlDataAdapter(cmdToExecute)
                Using daToExecute
                    GetDataSet = New clsDsPurchaseOrderEntryDetail
                    ' The filtered rows fill the data set's "PurchaseOrderEntryDetail" table; when
                    ' nothing matches, that table is left with no rows.
                    daToExecute.Fill(GetDataSet, "PurchaseOrderEntryDetail")
                End Using ' daToExecute
            End Using ' cmdToExecute

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPurchaseOrderEntryDetail.GetDataSet: Error retrieving data " _
             & "from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Equality filtering plus sorting into a data set. With no parameters, overload resolution
    ''' picks the three-argument GetDataSetSort, which yields the same SQL.
    ''' </summary>
    Friend Shared Overloads Function GetDataSetSort(ByVal strOrderBy As String, _
                       ByVal scConnection As SqlClient.SqlConnection, _
                 ByVal stTransaction As SqlClient.SqlTransaction, _
                 ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
           As clsDsPurchaseOrderEntryDetail
        Try ' Retrieve data from DB table "PurchaseOrderEntryDetail".
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlClient.SqlParameter
            Dim strSql As String = "" _
             & "SELECT " _
             & "[ID], " _
             & "[StoreID], " _
             & "[PurchaseOrderEntryID], " _
             & "[Date], " _
             & "[Status], " _
             & "[SerialID], " _
             & "[SerialNumber1], " _
             & "[SerialNumber2], " _
             & "[SerialNumber3], " _
             & "[DBTimeStamp], " _
             & "[InventoryOfflineID] " _
             & "FROM [PurchaseOrderEntryDetail]"

            ' Use the passed parameters to compose the WHERE clause.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " _
                     & "Parameter: " & spParam.ParameterName)
                End If
                lstWhere.Add("[" & _
                 spParam.ParameterName.Trim("@"c) & _
                 "] = " & spParam.ParameterName)
            Next spParam
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' The sort text always comes last, after the optional WHERE.
            strSql &= " ORDER BY " & strOrderBy

            Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                Dim daToExecute As SqlClient.SqlDataAdapter
                cmdToExecute.CommandTimeout = 15

                ' Add all the query parameters passed in to this method.
                cmdToExecute.Parameters.AddRange(aspParams)

                ' Execute the query.
                daToExecute = New SqlClient.SqlDataAdapter(cmdToExecute)
                Using daToExecute
                    GetDataSetSort = New clsDsPurchaseOrderEntryDetail
                    ' The set is new on each call, so earlier results are never merged in.
                    daToExecute.Fill(GetDataSetSort, "PurchaseOrderEntryDetail")
                End Using ' daToExecute
            End Using ' cmdToExecute

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPurchaseOrderEntryDetail.GetDataSet: Error retrieving data " _
             & "from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Data set counterpart of GetDataTableLike: string values become LIKE patterns, other values
    ''' exact matches, and there is no ORDER BY.
    ''' </summary>
    Friend Shared Overloads Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
      ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPurchaseOrderEntryDetail
        Try ' Retrieve data from DB table "PurchaseOrderEntryDetail".
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlClient.SqlParameter
            Dim strSql As String = "" _
             & "SELECT " _
             & "[ID], " _
             & "[StoreID], " _
             & "[PurchaseOrderEntryID], " _
             & "[Date], " _
             & "[Status], " _
             & "[SerialID], " _
             & "[SerialNumber1], " _
             & "[SerialNumber2], " _
             & "[SerialNumber3], " _
             & "[DBTimeStamp], " _
             & "[InventoryOfflineID] " _
             & "FROM [PurchaseOrderEntryDetail]"

            ' Use the passed parameters to compose the WHERE clause.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " _
                     & "Parameter: " & spParam.ParameterName)
                End If
                ' As in the table variants, the runtime type of Value decides the operator, so a
                ' number passed as a string such as "5" is compared with LIKE.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & _
                     spParam.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & _
                     spParam.ParameterName.Trim("@"c) & _
                     "] = " & spParam.ParameterName)
                End If
            Next spParam
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                Dim daToExecute As SqlClient.SqlDataAdapter
                cmdToExecute.CommandTimeout = 15

                ' Add all the query parameters passed in to this method.
                cmdToExecute.Parameters.AddRange(aspParams)

                ' Execute the query.
                daToExecute = New SqlClient.SqlDataAdapter(cmdToExecute)
                Using daToExecute
                    GetDataSetLike = New clsDsPurchaseOrderEntryDetail
                    ' Rows arrive in server order and fill the "PurchaseOrderEntryDetail" table of
                    ' the new data set.
                    daToExecute.Fill(GetDataSetLike, "PurchaseOrderEntryDetail")
                End Using ' daToExecute
            End Using ' cmdToExecute

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPurchaseOrderEntryDetail.GetDataSet: Error retrieving data " _
             & "from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Data set counterpart of GetDataTableLikeSort: it combines the LIKE-for-strings filter with
    ''' the caller's sort text.
    ''' </summary>
    Friend Shared Overloads Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPurchaseOrderEntryDetail
        Try ' Retrieve data from DB table "PurchaseOrderEntryDetail".
            Dim lstWhere As New List(Of String)
            Dim spParam As SqlClient.SqlParameter
            Dim strSql As String = "" _
             & "SELECT " _
             & "[ID], " _
             & "[StoreID], " _
             & "[PurchaseOrderEntryID], " _
             & "[Date], " _
             & "[Status], " _
             & "[SerialID], " _
             & "[SerialNumber1], " _
             & "[SerialNumber2], " _
             & "[SerialNumber3], " _
             & "[DBTimeStamp], " _
             & "[InventoryOfflineID] " _
             & "FROM [PurchaseOrderEntryDetail]"

            ' Use the passed parameters to compose the WHERE clause.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " _
                     & "Parameter: " & spParam.ParameterName)
                End If
                ' A String value makes a LIKE clause; any other value, including Nothing, makes an
                ' equality clause.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & _
                     spParam.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & _
                     spParam.ParameterName.Trim("@"c) & _
                     "] = " & spParam.ParameterName)
                End If
            Next spParam
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' The sort applies to the filtered rows, so the pattern matches come back already in
            ' the requested order.
            strSql &= " ORDER BY " & strOrderBy

            Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                Dim daToExecute As SqlClient.SqlDataAdapter
                cmdToExecute.CommandTimeout = 15

                ' Add all the query parameters passed in to this method.
                cmdToExecute.Parameters.AddRange(aspParams)

                ' Execute the query.
                daToExecute = New SqlClient.SqlDataAdapter(cmdToExecute)
                Using daToExecute
                    GetDataSetLikeSort = New clsDsPurchaseOrderEntryDetail
                    ' The sorted, filtered rows fill the data set's "PurchaseOrderEntryDetail"
                    ' table.
                    daToExecute.Fill(GetDataSetLikeSort, "PurchaseOrderEntryDetail")
                End Using ' daToExecute
            End Using ' cmdToExecute

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The wrapper keeps the original exception as InnerException, so callers can still
            ' inspect the SqlException behind a failed LIKE query.
            Throw New ApplicationException( _
             "clsDbPurchaseOrderEntryDetail.GetDataSet: Error retrieving data " _
             & "from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
