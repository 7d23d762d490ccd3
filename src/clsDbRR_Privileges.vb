Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRR_Privileges

#Region "Insert"

    ''' <summary>
    ''' Inserts a record into the database. This overload assumes that you are not passing a value
    ''' for the Primary Key. Use this overload if you have an Identity column.
    ''' </summary>
    ''' <param name="intHQID">A value of type Int32 for the HQID column.</param>
    ''' <param name="intUserID">A value of type Int32 for the UserID column.</param>
    ''' <param name="intRoleID">A value of type Int32 for the RoleID column.</param>
    ''' <param name="shtDeleted">A value of type Int16 for the Deleted column.</param>
    ''' <param name="dtLastUpdated">A value of type DateTime for the LastUpdated column.</param>
    ''' <returns>The Primary Key value of the record that was created.</returns>
    ''' <remarks>The ID column is assumed to be an Identity column.</remarks>
    Friend Shared Function Insert( _
        ByVal intHQID As Int32, _
        ByVal intUserID As Int32, _
        ByVal intRoleID As Int32, _
        ByVal shtDeleted As Int16, _
        ByVal dtLastUpdated As DateTime _
    ) As Integer

        Try

            Dim strSql As String = _
                "INSERT INTO " & _
                    "[RR_Privileges] " & _
                    "([HQID], [UserID], [RoleID], [Deleted], [LastUpdated]) " & _
                "VALUES " & _
                    "(@HQID, @UserID, @RoleID, @Deleted, @LastUpdated)"

            Using scCn As New SqlConnection(Settings.RmsConnectionString)
                scCn.Open()

                Using scCmd As New SqlCommand(strSql, scCn)
                    ' The timeout is fifteen seconds, half the SqlCommand default of 30. A slower
                    ' statement raises a SqlException, which surfaces wrapped in
                    ' ApplicationException. Every command in this class uses the same limit.
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    scCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    scCmd.Parameters.Add("@RoleID", SqlDbType.Int).Value = intRoleID
                    scCmd.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                    ' SqlDbType.DateTime carries the SQL datetime range and precision. Values
                    ' below its lower bound, such as DateTime.MinValue, fail at execution. Times
                    ' are rounded to steps of 1/300 second, so a time ending .005 seconds is
                    ' stored as .007. The value read back may therefore differ from the one sent.
                    scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    scCmd.ExecuteNonQuery()
                End Using ' sccmd

                ' This must run on the same connection right after the insert. @@Identity returns
                ' the last identity value generated in this session in any scope, so a fresh
                ' connection would not see the new row's value.
                Using scCmd As New SqlCommand("SELECT @@Identity", scCn)
                    scCmd.CommandTimeout = 15
                    ' @@Identity comes back as numeric(38,0), so CType converts a Decimal. A value
                    ' above Int32.MaxValue (2147483647) throws OverflowException. A NULL result,
                    ' when no identity was generated, comes back as DBNull and fails the cast. The
                    ' catch below wraps both.
                    Insert = CType(scCmd.ExecuteScalar(), Integer)
                End Using

                scCn.Close()
            End Using ' sccn

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it is not reported as a database error.
            ' Every other exception is wrapped with the method name and table, and the original is
            ' kept as InnerException.
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Privileges.Insert: Error inserting record " & _
                "to table ""RR_Privileges""" & _
                ": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a record into the database. This overload assumes that you are passing a value
    ''' for the Primary Key. Use this overload if you are not using an Identity column.
    ''' </summary>
    ''' <param name="intID">A value of type Int32 for the ID column.</param>
    ''' <param name="intHQID">A value of type Int32 for the HQID column.</param>
    ''' <param name="intUserID">A value of type Int32 for the UserID column.</param>
    ''' <param name="intRoleID">A value of type Int32 for the RoleID column.</param>
    ''' <param name="shtDeleted">A value of type Int16 for the Deleted column.</param>
    ''' <param name="dtLastUpdated">A value of type DateTime for the LastUpdated column.</param>
    ''' <remarks>The ID column is assumed NOT to be an Identity column.</remarks>
    Friend Shared Sub Insert( _
        ByVal intID As Int32, _
        ByVal intHQID As Int32, _
        ByVal intUserID As Int32, _
        ByVal intRoleID As Int32, _
        ByVal shtDeleted As Int16, _
        ByVal dtLastUpdated As DateTime _
    )

        ' Here the caller supplies [ID] directly and nothing is returned. No IDENTITY_INSERT is
        ' switched on, so the statement fails if ID is an identity column.
        Try

            Dim strSql As String = _
                "INSERT INTO " & _
                    "[RR_Privileges] " & _
                    "([ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated]) " & _
                "VALUES " & _
                    "(@ID, @HQID, @UserID, @RoleID, @Deleted, @LastUpdated)"

            Using scCn As New SqlConnection(Settings.RmsConnectionString)
                scCn.Open()

                Using scCmd As New SqlCommand(strSql, scCn)
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    scCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    scCmd.Parameters.Add("@RoleID", SqlDbType.Int).Value = intRoleID
                    scCmd.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                    scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    scCmd.ExecuteNonQuery()
                End Using ' sccmd

                scCn.Close()
            End Using ' sccn

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Privileges.Insert: Error inserting record " & _
                "to table ""RR_Privileges""" & _
                ": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a record into the database. This overload assumes that you are not passing a value
    ''' for the Primary Key. Use this overload if you have an Identity column. Use this overload if
    ''' you are performing multiple database operatings and wish to pass in your own SqlConnection object.
    ''' </summary>
    ''' <param name="scConnection">A SqlConnection object to be used when making the database call.</param>
    ''' <param name="intHQID">A value of type Int32 for the HQID column.</param>
    ''' <param name="intUserID">A value of type Int32 for the UserID column.</param>
    ''' <param name="intRoleID">A value of type Int32 for the RoleID column.</param>
    ''' <param name="shtDeleted">A value of type Int16 for the Deleted column.</param>
    ''' <param name="dtLastUpdated">A value of type DateTime for the LastUpdated column.</param>
    ''' <returns>The Primary Key value of the record that was created.</returns>
    ''' <remarks>The ID column is assumed to be an Identity column.</remarks>
    Friend Shared Function Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal intHQID As Int32, _
        ByVal intUserID As Int32, _
        ByVal intRoleID As Int32, _
        ByVal shtDeleted As Int16, _
        ByVal dtLastUpdated As DateTime _
    ) As Integer

        ' The caller owns scConnection: it must already be open, it is neither opened nor closed
        ' here, and it stays usable after return. A closed connection makes ExecuteNonQuery throw
        ' InvalidOperationException, which is wrapped below.
        Try

            Dim strSql As String = _
                "INSERT INTO " & _
                    "[RR_Privileges] " & _
                    "([HQID], [UserID], [RoleID], [Deleted], [LastUpdated]) " & _
                "VALUES " & _
                    "(@HQID, @UserID, @RoleID, @Deleted, @LastUpdated)"

            Using scCmd As New SqlCommand(strSql, scConnection)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCmd.Parameters.Add("@RoleID", SqlDbType.Int).Value = intRoleID
                scCmd.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCmd.ExecuteNonQuery()
            End Using ' sccmd

            ' This uses the same connection as the insert, which is what lets @@Identity see the
            ' new row's value.
            Using scCmd As New SqlCommand("SELECT @@Identity", scConnection)
                scCmd.CommandTimeout = 15
                Insert = CType(scCmd.ExecuteScalar(), Integer)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Privileges.Insert: Error inserting record " & _
                "to table ""RR_Privileges""" & _
                ": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a record into the database. This overload assumes that you are passing a value
    ''' for the Primary Key. Use this overload if you are not using an Identity column. Use this overload if
    ''' you are performing multiple database operatings and wish to pass in your own SqlConnection object.
    ''' </summary>
    ''' <param name="scConnection">A SqlConnection object to be used when making the database call.</param>
    ''' <param name="intID">A value of type Int32 for the ID column.</param>
    ''' <param name="intHQID">A value of type Int32 for the HQID column.</param>
    ''' <param name="intUserID">A value of type Int32 for the UserID column.</param>
    ''' <param name="intRoleID">A value of type Int32 for the RoleID column.</param>
    ''' <param name="shtDeleted">A value of type Int16 for the Deleted column.</param>
    ''' <param name="dtLastUpdated">A value of type DateTime for the LastUpdated column.</param>
    ''' <remarks>The ID column is assumed NOT to be an Identity column.</remarks>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Int32, _
        ByVal intHQID As Int32, _
        ByVal intUserID As Int32, _
        ByVal intRoleID As Int32, _
        ByVal shtDeleted As Int16, _
        ByVal dtLastUpdated As DateTime _
    )

        ' The same ownership rule applies as in the other caller-connection overloads: the
        ' connection must be open before the call and is left open after it. The explicit-ID rule
        ' of the self-connecting form also holds.
        Try

            Dim strSql As String = _
                "INSERT INTO " & _
                    "[RR_Privileges] " & _
                    "([ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated]) " & _
                "VALUES " & _
                    "(@ID, @HQID, @UserID, @RoleID, @Deleted, @LastUpdated)"

            Using scCmd As New SqlCommand(strSql, scConnection)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCmd.Parameters.Add("@RoleID", SqlDbType.Int).Value = intRoleID
                scCmd.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCmd.ExecuteNonQuery()
            End Using ' sccmd

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Privileges.Insert: Error inserting record " & _
                "to table ""RR_Privileges""" & _
                ": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a record into the database. This overload assumes that you are not passing a value
    ''' for the Primary Key. Use this overload if you have an Identity column. Use this overload if
    ''' you are performing multiple database operatings and wish to pass in your own SqlConnection 
    ''' object, as well as your own SqlTransaction object.
    ''' </summary>
    ''' <param name="scConnection">A SqlConnection object to be used when making the database call.</param>
    ''' <param name="stTransaction">A SqlTransaction object in whose transactional scope the database operation will be placed.</param>
    ''' <param name="intHQID">A value of type Int32 for the HQID column.</param>
    ''' <param name="intUserID">A value of type Int32 for the UserID column.</param>
    ''' <param name="intRoleID">A value of type Int32 for the RoleID column.</param>
    ''' <param name="shtDeleted">A value of type Int16 for the Deleted column.</param>
    ''' <param name="dtLastUpdated">A value of type DateTime for the LastUpdated column.</param>
    ''' <returns>The Primary Key value of the record that was created.</returns>
    ''' <remarks>The ID column is assumed to be an Identity column.</remarks>
    Friend Shared Function Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intHQID As Int32, _
        ByVal intUserID As Int32, _
        ByVal intRoleID As Int32, _
        ByVal shtDeleted As Int16, _
        ByVal dtLastUpdated As DateTime _
    ) As Integer

        ' When a connection has a pending local transaction, SqlClient refuses any command on it
        ' whose Transaction is not that transaction, so both commands here take stTransaction.
        ' stTransaction must belong to scConnection and still be open. Identity values are not
        ' reused, so after a rollback the returned ID stays consumed.
        Try

            Dim strSql As String = _
                "INSERT INTO " & _
                    "[RR_Privileges] " & _
                    "([HQID], [UserID], [RoleID], [Deleted], [LastUpdated]) " & _
                "VALUES " & _
                    "(@HQID, @UserID, @RoleID, @Deleted, @LastUpdated)"

            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCmd.Parameters.Add("@RoleID", SqlDbType.Int).Value = intRoleID
                scCmd.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCmd.ExecuteNonQuery()
            End Using ' sccmd

            ' This command is also enlisted in stTransaction. Without it, the command would throw
            ' while the transaction is pending.
            Using scCmd As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                Insert = CType(scCmd.ExecuteScalar(), Integer)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Privileges.Insert: Error inserting record " & _
                "to table ""RR_Privileges""" & _
                ": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a record into the database. This overload assumes that you are passing a value
    ''' for the Primary Key. Use this overload if you are not using an Identity column. Use this overload if
    ''' you are performing multiple database operatings and wish to pass in your own SqlConnection 
    ''' object, as well as your own SqlTransaction object.
    ''' </summary>
    ''' <param name="scConnection">A SqlConnection object to be used when making the database call.</param>
    ''' <param name="stTransaction">A SqlTransaction object in whose transactional scope the database operation will be placed.</param>
    ''' <param name="intID">A value of type Int32 for the ID column.</param>
    ''' <param name="intHQID">A value of type Int32 for the HQID column.</param>
    ''' <param name="intUserID">A value of type Int32 for the UserID column.</param>
    ''' <param name="intRoleID">A value of type Int32 for the RoleID column.</param>
    ''' <param name="shtDeleted">A value of type Int16 for the Deleted column.</param>
    ''' <param name="dtLastUpdated">A value of type DateTime for the LastUpdated column.</param>
    ''' <remarks>The ID column is assumed NOT to be an Identity column.</remarks>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Int32, _
        ByVal intHQID As Int32, _
        ByVal intUserID As Int32, _
        ByVal intRoleID As Int32, _
        ByVal shtDeleted As Int16, _
        ByVal dtLastUpdated As DateTime _
    )

        ' stTransaction must be the pending transaction of scConnection. A transaction from
        ' another connection, or one already committed or rolled back, makes the command throw on
        ' execution.
        Try

            Dim strSql As String = _
                "INSERT INTO " & _
                    "[RR_Privileges] " & _
                    "([ID], [HQID], [UserID], [RoleID], [Deleted], [LastUpdated]) " & _
                "VALUES " & _
                    "(@ID, @HQID, @UserID, @RoleID, @Deleted, @LastUpdated)"

            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCmd.Parameters.Add("@RoleID", SqlDbType.Int).Value = intRoleID
                scCmd.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCmd.ExecuteNonQuery()
            End Using ' sccmd

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Privileges.Insert: Error inserting record " & _
                "to table ""RR_Privileges""" & _
                ": " & ex.Message, ex)
        End Try

    End Sub

#End Region ' " Insert "

#Region "Alter"


    ''' <summary>
    ''' Updates a record in the database.
    ''' </summary>
    ''' <param name="intID">A value of type Int32 for the ID column.</param>
    ''' <param name="intHQID">A value of type Int32 for the HQID column.</param>
    ''' <param name="intUserID">A value of type Int32 for the UserID column.</param>
    ''' <param name="intRoleID">A value of type Int32 for the RoleID column.</param>
    ''' <param name="shtDeleted">A value of type Int16 for the Deleted column.</param>
    ''' <param name="dtLastUpdated">A value of type DateTime for the LastUpdated column.</param>
    Friend Shared Sub Update( _
        ByVal intID As Int32, _
        ByVal intHQID As Int32, _
        ByVal intUserID As Int32, _
        ByVal intRoleID As Int32, _
        ByVal shtDeleted As Int16, _
        ByVal dtLastUpdated As DateTime _
    )

        ' This overwrites all five columns of the row whose ID matches, so every value must be
        ' supplied, even unchanged ones. An ID that matches no row updates nothing and raises no
        ' error, because the row count from ExecuteNonQuery is discarded.
        Try

            Dim strSql As String = _
                "UPDATE [RR_Privileges] " & _
                "SET [HQID] = @HQID, " & _
                "[UserID] = @UserID, " & _
                "[RoleID] = @RoleID, " & _
                "[Deleted] = @Deleted, " & _
                "[LastUpdated] = @LastUpdated " & _
                "WHERE [ID] = @ID"

            Using scCn As New SqlConnection(Settings.RmsConnectionString)
                scCn.Open()

                Using scCmd As New SqlCommand(strSql, scCn)
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    scCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    scCmd.Parameters.Add("@RoleID", SqlDbType.Int).Value = intRoleID
                    scCmd.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                    scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    scCmd.ExecuteNonQuery()
                End Using ' sccmd

                scCn.Close()
            End Using ' sccn

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Privileges.Update: Error updating record in " & _
                "table ""RR_Privileges""" & _
                ": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in the database with only the supplied column values.
    ''' </summary>
    ''' <param name="intID">A value of type Int32 for the ID column.</param>
    ''' <param name="aspParams">One or more SqlParameter objects with a value and SqlDbType assigned which 
    ''' are to be saved to the database.</param>
    ''' <remarks>The parameter names must match the column names that you wish to update.</remarks>
    Friend Shared Sub Update( _
        ByVal intID As Int32, _
        ByVal ParamArray aspParams() As SqlParameter _
    )
        ' this assumes that the parameter names match the column names
        Dim aryClauses As New List(Of String)

        ' Only the columns named by aspParams are changed, and all other columns keep their
        ' values. Each SqlParameter must be a fresh object, because SqlClient rejects one already
        ' held by another command's parameter collection.
        Try

            For Each spParam As SqlParameter In aspParams

                ' The parameter name doubles as the column name, so the leading '@' is required.
                ' For example, "@RoleID" becomes the clause "[RoleID] = @RoleID". Only the values
                ' travel as parameters; the names are placed in the SQL text.
                If Not spParam.ParameterName.StartsWith("@") _
                Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                ' add to the clauses collection
                aryClauses.Add("[" & _
                    spParam.ParameterName.TrimStart(CType("@", Char)) & _
                    "] = " & spParam.ParameterName)
            Next

            ' With @RoleID and @Deleted passed, this yields "UPDATE [RR_Privileges] SET [RoleID] =
            ' @RoleID, [Deleted] = @Deleted WHERE [ID] = @ID". With no parameters the SET list is
            ' empty, so the server rejects the statement and the error comes back wrapped. Naming
            ' the same column twice is also rejected by the server.
            Dim strSql As String = _
                "UPDATE [RR_Privileges] SET " & _
                String.Join(", ", aryClauses.ToArray) & _
                " WHERE [ID] = @ID"

            Using scCn As New SqlConnection(Settings.RmsConnectionString)
                scCn.Open()

                Using scCmd As New SqlCommand(strSql, scCn)
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCmd.Parameters.AddRange(aspParams)
                    scCmd.ExecuteNonQuery()
                End Using ' sccmd

                scCn.Close()
            End Using ' sccn


        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Privileges.Update: Error updating record in " & _
                "table ""RR_Privileges""" & _
                ": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in the database. This overload uses the passed-in SqlConnection object.
    ''' </summary>
    ''' <param name="scConnection">A SqlConnection object to be used when making the database call.</param>
    ''' <param name="intID">A value of type Int32 for the ID column.</param>
    ''' <param name="intHQID">A value of type Int32 for the HQID column.</param>
    ''' <param name="intUserID">A value of type Int32 for the UserID column.</param>
    ''' <param name="intRoleID">A value of type Int32 for the RoleID column.</param>
    ''' <param name="shtDeleted">A value of type Int16 for the Deleted column.</param>
    ''' <param name="dtLastUpdated">A value of type DateTime for the LastUpdated column.</param>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Int32, _
        ByVal intHQID As Int32, _
        ByVal intUserID As Int32, _
        ByVal intRoleID As Int32, _
        ByVal shtDeleted As Int16, _
        ByVal dtLastUpdated As DateTime _
    )

        ' This is the caller-connection form of the full update. The connection must be open and
        ' is left open, and all five columns are still overwritten.
        Try

            Dim strSql As String = _
                "UPDATE [RR_Privileges] " & _
                "SET [HQID] = @HQID, " & _
                "[UserID] = @UserID, " & _
                "[RoleID] = @RoleID, " & _
                "[Deleted] = @Deleted, " & _
                "[LastUpdated] = @LastUpdated " & _
                "WHERE [ID] = @ID"

            Using scCmd As New SqlCommand(strSql, scConnection)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCmd.Parameters.Add("@RoleID", SqlDbType.Int).Value = intRoleID
                scCmd.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCmd.ExecuteNonQuery()
            End Using ' sccmd


        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Privileges.Update: Error updating record in " & _
                "table ""RR_Privileges""" & _
                ": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in the database with only the supplied column values. 
    ''' This overload uses the passed-in SqlConnection object.
    ''' </summary>
    ''' <param name="scConnection">A SqlConnection object to be used when making the database call.</param>
    ''' <param name="intID">A value of type Int32 for the ID column.</param>
    ''' <param name="aspParams">One or more SqlParameter objects with a value and SqlDbType assigned which 
    ''' are to be saved to the database.</param>
    ''' <remarks>The parameter names must match the column names that you wish to update.</remarks>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Int32, _
        ByVal ParamArray aspParams() As SqlParameter _
    )
        ' this assumes that the parameter names match the column names
        Dim aryClauses As New List(Of String)

        ' Clauses are built the same way as in the self-connecting partial update, with the same
        ' naming rules and empty-input behaviour. The connection must be open and is left open.
        Try

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") _
                Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                ' add to the clauses collection
                aryClauses.Add("[" & _
                    spParam.ParameterName.TrimStart(CType("@", Char)) & _
                    "] = " & spParam.ParameterName)
            Next

            Dim strSql As String = _
                "UPDATE [RR_Privileges] SET " & _
                String.Join(", ", aryClauses.ToArray) & _
                " WHERE [ID] = @ID"

            Using scCmd As New SqlCommand(strSql, scConnection)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCmd.Parameters.AddRange(aspParams)
                scCmd.ExecuteNonQuery()
            End Using ' sccmd


        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Privileges.Update: Error updating record in " & _
                "table ""RR_Privileges""" & _
                ": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in the database. This overload uses the passed-in SqlConnection
    ''' and SqlTransaction objects.
    ''' </summary>
    ''' <param name="scConnection">A SqlConnection object to be used when making the database call.</param>
    ''' <param name="stTransaction">A SqlTransaction object in whose transactional scope the database operation will be placed.</param>
    ''' <param name="intID">A value of type Int32 for the ID column.</param>
    ''' <param name="intHQID">A value of type Int32 for the HQID column.</param>
    ''' <param name="intUserID">A value of type Int32 for the UserID column.</param>
    ''' <param name="intRoleID">A value of type Int32 for the RoleID column.</param>
    ''' <param name="shtDeleted">A value of type Int16 for the Deleted column.</param>
    ''' <param name="dtLastUpdated">A value of type DateTime for the LastUpdated column.</param>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Int32, _
        ByVal intHQID As Int32, _
        ByVal intUserID As Int32, _
        ByVal intRoleID As Int32, _
        ByVal shtDeleted As Int16, _
        ByVal dtLastUpdated As DateTime _
    )

        ' The full update runs inside the caller's transaction, so the change is undone if the
        ' caller rolls back. stTransaction must be the pending transaction of scConnection.
        Try

            Dim strSql As String = _
                "UPDATE [RR_Privileges] " & _
                "SET [HQID] = @HQID, " & _
                    "[UserID] = @UserID, " & _
                    "[RoleID] = @RoleID, " & _
                    "[Deleted] = @Deleted, " & _
                    "[LastUpdated] = @LastUpdated " & _
                "WHERE [ID] = @ID"

            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCmd.Parameters.Add("@RoleID", SqlDbType.Int).Value = intRoleID
                scCmd.Parameters.Add("@Deleted", SqlDbType.SmallInt).Value = shtDeleted
                scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCmd.ExecuteNonQuery()
            End Using ' sccmd


        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Privileges.Update: Error updating record in " & _
                "table ""RR_Privileges""" & _
                ": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in the database with only the supplied column values. 
    ''' This overload uses the passed-in SqlConnection and SqlTransaction objects.
    ''' </summary>
    ''' <param name="scConnection">A SqlConnection object to be used when making the database call.</param>
    ''' <param name="stTransaction">A SqlTransaction object in whose transactional scope the database operation will be placed.</param>
    ''' <param name="intID">A value of type Int32 for the ID column.</param>
    ''' <param name="aspParams">One or more SqlParameter objects with a value and SqlDbType assigned which 
    ''' are to be saved to the database.</param>
    ''' <remarks>The parameter names must match the column names that you wish to update.</remarks>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Int32, _
        ByVal ParamArray aspParams() As SqlParameter _
    )
        ' this assumes that the parameter names match the column names
        Dim aryClauses As New List(Of String)

        ' The partial update runs inside the caller's transaction. aspParams follows the same
        ' rules as the other partial updates: a leading '@', a real column name, and a fresh
        ' object each time.
        Try

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") _
                Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                ' add to the clauses collection
                aryClauses.Add("[" & _
                    spParam.ParameterName.TrimStart(CType("@", Char)) & _
                    "] = " & spParam.ParameterName)
            Next

            Dim strSql As String = _
                "UPDATE [RR_Privileges] SET " & _
                String.Join(", ", aryClauses.ToArray) & _
                " WHERE [ID] = @ID"

            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCmd.Parameters.AddRange(aspParams)
                scCmd.ExecuteNonQuery()
            End Using ' sccmd


        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Privileges.Update: Error updating record in " & _
                "table ""RR_Privileges""" & _
                ": " & ex.Message, ex)

        End Try

    End Sub

#End Region ' " Alter "

#Region "Select"

    ''' <summary>
    ''' Returns a clsDrRR_Privileges object populated with the first row of the result of the SQL query.
    ''' </summary>
    ''' <returns>clsDrRR_Privileges object</returns>
    Friend Shared Function GetDataRow() As clsDrRR_Privileges

        ' The method returns Nothing when no row is found, so callers must check for it before
        ' use.
        Dim drRR_Privileges As clsDrRR_Privileges = Nothing

        Try

            ' There is no WHERE or ORDER BY, so the whole table is loaded into memory and only one
            ' row is kept. Which row comes first is up to the server. DBTimeStamp is read here but
            ' never written by any Insert or Update in this class.
            Dim strSql As String = _
                "SELECT [ID], [HQID], [UserID], [RoleID], " & _
                "[Deleted], [LastUpdated], " & _
                "[DBTimeStamp] " & _
                "FROM [RR_Privileges]"

            Using scCn As New SqlConnection(Settings.RmsConnectionString)
                scCn.Open()

                Using scCmd As New SqlCommand(strSql, scCn)
                    scCmd.CommandTimeout = 15
                    Using sdaRR_Privileges As New SqlDataAdapter(scCmd)

                        'Create and fill the DataTable   
                        Using dtRR_Privileges As New clsDtRR_Privileges
                            sdaRR_Privileges.Fill(dtRR_Privileges)

                            If dtRR_Privileges.Rows.Count > 0 Then
                                ' get the only the first row
                                drRR_Privileges = dtRR_Privileges.Rows(0)
                            End If

                        End Using

                    End Using 'sdaRR_Privileges
                End Using 'sccmd

                scCn.Close()
            End Using 'sccn

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Privileges.GetDataRow: Error retrieving " & _
                "data from table ""RR_Privileges""" & _
                ": " & ex.Message, ex)

        End Try

        Return drRR_Privileges
    End Function

    ''' <summary>
    ''' Returns a clsDrRR_Privileges object populated with the first row of the result of the SQL query.
    ''' </summary>
    ''' <param name="aspParams">One or more SqlParameter objects with a value and SqlDbType assigned which 
    ''' are to be used as search criteria in the SQL SELECT query.</param>
    ''' <returns>clsDrRR_Privileges object</returns>
    ''' <remarks>The parameter names must match the column names from the table.</remarks>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrRR_Privileges

        Dim drRR_Privileges As clsDrRR_Privileges = Nothing

        Try

            ' begin creating the select clause
            Dim aryClauses As New List(Of String)

            ' Begin writing the SQL statement
            Dim strSql As String = _
                "SELECT [ID], [HQID], [UserID], [RoleID], " & _
                "[Deleted], [LastUpdated], " & _
                "[DBTimeStamp] " & _
                "FROM [RR_Privileges]"

            ' Each parameter becomes an equality test, and the tests are joined with AND. For
            ' example, @UserID and @Deleted give "WHERE [UserID] = @UserID AND [Deleted] =
            ' @Deleted". Here Trim strips '@' from both ends of the name, where Update uses
            ' TrimStart.
            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") _
                Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If

                ' add to the clauses collection
                aryClauses.Add("[" & _
                    spParam.ParameterName.Trim(CType("@", Char)) & _
                    "] = " & spParam.ParameterName)
            Next

            ' With no parameters there is no WHERE clause, and the result is the same as the
            ' unfiltered overload.
            If aryClauses.Count > 0 _
            Then
                strSql &= " WHERE " & Join(aryClauses.ToArray, " AND ")
            End If

            Using scCn As New SqlConnection(Settings.RmsConnectionString)
                scCn.Open()

                Using scCmd As New SqlCommand(strSql, scCn)
                    scCmd.CommandTimeout = 15
                    ' A parameter whose value is DBNull matches no rows, since "= NULL" is never
                    ' true under the ANSI_NULLS setting SqlClient uses by default. In that case
                    ' the method returns Nothing.
                    scCmd.Parameters.AddRange(aspParams)

                    Using sdaRR_Privileges As New SqlDataAdapter(scCmd)

                        'Create and fill the DataTable   
                        Using dtRR_Privileges As New clsDtRR_Privileges
                            sdaRR_Privileges.Fill(dtRR_Privileges)

                            ' When several rows match, only the first is returned. There is no
                            ' ORDER BY, so which one comes first is up to the server.
                            If dtRR_Privileges.Rows.Count > 0 Then
                                ' get the only the first row
                                drRR_Privileges = dtRR_Privileges.Rows(0)
                            End If

                        End Using

                    End Using 'sdaRR_Privileges

                End Using 'sccmd

                scCn.Close()
            End Using 'sccn

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Privileges.GetDataRow: Error retrieving " & _
                "data from table ""RR_Privileges""" & _
                ": " & ex.Message, ex)

        End Try

        Return drRR_Privileges
    End Function

#End Region ' " Select "

#Region "Delete"

#End Region ' " Delete "

End Class
