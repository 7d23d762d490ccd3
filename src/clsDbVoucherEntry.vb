' Writes rows of the VoucherEntry table through parameterized INSERT and UPDATE statements, in
' overloads that differ mainly in how the connection is obtained. Overloads without a connection
' argument open their own from Settings.RmsConnectionString and close it. Those taking a
' SqlConnection expect it already open and leave it open, and those also taking a SqlTransaction
' enlist every command they run in it. Insert overloads that omit the ID let the database assign
' it and read it back with SELECT @@Identity on the same connection, while those given an ID write
' it as supplied. Every failure except a thread abort is rethrown as an ApplicationException
' naming the method and table, with the original error kept as InnerException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbVoucherEntry

#Region " Public Subs "

    Friend Shared Function Insert(ByVal intStoreID As Integer, ByVal intVoucherID As Integer, ByVal intTransactionEntryID As Integer, ByVal intTenderEntryID As Integer, ByVal dtDate As DateTime, ByVal decAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal intvoucheronlineID As Integer) As Integer

        Try
            ' Values travel as typed parameters rather than being concatenated into the SQL text,
            ' so quotes or other characters in them cannot alter the statement.
            Dim strSql As String = "INSERT INTO [VoucherEntry] ([StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [TransactionNumber], [voucheronlineID]) VALUES (@StoreID, @VoucherID, @TransactionEntryID, @TenderEntryID, @Date, @Amount, @TransactionNumber, @voucheronlineID)"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    ' Fifteen seconds, half of the SqlCommand default of 30, so a blocked
                    ' statement fails sooner and reaches the wrapped exception below.
                    scCommand.CommandTimeout = 15

                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                    scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
                    scCommand.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
                    ' SQL Server's datetime type cannot represent DateTime.MinValue, so a date
                    ' left at its default value fails here and surfaces as the wrapped
                    ' ApplicationException.
                    scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                    ' Money keeps four decimal places, so the amount is stored at that precision
                    ' whatever scale the Decimal carries.
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    scCommand.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                    scCommand.ExecuteNonQuery()

                End Using

                ' Must follow the INSERT on the same open connection; running it after the
                ' connection closed or on a new one would not see the value just generated.
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    scCommand.CommandTimeout = 15
                    ' ExecuteScalar returns the identity as a numeric object and CInt narrows it
                    ' to Integer. If no identity value was produced, the result is DBNull, the
                    ' conversion throws, and the caller sees the wrapped exception instead of a
                    ' key.
                    Insert = CInt(scCommand.ExecuteScalar)

                End Using

                scConnection.Close()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            ' Rethrown as is so a thread abort keeps its own type rather than being turned into an
            ' ApplicationException by the general handler below.
            Throw

        Catch Ex As Exception
            ' The message combines the method, the table and the original text, and Ex is kept as
            ' InnerException so the SQL error number and stack remain available to callers.
            Throw New ApplicationException("clsDbVoucherEntry.Insert: Error inserting record to table ""VoucherEntry"": " & Ex.Message, Ex)

        End Try

    End Function


    ''' <summary>
    ''' Inserts a row with a caller-chosen [ID] and returns nothing, since the key is already known.
    ''' The database decides whether a value for [ID] is accepted; a duplicate or rejected value
    ''' fails in ExecuteNonQuery and is wrapped below.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intVoucherID As Integer, ByVal intTransactionEntryID As Integer, ByVal intTenderEntryID As Integer, ByVal dtDate As DateTime, ByVal decAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal intvoucheronlineID As Integer)

        Try
            Dim strSql As String = "INSERT INTO [VoucherEntry] ([ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [TransactionNumber], [voucheronlineID]) VALUES (@ID, @StoreID, @VoucherID, @TransactionEntryID, @TenderEntryID, @Date, @Amount, @TransactionNumber, @voucheronlineID)"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15

                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                    scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
                    scCommand.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
                    scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    scCommand.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                    scCommand.ExecuteNonQuery()

                End Using

                scConnection.Close()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.Insert: Error inserting record to table ""VoucherEntry"": " & Ex.Message, Ex)

        End Try

    End Sub


    ''' <summary>
    ''' Same as the self-connecting key-returning Insert, but uses the caller's connection, which
    ''' must already be open; it is neither opened nor closed here. Because the identity query
    ''' shares that connection, the returned key belongs to this insert unless the caller issues
    ''' another insert on the same connection in between. A connection with a pending local
    ''' SqlTransaction cannot be used here, because SqlClient rejects commands that lack the
    ''' transaction; the overload taking stTransaction exists for that case.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intStoreID As Integer, ByVal intVoucherID As Integer, ByVal intTransactionEntryID As Integer, ByVal intTenderEntryID As Integer, ByVal dtDate As DateTime, ByVal decAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal intvoucheronlineID As Integer) As Integer

        Try
            Dim strSql As String = "INSERT INTO [VoucherEntry] ([StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [TransactionNumber], [voucheronlineID]) VALUES (@StoreID, @VoucherID, @TransactionEntryID, @TenderEntryID, @Date, @Amount, @TransactionNumber, @voucheronlineID)"


            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
                scCommand.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
                scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                scCommand.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                scCommand.ExecuteNonQuery()

            End Using

            ' Runs on the same caller-supplied connection as the INSERT above, which is what lets
            ' @@Identity see the new row's key.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                scCommand.CommandTimeout = 15
                Insert = CInt(scCommand.ExecuteScalar)

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.Insert: Error inserting record to table ""VoucherEntry"": " & Ex.Message, Ex)

        End Try

    End Function


    ''' <summary>
    ''' Explicit-ID insert on a connection the caller has already opened and keeps ownership of. No
    ''' value is read back.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intVoucherID As Integer, ByVal intTransactionEntryID As Integer, ByVal intTenderEntryID As Integer, ByVal dtDate As DateTime, ByVal decAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal intvoucheronlineID As Integer)

        Try
            Dim strSql As String = "INSERT INTO [VoucherEntry] ([ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [TransactionNumber], [voucheronlineID]) VALUES (@ID, @StoreID, @VoucherID, @TransactionEntryID, @TenderEntryID, @Date, @Amount, @TransactionNumber, @voucheronlineID)"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
                scCommand.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
                scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                scCommand.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                scCommand.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.Insert: Error inserting record to table ""VoucherEntry"": " & Ex.Message, Ex)

        End Try

    End Sub


    ''' <summary>
    ''' Key-returning insert that runs inside the caller's transaction. The new row and its key
    ''' exist only if the caller later commits. A rollback removes the row, but the returned number
    ''' stays in the caller's hands, so it should not be persisted elsewhere before the commit.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intStoreID As Integer, ByVal intVoucherID As Integer, ByVal intTransactionEntryID As Integer, ByVal intTenderEntryID As Integer, ByVal dtDate As DateTime, ByVal decAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal intvoucheronlineID As Integer) As Integer

        Try
            Dim strSql As String = "INSERT INTO [VoucherEntry] ([StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [TransactionNumber], [voucheronlineID]) VALUES (@StoreID, @VoucherID, @TransactionEntryID, @TenderEntryID, @Date, @Amount, @TransactionNumber, @voucheronlineID)"


            ' Passing stTransaction is required: SqlClient refuses to execute a command on a
            ' connection with a pending local transaction unless the command carries that
            ' transaction.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
                scCommand.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
                scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                scCommand.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                scCommand.ExecuteNonQuery()

            End Using

            ' The identity query is enlisted in the same transaction as well; without it,
            ' SqlClient would reject the command for the reason given above.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Insert = CInt(scCommand.ExecuteScalar)

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.Insert: Error inserting record to table ""VoucherEntry"": " & Ex.Message, Ex)

        End Try

    End Function


    ''' <summary>
    ''' Explicit-ID insert enlisted in the caller's transaction, for callers that assign keys
    ''' themselves and commit several writes together.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intVoucherID As Integer, ByVal intTransactionEntryID As Integer, ByVal intTenderEntryID As Integer, ByVal dtDate As DateTime, ByVal decAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal intvoucheronlineID As Integer)

        Try
            Dim strSql As String = "INSERT INTO [VoucherEntry] ([ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [TransactionNumber], [voucheronlineID]) VALUES (@ID, @StoreID, @VoucherID, @TransactionEntryID, @TenderEntryID, @Date, @Amount, @TransactionNumber, @voucheronlineID)"

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
                scCommand.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
                scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                scCommand.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                scCommand.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.Insert: Error inserting record to table ""VoucherEntry"": " & Ex.Message, Ex)

        End Try

    End Sub


    ''' <summary>
    ''' Overwrites all eight data columns of the row whose [ID] equals intID, on a connection it
    ''' opens and closes itself. Columns the caller does not mean to change must still be passed
    ''' with their current values.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intVoucherID As Integer, ByVal intTransactionEntryID As Integer, ByVal intTenderEntryID As Integer, ByVal dtDate As DateTime, ByVal decAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal intvoucheronlineID As Integer)

        Try
            Dim strSql As String = "UPDATE [VoucherEntry] SET [StoreID] = @StoreID, [VoucherID] = @VoucherID, [TransactionEntryID] = @TransactionEntryID, [TenderEntryID] = @TenderEntryID, [Date] = @Date, [Amount] = @Amount, [TransactionNumber] = @TransactionNumber, [voucheronlineID] = @voucheronlineID WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15

                    ' @ID appears only in the WHERE clause, so the key itself is never changed by
                    ' this statement.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                    scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
                    scCommand.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
                    scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    scCommand.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                    ' The affected-row count is discarded, so an intID that matches no row
                    ' completes without any error.
                    scCommand.ExecuteNonQuery()

                End Using

                scConnection.Close()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.Update: Error updating record in table ""VoucherEntry"": " & Ex.Message, Ex)

        End Try

    End Sub


    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' Collects one "[Column] = @Column" fragment per parameter, in the order the parameters
        ' were passed.
        Dim slFields As New List(Of String)

        Try
            For Each spParam As SqlParameter In aspParams
                ' The check runs before any SQL is built or any connection is opened. A bad name
                ' therefore fails without touching the database, and the error is wrapped by the
                ' handler below.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                Else

                    ' TrimStart removes every leading '@', and the remainder goes into the SQL
                    ' text bracketed but otherwise unchanged. Parameter names must therefore be
                    ' actual column names supplied by code, not taken from outside input.
                    slFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)

                End If

            Next

            ' With no parameters passed, the SET list is empty and the statement is not valid SQL,
            ' so the call fails at execution rather than doing nothing. With "@Amount" and "@Date"
            ' passed, the statement reads "UPDATE [VoucherEntry] SET [Amount] = @Amount, [Date] =
            ' @Date WHERE [ID] = @ID".
            Dim strSql As String = "UPDATE [VoucherEntry] SET " & String.Join(", ", slFields.ToArray) & " WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15

                    ' The key parameter is added separately from the caller's list, so callers
                    ' pass only the columns to change. A caller parameter named "@ID" would
                    ' produce a second parameter with the same name.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                    ' AddRange attaches the caller's SqlParameter objects themselves to this
                    ' command's collection. A SqlParameter can belong to only one collection, so
                    ' the same instances cannot be passed to another command afterwards.
                    scCommand.Parameters.AddRange(aspParams)

                    scCommand.ExecuteNonQuery()

                End Using

                scConnection.Close()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.Update: Error updating record in table ""VoucherEntry"": " & Ex.Message, Ex)

        End Try

    End Sub


    ''' <summary>
    ''' Full-column update on a caller-opened connection that is left open. As with the other
    ''' connection-taking overloads, it cannot be used while that connection has a pending local
    ''' transaction.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intVoucherID As Integer, ByVal intTransactionEntryID As Integer, ByVal intTenderEntryID As Integer, ByVal dtDate As DateTime, ByVal decAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal intvoucheronlineID As Integer)

        Try
            Dim strSql As String = "UPDATE [VoucherEntry] SET [StoreID] = @StoreID, [VoucherID] = @VoucherID, [TransactionEntryID] = @TransactionEntryID, [TenderEntryID] = @TenderEntryID, [Date] = @Date, [Amount] = @Amount, [TransactionNumber] = @TransactionNumber, [voucheronlineID] = @voucheronlineID WHERE [ID] = @ID"

            ' Only the command is disposed at End Using; the connection belongs to the caller and
            ' stays open.
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
                scCommand.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
                scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                scCommand.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                scCommand.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.Update: Error updating record in table ""VoucherEntry"": " & Ex.Message, Ex)

        End Try

    End Sub


    ''' <summary>
    ''' Named-column update on a caller-opened connection. The SET clause is built from the
    ''' parameter names exactly as in the self-connecting version, including the '@' check and the
    ''' failure when no parameters are passed.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim slFields As New List(Of String)

        Try
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                Else

                    slFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)

                End If

            Next

            ' The statement text is assembled before the command exists, so a parameter-name error
            ' is raised before anything is sent on the caller's connection.
            Dim strSql As String = "UPDATE [VoucherEntry] SET " & String.Join(", ", slFields.ToArray) & " WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                ' The caller's parameters become owned by this command, so they must be freshly
                ' created for each call.
                scCommand.Parameters.AddRange(aspParams)

                scCommand.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.Update: Error updating record in table ""VoucherEntry"": " & Ex.Message, Ex)

        End Try

    End Sub


    ''' <summary>
    ''' Full-column update enlisted in the caller's transaction; the change becomes visible to other
    ''' sessions only after the caller commits.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intVoucherID As Integer, ByVal intTransactionEntryID As Integer, ByVal intTenderEntryID As Integer, ByVal dtDate As DateTime, ByVal decAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal intvoucheronlineID As Integer)

        Try
            Dim strSql As String = "UPDATE [VoucherEntry] SET [StoreID] = @StoreID, [VoucherID] = @VoucherID, [TransactionEntryID] = @TransactionEntryID, [TenderEntryID] = @TenderEntryID, [Date] = @Date, [Amount] = @Amount, [TransactionNumber] = @TransactionNumber, [voucheronlineID] = @voucheronlineID WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
                scCommand.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
                scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                scCommand.Parameters.Add("@voucheronlineID", SqlDbType.Int).Value = intvoucheronlineID
                scCommand.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.Update: Error updating record in table ""VoucherEntry"": " & Ex.Message, Ex)

        End Try

    End Sub


    ''' <summary>
    ''' Named-column update enlisted in the caller's transaction. This combines the dynamic SET
    ''' clause with transactional writes, so several partial updates can be committed or rolled back
    ''' together.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim slFields As New List(Of String)

        Try
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                Else

                    slFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)

                End If

            Next

            Dim strSql As String = "UPDATE [VoucherEntry] SET " & String.Join(", ", slFields.ToArray) & " WHERE [ID] = @ID"

            ' Both the connection and stTransaction come from the caller. They must belong
            ' together, since SqlClient rejects a transaction that was started on a different
            ' connection.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                scCommand.Parameters.AddRange(aspParams)

                ' If this throws, the caller's transaction is not rolled back here; after the
                ' wrapped exception reaches the caller, the caller decides whether to roll back or
                ' commit.
                scCommand.ExecuteNonQuery()

            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw

        Catch Ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.Update: Error updating record in table ""VoucherEntry"": " & Ex.Message, Ex)

        End Try

    End Sub

#End Region

End Class
