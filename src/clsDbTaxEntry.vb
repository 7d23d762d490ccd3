Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTaxEntry


#Region " Insert Methods "

    ''' <summary>
    ''' Inserts a record into the TaxEntry table
    ''' </summary>
    ''' <param name="intStoreID">Data to insert for field "StoreID"</param>
    ''' <param name="intTaxID">Data to insert for field "TaxID"</param>
    ''' <param name="intTransactionNumber">Data to insert for field "TransactionNumber"</param>
    ''' <param name="decTax">Data to insert for field "Tax"</param>
    ''' <param name="decTaxableAmount">Data to insert for field "TaxableAmount"</param>
    ''' <param name="intTransactionEntryID">Data to insert for field "TransactionEntryID"</param>
    ''' <returns>The identity value of the inserted record</returns>
    Friend Shared Function Insert( _
     ByVal intStoreID As Integer, _
     ByVal intTaxID As Integer, _
     ByVal intTransactionNumber As Integer, _
     ByVal decTax As Decimal, _
     ByVal decTaxableAmount As Decimal, _
     ByVal intTransactionEntryID As Integer _
    ) As Integer


        Try
            Dim strSQL As String = "INSERT INTO [TaxEntry] ([StoreID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [TransactionEntryID]) VALUES (@StoreID, @TaxID, @TransactionNumber, @Tax, @TaxableAmount, @TransactionEntryID)"

            ' This opens its own connection from Settings.RmsConnectionString, so the insert
            ' commits on its own and is outside any caller transaction.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' The command waits at most 15 seconds. A slower statement raises a
                    ' SqlException, which the catch below wraps.
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    ' Money stores four decimal places within roughly plus or minus 922 trillion.
                    ' A value outside that range makes the statement fail.
                    scCommand.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                    scCommand.Parameters.Add("@TaxableAmount", SqlDbType.Money).Value = decTaxableAmount
                    scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
                    scCommand.ExecuteNonQuery()
                End Using

                ' @@Identity returns the last identity value generated on this connection. That is
                ' why it runs on the same open connection, and only after the INSERT has executed.
                Using cmdBM As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                    cmdBM.CommandTimeout = 15
                    ' If the INSERT generated no identity value, the scalar is DBNull and CInt
                    ' throws. The caller then receives an ApplicationException.
                    Insert = CInt(cmdBM.ExecuteScalar)
                End Using

                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' The abort is rethrown as is so that it is not wrapped in ApplicationException and
            ' keeps its own type for callers.
            Throw
        Catch ex As Exception
            ' Every other failure, whether on open, timeout, constraint or conversion, is wrapped
            ' with the method and table name. The original exception is kept as InnerException.
            Throw New ApplicationException( _
             "clsDbTaxEntry.Insert: Error inserting record to table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Inserts a record into the TaxEntry table
    ''' </summary>
    ''' <param name="intStoreID">Data to insert for field "StoreID"</param>
    ''' <param name="intID">Data to insert for field "ID"</param>
    ''' <param name="intTaxID">Data to insert for field "TaxID"</param>
    ''' <param name="intTransactionNumber">Data to insert for field "TransactionNumber"</param>
    ''' <param name="decTax">Data to insert for field "Tax"</param>
    ''' <param name="decTaxableAmount">Data to insert for field "TaxableAmount"</param>
    ''' <param name="intTransactionEntryID">Data to insert for field "TransactionEntryID"</param>
    ''' <returns>No value is returned</returns>
    Friend Shared Sub Insert( _
     ByVal intStoreID As Integer, _
     ByVal intID As Integer, _
     ByVal intTaxID As Integer, _
     ByVal intTransactionNumber As Integer, _
     ByVal decTax As Decimal, _
     ByVal decTaxableAmount As Decimal, _
     ByVal intTransactionEntryID As Integer _
    )


        ' The caller supplies the ID, so no identity value is read back afterwards.
        Try
            Dim strSQL As String = "INSERT INTO [TaxEntry] ([StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [TransactionEntryID]) VALUES (@StoreID, @ID, @TaxID, @TransactionNumber, @Tax, @TaxableAmount, @TransactionEntryID)"

            ' This is a private connection, so the insert commits on its own, independent of any
            ' caller transaction.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdBM As New SqlClient.SqlCommand(strSQL, scConnection)
                    cmdBM.CommandTimeout = 15
                    cmdBM.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmdBM.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdBM.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                    cmdBM.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    cmdBM.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                    cmdBM.Parameters.Add("@TaxableAmount", SqlDbType.Money).Value = decTaxableAmount
                    cmdBM.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
                    cmdBM.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.Insert: Error inserting record to table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Inserts a record into the TaxEntry table.  This overload uses an already-existing
    ''' database connection.
    ''' </summary>
    ''' <param name="scConnection">Pre-existing SqlConnection object</param>
    ''' <param name="intStoreID">Data to insert for field "StoreID"</param>
    ''' <param name="intTaxID">Data to insert for field "TaxID"</param>
    ''' <param name="intTransactionNumber">Data to insert for field "TransactionNumber"</param>
    ''' <param name="decTax">Data to insert for field "Tax"</param>
    ''' <param name="decTaxableAmount">Data to insert for field "TaxableAmount"</param>
    ''' <param name="intTransactionEntryID">Data to insert for field "TransactionEntryID"</param>
    ''' <returns>The identity value of the inserted record</returns>
    Friend Shared Function Insert( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intStoreID As Integer, _
     ByVal intTaxID As Integer, _
     ByVal intTransactionNumber As Integer, _
     ByVal decTax As Decimal, _
     ByVal decTaxableAmount As Decimal, _
     ByVal intTransactionEntryID As Integer _
    ) As Integer


        ' The caller owns scConnection. It must already be open and is left open here; only the
        ' commands are disposed.
        Try
            Dim strSQL As String
            strSQL = "INSERT INTO [TaxEntry] ([StoreID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [TransactionEntryID]) VALUES (@StoreID, @TaxID, @TransactionNumber, @Tax, @TaxableAmount, @TransactionEntryID)"

            Using cmdBM As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdBM.CommandTimeout = 15
                cmdBM.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdBM.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                cmdBM.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                cmdBM.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                cmdBM.Parameters.Add("@TaxableAmount", SqlDbType.Money).Value = decTaxableAmount
                cmdBM.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
                cmdBM.ExecuteNonQuery()
            End Using

            ' This runs on the caller's connection, the same one the INSERT used, so @@Identity
            ' reflects that insert. The connection must still be open at this point.
            Using cmdBM As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                cmdBM.CommandTimeout = 15
                ' If no identity value was generated on this connection, the scalar is DBNull and
                ' CInt throws. The caller then receives an ApplicationException.
                Insert = CInt(cmdBM.ExecuteScalar)
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.Insert: Error inserting record to table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Inserts a record into the TaxEntry table
    ''' </summary>
    ''' <param name="scConnection">Pre-existing SqlConnection object</param>
    ''' <param name="intStoreID">Data to insert for field "StoreID"</param>
    ''' <param name="intID">Data to insert for field "ID"</param>
    ''' <param name="intTaxID">Data to insert for field "TaxID"</param>
    ''' <param name="intTransactionNumber">Data to insert for field "TransactionNumber"</param>
    ''' <param name="decTax">Data to insert for field "Tax"</param>
    ''' <param name="decTaxableAmount">Data to insert for field "TaxableAmount"</param>
    ''' <param name="intTransactionEntryID">Data to insert for field "TransactionEntryID"</param>
    ''' <returns>No value is returned</returns>
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intStoreID As Integer, _
     ByVal intID As Integer, _
     ByVal intTaxID As Integer, _
     ByVal intTransactionNumber As Integer, _
     ByVal decTax As Decimal, _
     ByVal decTaxableAmount As Decimal, _
     ByVal intTransactionEntryID As Integer _
    )


        ' The caller supplies the ID and owns scConnection. The connection must be open and stays
        ' open afterwards.
        Try
            Dim strSQL As String
            strSQL = "INSERT INTO [TaxEntry] ([StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [TransactionEntryID]) VALUES (@StoreID, @ID, @TaxID, @TransactionNumber, @Tax, @TaxableAmount, @TransactionEntryID)"

            Using cmdBM As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdBM.CommandTimeout = 15
                cmdBM.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdBM.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdBM.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                cmdBM.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                cmdBM.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                cmdBM.Parameters.Add("@TaxableAmount", SqlDbType.Money).Value = decTaxableAmount
                cmdBM.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID
                cmdBM.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.Insert: Error inserting record to table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Inserts a record into the TaxEntry table.  This overload uses an already-existing
    ''' database connection and transaction.
    ''' </summary>
    ''' <param name="scConnection">Pre-existing SqlConnection object</param>
    ''' <param name="stTransaction">Pre-existing SqlTransaction object</param>
    ''' <param name="intStoreID">Data to insert for field "StoreID"</param>
    ''' <param name="intTaxID">Data to insert for field "TaxID"</param>
    ''' <param name="intTransactionNumber">Data to insert for field "TransactionNumber"</param>
    ''' <param name="decTax">Data to insert for field "Tax"</param>
    ''' <param name="decTaxableAmount">Data to insert for field "TaxableAmount"</param>
    ''' <param name="intTransactionEntryID">Data to insert for field "TransactionEntryID"</param>
    ''' <returns>The identity value of the inserted record</returns>
    Friend Shared Function Insert( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intStoreID As Integer, _
     ByVal intTaxID As Integer, _
     ByVal intTransactionNumber As Integer, _
     ByVal decTax As Decimal, _
     ByVal decTaxableAmount As Decimal, _
     ByVal intTransactionEntryID As Integer _
    ) As Integer


        ' Both the INSERT and the identity query run inside stTransaction, so the row is kept only
        ' if the caller commits.
        Try
            Dim strSQL As String
            strSQL = "INSERT INTO [TaxEntry] ([StoreID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [TransactionEntryID]) VALUES (@StoreID, @TaxID, @TransactionNumber, @Tax, @TaxableAmount, @TransactionEntryID)"

            ' stTransaction must belong to scConnection, otherwise SqlClient refuses to execute
            ' the command.
            Using cmdBM As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmdBM.CommandTimeout = 15
                cmdBM.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdBM.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                cmdBM.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                cmdBM.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                cmdBM.Parameters.Add("@TaxableAmount", SqlDbType.Money).Value = decTaxableAmount
                cmdBM.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID

                cmdBM.ExecuteNonQuery()
            End Using

            ' This SELECT carries the same transaction because SqlClient will not run a command
            ' without it on a connection that has a pending local transaction. It must also follow
            ' the INSERT on this connection so that @@Identity sees the new row's value.
            Using cmdBM As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cmdBM.CommandTimeout = 15
                ' If no identity value was generated, the scalar is DBNull and CInt throws. The
                ' caller then receives an ApplicationException.
                Insert = CInt(cmdBM.ExecuteScalar)
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.Insert: Error inserting record to table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Inserts a record into the TaxEntry table
    ''' </summary>
    ''' <param name="scConnection">Pre-existing SqlConnection object</param>
    ''' <param name="stTransaction">Pre-existing SqlTransaction object</param>
    ''' <param name="intStoreID">Data to insert for field "StoreID"</param>
    ''' <param name="intID">Data to insert for field "ID"</param>
    ''' <param name="intTaxID">Data to insert for field "TaxID"</param>
    ''' <param name="intTransactionNumber">Data to insert for field "TransactionNumber"</param>
    ''' <param name="decTax">Data to insert for field "Tax"</param>
    ''' <param name="decTaxableAmount">Data to insert for field "TaxableAmount"</param>
    ''' <param name="intTransactionEntryID">Data to insert for field "TransactionEntryID"</param>
    ''' <returns>No value is returned</returns>
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intStoreID As Integer, _
     ByVal intID As Integer, _
     ByVal intTaxID As Integer, _
     ByVal intTransactionNumber As Integer, _
     ByVal decTax As Decimal, _
     ByVal decTaxableAmount As Decimal, _
     ByVal intTransactionEntryID As Integer _
    )


        ' The caller supplies the ID, and the row lives inside stTransaction until the caller
        ' commits or rolls back.
        Try
            Dim strSQL As String
            strSQL = "INSERT INTO [TaxEntry] ([StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [TransactionEntryID]) VALUES (@StoreID, @ID, @TaxID, @TransactionNumber, @Tax, @TaxableAmount, @TransactionEntryID)"

            ' stTransaction must belong to scConnection, otherwise SqlClient refuses to execute
            ' the command.
            Using cmdBM As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmdBM.CommandTimeout = 15
                cmdBM.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdBM.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdBM.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                cmdBM.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                cmdBM.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                cmdBM.Parameters.Add("@TaxableAmount", SqlDbType.Money).Value = decTaxableAmount
                cmdBM.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID

                cmdBM.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.Insert: Error inserting record to table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region " Update Methods "

    ''' <summary>
    ''' Updates a record in the TaxEntry table.  A parameter is provided 
    ''' for every field in the table.
    ''' </summary>
    ''' <param name="intStoreID">Data to insert for field "StoreID"</param>
    ''' <param name="intID">Data to insert for field "ID"</param>
    ''' <param name="intTaxID">Data to insert for field "TaxID"</param>
    ''' <param name="intTransactionNumber">Data to insert for field "TransactionNumber"</param>
    ''' <param name="decTax">Data to insert for field "Tax"</param>
    ''' <param name="decTaxableAmount">Data to insert for field "TaxableAmount"</param>
    ''' <param name="intTransactionEntryID">Data to insert for field "TransactionEntryID"</param>
    ''' <remarks>No value is returned.</remarks>
    Friend Shared Sub Update( _
     ByVal intStoreID As Integer, _
     ByVal intID As Integer, _
     ByVal intTaxID As Integer, _
     ByVal intTransactionNumber As Integer, _
     ByVal decTax As Decimal, _
     ByVal decTaxableAmount As Decimal, _
     ByVal intTransactionEntryID As Integer _
    )


        ' Every column except ID is overwritten, so callers must pass the current values of any
        ' fields they do not mean to change.
        Try
            Dim strSQL As String = "UPDATE [TaxEntry] SET [StoreID] = @StoreID, [TaxID] = @TaxID, [TransactionNumber] = @TransactionNumber, [Tax] = @Tax, [TaxableAmount] = @TaxableAmount, [TransactionEntryID] = @TransactionEntryID WHERE [ID] = @ID"

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' SqlClient binds parameters by name, so adding @ID first does not need to
                    ' match its position in the statement.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    scCommand.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                    scCommand.Parameters.Add("@TaxableAmount", SqlDbType.Money).Value = decTaxableAmount
                    scCommand.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID

                    ' The affected-row count is ignored. An ID that matches no row updates nothing
                    ' and raises no error.
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.Update: Error updating record in table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Updates a record in the TaxEntry table.  Only the fields
    ''' corresponding to the supplied parameters are updated.
    ''' </summary>
    ''' <param name="intID">ID of record to be updated</param>
    ''' <param name="aspParams">A comma-delimited list of 0 or more parameters.</param>
    Friend Shared Sub Update(ByVal intID As Integer, _
     ByVal ParamArray aspParams() As SqlParameter)
        ' This is a partial update: only the columns named by aspParams change, and all other
        ' columns keep their stored values.
        Dim lstFields As New List(Of String)

        Try
            ' Every name is checked and the SET list is built before any connection is opened. A
            ' badly named parameter therefore fails without a database round trip.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") _
                 Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

                ' The column name is the parameter name without its leading '@'. For example,
                ' "@Tax" gives "[Tax] = @Tax", so every parameter name must match a TaxEntry
                ' column.
                lstFields.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & _
                 sp.ParameterName)
            Next

            ' With zero parameters the SET list is empty and the statement reads "UPDATE
            ' [TaxEntry] SET  WHERE [ID] = @ID". The server rejects this, and the error reaches
            ' the caller as ApplicationException.
            Dim strSQL As String = "UPDATE [TaxEntry] SET " & Join(lstFields.ToArray, ", ") & " WHERE [ID] = @ID"

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' A SqlParameter can belong to only one command's collection. Callers must
                    ' pass new parameter objects on each call instead of reusing ones already
                    ' added to another command.
                    scCommand.Parameters.AddRange(aspParams)

                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.Update: Error updating record in table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Updates a record in the TaxEntry table.  A parameter is provided
    ''' for every field in the table.  This overload uses
    ''' an already-existing database connection.
    ''' </summary>
    ''' <param name="scConnection">Pre-existing SqlConnection object</param>
    ''' <param name="intStoreID">Data to insert for field "StoreID"</param>
    ''' <param name="intID">Data to insert for field "ID"</param>
    ''' <param name="intTaxID">Data to insert for field "TaxID"</param>
    ''' <param name="intTransactionNumber">Data to insert for field "TransactionNumber"</param>
    ''' <param name="decTax">Data to insert for field "Tax"</param>
    ''' <param name="decTaxableAmount">Data to insert for field "TaxableAmount"</param>
    ''' <param name="intTransactionEntryID">Data to insert for field "TransactionEntryID"</param>
    ''' <remarks>No value is returned.</remarks>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intStoreID As Integer, _
     ByVal intID As Integer, _
     ByVal intTaxID As Integer, _
     ByVal intTransactionNumber As Integer, _
     ByVal decTax As Decimal, _
     ByVal decTaxableAmount As Decimal, _
     ByVal intTransactionEntryID As Integer _
    )


        ' This is a full-row update on the caller's connection. The connection must be open and is
        ' not closed here.
        Try
            Dim strSQL As String
            strSQL = "UPDATE [TaxEntry] SET [StoreID] = @StoreID, [TaxID] = @TaxID, [TransactionNumber] = @TransactionNumber, [Tax] = @Tax, [TaxableAmount] = @TaxableAmount, [TransactionEntryID] = @TransactionEntryID WHERE [ID] = @ID"

            Using cmdBM As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdBM.CommandTimeout = 15
                cmdBM.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdBM.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdBM.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                cmdBM.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                cmdBM.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                cmdBM.Parameters.Add("@TaxableAmount", SqlDbType.Money).Value = decTaxableAmount
                cmdBM.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID

                cmdBM.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.Update: Error updating record in table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Updates a record in the TaxEntry table.  Only the fields
    ''' corresponding to the supplied parameters are updated.  This overload uses
    ''' an already-existing database connection.
    ''' </summary>
    ''' <param name="scConnection">Pre-existing SqlConnection object</param>
    ''' <param name="intID">ID of record to be updated</param>
    ''' <param name="aspParams">A comma-delimited list of 0 or more parameters.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        ' This is a partial update on the caller's open connection: only the columns named by
        ' aspParams change. The connection is left open afterwards.
        Dim lstFields As New List(Of String)

        Try
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") _
                 Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

                ' The column is named after the parameter, so "@TaxID" gives "[TaxID] = @TaxID".
                ' Each name must match a TaxEntry column.
                lstFields.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & _
                 sp.ParameterName)
            Next

            ' An empty aspParams leaves the SET list empty. The server rejects that statement, and
            ' the caller receives an ApplicationException.
            Dim strSQL As String = "UPDATE [TaxEntry] SET " & Join(lstFields.ToArray, ", ") & " WHERE [ID] = @ID"

            Using cmdBM As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdBM.CommandTimeout = 15
                cmdBM.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' A SqlParameter can belong to only one command's collection. Callers must pass
                ' new parameter objects on each call instead of reusing ones already added to
                ' another command.
                cmdBM.Parameters.AddRange(aspParams)

                cmdBM.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.Update: Error updating record in table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Updates a record in the TaxEntry table.  A parameter is provided
    ''' for every field in the table.  This overload uses
    ''' an already-existing database connection and transaction.
    ''' </summary>
    ''' <param name="scConnection">Pre-existing SqlConnection object</param>
    ''' <param name="stTransaction">Pre-existing SqlTransaction object</param>
    ''' <param name="intStoreID">Data to insert for field "StoreID"</param>
    ''' <param name="intID">Data to insert for field "ID"</param>
    ''' <param name="intTaxID">Data to insert for field "TaxID"</param>
    ''' <param name="intTransactionNumber">Data to insert for field "TransactionNumber"</param>
    ''' <param name="decTax">Data to insert for field "Tax"</param>
    ''' <param name="decTaxableAmount">Data to insert for field "TaxableAmount"</param>
    ''' <param name="intTransactionEntryID">Data to insert for field "TransactionEntryID"</param>
    ''' <remarks>No value is returned.</remarks>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intStoreID As Integer, _
     ByVal intID As Integer, _
     ByVal intTaxID As Integer, _
     ByVal intTransactionNumber As Integer, _
     ByVal decTax As Decimal, _
     ByVal decTaxableAmount As Decimal, _
     ByVal intTransactionEntryID As Integer _
    )


        ' This is a full-row update within stTransaction, and it is visible to others only after
        ' the caller commits.
        Try
            Dim strSQL As String
            strSQL = "UPDATE [TaxEntry] SET [StoreID] = @StoreID, [TaxID] = @TaxID, [TransactionNumber] = @TransactionNumber, [Tax] = @Tax, [TaxableAmount] = @TaxableAmount, [TransactionEntryID] = @TransactionEntryID WHERE [ID] = @ID"

            ' stTransaction must belong to scConnection, otherwise SqlClient refuses to execute
            ' the command.
            Using cmdBM As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmdBM.CommandTimeout = 15
                cmdBM.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdBM.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdBM.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                cmdBM.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                cmdBM.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                cmdBM.Parameters.Add("@TaxableAmount", SqlDbType.Money).Value = decTaxableAmount
                cmdBM.Parameters.Add("@TransactionEntryID", SqlDbType.Int).Value = intTransactionEntryID

                cmdBM.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.Update: Error updating record in table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Updates a record in the TaxEntry table.  Only the fields
    ''' corresponding to the supplied parameters are updated.  This overload uses
    ''' an already-existing database connection and transaction.
    ''' </summary>
    ''' <param name="scConnection">Pre-existing SqlConnection object</param>
    ''' <param name="stTransaction">Pre-existing SqlTransaction object</param>
    ''' <param name="intID">ID of record to be updated</param>
    ''' <param name="aspParams">A comma-delimited list of 0 or more parameters.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        ' This is a partial update inside the caller's transaction. It takes effect only if the
        ' caller commits stTransaction.
        Dim lstFields As New List(Of String)

        Try
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") _
                 Then Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

                ' The column is named after the parameter, so "@TaxableAmount" gives
                ' "[TaxableAmount] = @TaxableAmount". Each name must match a TaxEntry column.
                lstFields.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & _
                 sp.ParameterName)
            Next

            ' An empty aspParams leaves the SET list empty. The server rejects that statement, and
            ' the caller receives an ApplicationException.
            Dim strSQL As String = "UPDATE [TaxEntry] SET " & Join(lstFields.ToArray, ", ") & " WHERE [ID] = @ID"

            ' stTransaction must belong to scConnection, otherwise SqlClient refuses to execute
            ' the command.
            Using cmdBM As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmdBM.CommandTimeout = 15
                cmdBM.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' A SqlParameter can belong to only one command's collection. Callers must pass
                ' new parameter objects on each call instead of reusing ones already added to
                ' another command.
                cmdBM.Parameters.AddRange(aspParams)

                cmdBM.ExecuteNonQuery()
            End Using ' cmdBM

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.Update: Error updating record in table ""TaxEntry"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region " GetDataRow Method "

    ''' <summary>
    ''' Gets a clsDrTaxEntry object containing data from the first row of the 
    ''' TaxEntry table.
    ''' </summary>
    ''' <returns>A clsDrTaxEntry object if at least one row exists.  If no rows exist, 
    ''' the return value is Nothing.</returns>
    Friend Shared Function GetDataRow() As clsDrTaxEntry
        ' This stays Nothing when the table is empty, which is how callers detect the no-row case.
        Dim drTaxEntry As clsDrTaxEntry = Nothing

        Try
            ' There is no WHERE or ORDER BY clause. Fill reads every row of TaxEntry, and the
            ' "first" row is simply whichever one the server returns first.
            Dim strSQL As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], [DBTimeStamp], [TransactionEntryID] FROM [TaxEntry]"

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdBM As New SqlClient.SqlCommand(strSQL, scConnection)
                    cmdBM.CommandTimeout = 15
                    Using daBM As New SqlClient.SqlDataAdapter(cmdBM)
                        Using dtBM As New clsDtTaxEntry
                            daBM.Fill(dtBM)

                            ' DirectCast relies on clsDtTaxEntry creating its rows as
                            ' clsDrTaxEntry.
                            If dtBM.Rows.Count > 0 _
                              Then drTaxEntry = DirectCast(dtBM.Rows(0), clsDrTaxEntry)
                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTaxEntry.GetDataRow: Error retrieving data from table ""TaxEntry"": " & ex.Message, ex)
        End Try

        Return drTaxEntry
    End Function

#End Region

End Class
