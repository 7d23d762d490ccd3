' Wraps reads and writes of the Category table in shared methods. Each method builds a fixed or
' parameter-driven SQL statement, runs it with a 15-second timeout, and turns any failure except a
' thread abort into an ApplicationException naming the method and table. Each operation comes in
' up to three forms: one opens and closes its own connection from Settings.RmsConnectionString,
' one runs on a connection the caller has already opened and keeps owning, and one also enlists in
' the caller's transaction so several writes commit or roll back together. The ParamArray
' overloads turn each parameter name into a bracketed column name, so a name minus its leading '@'
' must match a Category column. GetDataRow fills the typed table clsDtCategory and hands back only
' its first row.
Partial Friend NotInheritable Class clsDbCategory

#Region " Insert Methods "

#Region " Insert(Integer, Integer, String, String) As Integer "

    ''' <summary>
    ''' Inserts one Category row on its own connection and returns the ID the server generated for
    ''' it; ID is left out of the column list so the server supplies it.
    ''' </summary>
    Friend Shared Function Insert(ByVal intHQID As Integer, _
                                  ByVal intDepartmentID As Integer, _
                                  ByVal strName As String, _
                                  ByVal strCode As String) As Integer
        ' Connection opening sits inside the Try as well, so open failures and query failures both
        ' come out as the wrapped ApplicationException below.
        Try
            Dim strSQL As String = "INSERT INTO [Category] ([HQID], [DepartmentID], [Name], [Code]) VALUES (@HQID, @DepartmentID, @Name, @Code)"

            ' The insert and the identity query must share this one connection, because the
            ' identity lookup is tied to the session; the Using block disposes it even when a
            ' statement throws.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' CommandTimeout is in seconds, so a statement still running after 15 seconds
                    ' is cancelled and fails with a SqlException, which the Catch below wraps.
                    scmCommand.CommandTimeout = 15

                    ' Values travel as typed parameters rather than being pasted into the SQL
                    ' text, so quotes or other characters in the name or code cannot change the
                    ' statement.
                    scmCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    scmCommand.Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                    ' No size is given for the NVarChar parameters, so SqlClient sizes them from
                    ' the value; a Nothing string leaves the parameter with no value, which the
                    ' server reports as a missing parameter rather than storing NULL.
                    scmCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    scmCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                    scmCommand.ExecuteNonQuery()
                End Using

                ' Runs as a second command on the same open connection straight after the insert,
                ' because @@Identity returns the last identity value generated in that session; a
                ' different connection would not see this insert.
                Using sccCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                    sccCommand.CommandTimeout = 15

                    ' ExecuteScalar returns the first column of the first row as Object and CInt
                    ' converts it, so a returned 42 becomes the Integer 42; a NULL result makes
                    ' CInt throw, and that error ends up wrapped below.
                    Insert = CInt(sccCommand.ExecuteScalar())
                End Using

                ' Closes the connection on the normal path; if a statement throws, the Using's
                ' Dispose does the closing instead.
                scConnection.Close()
            End Using

        Catch tex As Threading.ThreadAbortException
            ' A thread abort is rethrown untouched so the general handler below does not turn it
            ' into an ApplicationException; this Catch must stay first because the first matching
            ' clause wins.
            Throw

        Catch ex As Exception
            ' Any other failure, such as a timeout or a constraint violation, becomes an
            ' ApplicationException prefixed with method and table, keeping the original as
            ' InnerException so callers can still reach the SqlException details.
            Throw New ApplicationException("clsDbCategory.Insert: Error inserting record to table ""Category"": " & ex.Message, ex)

        End Try
    End Function

#End Region

#Region " Insert(Integer, Integer, Integer, String, String) "

    ''' <summary>
    ''' Inserts a row with a caller-chosen ID on its own connection; nothing is returned because the
    ''' caller already knows the ID.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intHQID As Integer, _
                             ByVal intID As Integer, _
                             ByVal intDepartmentID As Integer, _
                             ByVal strName As String, _
                             ByVal strCode As String)
        Try
            Dim strSQL As String = "INSERT INTO [Category] ([HQID], [ID], [DepartmentID], [Name], [Code]) VALUES (@HQID, @ID, @DepartmentID, @Name, @Code)"

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scmCommand.CommandTimeout = 15

                    scmCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' The ID is sent like any other column, so a value the table refuses fails at
                    ' the server and surfaces as the ApplicationException below.
                    scmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scmCommand.Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                    scmCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    scmCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                    scmCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.Insert: Error inserting record to table ""Category"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

#Region " Insert(SqlConnection, Integer, Integer, String, String) As Integer "

    ''' <summary>
    ''' Same insert and identity read as the first overload, but on a connection the caller supplies
    ''' already open; it is neither opened nor closed here, so the caller decides its lifetime.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, _
                                  ByVal intHQID As Integer, _
                                  ByVal intDepartmentID As Integer, _
                                  ByVal strName As String, _
                                  ByVal strCode As String) As Integer
        Try
            Dim strSQL As String = "INSERT INTO [Category] ([HQID], [DepartmentID], [Name], [Code]) VALUES (@HQID, @DepartmentID, @Name, @Code)"

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15

                scmCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scmCommand.Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                scmCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scmCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                scmCommand.ExecuteNonQuery()
            End Using

            ' Must use the same connection object as the insert above so that @@Identity reflects
            ' the row just added.
            Using sccCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                sccCommand.CommandTimeout = 15

                Insert = CInt(sccCommand.ExecuteScalar())
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.Insert: Error inserting record to table ""Category"": " & ex.Message, ex)

        End Try
    End Function

#End Region

#Region " Insert(SqlConnection, Integer, Integer, Integer, String, String) "

    ''' <summary>
    ''' Explicit-ID insert on a caller-owned, already open connection; nothing is returned and the
    ''' connection stays open.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal intHQID As Integer, _
                             ByVal intID As Integer, _
                             ByVal intDepartmentID As Integer, _
                             ByVal strName As String, _
                             ByVal strCode As String)
        Try
            Dim strSQL As String = "INSERT INTO [Category] ([HQID], [ID], [DepartmentID], [Name], [Code]) VALUES (@HQID, @ID, @DepartmentID, @Name, @Code)"

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15

                scmCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scmCommand.Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                scmCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scmCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                scmCommand.ExecuteNonQuery()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.Insert: Error inserting record to table ""Category"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

#Region " Insert(SqlConnection, SqlTransaction, Integer, Integer, String, String) As Integer "

    ''' <summary>
    ''' Generated-ID insert inside the caller's transaction; the returned ID refers to a row that
    ''' disappears again if the caller rolls the transaction back.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, _
                                  ByVal stTransaction As SqlClient.SqlTransaction, _
                                  ByVal intHQID As Integer, _
                                  ByVal intDepartmentID As Integer, _
                                  ByVal strName As String, _
                                  ByVal strCode As String) As Integer
        Try
            Dim strSQL As String = "INSERT INTO [Category] ([HQID], [DepartmentID], [Name], [Code]) VALUES (@HQID, @DepartmentID, @Name, @Code)"

            ' Passing stTransaction is required: SqlClient refuses to run a command on a
            ' connection with a pending local transaction unless the command's Transaction is set
            ' to it.
            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15

                scmCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scmCommand.Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                scmCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scmCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                scmCommand.ExecuteNonQuery()
            End Using

            ' The identity query is enlisted in the same transaction for the same reason; without
            ' it ExecuteScalar would fail before reaching the server.
            Using sccCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                sccCommand.CommandTimeout = 15

                Insert = CInt(sccCommand.ExecuteScalar())
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.Insert: Error inserting record to table ""Category"": " & ex.Message, ex)

        End Try
    End Function

#End Region

#Region " Insert(SqlConnection, SqlTransaction, Integer, Integer, Integer, String, String) "

    ''' <summary>
    ''' Explicit-ID insert inside the caller's transaction on the caller's open connection; commit
    ''' and rollback stay with the caller.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                             ByVal intHQID As Integer, _
                             ByVal intID As Integer, _
                             ByVal intDepartmentID As Integer, _
                             ByVal strName As String, _
                             ByVal strCode As String)
        Try
            Dim strSQL As String = "INSERT INTO [Category] ([HQID], [ID], [DepartmentID], [Name], [Code]) VALUES (@HQID, @ID, @DepartmentID, @Name, @Code)"

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15

                scmCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scmCommand.Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                scmCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scmCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                scmCommand.ExecuteNonQuery()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.Insert: Error inserting record to table ""Category"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

#End Region

#Region " Update Methods "

#Region " Update(Integer, Integer, Integer, String, String) "

    ''' <summary>
    ''' Overwrites HQID, DepartmentID, Name and Code of the row with the given ID on its own
    ''' connection; all four are written, so callers pass current values for fields they do not mean
    ''' to change.
    ''' </summary>
    Friend Shared Sub Update(ByVal intHQID As Integer, _
                             ByVal intID As Integer, _
                             ByVal intDepartmentID As Integer, _
                             ByVal strName As String, _
                             ByVal strCode As String)
        Try
            ' ID appears only in the WHERE clause and is never changed; if no row has that ID,
            ' zero rows are affected and the method still returns normally, since
            ' ExecuteNonQuery's count is ignored.
            Dim strSQL As String = "UPDATE [Category] SET [HQID] = @HQID, [DepartmentID] = @DepartmentID, [Name] = @Name, [Code] = @Code WHERE [ID] = @ID"

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scmCommand.CommandTimeout = 15

                    scmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scmCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    scmCommand.Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                    scmCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    scmCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                    scmCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.Update: Error updating record in table ""Category"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

#Region " Update(Integer, params SqlClient.SqlParameter()) "

    ''' <summary>
    ''' Partial update on its own connection: only columns named by the passed parameters are set,
    ''' and each parameter carries its own value and type.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, _
                             ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        ' Collects one "[Column] = @Column" fragment per passed parameter, in the order the
        ' parameters were given.
        Dim lstParams As New List(Of String)
        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The column name is derived from the text after '@', so a name without it is
                ' refused up front; the throw is inside the Try, so the caller sees it wrapped
                ' again with the method prefix.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' TrimStart removes only leading '@' characters, so "@Name" yields "[Name] =
                ' @Name"; the brackets keep column names that clash with SQL keywords valid.
                lstParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' For parameters @Name and @Code this builds "UPDATE [Category] SET [Name] = @Name,
            ' [Code] = @Code WHERE [ID] = @ID"; with no parameters nothing follows SET, the server
            ' rejects the statement and the call fails with the wrapped exception.
            Dim strSQL As String = "UPDATE [Category] SET " & String.Join(", ", lstParams.ToArray) & " WHERE [ID] = @ID"

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scmCommand.CommandTimeout = 15

                    ' @ID is added here by the method, so the passed parameters describe the
                    ' columns to set, not the key.
                    scmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects are attached as they are, so their names,
                    ' types and values reach the server exactly as built.
                    scmCommand.Parameters.AddRange(aspParams)

                    scmCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.Update: Error updating record in table ""Category"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

#Region " Update(SqlClient.SqlConnection, Integer, Integer, Integer, String, String) "

    ''' <summary>
    ''' Full update of the four columns on a connection the caller has already opened and continues
    ''' to own.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal intHQID As Integer, _
                             ByVal intID As Integer, _
                             ByVal intDepartmentID As Integer, _
                             ByVal strName As String, _
                             ByVal strCode As String)
        Try
            Dim strSQL As String = "UPDATE [Category] SET [HQID] = @HQID, [DepartmentID] = @DepartmentID, [Name] = @Name, [Code] = @Code WHERE [ID] = @ID"

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15

                scmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scmCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scmCommand.Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                scmCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scmCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                scmCommand.ExecuteNonQuery()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.Update: Error updating record in table ""Category"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

#Region " Update(SqlConnection, Integer, params SqlClient.SqlParameter()) "

    ''' <summary>
    ''' Partial update built the same way as the ParamArray overload above, but run on the caller's
    ''' open connection, which is left open.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal intID As Integer, _
                             ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Dim lstParams As New List(Of String)
        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = "UPDATE [Category] SET " & String.Join(", ", lstParams.ToArray) & " WHERE [ID] = @ID"

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15

                scmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scmCommand.Parameters.AddRange(aspParams)

                scmCommand.ExecuteNonQuery()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.Update: Error updating record in table ""Category"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

#Region " Update(SqlConnection, SqlTransaction, Integer, Integer, Integer, String, String) "

    ''' <summary>
    ''' Full update enlisted in the caller's transaction; the change becomes permanent only when the
    ''' caller commits.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                             ByVal intHQID As Integer, _
                             ByVal intID As Integer, _
                             ByVal intDepartmentID As Integer, _
                             ByVal strName As String, _
                             ByVal strCode As String)
        Try
            Dim strSQL As String = "UPDATE [Category] SET [HQID] = @HQID, [DepartmentID] = @DepartmentID, [Name] = @Name, [Code] = @Code WHERE [ID] = @ID"

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15

                scmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scmCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scmCommand.Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                scmCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scmCommand.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                scmCommand.ExecuteNonQuery()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.Update: Error updating record in table ""Category"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

#Region " Update(SqlConnection, SqlTransaction, Integer, params SqlClient.SqlParameter()) "

    ''' <summary>
    ''' Partial update that combines the per-parameter SET clause with enlistment in the caller's
    ''' transaction.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                             ByVal intID As Integer, _
                             ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Dim lstParams As New List(Of String)
        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = "UPDATE [Category] SET " & String.Join(", ", lstParams.ToArray) & " WHERE [ID] = @ID"

            ' Both connection and transaction go to the command so it can run while the caller's
            ' transaction is pending.
            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15

                scmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scmCommand.Parameters.AddRange(aspParams)

                scmCommand.ExecuteNonQuery()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.Update: Error updating record in table ""Category"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

#End Region

#Region " GetDataRow Methods "

#Region " GetDataRow() As clsDrCategory "

    ''' <summary>
    ''' Reads the Category table and returns its first row as a typed clsDrCategory, or Nothing when
    ''' the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrCategory
        ' Preset so that an empty result returns Nothing; on any error the function throws instead
        ' of returning.
        GetDataRow = Nothing

        Try
            ' There is neither WHERE nor ORDER BY, so the row returned is whichever the server
            ' delivers first.
            Dim strSQL As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scmCommand.CommandTimeout = 15

                    ' The connection is already open, and Fill leaves an open connection open, so
                    ' the explicit Close below still does the closing.
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        Using dtDataTable As New clsDbCategory.clsDtCategory
                            ' Fill loads every returned row into the typed table, whose row type
                            ' lets the first row be cast to clsDrCategory.
                            sdaAdapter.Fill(dtDataTable)

                            ' Only the first row is kept; when Fill loaded none, the preset
                            ' Nothing stands.
                            If (dtDataTable.Rows.Count > 0) Then GetDataRow = CType(dtDataTable.Rows(0), clsDbCategory.clsDrCategory)
                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.GetDataRow: Error retrieving data from table ""Category"": " & ex.Message, ex)

        End Try
    End Function

#End Region

#Region " GetDataRow(params SqlClient.SqlParameter()) As clsDrCategory "

    ''' <summary>
    ''' Returns the first Category row whose columns equal all the given parameter values, combined
    ''' with AND; with no parameters it behaves like the overload above.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrCategory
        GetDataRow = Nothing

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim strips '@' from both ends, so "@DepartmentID" yields "[DepartmentID] =
                ' @DepartmentID"; matching is plain equality, so under default ANSI NULL handling
                ' a DBNull value matches no row.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With @DepartmentID = 5 and @Code = 'A1' the query ends in " WHERE [DepartmentID] =
            ' @DepartmentID AND [Code] = @Code"; an empty array adds no WHERE and the whole table
            ' is read.
            If (lstWhere.Count > 0) Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scmCommand.CommandTimeout = 15

                    ' The same parameter objects that produced the WHERE text are attached here,
                    ' so the names in the SQL and in the collection agree.
                    scmCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        Using dtDataTable As New clsDbCategory.clsDtCategory
                            sdaAdapter.Fill(dtDataTable)

                            ' Several rows may match; only the first one delivered is returned,
                            ' and Nothing when none match.
                            If (dtDataTable.Rows.Count > 0) Then GetDataRow = CType(dtDataTable.Rows(0), clsDbCategory.clsDrCategory)
                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCategory.GetDataRow: Error retrieving data from table ""Category"": " & ex.Message, ex)

        End Try
    End Function

#End Region

#End Region

End Class
