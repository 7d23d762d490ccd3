' Reads and writes rows of the RR_Role table with parameterised SQL commands against SQL Server.
' Insert and Update each come in three connection modes: one opens and closes its own connection
' from Settings.RmsConnectionString, one runs on a connection the caller has already opened, and
' one also enlists in the caller's transaction. Insert overloads without an ID let the database
' assign it and read it back with SELECT @@Identity on the same connection; those given an ID
' write it as supplied and return nothing. Update overloads either set every column or build the
' SET list from caller-supplied parameters. In every method, any failure other than a thread abort
' is rethrown as ApplicationException naming the method and table.
Partial Friend NotInheritable Class clsDbRR_Role

    ''' <summary>
    ''' Inserts one row on a private connection and returns the ID the database assigned to it. The
    ''' insert and the identity read run as two commands on the same open connection.
    ''' </summary>
    Friend Shared Function Insert( _
       ByVal intHQID As Integer, _
       ByVal intProductNumber As Integer, _
       ByVal strRoleName As String, _
       ByVal intPrivileges As Integer, _
       ByVal shtDeleted As Short, _
       ByVal dtLastUpdated As DateTime _
    ) As Integer

        ' Holds the identity read back after the insert. It is only returned when both commands
        ' succeed, because any failure rethrows before the Return.
        Dim intRecordID As Integer

        Try

            ' [ID] is left out of the column list so the database supplies it. The next step reads
            ' that value back.
            Const strSQL As String = "INSERT INTO [RR_Role] ([HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated]) " & _
               "VALUES (@HQID, @ProductNumber, @RoleName, @Privileges, @Deleted, @LastUpdated)"

            ' The Using block disposes the connection even when a command throws, so no connection
            ' is left open on failure.
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                cnDb.Open()

                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    With cmDb
                        ' Timeout is in seconds and applies to this command only. The identity
                        ' query sets its own.
                        .CommandTimeout = 15

                        .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                        .Parameters.Add("@ProductNumber", SqlDbType.Int).Value = intProductNumber
                        ' No size is given for the NVarChar parameter, so SqlClient infers it from
                        ' the length of the string value.
                        .Parameters.Add("@RoleName", SqlDbType.NVarChar).Value = strRoleName
                        .Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                        ' Deleted travels as a Short to match the SmallInt column type declared
                        ' here.
                        .Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                        .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                        .ExecuteNonQuery()
                    End With
                End Using

                ' @@Identity is scoped to the connection's session, so it must run on cnDb after
                ' the insert and before the connection closes; on another connection it would not
                ' see this insert.
                Using cmDb As New SqlClient.SqlCommand("SELECT @@Identity", cnDb)
                    With cmDb
                        .CommandTimeout = 15
                        ' SQL Server returns @@Identity as numeric, which arrives as a Decimal, so
                        ' CInt converts it. For example, 42D becomes 42, while a value beyond
                        ' Integer.MaxValue raises an overflow that the catch below wraps.
                        intRecordID = CInt(.ExecuteScalar)
                    End With
                End Using

                ' Explicit close before the Using's Dispose; disposing alone would also close the
                ' connection.
                cnDb.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it is not disguised as an
            ' ApplicationException.
            Throw

        Catch Ex As Exception
            ' Wraps every other error, keeping the original as InnerException. The message starts
            ' with "clsDbRR_Role.Insert: Error inserting record to table "RR_Role": " followed by
            ' the original text.
            Throw New ApplicationException("clsDbRR_Role.Insert: Error inserting record to table ""RR_Role"": " & Ex.Message, Ex)

        End Try

        Return intRecordID

    End Function

    ''' <summary>
    ''' Inserts a row with a caller-chosen ID on a private connection. Nothing is read back, since
    ''' the caller already knows the key.
    ''' </summary>
    Friend Shared Sub Insert( _
       ByVal intID As Integer, _
       ByVal intHQID As Integer, _
       ByVal intProductNumber As Integer, _
       ByVal strRoleName As String, _
       ByVal intPrivileges As Integer, _
       ByVal shtDeleted As Short, _
       ByVal dtLastUpdated As DateTime _
    )

        Try

            ' Unlike the identity overloads, [ID] is written explicitly from @ID.
            Const strSQL As String = "INSERT INTO [RR_Role] ([ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated]) " & _
               "VALUES (@ID, @HQID, @ProductNumber, @RoleName, @Privileges, @Deleted, @LastUpdated)"

            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                cnDb.Open()

                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    With cmDb
                        .CommandTimeout = 15

                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                        .Parameters.Add("@ProductNumber", SqlDbType.Int).Value = intProductNumber
                        .Parameters.Add("@RoleName", SqlDbType.NVarChar).Value = strRoleName
                        .Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                        .Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                        .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                        .ExecuteNonQuery()
                    End With
                End Using

                cnDb.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRR_Role.Insert: Error inserting record to table ""RR_Role"": " & Ex.Message, Ex)

        End Try

    End Sub

    ''' <summary>
    ''' Same insert-then-read-identity sequence as the first overload, but on a connection the
    ''' caller owns. The caller must have opened it, and it is neither opened nor closed here.
    ''' </summary>
    Friend Shared Function Insert( _
       ByVal scConnection As SqlClient.SqlConnection, _
       ByVal intHQID As Integer, _
       ByVal intProductNumber As Integer, _
       ByVal strRoleName As String, _
       ByVal intPrivileges As Integer, _
       ByVal shtDeleted As Short, _
       ByVal dtLastUpdated As DateTime _
    ) As Integer

        Dim intRecordID As Integer

        Try

            Const strSQL As String = "INSERT INTO [RR_Role] ([HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated]) " & _
               "VALUES (@HQID, @ProductNumber, @RoleName, @Privileges, @Deleted, @LastUpdated)"

            ' The command binds to scConnection directly; no transaction is passed, so this
            ' overload only suits a connection without a pending local transaction.
            Using cmDb As New SqlClient.SqlCommand(strSQL, scConnection)
                With cmDb
                    .CommandTimeout = 15

                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@ProductNumber", SqlDbType.Int).Value = intProductNumber
                    .Parameters.Add("@RoleName", SqlDbType.NVarChar).Value = strRoleName
                    .Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                    .Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    .ExecuteNonQuery()
                End With
            End Using

            ' Runs on the same caller connection so @@Identity reflects the insert just executed
            ' in that session.
            Using cmDb As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                With cmDb
                    .CommandTimeout = 15
                    intRecordID = CInt(.ExecuteScalar)
                End With
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRR_Role.Insert: Error inserting record to table ""RR_Role"": " & Ex.Message, Ex)

        End Try

        Return intRecordID

    End Function

    ''' <summary>
    ''' Caller-supplied ID insert on a caller-owned, already open connection. The connection stays
    ''' open afterward.
    ''' </summary>
    Friend Shared Sub Insert( _
       ByVal scConnection As SqlClient.SqlConnection, _
       ByVal intID As Integer, _
       ByVal intHQID As Integer, _
       ByVal intProductNumber As Integer, _
       ByVal strRoleName As String, _
       ByVal intPrivileges As Integer, _
       ByVal shtDeleted As Short, _
       ByVal dtLastUpdated As DateTime _
    )

        Try

            Const strSQL As String = "INSERT INTO [RR_Role] ([ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated]) " & _
               "VALUES (@ID, @HQID, @ProductNumber, @RoleName, @Privileges, @Deleted, @LastUpdated)"

            ' Same parameter set as the private-connection explicit-ID overload; only the
            ' connection source differs.
            Using cmDb As New SqlClient.SqlCommand(strSQL, scConnection)
                With cmDb
                    .CommandTimeout = 15

                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@ProductNumber", SqlDbType.Int).Value = intProductNumber
                    .Parameters.Add("@RoleName", SqlDbType.NVarChar).Value = strRoleName
                    .Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                    .Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    .ExecuteNonQuery()
                End With
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRR_Role.Insert: Error inserting record to table ""RR_Role"": " & Ex.Message, Ex)

        End Try

    End Sub

    ''' <summary>
    ''' Identity insert that runs inside the caller's transaction on the caller's connection. Both
    ''' the insert and the identity read are enlisted.
    ''' </summary>
    Friend Shared Function Insert( _
       ByVal scConnection As SqlClient.SqlConnection, _
       ByVal stTransaction As SqlClient.SqlTransaction, _
       ByVal intHQID As Integer, _
       ByVal intProductNumber As Integer, _
       ByVal strRoleName As String, _
       ByVal intPrivileges As Integer, _
       ByVal shtDeleted As Short, _
       ByVal dtLastUpdated As DateTime _
    ) As Integer

        Dim intRecordID As Integer

        Try

            Const strSQL As String = "INSERT INTO [RR_Role] ([HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated]) " & _
               "VALUES (@HQID, @ProductNumber, @RoleName, @Privileges, @Deleted, @LastUpdated)"

            ' SqlClient refuses to run a command on a connection with a pending local transaction
            ' unless that transaction is assigned, so stTransaction is passed in the constructor.
            Using cmDb As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                With cmDb
                    .CommandTimeout = 15

                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@ProductNumber", SqlDbType.Int).Value = intProductNumber
                    .Parameters.Add("@RoleName", SqlDbType.NVarChar).Value = strRoleName
                    .Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                    .Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    .ExecuteNonQuery()
                End With
            End Using

            ' The identity read is enlisted in the same transaction. If the caller later rolls
            ' back, the row disappears but the ID returned here has already been handed out.
            Using cmDb As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                With cmDb
                    .CommandTimeout = 15
                    intRecordID = CInt(.ExecuteScalar)
                End With
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRR_Role.Insert: Error inserting record to table ""RR_Role"": " & Ex.Message, Ex)

        End Try

        Return intRecordID

    End Function

    ''' <summary>
    ''' Explicit-ID insert enlisted in the caller's transaction. Committing or rolling back is left
    ''' to the caller.
    ''' </summary>
    Friend Shared Sub Insert( _
       ByVal scConnection As SqlClient.SqlConnection, _
       ByVal stTransaction As SqlClient.SqlTransaction, _
       ByVal intID As Integer, _
       ByVal intHQID As Integer, _
       ByVal intProductNumber As Integer, _
       ByVal strRoleName As String, _
       ByVal intPrivileges As Integer, _
       ByVal shtDeleted As Short, _
       ByVal dtLastUpdated As DateTime _
    )

        Try

            Const strSQL As String = "INSERT INTO [RR_Role] ([ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated]) " & _
               "VALUES (@ID, @HQID, @ProductNumber, @RoleName, @Privileges, @Deleted, @LastUpdated)"

            ' The transaction must belong to scConnection for SqlClient to accept the command.
            Using cmDb As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                With cmDb
                    .CommandTimeout = 15

                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@ProductNumber", SqlDbType.Int).Value = intProductNumber
                    .Parameters.Add("@RoleName", SqlDbType.NVarChar).Value = strRoleName
                    .Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                    .Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    .ExecuteNonQuery()
                End With
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRR_Role.Insert: Error inserting record to table ""RR_Role"": " & Ex.Message, Ex)

        End Try

    End Sub

    ''' <summary>
    ''' Overwrites every column of the row matching intID on a private connection. Each field is
    ''' replaced, so callers must pass current values for columns they do not mean to change.
    ''' </summary>
    Friend Shared Sub Update( _
       ByVal intID As Integer, _
       ByVal intHQID As Integer, _
       ByVal intProductNumber As Integer, _
       ByVal strRoleName As String, _
       ByVal intPrivileges As Integer, _
       ByVal shtDeleted As Short, _
       ByVal dtLastUpdated As DateTime _
    )

        Try

            ' Only [ID] is matched; [DBTimeStamp] is neither set nor checked, so this update does
            ' not detect concurrent changes.
            Const strSQL As String = "UPDATE [RR_Role] SET [HQID] = @HQID, [ProductNumber] = @ProductNumber, [RoleName] = @RoleName, [Privileges] = @Privileges, [Deleted] = @Deleted, [LastUpdated] = @LastUpdated WHERE [ID] = @ID"

            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                cnDb.Open()

                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    With cmDb
                        .CommandTimeout = 15

                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                        .Parameters.Add("@ProductNumber", SqlDbType.Int).Value = intProductNumber
                        .Parameters.Add("@RoleName", SqlDbType.NVarChar).Value = strRoleName
                        .Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                        .Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                        .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                        ' The affected-row count is discarded. An intID with no matching row
                        ' therefore completes without error and changes nothing.
                        .ExecuteNonQuery()
                    End With
                End Using

                cnDb.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRR_Role.Update: Error updating record in table ""RR_Role"": " & Ex.Message, Ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates only the columns named by the supplied parameters, on a private connection. Each
    ''' parameter name, minus its leading '@', is taken as the column name.
    ''' </summary>
    Friend Shared Sub Update( _
       ByVal intID As Integer, _
       ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    )

        Try

            ' Build list of fields and params
            Dim astr As New List(Of String)
            ' Builds one "[Column] = @Column" fragment per parameter, in the order the caller
            ' passed them.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The leading '@' is required because the same name serves as both the SQL
                ' placeholder and, once stripped, the column name.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This throw sits inside the Try, so the general catch below rewraps it with
                    ' the "clsDbRR_Role.Update" prefix.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' TrimStart removes every leading '@', not just one. For example, "@RoleName"
                ' yields "[RoleName] = @RoleName".
                astr.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With parameters @RoleName and @Deleted the text becomes "UPDATE [RR_Role] SET
            ' [RoleName] = @RoleName, [Deleted] = @Deleted WHERE [ID] = @ID". With no parameters,
            ' SET is followed directly by WHERE, the server rejects the statement, and the error
            ' surfaces as ApplicationException.
            Dim strSQL As String = "UPDATE [RR_Role] SET " & String.Join(", ", astr.ToArray) & " WHERE [ID] = @ID"

            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                cnDb.Open()

                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    With cmDb
                        .CommandTimeout = 15

                        ' @ID is added here before the caller's parameters, so a caller parameter
                        ' also named @ID would collide with it.
                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        ' AddRange attaches the caller's own SqlParameter objects rather than
                        ' copies. SqlClient allows a parameter to sit in only one command's
                        ' collection at a time.
                        .Parameters.AddRange(aspParams)

                        .ExecuteNonQuery()
                    End With
                End Using

                cnDb.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRR_Role.Update: Error updating record in table ""RR_Role"": " & Ex.Message, Ex)

        End Try

    End Sub

    ''' <summary>
    ''' Full-column update on a connection the caller has already opened. The connection is left
    ''' open.
    ''' </summary>
    Friend Shared Sub Update( _
       ByVal scConnection As SqlClient.SqlConnection, _
       ByVal intID As Integer, _
       ByVal intHQID As Integer, _
       ByVal intProductNumber As Integer, _
       ByVal strRoleName As String, _
       ByVal intPrivileges As Integer, _
       ByVal shtDeleted As Short, _
       ByVal dtLastUpdated As DateTime _
    )

        Try

            Const strSQL As String = "UPDATE [RR_Role] SET [HQID] = @HQID, [ProductNumber] = @ProductNumber, [RoleName] = @RoleName, [Privileges] = @Privileges, [Deleted] = @Deleted, [LastUpdated] = @LastUpdated WHERE [ID] = @ID"

            ' No transaction is assigned, matching the other caller-connection overloads without a
            ' transaction argument.
            Using cmDb As New SqlClient.SqlCommand(strSQL, scConnection)
                With cmDb
                    .CommandTimeout = 15

                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@ProductNumber", SqlDbType.Int).Value = intProductNumber
                    .Parameters.Add("@RoleName", SqlDbType.NVarChar).Value = strRoleName
                    .Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                    .Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    .ExecuteNonQuery()
                End With
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRR_Role.Update: Error updating record in table ""RR_Role"": " & Ex.Message, Ex)

        End Try

    End Sub

    ''' <summary>
    ''' Partial update on a caller-owned open connection. The SET list is built from parameter names
    ''' exactly as in the private-connection version.
    ''' </summary>
    Friend Shared Sub Update( _
       ByVal scConnection As SqlClient.SqlConnection, _
       ByVal intID As Integer, _
       ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    )

        Try

            ' Build list of fields and params
            Dim astr As New List(Of String)
            ' Each parameter contributes one column assignment. Its name must start with '@',
            ' otherwise the loop throws before any SQL is sent.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                astr.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Same construction as before: parameters map one-to-one onto SET assignments, keyed
            ' by [ID].
            Dim strSQL As String = "UPDATE [RR_Role] SET " & String.Join(", ", astr.ToArray) & " WHERE [ID] = @ID"

            Using cmDb As New SqlClient.SqlCommand(strSQL, scConnection)
                With cmDb
                    .CommandTimeout = 15

                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's parameter objects join this command's collection after the @ID
                    ' added by this method.
                    .Parameters.AddRange(aspParams)

                    .ExecuteNonQuery()
                End With
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRR_Role.Update: Error updating record in table ""RR_Role"": " & Ex.Message, Ex)

        End Try

    End Sub

    ''' <summary>
    ''' Full-column update enlisted in the caller's transaction. The change becomes permanent only
    ''' when the caller commits.
    ''' </summary>
    Friend Shared Sub Update( _
       ByVal scConnection As SqlClient.SqlConnection, _
       ByVal stTransaction As SqlClient.SqlTransaction, _
       ByVal intID As Integer, _
       ByVal intHQID As Integer, _
       ByVal intProductNumber As Integer, _
       ByVal strRoleName As String, _
       ByVal intPrivileges As Integer, _
       ByVal shtDeleted As Short, _
       ByVal dtLastUpdated As DateTime _
    )

        Try

            Const strSQL As String = "UPDATE [RR_Role] SET [HQID] = @HQID, [ProductNumber] = @ProductNumber, [RoleName] = @RoleName, [Privileges] = @Privileges, [Deleted] = @Deleted, [LastUpdated] = @LastUpdated WHERE [ID] = @ID"

            ' Both connection and transaction come from the caller; the transaction must belong to
            ' that connection.
            Using cmDb As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                With cmDb
                    .CommandTimeout = 15

                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@ProductNumber", SqlDbType.Int).Value = intProductNumber
                    .Parameters.Add("@RoleName", SqlDbType.NVarChar).Value = strRoleName
                    .Parameters.Add("@Privileges", SqlDbType.Int).Value = intPrivileges
                    .Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    .ExecuteNonQuery()
                End With
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRR_Role.Update: Error updating record in table ""RR_Role"": " & Ex.Message, Ex)

        End Try

    End Sub

    ''' <summary>
    ''' Partial update enlisted in the caller's transaction, combining name-driven SET building with
    ''' transactional execution.
    ''' </summary>
    Friend Shared Sub Update( _
       ByVal scConnection As SqlClient.SqlConnection, _
       ByVal stTransaction As SqlClient.SqlTransaction, _
       ByVal intID As Integer, _
       ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    )

        Try

            ' Build list of fields and params
            Dim astr As New List(Of String)
            ' Validation and fragment building happen before the command exists, so a bad name
            ' aborts without touching the transaction.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                astr.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = "UPDATE [RR_Role] SET " & String.Join(", ", astr.ToArray) & " WHERE [ID] = @ID"

            ' The command is enlisted in stTransaction, so the update is undone if the caller
            ' rolls back.
            Using cmDb As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                With cmDb
                    .CommandTimeout = 15

                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.AddRange(aspParams)

                    .ExecuteNonQuery()
                End With
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRR_Role.Update: Error updating record in table ""RR_Role"": " & Ex.Message, Ex)

        End Try

    End Sub

    ''' <summary>
    ''' Reads the whole RR_Role table and returns only its first row as clsDrRR_Role, or Nothing
    ''' when the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrRR_Role

        ' Starts as Nothing so that an empty result set, where no row is assigned, returns Nothing
        ' rather than failing.
        Dim drRR_Role As clsDrRR_Role = Nothing

        Try

            ' No WHERE or ORDER BY is used, so which row comes first is up to the server.
            ' [DBTimeStamp] is read here even though the insert and update methods never write it.
            Const strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], [LastUpdated], [DBTimeStamp] FROM [RR_Role]"

            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                cnDb.Open()

                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    With cmDb
                        .CommandTimeout = 15

                        ' The connection is already open, so the adapter uses it and leaves it
                        ' open. The explicit Close below ends it.
                        Using adp As New SqlClient.SqlDataAdapter(cmDb)
                            Using dt As New clsDtRR_Role
                                ' Fill loads every row the query returns into the table object,
                                ' even though only one is kept.
                                adp.Fill(dt)
                                ' The row is cast to clsDrRR_Role after the count check, so an
                                ' empty table skips the cast and leaves drRR_Role as Nothing.
                                If dt.Rows.Count > 0 Then drRR_Role = CType(dt.Rows(0), clsDrRR_Role)
                            End Using
                        End Using

                    End With
                End Using

                cnDb.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbRR_Role.GetDataRow: Error retrieving data from table ""RR_Role"": " & Ex.Message, Ex)

        End Try

        ' Returns the first row or Nothing. Errors never reach here, because both catches rethrow.
        Return drRR_Role

    End Function

End Class
