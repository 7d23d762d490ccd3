' Shared data-access routines for the MRS_Config key/value table, whose columns are Property and
' Value. Most operations come in up to three overloads: one opens its own connection from
' Settings.RmsConnectionString, one runs on a connection the caller has already opened, and one
' also enlists the caller's transaction. The overloads that take SqlParameter arrays build their
' SET or WHERE clauses from the parameter names, so each name must be "@" followed by a real
' column name. Reads fill a typed clsDtMRS_Config and return either the whole table or its first
' row. Every failure except a thread abort is rethrown as an ApplicationException that carries the
' method name and the original exception as InnerException.
Partial Friend NotInheritable Class clsDbMRS_Config

#Region "Insert Methods"

#Region "Insert"

    ''' <summary>
    ''' Opens a fresh connection for this one statement, so the insert commits on its own. Whether a
    ''' duplicate Property is rejected depends on the table's constraints, not on this code.
    ''' </summary>
    Friend Shared Sub Insert(ByVal strProperty As String, ByVal strValue As String)

        Try
            Dim strSQL As String = "INSERT INTO [MRS_Config] ([Property], [Value]) VALUES (@Property, @Value)"

            ' The Using block disposes the connection even when the command throws. The explicit
            ' Close below is reached only on success.
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSQL, cn)
                    ' The timeout is in seconds. A slower statement raises a SqlException, which
                    ' the general catch below wraps.
                    cmd.CommandTimeout = 15
                    cmd.Parameters.Add("@Property", SqlDbType.VarChar).Value = strProperty
                    cmd.Parameters.Add("@Value", SqlDbType.VarChar).Value = strValue
                    cmd.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A ThreadAbortException is caught first and rethrown unchanged, so the catch-all
            ' below does not hide an abort inside an ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other error reaches callers as a single exception type, with the SQL error
            ' kept as InnerException.
            Throw New ApplicationException("clsDbMRS_Config.Insert: Error inserting record to table ""MRS_Config"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The caller must pass a connection that is already open and remains its owner; this method
    ''' never opens, closes or disposes it. If a local transaction is pending on that connection,
    ''' SqlClient rejects a command that carries no transaction, so use the transaction overload in
    ''' that case.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal strProperty As String, ByVal strValue As String)

        Try
            Dim strSQL As String = "INSERT INTO [MRS_Config] ([Property], [Value]) VALUES (@Property, @Value)"

            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@Property", SqlDbType.VarChar).Value = strProperty
                cmd.Parameters.Add("@Value", SqlDbType.VarChar).Value = strValue
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_Config.Insert: Error inserting record to table ""MRS_Config"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The transaction must belong to scConnection. The new row becomes permanent only when the
    ''' caller commits, and a rollback removes it.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal strProperty As String, ByVal strValue As String)

        Try
            Dim strSQL As String = "INSERT INTO [MRS_Config] ([Property], [Value]) VALUES (@Property, @Value)"

            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@Property", SqlDbType.VarChar).Value = strProperty
                cmd.Parameters.Add("@Value", SqlDbType.VarChar).Value = strValue
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_Config.Insert: Error inserting record to table ""MRS_Config"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#End Region

#Region "Update Methods"

#Region "Update"

    ''' <summary>
    ''' Sets Value on every row whose Property matches. The affected-row count from ExecuteNonQuery
    ''' is discarded, so a missing key does nothing and raises no error.
    ''' </summary>
    Friend Shared Sub Update(ByVal strProperty As String, ByVal strValue As String)

        Try

            Dim strSQL As String = "UPDATE [MRS_Config] SET [Value] = @Value WHERE [Property] = @Property"

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.Add("@Property", SqlDbType.VarChar).Value = strProperty
                    cmd.Parameters.Add("@Value", SqlDbType.VarChar).Value = strValue
                    cmd.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_Config.Update: Error updating record in table ""MRS_Config"": " & ex.Message, ex)
        End Try

    End Sub

    Friend Shared Sub Update(ByVal strProperty As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim lstParameters As New List(Of String)

        Try

            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The name check runs before any connection is opened, so a bad name fails without
                ' touching the database. Its ApplicationException is caught below and wrapped a
                ' second time.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The column inside the brackets is the parameter name with its leading "@"
                ' characters removed, so every name must match a column exactly.
                lstParameters.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Example: parameters @Value and @Property produce "UPDATE [MRS_Config] SET [Value] =
            ' @Value, [Property] = @Property WHERE [Property] = @CurrentProperty".
            Dim strSQL As String = "UPDATE [MRS_Config] SET " _
             & String.Join(", ", lstParameters.ToArray) _
             & " WHERE [Property] = @CurrentProperty"

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    ' The current key is bound under a separate name, so the caller can use
                    ' @Property to write a new key value without clashing with the filter.
                    cmd.Parameters.Add("@CurrentProperty", SqlDbType.VarChar).Value = strProperty
                    ' The caller's own parameter objects are added. SqlClient refuses to add a
                    ' parameter that another command's collection already holds, so these
                    ' instances cannot be passed to a second call while that command still holds
                    ' them.
                    cmd.Parameters.AddRange(aspParams)
                    cmd.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_Config.Update: Error updating record in table ""MRS_Config"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same single-value update as above, but on the caller's open connection, which this method
    ''' leaves open.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal strProperty As String, ByVal strValue As String)

        Try

            Dim strSQL As String = "UPDATE [MRS_Config] SET [Value] = @Value WHERE [Property] = @Property"

            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@Property", SqlDbType.VarChar).Value = strProperty
                cmd.Parameters.Add("@Value", SqlDbType.VarChar).Value = strValue
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_Config.Update: Error updating record in table ""MRS_Config"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Dynamic-column update on the caller's open connection. The clause building and name rules
    ''' match the self-connecting overload.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal strProperty As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim lstParameters As New List(Of String)

        Try

            ' All names are checked before the statement runs; one bad name aborts the whole
            ' update.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstParameters.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = "UPDATE [MRS_Config] SET " _
             & String.Join(", ", lstParameters.ToArray) _
             & " WHERE [Property] = @CurrentProperty"

            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@CurrentProperty", SqlDbType.VarChar).Value = strProperty
                cmd.Parameters.AddRange(aspParams)
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_Config.Update: Error updating record in table ""MRS_Config"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs inside the caller's transaction on its connection, so the change follows that
    ''' transaction's commit or rollback.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal strProperty As String, ByVal strValue As String)

        Try

            Dim strSQL As String = "UPDATE [MRS_Config] SET [Value] = @Value WHERE [Property] = @Property"

            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@Property", SqlDbType.VarChar).Value = strProperty
                cmd.Parameters.Add("@Value", SqlDbType.VarChar).Value = strValue
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_Config.Update: Error updating record in table ""MRS_Config"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Dynamic-column update enlisted in the caller's transaction. The SET list is built from the
    ''' parameter names in the order given.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal strProperty As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim lstParameters As New List(Of String)

        Try

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstParameters.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = "UPDATE [MRS_Config] SET " _
             & String.Join(", ", lstParameters.ToArray) _
             & " WHERE [Property] = @CurrentProperty"

            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@CurrentProperty", SqlDbType.VarChar).Value = strProperty
                cmd.Parameters.AddRange(aspParams)
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_Config.Update: Error updating record in table ""MRS_Config"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#End Region

#Region "Retrieve Methods"

#Region "Rows"

    ''' <summary>
    ''' Unfiltered read that keeps only the first row returned. With no ORDER BY, which row comes
    ''' first is up to the server. Returns Nothing when the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrMRS_Config

        Dim drResult As clsDrMRS_Config = Nothing

        Try

            Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Using dt As New clsDtMRS_Config
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' The cast relies on the typed table producing clsDrMRS_Config
                                ' rows when the adapter fills it.
                                drResult = CType(dt.Rows(0), clsDrMRS_Config)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_Config.GetDataRow: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
        End Try

        Return drResult

    End Function

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrMRS_Config

        Dim drResult As clsDrMRS_Config = Nothing

        Try

            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes "@" from both ends of the name, while the update methods use
                ' TrimStart; names that do not end in "@" give the same column either way.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                ' Join here is Microsoft.VisualBasic's Strings.Join, which places the separator
                ' between the array elements.
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Using dt As New clsDtMRS_Config
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                drResult = CType(dt.Rows(0), clsDrMRS_Config)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_Config.GetDataRow: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
        End Try

        Return drResult

    End Function

    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrMRS_Config

        Dim drResult As clsDrMRS_Config = Nothing

        Try

            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The test looks at the runtime type of the value, so Nothing, DBNull and
                ' non-string values take the "=" branch.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Using dt As New clsDtMRS_Config
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                drResult = CType(dt.Rows(0), clsDrMRS_Config)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_Config.GetDataRow: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
        End Try

        Return drResult

    End Function

    ''' <summary>
    ''' Exact key lookup that returns Nothing when no row matches. AddWithValue infers the parameter
    ''' type from the .NET String as NVarChar, unlike the explicit VarChar parameters in the insert
    ''' and update methods.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal strProperty As String) As clsDrMRS_Config

        Dim drResult As clsDrMRS_Config = Nothing

        Try

            Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config] WHERE [Property] = @Property"

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddWithValue("@Property", strProperty)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Using dt As New clsDtMRS_Config
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                drResult = CType(dt.Rows(0), clsDrMRS_Config)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_Config.GetDataRow: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
        End Try

        Return drResult

    End Function

#End Region

#Region "Tables"

    ''' <summary>
    ''' The table is created inside the Try and any failure is rethrown, so a normal return always
    ''' gives a table, possibly with zero rows. The caller owns the table and is responsible for
    ''' disposing it.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtMRS_Config

        Dim dt As clsDtMRS_Config = Nothing

        Try

            Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config]"

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        dt = New clsDtMRS_Config
                        ' Fill adds one row per record to the typed table. The table is not
                        ' wrapped in Using here because it is returned.
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' strOrderBy is appended to the SQL as raw text, so the pattern admits only comma-separated
    ''' column names, bare or bracketed and optionally dot-qualified, each optionally followed by
    ''' ASC or DESC in any case. For example, "[Property] DESC, Value" passes, but "Value;" or
    ''' "Value -- x" fails.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtMRS_Config

        Dim dt As clsDtMRS_Config = Nothing

        Try

            ' A Nothing argument is tested as an empty string, so the regex never receives a null
            ' input.
            If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                ' This exception is thrown inside the Try, so the general catch below wraps it in
                ' another ApplicationException.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' The ORDER BY clause is built only after the pattern check has passed.
            Dim strSQL As String = "SELECT [Property], [Value] FROM [MRS_Config] ORDER BY " & strOrderBy

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        dt = New clsDtMRS_Config
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

#End Region

#End Region

End Class
