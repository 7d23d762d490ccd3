' Writes rows of the PIC_OrderDetail table in SQL Server through parameterized INSERT and UPDATE
' statements, with no state shared between calls. Each operation comes in up to three variants.
' One opens and closes its own connection from Settings.RmsConnectionString. One runs on a
' connection the caller has already opened and still owns. One also enlists a caller-supplied
' transaction. Insert overloads without an ID let the database assign the key and read it back
' with SELECT @@Identity on the same connection, while overloads taking intID write the key
' explicitly. Every method rethrows ThreadAbortException unchanged and wraps any other failure in
' an ApplicationException that names the method and table.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPIC_OrderDetail


#Region "INSERTS"

    Friend Shared Function Insert(ByVal intOrderID As Integer, _
            ByVal intItemID As Integer, _
            ByVal dtDateOut As Date, _
            ByVal intUserID As Integer, _
            ByVal intSerialID As Integer, _
            ByVal strSerialNumber1 As String, _
            ByVal strSerialNumber2 As String, _
            ByVal strSerialNumber3 As String, _
            ByVal shtStatus As Short) As Integer

        ' Stays at its default until the identity query succeeds. Any failure before that leaves
        ' the method by exception, so a returned 0 never stands for an error.
        Dim intID As Integer

        Try
            ' Values travel only as parameters, never spliced into the SQL text. The column list
            ' and the parameter list must stay in the same order if either is edited.
            Dim sSql As String = "INSERT INTO [PIC_OrderDetail] ([OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status]) VALUES (@OrderID, @ItemID, @DateOut, @UserID, @SerialID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @Status)"

            ' The connection lives only for this call. Using disposes it, and so closes it, even
            ' when a command throws.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sSql, cn)
                    ' Each command gets 15 seconds before SqlClient aborts it with a timeout,
                    ' which surfaces as the wrapped ApplicationException.
                    cmd.CommandTimeout = 15
                    cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    ' SqlDbType.DateTime accepts only dates from the year 1753 onward. An unset
                    ' Date (Date.MinValue) fails with a SqlDateTime overflow rather than being
                    ' stored.
                    cmd.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
                    cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    cmd.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
                    ' No size is given, so SqlClient infers it from each value. A Nothing string
                    ' leaves Value null rather than DBNull.Value, and SqlClient then treats the
                    ' parameter as not supplied, so the insert fails.
                    cmd.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                    cmd.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                    cmd.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                    ' Short maps to SQL smallint, so any Status from -32768 to 32767 passes
                    ' unchanged.
                    cmd.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                    cmd.ExecuteNonQuery()
                End Using

                ' Must reuse cn: a new connection would not see this insert's identity value.
                ' ExecuteScalar returns @@Identity as a numeric value, and CInt turns it into an
                ' Integer, for example a Decimal 42 becomes 42. A NULL result, which occurs when
                ' no identity was generated, makes CInt throw, and that is wrapped below.
                Using cmd As New SqlCommand("SELECT @@Identity", cn)
                    cmd.CommandTimeout = 15
                    intID = CInt(cmd.ExecuteScalar())
                End Using
                ' Closes explicitly on the success path. If an exception skips this line, the
                ' enclosing Using still closes the connection.
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Lets a thread abort propagate as itself instead of being hidden inside the
            ' ApplicationException below.
            Throw

        Catch ex As Exception
            ' Keeps the original exception as InnerException and prefixes its message with the
            ' method and table, so callers can tell which statement failed.
            Throw New ApplicationException("clsDbPIC_OrderDetail.Insert: Error inserting record to table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
        ' Reached only after both commands succeed.
        Return intID
    End Function

    ''' <summary>
    ''' Inserts a row with a caller-chosen ID on a private connection. No identity read-back is done
    ''' because the caller already knows the key. The statement contains nothing that changes
    ''' IDENTITY_INSERT, so the explicit ID is accepted only as far as the table's own definition
    ''' permits.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, _
            ByVal intOrderID As Integer, _
            ByVal intItemID As Integer, _
            ByVal dtDateOut As Date, _
            ByVal intUserID As Integer, _
            ByVal intSerialID As Integer, _
            ByVal strSerialNumber1 As String, _
            ByVal strSerialNumber2 As String, _
            ByVal strSerialNumber3 As String, _
            ByVal shtStatus As Short)

        Try
            Dim sSql As String = "INSERT INTO [PIC_OrderDetail] ([ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status]) VALUES (@ID, @OrderID, @ItemID, @DateOut, @UserID, @SerialID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @Status)"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sSql, cn)
                    cmd.CommandTimeout = 15
                    ' @ID is the only parameter that differs from the auto-ID insert. The
                    ' remaining parameters follow the same types and rules.
                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    cmd.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
                    cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    cmd.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
                    cmd.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                    cmd.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                    cmd.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                    cmd.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                    cmd.ExecuteNonQuery()
                End Using
                ' Closes on success. The Using covers every other exit.
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.Insert: Error inserting record to table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the auto-ID insert, but on the caller's connection, which must already be open and
    ''' is neither opened nor closed here. The caller keeps ownership, so several statements can
    ''' share one connection.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
            ByVal intOrderID As Integer, _
            ByVal intItemID As Integer, _
            ByVal dtDateOut As Date, _
            ByVal intUserID As Integer, _
            ByVal intSerialID As Integer, _
            ByVal strSerialNumber1 As String, _
            ByVal strSerialNumber2 As String, _
            ByVal strSerialNumber3 As String, _
            ByVal shtStatus As Short) As Integer

        Dim intID As Integer

        Try
            Dim sSql As String = "INSERT INTO [PIC_OrderDetail] ([OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status]) VALUES (@OrderID, @ItemID, @DateOut, @UserID, @SerialID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @Status)"

            ' No transaction is attached. If the caller has begun one on scConnection, SqlClient
            ' refuses to execute a command whose Transaction is unset, so that case needs the
            ' transaction overload.
            Using cmd As New SqlCommand(sSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmd.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
                cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                cmd.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
                cmd.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                cmd.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                cmd.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                cmd.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                cmd.ExecuteNonQuery()
            End Using

            ' Runs on the same caller connection straight after the insert. Any statement the
            ' caller runs on that connection in between would change what @@Identity reports.
            Using cmd As New SqlCommand("SELECT @@Identity", scConnection)
                cmd.CommandTimeout = 15
                intID = CInt(cmd.ExecuteScalar())
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.Insert: Error inserting record to table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
        ' Returned only after both commands succeed on the caller's connection.
        Return intID
    End Function

    ''' <summary>
    ''' Explicit-ID insert on the caller's open connection. As with the other caller-connection
    ''' methods, the connection is left open for the caller.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
            ByVal intID As Integer, _
            ByVal intOrderID As Integer, _
            ByVal intItemID As Integer, _
            ByVal dtDateOut As Date, _
            ByVal intUserID As Integer, _
            ByVal intSerialID As Integer, _
            ByVal strSerialNumber1 As String, _
            ByVal strSerialNumber2 As String, _
            ByVal strSerialNumber3 As String, _
            ByVal shtStatus As Short)

        Try
            Dim sSql As String = "INSERT INTO [PIC_OrderDetail] ([ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status]) VALUES (@ID, @OrderID, @ItemID, @DateOut, @UserID, @SerialID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @Status)"

            Using cmd As New SqlCommand(sSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmd.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
                cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                cmd.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
                cmd.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                cmd.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                cmd.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                cmd.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.Insert: Error inserting record to table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Auto-ID insert on the caller's connection inside the caller's transaction. Commit or
    ''' rollback is left to the caller. After a rollback the returned ID no longer refers to a
    ''' stored row.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal intOrderID As Integer, _
            ByVal intItemID As Integer, _
            ByVal dtDateOut As Date, _
            ByVal intUserID As Integer, _
            ByVal intSerialID As Integer, _
            ByVal strSerialNumber1 As String, _
            ByVal strSerialNumber2 As String, _
            ByVal strSerialNumber3 As String, _
            ByVal shtStatus As Short) As Integer

        Dim intID As Integer

        Try
            Dim sSql As String = "INSERT INTO [PIC_OrderDetail] ([OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status]) VALUES (@OrderID, @ItemID, @DateOut, @UserID, @SerialID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @Status)"

            ' The transaction is passed to the command. SqlClient requires this whenever the
            ' connection has a pending local transaction, and it throws InvalidOperationException
            ' otherwise.
            Using cmd As New SqlCommand(sSql, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmd.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
                cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                cmd.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
                cmd.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                cmd.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                cmd.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                cmd.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                cmd.ExecuteNonQuery()
            End Using

            ' The identity query must also carry the transaction, for the same reason as the
            ' insert above.
            Using cmd As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cmd.CommandTimeout = 15
                intID = CInt(cmd.ExecuteScalar())
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.Insert: Error inserting record to table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
        Return intID
    End Function

    ''' <summary>
    ''' Explicit-ID insert on the caller's connection inside the caller's transaction. The caller
    ''' decides whether the row is kept.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal intID As Integer, _
            ByVal intOrderID As Integer, _
            ByVal intItemID As Integer, _
            ByVal dtDateOut As Date, _
            ByVal intUserID As Integer, _
            ByVal intSerialID As Integer, _
            ByVal strSerialNumber1 As String, _
            ByVal strSerialNumber2 As String, _
            ByVal strSerialNumber3 As String, _
            ByVal shtStatus As Short)

        Try
            Dim sSql As String = "INSERT INTO [PIC_OrderDetail] ([ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status]) VALUES (@ID, @OrderID, @ItemID, @DateOut, @UserID, @SerialID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @Status)"

            Using cmd As New SqlCommand(sSql, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmd.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
                cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                cmd.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
                cmd.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                cmd.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                cmd.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                cmd.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.Insert: Error inserting record to table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region "UPDATES"

    ''' <summary>
    ''' Overwrites every non-key column of the row whose ID matches, on a private connection. The
    ''' affected-row count from ExecuteNonQuery is discarded, so an ID that matches no row completes
    ''' silently with nothing changed.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, _
            ByVal intOrderID As Integer, _
            ByVal intItemID As Integer, _
            ByVal dtDateOut As Date, _
            ByVal intUserID As Integer, _
            ByVal intSerialID As Integer, _
            ByVal strSerialNumber1 As String, _
            ByVal strSerialNumber2 As String, _
            ByVal strSerialNumber3 As String, _
            ByVal shtStatus As Short)

        Try
            ' All nine columns are always set, so callers must supply current values even for
            ' fields they do not mean to change. The partial-update overloads avoid this.
            Dim sSql As String = "UPDATE [PIC_OrderDetail] SET [OrderID] = @OrderID, [ItemID] = @ItemID, [DateOut] = @DateOut, [UserID] = @UserID, [SerialID] = @SerialID, [SerialNumber1] = @SerialNumber1, [SerialNumber2] = @SerialNumber2, [SerialNumber3] = @SerialNumber3, [Status] = @Status WHERE [ID] = @ID"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    cmd.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
                    cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    cmd.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
                    cmd.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                    cmd.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                    cmd.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                    cmd.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                    cmd.ExecuteNonQuery()
                End Using
                ' Closes on success. The Using closes on every other exit.
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.Update: Error updating record in table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        Dim asSets As New List(Of String)
        Try
            For Each sp As SqlParameter In aspParams
                ' The "@" prefix is required because the name doubles as the SQL placeholder. A
                ' name such as "Status" is rejected here before any SQL is built, and that
                ' rejection is itself wrapped by the catch below.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Column names come straight from parameter names and are only bracketed, so every
                ' name must match a real column exactly. An unknown name fails at the database as
                ' a SqlException.
                asSets.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next
            ' With no parameters, the text becomes "SET  WHERE", which SQL Server rejects, so an
            ' empty call ends in the wrapped ApplicationException rather than doing nothing.
            Dim sSql As String = "UPDATE [PIC_OrderDetail] SET " & String.Join(", ", asSets.ToArray) & " WHERE [ID] = @ID"
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sSql, cn)
                    cmd.CommandTimeout = 15
                    ' @ID is added by the method itself and is never taken from aspParams.
                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects join this command's collection. SqlClient
                    ' lets a parameter belong to only one collection at a time, so reusing the
                    ' same objects in another command fails with ArgumentException.
                    cmd.Parameters.AddRange(aspParams)
                    cmd.ExecuteNonQuery()
                End Using
                ' Closes on success. The Using closes on every other exit.
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.Update: Error updating record in table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full-row update by ID on the caller's already-open connection, which stays open afterwards.
    ''' The same all-columns rule applies as in the private-connection version.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
            ByVal intID As Integer, _
            ByVal intOrderID As Integer, _
            ByVal intItemID As Integer, _
            ByVal dtDateOut As Date, _
            ByVal intUserID As Integer, _
            ByVal intSerialID As Integer, _
            ByVal strSerialNumber1 As String, _
            ByVal strSerialNumber2 As String, _
            ByVal strSerialNumber3 As String, _
            ByVal shtStatus As Short)

        Try
            Dim sSql As String = "UPDATE [PIC_OrderDetail] SET [OrderID] = @OrderID, [ItemID] = @ItemID, [DateOut] = @DateOut, [UserID] = @UserID, [SerialID] = @SerialID, [SerialNumber1] = @SerialNumber1, [SerialNumber2] = @SerialNumber2, [SerialNumber3] = @SerialNumber3, [Status] = @Status WHERE [ID] = @ID"

            ' No transaction is attached, so this overload cannot be used while the caller holds
            ' an open transaction on scConnection.
            Using cmd As New SqlCommand(sSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmd.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
                cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                cmd.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
                cmd.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                cmd.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                cmd.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                cmd.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.Update: Error updating record in table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Partial update on the caller's open connection. The SET clause is built exactly as in the
    ''' private-connection partial update, with the same "@" check and the same failure on an empty
    ''' list.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        Dim asSets As New List(Of String)
        Try
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                asSets.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next
            ' Produces the same SQL text as the private-connection variant for the same
            ' parameters. For example, a single @Status gives SET [Status] = @Status WHERE [ID] =
            ' @ID.
            Dim sSql As String = "UPDATE [PIC_OrderDetail] SET " & String.Join(", ", asSets.ToArray) & " WHERE [ID] = @ID"
            Using cmd As New SqlCommand(sSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The same single-collection rule applies, so each call needs SqlParameter objects
                ' not already attached to another command.
                cmd.Parameters.AddRange(aspParams)
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.Update: Error updating record in table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full-row update by ID inside the caller's transaction on the caller's connection. The change
    ''' becomes permanent only when the caller commits.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal intID As Integer, _
            ByVal intOrderID As Integer, _
            ByVal intItemID As Integer, _
            ByVal dtDateOut As Date, _
            ByVal intUserID As Integer, _
            ByVal intSerialID As Integer, _
            ByVal strSerialNumber1 As String, _
            ByVal strSerialNumber2 As String, _
            ByVal strSerialNumber3 As String, _
            ByVal shtStatus As Short)

        Try
            Dim sSql As String = "UPDATE [PIC_OrderDetail] SET [OrderID] = @OrderID, [ItemID] = @ItemID, [DateOut] = @DateOut, [UserID] = @UserID, [SerialID] = @SerialID, [SerialNumber1] = @SerialNumber1, [SerialNumber2] = @SerialNumber2, [SerialNumber3] = @SerialNumber3, [Status] = @Status WHERE [ID] = @ID"

            ' Both the connection and the transaction are required by SqlClient when the
            ' connection has a pending local transaction.
            Using cmd As New SqlCommand(sSql, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmd.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
                cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                cmd.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
                cmd.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                cmd.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                cmd.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                cmd.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrapped like every other failure in this class, keeping the original exception as
            ' InnerException.
            Throw New ApplicationException("clsDbPIC_OrderDetail.Update: Error updating record in table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

End Class
