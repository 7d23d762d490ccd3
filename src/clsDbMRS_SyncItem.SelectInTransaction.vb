' Reads rows of the MRS_SyncItem table through a caller-supplied SqlConnection and optional
' SqlTransaction, and returns them as one typed row, a typed table or a data set. Every query
' selects the same seven columns. The queries differ only in filtering and sorting: no filter, a
' SyncItemID match, or a WHERE clause built from the names of caller SqlParameters joined with
' AND, where the Like variants use LIKE for string values and = otherwise. Any ORDER BY text
' passes through CheckOrderBy before it is concatenated into the SQL. Each failure other than a
' thread abort is wrapped in an ApplicationException that keeps the original as its inner
' exception.
Friend NotInheritable Partial Class clsDbMRS_SyncItem

#Region " GetDataRow "

    ''' <summary>Returns a DataRow with data that is "LIKE" the data provided in the SqlParameter array.</summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="stTransaction">An executing SqlTransaction object, or Nothing.</param>
    ''' <param name="aspParams">An array of SqlParameters defining the columns and values.</param>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrMRS_SyncItem
        ' Stays Nothing unless the query returns at least one row, so callers must test for
        ' Nothing rather than expect an exception when nothing matches.
        Dim drData As clsDrMRS_SyncItem = Nothing

        Try
            ' Create the "WHERE" clause using the ParameterArray
            Dim listWhere As New List(Of String)
            ' Each parameter's name also serves as the column name, so '@CompanyName' filters on
            ' [CompanyName]. An empty array leaves listWhere empty, and the query then reads the
            ' whole table.
            For Each sp As SqlClient.SqlParameter In aspParams
                ' A name without '@' cannot be bound as a placeholder. The exception thrown here
                ' is caught by the Catch below and rewrapped with the 'Error retrieving data'
                ' message.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Only a value whose runtime type is String switches to LIKE, so '%' and '_' in it
                ' act as SQL Server wildcards; for example, @CompanyName = 'North%' matches
                ' 'Northern Supply'. A DBNull, number or date value uses = instead.
                If TypeOf sp.Value Is String Then
                    ' Trim strips '@' from both ends of the name, so '@PONumber' becomes the
                    ' bracketed column [PONumber], compared against the placeholder @PONumber.
                    listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            ' Create the SQL
            Dim strSQL As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"
            ' Two parameters give, for example, 'WHERE [SyncID] = @SyncID AND [CompanyName] LIKE
            ' @CompanyName', so every condition must hold for a row to be returned.
            If listWhere.Count > 0 Then strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")

            ' Passing stTransaction enlists the command in the caller's transaction, which
            ' SqlClient requires when the connection has one pending; Nothing is accepted when
            ' there is none. The caller's SqlParameter objects join this command's collection, so
            ' the same instances should not be handed to another command in the meantime.
            Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' Fifteen seconds, applied to the SELECT that Fill runs.
                cmCommand.CommandTimeout = 15
                ' Add the parameters to the command object
                cmCommand.Parameters.AddRange(aspParams)

                ' Fill opens the connection only if it is closed and closes it again afterwards,
                ' so an already open connection is left open.
                Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    ' A typed table is filled so that its first row can be cast to the typed row
                    ' class below.
                    Using data As New clsDtMRS_SyncItem
                        ' Fill adds one row per result record, matching result columns to the
                        ' table's columns by name.
                        daAdapter.Fill(data)
                        If data.Rows.Count > 0 Then
                            ' Only the first row is returned even when several match, and without
                            ' ORDER BY the order of rows is up to SQL Server.
                            drData = CType(data.Rows(0), clsDrMRS_SyncItem)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not disguised as a data error by the
            ' wrap below.
            Throw
        Catch ex As Exception
            ' Keeps the original exception as InnerException. This one path covers SQL errors,
            ' timeouts, the '@' check and a failed cast alike.
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataRow: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

        ' Nothing when no row matched.
        Return drData
    End Function

    ''' <summary>Returns a data row for the specified SyncItemID.</summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="intSyncItemID">[MRS_SyncItem].[SyncItemID] value.</param>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intSyncItemID As Integer) As clsDrMRS_SyncItem
        ' Stays Nothing unless a row with this SyncItemID exists.
        Dim drData As clsDrMRS_SyncItem = Nothing

        Try
            ' Fixed text with a placeholder, so the ID value is never concatenated into the SQL.
            Dim strSQL As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem] WHERE [SyncItemID] = @SyncItemID"

            Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, giving an int
                ' parameter.
                cmCommand.Parameters.AddWithValue("@SyncItemID", intSyncItemID)

                Using daAdapter As New System.Data.SqlClient.SqlDataAdapter(cmCommand)
                    Using data As New clsDtMRS_SyncItem
                        daAdapter.Fill(data)
                        If data.Rows.Count > 0 Then
                            ' At most one row is kept; if the ID occurred more than once, only the
                            ' first row read would come back.
                            drData = CType(data.Rows(0), clsDrMRS_SyncItem)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps every failure except a thread abort; a missing row is not a failure and
            ' returns Nothing instead.
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataRow: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

        Return drData
    End Function

#End Region

#Region " GetDataTable "

    ''' <summary>Returns a strongly typed DataTable object.</summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtMRS_SyncItem
        ' Assigned only inside the Using block; if anything fails the method throws, so this is
        ' never returned unassigned.
        Dim dtData As clsDtMRS_SyncItem

        Try
            Dim strSQL As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"

            Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    ' A new table for each call, so results never mix with rows from an earlier
                    ' read.
                    dtData = New clsDtMRS_SyncItem
                    ' Reads the whole table; an empty source gives an empty typed table, not
                    ' Nothing.
                    daAdapter.Fill(dtData)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

        Return dtData
    End Function

    ''' <summary>Returns a strongly typed DataTable object.</summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtMRS_SyncItem
        Dim dtData As clsDtMRS_SyncItem

        Try
            ' Runs before the SQL is built, so text other than the known column names and ASC or
            ' DESC never reaches the command.
            CheckOrderBy(strOrderBy)
            ' The sort text is concatenated because ORDER BY column names cannot be passed as
            ' parameters; CheckOrderBy is what limits what can appear here.
            Dim strSQL As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem] ORDER BY " & strOrderBy

            Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    dtData = New clsDtMRS_SyncItem
                    daAdapter.Fill(dtData)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

        Return dtData
    End Function

    ''' <summary>Returns a strongly typed DataTable object.</summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="stTransaction">An executing SqlTransaction object, or Nothing.</param>
    ''' <param name="aspParams">An array of SqlParameters defining the columns and values.</param>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtMRS_SyncItem
        ' Unlike the Like variants, this overload always compares with =, so a string value must
        ' match exactly.
        Dim dtData As clsDtMRS_SyncItem

        Try
            ' Create the "WHERE" clause using the ParameterArray
            Dim listWhere As New List(Of String)
            ' Each name without its '@' must be a column of MRS_SyncItem, or SQL Server rejects
            ' the query and the error is wrapped below.
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' For example, '@Action' gives '[Action] = @Action'.
                listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            ' Create the SQL
            Dim strSQL As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"
            ' No parameters means no WHERE clause, so every row is returned.
            If listWhere.Count > 0 Then strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")

            Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                ' Add the parameters to the command object
                cmCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    dtData = New clsDtMRS_SyncItem
                    daAdapter.Fill(dtData)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

        Return dtData
    End Function

    ''' <summary>Returns a strongly typed DataTable object.</summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="stTransaction">An executing SqlTransaction object, or Nothing.</param>
    ''' <param name="aspParams">An array of SqlParameters defining the columns and values.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtMRS_SyncItem
        ' Combines the equality filter from the parameters with a checked sort; the clauses are
        ' appended in SQL order, WHERE before ORDER BY.
        Dim dtData As clsDtMRS_SyncItem

        Try
            ' Create the "WHERE" clause using the ParameterArray
            Dim listWhere As New List(Of String)
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            ' Create the SQL
            Dim strSQL As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"
            If listWhere.Count > 0 Then strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")

            ' The check comes after the WHERE text is built but still before anything is sent to
            ' the server.
            CheckOrderBy(strOrderBy)
            ' For example, 'SyncID, Total DESC' with @SyncID gives '... WHERE [SyncID] = @SyncID
            ' ORDER BY SyncID, Total DESC'.
            strSQL &= " ORDER BY " & strOrderBy

            Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                ' Add the parameters to the command object
                cmCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    dtData = New clsDtMRS_SyncItem
                    daAdapter.Fill(dtData)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

        Return dtData
    End Function

    ''' <summary>Returns a strongly typed DataTable object.</summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="stTransaction">An executing SqlTransaction object, or Nothing.</param>
    ''' <param name="aspParams">An array of SqlParameters defining the columns and values.</param>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtMRS_SyncItem
        ' Returns every matching row rather than only the first, using the same LIKE-for-strings
        ' rule as GetDataRowLike.
        Dim dtData As clsDtMRS_SyncItem

        Try
            ' Create the "WHERE" clause using the ParameterArray
            Dim listWhere As New List(Of String)
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The choice is made per parameter, so one call can mix LIKE on text columns with
                ' = on numeric columns.
                If TypeOf sp.Value Is String Then
                    listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            ' Create the SQL
            Dim strSQL As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"
            If listWhere.Count > 0 Then strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")

            Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                ' Add the parameters to the command object
                cmCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    dtData = New clsDtMRS_SyncItem
                    daAdapter.Fill(dtData)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

        Return dtData
    End Function

    ''' <summary>Returns a strongly typed DataTable object.</summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="stTransaction">An executing SqlTransaction object, or Nothing.</param>
    ''' <param name="aspParams">An array of SqlParameters defining the columns and values.</param>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtMRS_SyncItem
        ' Applies GetDataTableLike's filter and then a checked sort.
        Dim dtData As clsDtMRS_SyncItem

        Try
            ' Create the "WHERE" clause using the ParameterArray
            Dim listWhere As New List(Of String)
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                If TypeOf sp.Value Is String Then
                    listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            ' Create the SQL
            Dim strSQL As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"
            If listWhere.Count > 0 Then strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")

            ' An invalid sort throws here, after the filter text is built, and is wrapped like any
            ' other failure.
            CheckOrderBy(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                ' Add the parameters to the command object
                cmCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    dtData = New clsDtMRS_SyncItem
                    daAdapter.Fill(dtData)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

        Return dtData
    End Function

    ''' <summary>Returns a strongly typed DataTable object.</summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="intSyncItemID">[MRS_SyncItem].[SyncItemID] value.</param>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intSyncItemID As Integer) As clsDtMRS_SyncItem
        ' Returns a table rather than a row; the table is empty when the ID is not found.
        Dim dtData As clsDtMRS_SyncItem

        Try
            Dim strSQL As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem] WHERE [SyncItemID] = @SyncItemID"

            Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddWithValue("@SyncItemID", intSyncItemID)

                Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    dtData = New clsDtMRS_SyncItem
                    daAdapter.Fill(dtData)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

        Return dtData
    End Function

    ''' <summary>Returns a strongly typed DataTable object.</summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="intSyncItemID">[MRS_SyncItem].[SyncItemID] value.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intSyncItemID As Integer) As clsDtMRS_SyncItem
        Dim dtData As clsDtMRS_SyncItem

        Try
            ' Sorting a result filtered by one ID is accepted too, under the same column rules.
            CheckOrderBy(strOrderBy)
            ' The ID goes in through the placeholder, and only the validated sort text is
            ' concatenated.
            Dim strSQL As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem] WHERE [SyncItemID] = @SyncItemID ORDER BY " & strOrderBy

            Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddWithValue("@SyncItemID", intSyncItemID)

                Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    dtData = New clsDtMRS_SyncItem
                    daAdapter.Fill(dtData)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

        Return dtData
    End Function

#End Region

#Region " GetDataSet "

    ''' <summary>Returns a loosely typed DataSet object.</summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsMRS_SyncItem
        Dim dsData As clsDsMRS_SyncItem

        Try
            Dim strSQL As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"

            Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    dsData = New clsDsMRS_SyncItem
                    ' Rows go into a table named MRS_SyncItem inside the data set; the adapter
                    ' creates that table if the data set does not already define it.
                    daAdapter.Fill(dsData, "MRS_SyncItem")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

        Return dsData
    End Function

    ''' <summary>
    ''' Same query as GetDataSet, sorted; CheckOrderBy validates strOrderBy before the SQL text is
    ''' built.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsMRS_SyncItem
        Dim dsData As clsDsMRS_SyncItem

        Try
            CheckOrderBy(strOrderBy)
            Dim strSQL As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem] ORDER BY " & strOrderBy

            Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    dsData = New clsDsMRS_SyncItem
                    daAdapter.Fill(dsData, "MRS_SyncItem")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

        Return dsData
    End Function

    ''' <summary>Returns a loosely typed DataSet object.</summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="stTransaction">An executing SqlTransaction object, or Nothing.</param>
    ''' <param name="aspParams">An array of SqlParameters defining the columns and values.</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMRS_SyncItem
        ' Uses the same equality-only filter as the parameter overload of GetDataTable, but
        ' returns the rows inside a data set.
        Dim dsData As clsDsMRS_SyncItem

        Try
            ' Create the "WHERE" clause using the ParameterArray
            Dim listWhere As New List(Of String)
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Always =, so string values must match exactly here as well.
                listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            ' Create the SQL
            Dim strSQL As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], [Total] FROM [MRS_SyncItem]"
            If listWhere.Count > 0 Then strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")

            Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                ' Add the parameters to the command object
                cmCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
                    dsData = New clsDsMRS_SyncItem
                    ' The filtered rows go into the data set's MRS_SyncItem table.
                    daAdapter.Fill(dsData, "MRS_SyncItem")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table ""MRS_SyncItem"": " & ex.Message, ex)
        End Try

        Return dsData
    End Function

#End Region

    ''' <summary>Accepts only a comma separated list of this table's columns, each optionally followed by ASC or DESC.</summary>
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        ' Anchored at both ends, so each whole comma-separated part must be one of the seven
        ' column names, optionally in square brackets and optionally followed by ASC or DESC, with
        ' surrounding whitespace allowed; matching ignores case.
        Dim strPattern As String = "^\s*\[?(SyncItemID|SyncID|Action|InvoiceNumber|CompanyName|PONumber|Total)\]?(\s+(ASC|DESC))?\s*$"
        ' Nothing becomes an empty string, whose single empty part fails the pattern, so a missing
        ' sort throws. For example, 'CompanyName DESC, [Total]' splits into 'CompanyName DESC' and
        ' ' [Total]', and both are accepted; a trailing comma leaves an empty part, which is
        ' rejected.
        For Each strPart As String In If(strOrderBy, "").Split(","c)
            ' A part holding an expression, a function call or an unlisted column fails, for
            ' example 'LEN(Total)' or 'Total DESC, 1'.
            If Not Text.RegularExpressions.Regex.IsMatch(strPart, strPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                ' This exception propagates to the calling method's Catch, which wraps it in that
                ' method's own retrieval error.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
        Next
    End Sub

End Class
