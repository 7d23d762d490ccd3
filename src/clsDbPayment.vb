Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPayment
    ''' <summary>
    ''' Inserts one Payment row over a connection opened and disposed within this call, and returns
    ''' the identity value the database assigned to [ID].
    ''' </summary>
    Friend Shared Function Insert( _
     ByVal intBatchNumber As Int32, _
     ByVal intCashierID As Int32, _
     ByVal intStoreID As Int32, _
     ByVal intCustomerID As Int32, _
     ByVal dtTime As Date, _
     ByVal decAmount As Decimal, _
     ByVal strComment As String _
    ) As Int32
        Try
            ' [ID] is left out of the column list so the database supplies it, and the value is
            ' read back after the insert.
            Const strSQL As String = "INSERT INTO [Payment] " & _
            "([BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment]) " & _
            "VALUES (@BatchNumber, @CashierID, @StoreID, @CustomerID, @Time, @Amount, @Comment)"

            ' Create a connection object, which will be disposed when the using block is exited.
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection.
                scConnection.Open()

                ' Create a command object for this connection, which will be disposed when the using block is exited.
                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' Set the command timeout.
                    scCommand.CommandTimeout = 15

                    ' Add the parameters.
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    ' SqlDbType.DateTime covers only 1753-01-01 through 9999-12-31 and rounds to
                    ' roughly 3 ms. A Date before 1753, such as an unset Date, fails when the
                    ' command runs.
                    scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                    ' SqlDbType.Money keeps four decimal places and holds about plus or minus 922
                    ' trillion.
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    ' strComment must not be Nothing. SqlClient treats a parameter whose Value is
                    ' Nothing as not supplied, and the command fails with that error wrapped
                    ' below.
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                    ' Execute the command.
                    scCommand.ExecuteNonQuery()
                End Using

                ' Execute command.
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    ' Each command gets 15 seconds, half the SqlClient default. A slower statement
                    ' raises a timeout SqlException, which is wrapped below.
                    scCommand.CommandTimeout = 15
                    ' SELECT @@Identity reads the last identity value produced in this session, so
                    ' it must run on the same open connection as the insert above. On a fresh
                    ' connection it would return NULL. The value comes back as a decimal and CInt
                    ' narrows it to Int32. A DBNull result makes CInt throw, and the catch below
                    ' wraps that.
                    Insert = CInt(scCommand.ExecuteScalar)
                End Using

                ' Close the connection.
                scConnection.Close()
            End Using

        Catch thrds As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged so an aborting thread is not reported as
            ' a Payment insert error.
            Throw
        Catch ex As Exception
            ' All other failures, including opening the connection, timeouts and the identity
            ' conversion, are wrapped with the method name. The original stays in InnerException.
            Throw New ApplicationException("clsDbPayment.Insert: Error inserting record to table ""Payment"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts one Payment row using the caller's ID value instead of a generated one, over a
    ''' connection opened and disposed within this call. Nothing is returned.
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal intID As Int32, _
     ByVal intBatchNumber As Int32, _
     ByVal intCashierID As Int32, _
     ByVal intStoreID As Int32, _
     ByVal intCustomerID As Int32, _
     ByVal dtTime As Date, _
     ByVal decAmount As Decimal, _
     ByVal strComment As String _
    )
        Try
            ' Unlike the generated-ID overloads, [ID] is written explicitly from intID.
            Const strSQL As String = "INSERT INTO [Payment] " & _
            "([ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment]) " & _
            "VALUES (@ID, @BatchNumber, @CashierID, @StoreID, @CustomerID, @Time, @Amount, @Comment)"

            ' Create a connection object, which will be disposed when the using block is exited.
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection.
                scConnection.Open()

                ' Create a command object for this connection, which will be disposed when the using block is exited.
                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' Set the command timeout.
                    scCommand.CommandTimeout = 15

                    ' Add the parameters.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' Parameters are matched by name, not position, so their order here need not
                    ' follow the column list.
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                    ' Execute the command.
                    scCommand.ExecuteNonQuery()
                End Using

                ' Close the connection.
                scConnection.Close()
            End Using

        Catch thrds As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.Insert: Error inserting record to table ""Payment"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same insert as the first overload, but on a connection the caller has already opened and
    ''' still owns. Nothing here opens, closes or disposes it.
    ''' </summary>
    Friend Shared Function Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal intBatchNumber As Int32, _
     ByVal intCashierID As Int32, _
     ByVal intStoreID As Int32, _
     ByVal intCustomerID As Int32, _
     ByVal dtTime As Date, _
     ByVal decAmount As Decimal, _
     ByVal strComment As String _
    ) As Int32
        Try
            Const strSQL As String = "INSERT INTO [Payment] " & _
            "([BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment]) " & _
            "VALUES (@BatchNumber, @CashierID, @StoreID, @CustomerID, @Time, @Amount, @Comment)"

            ' Create a command object for this connection, which will be disposed when the using block is exited.
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Add the parameters.
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                ' Execute the command.
                scCommand.ExecuteNonQuery()
            End Using

            ' Execute command.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                scCommand.CommandTimeout = 15
                ' The identity read depends on the session of the caller's connection, which must
                ' still be open and must not have been used for another identity-producing insert
                ' in between.
                Return CInt(scCommand.ExecuteScalar)
            End Using

        Catch thrds As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.Insert: Error inserting record to table ""Payment"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts with a caller-supplied ID on the caller's open connection. The connection is left
    ''' open for the caller.
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Int32, _
     ByVal intBatchNumber As Int32, _
     ByVal intCashierID As Int32, _
     ByVal intStoreID As Int32, _
     ByVal intCustomerID As Int32, _
     ByVal dtTime As Date, _
     ByVal decAmount As Decimal, _
     ByVal strComment As String _
    )
        Try
            Const strSQL As String = "INSERT INTO [Payment] " & _
            "([ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment]) " & _
            "VALUES (@ID, @BatchNumber, @CashierID, @StoreID, @CustomerID, @Time, @Amount, @Comment)"

            ' Create a command object for this connection, which will be disposed when the using block is exited.
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Add the parameters.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                ' Execute the command.
                scCommand.ExecuteNonQuery()
            End Using

        Catch thrds As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.Insert: Error inserting record to table ""Payment"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one Payment row inside the caller's transaction and returns its new identity value.
    ''' stTransaction must have been started on scConnection. The row persists only if the caller
    ''' commits. After a rollback the returned number refers to no row.
    ''' </summary>
    Friend Shared Function Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intBatchNumber As Int32, _
     ByVal intCashierID As Int32, _
     ByVal intStoreID As Int32, _
     ByVal intCustomerID As Int32, _
     ByVal dtTime As Date, _
     ByVal decAmount As Decimal, _
     ByVal strComment As String _
    ) As Int32
        Try
            Const strSQL As String = "INSERT INTO [Payment] " & _
            "([BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment]) " & _
            "VALUES (@BatchNumber, @CashierID, @StoreID, @CustomerID, @Time, @Amount, @Comment)"

            ' Create a command object for this connection, which will be disposed when the using block is exited.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Add the parameters.
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                ' Execute the command.
                scCommand.ExecuteNonQuery()
            End Using

            ' Execute command.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' This command also carries stTransaction because SqlClient will not run a command
                ' on a connection with a pending local transaction unless the command is enlisted
                ' in it. That also keeps the identity read in the same unit of work as the insert.
                Return CInt(scCommand.ExecuteScalar)
            End Using


        Catch thrds As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.Insert: Error inserting record to table ""Payment"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts with a caller-supplied ID inside the caller's transaction. stTransaction must have
    ''' been started on scConnection, and the row persists only if the caller commits.
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Int32, _
     ByVal intBatchNumber As Int32, _
     ByVal intCashierID As Int32, _
     ByVal intStoreID As Int32, _
     ByVal intCustomerID As Int32, _
     ByVal dtTime As Date, _
     ByVal decAmount As Decimal, _
     ByVal strComment As String _
    )
        Try
            Const strSQL As String = "INSERT INTO [Payment] " & _
            "([ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment]) " & _
            "VALUES (@ID, @BatchNumber, @CashierID, @StoreID, @CustomerID, @Time, @Amount, @Comment)"

            ' Create a command object for this connection, which will be disposed when the using block is exited.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Add the parameters.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                ' Execute the command.
                scCommand.ExecuteNonQuery()
            End Using


        Catch thrds As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.Insert: Error inserting record to table ""Payment"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Updates the specified record in [dbo.Payment] with the supplied values.
    ''' </summary>
    Friend Shared Sub Update( _
     ByVal intID As Int32, _
     ByVal intBatchNumber As Int32, _
     ByVal intCashierID As Int32, _
     ByVal intStoreID As Int32, _
     ByVal intCustomerID As Int32, _
     ByVal dtTime As Date, _
     ByVal decAmount As Decimal, _
     ByVal strComment As String _
    )
        Try
            ' Every column except [ID] is overwritten with the supplied values. If no row has that
            ' ID, zero rows are affected, no error is raised and the caller is not told.
            Const strSQL As String = "UPDATE [Payment] " & _
            "SET [BatchNumber] = @BatchNumber, [CashierID] = @CashierID, [StoreID] = @StoreID, [CustomerID] = @CustomerID, [Time] = @Time, [Amount] = @Amount, [Comment] = @Comment " & _
            "WHERE [ID] = @ID"

            ' Create a connection object, which will be disposed when the using block is exited.
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection.
                scConnection.Open()

                ' Create a command object for this connection, which will be disposed when the using block is exited.
                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' Set the command timeout.
                    scCommand.CommandTimeout = 15

                    ' Add the parameters.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                    scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                    ' Execute the command.
                    scCommand.ExecuteNonQuery()
                End Using

                ' Close the connection.
                scConnection.Close()
            End Using

        Catch thrds As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Connection, timeout and server errors are all rethrown as ApplicationException with
            ' the original in InnerException.
            Throw New ApplicationException("clsDbPayment.Update: Error updating record in table ""Payment"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Updates the specified record in [dbo.Payment] with the supplied values.
    ''' </summary>
    ''' <param name="intID">The supplied value for the primary key of the record to update.</param>
    ''' <param name="aspParams">Array of SqlParameter objects containing the updated data along with each column's field name.</param>
    ''' <remarks><para>Any parameter name should have a leading "@". Examples:</para>
    ''' <code>
    ''' New SqlParameter("@FirstName", txtFirstName.Text)
    ''' New SqlParameter("@Email", txtEmail.Text)</code></remarks>
    Friend Shared Sub Update(ByVal intID As Int32, ByVal ParamArray aspParams() As SqlParameter)
        ' Collects one SET assignment per supplied parameter. With an empty ParamArray the SET
        ' list is empty, the statement is not valid SQL, and the server error surfaces as the
        ' ApplicationException below.
        Dim asColumns As New List(Of String)
        Try

            ' Create a list of columns and assignments separated by commas ( ie [AddressLine1] = @AddressLine1 ).
            ' Check each parameter for a leading "@" along the way.
            For Each spParam As SqlParameter In aspParams
                ' Names are checked before any connection is opened, so a misnamed parameter fails
                ' without touching the database. The ApplicationException thrown here is wrapped
                ' again by the catch below.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Each parameter name doubles as the column name, so "@Amount" becomes "[Amount] =
                ' @Amount". With "@Amount" and "@Comment" the statement reads UPDATE [Payment] SET
                ' [Amount] = @Amount, [Comment] = @Comment WHERE [ID] = @ID.
                asColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Join the strings in asColumns() with a comma to create strSQL.
            Dim strSQL As String = "UPDATE [Payment] " & _
             "SET " & String.Join(", ", asColumns.ToArray) & " " & _
             "WHERE [ID] = @ID"

            ' Create a connection object, which will be disposed when the using block is exited.
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection.
                scConnection.Open()

                ' Create a command object for this connection, which will be disposed when the using block is exited.
                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' Set the command timeout.
                    scCommand.CommandTimeout = 15

                    ' Add the parameters.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange attaches the caller's SqlParameter objects themselves, and a
                    ' SqlParameter can belong to only one parameter collection, so each call needs
                    ' new instances. A caller parameter named "@ID" would repeat the key parameter
                    ' added above and the statement would fail.
                    scCommand.Parameters.AddRange(aspParams)

                    ' Execute the command.
                    scCommand.ExecuteNonQuery()
                End Using

                ' Close the connection.
                scConnection.Close()
            End Using

        Catch thrds As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.Update: Error updating record in table ""Payment"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Updates the specified record in [dbo.Payment] with the supplied values.
    ''' </summary>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Int32, _
     ByVal intBatchNumber As Int32, _
     ByVal intCashierID As Int32, _
     ByVal intStoreID As Int32, _
     ByVal intCustomerID As Int32, _
     ByVal dtTime As Date, _
     ByVal decAmount As Decimal, _
     ByVal strComment As String _
    )
        Try
            ' Same full-row update on the caller's open connection, which is neither opened nor
            ' closed here. A missing ID silently changes nothing.
            Const strSQL As String = "UPDATE [Payment] " & _
            "SET [BatchNumber] = @BatchNumber, [CashierID] = @CashierID, [StoreID] = @StoreID, [CustomerID] = @CustomerID, [Time] = @Time, [Amount] = @Amount, [Comment] = @Comment " & _
            "WHERE [ID] = @ID"

            ' Create a command object for this connection, which will be disposed when the using block is exited.
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Add the parameters.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                ' Execute the command.
                scCommand.ExecuteNonQuery()
            End Using

        Catch thrds As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.Update: Error updating record in table ""Payment"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Updates the specified record in [dbo.Payment] with the supplied values.
    ''' </summary>
    ''' <param name="scConnection">A previously established SqlConnection object which is passed in. It is up to the original caller to ensure that this object is properly disposed of.</param>
    ''' <param name="intID">The supplied value for the primary key of the record to update.</param>
    ''' <param name="aspParams">Array of SqlParameter objects containing the updated data along with each column's field name.</param>
    ''' <remarks><para>Any parameter name should have a leading "@". Examples:</para>
    ''' <code>
    ''' New SqlParameter("@FirstName", txtFirstName.Text)
    ''' New SqlParameter("@Email", txtEmail.Text)</code></remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Int32, ByVal ParamArray aspParams() As SqlParameter)
        ' Partial update on the caller's open connection. Only the columns named by the supplied
        ' parameters change. An empty ParamArray yields invalid SQL.
        Dim asColumns As New List(Of String)
        Try

            ' Create a list of columns and assignments separated by commas ( ie [AddressLine1] = @AddressLine1 ).
            ' Check each parameter for a leading "@" along the way.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The bracketed column name is taken from the parameter name after stripping
                ' leading "@" characters.
                asColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Join the strings in asColumns() with a comma to create strSQL.
            Dim strSQL As String = "UPDATE [Payment] " & _
             "SET " & String.Join(", ", asColumns.ToArray) & " " & _
             "WHERE [ID] = @ID"

            ' Create a command object for this connection, which will be disposed when the using block is exited.
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Add the parameters.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's SqlParameter instances become part of this command's collection and
                ' cannot be added to another command afterwards.
                scCommand.Parameters.AddRange(aspParams)

                ' Execute the command.
                scCommand.ExecuteNonQuery()
            End Using

        Catch thrds As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.Update: Error updating record in table ""Payment"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Updates the specified record in [dbo.Payment] with the supplied values.
    ''' </summary>
    ''' <param name="scConnection">A previously established SqlConnection object which is passed in. It is up to the original caller to ensure that this object is properly disposed of.</param>
    ''' <param name="stTransaction">An SqlTransaction object within which to run this command.</param>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Int32, _
     ByVal intBatchNumber As Int32, _
     ByVal intCashierID As Int32, _
     ByVal intStoreID As Int32, _
     ByVal intCustomerID As Int32, _
     ByVal dtTime As Date, _
     ByVal decAmount As Decimal, _
     ByVal strComment As String _
    )
        Try
            ' Full-row update inside the caller's transaction. It takes effect only on commit, and
            ' a missing ID silently changes nothing.
            Const strSQL As String = "UPDATE [Payment] " & _
            "SET [BatchNumber] = @BatchNumber, [CashierID] = @CashierID, [StoreID] = @StoreID, [CustomerID] = @CustomerID, [Time] = @Time, [Amount] = @Amount, [Comment] = @Comment " & _
            "WHERE [ID] = @ID"

            ' Create a command object for this connection, which will be disposed when the using block is exited.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Add the parameters.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

                ' Execute the command.
                scCommand.ExecuteNonQuery()
            End Using

        Catch thrds As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.Update: Error updating record in table ""Payment"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Updates the specified record in [dbo.Payment] with the supplied values.
    ''' </summary>
    ''' <param name="scConnection">A previously established SqlConnection object which is passed in. It is up to the original caller to ensure that this object is properly disposed of.</param>
    ''' <param name="stTransaction">An SqlTransaction object within which to run this command.</param>
    ''' <param name="intID">The supplied value for the primary key of the record to update.</param>
    ''' <param name="aspParams">Array of SqlParameter objects containing the updated data along with each column's field name.</param>
    ''' <remarks><para>Any parameter name should have a leading "@". Examples:</para>
    ''' <code>
    ''' New SqlParameter("@FirstName", txtFirstName.Text)
    ''' New SqlParameter("@Email", txtEmail.Text)</code></remarks>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Int32, _
     ByVal ParamArray aspParams() As SqlParameter _
    )
        ' Partial update inside the caller's transaction. Only the named columns change, and an
        ' empty ParamArray yields invalid SQL.
        Dim asColumns As New List(Of String)
        Try

            ' Create a list of columns and assignments separated by commas ( ie [AddressLine1] = @AddressLine1 ).
            ' Check each parameter for a leading "@" along the way.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                asColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Join the strings in asColumns() with a comma to create strSQL.
            Dim strSQL As String = "UPDATE [Payment] " & _
             "SET " & String.Join(", ", asColumns.ToArray) & " " & _
             "WHERE [ID] = @ID"

            ' Create a command object for this connection, which will be disposed when the using block is exited.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Add the parameters.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Same rule as the other ParamArray overloads: fresh SqlParameter instances per
                ' call, none named "@ID", and stTransaction must belong to scConnection.
                scCommand.Parameters.AddRange(aspParams)

                ' Execute the command.
                scCommand.ExecuteNonQuery()
            End Using

        Catch thrds As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.Update: Error updating record in table ""Payment"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns a typed DataRow from [dbo.Payment].
    ''' </summary>
    ''' <remarks>No rows returns Nothing.</remarks>
    Friend Shared Function GetDataRow() As clsDrPayment

        ' Create a default (typed) DataRow.
        Dim drReturn As clsDrPayment = Nothing

        ' SQL Statement
        Const strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"

        ' Create a connection object, which will be disposed when the using block is exited.
        Try

            ' This overload opens its own connection from the configured RMS connection string.
            ' Only the first row the server returns is kept.
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open the connection.
                scConnection.Open()

                ' Create a command object for this connection, which will be disposed when the using block is exited.
                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' Set the command timeout.
                    scCommand.CommandTimeout = 15

                    ' A data adapater for this command, which will be disposed when the using block is exited.
                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' A datatable to hold the returned rows which will be disposed when the using block is exited.
                        Using dt As New clsDtPayment

                            ' Load the datatable.
                            sdaAdapter.Fill(dt)

                            ' Ensure that rows were returned.
                            If dt.Rows.Count > 0 Then

                                ' Return the first datarow.
                                drReturn = DirectCast(dt.Rows(0), clsDrPayment)
                            End If
                        End Using
                    End Using
                End Using

                ' Close the connection.
                scConnection.Close()
            End Using

        Catch thrds As Threading.ThreadAbortException
            ' Rethrown as is so thread aborts are not disguised as data errors.
            Throw
        Catch ex As Exception
            ' Connection, fill and cast failures are wrapped here. An empty result is not an error
            ' and yields Nothing.
            Throw New ApplicationException("clsDbPayment.GetDataRow: Error retrieving data from table ""Payment"": " & ex.Message, ex)
        End Try

        ' Return the typed DataRow
        Return drReturn
    End Function
End Class
