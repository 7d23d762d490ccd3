' Writes rows to the Voucher table through parameterised INSERT and UPDATE statements, using the
' connection string in Settings.RmsConnectionString. Each operation comes in three forms. One
' opens and closes its own connection. One runs on an open connection the caller supplies. One
' also enlists a SqlTransaction from the caller, who then keeps the connection and decides whether
' to commit or roll back. Inserts either let the database assign the ID and read it back with
' SELECT @@Identity on the same connection, or take an explicit ID. Updates either overwrite every
' column or build the SET clause from SqlParameters the caller supplies. Failures other than
' thread aborts reach the caller as an ApplicationException wrapping the original error.
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbVoucher

    ' Methods used to insert into and update the Voucher table in the database.

#Region "Insert Methods"

    ''' <summary>Insert a record into the Voucher table in the database.</summary>
    ''' <returns>Returns the ID of the record inserted.</returns>
    ''' <remarks>
    ''' This method will open and close its own database connection.
    ''' If you need to use a transaction or a shared connection use the appropriate overload instead.
    ''' </remarks>
    Friend Shared Function Insert(intStoreID As Integer, _
                                        strNumber As String, _
                                        dtExpirationDate As Nullable(Of DateTime), _
                                        intItemID As Integer, _
                                        decBalance As Decimal, _
                                        intvoucheronlineID As Integer) As Integer
        ' Everything below sits inside this Try, so any failure goes through the wrapping handler
        ' at the end of the method, whether it is a bad connection string, a timeout or a rejected
        ' statement.
        Try

            ' ID is left out, so the database must supply it, and the value is read back below.
            ' Each placeholder matches its column name.
            Const sSql As String = "INSERT INTO [Voucher] ([StoreID], [Number], [ExpirationDate], [ItemID], [Balance], [voucheronlineID])" & _
                        " VALUES (@StoreID, @Number, @ExpirationDate, @ItemID, @Balance, @voucheronlineID)"

            ' The connection belongs to this call only. It serves both statements and is disposed
            ' when the Using block ends, even if a statement throws.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(sSql, cn)
                    ' Each statement gets fifteen seconds, half the ADO.NET default of 30. A
                    ' slower statement raises a SqlException, which the handler below wraps.
                    cm.CommandTimeout = 15
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' No size is set, so ADO.NET sizes the parameter from the string. A Nothing
                    ' string leaves the parameter without a value, and the server reports it as
                    ' not supplied.
                    cm.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    ' An empty Nullable is sent as DBNull.Value, because a parameter whose Value
                    ' is Nothing is not sent at all. A set value is boxed as a DateTime.
                    If Not dtExpirationDate.HasValue Then
                        cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = dtExpirationDate
                    End If
                    cm.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    ' The Money type keeps four decimal places, so a balance with more digits than
                    ' that does not keep them.
                    cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
                    cm.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                    ' The affected-row count is ignored. The insert command is disposed before the
                    ' identity is read, but the connection stays open for the next statement.
                    cm.ExecuteNonQuery()
                End Using
                ' @@Identity returns the last identity value generated in this session, which is
                ' why it must run on the same connection right after the insert. If no identity
                ' value was produced it yields NULL, and the CInt below then throws.
                Using cm As New SqlCommand("SELECT @@Identity", cn)
                    cm.CommandTimeout = 15
                    ' ExecuteScalar returns a Decimal, because @@Identity is numeric, and CInt
                    ' narrows it; for example 42D becomes 42. Assigning to the function name sets
                    ' the return value.
                    Insert = CInt(cm.ExecuteScalar)
                End Using
                ' Dispose at End Using would also close the connection. If an exception occurs,
                ' this line is skipped and Dispose does the closing.
                cn.Close()
            End Using

        Catch ex As ThreadAbortException
            ' A thread abort is rethrown unchanged so the general handler below does not wrap it.
            ' The runtime re-raises it at the end of a catch block anyway.
            Throw
        Catch ex As Exception
            ' Every other error becomes an ApplicationException naming the method and table,
            ' including a SqlException or an InvalidCastException from the identity read.
            ' InnerException keeps the original, so callers can still read the SQL error number.
            Throw New ApplicationException("clsDbVoucher.Insert: Error inserting record to table ""Voucher"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Insert a record into the Voucher table in the database.</summary>
    ''' <remarks>
    ''' This method will open and close its own database connection.
    ''' If you need to use a transaction or a shared connection use the appropriate overload instead.
    ''' </remarks>
    Friend Shared Sub Insert(intID As Integer, _
                                        intStoreID As Integer, _
                                        strNumber As String, _
                                        dtExpirationDate As Nullable(Of DateTime), _
                                        intItemID As Integer, _
                                        decBalance As Decimal, _
                                        intvoucheronlineID As Integer)
        ' Works like the identity-returning Insert above, except the caller supplies the ID and
        ' nothing is read back.
        Try

            ' ID comes from the caller instead of the database, so the caller must choose a value
            ' the table accepts. Otherwise the server error is wrapped below.
            Const sSql As String = "INSERT INTO [Voucher] ([ID], [StoreID], [Number], [ExpirationDate], [ItemID], [Balance], [voucheronlineID])" & _
                        " VALUES (@ID, @StoreID, @Number, @ExpirationDate, @ItemID, @Balance, @voucheronlineID)"

            ' The connection is private to this call, and only one statement runs on it.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(sSql, cn)
                    cm.CommandTimeout = 15
                    ' SqlClient matches parameters by name, so the order of these Add calls has no
                    ' effect on the statement.
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cm.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    ' NULL handling for the expiration date is the same as in the first Insert.
                    If Not dtExpirationDate.HasValue Then
                        cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = dtExpirationDate
                    End If
                    cm.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
                    cm.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                    ' The row count is discarded; success is judged only by the absence of an
                    ' exception.
                    cm.ExecuteNonQuery()
                End Using
                ' Dispose would also close the connection if this line were skipped by an
                ' exception.
                cn.Close()
            End Using

        Catch ex As ThreadAbortException
            ' Rethrown for the same reason as in the first overload.
            Throw
        Catch ex As Exception
            ' The message text matches the identity-returning overload, so the wrapped inner
            ' exception is what distinguishes the cause.
            Throw New ApplicationException("clsDbVoucher.Insert: Error inserting record to table ""Voucher"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>Insert a record into the Voucher table in the database.</summary>
    ''' <returns>Returns the ID of the record inserted.</returns>
    ''' <remarks>This overload of the method takes a connection to the database on which it will operate.</remarks>
    Friend Shared Function Insert(scConnection As SqlConnection, _
                                        intStoreID As Integer, _
                                        strNumber As String, _
                                        dtExpirationDate As Nullable(Of DateTime), _
                                        intItemID As Integer, _
                                        decBalance As Decimal, _
                                        intvoucheronlineID As Integer) As Integer
        ' This overload neither opens nor closes anything. scConnection must already be open, and
        ' it stays open for the caller afterwards.
        Try

            Const sSql As String = "INSERT INTO [Voucher] ([StoreID], [Number], [ExpirationDate], [ItemID], [Balance], [voucheronlineID])" & _
                        " VALUES (@StoreID, @Number, @ExpirationDate, @ItemID, @Balance, @voucheronlineID)"

            ' No transaction is attached. If the caller has begun a SqlTransaction on this
            ' connection, SqlClient refuses to execute the command; the transaction overload is
            ' the one for that case.
            Using cm As New SqlCommand(sSql, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                If Not dtExpirationDate.HasValue Then
                    cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = dtExpirationDate
                End If
                cm.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
                cm.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                cm.ExecuteNonQuery()
            End Using
            ' Runs on the caller's connection right after the insert, so @@Identity reports the
            ' value generated by that insert.
            Using cm As New SqlCommand("SELECT @@Identity", scConnection)
                cm.CommandTimeout = 15
                ' The Decimal result is converted with CInt exactly as in the first overload.
                Insert = CInt(cm.ExecuteScalar)
            End Using

        Catch ex As ThreadAbortException
            ' The abort passes through unwrapped.
            Throw
        Catch ex As Exception
            ' The connection is not closed on failure; it stays with the caller in whatever state
            ' the error left it.
            Throw New ApplicationException("clsDbVoucher.Insert: Error inserting record to table ""Voucher"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Insert a record into the Voucher table in the database.</summary>
    ''' <remarks>This overload of the method takes a connection to the database on which it will operate.</remarks>
    Friend Shared Sub Insert(scConnection As SqlConnection, _
                                        intID As Integer, _
                                        intStoreID As Integer, _
                                        strNumber As String, _
                                        dtExpirationDate As Nullable(Of DateTime), _
                                        intItemID As Integer, _
                                        decBalance As Decimal, _
                                        intvoucheronlineID As Integer)
        ' Explicit-ID insert on the caller's open connection; nothing is read back and the
        ' connection is left open.
        Try

            Const sSql As String = "INSERT INTO [Voucher] ([ID], [StoreID], [Number], [ExpirationDate], [ItemID], [Balance], [voucheronlineID])" & _
                        " VALUES (@ID, @StoreID, @Number, @ExpirationDate, @ItemID, @Balance, @voucheronlineID)"

            ' As in the other connection overloads, this fails at execution if the connection has
            ' a pending transaction that is not attached here.
            Using cm As New SqlCommand(sSql, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                If Not dtExpirationDate.HasValue Then
                    cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = dtExpirationDate
                End If
                cm.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
                cm.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                ' Zero or more affected rows are not checked; only an exception signals failure.
                cm.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException
            ' The thread abort keeps its own type.
            Throw
        Catch ex As Exception
            ' The caller receives the wrapped error; the caller's connection is untouched by this
            ' handler.
            Throw New ApplicationException("clsDbVoucher.Insert: Error inserting record to table ""Voucher"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>Insert a record into the Voucher table in the database.</summary>
    ''' <returns>Returns the ID of the record inserted.</returns>
    ''' <remarks>This overload of the method takes a connection and a transaction to the database on which it will operate.</remarks>
    Friend Shared Function Insert(scConnection As SqlConnection, _
                                        stTransaction As SqlTransaction, _
                                        intStoreID As Integer, _
                                        strNumber As String, _
                                        dtExpirationDate As Nullable(Of DateTime), _
                                        intItemID As Integer, _
                                        decBalance As Decimal, _
                                        intvoucheronlineID As Integer) As Integer
        ' Both statements enlist in stTransaction, so the new row and the identity read belong to
        ' the caller's unit of work, and the caller commits or rolls back.
        Try

            Const sSql As String = "INSERT INTO [Voucher] ([StoreID], [Number], [ExpirationDate], [ItemID], [Balance], [voucheronlineID])" & _
                        " VALUES (@StoreID, @Number, @ExpirationDate, @ItemID, @Balance, @voucheronlineID)"

            ' The three-argument constructor attaches the transaction. SqlClient requires this on
            ' a connection with a pending local transaction, and the transaction must belong to
            ' scConnection.
            Using cm As New SqlCommand(sSql, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                If Not dtExpirationDate.HasValue Then
                    cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = dtExpirationDate
                End If
                cm.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
                cm.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                cm.ExecuteNonQuery()
            End Using
            ' The identity query needs the transaction too, or it would be refused for the same
            ' reason. If the caller later rolls back, the returned ID names a row that no longer
            ' exists, and SQL Server does not reuse the identity value.
            Using cm As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cm.CommandTimeout = 15
                ' The result converts from Decimal to Integer as in the first overload.
                Insert = CInt(cm.ExecuteScalar)
            End Using

        Catch ex As ThreadAbortException
            ' The abort is rethrown as is.
            Throw
        Catch ex As Exception
            ' The transaction is neither rolled back nor disposed here; after a failure the caller
            ' decides what happens to it.
            Throw New ApplicationException("clsDbVoucher.Insert: Error inserting record to table ""Voucher"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Insert a record into the Voucher table in the database.</summary>
    ''' <remarks>This overload of the method takes a connection and a transaction to the database on which it will operate.</remarks>
    Friend Shared Sub Insert(scConnection As SqlConnection, _
                                        stTransaction As SqlTransaction, _
                                        intID As Integer, _
                                        intStoreID As Integer, _
                                        strNumber As String, _
                                        dtExpirationDate As Nullable(Of DateTime), _
                                        intItemID As Integer, _
                                        decBalance As Decimal, _
                                        intvoucheronlineID As Integer)
        ' Explicit-ID insert enlisted in the caller's transaction; the row becomes permanent only
        ' when the caller commits.
        Try

            Const sSql As String = "INSERT INTO [Voucher] ([ID], [StoreID], [Number], [ExpirationDate], [ItemID], [Balance], [voucheronlineID])" & _
                        " VALUES (@ID, @StoreID, @Number, @ExpirationDate, @ItemID, @Balance, @voucheronlineID)"

            ' The transaction is attached so the command may run on a connection that has a
            ' pending transaction.
            Using cm As New SqlCommand(sSql, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                If Not dtExpirationDate.HasValue Then
                    cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = dtExpirationDate
                End If
                cm.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
                cm.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                ' The row count is not returned; the caller sees only success or an exception.
                cm.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException
            ' Same abort handling as the other overloads.
            Throw
        Catch ex As Exception
            ' The wrapped error leaves the transaction open for the caller to roll back.
            Throw New ApplicationException("clsDbVoucher.Insert: Error inserting record to table ""Voucher"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region "Update Methods"

    ''' <summary>Update a record in the Voucher table in the database.</summary>
    ''' <remarks>
    ''' This method will open and close its own database connection.
    ''' If you need to use a transaction or a shared connection use the appropriate overload instead.
    ''' </remarks>
    Friend Shared Sub Update(intID As Integer, _
                                        intStoreID As Integer, _
                                        strNumber As String, _
                                        dtExpirationDate As Nullable(Of DateTime), _
                                        intItemID As Integer, _
                                        decBalance As Decimal, _
                                        intvoucheronlineID As Integer)
        ' Opens its own connection and overwrites every column of one row.
        Try

            ' Every column except ID is set from the arguments, so callers must pass the current
            ' values of fields they mean to keep. An empty expiration date sets the column to
            ' NULL.
            Const sSql As String = "UPDATE [Voucher] SET" & _
                    " [StoreID] = @StoreID, [Number] = @Number, [ExpirationDate] = @ExpirationDate, [ItemID] = @ItemID, [Balance] = @Balance, [voucheronlineID] = @voucheronlineID" & _
                    " WHERE [ID] = @ID"

            ' The connection is private to this call and is disposed at End Using.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(sSql, cn)
                    cm.CommandTimeout = 15
                    ' @ID only selects the row. If no row has this ID, zero rows change and no
                    ' error is raised.
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cm.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    If Not dtExpirationDate.HasValue Then
                        cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = dtExpirationDate
                    End If
                    cm.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
                    cm.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                    ' The affected-row count is discarded, so a missing row goes unnoticed.
                    cm.ExecuteNonQuery()
                End Using
                ' Dispose would also close the connection on the exception path.
                cn.Close()
            End Using

        Catch ex As ThreadAbortException
            ' The abort passes through unwrapped.
            Throw
        Catch ex As Exception
            ' Failures are wrapped with a message naming Update and the table.
            Throw New ApplicationException("clsDbVoucher.Update: Error updating record in table ""Voucher"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>Update a record in the Voucher table in the database.</summary>
    ''' <remarks>
    ''' This method will open and close its own database connection.
    ''' If you need to use a transaction or a shared connection use the appropriate overload instead.
    ''' </remarks>
    Friend Shared Sub Update(intID As Integer, _
                        ParamArray aspParams() As SqlParameter)
        ' Updates only the columns named by the supplied parameters, on a connection of its own.
        Try

            ' Collects one "[column] = @parameter" fragment per supplied parameter, in array
            ' order.
            Dim lstSql As New List(Of String)
            For Each sp As SqlParameter In aspParams
                ' The same name serves as the SQL placeholder and, without the '@', as the column
                ' name. This exception is thrown inside the Try, so it reaches the caller wrapped,
                ' with its text appended to the message.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' For example, @Balance gives "[Balance] = @Balance". TrimStart removes every
                ' leading '@', and the brackets quote the column name.
                lstSql.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            ' With @Balance and @ExpirationDate this yields UPDATE [Voucher] SET [Balance] =
            ' @Balance, [ExpirationDate] = @ExpirationDate WHERE [ID] = @ID. An empty array leaves
            ' nothing after SET, so the server rejects the statement.
            Dim sSql As String = "UPDATE [Voucher] SET " & String.Join(", ", lstSql.ToArray) & " WHERE [ID] = @ID"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(sSql, cn)
                    cm.CommandTimeout = 15
                    ' @ID is added separately from the caller's parameters, so it only selects the
                    ' row.
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects are added as they are, so type, size and
                    ' value come from the caller, and DBNull.Value is needed for NULL. ADO.NET
                    ' lets a parameter belong to only one command's collection at a time.
                    cm.Parameters.AddRange(aspParams)
                    cm.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.Update: Error updating record in table ""Voucher"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>Update a record in the Voucher table in the database.</summary>
    ''' <remarks>This overload of the method takes a connection to the database on which it will operate.</remarks>
    Friend Shared Sub Update(scConnection As SqlConnection, _
                                                intID As Integer, _
                                                intStoreID As Integer, _
                                                strNumber As String, _
                                                dtExpirationDate As Nullable(Of DateTime), _
                                                intItemID As Integer, _
                                                decBalance As Decimal, _
                                                intvoucheronlineID As Integer)
        ' Full-row update on the caller's open connection, which is left open afterwards.
        Try

            Const sSql As String = "UPDATE [Voucher] SET" & _
                    " [StoreID] = @StoreID, [Number] = @Number, [ExpirationDate] = @ExpirationDate, [ItemID] = @ItemID, [Balance] = @Balance, [voucheronlineID] = @voucheronlineID" & _
                    " WHERE [ID] = @ID"

            ' No transaction is attached, so a connection with a pending transaction makes
            ' execution fail.
            Using cm As New SqlCommand(sSql, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                If Not dtExpirationDate.HasValue Then
                    cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = dtExpirationDate
                End If
                cm.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
                cm.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                ' Zero matching rows is not treated as an error.
                cm.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.Update: Error updating record in table ""Voucher"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>Update a record in the Voucher table in the database.</summary>
    ''' <remarks>This overload of the method takes a connection to the database on which it will operate.</remarks>
    Friend Shared Sub Update(scConnection As SqlConnection, _
                                                intID As Integer, _
                        ParamArray aspParams() As SqlParameter)
        ' Partial update on the caller's open connection. The SET clause is built the same way as
        ' in the overload that opens its own connection.
        Try

            ' Each parameter becomes one assignment; its name without the '@' is the column.
            Dim lstSql As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                lstSql.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            Dim sSql As String = "UPDATE [Voucher] SET " & String.Join(", ", lstSql.ToArray) & " WHERE [ID] = @ID"

            ' The command runs directly on scConnection, with no transaction attached.
            Using cm As New SqlCommand(sSql, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's parameters are appended after @ID, and their order matches the SET
                ' clause.
                cm.Parameters.AddRange(aspParams)
                cm.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.Update: Error updating record in table ""Voucher"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>Update a record in the Voucher table in the database.</summary>
    ''' <remarks>This overload of the method takes a connection and a transaction to the database on which it will operate.</remarks>
    Friend Shared Sub Update(scConnection As SqlConnection, _
                                                stTransaction As SqlTransaction, _
                                                intID As Integer, _
                                                intStoreID As Integer, _
                                                strNumber As String, _
                                                dtExpirationDate As Nullable(Of DateTime), _
                                                intItemID As Integer, _
                                                decBalance As Decimal, _
                                                intvoucheronlineID As Integer)
        ' Full-row update enlisted in the caller's transaction; the change is permanent only after
        ' the caller commits.
        Try

            Const sSql As String = "UPDATE [Voucher] SET" & _
                    " [StoreID] = @StoreID, [Number] = @Number, [ExpirationDate] = @ExpirationDate, [ItemID] = @ItemID, [Balance] = @Balance, [voucheronlineID] = @voucheronlineID" & _
                    " WHERE [ID] = @ID"

            ' The transaction must belong to scConnection, or SqlClient refuses to execute.
            Using cm As New SqlCommand(sSql, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                If Not dtExpirationDate.HasValue Then
                    cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cm.Parameters.Add("@ExpirationDate", SqlDbType.DateTime).Value = dtExpirationDate
                End If
                cm.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
                cm.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                ' The row count is discarded, as in the other updates.
                cm.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.Update: Error updating record in table ""Voucher"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>Update a record in the Voucher table in the database.</summary>
    ''' <remarks>This overload of the method takes a connection and a transaction to the database on which it will operate.</remarks>
    Friend Shared Sub Update(scConnection As SqlConnection, _
                                                stTransaction As SqlTransaction, _
                                                intID As Integer, _
                        ParamArray aspParams() As SqlParameter)
        ' Partial update inside the caller's transaction, with the SET clause built from the
        ' parameter names.
        Try

            ' A name without a leading '@' stops the update before any SQL runs, and the error
            ' reaches the caller wrapped.
            Dim lstSql As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                lstSql.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            Dim sSql As String = "UPDATE [Voucher] SET " & String.Join(", ", lstSql.ToArray) & " WHERE [ID] = @ID"

            ' Attaching stTransaction lets the statement run on a connection with a pending
            ' transaction.
            Using cm As New SqlCommand(sSql, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The parameters must not already belong to another command's collection.
                cm.Parameters.AddRange(aspParams)
                cm.ExecuteNonQuery()
            End Using

        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            ' The transaction stays open after a failure; rolling back is left to the caller.
            Throw New ApplicationException("clsDbVoucher.Update: Error updating record in table ""Voucher"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

End Class
