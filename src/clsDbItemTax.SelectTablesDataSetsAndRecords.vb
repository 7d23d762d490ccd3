' Reads rows of the ItemTax table into typed containers: a clsDtItemTax DataTable or a
' clsDsItemTax DataSet whose rows land in its "ItemTax" table. Each query method opens its own
' connection from modDeclarations.Settings.RmsConnectionString, runs one SELECT with a 15-second
' timeout through a SqlDataAdapter, and returns the new container, so no state is shared between
' calls. Variants filter by a single ID, by no filter at all, or by caller-supplied SqlParameters,
' with exact matching or LIKE matching for string values. Sort variants append ORDER BY text only
' after CheckOrderBy accepts it, and errors other than thread aborts come back as
' ApplicationException with the original as inner exception.
Partial Friend NotInheritable Class clsDbItemTax

#Region " Data Access Methods "

    ''' <summary>
    ''' Checks that sort criteria hold only column names, separators and sort directions.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As System.String) As System.String

        ' Sort text passes only if it is a comma-separated list of items. Each item is one or more
        ' dot-joined name parts, each part either a bare run of word characters or square brackets
        ' around word characters and spaces, and each item may end in ASC or DESC in any letter
        ' case. For example, "[Description] DESC, ItemTax.Code" matches, while "Code; DELETE"
        ' fails on the semicolon and throws. The whole list group is optional, so an empty or
        ' all-blank string also matches. A Nothing argument skips the test entirely.
        If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New System.ApplicationException("Invalid sort criteria: " & strOrderBy)

        ' The input comes back unchanged, so callers can concatenate the call's result straight
        ' after "ORDER BY ".
        Return strOrderBy

    End Function

    ''' <summary>
    ''' Returns a filled DataTable object
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As System.Int32) As clsDtItemTax

        ' Every query in this file selects the same column list in the same order, so a column
        ' change has to be repeated in each constant.
        Const strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax] WHERE [ID] = @ID"

        Try
            ' Each call gets its own connection, and the Using blocks dispose the connection,
            ' command and adapter even when Fill throws.
            Using sqcConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqcConn.Open()
                Using sqcCmd As New SqlClient.SqlCommand(strSQL, sqcConn)
                    ' CommandTimeout is in seconds, so a query still running after 15 seconds
                    ' fails and lands in the generic Catch below.
                    sqcCmd.CommandTimeout = 15

                    ' The ID travels as a bound parameter typed from the Int32 argument; it is
                    ' never spliced into the SQL text.
                    sqcCmd.Parameters.AddWithValue("@ID", intID)

                    Using sqaAdapter As New SqlClient.SqlDataAdapter(sqcCmd)
                        GetDataTable = New clsDtItemTax()
                        ' Assigning to the function name sets the return value. Fill adds one row
                        ' per match, so an ID with no row yields an empty table rather than an
                        ' error.
                        sqaAdapter.Fill(GetDataTable)
                    End Using
                End Using
                ' The explicit Close is redundant with the Using block's Dispose but harmless; the
                ' connection is released either way.
                sqcConn.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so it is not turned into an
            ' ApplicationException by the handler below.
            Throw
        Catch ex As System.Exception
            ' Any other failure, such as connection, timeout or SQL errors, is rewrapped with a
            ' table-specific message while keeping the original exception as InnerException for
            ' diagnosis.
            Throw New System.ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled DataTable object.  Accepts sort criteria.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As System.String, ByVal intID As System.Int32) As clsDtItemTax

        ' The constant ends in "ORDER BY " with a trailing space, so the checked sort text can be
        ' appended directly.
        Const strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax] WHERE [ID] = @ID ORDER BY "
        ' The sort check runs before the Try, so rejected sort text surfaces as the bare "Invalid
        ' sort criteria" ApplicationException, without the table-specific wrapper.
        Dim strSQLsort As String = strSQL & CheckOrderBy(strOrderBy)

        Try
            Using sqcConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqcConn.Open()
                Using sqcCmd As New SqlClient.SqlCommand(strSQLsort, sqcConn)
                    sqcCmd.CommandTimeout = 15

                    sqcCmd.Parameters.AddWithValue("@ID", intID)

                    Using sqaAdapter As New SqlClient.SqlDataAdapter(sqcCmd)
                        GetDataTableSort = New clsDtItemTax()
                        sqaAdapter.Fill(GetDataTableSort)
                    End Using
                End Using
                sqcConn.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled DataSet object
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsItemTax

        ' With no WHERE clause, the whole table is read into memory.
        Const strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"

        Try
            Using sqcConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqcConn.Open()
                Using sqcCmd As New SqlClient.SqlCommand(strSQL, sqcConn)
                    sqcCmd.CommandTimeout = 15

                    Using sqaAdapter As New SqlClient.SqlDataAdapter(sqcCmd)
                        GetDataSet = New clsDsItemTax()
                        ' Naming the table "ItemTax" in Fill makes the rows go into the DataSet's
                        ' table of that name; Fill creates the table if the DataSet lacks one.
                        sqaAdapter.Fill(GetDataSet, "ItemTax")
                    End Using
                End Using
                sqcConn.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled DataSet object.  Accepts sort criteria.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As System.String) As clsDsItemTax

        ' This SQL has no WHERE clause, so the checked ORDER BY text follows directly after the
        ' table name.
        Const strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax] ORDER BY "
        ' The check runs outside the Try, so invalid sort text throws the unwrapped "Invalid sort
        ' criteria" exception.
        Dim strSQLsort As String = strSQL & CheckOrderBy(strOrderBy)

        Try
            Using sqcConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqcConn.Open()
                Using sqcCmd As New SqlClient.SqlCommand(strSQLsort, sqcConn)
                    sqcCmd.CommandTimeout = 15

                    Using sqaAdapter As New SqlClient.SqlDataAdapter(sqcCmd)
                        GetDataSetSort = New clsDsItemTax()
                        sqaAdapter.Fill(GetDataSetSort, "ItemTax")
                    End Using
                End Using
                sqcConn.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled DataSet object according to the specified search criteria.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemTax

        ' The list collects one condition per parameter; the conditions are joined with AND
        ' further down.
        Dim lstWhere As New System.Collections.Generic.List(Of System.String)

        ' The string is declared with Dim rather than Const because a WHERE clause may be appended
        ' to it.
        Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"

        Dim spRecord As SqlClient.SqlParameter

        Try
            ' An empty ParamArray skips the loop, leaves the WHERE clause off and returns every
            ' row. A Nothing element fails here inside the Try and comes back wrapped.
            For Each spRecord In aspParams

                ' The parameter name serves both as the SQL placeholder and, minus the '@', as the
                ' column name, so a name without '@' would produce SQL that cannot bind.
                If Not spRecord.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spRecord.ParameterName)

                ' For example, "@TaxID01" with value 5 becomes "[TaxID01] = @TaxID01". Trim
                ' removes '@' characters from both ends of the name, and the result goes into
                ' brackets unchecked.
                lstWhere.Add("[" & spRecord.ParameterName.Trim("@"c) & "] = " & spRecord.ParameterName)
            Next

            ' Join is the Visual Basic Strings.Join function. Two parameters named "@Code" and
            ' "@TaxID01" give " WHERE [Code] = @Code AND [TaxID01] = @TaxID01", so a row must
            ' match every parameter.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using sqcConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqcConn.Open()
                Using sqcCmd As New SqlClient.SqlCommand(strSQL, sqcConn)
                    sqcCmd.CommandTimeout = 15
                    ' The values are bound through the same parameter objects the caller passed
                    ' in, so only names, never values, reach the SQL text.
                    sqcCmd.Parameters.AddRange(aspParams)

                    Using sqaAdapter As New SqlClient.SqlDataAdapter(sqcCmd)
                        GetDataSet = New clsDsItemTax()
                        sqaAdapter.Fill(GetDataSet, "ItemTax")
                    End Using
                End Using
                sqcConn.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled DataSet object according to the specified search criteria.  Accepts sort criteria.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As System.String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemTax

        ' This method builds the same equality filter as the parameter-based GetDataSet and then
        ' adds a sort.
        Dim lstWhere As New System.Collections.Generic.List(Of System.String)

        Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"

        Dim spRecord As SqlClient.SqlParameter

        Try
            For Each spRecord In aspParams

                ' The leading '@' is required because the parameter name becomes both the
                ' placeholder and the column name.
                If Not spRecord.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spRecord.ParameterName)

                lstWhere.Add("[" & spRecord.ParameterName.Trim("@"c) & "] = " & spRecord.ParameterName)
            Next

            ' The conditions are AND-combined; with no parameters, the method returns all rows in
            ' the requested order.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Here the sort check sits inside the Try, so invalid sort text comes back wrapped in
            ' the "Error retrieving data" ApplicationException, with the check's exception as
            ' InnerException.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using sqcConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqcConn.Open()
                Using sqcCmd As New SqlClient.SqlCommand(strSQL, sqcConn)
                    sqcCmd.CommandTimeout = 15
                    ' The parameters are bound after the WHERE and ORDER BY text is complete.
                    sqcCmd.Parameters.AddRange(aspParams)

                    Using sqaAdapter As New SqlClient.SqlDataAdapter(sqcCmd)
                        GetDataSetSort = New clsDsItemTax()
                        sqaAdapter.Fill(GetDataSetSort, "ItemTax")
                    End Using
                End Using
                sqcConn.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled DataSet object according to the specified search criteria.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemTax

        ' The conditions here are the same as in the parameter-based GetDataSet, except that
        ' string values get LIKE instead of equality.
        Dim lstWhere As New System.Collections.Generic.List(Of System.String)

        Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"

        Dim spRecord As SqlClient.SqlParameter

        Try
            For Each spRecord In aspParams

                If Not spRecord.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spRecord.ParameterName)

                ' The choice rests on the runtime type of Value. For example, "@Description" set
                ' to "Sales%" gives "[Description] LIKE @Description", matching values starting
                ' with "Sales"; the caller supplies any % or _ wildcards.
                If TypeOf spRecord.Value Is System.String Then
                    lstWhere.Add("[" & spRecord.ParameterName.Trim("@"c) & "] LIKE " & spRecord.ParameterName)
                Else
                    ' Non-string values get an exact match. A Value of Nothing or DBNull also
                    ' falls here, because TypeOf is False for both.
                    lstWhere.Add("[" & spRecord.ParameterName.Trim("@"c) & "] = " & spRecord.ParameterName)
                End If
            Next

            ' The mixed LIKE and equality conditions are all combined with AND.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using sqcConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqcConn.Open()
                Using sqcCmd As New SqlClient.SqlCommand(strSQL, sqcConn)
                    sqcCmd.CommandTimeout = 15
                    ' The string patterns are bound as parameter values, so wildcard characters
                    ' act as patterns only inside LIKE.
                    sqcCmd.Parameters.AddRange(aspParams)

                    Using sqaAdapter As New SqlClient.SqlDataAdapter(sqcCmd)
                        GetDataSetLike = New clsDsItemTax()
                        sqaAdapter.Fill(GetDataSetLike, "ItemTax")
                    End Using
                End Using
                sqcConn.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled DataSet object according to the specified search criteria.  Accepts sort criteria.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As System.String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsItemTax

        ' This method combines the LIKE filtering of GetDataSetLike with a sort clause.
        Dim lstWhere As New System.Collections.Generic.List(Of System.String)

        Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"

        Dim spRecord As SqlClient.SqlParameter

        Try
            For Each spRecord In aspParams

                If Not spRecord.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spRecord.ParameterName)

                ' String values become LIKE conditions and all other values equality conditions,
                ' exactly as in GetDataSetLike.
                If TypeOf spRecord.Value Is System.String Then
                    lstWhere.Add("[" & spRecord.ParameterName.Trim("@"c) & "] LIKE " & spRecord.ParameterName)
                Else
                    lstWhere.Add("[" & spRecord.ParameterName.Trim("@"c) & "] = " & spRecord.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' The check runs inside the Try, so invalid sort text is rewrapped like any other
            ' retrieval error.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using sqcConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqcConn.Open()
                Using sqcCmd As New SqlClient.SqlCommand(strSQL, sqcConn)
                    sqcCmd.CommandTimeout = 15
                    ' The parameter names in the SQL must match these objects' names, and the loop
                    ' above already guarantees that.
                    sqcCmd.Parameters.AddRange(aspParams)

                    Using sqaAdapter As New SqlClient.SqlDataAdapter(sqcCmd)
                        GetDataSetLikeSort = New clsDsItemTax()
                        sqaAdapter.Fill(GetDataSetLikeSort, "ItemTax")
                    End Using
                End Using
                sqcConn.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled DataSet object.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As System.Int32) As clsDsItemTax

        ' The query matches GetDataTable's, but here the result is filled into the DataSet's
        ' "ItemTax" table instead of a standalone DataTable.
        Const strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax] WHERE [ID] = @ID"

        Try
            Using sqcConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqcConn.Open()
                Using sqcCmd As New SqlClient.SqlCommand(strSQL, sqcConn)
                    sqcCmd.CommandTimeout = 15

                    ' The ID is bound as an Int32 parameter, never formatted into the SQL text.
                    sqcCmd.Parameters.AddWithValue("@ID", intID)

                    Using sqaAdapter As New SqlClient.SqlDataAdapter(sqcCmd)
                        GetDataSet = New clsDsItemTax()
                        ' An ID with no row leaves the "ItemTax" table empty; the method does not
                        ' throw for it.
                        sqaAdapter.Fill(GetDataSet, "ItemTax")
                    End Using
                End Using
                sqcConn.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filled DataSet object.  Accepts sort criteria.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As System.String, ByVal intID As System.Int32) As clsDsItemTax

        ' The constant ends in "ORDER BY " so the validated sort text can be appended directly.
        Const strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax] WHERE [ID] = @ID ORDER BY "
        ' The check happens before the Try, so invalid sort text is not wrapped with the
        ' table-specific message.
        Dim strSQLsort As String = strSQL & CheckOrderBy(strOrderBy)

        Try
            Using sqcConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqcConn.Open()
                Using sqcCmd As New SqlClient.SqlCommand(strSQLsort, sqcConn)
                    sqcCmd.CommandTimeout = 15

                    ' Sorting applies only to the rows matching this ID.
                    sqcCmd.Parameters.AddWithValue("@ID", intID)

                    Using sqaAdapter As New SqlClient.SqlDataAdapter(sqcCmd)
                        GetDataSetSort = New clsDsItemTax()
                        sqaAdapter.Fill(GetDataSetSort, "ItemTax")
                    End Using
                End Using
                sqcConn.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a DataSet containing exactly one record
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As System.Int32) As clsDsItemTax

        ' The query is the same single-ID SELECT used by GetDataTable and GetDataSet(intID).
        Const strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax] WHERE [ID] = @ID"

        Try
            Using sqcConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqcConn.Open()
                Using sqcCmd As New SqlClient.SqlCommand(strSQL, sqcConn)
                    sqcCmd.CommandTimeout = 15

                    sqcCmd.Parameters.AddWithValue("@ID", intID)

                    Using sqaAdapter As New SqlClient.SqlDataAdapter(sqcCmd)
                        ' The DataSet is created inside the adapter block so that the return value
                        ' is set only once the adapter exists.
                        GetRecord = New clsDsItemTax()

                        ' The row count is not checked here: the table holds whatever rows match
                        ' the ID, and none for an unknown ID.
                        sqaAdapter.Fill(GetRecord, "ItemTax")
                    End Using
                End Using
                sqcConn.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As System.Exception
            ' The failure message names GetRecord, and the original exception is kept as
            ' InnerException.
            Throw New System.ApplicationException("clsDbItemTax.GetRecord: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

#End Region

End Class
