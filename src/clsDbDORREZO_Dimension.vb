' Reads and writes rows of the DORREZO_Dimension table (ID, Title, Type, HQID) through shared
' ADO.NET methods that each build one parameterized SQL statement. Every operation comes in
' overloads that differ only in where the connection comes from. One opens and disposes its own
' connection from Settings.RmsConnectionString, one runs on a caller-supplied connection, and one
' also enlists a caller-supplied transaction. The ParamArray overloads of Update, GetDataRow and
' GetDataRowLike derive column names from SqlParameter names, so a parameter "@X" targets column
' [X]. Every failure except a thread abort is rethrown as an ApplicationException that names the
' method and keeps the original exception as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_Dimension

#Region "'Insert' Methods"

    Friend Shared Function Insert(ByVal strTitle As String, ByVal intType As Integer, ByVal intHQID As Integer) As Integer

        Dim strSQL As String

        Try
            strSQL = "INSERT INTO [DORREZO_Dimension] ([Title], [Type], [HQID]) VALUES (@Title, @Type, @HQID)"

            ' The connection lives only for this call. End Using disposes it even when an
            ' exception skips the explicit Close below.
            Using cnSQL As New SqlConnection(Settings.RmsConnectionString)
                cnSQL.Open()

                Using cmRowExist As New SqlCommand(strSQL, cnSQL)
                    With cmRowExist
                        ' The timeout is in seconds. A statement still running after 15 seconds
                        ' raises a SqlException, which the Catch below wraps.
                        .CommandTimeout = 15
                        ' NVarChar without a size lets SqlClient size the parameter from the
                        ' value. A Nothing title leaves the parameter value unset, which the
                        ' server reports as a parameter that was not supplied.
                        .Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                        .Parameters.Add("@Type", SqlDbType.Int).Value = intType
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                        .ExecuteNonQuery()
                    End With
                End Using

                ' @@Identity returns the last identity value produced in this session on any
                ' table. It is read here immediately after the insert, on the same open
                ' connection.
                Using cmIdentity As New SqlCommand("SELECT @@Identity", cnSQL)
                    cmIdentity.CommandTimeout = 15
                    ' ExecuteScalar returns the first column of the first row. If the session
                    ' produced no identity value, the result is DBNull and CInt throws, which ends
                    ' in the wrapped ApplicationException.
                    Insert = CInt(cmIdentity.ExecuteScalar)
                End Using

                cnSQL.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as is, so the general handler below does not turn it into
            ' a data error.
            Throw
        Catch ex As Exception
            ' The original exception stays reachable through InnerException; only its message is
            ' copied into the new text.
            Throw New ApplicationException("clsDbDORREZO_Dimension.Insert: Error inserting record to table ""DORREZO_Dimension"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a row with a caller-chosen ID and returns nothing, since the caller already knows
    ''' the key. Whether the server accepts an explicit ID depends on the table definition.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal strTitle As String, ByVal intType As Integer, ByVal intHQID As Integer)

        Dim strSQL As String

        Try
            strSQL = "INSERT INTO [DORREZO_Dimension] ([ID], [Title], [Type], [HQID]) VALUES (@ID, @Title, @Type, @HQID)"

            Using cnSQL As New SqlConnection(Settings.RmsConnectionString)
                cnSQL.Open()

                Using cmRowExist As New SqlCommand(strSQL, cnSQL)
                    With cmRowExist
                        .CommandTimeout = 15
                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        .Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                        .Parameters.Add("@Type", SqlDbType.Int).Value = intType
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                        .ExecuteNonQuery()
                    End With
                End Using

                cnSQL.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.Insert: Error inserting record to table ""DORREZO_Dimension"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Works like the self-connecting insert that generates an ID, but runs on the caller's
    ''' connection. That connection must already be open and is left open, so the caller owns its
    ''' lifetime.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal strTitle As String, ByVal intType As Integer, ByVal intHQID As Integer) As Integer

        Dim strSQL As String

        Try
            strSQL = "INSERT INTO [DORREZO_Dimension] ([Title], [Type], [HQID]) VALUES (@Title, @Type, @HQID)"

            Using cmRowExist As New SqlCommand(strSQL, scConnection)
                With cmRowExist
                    .CommandTimeout = 15
                    .Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    .Parameters.Add("@Type", SqlDbType.Int).Value = intType
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                    .ExecuteNonQuery()
                End With
            End Using

            ' Runs on the same caller connection right after the insert. The session-scoped
            ' @@Identity reflects this insert as long as nothing else runs on that connection in
            ' between.
            Using cmIdentity As New SqlCommand("SELECT @@Identity", scConnection)
                cmIdentity.CommandTimeout = 15
                Insert = CInt(cmIdentity.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.Insert: Error inserting record to table ""DORREZO_Dimension"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Explicit-ID insert on the caller's open connection; no connection is opened or closed here.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strTitle As String, ByVal intType As Integer, ByVal intHQID As Integer)

        Dim strSQL As String

        Try
            strSQL = "INSERT INTO [DORREZO_Dimension] ([ID], [Title], [Type], [HQID]) VALUES (@ID, @Title, @Type, @HQID)"

            Using cmRowExist As New SqlCommand(strSQL, scConnection)
                With cmRowExist
                    .CommandTimeout = 15
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    .Parameters.Add("@Type", SqlDbType.Int).Value = intType
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                    .ExecuteNonQuery()
                End With
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.Insert: Error inserting record to table ""DORREZO_Dimension"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Variant for work inside a caller transaction. Both the insert and the identity query are
    ''' enlisted, so the new row and the returned ID commit or roll back with the caller's
    ''' transaction.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strTitle As String, ByVal intType As Integer, ByVal intHQID As Integer) As Integer

        Dim strSQL As String

        Try
            strSQL = "INSERT INTO [DORREZO_Dimension] ([Title], [Type], [HQID]) VALUES (@Title, @Type, @HQID)"

            ' SqlClient requires a command on a connection with a pending local transaction to
            ' carry that transaction. Passing stTransaction here and to the identity command meets
            ' that requirement.
            Using cmRowExist As New SqlCommand(strSQL, scConnection, stTransaction)
                With cmRowExist
                    .CommandTimeout = 15
                    .Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    .Parameters.Add("@Type", SqlDbType.Int).Value = intType
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                    .ExecuteNonQuery()
                End With
            End Using

            ' The identity query must also carry the transaction, or ExecuteScalar throws
            ' InvalidOperationException on the transacted connection.
            Using cmIdentity As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cmIdentity.CommandTimeout = 15
                Insert = CInt(cmIdentity.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.Insert: Error inserting record to table ""DORREZO_Dimension"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Explicit-ID insert enlisted in the caller's transaction; the row becomes permanent only when
    ''' the caller commits.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal strTitle As String, ByVal intType As Integer, ByVal intHQID As Integer)

        Dim strSQL As String

        Try
            strSQL = "INSERT INTO [DORREZO_Dimension] ([ID], [Title], [Type], [HQID]) VALUES (@ID, @Title, @Type, @HQID)"

            Using cmRowExist As New SqlCommand(strSQL, scConnection, stTransaction)
                With cmRowExist
                    .CommandTimeout = 15
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    .Parameters.Add("@Type", SqlDbType.Int).Value = intType
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                    .ExecuteNonQuery()
                End With
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.Insert: Error inserting record to table ""DORREZO_Dimension"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "'Update' Methods"

    ''' <summary>
    ''' Overwrites Title, Type and HQID of the row whose ID matches. If no row has that ID,
    ''' ExecuteNonQuery affects zero rows and, since its count is ignored, no error is raised.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal strTitle As String, ByVal intType As Integer, ByVal intHQID As Integer)

        Dim strSQL As String

        Try
            strSQL = "UPDATE [DORREZO_Dimension] SET [Title] = @Title, [Type] = @Type, [HQID] = @HQID WHERE [ID] = @ID"

            Using cnSQL As New SqlConnection(Settings.RmsConnectionString)
                cnSQL.Open()

                Using cmRowExist As New SqlCommand(strSQL, cnSQL)
                    With cmRowExist
                        .CommandTimeout = 15
                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        .Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                        .Parameters.Add("@Type", SqlDbType.Int).Value = intType
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                        .ExecuteNonQuery()
                    End With
                End Using

                cnSQL.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.Update: Error updating record in table ""DORREZO_Dimension"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates only the columns named by the supplied parameters. Each parameter name minus its "@"
    ''' must be an existing column, and the parameter's Value becomes the new content.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim aslCols As New List(Of String)
        Dim strSQL As String

        Try
            ' Every name is checked before any SQL is built, so one bad name aborts the whole call
            ' before it touches the database.
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' TrimStart removes only leading "@" characters, so "@HQID" yields the fragment
                ' "[HQID] = @HQID".
                aslCols.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' For parameters @Title and @Type the result is "UPDATE [DORREZO_Dimension] SET
            ' [Title] = @Title, [Type] = @Type WHERE [ID] = @ID". With no parameters the SET list
            ' is empty and the server rejects the statement.
            strSQL = "UPDATE [DORREZO_Dimension] SET " & String.Join(", ", aslCols.ToArray()) & " WHERE [ID] = @ID"

            Using cnSQL As New SqlConnection(Settings.RmsConnectionString)
                cnSQL.Open()

                Using cmRowExist As New SqlCommand(strSQL, cnSQL)
                    With cmRowExist
                        .CommandTimeout = 15
                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        ' The caller's parameter objects are attached directly, so each call needs
                        ' new SqlParameter instances. SqlClient refuses a parameter that already
                        ' belongs to another command's collection.
                        .Parameters.AddRange(aspParams)

                        .ExecuteNonQuery()
                    End With
                End Using

                cnSQL.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.Update: Error updating record in table ""DORREZO_Dimension"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Full-row update on the caller's open connection, which is neither opened nor closed here.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strTitle As String, ByVal intType As Integer, ByVal intHQID As Integer)

        Dim strSQL As String

        Try
            strSQL = "UPDATE [DORREZO_Dimension] SET [Title] = @Title, [Type] = @Type, [HQID] = @HQID WHERE [ID] = @ID"

            Using cmRowExist As New SqlCommand(strSQL, scConnection)
                With cmRowExist
                    .CommandTimeout = 15
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    .Parameters.Add("@Type", SqlDbType.Int).Value = intType
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                    .ExecuteNonQuery()
                End With
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.Update: Error updating record in table ""DORREZO_Dimension"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Partial-column update on the caller's connection, applying the same leading-"@" check and
    ''' SET-list rules as the self-connecting partial update.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim aslCols As New List(Of String)
        Dim strSQL As String

        Try
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                aslCols.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With @HQID as the only parameter this yields "UPDATE [DORREZO_Dimension] SET [HQID]
            ' = @HQID WHERE [ID] = @ID".
            strSQL = "UPDATE [DORREZO_Dimension] SET " & String.Join(", ", aslCols.ToArray()) & " WHERE [ID] = @ID"

            Using cmRowExist As New SqlCommand(strSQL, scConnection)
                With cmRowExist
                    .CommandTimeout = 15
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' This method adds @ID itself, so the caller's parameters supply only SET
                    ' values.
                    .Parameters.AddRange(aspParams)

                    .ExecuteNonQuery()
                End With
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.Update: Error updating record in table ""DORREZO_Dimension"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Full-row update enlisted in the caller's transaction, so it commits or rolls back together
    ''' with the caller's other statements.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal strTitle As String, ByVal intType As Integer, ByVal intHQID As Integer)

        Dim strSQL As String

        Try
            strSQL = "UPDATE [DORREZO_Dimension] SET [Title] = @Title, [Type] = @Type, [HQID] = @HQID WHERE [ID] = @ID"

            Using cmRowExist As New SqlCommand(strSQL, scConnection, stTransaction)
                With cmRowExist
                    .CommandTimeout = 15
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    .Parameters.Add("@Type", SqlDbType.Int).Value = intType
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                    .ExecuteNonQuery()
                End With
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.Update: Error updating record in table ""DORREZO_Dimension"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Partial-column update enlisted in the caller's transaction. The leading-"@" check and
    ''' SET-list construction match the other partial updates.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim aslCols As New List(Of String)
        Dim strSQL As String

        Try
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                aslCols.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            strSQL = "UPDATE [DORREZO_Dimension] SET " & String.Join(", ", aslCols.ToArray()) & " WHERE [ID] = @ID"

            Using cmRowExist As New SqlCommand(strSQL, scConnection, stTransaction)
                With cmRowExist
                    .CommandTimeout = 15
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.AddRange(aspParams)

                    .ExecuteNonQuery()
                End With
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.Update: Error updating record in table ""DORREZO_Dimension"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "'Select' Methods"

    ''' <summary>
    ''' Returns the first row of the whole table as a typed row, or Nothing when the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDbDORREZO_Dimension.clsDrDORREZO_Dimension

        Dim strSQL As String

        GetDataRow = Nothing

        Try
            ' There is no ORDER BY, so the server decides which row comes back first, and that row
            ' may differ between calls.
            strSQL = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

            Using cnSQL As New SqlConnection(Settings.RmsConnectionString)
                cnSQL.Open()

                Using cmRowExist As New SqlCommand(strSQL, cnSQL)
                    cmRowExist.CommandTimeout = 15

                    Using daAdapter As New SqlDataAdapter(cmRowExist)
                        Using dtTable As New clsDbDORREZO_Dimension.clsDtDORREZO_Dimension
                            ' Fill leaves an already open connection open, so the connection stays
                            ' open until its Using block ends.
                            daAdapter.Fill(dtTable)

                            ' An empty result leaves the function value at the Nothing assigned
                            ' before the Try.
                            If (dtTable.Rows.Count > 0) Then
                                GetDataRow = CType(dtTable.Rows(0), clsDbDORREZO_Dimension.clsDrDORREZO_Dimension)
                            End If
                        End Using
                    End Using
                End Using

                cnSQL.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataRow: Error retrieving data from table ""DORREZO_Dimension"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the first row whose columns equal all supplied values, or Nothing when none match.
    ''' With no parameters it behaves like the parameterless overload.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_Dimension.clsDrDORREZO_Dimension

        Dim aslCols As List(Of String)
        Dim strSQL As String

        GetDataRow = Nothing

        Try
            aslCols = New List(Of String)
            strSQL = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Trim removes "@" from both ends of the name, so "@Type" maps to column [Type].
                aslCols.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Conditions are joined with AND, so parameters @Type and @HQID produce "WHERE [Type]
            ' = @Type AND [HQID] = @HQID" and only rows matching both qualify. With no parameters
            ' no WHERE clause is added.
            If (aslCols.Count > 0) Then strSQL &= " WHERE " & Join(aslCols.ToArray, " AND ")

            Using cnSQL As New SqlConnection(Settings.RmsConnectionString)
                cnSQL.Open()

                Using cmRowExist As New SqlCommand(strSQL, cnSQL)
                    cmRowExist.CommandTimeout = 15
                    ' The same parameter objects named in the WHERE text are attached here, which
                    ' keeps names and values paired. As with Update, they must not already belong
                    ' to another command.
                    cmRowExist.Parameters.AddRange(aspParams)

                    Using daAdapter As New SqlDataAdapter(cmRowExist)
                        Using dtTable As New clsDbDORREZO_Dimension.clsDtDORREZO_Dimension
                            daAdapter.Fill(dtTable)

                            If (dtTable.Rows.Count > 0) Then
                                GetDataRow = CType(dtTable.Rows(0), clsDbDORREZO_Dimension.clsDrDORREZO_Dimension)
                            End If
                        End Using
                    End Using
                End Using

                cnSQL.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataRow: Error retrieving data from table ""DORREZO_Dimension"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Works like GetDataRow with parameters, except that string values are matched with LIKE so
    ''' callers can pass patterns. It still returns only the first matching row, or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_Dimension.clsDrDORREZO_Dimension

        Dim aslCols As List(Of String)
        Dim strSQL As String

        GetDataRowLike = Nothing

        Try
            aslCols = New List(Of String)
            strSQL = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The choice rests on the runtime type of Value, not on SqlDbType, so a parameter
                ' typed NVarChar whose Value is DBNull still gets "=".
                If (TypeOf spParam.Value Is String) Then
                    ' With LIKE, "%" and "_" in the caller's string act as wildcards. For example,
                    ' @Title = "Box%" with @Type = 3 gives "WHERE [Title] LIKE @Title AND [Type] =
                    ' @Type", which matches titles starting with "Box" that have type 3.
                    aslCols.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aslCols.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Conditions join with AND exactly as in GetDataRow, and no WHERE clause is added when
            ' there are no parameters.
            If (aslCols.Count > 0) Then strSQL &= " WHERE " & Join(aslCols.ToArray, " AND ")

            Using cnSQL As New SqlConnection(Settings.RmsConnectionString)
                cnSQL.Open()

                Using cmRowExist As New SqlCommand(strSQL, cnSQL)
                    cmRowExist.CommandTimeout = 15
                    cmRowExist.Parameters.AddRange(aspParams)

                    Using daAdapter As New SqlDataAdapter(cmRowExist)
                        Using dtTable As New clsDbDORREZO_Dimension.clsDtDORREZO_Dimension
                            daAdapter.Fill(dtTable)

                            If (dtTable.Rows.Count > 0) Then
                                ' Only the first row of the filled table is returned, even when
                                ' several rows match the pattern.
                                GetDataRowLike = CType(dtTable.Rows(0), clsDbDORREZO_Dimension.clsDrDORREZO_Dimension)
                            End If
                        End Using
                    End Using
                End Using

                cnSQL.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataRow: Error retrieving data from table ""DORREZO_Dimension"": " & ex.Message, ex)
        End Try

    End Function

#End Region

End Class
