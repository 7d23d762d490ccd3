' Reads rows of the MRS_SyncItem table through ADO.NET and returns them either as the typed
' dataset clsDsMRS_SyncItem or as a single typed row. Every method builds one SELECT over the same
' seven columns. It may add a WHERE clause made from caller-supplied SqlParameters or a
' SyncItemID, and it may append caller-supplied ORDER BY text. It then runs the query with a
' 15-second timeout and loads the result through a SqlDataAdapter. The parameter-driven methods
' take each column name from a parameter's name, so those names must match real columns. No state
' is shared between calls: each call creates and disposes its own command and adapter, and any
' failure other than a thread abort surfaces as an ApplicationException that wraps the original.
Partial Friend NotInheritable Class clsDbMRS_SyncItem

#Region "GetDataSet Methods"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get a data set containing the whole table "MRS_SyncItem", with the data returned
    ''' in the specified sort order.
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause.</param>
    ''' <returns>A populated instance of clsDsMRS_SyncItem.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection) _
        As clsDsMRS_SyncItem

        ' The Try covers query building as well as execution, so an exception from either step
        ' reaches the wrapping Catch below.
        Try
            ' strOrderBy is placed after ORDER BY as SQL text, so it must be a valid sort list
            ' such as "[Total] DESC". An empty string leaves a bare "ORDER BY ", which SQL Server
            ' rejects; that error surfaces as the wrapped exception.
            Dim strSql As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]" & _
                " ORDER BY " & strOrderBy

            ' The command is given no SqlTransaction, so SqlClient refuses to run it while the
            ' connection has a pending local transaction. The GetDataRow overloads accept a
            ' transaction for that case.
            Using sccCmd As New SqlClient.SqlCommand(strSql, scConnection)
                ' CommandTimeout is in seconds. A query still running after 15 seconds fails with
                ' a SqlException, which the Catch below wraps.
                sccCmd.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCmd)
                    Dim ds As New clsDsMRS_SyncItem()

                    ' Fill opens scConnection if it is closed and closes it again afterwards, but
                    ' leaves an already open connection open. Rows go into the dataset table named
                    ' "MRS_SyncItem", which Fill creates if the dataset has no table by that name.
                    sdaAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' Rethrowing here keeps a thread abort as its own exception type; without this clause
            ' the general Catch below would wrap it in an ApplicationException.
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException, so details such as SqlException
            ' error numbers stay reachable by callers.
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table ""MRS_SyncItem"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get a data set containing selected data from the table "MRS_SyncItem".
    ''' </summary>
    ''' <param name="aspParams">An array of SqlClient.SqlParameter objects used for
    '''  selecting the data to be returned.</param>
    ''' <returns>A populated instance of clsDsMRS_SyncItem.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMRS_SyncItem

        Try
            ' Collects one "[Column] = @Column" condition per parameter; these are later joined
            ' with AND.
            Dim lstParamNames As New List(Of String)()
            Dim strSql As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"

            ' An empty ParamArray skips this loop and adds no WHERE clause, so the call returns
            ' every row of the table.
            For Each sprmParam As SqlClient.SqlParameter In aspParams
                ' The leading '@' is required because one name serves both as the SQL placeholder
                ' and, once stripped, as the column name. A name without it is rejected before any
                ' SQL is sent.
                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        sprmParam.ParameterName)
                End If
                ' Trim removes '@' from both ends, so "@SyncID" yields "[SyncID] = @SyncID". The
                ' parameter name must therefore equal a column name, or SQL Server reports an
                ' invalid column.
                lstParamNames.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & _
                    sprmParam.ParameterName)
            Next

            If lstParamNames.Count > 0 Then
                ' Join is the Visual Basic string function. With parameters @SyncID and @Action
                ' the clause becomes " WHERE [SyncID] = @SyncID AND [Action] = @Action", so a row
                ' must match all of them.
                strSql &= " WHERE " & Join(lstParamNames.ToArray, " AND ")
            End If

            Using sccCmd As New SqlClient.SqlCommand(strSql, scConnection)
                sccCmd.CommandTimeout = 15
                ' The parameter objects named in the WHERE text are attached to the command, so
                ' their values travel separately from the SQL text. A SqlParameter that already
                ' belongs to another command's collection makes AddRange throw an
                ' ArgumentException, which is wrapped below.
                sccCmd.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCmd)
                    Dim ds As New clsDsMRS_SyncItem()

                    ' When no rows match, the dataset is still returned, holding an empty
                    ' MRS_SyncItem table rather than Nothing.
                    sdaAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table ""MRS_SyncItem"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get a data set containing selected data from the table "MRS_SyncItem",
    ''' in a specified sort order.
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause.</param>
    ''' <param name="aspParams">An array of SqlClient.SqlParameter objects used for
    '''  selecting the data to be returned.</param>
    ''' <returns>A populated instance of clsDsMRS_SyncItem.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMRS_SyncItem

        Try
            ' Builds the same AND-joined equality filter as the unsorted parameter overload of
            ' GetDataSet, then appends the sort text.
            Dim lstParamNames As New List(Of String)()
            Dim strSql As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"

            For Each sprmParam As SqlClient.SqlParameter In aspParams
                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        sprmParam.ParameterName)
                End If
                lstParamNames.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & _
                    sprmParam.ParameterName)
            Next

            If lstParamNames.Count > 0 Then
                strSql &= " WHERE " & Join(lstParamNames.ToArray, " AND ")
            End If

            ' ORDER BY must follow WHERE, so it is appended only after the filter is complete. For
            ' example, @SyncID with "[Total] DESC" ends the statement with " WHERE [SyncID] =
            ' @SyncID ORDER BY [Total] DESC".
            strSql &= " ORDER BY " & strOrderBy

            Using sccCmd As New SqlClient.SqlCommand(strSql, scConnection)
                sccCmd.CommandTimeout = 15
                ' The parameters are attached once the text is final; their names must match the
                ' placeholders built in the loop above.
                sccCmd.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCmd)
                    Dim ds As New clsDsMRS_SyncItem()

                    sdaAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table ""MRS_SyncItem"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get a data set containing selected data from the table "MRS_SyncItem".
    ''' </summary>
    ''' <param name="aspParams">An array of SqlClient.SqlParameter objects used for
    '''  selecting the data to be returned.</param>
    ''' <returns>A populated instance of clsDsMRS_SyncItem.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMRS_SyncItem

        Try
            ' Each condition here is either "[Column] LIKE @Column" or "[Column] = @Column",
            ' chosen per parameter inside the loop.
            Dim lstParamNames As New List(Of String)()
            Dim strSql As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"

            For Each sprmParam As SqlClient.SqlParameter In aspParams
                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        sprmParam.ParameterName)
                End If

                ' The operator depends on the runtime type of Value, and only a String gets LIKE.
                ' A caller passing "ABC%" for @CompanyName therefore matches names starting with
                ' ABC, while a string containing no %, _ or [ ] behaves much like an equality
                ' test.
                If TypeOf sprmParam.Value Is String Then
                    lstParamNames.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & _
                        sprmParam.ParameterName)
                Else
                    ' Values of every other type, such as numbers, dates or DBNull.Value, are
                    ' compared with "=".
                    lstParamNames.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & _
                        sprmParam.ParameterName)
                End If
            Next

            If lstParamNames.Count > 0 Then
                ' LIKE and equality conditions may be mixed in one call, and all of them are
                ' joined with AND.
                strSql &= " WHERE " & Join(lstParamNames.ToArray, " AND ")
            End If

            Using sccCmd As New SqlClient.SqlCommand(strSql, scConnection)
                sccCmd.CommandTimeout = 15
                sccCmd.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCmd)
                    Dim ds As New clsDsMRS_SyncItem()

                    sdaAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table ""MRS_SyncItem"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get a data set containing selected data from the table "MRS_SyncItem",
    ''' in a specified sort order.
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause.</param>
    ''' <param name="aspParams">An array of SqlClient.SqlParameter objects used for
    '''  selecting the data to be returned.</param>
    ''' <returns>A populated instance of clsDsMRS_SyncItem.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMRS_SyncItem

        Try
            ' Combines the LIKE-or-equality filter of GetDataSetLike with the ORDER BY suffix of
            ' GetDataSetSort.
            Dim lstParamNames As New List(Of String)()
            Dim strSql As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"

            For Each sprmParam As SqlClient.SqlParameter In aspParams
                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        sprmParam.ParameterName)
                End If

                ' Example: @CompanyName = "A%" and @SyncID = 7 give " WHERE [CompanyName] LIKE
                ' @CompanyName AND [SyncID] = @SyncID".
                If TypeOf sprmParam.Value Is String Then
                    lstParamNames.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & _
                        sprmParam.ParameterName)
                Else
                    lstParamNames.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & _
                        sprmParam.ParameterName)
                End If
            Next

            If lstParamNames.Count > 0 Then
                strSql &= " WHERE " & Join(lstParamNames.ToArray, " AND ")
            End If

            ' The sort text is appended after the filter so the clauses stay in the order SQL
            ' requires.
            strSql &= " ORDER BY " & strOrderBy

            Using sccCmd As New SqlClient.SqlCommand(strSql, scConnection)
                sccCmd.CommandTimeout = 15
                sccCmd.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCmd)
                    Dim ds As New clsDsMRS_SyncItem()

                    sdaAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table ""MRS_SyncItem"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get a data set containing the a record from the table "MRS_SyncItem"
    ''' for a specified "SyncItemID".
    ''' </summary>
    ''' <param name="intSyncItemID">Value for column "SyncItemID".</param>
    ''' <returns>A populated instance of clsDsMRS_SyncItem.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intSyncItemID As Integer) As clsDsMRS_SyncItem

        Try
            ' The filter is fixed to the SyncItemID column. An ID with no matching row gives an
            ' empty table, not an error.
            Dim strSql As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]" & _
                " WHERE [SyncItemID] = @SyncItemID"

            Using sccCmd As New SqlClient.SqlCommand(strSql, scConnection)
                sccCmd.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so the value is sent
                ' as an int.
                sccCmd.Parameters.AddWithValue("@SyncItemID", intSyncItemID)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCmd)
                    Dim ds As New clsDsMRS_SyncItem()

                    sdaAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table ""MRS_SyncItem"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get a data set containing the a record from the table "MRS_SyncItem"
    ''' for a specified "SyncItemID", with the data returned in the specified sort
    ''' order.
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause.</param>
    ''' <param name="intSyncItemID">Value for column "SyncItemID".</param>
    ''' <returns>A populated instance of clsDsMRS_SyncItem.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intSyncItemID As Integer) As clsDsMRS_SyncItem

        Try
            ' The sort text follows the fixed key filter and orders whatever rows share the given
            ' SyncItemID.
            Dim strSql As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]" & _
                " WHERE [SyncItemID] = @SyncItemID" & _
                " ORDER BY " & strOrderBy

            Using sccCmd As New SqlClient.SqlCommand(strSql, scConnection)
                sccCmd.CommandTimeout = 15
                sccCmd.Parameters.AddWithValue("@SyncItemID", intSyncItemID)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCmd)
                    Dim ds As New clsDsMRS_SyncItem()

                    sdaAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table ""MRS_SyncItem"": " & _
                ex.Message, ex)

        End Try

    End Function

#End Region

#Region "GetRecord Methods"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get a data set containing the a record from the table "MRS_SyncItem"
    ''' for a specified "SyncItemID".
    ''' </summary>
    ''' <param name="intSyncItemID">Value for column "SyncItemID".</param>
    ''' <returns>A populated instance of clsDsMRS_SyncItem.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intSyncItemID As Integer) As clsDsMRS_SyncItem

        Try
            ' Runs the same query as the GetDataSet overload that takes an Integer; only the
            ' method name in the error message differs.
            Dim strSql As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]" & _
                " WHERE [SyncItemID] = @SyncItemID"

            Using sccCmd As New SqlClient.SqlCommand(strSql, scConnection)
                sccCmd.CommandTimeout = 15
                sccCmd.Parameters.AddWithValue("@SyncItemID", intSyncItemID)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCmd)
                    Dim ds As New clsDsMRS_SyncItem()

                    sdaAdapter.Fill(ds, "MRS_SyncItem")
                    ' The result is a whole dataset, not a single row. Callers read the record
                    ' from its MRS_SyncItem table and must handle that table being empty.
                    Return ds
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetRecord: Error retrieving data from table ""MRS_SyncItem"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get a data set containing selected data from the table "MRS_SyncItem".
    ''' </summary>
    ''' <param name="aspParams">An array of SqlClient.SqlParameter objects used for
    '''  selecting the data to be returned.</param>
    ''' <returns>A populated instance of clsDsMRS_SyncItem.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMRS_SyncItem

        Try
            ' Builds the same AND-joined equality filter as the parameter overload of GetDataSet,
            ' so the result may hold any number of rows.
            Dim lstParamNames As New List(Of String)()
            Dim strSql As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"

            For Each sprmParam As SqlClient.SqlParameter In aspParams
                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        sprmParam.ParameterName)
                End If
                ' Parameter names map straight to column names; for example, "@InvoiceNumber"
                ' filters on [InvoiceNumber].
                lstParamNames.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & _
                    sprmParam.ParameterName)
            Next

            If lstParamNames.Count > 0 Then
                strSql &= " WHERE " & Join(lstParamNames.ToArray, " AND ")
            End If

            Using sccCmd As New SqlClient.SqlCommand(strSql, scConnection)
                sccCmd.CommandTimeout = 15
                sccCmd.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCmd)
                    Dim ds As New clsDsMRS_SyncItem()

                    sdaAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The message names GetRecord, which tells these failures apart from those of the
            ' GetDataSet methods.
            Throw New ApplicationException("clsDbMRS_SyncItem.GetRecord: Error retrieving data from table ""MRS_SyncItem"": " & _
                ex.Message, ex)

        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get a data set containing selected data from the table "MRS_SyncItem".
    ''' </summary>
    ''' <param name="aspParams">An array of SqlClient.SqlParameter objects used for
    '''  selecting the data to be returned.</param>
    ''' <returns>A populated instance of clsDsMRS_SyncItem.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMRS_SyncItem

        Try
            Dim lstParamNames As New List(Of String)()
            Dim strSql As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"

            For Each sprmParam As SqlClient.SqlParameter In aspParams
                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        sprmParam.ParameterName)
                End If

                ' String values compare with LIKE and all other values with "=", as in
                ' GetDataSetLike. Partial matching is controlled by putting % or _ inside the
                ' value.
                If TypeOf sprmParam.Value Is String Then
                    lstParamNames.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & _
                        sprmParam.ParameterName)
                Else
                    lstParamNames.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & _
                        sprmParam.ParameterName)
                End If
            Next

            If lstParamNames.Count > 0 Then
                strSql &= " WHERE " & Join(lstParamNames.ToArray, " AND ")
            End If

            Using sccCmd As New SqlClient.SqlCommand(strSql, scConnection)
                sccCmd.CommandTimeout = 15
                sccCmd.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCmd)
                    Dim ds As New clsDsMRS_SyncItem()

                    sdaAdapter.Fill(ds, "MRS_SyncItem")
                    Return ds
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetRecord: Error retrieving data from table ""MRS_SyncItem"": " & _
                ex.Message, ex)

        End Try

    End Function

#End Region

#Region "GetDataRow Methods"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get the first row in table "MRS_SyncItem".
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection.</param>
    ''' <param name="stTransaction">SqlTransaction or Nothing.</param>
    ''' <returns>An instance of clsDbMRS_SyncItem.clsDrMRS_SyncItem.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction) _
        As clsDbMRS_SyncItem.clsDrMRS_SyncItem

        ' Stays Nothing when the query returns no rows, which is the result callers get for an
        ' empty table.
        Dim drRow As clsDbMRS_SyncItem.clsDrMRS_SyncItem = Nothing

        Try
            Dim strSql As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"

            ' Passing stTransaction lets the command run on a connection with a pending local
            ' transaction, where SqlClient requires the command to carry that transaction. Nothing
            ' is accepted when no transaction is open.
            Using sccCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                sccCmd.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCmd)
                    ' Filling the typed clsDtMRS_SyncItem table directly lets the first row be
                    ' returned as the typed row class. If the row is of another type, the cast
                    ' throws and the exception is wrapped below.
                    Using dtTable As New clsDtMRS_SyncItem()

                        ' Every row of the table is loaded even though at most one is returned.
                        sdaAdapter.Fill(dtTable)
                        ' The query has no ORDER BY, so which row comes first is left to SQL
                        ' Server; with several rows, the one returned may differ between calls.
                        If dtTable.Rows.Count > 0 Then
                            drRow = CType(dtTable.Rows(0), clsDbMRS_SyncItem.clsDrMRS_SyncItem)
                        End If
                    End Using
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataRow: Error retrieving data from table ""MRS_SyncItem"": " & _
                ex.Message, ex)

        End Try
        ' Nothing here means no row was found; a failed query never reaches this line because both
        ' Catch clauses throw.
        Return drRow

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get the first row of selected data from the table "MRS_SyncItem".
    ''' </summary>
    ''' <param name="scConnection">Open SqlConnection.</param>
    ''' <param name="stTransaction">SqlTransaction or Nothing.</param>
    ''' <param name="aspParams">An array of SqlClient.SqlParameter objects used for
    '''  selecting the data to be returned.</param>
    ''' <returns>An instance of clsDbMRS_SyncItem.clsDrMRS_SyncItem.</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter _
        ) As clsDbMRS_SyncItem.clsDrMRS_SyncItem

        ' Starts as Nothing, so a query matching no rows returns Nothing instead of throwing.
        Dim drRow As clsDbMRS_SyncItem.clsDrMRS_SyncItem = Nothing

        Try
            Dim lstParamNames As New List(Of String)()
            Dim strSql As String = _
                "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"

            ' Uses the same '@' check and "[Column] = @Column" mapping as GetDataSet. With no
            ' parameters, this overload reads the whole table and acts like the overload that
            ' takes only a transaction.
            For Each sprmParam As SqlClient.SqlParameter In aspParams
                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        sprmParam.ParameterName)
                End If
                lstParamNames.Add("[" & sprmParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & _
                    sprmParam.ParameterName)
            Next

            If lstParamNames.Count > 0 Then
                strSql &= " WHERE " & Join(lstParamNames.ToArray, " AND ")
            End If

            ' Unlike the GetDataSet and GetRecord methods, this command carries stTransaction, so
            ' filtered reads can run inside the caller's open transaction.
            Using sccCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                sccCmd.CommandTimeout = 15
                sccCmd.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(sccCmd)
                    Using dtTable As New clsDtMRS_SyncItem()

                        sdaAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            ' Only the first matching row is returned and any further matches are
                            ' dropped, so the filter should identify a single row when a specific
                            ' record is wanted.
                            drRow = CType(dtTable.Rows(0), clsDbMRS_SyncItem.clsDrMRS_SyncItem)
                        End If
                    End Using
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataRow: Error retrieving data from table ""MRS_SyncItem"": " & _
                ex.Message, ex)

        End Try
        ' A Nothing result means no row matched the filter; errors never reach this line because
        ' both Catch clauses throw.
        Return drRow

    End Function

#End Region

End Class
