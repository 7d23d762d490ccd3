Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPOH_ReqWksh

#Region " Insert (Create) functions "

    ''' <summary>
    ''' Adds a new record to the "POH_ReqWksh" table.
    ''' </summary>
    ''' <remarks>Use this function when the table has an identity column (auto-generated) primary key.</remarks>
    Friend Shared Function Insert( _
      ByVal intBatchID As Int32, _
      ByVal intItemID As Int32, _
      ByVal intDocType As Int32, _
      ByVal intPartnerID As Int32, _
      ByVal dblQuantity As Double, _
      ByVal strDetail As String, _
      ByVal intUserID As Int32, _
      ByVal dtLastUpdated As DateTime _
    ) As Int32

        ' @@Identity is scoped to the session, so the second command must run on the same
        ' connection and after the insert. On a new connection it returns NULL, and CInt of
        ' DBNull throws. @@Identity comes back as a numeric value, and CInt raises an
        ' OverflowException if it exceeds the Int32 range. Each command times out after 15
        ' seconds. The Using blocks dispose the connection even when a step fails. Catch order
        ' matters: ThreadAbortException must come before the general Exception catch,
        ' otherwise it would be wrapped.
        Try

            'Create the SQL statement to execute.
            Dim strSql As String = "INSERT INTO [POH_ReqWksh] ([BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]) VALUES (@BatchID, @ItemID, @DocType, @PartnerID, @Quantity, @Detail, @UserID, @LastUpdated)"

            'Create the database command/connection.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                'Open the database connection.
                scConnection.Open()

                'Create the DB command.
                Using scCommand As New SqlCommand(strSql, scConnection)

                    'Set command timeout.
                    scCommand.CommandTimeout = 15

                    'Parameterize the query (prevents SQL-injection attack).
                    scCommand.Parameters.Add("@BatchID", SqlDbType.Int).Value = intBatchID
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    scCommand.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                    scCommand.Parameters.Add("@PartnerID", SqlDbType.Int).Value = intPartnerID
                    ' SqlDbType.Float is SQL Server's 8-byte float, the same size as Double,
                    ' so the quantity is sent without narrowing.
                    scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                    ' No size is given, so the size is taken from the string's length. A
                    ' Nothing strDetail leaves the parameter without a value, and SQL Server
                    ' reports it as not supplied rather than storing NULL.
                    scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
                    scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    ' SQL datetime stores time in steps of about 3.33 ms, so 10:00:00.001 is
                    ' saved as 10:00:00.000. DateTime.MinValue falls outside the datetime
                    ' range and is rejected.
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    'Execute the SQL.
                    scCommand.ExecuteNonQuery()

                End Using

                'Create the DB command.
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)

                    'Set command timeout.
                    scCommand.CommandTimeout = 15

                    'Execute the SQL and return new ID.
                    Insert = CInt(scCommand.ExecuteScalar)

                End Using

                'Close the database connection.
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Rethrow thread-abort exceptions unchanged.
            Throw
        Catch ex As Exception

            'Throw a new exception.
            Throw New ApplicationException("clsDbPOH_ReqWksh.Insert: Error inserting record to table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Adds a new record to the "POH_ReqWksh" table.
    ''' </summary>
    ''' <remarks>Use this function when the table is missing an identity column (auto-generated) primary key.</remarks>
    Friend Shared Sub Insert( _
      ByVal intID As Int32, _
      ByVal intBatchID As Int32, _
      ByVal intItemID As Int32, _
      ByVal intDocType As Int32, _
      ByVal intPartnerID As Int32, _
      ByVal dblQuantity As Double, _
      ByVal strDetail As String, _
      ByVal intUserID As Int32, _
      ByVal dtLastUpdated As DateTime _
    )

        ' The caller chooses the ID, and nothing here checks that it is unused. If [ID] is an
        ' identity column, SQL Server rejects an explicit value unless IDENTITY_INSERT is ON
        ' for the table.
        Try

            'Create the SQL statement to execute.
            Dim strSql As String = "INSERT INTO [POH_ReqWksh] ([ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]) VALUES (@ID, @BatchID, @ItemID, @DocType, @PartnerID, @Quantity, @Detail, @UserID, @LastUpdated)"

            'Create the database command/connection.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                'Open the database connection.
                scConnection.Open()

                'Create the DB command.
                Using scCommand As New SqlCommand(strSql, scConnection)

                    'Set command timeout.
                    scCommand.CommandTimeout = 15

                    'Parameterize the query (prevents SQL-injection attack).
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@BatchID", SqlDbType.Int).Value = intBatchID
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    scCommand.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                    scCommand.Parameters.Add("@PartnerID", SqlDbType.Int).Value = intPartnerID
                    scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                    scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
                    scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    'Execute the SQL.
                    scCommand.ExecuteNonQuery()

                End Using

                'Close the database connection.
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Rethrow thread-abort exceptions unchanged.
            Throw
        Catch ex As Exception

            'Throw a new exception.
            Throw New ApplicationException("clsDbPOH_ReqWksh.Insert: Error inserting record to table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Adds a new record to the "POH_ReqWksh" table.
    ''' </summary>
    ''' <remarks>Use this function when the table has an identity column (auto-generated) primary key, and when you want to use an existing (already open) connection.</remarks>
    Friend Shared Function Insert( _
      ByVal scConnection As SqlConnection, _
      ByVal intBatchID As Int32, _
      ByVal intItemID As Int32, _
      ByVal intDocType As Int32, _
      ByVal intPartnerID As Int32, _
      ByVal dblQuantity As Double, _
      ByVal strDetail As String, _
      ByVal intUserID As Int32, _
      ByVal dtLastUpdated As DateTime _
    ) As Int32

        ' The caller owns scConnection. It must already be open, and this method neither
        ' opens, closes nor disposes it, so it stays usable for later calls. If the connection
        ' has a pending local transaction, commands without that transaction fail; use the
        ' overload that takes stTransaction instead. The identity select relies on nothing
        ' else running on this connection between the two commands.
        Try

            'Create the SQL statement to execute.
            Dim strSql As String = "INSERT INTO [POH_ReqWksh] ([BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]) VALUES (@BatchID, @ItemID, @DocType, @PartnerID, @Quantity, @Detail, @UserID, @LastUpdated)"

            'Create the DB command.
            Using scCommand As New SqlCommand(strSql, scConnection)

                'Set command timeout.
                scCommand.CommandTimeout = 15

                'Parameterize the query (prevents SQL-injection attack).
                scCommand.Parameters.Add("@BatchID", SqlDbType.Int).Value = intBatchID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                scCommand.Parameters.Add("@PartnerID", SqlDbType.Int).Value = intPartnerID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
                scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                'Execute the SQL.
                scCommand.ExecuteNonQuery()

            End Using

            'Create the DB command.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)

                'Set command timeout.
                scCommand.CommandTimeout = 15

                'Execute the SQL and return new ID.
                Insert = CInt(scCommand.ExecuteScalar)

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Rethrow thread-abort exceptions unchanged.
            Throw
        Catch ex As Exception

            'Throw a new exception.
            Throw New ApplicationException("clsDbPOH_ReqWksh.Insert: Error inserting record to table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Adds a new record to the "POH_ReqWksh" table.
    ''' </summary>
    ''' <remarks>Use this function when the table is missing an identity column (auto-generated) primary key, and when you want to use an existing (already open) connection.</remarks>
    Friend Shared Sub Insert( _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Int32, _
      ByVal intBatchID As Int32, _
      ByVal intItemID As Int32, _
      ByVal intDocType As Int32, _
      ByVal intPartnerID As Int32, _
      ByVal dblQuantity As Double, _
      ByVal strDetail As String, _
      ByVal intUserID As Int32, _
      ByVal dtLastUpdated As DateTime _
    )

        ' The caller supplies both the ID and an already open connection, which is left open
        ' afterwards. Nothing here checks that the ID is unused.
        Try

            'Create the SQL statement to execute.
            Dim strSql As String = "INSERT INTO [POH_ReqWksh] ([ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]) VALUES (@ID, @BatchID, @ItemID, @DocType, @PartnerID, @Quantity, @Detail, @UserID, @LastUpdated)"

            'Create the DB command.
            Using scCommand As New SqlCommand(strSql, scConnection)

                'Set command timeout.
                scCommand.CommandTimeout = 15

                'Parameterize the query (prevents SQL-injection attack).
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@BatchID", SqlDbType.Int).Value = intBatchID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                scCommand.Parameters.Add("@PartnerID", SqlDbType.Int).Value = intPartnerID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
                scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                'Execute the SQL.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Rethrow thread-abort exceptions unchanged.
            Throw
        Catch ex As Exception

            'Throw a new exception.
            Throw New ApplicationException("clsDbPOH_ReqWksh.Insert: Error inserting record to table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Adds a new record to the "POH_ReqWksh" table.
    ''' </summary>
    ''' <remarks>Use this function when the table has an identity column (auto-generated) primary key, and when you want to use an existing (already open) connection AND are inside a SQL-transaction.</remarks>
    Friend Shared Function Insert( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intBatchID As Int32, _
      ByVal intItemID As Int32, _
      ByVal intDocType As Int32, _
      ByVal intPartnerID As Int32, _
      ByVal dblQuantity As Double, _
      ByVal strDetail As String, _
      ByVal intUserID As Int32, _
      ByVal dtLastUpdated As DateTime _
    ) As Int32

        ' Both commands carry stTransaction, so the insert and the identity read belong to the
        ' same transaction; a command without it would be refused on this connection. The
        ' caller commits or rolls back. SQL Server does not reclaim identity values on
        ' rollback, so after a rollback the returned ID refers to no row.
        Try

            'Create the SQL statement to execute.
            Dim strSql As String = "INSERT INTO [POH_ReqWksh] ([BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]) VALUES (@BatchID, @ItemID, @DocType, @PartnerID, @Quantity, @Detail, @UserID, @LastUpdated)"

            'Create the DB command.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                'Set command timeout.
                scCommand.CommandTimeout = 15

                'Parameterize the query (prevents SQL-injection attack).
                scCommand.Parameters.Add("@BatchID", SqlDbType.Int).Value = intBatchID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                scCommand.Parameters.Add("@PartnerID", SqlDbType.Int).Value = intPartnerID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
                scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                'Execute the SQL.
                scCommand.ExecuteNonQuery()

            End Using

            'Create the DB command.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

                'Set command timeout.
                scCommand.CommandTimeout = 15

                'Execute the SQL and return new ID.
                Insert = CInt(scCommand.ExecuteScalar)

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Rethrow thread-abort exceptions unchanged.
            Throw
        Catch ex As Exception

            'Throw a new exception.
            Throw New ApplicationException("clsDbPOH_ReqWksh.Insert: Error inserting record to table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Adds a new record to the "POH_ReqWksh" table.
    ''' </summary>
    ''' <remarks>Use this function when the table is missing an identity column (auto-generated) primary key, and when you want to use an existing (already open) connection AND are inside a SQL-transaction.</remarks>
    Friend Shared Sub Insert( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intID As Int32, _
      ByVal intBatchID As Int32, _
      ByVal intItemID As Int32, _
      ByVal intDocType As Int32, _
      ByVal intPartnerID As Int32, _
      ByVal dblQuantity As Double, _
      ByVal strDetail As String, _
      ByVal intUserID As Int32, _
      ByVal dtLastUpdated As DateTime _
    )

        ' The caller supplies the ID, connection and transaction. The insert becomes permanent
        ' only when the caller commits stTransaction.
        Try

            'Create the SQL statement to execute.
            Dim strSql As String = "INSERT INTO [POH_ReqWksh] ([ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]) VALUES (@ID, @BatchID, @ItemID, @DocType, @PartnerID, @Quantity, @Detail, @UserID, @LastUpdated)"

            'Create the DB command.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                'Set command timeout.
                scCommand.CommandTimeout = 15

                'Parameterize the query (prevents SQL-injection attack).
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@BatchID", SqlDbType.Int).Value = intBatchID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                scCommand.Parameters.Add("@PartnerID", SqlDbType.Int).Value = intPartnerID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
                scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                'Execute the SQL.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Rethrow thread-abort exceptions unchanged.
            Throw
        Catch ex As Exception

            'Throw a new exception.
            Throw New ApplicationException("clsDbPOH_ReqWksh.Insert: Error inserting record to table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

#Region " Update (Overwrite) functions "

    ''' <summary>
    ''' Updates a record in the "POH_ReqWksh" table.
    ''' </summary>
    Friend Shared Sub Update( _
      ByVal intID As Int32, _
      ByVal intBatchID As Int32, _
      ByVal intItemID As Int32, _
      ByVal intDocType As Int32, _
      ByVal intPartnerID As Int32, _
      ByVal dblQuantity As Double, _
      ByVal strDetail As String, _
      ByVal intUserID As Int32, _
      ByVal dtLastUpdated As DateTime _
    )

        ' Every column except ID is overwritten. If no row has the given ID, the statement
        ' changes nothing and no error is raised.
        Try

            'Create the SQL statement to execute.
            Dim strSql As String = "UPDATE [POH_ReqWksh] SET [BatchID] = @BatchID, [ItemID] = @ItemID, [DocType] = @DocType, [PartnerID] = @PartnerID, [Quantity] = @Quantity, [Detail] = @Detail, [UserID] = @UserID, [LastUpdated] = @LastUpdated WHERE [ID] = @ID"

            'Create the database command/connection.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                'Open the database connection.
                scConnection.Open()

                'Create the DB command.
                Using scCommand As New SqlCommand(strSql, scConnection)

                    'Set command timeout.
                    scCommand.CommandTimeout = 15

                    'Parameterize the query (prevents SQL-injection attack).
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@BatchID", SqlDbType.Int).Value = intBatchID
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    scCommand.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                    scCommand.Parameters.Add("@PartnerID", SqlDbType.Int).Value = intPartnerID
                    ' Float matches Double's 8-byte size, and the same datetime rounding to
                    ' about 3.33 ms steps applies to @LastUpdated.
                    scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                    ' A Nothing strDetail is reported by SQL Server as a parameter that was
                    ' not supplied, not as NULL.
                    scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
                    scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    'Execute the SQL.
                    scCommand.ExecuteNonQuery()

                End Using

                'Close the database connection.
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Rethrow thread-abort exceptions unchanged.
            Throw
        Catch ex As Exception

            'Throw a new exception.
            Throw New ApplicationException("clsDbPOH_ReqWksh.Update: Error updating record in table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in the "POH_ReqWksh" table.
    ''' </summary>
    Friend Shared Sub Update( _
      ByVal intID As Int32, _
      ByVal ParamArray aspParams As SqlParameter() _
    )

        'Create collection of SQL field-value pairs.
        Dim lstFieldValuePairs As New List(Of String)

        ' The SET clause is built only from the names of aspParams. An empty list leaves the
        ' SET clause empty, and SQL Server rejects the statement. "@ID" is added by this
        ' method for the WHERE clause, so callers should not pass it among aspParams.
        Try

            For Each spParam As SqlParameter In aspParams
                ' This check throws inside the Try, so a missing '@' reaches the caller
                ' wrapped in the same Update error message as a database failure.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Each parameter name is used twice, once as the column name and once as the
                ' value placeholder, so names must match column names exactly. For example,
                ' "@Quantity" yields "[Quantity] = @Quantity". TrimStart removes every leading
                ' '@', not just the first one.
                lstFieldValuePairs.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            'Declare the string variable to hold the SQL statement.
            Dim strSql As String = "UPDATE [POH_ReqWksh] SET " & String.Join(", ", lstFieldValuePairs.ToArray) & " WHERE [ID] = @ID"

            'Create the database command/connection.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                'Open the database connection.
                scConnection.Open()

                'Create the DB command.
                Using scCommand As New SqlCommand(strSql, scConnection)

                    'Set command timeout.
                    scCommand.CommandTimeout = 15

                    'Parameterize the query (prevents SQL-injection attack).
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange attaches the caller's own SqlParameter objects to this command.
                    ' A SqlParameter can belong to only one parameter collection at a time, so
                    ' callers must build fresh parameter objects for every call. Passing one
                    ' already used in an earlier call raises an ArgumentException, which the
                    ' catch below wraps.
                    scCommand.Parameters.AddRange(aspParams)

                    'Execute the SQL.
                    scCommand.ExecuteNonQuery()

                End Using

                'Close the database connection.
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Rethrow thread-abort exceptions unchanged.
            Throw
        Catch ex As Exception

            'Throw a new exception.
            Throw New ApplicationException("clsDbPOH_ReqWksh.Update: Error updating record in table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in the "POH_ReqWksh" table.
    ''' </summary>
    ''' <remarks>Use this function when you want to use an existing (already open) connection.</remarks>
    Friend Shared Sub Update( _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Int32, _
      ByVal intBatchID As Int32, _
      ByVal intItemID As Int32, _
      ByVal intDocType As Int32, _
      ByVal intPartnerID As Int32, _
      ByVal dblQuantity As Double, _
      ByVal strDetail As String, _
      ByVal intUserID As Int32, _
      ByVal dtLastUpdated As DateTime _
    )

        ' Every column except ID is overwritten on the caller's open connection, which is left
        ' open. If no row matches the ID, nothing changes and no error is raised.
        Try

            'Create the SQL statement to execute.
            Dim strSql As String = "UPDATE [POH_ReqWksh] SET [BatchID] = @BatchID, [ItemID] = @ItemID, [DocType] = @DocType, [PartnerID] = @PartnerID, [Quantity] = @Quantity, [Detail] = @Detail, [UserID] = @UserID, [LastUpdated] = @LastUpdated WHERE [ID] = @ID"

            'Create the DB command.
            Using scCommand As New SqlCommand(strSql, scConnection)

                'Set command timeout.
                scCommand.CommandTimeout = 15

                'Parameterize the query (prevents SQL-injection attack).
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@BatchID", SqlDbType.Int).Value = intBatchID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                scCommand.Parameters.Add("@PartnerID", SqlDbType.Int).Value = intPartnerID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
                scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                'Execute the SQL.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Rethrow thread-abort exceptions unchanged.
            Throw
        Catch ex As Exception

            'Throw a new exception.
            Throw New ApplicationException("clsDbPOH_ReqWksh.Update: Error updating record in table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in the "POH_ReqWksh" table.
    ''' </summary>
    ''' <remarks>Use this function when you want to use an existing (already open) connection.</remarks>
    Friend Shared Sub Update( _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Int32, _
      ByVal ParamArray aspParams As SqlParameter() _
    )

        'Create collection of SQL field-value pairs.
        Dim lstFieldValuePairs As New List(Of String)

        ' The SET clause comes only from aspParams, so an empty list produces a statement that
        ' SQL Server rejects. "@ID" is reserved for the WHERE clause. The connection must
        ' already be open and is left open.
        Try

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Parameter names double as column names, so "@Detail" becomes "[Detail] =
                ' @Detail". Every leading '@' is stripped for the column part.
                lstFieldValuePairs.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            'Declare the string variable to hold the SQL statement.
            Dim strSql As String = "UPDATE [POH_ReqWksh] SET " & String.Join(", ", lstFieldValuePairs.ToArray) & " WHERE [ID] = @ID"

            'Create the DB command.
            Using scCommand As New SqlCommand(strSql, scConnection)

                'Set command timeout.
                scCommand.CommandTimeout = 15

                'Parameterize the query (prevents SQL-injection attack).
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's SqlParameter objects join this command's collection and stay
                ' attached to it, so they cannot be passed to a second call. Build new ones
                ' each time.
                scCommand.Parameters.AddRange(aspParams)

                'Execute the SQL.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Rethrow thread-abort exceptions unchanged.
            Throw
        Catch ex As Exception

            'Throw a new exception.
            Throw New ApplicationException("clsDbPOH_ReqWksh.Update: Error updating record in table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in the "POH_ReqWksh" table.
    ''' </summary>
    ''' <remarks>Use this function when you want to use an existing (already open) connection AND are inside a SQL-transaction.</remarks>
    Friend Shared Sub Update( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intID As Int32, _
      ByVal intBatchID As Int32, _
      ByVal intItemID As Int32, _
      ByVal intDocType As Int32, _
      ByVal intPartnerID As Int32, _
      ByVal dblQuantity As Double, _
      ByVal strDetail As String, _
      ByVal intUserID As Int32, _
      ByVal dtLastUpdated As DateTime _
    )

        ' The update is enlisted in stTransaction and becomes permanent only on the caller's
        ' commit. If no row matches the ID, nothing changes and no error is raised.
        Try

            'Create the SQL statement to execute.
            Dim strSql As String = "UPDATE [POH_ReqWksh] SET [BatchID] = @BatchID, [ItemID] = @ItemID, [DocType] = @DocType, [PartnerID] = @PartnerID, [Quantity] = @Quantity, [Detail] = @Detail, [UserID] = @UserID, [LastUpdated] = @LastUpdated WHERE [ID] = @ID"

            'Create the DB command.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                'Set command timeout.
                scCommand.CommandTimeout = 15

                'Parameterize the query (prevents SQL-injection attack).
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@BatchID", SqlDbType.Int).Value = intBatchID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                scCommand.Parameters.Add("@PartnerID", SqlDbType.Int).Value = intPartnerID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@Detail", SqlDbType.NVarChar).Value = strDetail
                scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                'Execute the SQL.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Rethrow thread-abort exceptions unchanged.
            Throw
        Catch ex As Exception

            'Throw a new exception.
            Throw New ApplicationException("clsDbPOH_ReqWksh.Update: Error updating record in table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in the "POH_ReqWksh" table.
    ''' </summary>
    ''' <remarks>Use this function when you want to use an existing (already open) connection AND are inside a SQL-transaction.</remarks>
    Friend Shared Sub Update( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intID As Int32, _
      ByVal ParamArray aspParams As SqlParameter() _
    )

        'Create collection of SQL field-value pairs.
        Dim lstFieldValuePairs As New List(Of String)

        ' The SET clause comes only from aspParams, so an empty list produces a statement that
        ' SQL Server rejects. "@ID" is reserved for the WHERE clause. The connection and
        ' transaction stay owned by the caller.
        Try

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Parameter names double as column names, so "@UserID" becomes "[UserID] =
                ' @UserID". Every leading '@' is stripped for the column part.
                lstFieldValuePairs.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            'Declare the string variable to hold the SQL statement.
            Dim strSql As String = "UPDATE [POH_ReqWksh] SET " & String.Join(", ", lstFieldValuePairs.ToArray) & " WHERE [ID] = @ID"

            'Create the DB command.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)

                'Set command timeout.
                scCommand.CommandTimeout = 15

                'Parameterize the query (prevents SQL-injection attack).
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's SqlParameter objects are attached here and cannot be reused in
                ' another call. The transaction set on the command covers them as well.
                scCommand.Parameters.AddRange(aspParams)

                'Execute the SQL.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Rethrow thread-abort exceptions unchanged.
            Throw
        Catch ex As Exception

            'Throw a new exception.
            Throw New ApplicationException("clsDbPOH_ReqWksh.Update: Error updating record in table ""POH_ReqWksh"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

End Class
