' Reads and updates rows of the SalesRep table through SqlClient. Each read method opens its own
' connection from modDeclarations.Settings.RmsConnectionString, selects the same twelve columns,
' fills a new clsDtSalesRep, and returns either that table or its first row cast to clsDrSalesRep.
' Update instead runs on a connection and transaction the caller supplies. The parameterized
' methods turn each SqlParameter's name, minus the '@', into a column name, so one set of
' parameter objects gives both the SQL text and its values. ThreadAbortException passes through
' unchanged, and any other failure is wrapped in an ApplicationException that names the table.
Partial Friend NotInheritable Class clsDbSalesRep

    ''' <summary>
    ''' Sets the columns named by the parameters on the row whose [ID] equals intID. It uses the
    ''' caller's connection and transaction, so the connection must already be open and the
    ''' transaction must belong to it; nothing here opens, closes, commits or rolls back. At least
    ''' one parameter is required: with none, the SET list is empty, the server rejects the
    ''' statement, and the caller gets the wrapped ApplicationException.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                        ByVal stTransaction As SqlClient.SqlTransaction, _
                        ByVal intID As Integer, _
                        ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Dim lstUpdates As New List(Of String)

        Try

            ' Each parameter becomes one SET assignment, and its name without the leading '@' is
            ' taken as the column name, so @Name gives "[Name] = @Name".
            For Each parUpdate As Data.SqlClient.SqlParameter In aspParams

                ' check for parameter names
                If parUpdate.ParameterName.StartsWith("@") = False Then
                    ' This is thrown inside the Try, so the caller sees it wrapped by the general
                    ' handler below, with this text after the "Error updating record" prefix.
                    Throw New ApplicationException("Parameter name missing leading '@'. " & "Parameter: " & parUpdate.ParameterName)
                End If

                lstUpdates.Add("[" & parUpdate.ParameterName.TrimStart("@") & "] = " & parUpdate.ParameterName)
            Next

            ' With @Name and @Telephone the statement reads UPDATE [SalesRep] SET [Name] = @Name,
            ' [Telephone] = @Telephone WHERE [ID] = @ID.
            Dim strSql As String = _
                "UPDATE [SalesRep] SET " & _
                String.Join(", ", lstUpdates.ToArray()) & " WHERE " & _
                "[ID] = @ID"

            Using cmdUpdate As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                ' The timeout is in seconds; a statement that runs longer fails with a timeout
                ' exception, which is wrapped like any other error.
                cmdUpdate.CommandTimeout = 15
                ' @ID gets an explicit Int type and is added separately from the caller's
                ' parameters, so the row key never comes from the SET list.
                cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's parameter objects are attached directly, so the types, sizes and
                ' values the caller set on them go to the server as they are.
                cmdUpdate.Parameters.AddRange(aspParams)
                ' The affected-row count is discarded, so an intID that matches no row completes
                ' without any error.
                cmdUpdate.ExecuteNonQuery()
            End Using   ' cmdUpdate

        Catch exp As Threading.ThreadAbortException
            ' A thread abort is rethrown as-is so it is not turned into an ApplicationException.
            Throw

        Catch exp As Exception
            ' Any other failure, including the name check above, is wrapped with the original
            ' exception as InnerException and its message appended.
            Throw New ApplicationException( _
                "clsDbSalesRep.Update: Error updating record in table " & _
                """SalesRep"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first row the server hands back for an unfiltered select of the whole table, or
    ''' Nothing if the table is empty; there is no ORDER BY, so the server decides which row comes
    ''' first.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrSalesRep
        Dim drSalesRep As clsDrSalesRep = Nothing
        Dim strSql As String = _
            "SELECT " & _
            "[HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
            "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], " & _
            "[Telephone] " & _
            "FROM [SalesRep]"

        Try

            ' Each read method opens and disposes its own connection, so the reads take no part in
            ' a transaction passed to Update.
            Using conDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                conDb.Open()

                Using cmdDb As New SqlClient.SqlCommand(strSql, conDb)
                    cmdDb.CommandTimeout = 15
                    Using dadDb As New SqlClient.SqlDataAdapter(cmdDb)
                        ' The table exists only inside this block; the row taken from it is what
                        ' gets returned.
                        Using dtbSalesRep As New clsDtSalesRep
                            dadDb.Fill(dtbSalesRep)
                            ' The cast works only if the rows of clsDtSalesRep are clsDrSalesRep
                            ' instances; if they are not, the InvalidCastException is wrapped like
                            ' other errors.
                            If dtbSalesRep.Rows.Count > 0 Then drSalesRep = DirectCast(dtbSalesRep.Rows(0), clsDrSalesRep)
                        End Using   ' dtbSalesRep
                    End Using   ' dadDb
                End Using   ' cmdDb

                ' If an exception skips this Close, the Using block still disposes the connection.
                conDb.Close()
            End Using   ' conDb

        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
                "clsDbSalesRep.GetDataRow: Error retrieving data from " & _
                "table ""SalesRep"": " & exp.Message, exp)
        End Try

        ' This is reached only when nothing was thrown, and drSalesRep is still Nothing if no rows
        ' came back.
        Return drSalesRep
    End Function

    ''' <summary>
    ''' Returns the first row whose columns equal all the given parameter values, combined with AND,
    ''' or Nothing when none match; called with no parameters it acts like the parameterless
    ''' overload.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() _
        As SqlClient.SqlParameter) As clsDrSalesRep
        Dim drSalesRep As clsDrSalesRep = Nothing

        Try

            ' add parameters to "SELECT" statement
            Dim lstWheres As New List(Of String)
            Dim strSql As String = _
                "SELECT " & _
                "[HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], " & _
                "[Telephone] " & _
                "FROM [SalesRep]"

            ' Every name is checked before the connection opens, so a bad name fails without
            ' touching the database.
            For Each sprParam As SqlClient.SqlParameter In aspParams

                ' check for parameter names
                If sprParam.ParameterName.StartsWith("@") = False Then Throw _
                    New ApplicationException("Parameter name missing leading " & _
                        "'@'. Parameter: " & sprParam.ParameterName)

                ' Trim strips '@' from both ends of the name to get the column, so @StoreID gives
                ' "[StoreID] = @StoreID".
                lstWheres.Add("[" & sprParam.ParameterName.Trim("@") & "] = " & sprParam.ParameterName)
            Next

            If lstWheres.Count > 0 Then
                ' Parameters @StoreID and @Name give " WHERE [StoreID] = @StoreID AND [Name] =
                ' @Name"; with an empty list the clause is left out, so the SQL stays valid.
                strSql &= " WHERE " & Join(lstWheres.ToArray(), " AND ")
            End If

            Using conDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                conDb.Open()

                Using cmdDb As New SqlClient.SqlCommand(strSql, conDb)
                    cmdDb.CommandTimeout = 15
                    ' The same objects that named the columns now supply the values, so each name
                    ' must match both a real column and a placeholder in the text.
                    cmdDb.Parameters.AddRange(aspParams)
                    Using dadDb As New SqlClient.SqlDataAdapter(cmdDb)
                        Using dtbSalesRep As New clsDtSalesRep
                            dadDb.Fill(dtbSalesRep)
                            If dtbSalesRep.Rows.Count > 0 Then drSalesRep = DirectCast(dtbSalesRep.Rows(0), clsDrSalesRep)
                        End Using   ' dtbSalesRep
                    End Using   ' dadDb
                End Using   ' cmdDb

                conDb.Close()
            End Using   ' conDb

        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
                "clsDbSalesRep.GetDataRow: Error retrieving data from " & _
                "table ""SalesRep"": " & exp.Message, exp)
        End Try

        Return drSalesRep
    End Function

    ''' <summary>
    ''' Works like the parameter overload of GetDataRow, except that a parameter whose Value is a
    ''' String is compared with LIKE. The caller therefore puts SQL wildcards in the value: "Sm%"
    ''' matches values starting with Sm.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() _
        As SqlClient.SqlParameter) As clsDrSalesRep
        Dim drSalesRep As clsDrSalesRep = Nothing

        Try

            ' add parameters to "SELECT" statement
            Dim lstWheres As New List(Of String)
            Dim strSql As String = _
                "SELECT " & _
                "[HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], " & _
                "[Telephone] " & _
                "FROM [SalesRep]"

            For Each sprParam As SqlClient.SqlParameter In aspParams

                ' check for parameter names
                If sprParam.ParameterName.StartsWith("@") = False Then Throw _
                    New ApplicationException("Parameter name missing leading " & _
                        "'@'. Parameter: " & sprParam.ParameterName)

                ' The test looks at the value's runtime type, so a value that is Nothing, DBNull
                ' or a number falls to the equality branch.
                If TypeOf sprParam.Value Is [String] Then
					lstWheres.Add("[" & sprParam.ParameterName.Trim("@") & "] LIKE " & sprParam.ParameterName)
                Else
					lstWheres.Add("[" & sprParam.ParameterName.Trim("@") & "] = " & sprParam.ParameterName)
                End If
            Next

            If lstWheres.Count > 0 Then
                strSql &= " WHERE " & Join(lstWheres.ToArray(), " AND ")
            End If

            Using conDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                conDb.Open()

                Using cmdDb As New SqlClient.SqlCommand(strSql, conDb)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddRange(aspParams)
                    Using dadDb As New SqlClient.SqlDataAdapter(cmdDb)
                        Using dtbSalesRep As New clsDtSalesRep
                            dadDb.Fill(dtbSalesRep)
                            If dtbSalesRep.Rows.Count > 0 Then drSalesRep = DirectCast(dtbSalesRep.Rows(0), clsDrSalesRep)
                        End Using   ' dtbSalesRep
                    End Using   ' dadDb
                End Using   ' cmdDb

                conDb.Close()
            End Using   ' conDb

        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
                "clsDbSalesRep.GetDataRow: Error retrieving data from " & _
                "table ""SalesRep"": " & exp.Message, exp)
        End Try

        Return drSalesRep
    End Function

    ''' <summary>
    ''' Fetches the row with [ID] = intID, or Nothing if there is none; if several rows match, only
    ''' the first is kept.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrSalesRep
        Dim drSalesRep As clsDrSalesRep = Nothing
        Dim strSql As String = _
            "SELECT " & _
            "[HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
            "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], " & _
            "[Telephone] " & _
            "FROM [SalesRep] " & _
            "WHERE [ID] = @ID"

        Try

            Using conDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                conDb.Open()

                Using cmdDb As New SqlClient.SqlCommand(strSql, conDb)
                    cmdDb.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, which gives an
                    ' int parameter.
                    cmdDb.Parameters.AddWithValue("@ID", intID)
                    Using dadDb As New SqlClient.SqlDataAdapter(cmdDb)
                        Using dtbSalesRep As New clsDtSalesRep
                            dadDb.Fill(dtbSalesRep)
                            If dtbSalesRep.Rows.Count > 0 Then drSalesRep = DirectCast(dtbSalesRep.Rows(0), clsDrSalesRep)
                        End Using   ' dtbSalesRep
                    End Using   ' dadDb
                End Using   ' cmdDb

                conDb.Close()
            End Using   ' conDb

        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
                "clsDbSalesRep.GetDataRow: Error retrieving data from " & _
                "table ""SalesRep"": " & exp.Message, exp)
        End Try

        Return drSalesRep
    End Function

    ''' <summary>
    ''' Returns every row of the table in a new clsDtSalesRep; with no rows it returns an empty
    ''' table, never Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtSalesRep
        Dim dtbSalesRep As clsDtSalesRep
        Dim strSql As String = _
            "SELECT " & _
            "[HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
            "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], " & _
            "[Telephone] " & _
            "FROM [SalesRep]"

        Try

            Using conDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                conDb.Open()

                Using cmdDb As New SqlClient.SqlCommand(strSql, conDb)
                    cmdDb.CommandTimeout = 15
                    Using dadDb As New SqlClient.SqlDataAdapter(cmdDb)
                        ' There is no Using here because the table is handed to the caller, who
                        ' owns it and must dispose it.
                        dtbSalesRep = New clsDtSalesRep
                        dadDb.Fill(dtbSalesRep)
                    End Using   ' dadDb
                End Using   ' cmdDb

                conDb.Close()
            End Using   ' conDb

        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
                "clsDbSalesRep.GetDataTable: Error retrieving data from " & _
                "table ""SalesRep"": " & exp.Message, exp)
        End Try

        ' dtbSalesRep has no initializer, but every path that skips the assignment ends in a
        ' throw, so a filled table is always returned here.
        Return dtbSalesRep
    End Function

    ''' <summary>
    ''' Works like GetDataTable, but strOrderBy is appended after ORDER BY as it is. It must be
    ''' valid, non-empty ORDER BY text such as "[Name], [Number] DESC"; an empty string leaves a
    ''' bare ORDER BY, which the server rejects.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtSalesRep
        Dim dtbSalesRep As clsDtSalesRep
        Dim strSql As String = _
            "SELECT " & _
            "[HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
            "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], " & _
            "[Telephone] " & _
            "FROM [SalesRep] ORDER BY " & strOrderBy

        Try

            Using conDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                conDb.Open()

                Using cmdDb As New SqlClient.SqlCommand(strSql, conDb)
                    cmdDb.CommandTimeout = 15
                    Using dadDb As New SqlClient.SqlDataAdapter(cmdDb)
                        dtbSalesRep = New clsDtSalesRep
                        dadDb.Fill(dtbSalesRep)
                    End Using   ' dadDb
                End Using   ' cmdDb

                conDb.Close()
            End Using   ' conDb

        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
                "clsDbSalesRep.GetDataTable: Error retrieving data from " & _
                "table ""SalesRep"": " & exp.Message, exp)
        End Try

        Return dtbSalesRep
    End Function

    ''' <summary>
    ''' Returns all rows whose columns equal every given parameter value, combined with AND. With no
    ''' parameters it returns the whole table, and with no matches it returns an empty table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() _
        As SqlClient.SqlParameter) As clsDtSalesRep
        Dim dtbSalesRep As clsDtSalesRep

        Try

            ' add parameters to "SELECT" statement
            Dim lstWheres As New List(Of String)
            Dim strSql As String = _
                "SELECT " & _
                "[HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], " & _
                "[Telephone] " & _
                "FROM [SalesRep]"

            For Each sprParam As SqlClient.SqlParameter In aspParams

                ' check for parameter names
                If sprParam.ParameterName.StartsWith("@") = False Then Throw _
                    New ApplicationException("Parameter name missing leading " & _
                        "'@'. Parameter: " & sprParam.ParameterName)

                lstWheres.Add("[" & sprParam.ParameterName.Trim("@") & "] = " & sprParam.ParameterName)
            Next

            If lstWheres.Count > 0 Then
                strSql &= " WHERE " & Join(lstWheres.ToArray(), " AND ")
            End If

            Using conDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                conDb.Open()

                Using cmdDb As New SqlClient.SqlCommand(strSql, conDb)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddRange(aspParams)
                    Using dadDb As New SqlClient.SqlDataAdapter(cmdDb)
                        dtbSalesRep = New clsDtSalesRep
                        dadDb.Fill(dtbSalesRep)
                    End Using   ' dadDb
                End Using   ' cmdDb

                conDb.Close()
            End Using   ' conDb

        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
                "clsDbSalesRep.GetDataTable: Error retrieving data from " & _
                "table ""SalesRep"": " & exp.Message, exp)
        End Try

        Return dtbSalesRep
    End Function

    ''' <summary>
    ''' Filters like the parameter overload of GetDataTable, then sorts the result by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() _
        As SqlClient.SqlParameter) As clsDtSalesRep
        Dim dtbSalesRep As clsDtSalesRep

        Try

            ' add parameters to "SELECT" statement
            Dim lstWheres As New List(Of String)
            Dim strSql As String = _
                "SELECT " & _
                "[HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], " & _
                "[Telephone] " & _
                "FROM [SalesRep]"

            For Each sprParam As SqlClient.SqlParameter In aspParams

                ' check for parameter names
                If sprParam.ParameterName.StartsWith("@") = False Then Throw _
                    New ApplicationException("Parameter name missing leading " & _
                        "'@'. Parameter: " & sprParam.ParameterName)

                lstWheres.Add("[" & sprParam.ParameterName.Trim("@") & "] = " & sprParam.ParameterName)
            Next

            If lstWheres.Count > 0 Then
                strSql &= " WHERE " & Join(lstWheres.ToArray(), " AND ")
            End If

            ' ORDER BY goes after the WHERE clause because SQL requires that order, giving for
            ' example " WHERE [StoreID] = @StoreID ORDER BY [Name]".
            strSql &= " ORDER BY " & strOrderBy

            Using conDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                conDb.Open()

                Using cmdDb As New SqlClient.SqlCommand(strSql, conDb)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddRange(aspParams)
                    Using dadDb As New SqlClient.SqlDataAdapter(cmdDb)
                        dtbSalesRep = New clsDtSalesRep
                        dadDb.Fill(dtbSalesRep)
                    End Using   ' dadDb
                End Using   ' cmdDb

                conDb.Close()
            End Using   ' conDb

        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
                "clsDbSalesRep.GetDataTable: Error retrieving data from " & _
                "table ""SalesRep"": " & exp.Message, exp)
        End Try

        Return dtbSalesRep
    End Function

    ''' <summary>
    ''' Returns all rows that match every parameter, using LIKE for String values and = for the
    ''' others, combined with AND.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() _
        As SqlClient.SqlParameter) As clsDtSalesRep
        Dim dtbSalesRep As clsDtSalesRep

        Try

            ' add parameters to "SELECT" statement
            Dim lstWheres As New List(Of String)
            Dim strSql As String = _
                "SELECT " & _
                "[HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], " & _
                "[Telephone] " & _
                "FROM [SalesRep]"

            For Each sprParam As SqlClient.SqlParameter In aspParams

                ' check for parameter names
                If sprParam.ParameterName.StartsWith("@") = False Then Throw _
                    New ApplicationException("Parameter name missing leading " & _
                        "'@'. Parameter: " & sprParam.ParameterName)

                ' use "LIKE" for string parameters
                If TypeOf sprParam.Value Is String Then
                    ' LIKE interprets % and _ in the value as wildcards, so search text that
                    ' contains them literally must be escaped by the caller.
                    lstWheres.Add("[" & sprParam.ParameterName.Trim("@") & "] LIKE " & sprParam.ParameterName)
                Else
                    lstWheres.Add("[" & sprParam.ParameterName.Trim("@") & "] = " & sprParam.ParameterName)
                End If
            Next

            If lstWheres.Count > 0 Then
                strSql &= " WHERE " & Join(lstWheres.ToArray(), " AND ")
            End If

            Using conDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                conDb.Open()

                Using cmdDb As New SqlClient.SqlCommand(strSql, conDb)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddRange(aspParams)
                    Using dadDb As New SqlClient.SqlDataAdapter(cmdDb)
                        dtbSalesRep = New clsDtSalesRep
                        dadDb.Fill(dtbSalesRep)
                    End Using   ' dadDb
                End Using   ' cmdDb

                conDb.Close()
            End Using   ' conDb

        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
                "clsDbSalesRep.GetDataTable: Error retrieving data from " & _
                "table ""SalesRep"": " & exp.Message, exp)
        End Try

        Return dtbSalesRep
    End Function

    ''' <summary>
    ''' Combines the LIKE filtering of GetDataTableLike with the ordering of GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() _
        As SqlClient.SqlParameter) As clsDtSalesRep
        Dim dtbSalesRep As clsDtSalesRep

        Try

            ' add parameters to "SELECT" statement
            Dim lstWheres As New List(Of String)
            Dim strSql As String = _
                "SELECT " & _
                "[HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], " & _
                "[Telephone] " & _
                "FROM [SalesRep]"

            For Each sprParam As SqlClient.SqlParameter In aspParams

                ' check for parameter names
                If sprParam.ParameterName.StartsWith("@") = False Then Throw _
                    New ApplicationException("Parameter name missing leading " & _
                        "'@'. Parameter: " & sprParam.ParameterName)

                ' use "LIKE" for string parameters
                If TypeOf sprParam.Value Is String Then
                    lstWheres.Add("[" & sprParam.ParameterName.Trim("@") & "] LIKE " & sprParam.ParameterName)
                Else
                    lstWheres.Add("[" & sprParam.ParameterName.Trim("@") & "] = " & sprParam.ParameterName)
                End If
            Next

            If lstWheres.Count > 0 Then
                strSql &= " WHERE " & Join(lstWheres.ToArray(), " AND ")
            End If

            ' With strOrderBy "[Name]" and @Name = "S%", the statement ends " WHERE [Name] LIKE
            ' @Name ORDER BY [Name]".
            strSql &= " ORDER BY " & strOrderBy

            Using conDb As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                conDb.Open()

                Using cmdDb As New SqlClient.SqlCommand(strSql, conDb)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddRange(aspParams)
                    Using dadDb As New SqlClient.SqlDataAdapter(cmdDb)
                        dtbSalesRep = New clsDtSalesRep
                        ' A match on nothing still leaves an empty, non-null table for the caller
                        ' to own and dispose.
                        dadDb.Fill(dtbSalesRep)
                    End Using   ' dadDb
                End Using   ' cmdDb

                conDb.Close()
            End Using   ' conDb

        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
                "clsDbSalesRep.GetDataTable: Error retrieving data from " & _
                "table ""SalesRep"": " & exp.Message, exp)
        End Try

        Return dtbSalesRep
    End Function

End Class
