Partial Friend NotInheritable Class clsDbSignatureCapture

#Region " GET "


    '*******************************************************
    '
    ' GetDataRow() methods
    '
    '*******************************************************


    ''' <summary>Gets one <c>clsDrSignatureCapture</c> data row.</summary>
    ''' <param name="scConnection">Required <c>System.Data.SqlClient.SqlConnection</c>.</param>
    ''' <param name="stTransaction">Aasign an existing <c>SqlTransaction</c> or supply <c>Nothing</c>.</param>
    ''' <returns>One <c>clsDrSignatureCapture</c> data object.</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                    ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
                    ByVal intID As Integer) As clsDrSignatureCapture

        Dim drSignatureCapture As clsDrSignatureCapture = Nothing

        Try

            Const strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] WHERE [ID] = @ID"

            ' stTransaction may be Nothing. If the connection has a pending local transaction,
            ' SqlClient requires that same transaction here, or execution fails.
            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' The timeout is 15 seconds, half the SqlCommand default of 30. A query that runs
                ' longer raises a SqlException, which is wrapped below.
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
                    Using dtSignatureCapture As New clsDtSignatureCapture()
                        ' Fill opens the connection if it is closed and closes it again
                        ' afterwards. An already open connection is left open.
                        daAdapter.Fill(dtSignatureCapture)
                        If (dtSignatureCapture.Rows.Count > 0) Then
                            ' The cast relies on clsDtSignatureCapture producing rows of type
                            ' clsDrSignatureCapture. Only the first row is taken if more than one
                            ' is returned.
                            drSignatureCapture = DirectCast(dtSignatureCapture.Rows(0), clsDrSignatureCapture)
                        End If
                    End Using ' dtSignatureCapture
                End Using ' daAdapter
            End Using ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as is, so it keeps its type instead of being
            ' wrapped into ApplicationException by the next handler.
            Throw
        Catch exError As System.Exception
            ' Every other failure is wrapped with the method name and table name. The original
            ' exception is kept as InnerException for diagnosis.
            Throw New System.ApplicationException( _
                        "clsDbSignatureCapture.GetDataRow: " & _
                        "Error retrieving data from table ""SignatureCapture"": " & _
                        exError.Message, _
                        exError)
        End Try ' exError

        ' This returns Nothing when no row has the given ID. The table-returning overload by ID
        ' returns an empty table instead.
        Return drSignatureCapture

    End Function ' GetDataRow ( ByVal scConnection As System.Data.SqlClient.SqlConnection, _
    '                            ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
    '                            ByVal intID As Integer ) _
    '                            As clsDrSignatureCapture


    '*******************************************************
    '
    ' GetDataTable() methods
    '
    '*******************************************************


    ''' <summary>Gets a <c>clsDtSignatureCapture</c> data table.</summary>
    ''' <param name="scConnection">Required <c>System.Data.SqlClient.SqlConnection</c>.</param>
    ''' <param name="stTransaction">Aasign an existing <c>SqlTransaction</c> or supply <c>Nothing</c>.</param>
    ''' <returns>One <c>clsDtSignatureCapture</c> data object.</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                    ByVal stTransaction As System.Data.SqlClient.SqlTransaction) As clsDtSignatureCapture


        Try

            Const strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"

            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using daAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
                    Dim dtSignatureCapture As New clsDtSignatureCapture()
                    daAdapter.Fill(dtSignatureCapture)
                    ' Returning inside the Using blocks disposes the adapter and command before
                    ' the caller gets the table. The table itself is not disposed, and the caller
                    ' owns it.
                    Return dtSignatureCapture
                End Using ' daAdapter
            End Using ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As System.Exception
            Throw New System.ApplicationException( _
                        "clsDbSignatureCapture.GetDataTable: " & _
                        "Error retrieving data from table ""SignatureCapture"": " & _
                        exError.Message, _
                        exError)
        End Try ' exError

    End Function ' GetDataTable ( ByVal scConnection As System.Data.SqlClient.SqlConnection, _
    '                               ByVal stTransaction As System.Data.SqlClient.SqlTransaction ) _
    '                               As clsDtSignatureCapture


    ''' <summary>Gets a <c>clsDtSignatureCapture</c> data table in a specified sort order.</summary>
    ''' <param name="strOrderBy">Required <c>System.String</c>.
    '''                          Supply valid comma-delimited column names followed by ASC or DESC, as in SQL.</param>
    ''' <param name="scConnection">Required <c>System.Data.SqlClient.SqlConnection</c>.</param>
    ''' <param name="stTransaction">Aasign an existing <c>SqlTransaction</c> or supply <c>Nothing</c>.</param>
    ''' <returns>One <c>clsDtSignatureCapture</c> data object.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                    ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                    ByVal stTransaction As System.Data.SqlClient.SqlTransaction) As clsDtSignatureCapture

        Try

            ' strOrderBy is joined into the SQL text, not passed as a parameter, so it must match
            ' this pattern first. Each comma-separated item is a run of word characters, dots or
            ' square brackets, optionally followed by ASC or DESC in any case. "[StoreID] DESC,
            ' ID" passes. Quotes, semicolons, parentheses, hyphens and inner spaces fail. An empty
            ' or all-blank string also fails, because at least one column character is required.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*[\w\.\[\]]+(\s+(ASC|DESC))?(\s*,\s*[\w\.\[\]]+(\s+(ASC|DESC))?)*\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' The statement has no WHERE clause, so the whole table is returned in the validated
            ' order.
            Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] ORDER BY " & strOrderBy

            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using daAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
                    Dim dtSignatureCapture As New clsDtSignatureCapture()
                    daAdapter.Fill(dtSignatureCapture)
                    Return dtSignatureCapture
                End Using ' daAdapter
            End Using ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As System.Exception
            Throw New System.ApplicationException( _
                        "clsDbSignatureCapture.GetDataTable: " & _
                        "Error retrieving data from table ""SignatureCapture"": " & _
                        exError.Message, _
                        exError)
        End Try ' exError

    End Function ' GetDataTableSort ( ByVal strOrderBy As System.String, _
    '                               ByVal scConnection As System.Data.SqlClient.SqlConnection, _
    '                               ByVal stTransaction As System.Data.SqlClient.SqlTransaction ) _
    '                               As clsDtSignatureCapture

    ''' <summary>Gets a <c>clsDtSignatureCapture</c> data table restricted by parameters.</summary>
    ''' <param name="scConnection">Required <c>System.Data.SqlClient.SqlConnection</c>.</param>
    ''' <param name="stTransaction">Aasign an existing <c>SqlTransaction</c> or supply <c>Nothing</c>.</param>
    ''' <param name="aspParams">Optional <c>System.Data.SqlClient.SqlParameter</c>() Array of 1 or more parameters.
    '''                         Each nominates a column and the value to match.</param>
    ''' <returns>One <c>clsDtSignatureCapture</c> data object.</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                    ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
                    ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
                    As clsDtSignatureCapture

        Try

            Dim lstParams As New System.Collections.Generic.List(Of String)
            Dim spParam As System.Data.SqlClient.SqlParameter

            ' This is the same fixed column list as in every other method here, so each method
            ' fills rows of the same shape.
            Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
            For Each spParam In aspParams
                ' The leading '@' is required because the same name is used both as the SQL
                ' placeholder and, without the '@', as the column name.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The column name comes from the parameter name with the '@' trimmed off. For
                ' example, "@StoreID" becomes "[StoreID] = @StoreID". Every parameter name must
                ' therefore also be a column name of SignatureCapture.
                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters, the ParamArray is an empty array, no WHERE clause is added, and
            ' every row in the table is returned.
            If (lstParams.Count > 0) Then
                ' All conditions are joined with AND, so a row must match every parameter. For
                ' example, "@StoreID" and "@TenderEntryID" give "WHERE [StoreID] = @StoreID AND
                ' [TenderEntryID] = @TenderEntryID".
                strSQL &= " WHERE " & Join(lstParams.ToArray(), " AND ")
            End If

            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' The timeout is the same 15 seconds as the other queries. A large filtered read
                ' that exceeds it fails with a wrapped SqlException.
                scCommand.CommandTimeout = 15
                ' AddRange binds each supplied parameter to the placeholder of the same name built
                ' above. The parameter objects join this command's collection; it is cleared
                ' afterwards, so the same SqlParameter objects can be passed to a later call.
                scCommand.Parameters.AddRange(aspParams)
                Try
                    Using daAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
                        Dim dtSignatureCapture As New clsDtSignatureCapture()
                        daAdapter.Fill(dtSignatureCapture)
                        Return dtSignatureCapture
                    End Using ' daAdapter
                Finally
                    scCommand.Parameters.Clear()
                End Try
            End Using ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As System.Exception
            Throw New System.ApplicationException( _
                        "clsDbSignatureCapture.GetDataTable: " & _
                        "Error retrieving data from table ""SignatureCapture"": " & _
                        exError.Message, _
                        exError)
        End Try ' exError

    End Function ' GetDataTable ( ByVal scConnection As System.Data.SqlClient.SqlConnection, _
    '                               ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
    '                               ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter ) _
    '                               As clsDtSignatureCapture

    ''' <summary>Gets a <c>clsDtSignatureCapture</c> data table,
    ''' restricted by parameters and sorted in a specified order.</summary>
    ''' <param name="strOrderBy">Required <c>System.String</c>.
    '''                          Supply valid comma-delimited column names followed by ASC or DESC, as in SQL.</param>
    ''' <param name="scConnection">Required <c>System.Data.SqlClient.SqlConnection</c>.</param>
    ''' <param name="stTransaction">Aasign an existing <c>SqlTransaction</c> or supply <c>Nothing</c>.</param>
    ''' <param name="aspParams">Optional <c>System.Data.SqlClient.SqlParameter</c>() Array of 1 or more parameters.
    '''                         Each nominates a column and the value to match.</param>
    ''' <returns>One <c>clsDtSignatureCapture</c> data object.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                    ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                    ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
                    ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
                    As clsDtSignatureCapture

        Try

            Dim lstParams As New System.Collections.Generic.List(Of String)
            Dim spParam As System.Data.SqlClient.SqlParameter

            Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (lstParams.Count > 0) Then
                strSQL &= " WHERE " & Join(lstParams.ToArray(), " AND ")
            End If
            ' The sort text is checked after the WHERE clause is built but before any database
            ' call. An invalid sort therefore fails without running a query, and the outer catch
            ' wraps it into the ApplicationException message.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*[\w\.\[\]]+(\s+(ASC|DESC))?(\s*,\s*[\w\.\[\]]+(\s+(ASC|DESC))?)*\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
                    Dim dtSignatureCapture As New clsDtSignatureCapture()
                    daAdapter.Fill(dtSignatureCapture)
                    Return dtSignatureCapture
                End Using ' daAdapter
            End Using ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As System.Exception
            Throw New System.ApplicationException( _
                        "clsDbSignatureCapture.GetDataTable: " & _
                        "Error retrieving data from table ""SignatureCapture"": " & _
                        exError.Message, _
                        exError)
        End Try ' exError

    End Function ' GetDataTableSort ( ByVal strOrderBy As String, _
    '                               ByVal scConnection As System.Data.SqlClient.SqlConnection, _
    '                               ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
    '                               ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter ) _
    '                               As clsDtSignatureCapture

    ''' <summary>Gets a <c>clsDtSignatureCapture</c> data table restricted by
    ''' <c>System.Data.SqlClient.SqlParameter</c> parameters.
    ''' Parameters supplied as <c>System.String</c> are matched with SQL LIKE.
    ''' All other parameters are matched with SQL = .</summary>
    ''' <param name="scConnection">Required <c>System.Data.SqlClient.SqlConnection</c>.</param>
    ''' <param name="stTransaction">Aasign an existing <c>SqlTransaction</c> or supply <c>Nothing</c>.</param>
    ''' <param name="aspParams">Optional <c>System.Data.SqlClient.SqlParameter</c>() Array of 1 or more parameters.
    '''                         Each nominates a column and the value to match.
    '''                         Parameters supplied as <c>System.String</c> are matched with SQL LIKE.
    '''                         All other parameters are matched with SQL = .</param>
    ''' <returns>One <c>clsDtSignatureCapture</c> data object.</returns>
    Friend Shared Function GetDataTableLike(ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                    ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
                    ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
                    As clsDtSignatureCapture

        Try

            Dim lstParams As New System.Collections.Generic.List(Of String)
            Dim spParam As System.Data.SqlClient.SqlParameter

            Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
            For Each spParam In aspParams
                ' A missing '@' throws before any SQL runs, and the outer catch wraps it.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only a value whose runtime type is String gets LIKE. The caller supplies any
                ' wildcards in the value, so "A%" matches values starting with A. A string without
                ' '%' or '_' matches much like equality. Numbers, dates and DBNull still use "=".
                If TypeOf (spParam.Value) Is String Then
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (lstParams.Count > 0) Then
                ' This gives mixed LIKE and "=" conditions joined with AND. For example,
                ' "[StoreID] = @StoreID AND [Signature] LIKE @Signature" if the second value is a
                ' String.
                strSQL &= " WHERE " & Join(lstParams.ToArray(), " AND ")
            End If

            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' Each value is bound as its own parameter, so a string value is used only as a
                ' LIKE pattern and is never part of the SQL text.
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
                    Dim dtSignatureCapture As New clsDtSignatureCapture()
                    daAdapter.Fill(dtSignatureCapture)
                    Return dtSignatureCapture
                End Using ' daAdapter
            End Using ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As System.Exception
            Throw New System.ApplicationException( _
                        "clsDbSignatureCapture.GetDataTable: " & _
                        "Error retrieving data from table ""SignatureCapture"": " & _
                        exError.Message, _
                        exError)
        End Try ' exError

    End Function ' GetDataTableLike ( ByVal scConnection As System.Data.SqlClient.SqlConnection, _
    '                               ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
    '                               ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter ) _
    '                               As clsDtSignatureCapture

    ''' <summary>Gets a <c>clsDtSignatureCapture</c> data table,
    ''' restricted by <c>System.Data.SqlClient.SqlParameter</c> parameters
    ''' and sorted in a specified order.
    ''' Parameters supplied as <c>System.String</c> are matched with SQL LIKE.
    ''' All other parameters are matched with SQL = .</summary>
    ''' <param name="strOrderBy">Required <c>System.String</c>.
    '''                          Supply valid comma-delimited column names followed by ASC or DESC, as in SQL.</param>
    ''' <param name="scConnection">Required <c>System.Data.SqlClient.SqlConnection</c>.</param>
    ''' <param name="stTransaction">Aasign an existing <c>SqlTransaction</c> or supply <c>Nothing</c>.</param>
    ''' <param name="aspParams">Optional <c>System.Data.SqlClient.SqlParameter</c>() Array of 1 or more parameters.
    '''                         Each nominates a column and the value to match.
    '''                         Parameters supplied as <c>System.String</c> are matched with SQL LIKE.
    '''                         All other parameters are matched with SQL = .</param>
    ''' <returns>One <c>clsDtSignatureCapture</c> data object.</returns>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
                    ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                    ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
                    ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
                    As clsDtSignatureCapture

        Try

            Dim lstParams As New System.Collections.Generic.List(Of String)
            Dim spParam As System.Data.SqlClient.SqlParameter

            Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' This is the same String-means-LIKE rule as in GetDataTableLike. A parameter of
                ' any other type is matched with "=".
                If TypeOf (spParam.Value) Is String Then
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (lstParams.Count > 0) Then
                strSQL &= " WHERE " & Join(lstParams.ToArray(), " AND ")
            End If
            ' The sort is validated against the same pattern as the other sort methods before
            ' being appended after the WHERE clause.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*[\w\.\[\]]+(\s+(ASC|DESC))?(\s*,\s*[\w\.\[\]]+(\s+(ASC|DESC))?)*\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
                    Dim dtSignatureCapture As New clsDtSignatureCapture()
                    daAdapter.Fill(dtSignatureCapture)
                    Return dtSignatureCapture
                End Using ' daAdapter
            End Using ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As System.Exception
            Throw New System.ApplicationException( _
                        "clsDbSignatureCapture.GetDataTable: " & _
                        "Error retrieving data from table ""SignatureCapture"": " & _
                        exError.Message, _
                        exError)
        End Try ' exError

    End Function ' GetDataTableLikeSort ( ByVal strOrderBy As String, _
    '                               ByVal scConnection As System.Data.SqlClient.SqlConnection, _
    '                               ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
    '                               ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter ) _
    '                               As clsDtSignatureCapture


    ''' <summary>Gets a <c>clsDtSignatureCapture</c> data table restricted by an int key.</summary>
    ''' <param name="scConnection">Required <c>System.Data.SqlClient.SqlConnection</c>.</param>
    ''' <param name="stTransaction">Aasign an existing <c>SqlTransaction</c> or supply <c>Nothing</c>.</param>
    ''' <param name="intID">Required <c>Integer</c>.</param>
    ''' <returns>One <c>clsDtSignatureCapture</c> data object.</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                    ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
                    ByVal intID As Integer) As clsDtSignatureCapture

        Try

            ' The ID is always bound as a parameter, so the statement text is constant.
            Const strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] WHERE [ID] = @ID"

            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
                    Dim dtSignatureCapture As New clsDtSignatureCapture()
                    ' The table may be empty when no row has this ID. Nothing is never returned
                    ' here.
                    daAdapter.Fill(dtSignatureCapture)
                    Return dtSignatureCapture
                End Using ' daAdapter
            End Using ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As System.Exception
            Throw New System.ApplicationException( _
                        "clsDbSignatureCapture.GetDataTable: " & _
                        "Error retrieving data from table ""SignatureCapture"": " & _
                        exError.Message, _
                        exError)
        End Try ' exError

    End Function ' GetDataTable ( ByVal scConnection As System.Data.SqlClient.SqlConnection, _
    '                               ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
    '                               ByVal intID As Integer ) _
    '                               As clsDtSignatureCapture


    ''' <summary>Gets a <c>clsDtSignatureCapture</c> data table
    ''' restricted by an int key and sorted in a specified order.</summary>
    ''' <param name="strOrderBy">Required <c>System.String</c>.
    '''                          Supply valid comma-delimited column names followed by ASC or DESC, as in SQL.</param>
    ''' <param name="scConnection">Required <c>System.Data.SqlClient.SqlConnection</c>.</param>
    ''' <param name="stTransaction">Aasign an existing <c>SqlTransaction</c> or supply <c>Nothing</c>.</param>
    ''' <param name="intID">Required <c>Integer</c>.</param>
    ''' <returns>One <c>clsDtSignatureCapture</c> data object.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                    ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                    ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
                    ByVal intID As Integer) As clsDtSignatureCapture


        Try

            ' The sort is checked before the statement is built. Null input makes Regex.IsMatch
            ' throw ArgumentNullException, which is then wrapped below.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*[\w\.\[\]]+(\s+(ASC|DESC))?(\s*,\s*[\w\.\[\]]+(\s+(ASC|DESC))?)*\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' The ID filter and the validated sort are combined in one statement. The ID stays a
            ' bound parameter.
            Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
                    Dim dtSignatureCapture As New clsDtSignatureCapture()
                    daAdapter.Fill(dtSignatureCapture)
                    Return dtSignatureCapture
                End Using ' daAdapter
            End Using ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As System.Exception
            Throw New System.ApplicationException( _
                        "clsDbSignatureCapture.GetDataTable: " & _
                        "Error retrieving data from table ""SignatureCapture"": " & _
                        exError.Message, _
                        exError)
        End Try ' exError

    End Function ' GetDataTableSort ( ByVal strOrderBy As System.String, _
    '                               ByVal scConnection As System.Data.SqlClient.SqlConnection, _
    '                               ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
    '                               ByVal intID as Integer ) _
    '                               As clsDtSignatureCapture


    '*******************************************************
    '
    ' GetDataSet() methods
    '
    '*******************************************************


    ''' <summary>Gets a <c>clsDsSignatureCapture</c> data set.</summary>
    ''' <param name="scConnection">Required <c>System.Data.SqlClient.SqlConnection</c>.</param>
    ''' <param name="stTransaction">Aasign an existing <c>SqlTransaction</c> or supply <c>Nothing</c>.</param>
    ''' <returns>One <c>clsDsSignatureCapture</c> data object.</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                    ByVal stTransaction As System.Data.SqlClient.SqlTransaction) As clsDsSignatureCapture

        Try

            Const strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"

            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using daAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
                    Dim dsSignatureCapture As New clsDsSignatureCapture()
                    ' The table name given to Fill decides which table of the data set receives
                    ' the rows. If the data set already has a table named "SignatureCapture" it is
                    ' filled, otherwise a new table with that name is added.
                    daAdapter.Fill(dsSignatureCapture, "SignatureCapture")
                    Return dsSignatureCapture
                End Using ' daAdapter
            End Using ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As System.Exception
            Throw New System.ApplicationException( _
                        "clsDbSignatureCapture.GetDataSet: " & _
                        "Error retrieving data from table ""SignatureCapture"": " & _
                        exError.Message, _
                        exError)
        End Try ' exError

    End Function ' GetDataSet ( ByVal scConnection As System.Data.SqlClient.SqlConnection, _
    '                               ByVal stTransaction As System.Data.SqlClient.SqlTransaction ) _
    '                               As clsDsSignatureCapture


    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                ByVal stTransaction As System.Data.SqlClient.SqlTransaction) As clsDsSignatureCapture

        Try

            ' The sort is validated with the same pattern as the table methods before being
            ' concatenated.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*[\w\.\[\]]+(\s+(ASC|DESC))?(\s*,\s*[\w\.\[\]]+(\s+(ASC|DESC))?)*\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] ORDER BY " & strOrderBy

            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using daAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
                    Dim dsSignatureCapture As New clsDsSignatureCapture()
                    ' Rows go into the "SignatureCapture" table of the data set, as in GetDataSet.
                    daAdapter.Fill(dsSignatureCapture, "SignatureCapture")
                    Return dsSignatureCapture
                End Using ' daAdapter
            End Using ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As System.Exception
            Throw New System.ApplicationException( _
                        "clsDbSignatureCapture.GetDataSet: " & _
                        "Error retrieving data from table ""SignatureCapture"": " & _
                        exError.Message, _
                        exError)
        End Try ' exError

    End Function ' GetDataSetSort ( ByVal strOrderBy As String, _
    '                               ByVal scConnection As System.Data.SqlClient.SqlConnection, _
    '                               ByVal stTransaction As System.Data.SqlClient.SqlTransaction ) _
    '                               As clsDsSignatureCapture

    ''' <summary>Gets a <c>clsDsSignatureCapture</c> data set restricted by parameters.</summary>
    ''' <param name="scConnection">Required <c>System.Data.SqlClient.SqlConnection</c>.</param>
    ''' <param name="stTransaction">Aasign an existing <c>SqlTransaction</c> or supply <c>Nothing</c>.</param>
    ''' <param name="aspParams">Optional <c>System.Data.SqlClient.SqlParameter</c>() Array of 1 or more parameters.
    '''                         Each nominates a column and the value to match.</param>
    ''' <returns>One <c>clsDsSignatureCapture</c> data object.</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                    ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
                    ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
                    As clsDsSignatureCapture

        Try

            Dim lstParams As New System.Collections.Generic.List(Of String)
            Dim spParam As System.Data.SqlClient.SqlParameter

            Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' This builds the same "[Column] = @Column" condition as GetDataTable. The name
                ' supplies the column and the value supplies the match.
                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (lstParams.Count > 0) Then
                ' With no parameters, the whole table is loaded into the data set.
                strSQL &= " WHERE " & Join(lstParams.ToArray(), " AND ")
            End If

            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
                    Dim dsSignatureCapture As New clsDsSignatureCapture()
                    daAdapter.Fill(dsSignatureCapture, "SignatureCapture")
                    Return dsSignatureCapture
                End Using ' daAdapter
            End Using ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As System.Exception
            Throw New System.ApplicationException( _
                        "clsDbSignatureCapture.GetDataSet: " & _
                        "Error retrieving data from table ""SignatureCapture"": " & _
                        exError.Message, _
                        exError)
        End Try ' exError

    End Function ' GetDataSet ( ByVal scConnection As System.Data.SqlClient.SqlConnection, _
    '                               ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
    '                               ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter ) _
    '                               As clsDsSignatureCapture

    ''' <summary>Gets a <c>clsDsSignatureCapture</c> data set
    ''' restricted by parameters and sorted in a specified order.</summary>
    ''' <param name="strOrderBy">Required <c>System.String</c>.
    '''                          Supply valid comma-delimited column names followed by ASC or DESC, as in SQL.</param>
    ''' <param name="scConnection">Required <c>System.Data.SqlClient.SqlConnection</c>.</param>
    ''' <param name="stTransaction">Aasign an existing <c>SqlTransaction</c> or supply <c>Nothing</c>.</param>
    ''' <param name="aspParams">Optional <c>System.Data.SqlClient.SqlParameter</c>() Array of 1 or more parameters.
    '''                         Each nominates a column and the value to match.</param>
    ''' <returns>One <c>clsDsSignatureCapture</c> data object.</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                    ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                    ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
                    ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
                    As clsDsSignatureCapture

        Try

            Dim lstParams As New System.Collections.Generic.List(Of String)
            Dim spParam As System.Data.SqlClient.SqlParameter

            Dim strSQL As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (lstParams.Count > 0) Then
                strSQL &= " WHERE " & Join(lstParams.ToArray(), " AND ")
            End If
            ' The sort check comes after the filter is built and before the query runs. A rejected
            ' sort never reaches the database.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*[\w\.\[\]]+(\s+(ASC|DESC))?(\s*,\s*[\w\.\[\]]+(\s+(ASC|DESC))?)*\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' The sort is appended last because ORDER BY must follow the WHERE clause.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New System.Data.SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' This binds the caller's parameters to the placeholders built from their own
                ' names.
                scCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New System.Data.SqlClient.SqlDataAdapter(scCommand)
                    Dim dsSignatureCapture As New clsDsSignatureCapture()
                    ' Fill places the filtered, sorted rows in the "SignatureCapture" table of the
                    ' new data set, which the caller owns.
                    daAdapter.Fill(dsSignatureCapture, "SignatureCapture")
                    Return dsSignatureCapture
                End Using ' daAdapter
            End Using ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            Throw
        Catch exError As System.Exception
            Throw New System.ApplicationException( _
                        "clsDbSignatureCapture.GetDataSet: " & _
                        "Error retrieving data from table ""SignatureCapture"": " & _
                        exError.Message, _
                        exError)
        End Try ' exError

    End Function ' GetDataSetSort ( ByVal strOrderBy As String, _
    '                               ByVal scConnection As System.Data.SqlClient.SqlConnection, _
    '                               ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
    '                               ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter ) _
    '                               As clsDsSignatureCapture

#End Region ' Get methods

End Class ' clsDbSignatureCapture
