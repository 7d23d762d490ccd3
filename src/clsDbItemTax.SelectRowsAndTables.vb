Partial Friend NotInheritable Class clsDbItemTax
    ''' <summary>
    '''   Gets a single data row from table "ItemTax".
    ''' </summary>
    ''' <returns>Data row from table "ItemTax"</returns>
    Friend Shared Function GetDataRow() As clsDrItemTax
        ' With no filter the query has no ORDER BY, so which row comes back when the table holds
        ' several is up to the server. Nothing is returned when the table is empty.
        Dim drReturn As clsDrItemTax = Nothing

        Try
            '** Define SQL statement
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], " & _
                                                    "[Code], [DBTimeStamp] " & _
                                           "FROM [ItemTax]"

            ''* Initialize connection
            Using cnSQL As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSQL.Open()

                ''* Create data adapter
                Using cmdSQL As New SqlClient.SqlCommand(strSQL, cnSQL)
                    ' Fifteen seconds instead of the default thirty. A query that runs longer
                    ' fails with a SqlException, which the catch below wraps.
                    cmdSQL.CommandTimeout = 15

                    Using daSQL As New SqlClient.SqlDataAdapter(cmdSQL)
                        ''* Fill data table
                        Using dtReturn As New clsDtItemTax
                            ' Fill matches result columns to table columns by name, so the select
                            ' list above and the columns of clsDtItemTax must keep the same names.
                            daSQL.Fill(dtReturn)

                            ''* Get first data row, if one exists
                            If (dtReturn.Rows.Count > 0) Then
                                ' The cast holds only as long as clsDtItemTax creates its rows as
                                ' clsDrItemTax.
                                drReturn = CType(dtReturn.Rows(0), clsDrItemTax)
                            End If
                        End Using
                    End Using
                End Using

                cnSQL.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is passed on unchanged, so callers see the abort itself rather than
            ' an ApplicationException.
            Throw

        Catch ex As Exception
            ' Every other failure reaches the caller as an ApplicationException with the original
            ' kept as the inner exception. This includes a refused connection, a timeout or a bad
            ' column name.
            Throw New ApplicationException("clsDbItemTax.GetDataRow: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        ''* Return value
        Return drReturn
    End Function

    ''' <summary>
    '''   Gets a single data row from table "ItemTax" as specified by the given parameters.
    ''' </summary>
    ''' <returns>Data row from table "ItemTax"</returns>
    ''' <remarks>
    '''   This function builds the WHERE clause of the SQL statement from the parameters
    '''   passed in by the caller.
    '''   <para>Each parameter name passed in MUST correspond to a field name within the table,
    '''   and begin with a leading "@" character. For example, passing a parameter with the
    '''   name "@ID" builds "[ID] = @ID" within the WHERE clause. If multiple parameters
    '''   are passed in, they are combined with "AND".</para></remarks>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrItemTax
        ' Filters with "=" on every parameter. With no parameters this behaves like the overload
        ' without arguments and returns the first row of the whole table.
        Dim drReturn As clsDrItemTax = Nothing

        ' The parameter checks below are inside this Try, so their exceptions also pass through
        ' the generic catch.
        Try
            '** Define SQL statement
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], " & _
                                                    "[Code], [DBTimeStamp] " & _
                                           "FROM [ItemTax]"

            '** Assemble WHERE clause. Parameter name must match with field name.
            For Each pr As SqlClient.SqlParameter In aspParams
                '** Parameter name begin with '@'?
                If (Not pr.ParameterName.StartsWith("@")) Then
                    ' The caller receives this wrapped in a second ApplicationException by the
                    ' generic catch below.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pr.ParameterName)
                Else
                    ' Trim removes every leading and trailing "@", so "@ID" gives "[ID] = @ID". A
                    ' name that matches no column only fails when the server runs the query.
                    astrWhere.Add("[" & pr.ParameterName.Trim("@"c) & "] = " & pr.ParameterName)
                End If
            Next pr

            '** Add WHERE clause to SQL statement
            If (astrWhere.Count > 0) Then
                ' Example: parameters "@Code" and "@HQID" give " WHERE [Code] = @Code AND [HQID] =
                ' @HQID".
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            ''* Initialize connection
            Using cnSQL As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSQL.Open()

                ''* Create data adapter
                Using cmdSQL As New SqlClient.SqlCommand(strSQL, cnSQL)
                    cmdSQL.CommandTimeout = 15
                    ' A SqlParameter can belong to only one parameter collection. The caller must
                    ' therefore create new parameter objects for each call rather than passing the
                    ' same ones again.
                    cmdSQL.Parameters.AddRange(aspParams)

                    Using daSQL As New SqlClient.SqlDataAdapter(cmdSQL)
                        ''* Fill data table
                        Using dtReturn As New clsDtItemTax
                            daSQL.Fill(dtReturn)

                            ''* Get first data row, if one exists
                            If (dtReturn.Rows.Count > 0) Then
                                drReturn = CType(dtReturn.Rows(0), clsDrItemTax)
                            End If
                        End Using
                    End Using
                End Using

                cnSQL.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataRow: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        ''* Return value
        Return drReturn
    End Function

    ''' <summary>
    '''   Gets a single data row from table "ItemTax" as specified by the given parameters.
    ''' </summary>
    ''' <returns>Data row from table "ItemTax"</returns>
    ''' <remarks>
    '''   This function builds the WHERE clause of the SQL statement from the parameters
    '''   passed in by the caller.
    '''   <para>Each parameter name passed in MUST correspond to a field name within the table,
    '''   and begin with a leading "@" character. For example, passing a parameter with the
    '''   name "@ID" builds "[ID] = @ID" within the WHERE clause. If multiple parameters
    '''   are passed in, they are combined with "AND".</para>
    '''   <para>With this function, each string parameter passed in uses the operator "LIKE" instead of "=".</para></remarks>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrItemTax
        ' Same as the filtered GetDataRow, except that parameters whose value is a String are
        ' matched with LIKE.
        Dim drReturn As clsDrItemTax = Nothing

        Try
            '** Define SQL statement
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], " & _
                                                    "[Code], [DBTimeStamp] " & _
                                           "FROM [ItemTax]"

            '** Assemble WHERE clause. Parameter name must match with field name.
            For Each pr As SqlClient.SqlParameter In aspParams
                '** Parameter name begin with '@'?
                If (Not pr.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pr.ParameterName)
                Else
                    ' The caller puts the wildcards "%" and "_" into the value itself, e.g.
                    ' "GST%". A value without wildcards must match the whole field. Nothing or
                    ' DBNull.Value is not a String and falls to "=", which matches no row under
                    ' the default ANSI_NULLS setting.
                    If TypeOf pr.Value Is String Then
                        astrWhere.Add("[" & pr.ParameterName.Trim("@"c) & "] LIKE " & pr.ParameterName)
                    Else
                        astrWhere.Add("[" & pr.ParameterName.Trim("@"c) & "] = " & pr.ParameterName)
                    End If
                End If
            Next pr

            '** Add WHERE clause to SQL statement
            If (astrWhere.Count > 0) Then
                ' Example: "@Description" holding "%Tax%" and "@ID" holding 5 give " WHERE
                ' [Description] LIKE @Description AND [ID] = @ID".
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            ''* Initialize connection
            Using cnSQL As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSQL.Open()

                ''* Create data adapter
                Using cmdSQL As New SqlClient.SqlCommand(strSQL, cnSQL)
                    cmdSQL.CommandTimeout = 15
                    cmdSQL.Parameters.AddRange(aspParams)

                    Using daSQL As New SqlClient.SqlDataAdapter(cmdSQL)
                        ''* Fill data table
                        Using dtReturn As New clsDtItemTax
                            daSQL.Fill(dtReturn)

                            ''* Get first data row, if one exists
                            If (dtReturn.Rows.Count > 0) Then
                                drReturn = CType(dtReturn.Rows(0), clsDrItemTax)
                            End If
                        End Using
                    End Using
                End Using

                cnSQL.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataRow: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        ''* Return value
        Return drReturn
    End Function

    ''' <summary>
    '''   Gets a single data row from table "ItemTax", as
    '''   specified by the parameters.
    ''' </summary>
    ''' <returns>Data row from table "ItemTax"</returns>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrItemTax
        ' Returns Nothing when no row has this ID. If several rows match, only the first is kept.
        Dim drReturn As clsDrItemTax = Nothing

        Try
            '** Define SQL statement
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], " & _
                                                    "[Code], [DBTimeStamp] " & _
                                           "FROM [ItemTax] " & _
                                           "WHERE [ID] = @ID"

            ''* Initialize connection
            Using cnSQL As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSQL.Open()

                ''* Create data adapter
                Using cmdSQL As New SqlClient.SqlCommand(strSQL, cnSQL)
                    cmdSQL.CommandTimeout = 15
                    ' AddWithValue infers an Int parameter from the Integer argument.
                    cmdSQL.Parameters.AddWithValue("@ID", intID)

                    Using daSQL As New SqlClient.SqlDataAdapter(cmdSQL)
                        ''* Fill data table
                        Using dtReturn As New clsDtItemTax
                            daSQL.Fill(dtReturn)

                            ''* Get first data row, if one exists
                            If (dtReturn.Rows.Count > 0) Then
                                drReturn = CType(dtReturn.Rows(0), clsDrItemTax)
                            End If
                        End Using
                    End Using
                End Using

                cnSQL.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataRow: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        ''* Return value
        Return drReturn
    End Function

    ''' <summary>
    '''   Gets multiple data rows from table "ItemTax".
    ''' </summary>
    ''' <returns>Data rows from table "ItemTax"</returns>
    Friend Shared Function GetDataTable() As clsDtItemTax
        ' Only assigned inside the Try. Every failure path there throws, so it is never returned
        ' unassigned.
        Dim dtReturn As clsDtItemTax

        Try
            '** Define SQL statement
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], " & _
                                                    "[Code], [DBTimeStamp] " & _
                                           "FROM [ItemTax]"

            ''* Initialize connection
            Using cnSQL As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSQL.Open()

                ''* Create data adapter
                Using cmdSQL As New SqlClient.SqlCommand(strSQL, cnSQL)
                    cmdSQL.CommandTimeout = 15

                    Using daSQL As New SqlClient.SqlDataAdapter(cmdSQL)
                        ''* Fill data table
                        dtReturn = New clsDtItemTax
                        ' The result is an empty table, not Nothing, when no row is found.
                        daSQL.Fill(dtReturn)
                    End Using
                End Using

                cnSQL.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        ''* Return value
        Return dtReturn
    End Function

    ''' <summary>
    '''   Gets multiple data rows from table "ItemTax".
    ''' </summary>
    ''' <param name="strOrderBy">Comma-separated list of fields that the data should be returned sorted by</param>
    ''' <returns>Data rows from table "ItemTax"</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtItemTax
        ' Sorting is done by the server through the ORDER BY text, not on the filled table.
        Dim dtReturn As clsDtItemTax

        Try
            '** Only field names, brackets, commas and sort directions are allowed in ORDER BY
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' Thrown inside the Try, so it reaches the caller wrapped by the generic catch.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            '** Define SQL statement
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], " & _
                                                    "[Code], [DBTimeStamp] " & _
                                           "FROM [ItemTax] " & _
                                           "ORDER BY " & strOrderBy

            ''* Initialize connection
            Using cnSQL As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSQL.Open()

                ''* Create data adapter
                Using cmdSQL As New SqlClient.SqlCommand(strSQL, cnSQL)
                    cmdSQL.CommandTimeout = 15

                    Using daSQL As New SqlClient.SqlDataAdapter(cmdSQL)
                        ''* Fill data table
                        dtReturn = New clsDtItemTax
                        daSQL.Fill(dtReturn)
                    End Using
                End Using

                cnSQL.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        ''* Return value
        Return dtReturn
    End Function

    ''' <summary>
    '''   Gets multiple data rows from table "ItemTax" as
    '''   specified by the given parameters.
    ''' </summary>
    ''' <returns>Data row from table "ItemTax"</returns>
    ''' <remarks>
    '''   This function builds the WHERE clause of the SQL statement from the parameters
    '''   passed in by the caller.
    '''   <para>Each parameter name passed in MUST correspond to a field name within the table,
    '''   and begin with a leading "@" character. For example, passing a parameter with the
    '''   name "@ID" builds "[ID] = @ID" within the WHERE clause. If multiple parameters
    '''   are passed in, they are combined with "AND".</para></remarks>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtItemTax
        ' Like the filtered GetDataRow, but keeps every matching row. With no parameters the whole
        ' table comes back.
        Dim dtReturn As clsDtItemTax

        Try
            '** Define SQL statement
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], " & _
                                                    "[Code], [DBTimeStamp] " & _
                                           "FROM [ItemTax]"

            '** Assemble WHERE clause. Parameter name must match with field name.
            For Each pr As SqlClient.SqlParameter In aspParams
                '** Parameter name begin with '@'?
                If (Not pr.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pr.ParameterName)
                Else
                    astrWhere.Add("[" & pr.ParameterName.Trim("@"c) & "] = " & pr.ParameterName)
                End If
            Next pr

            '** Add WHERE clause to SQL statement
            If (astrWhere.Count > 0) Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            ''* Initialize connection
            Using cnSQL As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSQL.Open()

                ''* Create data adapter
                Using cmdSQL As New SqlClient.SqlCommand(strSQL, cnSQL)
                    cmdSQL.CommandTimeout = 15
                    ' These parameter objects now belong to this command's collection and cannot
                    ' be reused in another call.
                    cmdSQL.Parameters.AddRange(aspParams)

                    Using daSQL As New SqlClient.SqlDataAdapter(cmdSQL)
                        ''* Fill data table
                        dtReturn = New clsDtItemTax
                        daSQL.Fill(dtReturn)
                    End Using
                End Using

                cnSQL.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        ''* Return value
        Return dtReturn
    End Function

    ''' <summary>
    '''   Gets multiple data rows from table "ItemTax" as
    '''   specified by the given parameters.
    ''' </summary>
    ''' <param name="strOrderBy">Comma-separated list of fields that the data should be returned sorted by</param>
    ''' <returns>Data row from table "ItemTax"</returns>
    ''' <remarks>
    '''   This function builds the WHERE clause of the SQL statement from the parameters
    '''   passed in by the caller.
    '''   <para>Each parameter name passed in MUST correspond to a field name within the table,
    '''   and begin with a leading "@" character. For example, passing a parameter with the
    '''   name "@ID" builds "[ID] = @ID" within the WHERE clause. If multiple parameters
    '''   are passed in, they are combined with "AND".</para></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtItemTax
        ' Same filtering as the parameter overload of GetDataTable, then sorted by strOrderBy.
        Dim dtReturn As clsDtItemTax

        Try
            '** Define SQL statement
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], " & _
                                                    "[Code], [DBTimeStamp] " & _
                                           "FROM [ItemTax]"

            '** Assemble WHERE clause. Parameter name must match with field name.
            For Each pr As SqlClient.SqlParameter In aspParams
                '** Parameter name begin with '@'?
                If (Not pr.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pr.ParameterName)
                Else
                    astrWhere.Add("[" & pr.ParameterName.Trim("@"c) & "] = " & pr.ParameterName)
                End If
            Next pr

            '** Add WHERE clause to SQL statement
            If (astrWhere.Count > 0) Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            '** Only field names, brackets, commas and sort directions are allowed in ORDER BY
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' The check runs after the WHERE clause is built but before any connection is
                ' opened, so a rejected sort never reaches the database. ORDER BY is appended last
                ' because SQL requires it after WHERE.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            '** Add ORDER BY clause
            strSQL &= " ORDER BY " & strOrderBy

            ''* Initialize connection
            Using cnSQL As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSQL.Open()

                ''* Create data adapter
                Using cmdSQL As New SqlClient.SqlCommand(strSQL, cnSQL)
                    cmdSQL.CommandTimeout = 15
                    cmdSQL.Parameters.AddRange(aspParams)

                    Using daSQL As New SqlClient.SqlDataAdapter(cmdSQL)
                        ''* Fill data table
                        dtReturn = New clsDtItemTax
                        daSQL.Fill(dtReturn)
                    End Using
                End Using

                cnSQL.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        ''* Return value
        Return dtReturn
    End Function

    ''' <summary>
    '''   Gets multiple data rows from table "ItemTax" as
    '''   specified by the given parameters.
    ''' </summary>
    ''' <returns>Data row from table "ItemTax"</returns>
    ''' <remarks>
    '''   This function builds the WHERE clause of the SQL statement from the parameters
    '''   passed in by the caller.
    '''   <para>Each parameter name passed in MUST correspond to a field name within the table,
    '''   and begin with a leading "@" character. For example, passing a parameter with the
    '''   name "@ID" builds "[ID] = @ID" within the WHERE clause. If multiple parameters
    '''   are passed in, they are combined with "AND".</para>
    ''' </remarks>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtItemTax
        ' Like GetDataTable with parameters, but string values are compared with LIKE; non-string
        ' values still use "=".
        Dim dtReturn As clsDtItemTax

        Try
            '** Define SQL statement
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], " & _
                                                    "[Code], [DBTimeStamp] " & _
                                           "FROM [ItemTax]"

            '** Assemble WHERE clause. Parameter name must match with field name.
            For Each pr As SqlClient.SqlParameter In aspParams
                '** Parameter name begin with '@'?
                If (Not pr.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pr.ParameterName)
                Else
                    ' The choice follows the runtime type of Value, not SqlDbType. A parameter
                    ' declared as text whose Value is not a String still gets "=".
                    If TypeOf pr.Value Is String Then
                        astrWhere.Add("[" & pr.ParameterName.Trim("@"c) & "] LIKE " & pr.ParameterName)
                    Else
                        astrWhere.Add("[" & pr.ParameterName.Trim("@"c) & "] = " & pr.ParameterName)
                    End If
                End If
            Next pr

            '** Add WHERE clause to SQL statement
            If (astrWhere.Count > 0) Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            ''* Initialize connection
            Using cnSQL As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSQL.Open()

                ''* Create data adapter
                Using cmdSQL As New SqlClient.SqlCommand(strSQL, cnSQL)
                    cmdSQL.CommandTimeout = 15
                    cmdSQL.Parameters.AddRange(aspParams)

                    Using daSQL As New SqlClient.SqlDataAdapter(cmdSQL)
                        ''* Fill data table
                        dtReturn = New clsDtItemTax
                        daSQL.Fill(dtReturn)
                    End Using
                End Using

                cnSQL.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        ''* Return value
        Return dtReturn
    End Function

    ''' <summary>
    '''   Gets multiple data rows from table "ItemTax" as
    '''   specified by the given parameters.
    ''' </summary>
    ''' <param name="strOrderBy">Comma-separated list of fields that the data should be returned sorted by</param>
    ''' <returns>Data row from table "ItemTax"</returns>
    ''' <remarks>
    '''   This function builds the WHERE clause of the SQL statement from the parameters
    '''   passed in by the caller.
    '''   <para>Each parameter name passed in MUST correspond to a field name within the table,
    '''   and begin with a leading "@" character. For example, passing a parameter with the
    '''   name "@ID" builds "[ID] = @ID" within the WHERE clause. If multiple parameters
    '''   are passed in, they are combined with "AND".</para>
    ''' </remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtItemTax
        ' Combines the LIKE filtering of GetDataTableLike with the ORDER BY check of
        ' GetDataTableSort.
        Dim dtReturn As clsDtItemTax

        Try
            '** Define SQL statement
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], " & _
                                                    "[Code], [DBTimeStamp] " & _
                                           "FROM [ItemTax]"

            '** Assemble WHERE clause. Parameter name must match with field name.
            For Each pr As SqlClient.SqlParameter In aspParams
                '** Parameter name begin with '@'?
                If (Not pr.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pr.ParameterName)
                Else
                    If TypeOf pr.Value Is String Then
                        astrWhere.Add("[" & pr.ParameterName.Trim("@"c) & "] LIKE " & pr.ParameterName)
                    Else
                        astrWhere.Add("[" & pr.ParameterName.Trim("@"c) & "] = " & pr.ParameterName)
                    End If
                End If
            Next pr

            '** Add WHERE clause to SQL statement
            If (astrWhere.Count > 0) Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            '** Only field names, brackets, commas and sort directions are allowed in ORDER BY
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' Same rule as in GetDataTableSort: only word characters, brackets, whitespace,
                ' commas and dots, and at least one character.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            '** Add ORDER BY clause
            strSQL &= " ORDER BY " & strOrderBy

            ''* Initialize connection
            Using cnSQL As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnSQL.Open()

                ''* Create data adapter
                Using cmdSQL As New SqlClient.SqlCommand(strSQL, cnSQL)
                    cmdSQL.CommandTimeout = 15
                    ' As with the other filtered methods, each call needs its own parameter
                    ' objects.
                    cmdSQL.Parameters.AddRange(aspParams)

                    Using daSQL As New SqlClient.SqlDataAdapter(cmdSQL)
                        ''* Fill data table
                        dtReturn = New clsDtItemTax
                        daSQL.Fill(dtReturn)
                    End Using
                End Using

                cnSQL.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

        ''* Return value
        Return dtReturn
    End Function

End Class
