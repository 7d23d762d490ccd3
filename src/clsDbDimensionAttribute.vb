' Reads and writes rows of the DimensionAttribute table through parameterized SQL commands. Every
' method follows one pattern: build the statement text, bind typed parameters, execute, and turn
' any failure except ThreadAbortException into an ApplicationException that names the method and
' table and keeps the original as its inner exception. Inserts and updates each come in three
' connection modes: a private connection opened from Settings.RmsConnectionString, an already open
' connection supplied by the caller, or that connection inside the caller's SqlTransaction.
' Inserts that let the database assign Id read it back with SELECT @@Identity on the same
' connection, while the other inserts take Id from the caller.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDimensionAttribute

#Region "Insert Methods"

    ''' <summary>
    ''' Lets the database assign the Id and returns it. The insert and the identity query run as two
    ''' commands on one private connection, and that shared connection is what ties the returned
    ''' value to this insert.
    ''' </summary>
    Friend Shared Function Insert( _
            ByVal strAttribute As String, _
            ByVal strCode As String, _
            ByVal intDisplayOrder As Nullable(Of Integer), _
            ByVal intDimensionId As Integer _
            ) As Integer

        'Purpose:	Insert a record into the DimensionAttribute table.
        'Accepts:	The record's field values
        'Returns:	The new record's Id.
        '			(Throws an error on failure.)

        Try
            ' Id is left out of the column list so the database supplies it; the value is read
            ' back after the insert.
            Dim strSql As String = _
                    "INSERT INTO [DimensionAttribute] (" & _
                            "[Attribute], " & _
                            "[Code], " & _
                            "[DisplayOrder], " & _
                            "[DimensionId]" & _
                            ") VALUES (" & _
                            "@Attribute, " & _
                            "@Code, " & _
                            "@DisplayOrder, " & _
                            "@DimensionId" & _
                            ")"

            ' The connection string is read on each call, and the connection lives only for this
            ' call, so no transaction held by a caller can span this insert.
            Using cnInsert As New SqlConnection(Settings.RmsConnectionString)
                cnInsert.Open()

                ' The insert command is disposed before the identity query runs, but the
                ' connection stays open, because @@Identity reports the last identity value
                ' generated in this connection's session.
                Using cmInsert As New SqlCommand(strSql, cnInsert)

                    ' The timeout is in seconds; a statement that runs longer raises a
                    ' SqlException, which the catch below wraps.
                    cmInsert.CommandTimeout = 15

                    ' NVarChar is bound without a size, so SqlClient infers it from the string's
                    ' length. Unlike @DisplayOrder, a Nothing string is not turned into
                    ' DBNull.Value; SqlClient then treats the parameter as unsupplied and the
                    ' statement fails.
                    cmInsert.Parameters.Add( _
                            "@Attribute", _
                            SqlDbType.NVarChar _
                            ).Value = strAttribute
                    cmInsert.Parameters.Add( _
                            "@Code", _
                            SqlDbType.NVarChar _
                            ).Value = strCode
                    ' A missing DisplayOrder is stored as SQL NULL. Assigning a Nullable with no
                    ' value would leave Value as Nothing, which SqlClient does not send as NULL.
                    If Not intDisplayOrder.HasValue Then
                        cmInsert.Parameters.Add( _
                                "@DisplayOrder", _
                                SqlDbType.Int _
                                ).Value = DBNull.Value
                    Else
                        ' Boxing a Nullable that has a value yields the plain Integer, so a
                        ' DisplayOrder of 3 is sent as INT 3.
                        cmInsert.Parameters.Add( _
                                "@DisplayOrder", _
                                SqlDbType.Int _
                                ).Value = intDisplayOrder
                    End If
                    cmInsert.Parameters.Add( _
                            "@DimensionId", _
                            SqlDbType.Int _
                            ).Value = intDimensionId

                    ' Errors the server reports, such as a rejected value, arrive here as a
                    ' SqlException and leave through the catch below, so the identity query never
                    ' runs for a failed insert.
                    cmInsert.ExecuteNonQuery()

                End Using

                ' @@Identity is read on the same open connection right after the insert, so the
                ' value belongs to this session's most recent insert.
                Using cmId As New SqlCommand("SELECT @@Identity", cnInsert)

                    cmId.CommandTimeout = 15

                    ' ExecuteScalar returns the identity as a Decimal, which CInt converts. If the
                    ' session has generated no identity value, the result is DBNull, CInt throws,
                    ' and the error surfaces as the wrapped ApplicationException. Assigning to
                    ' Insert sets the return value, which is returned once the connection is
                    ' closed.
                    Insert = CInt(cmId.ExecuteScalar)
                End Using

                ' If anything above throws, this Close is skipped, but End Using still disposes
                ' the connection and so closes it.
                cnInsert.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown untouched so a thread abort is not reported as a
            ' data error; the runtime raises it again at the end of the catch anyway.
            Throw

        Catch ex As Exception
            ' All other failures, including SQL errors, timeouts and cast errors, become an
            ' ApplicationException. Its message is prefixed with the method and table, and its
            ' inner exception keeps the original type and stack trace.
            Throw New ApplicationException( _
                    "clsDbDimensionAttribute.Insert: Error inserting record to " & _
                            "table ""DimensionAttribute"": " & _
                            ex.Message, _
                    ex _
                    )
        End Try

    End Function

    ''' <summary>
    ''' Inserts a row with a caller-chosen Id and returns nothing. It uses a private connection in
    ''' the same way as the identity-returning overload.
    ''' </summary>
    Friend Shared Sub Insert( _
            ByVal intId As Integer, _
            ByVal strAttribute As String, _
            ByVal strCode As String, _
            ByVal intDisplayOrder As Nullable(Of Integer), _
            ByVal intDimensionId As Integer _
            )

        'Purpose:	Insert a record into the DimensionAttribute table.
        'Accepts:	The record's field values
        'Returns:	(Normally) nothing
        '			(Throws an error on failure.)

        Try
            ' Id is written from intId. If the table rejects the value, for example as a duplicate
            ' key, the server's error is wrapped below.
            Dim strSql As String = _
                    "INSERT INTO [DimensionAttribute] (" & _
                            "[Id], " & _
                            "[Attribute], " & _
                            "[Code], " & _
                            "[DisplayOrder], " & _
                            "[DimensionId]" & _
                            ") VALUES (" & _
                            "@Id, " & _
                            "@Attribute, " & _
                            "@Code, " & _
                            "@DisplayOrder, " & _
                            "@DimensionId" & _
                            ")"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSql, cn)

                    cm.CommandTimeout = 15

                    ' @Id is bound as INT, alongside the same four data parameters as the identity
                    ' insert.
                    cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
                    cm.Parameters.Add( _
                            "@Attribute", _
                            SqlDbType.NVarChar _
                            ).Value = strAttribute
                    cm.Parameters.Add( _
                            "@Code", _
                            SqlDbType.NVarChar _
                            ).Value = strCode
                    If Not intDisplayOrder.HasValue Then
                        cm.Parameters.Add( _
                                "@DisplayOrder", _
                                SqlDbType.Int _
                                ).Value = DBNull.Value
                    Else
                        cm.Parameters.Add( _
                                "@DisplayOrder", _
                                SqlDbType.Int _
                                ).Value = intDisplayOrder
                    End If
                    cm.Parameters.Add( _
                            "@DimensionId", _
                            SqlDbType.Int _
                            ).Value = intDimensionId

                    ' No identity read-back follows, because the caller already knows the Id.
                    cm.ExecuteNonQuery()

                End Using

                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDimensionAttribute.Insert: Error inserting record to " & _
                            "table ""DimensionAttribute"": " & _
                            ex.Message, _
                    ex _
                    )
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same statement and identity read-back as the self-contained overload, but on the
    ''' caller's connection, which must already be open. This method neither opens nor closes it, so
    ''' the caller keeps ownership and can run several calls on one connection.
    ''' </summary>
    Friend Shared Function Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal strAttribute As String, _
            ByVal strCode As String, _
            ByVal intDisplayOrder As Nullable(Of Integer), _
            ByVal intDimensionId As Integer _
            ) As Integer

        'Purpose:	Insert a record into the DimensionAttribute table.
        'Accepts:	The record's field values
        'Returns:	The new record's Id.
        '			(Throws an error on failure.)

        Try
            Dim strSql As String = _
                    "INSERT INTO [DimensionAttribute] (" & _
                            "[Attribute], " & _
                            "[Code], " & _
                            "[DisplayOrder], " & _
                            "[DimensionId]" & _
                            ") VALUES (" & _
                            "@Attribute, " & _
                            "@Code, " & _
                            "@DisplayOrder, " & _
                            "@DimensionId" & _
                            ")"

            ' If the connection has a pending local transaction, SqlClient refuses to execute a
            ' command that has no Transaction set; the transaction overloads exist for that case.
            Using cmInsert As New SqlCommand(strSql, scConnection)

                cmInsert.CommandTimeout = 15

                cmInsert.Parameters.Add( _
                        "@Attribute", _
                        SqlDbType.NVarChar _
                        ).Value = strAttribute
                cmInsert.Parameters.Add( _
                        "@Code", _
                        SqlDbType.NVarChar _
                        ).Value = strCode
                If Not intDisplayOrder.HasValue Then
                    cmInsert.Parameters.Add( _
                            "@DisplayOrder", _
                            SqlDbType.Int _
                            ).Value = DBNull.Value
                Else
                    cmInsert.Parameters.Add( _
                            "@DisplayOrder", _
                            SqlDbType.Int _
                            ).Value = intDisplayOrder
                End If
                cmInsert.Parameters.Add( _
                        "@DimensionId", _
                        SqlDbType.Int _
                        ).Value = intDimensionId

                cmInsert.ExecuteNonQuery()
            End Using

            ' Because the caller's connection stays open across both commands, @@Identity here
            ' gives the value generated by the insert just executed on it.
            Using cmId As New SqlCommand("SELECT @@Identity", scConnection)

                cmId.CommandTimeout = 15

                ' Returning from inside the Using still disposes the command first; the connection
                ' is left open for the caller.
                Return CInt(cmId.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDimensionAttribute.Insert: Error inserting record to " & _
                            "table ""DimensionAttribute"": " & _
                            ex.Message, _
                    ex _
                    )
        End Try

    End Function

    ''' <summary>
    ''' Explicit-Id insert on the caller's open connection, with no read-back. Connection ownership
    ''' and the pending-transaction rule are the same as for the identity-returning overload that
    ''' takes a connection.
    ''' </summary>
    Friend Shared Sub Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal intId As Integer, _
            ByVal strAttribute As String, _
            ByVal strCode As String, _
            ByVal intDisplayOrder As Nullable(Of Integer), _
            ByVal intDimensionId As Integer _
            )

        'Purpose:	Insert a record into the DimensionAttribute table.
        'Accepts:	The record's field values
        'Returns:	(Normally) nothing
        '			(Throws an error on failure.)

        Try
            Dim strSql As String = _
                    "INSERT INTO [DimensionAttribute] (" & _
                            "[Id], " & _
                            "[Attribute], " & _
                            "[Code], " & _
                            "[DisplayOrder], " & _
                            "[DimensionId]" & _
                            ") VALUES (" & _
                            "@Id, " & _
                            "@Attribute, " & _
                            "@Code, " & _
                            "@DisplayOrder, " & _
                            "@DimensionId" & _
                            ")"

            ' Runs on the caller's connection as supplied. The connection must be open, and if it
            ' has a pending transaction, the transaction overload must be used instead.
            Using cm As New SqlCommand(strSql, scConnection)

                cm.CommandTimeout = 15

                cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
                cm.Parameters.Add( _
                        "@Attribute", _
                        SqlDbType.NVarChar _
                        ).Value = strAttribute
                cm.Parameters.Add( _
                        "@Code", _
                        SqlDbType.NVarChar _
                        ).Value = strCode
                If Not intDisplayOrder.HasValue Then
                    cm.Parameters.Add( _
                            "@DisplayOrder", _
                            SqlDbType.Int _
                            ).Value = DBNull.Value
                Else
                    cm.Parameters.Add( _
                            "@DisplayOrder", _
                            SqlDbType.Int _
                            ).Value = intDisplayOrder
                End If
                cm.Parameters.Add( _
                        "@DimensionId", _
                        SqlDbType.Int _
                        ).Value = intDimensionId

                ' Rows affected are not checked; any failure surfaces as an exception, not as a
                ' return value.
                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDimensionAttribute.Insert: Error inserting record to " & _
                            "table ""DimensionAttribute"": " & _
                            ex.Message, _
                    ex _
                    )
        End Try

    End Sub

    ''' <summary>
    ''' Identity-returning insert enlisted in the caller's transaction. stTransaction must belong to
    ''' scConnection, and commit or rollback stays with the caller, so a rollback also removes the
    ''' row whose Id was returned.
    ''' </summary>
    Friend Shared Function Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal strAttribute As String, _
            ByVal strCode As String, _
            ByVal intDisplayOrder As Nullable(Of Integer), _
            ByVal intDimensionId As Integer _
            ) As Integer

        'Purpose:	Insert a record into the DimensionAttribute table.
        'Accepts:	The record's field values
        'Returns:	The new record's Id.
        '			(Throws an error on failure.)

        Try
            Dim strSql As String = _
                    "INSERT INTO [DimensionAttribute] (" & _
                            "[Attribute], " & _
                            "[Code], " & _
                            "[DisplayOrder], " & _
                            "[DimensionId]" & _
                            ") VALUES (" & _
                            "@Attribute, " & _
                            "@Code, " & _
                            "@DisplayOrder, " & _
                            "@DimensionId" & _
                            ")"

            ' Passing the transaction to the constructor enlists the command. SqlClient rejects a
            ' transaction that belongs to another connection or has already completed.
            Using cmInsert As New SqlCommand(strSql, scConnection, stTransaction)

                cmInsert.CommandTimeout = 15

                cmInsert.Parameters.Add( _
                        "@Attribute", _
                        SqlDbType.NVarChar _
                        ).Value = strAttribute
                cmInsert.Parameters.Add( _
                        "@Code", _
                        SqlDbType.NVarChar _
                        ).Value = strCode
                If Not intDisplayOrder.HasValue Then
                    cmInsert.Parameters.Add( _
                            "@DisplayOrder", _
                            SqlDbType.Int _
                            ).Value = DBNull.Value
                Else
                    cmInsert.Parameters.Add( _
                            "@DisplayOrder", _
                            SqlDbType.Int _
                            ).Value = intDisplayOrder
                End If
                cmInsert.Parameters.Add( _
                        "@DimensionId", _
                        SqlDbType.Int _
                        ).Value = intDimensionId

                cmInsert.ExecuteNonQuery()
            End Using

            ' The identity query must be enlisted in the same transaction too, because SqlClient
            ' rejects an unenlisted command on a connection with a pending transaction.
            Using cmId As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

                cmId.CommandTimeout = 15

                Return CInt(cmId.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDimensionAttribute.Insert: Error inserting record to " & _
                            "table ""DimensionAttribute"": " & _
                            ex.Message, _
                    ex _
                    )
        End Try

    End Function

    ''' <summary>
    ''' Explicit-Id insert inside the caller's transaction. Nothing is committed here, so the row
    ''' becomes permanent only when the caller commits.
    ''' </summary>
    Friend Shared Sub Insert( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal intId As Integer, _
            ByVal strAttribute As String, _
            ByVal strCode As String, _
            ByVal intDisplayOrder As Nullable(Of Integer), _
            ByVal intDimensionId As Integer _
            )

        'Purpose:	Insert a record into the DimensionAttribute table.
        'Accepts:	The record's field values
        'Returns:	(Normally) nothing
        '			(Throws an error on failure.)

        Try
            Dim strSql As String = _
                    "INSERT INTO [DimensionAttribute] (" & _
                            "[Id], " & _
                            "[Attribute], " & _
                            "[Code], " & _
                            "[DisplayOrder], " & _
                            "[DimensionId]" & _
                            ") VALUES (" & _
                            "@Id, " & _
                            "@Attribute, " & _
                            "@Code, " & _
                            "@DisplayOrder, " & _
                            "@DimensionId" & _
                            ")"

            ' Enlisted in stTransaction, so a rollback by the caller removes this row again.
            Using cm As New SqlCommand(strSql, scConnection, stTransaction)

                cm.CommandTimeout = 15

                cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
                cm.Parameters.Add( _
                        "@Attribute", _
                        SqlDbType.NVarChar _
                        ).Value = strAttribute
                cm.Parameters.Add( _
                        "@Code", _
                        SqlDbType.NVarChar _
                        ).Value = strCode
                If Not intDisplayOrder.HasValue Then
                    cm.Parameters.Add( _
                            "@DisplayOrder", _
                            SqlDbType.Int _
                            ).Value = DBNull.Value
                Else
                    cm.Parameters.Add( _
                            "@DisplayOrder", _
                            SqlDbType.Int _
                            ).Value = intDisplayOrder
                End If
                cm.Parameters.Add( _
                        "@DimensionId", _
                        SqlDbType.Int _
                        ).Value = intDimensionId

                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDimensionAttribute.Insert: Error inserting record to " & _
                            "table ""DimensionAttribute"": " & _
                            ex.Message, _
                    ex _
                    )
        End Try

    End Sub

#End Region

#Region "Update Methods"

    ''' <summary>
    ''' Overwrites all four data columns of the row whose Id is intId, and sets DisplayOrder to NULL
    ''' when no value is given. Callers must therefore pass the current values of any columns they
    ''' mean to keep.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal intId As Integer, _
            ByVal strAttribute As String, _
            ByVal strCode As String, _
            ByVal intDisplayOrder As Nullable(Of Integer), _
            ByVal intDimensionId As Integer _
            )

        'Purpose:	Updates a row in the DimensionAttribute table.
        'Accepts:	The record's Id and field values
        'Returns:	(Normally) Nothing.
        '			(Throws an error on failure.)

        Try
            ' The WHERE clause matches on Id, so an Id that matches no row updates nothing and
            ' raises no error; the affected-row count from ExecuteNonQuery is ignored.
            Dim strSql As String = _
                    "UPDATE [DimensionAttribute] SET " & _
                            "[Attribute] = @Attribute, " & _
                            "[Code] = @Code, " & _
                            "[DisplayOrder] = @DisplayOrder, " & _
                            "[DimensionId] = @DimensionId" & _
                            " WHERE " & _
                            "[Id] = @Id"

            ' Each call gets its own connection, opened here and closed when the Using ends, as in
            ' the self-contained inserts.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15

                    cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
                    cm.Parameters.Add( _
                            "@Attribute", _
                            SqlDbType.NVarChar _
                            ).Value = strAttribute
                    cm.Parameters.Add( _
                            "@Code", _
                            SqlDbType.NVarChar _
                            ).Value = strCode
                    ' Passing no DisplayOrder clears the column to NULL rather than leaving it
                    ' unchanged.
                    If Not intDisplayOrder.HasValue Then
                        cm.Parameters.Add( _
                                "@DisplayOrder", _
                                SqlDbType.Int _
                                ).Value = DBNull.Value
                    Else
                        cm.Parameters.Add( _
                                "@DisplayOrder", _
                                SqlDbType.Int _
                                ).Value = intDisplayOrder
                    End If
                    cm.Parameters.Add( _
                            "@DimensionId", _
                            SqlDbType.Int _
                            ).Value = intDimensionId

                    cm.ExecuteNonQuery()
                End Using

                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDimensionAttribute.Update: Error updating record " & _
                            "in table ""DimensionAttribute"": " & _
                            ex.Message, _
                    ex _
                    )
        End Try

    End Sub

    Friend Shared Sub Update( _
            ByVal intId As Integer, _
            ByVal ParamArray aspParams() As SqlParameter)

        'Accepts an array of SqlParameters and updates.

        Dim lstUpdates As New List(Of String)

        ' The '@' check throws inside the Try, so its ApplicationException is caught below and
        ' wrapped again. It reaches the caller with the Update prefix, and the missing-'@' message
        ' becomes the inner exception.
        Try
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParam.ParameterName _
                            )
                Else
                    ' The column name is the parameter name with its leading '@' characters
                    ' trimmed, placed in brackets. That name goes into the SQL text as it is, so
                    ' it must be an exact column name; the value itself still travels as a
                    ' parameter.
                    lstUpdates.Add( _
                            "[" & spParam.ParameterName.TrimStart("@"c) & "] = " & _
                                    spParam.ParameterName _
                            )
                End If
            Next

            ' With no parameters the list is empty and SET is followed directly by WHERE. The
            ' server rejects that as a syntax error, which is wrapped below.
            Dim strSql As String = _
                    "UPDATE [DimensionAttribute] SET " & _
                            String.Join(", ", lstUpdates.ToArray) & _
                            " WHERE [Id] = @Id"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15

                    ' The caller's own parameter objects are added after @Id, so their type, size
                    ' and value are sent exactly as the caller set them.
                    cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
                    cm.Parameters.AddRange(aspParams)

                    cm.ExecuteNonQuery()
                End Using

                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDimensionAttribute.Update: Error updating record " & _
                            "in table ""DimensionAttribute"": " & _
                            ex.Message, _
                    ex _
                    )
        End Try

    End Sub

    ''' <summary>
    ''' Full-column update on the caller's open connection; this method does no opening, closing or
    ''' transaction handling.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlConnection, _
            ByVal intId As Integer, _
            ByVal strAttribute As String, _
            ByVal strCode As String, _
            ByVal intDisplayOrder As Nullable(Of Integer), _
            ByVal intDimensionId As Integer _
            )

        'Purpose:	Updates a row in the DimensionAttribute table.
        'Accepts:	The record's Id and field values
        'Returns:	(Normally) Nothing.
        '			(Throws an error on failure.)

        Try
            Dim strSql As String = _
                    "UPDATE [DimensionAttribute] SET " & _
                            "[Attribute] = @Attribute, " & _
                            "[Code] = @Code, " & _
                            "[DisplayOrder] = @DisplayOrder, " & _
                            "[DimensionId] = @DimensionId" & _
                            " WHERE " & _
                            "[Id] = @Id"

            ' Uses scConnection as supplied. If the caller has a transaction open on it, SqlClient
            ' refuses this unenlisted command.
            Using cm As New SqlCommand(strSql, scConnection)
                cm.CommandTimeout = 15

                cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
                cm.Parameters.Add( _
                        "@Attribute", _
                        SqlDbType.NVarChar _
                        ).Value = strAttribute
                cm.Parameters.Add( _
                        "@Code", _
                        SqlDbType.NVarChar _
                        ).Value = strCode
                If Not intDisplayOrder.HasValue Then
                    cm.Parameters.Add( _
                            "@DisplayOrder", _
                            SqlDbType.Int _
                            ).Value = DBNull.Value
                Else
                    cm.Parameters.Add( _
                            "@DisplayOrder", _
                            SqlDbType.Int _
                            ).Value = intDisplayOrder
                End If
                cm.Parameters.Add( _
                        "@DimensionId", _
                        SqlDbType.Int _
                        ).Value = intDimensionId

                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDimensionAttribute.Update: Error updating record " & _
                            "in table ""DimensionAttribute"": " & _
                            ex.Message, _
                    ex _
                    )
        End Try

    End Sub

    ''' <summary>
    ''' Partial update on the caller's connection. The SET list is built and the '@' rule is applied
    ''' exactly as in the self-contained partial update.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlConnection, _
            ByVal intId As Integer, _
            ByVal ParamArray aspParams() As SqlParameter)

        'Accepts an array of SqlParameters and updates.

        Dim lstUpdates As New List(Of String)

        Try
            ' Every parameter is checked before the command is built, so one bad name stops the
            ' whole update before anything is sent.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParam.ParameterName _
                            )
                Else
                    lstUpdates.Add( _
                            "[" & spParam.ParameterName.TrimStart("@"c) & "] = " & _
                            spParam.ParameterName _
                            )
                End If
            Next

            Dim strSql As String = _
                    "UPDATE [DimensionAttribute] SET " & _
                            String.Join(", ", lstUpdates.ToArray) & _
                            " WHERE [Id] = @Id"

            ' The connection must be open and must have no pending transaction, otherwise
            ' SqlClient rejects the command.
            Using cm As New SqlCommand(strSql, scConnection)
                cm.CommandTimeout = 15

                cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
                cm.Parameters.AddRange(aspParams)

                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDimensionAttribute.Update: Error updating record " & _
                            "in table ""DimensionAttribute"": " & _
                            ex.Message, _
                    ex _
                    )
        End Try

    End Sub

    ''' <summary>
    ''' Full-column update enlisted in the caller's transaction; whether it persists depends on the
    ''' caller's commit or rollback.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal intId As Integer, _
            ByVal strAttribute As String, _
            ByVal strCode As String, _
            ByVal intDisplayOrder As Nullable(Of Integer), _
            ByVal intDimensionId As Integer _
            )

        'Purpose:	Updates a row in the DimensionAttribute table.
        'Accepts:	The record's Id and field values
        'Returns:	(Normally) Nothing.
        '			(Throws an error on failure.)

        Try
            Dim strSql As String = _
                    "UPDATE [DimensionAttribute] SET " & _
                            "[Attribute] = @Attribute, " & _
                            "[Code] = @Code, " & _
                            "[DisplayOrder] = @DisplayOrder, " & _
                            "[DimensionId] = @DimensionId" & _
                            " WHERE " & _
                            "[Id] = @Id"

            ' Enlisted in the caller's transaction; SqlClient rejects a transaction from another
            ' connection.
            Using cm As New SqlCommand(strSql, scConnection, stTransaction)
                cm.CommandTimeout = 15

                cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
                cm.Parameters.Add( _
                        "@Attribute", _
                        SqlDbType.NVarChar _
                        ).Value = strAttribute
                cm.Parameters.Add( _
                        "@Code", _
                        SqlDbType.NVarChar _
                        ).Value = strCode
                If Not intDisplayOrder.HasValue Then
                    cm.Parameters.Add( _
                            "@DisplayOrder", _
                            SqlDbType.Int _
                            ).Value = DBNull.Value
                Else
                    cm.Parameters.Add( _
                            "@DisplayOrder", _
                            SqlDbType.Int _
                            ).Value = intDisplayOrder
                End If
                cm.Parameters.Add( _
                        "@DimensionId", _
                        SqlDbType.Int _
                        ).Value = intDimensionId

                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDimensionAttribute.Update: Error updating record " & _
                            "in table ""DimensionAttribute"": " & _
                            ex.Message, _
                    ex _
                    )
        End Try

    End Sub

    ''' <summary>
    ''' Partial update enlisted in the caller's transaction: the dynamic SET list from the other
    ''' partial updates, run inside the transaction.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal intId As Integer, _
            ByVal ParamArray aspParams() As SqlParameter)

        'Accepts an array of SqlParameters and updates.

        Dim lstUpdates As New List(Of String)

        Try
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParam.ParameterName _
                            )
                Else
                    lstUpdates.Add( _
                            "[" & spParam.ParameterName.TrimStart("@"c) & "] = " & _
                            spParam.ParameterName _
                            )
                End If
            Next

            Dim strSql As String = _
                    "UPDATE [DimensionAttribute] SET " & _
                            String.Join(", ", lstUpdates.ToArray) & _
                            " WHERE [Id] = @Id"

            Using cm As New SqlCommand(strSql, scConnection, stTransaction)
                cm.CommandTimeout = 15

                cm.Parameters.Add("@Id", SqlDbType.Int).Value = intId
                ' SqlClient binds parameters by name, so their order in the collection does not
                ' affect the statement.
                cm.Parameters.AddRange(aspParams)

                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbDimensionAttribute.Update: Error updating record " & _
                            "in table ""DimensionAttribute"": " & _
                            ex.Message, _
                    ex _
                    )
        End Try

    End Sub

#End Region

#Region "Get Methods"

    ''' <summary>
    ''' Reads the whole DimensionAttribute table and returns only its first row. With no WHERE or
    ''' ORDER BY, the first row is whichever row the server returns first.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDbDimensionAttribute.clsDrDimensionAttribute

        'Purpose:	to populate a clsDrDimensionAttribute object from a record in 
        '			the DimensionAttribute table
        'Returns:	The clsDrDimensionAttribute, or Nothing if there is no record.
        '			(Throws an error on failure.)

        Dim drDimensionAttribute As clsDbDimensionAttribute.clsDrDimensionAttribute = Nothing

        Try
            ' DBTimeStamp is selected along with Id and the four data columns, so the returned row
            ' carries it too.
            Dim strSql As String = _
                    "SELECT " & _
                            "[Id], " & _
                            "[Attribute], " & _
                            "[Code], " & _
                            "[DisplayOrder], " & _
                            "[DimensionId], " & _
                            "[DBTimeStamp] " & _
                            "FROM [DimensionAttribute]"

            Using cnGet As New SqlConnection(Settings.RmsConnectionString)
                cnGet.Open()

                Using cmSelect As New SqlCommand(strSql, cnGet)
                    cmSelect.CommandTimeout = 15

                    ' The adapter runs the command on the connection that is already open, so Fill
                    ' leaves it open; it is closed further down.
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        Using dtDimensionAttribute As New clsDbDimensionAttribute.clsDtDimensionAttribute
                            ' Fill loads every row of the table into the typed table before the
                            ' first row is taken, so the cost grows with the table's size.
                            daSelect.Fill(dtDimensionAttribute)
                            ' On an empty table the variable stays Nothing, and that is what the
                            ' method returns.
                            If dtDimensionAttribute.Rows.Count > 0 Then
                                ' DirectCast needs the typed table to hold rows of type
                                ' clsDrDimensionAttribute; a row of any other type raises
                                ' InvalidCastException, which is wrapped below.
                                drDimensionAttribute = _
                                        DirectCast( _
                                                dtDimensionAttribute.Rows(0), _
                                                clsDbDimensionAttribute. _
                                                        clsDrDimensionAttribute _
                                                )

                            End If

                        End Using
                    End Using
                End Using

                cnGet.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Any failure, including a connection error or a timeout during Fill, is wrapped with
            ' the GetDataRow prefix.
            Throw New ApplicationException( _
                    "clsDbDimensionAttribute.GetDataRow: Error retrieving data " & _
                            "from table ""DimensionAttribute"": " & _
                            ex.Message, _
                    ex _
                    )
        End Try

        ' The return sits after the Try, so the found and empty cases both leave through it; a
        ' failure never reaches it because the catch throws.
        Return drDimensionAttribute

    End Function

#End Region

End Class
