' Writes rows of the InventoryTransferLog table through parameterized SQL commands, with six
' Insert overloads and two Update overloads. The Insert overloads differ in two ways. Some open
' their own connection from Settings.RmsConnectionString and others run on a connection, and
' optionally a transaction, that the caller supplies. The functions let the database assign ID and
' read it back with SELECT @@Identity, while the subs write a caller-given ID and return nothing.
' Update either rewrites every column of one row or builds its SET list from SqlParameter names.
' No state is kept between calls, and every failure except ThreadAbortException leaves as an
' ApplicationException that wraps the original error.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbInventoryTransferLog

#Region "  Insert Methods  "

    Friend Shared Function Insert(ByVal intItemID As Integer, ByVal intDetailID As Integer, ByVal dblQuantity As Double, ByVal dtDateTransferred As DateTime, ByVal intStoreID As Integer, ByVal intReferenceID As Integer, ByVal intReasonCodeID As Integer, ByVal intCashierID As Integer, ByVal intType As Integer, ByVal intReferenceEntryID As Integer, ByVal decCost As Decimal, ByVal intBatchNumber As Integer, ByVal dblComputedQuantity As Double?) As Integer

        Dim strQuery As String
        Try
            ' Columns and VALUES placeholders pair up by position. A new column needs an entry in
            ' both lists and a matching Parameters.Add below, and this text is repeated in every
            ' Insert overload.
            strQuery = "INSERT INTO [InventoryTransferLog] ([ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]) VALUES (@ItemID, @DetailID, @Quantity, @DateTransferred, @StoreID, @ReferenceID, @ReasonCodeID, @CashierID, @Type, @ReferenceEntryID, @Cost, @BatchNumber, @ComputedQuantity)"
            ' The Using block disposes the connection even when the insert or the ID read throws,
            ' so an error does not leave it open.
            Using scConnection = New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand = New SqlCommand(strQuery, scConnection)
                    ' The timeout is in seconds and is shorter than the SqlCommand default of 30,
                    ' so a blocked table reaches the catch below sooner.
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                    ' SQL datetime has a narrower range than .NET DateTime, so a value such as
                    ' DateTime.MinValue for an unset date makes ExecuteNonQuery throw, and the
                    ' error is wrapped below.
                    scCommand.Parameters.Add("@DateTransferred", SqlDbType.DateTime).Value = dtDateTransferred
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@ReferenceID", SqlDbType.Int).Value = intReferenceID
                    scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    scCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                    scCommand.Parameters.Add("@ReferenceEntryID", SqlDbType.Int).Value = intReferenceEntryID
                    ' The money type keeps four decimal places, so any extra digits in decCost are
                    ' not stored.
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    ' A parameter whose Value is Nothing is not sent at all, and the statement
                    ' would then fail for a missing @ComputedQuantity. DBNull.Value is what writes
                    ' a SQL NULL when the nullable has no value.
                    If Not dblComputedQuantity.HasValue Then
                        scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
                    Else
                        ' When HasValue is true, the Double? is boxed as a plain Double for the
                        ' parameter.
                        scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
                    End If
                    scCommand.ExecuteNonQuery()
                End Using

                ' Get the ID of the new record
                Using scIdentityCommand = New SqlCommand("SELECT @@Identity", scConnection)
                    scIdentityCommand.CommandTimeout = 15
                    ' @@Identity holds the last identity value created in this session, and SQL
                    ' returns it as a numeric type that CInt narrows to Integer. If no identity
                    ' was generated, the scalar is DBNull, CInt throws InvalidCastException, and
                    ' the catch below wraps it.
                    Insert = CInt(scIdentityCommand.ExecuteScalar)
                End Using
                scConnection.Close()

            End Using
        Catch ex As Threading.ThreadAbortException
            ' This handler comes before the general one so that an aborting thread's exception
            ' passes out with its own type and is not turned into an ApplicationException.
            Throw
        Catch ex As Exception
            ' Keeps the original exception as InnerException and appends its message. A timeout,
            ' for example, reads "clsDbInventoryTransferLog.Insert: Error inserting record to
            ' table "InventoryTransferLog": " followed by the SqlException text.
            Throw New ApplicationException("clsDbInventoryTransferLog.Insert: Error inserting record to table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same as the function above, except that the caller chooses the row's ID. No identity is read
    ''' back, so nothing is returned.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal intItemID As Integer, ByVal intDetailID As Integer, ByVal dblQuantity As Double, ByVal dtDateTransferred As DateTime, ByVal intStoreID As Integer, ByVal intReferenceID As Integer, ByVal intReasonCodeID As Integer, ByVal intCashierID As Integer, ByVal intType As Integer, ByVal intReferenceEntryID As Integer, ByVal decCost As Decimal, ByVal intBatchNumber As Integer, ByVal dblComputedQuantity As Double?)

        Dim strQuery As String
        Try
            ' [ID] is written explicitly here, unlike in the identity-returning overloads.
            strQuery = "INSERT INTO [InventoryTransferLog] ([ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]) VALUES (@ID, @ItemID, @DetailID, @Quantity, @DateTransferred, @StoreID, @ReferenceID, @ReasonCodeID, @CashierID, @Type, @ReferenceEntryID, @Cost, @BatchNumber, @ComputedQuantity)"
            Using scConnection = New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand = New SqlCommand(strQuery, scConnection)
                    scCommand.CommandTimeout = 15
                    ' intID is sent exactly as given. Whether it is accepted depends on the
                    ' table's own rules for [ID].
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                    scCommand.Parameters.Add("@DateTransferred", SqlDbType.DateTime).Value = dtDateTransferred
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@ReferenceID", SqlDbType.Int).Value = intReferenceID
                    scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    scCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                    scCommand.Parameters.Add("@ReferenceEntryID", SqlDbType.Int).Value = intReferenceEntryID
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    If Not dblComputedQuantity.HasValue Then
                        scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
                    End If
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()

            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.Insert: Error inserting record to table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses a caller-owned connection, which must already be open because ExecuteNonQuery throws on
    ''' a closed one. The connection is neither opened nor closed here, so several calls can share
    ''' it. No transaction is attached, so this overload cannot run while that connection has a
    ''' pending SqlTransaction.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intItemID As Integer, ByVal intDetailID As Integer, ByVal dblQuantity As Double, ByVal dtDateTransferred As DateTime, ByVal intStoreID As Integer, ByVal intReferenceID As Integer, ByVal intReasonCodeID As Integer, ByVal intCashierID As Integer, ByVal intType As Integer, ByVal intReferenceEntryID As Integer, ByVal decCost As Decimal, ByVal intBatchNumber As Integer, ByVal dblComputedQuantity As Double?) As Integer

        Dim strQuery As String
        Try
            ' Same statement as the self-connecting Insert, sent over the caller's connection.
            strQuery = "INSERT INTO [InventoryTransferLog] ([ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]) VALUES (@ItemID, @DetailID, @Quantity, @DateTransferred, @StoreID, @ReferenceID, @ReasonCodeID, @CashierID, @Type, @ReferenceEntryID, @Cost, @BatchNumber, @ComputedQuantity)"
            Using scCommand = New SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@DateTransferred", SqlDbType.DateTime).Value = dtDateTransferred
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@ReferenceID", SqlDbType.Int).Value = intReferenceID
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                scCommand.Parameters.Add("@ReferenceEntryID", SqlDbType.Int).Value = intReferenceEntryID
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                If Not dblComputedQuantity.HasValue Then
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
                End If
                ' Runs on the caller's session, so the identity read that follows picks up this
                ' row's ID only because nothing else runs on that connection in between.
                scCommand.ExecuteNonQuery()
            End Using

            ' Get the ID of the new record
            Using scIdentityCommand = New SqlCommand("SELECT @@Identity", scConnection)
                scIdentityCommand.CommandTimeout = 15
                ' Assigning to the function name sets the return value. Any exception before this
                ' line means the function does not return at all.
                Insert = CInt(scIdentityCommand.ExecuteScalar)
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.Insert: Error inserting record to table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Caller-connection form of the explicit-ID insert. The connection must be open, it stays open
    ''' afterward, and no ID is returned.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intItemID As Integer, ByVal intDetailID As Integer, ByVal dblQuantity As Double, ByVal dtDateTransferred As DateTime, ByVal intStoreID As Integer, ByVal intReferenceID As Integer, ByVal intReasonCodeID As Integer, ByVal intCashierID As Integer, ByVal intType As Integer, ByVal intReferenceEntryID As Integer, ByVal decCost As Decimal, ByVal intBatchNumber As Integer, ByVal dblComputedQuantity As Double?)

        Dim strQuery As String
        Try
            strQuery = "INSERT INTO [InventoryTransferLog] ([ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]) VALUES (@ID, @ItemID, @DetailID, @Quantity, @DateTransferred, @StoreID, @ReferenceID, @ReasonCodeID, @CashierID, @Type, @ReferenceEntryID, @Cost, @BatchNumber, @ComputedQuantity)"
            ' No transaction is passed, so the command runs outside any transaction the caller may
            ' have on this connection. SqlClient rejects that case with InvalidOperationException.
            Using scCommand = New SqlCommand(strQuery, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@DateTransferred", SqlDbType.DateTime).Value = dtDateTransferred
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@ReferenceID", SqlDbType.Int).Value = intReferenceID
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                scCommand.Parameters.Add("@ReferenceEntryID", SqlDbType.Int).Value = intReferenceEntryID
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                If Not dblComputedQuantity.HasValue Then
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
                End If
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.Insert: Error inserting record to table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional form of the identity insert. Both the insert and the ID read are enlisted in
    ''' stTransaction, so the row becomes permanent only when the caller commits.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intItemID As Integer, ByVal intDetailID As Integer, ByVal dblQuantity As Double, ByVal dtDateTransferred As DateTime, ByVal intStoreID As Integer, ByVal intReferenceID As Integer, ByVal intReasonCodeID As Integer, ByVal intCashierID As Integer, ByVal intType As Integer, ByVal intReferenceEntryID As Integer, ByVal decCost As Decimal, ByVal intBatchNumber As Integer, ByVal dblComputedQuantity As Double?) As Integer

        Dim strQuery As String
        Try
            strQuery = "INSERT INTO [InventoryTransferLog] ([ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]) VALUES (@ItemID, @DetailID, @Quantity, @DateTransferred, @StoreID, @ReferenceID, @ReasonCodeID, @CashierID, @Type, @ReferenceEntryID, @Cost, @BatchNumber, @ComputedQuantity)"
            ' The transaction must be set on the command. Once a connection has a pending local
            ' transaction, SqlClient refuses to run any command on it that lacks that transaction.
            Using scCommand = New SqlCommand(strQuery, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@DateTransferred", SqlDbType.DateTime).Value = dtDateTransferred
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@ReferenceID", SqlDbType.Int).Value = intReferenceID
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                scCommand.Parameters.Add("@ReferenceEntryID", SqlDbType.Int).Value = intReferenceEntryID
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                If Not dblComputedQuantity.HasValue Then
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
                End If
                scCommand.ExecuteNonQuery()
            End Using

            ' Get the ID of the new record
            Using scIdentityCommand = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scIdentityCommand.CommandTimeout = 15
                ' The ID is read inside the same transaction. If the caller later rolls back, this
                ' ID refers to a row that no longer exists.
                Insert = CInt(scIdentityCommand.ExecuteScalar)
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.Insert: Error inserting record to table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Transactional form of the explicit-ID insert. Commit or rollback is left to the caller, as
    ''' is the lifetime of the connection.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intItemID As Integer, ByVal intDetailID As Integer, ByVal dblQuantity As Double, ByVal dtDateTransferred As DateTime, ByVal intStoreID As Integer, ByVal intReferenceID As Integer, ByVal intReasonCodeID As Integer, ByVal intCashierID As Integer, ByVal intType As Integer, ByVal intReferenceEntryID As Integer, ByVal decCost As Decimal, ByVal intBatchNumber As Integer, ByVal dblComputedQuantity As Double?)

        Dim strQuery As String
        Try
            strQuery = "INSERT INTO [InventoryTransferLog] ([ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]) VALUES (@ID, @ItemID, @DetailID, @Quantity, @DateTransferred, @StoreID, @ReferenceID, @ReasonCodeID, @CashierID, @Type, @ReferenceEntryID, @Cost, @BatchNumber, @ComputedQuantity)"
            ' Passing stTransaction is required here for the same reason as in the transactional
            ' function above.
            Using scCommand = New SqlCommand(strQuery, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@DateTransferred", SqlDbType.DateTime).Value = dtDateTransferred
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@ReferenceID", SqlDbType.Int).Value = intReferenceID
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                scCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                scCommand.Parameters.Add("@ReferenceEntryID", SqlDbType.Int).Value = intReferenceEntryID
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                If Not dblComputedQuantity.HasValue Then
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
                End If
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.Insert: Error inserting record to table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region "  Update Methods  "

    ''' <summary>
    ''' Rewrites every column of the row whose ID is intID, including setting ComputedQuantity to
    ''' NULL when no value is given. There is no partial update in this form, so callers must pass
    ''' the current values of any columns they do not mean to change.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal intItemID As Integer, ByVal intDetailID As Integer, ByVal dblQuantity As Double, ByVal dtDateTransferred As DateTime, ByVal intStoreID As Integer, ByVal intReferenceID As Integer, ByVal intReasonCodeID As Integer, ByVal intCashierID As Integer, ByVal intType As Integer, ByVal intReferenceEntryID As Integer, ByVal decCost As Decimal, ByVal intBatchNumber As Integer, ByVal dblComputedQuantity As Double?)

        Dim strQuery As String
        Try
            ' The WHERE clause on [ID] limits the update to at most one row, assuming ID values
            ' are unique.
            strQuery = "UPDATE [InventoryTransferLog] SET [ItemID] = @ItemID, [DetailID] = @DetailID, [Quantity] = @Quantity, [DateTransferred] = @DateTransferred, [StoreID] = @StoreID, [ReferenceID] = @ReferenceID, [ReasonCodeID] = @ReasonCodeID, [CashierID] = @CashierID, [Type] = @Type, [ReferenceEntryID] = @ReferenceEntryID, [Cost] = @Cost, [BatchNumber] = @BatchNumber, [ComputedQuantity] = @ComputedQuantity WHERE [ID] = @ID"
            Using scConnection = New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand = New SqlCommand(strQuery, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                    scCommand.Parameters.Add("@DateTransferred", SqlDbType.DateTime).Value = dtDateTransferred
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@ReferenceID", SqlDbType.Int).Value = intReferenceID
                    scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    scCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                    scCommand.Parameters.Add("@ReferenceEntryID", SqlDbType.Int).Value = intReferenceEntryID
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    If Not dblComputedQuantity.HasValue Then
                        scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
                    End If
                    ' The affected-row count is not checked, so an intID with no matching row
                    ' completes without error and changes nothing.
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()

            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps the error the same way the Insert methods do, but with an Update prefix so the
            ' message shows which operation failed.
            Throw New ApplicationException("clsDbInventoryTransferLog.Update: Error updating record in table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates only the columns named by the given parameters. Each parameter's name, without its
    ''' "@", is taken as the column name, and its value becomes the new value. The caller must build
    ''' the SqlParameters with correct names, types and values.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim lstSetClauses As New List(Of String)
        Dim strQuery As String
        Try
            ' Build a list of SET statements from the names of parameters passed in
            For Each spParameter As SqlParameter In aspParams
                ' This check runs inside the Try, so the ApplicationException it raises is caught
                ' below and wrapped again. A parameter named "Quantity" ends up as
                ' "clsDbInventoryTransferLog.Update: Error updating record in table
                ' "InventoryTransferLog": Parameter name missing leading '@'. Parameter:
                ' Quantity".
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                ' For a parameter named "@Quantity", this adds "[Quantity] = @Quantity". TrimStart
                ' removes every leading "@", so a name like "@@X" becomes column [X] but still
                ' refers to the parameter @@X.
                lstSetClauses.Add("[" & spParameter.ParameterName.TrimStart("@"c) & "] = " & spParameter.ParameterName)
            Next

            ' With two parameters, "@Quantity" and "@Cost", the text becomes "UPDATE
            ' [InventoryTransferLog] SET [Quantity] = @Quantity, [Cost] = @Cost WHERE [ID] = @ID".
            ' With no parameters, the SET list is empty, the statement is invalid SQL, and the
            ' server error is wrapped below.
            strQuery = "UPDATE [InventoryTransferLog] SET " & String.Join(", ", lstSetClauses.ToArray) & " WHERE [ID] = @ID"

            Using scConnection = New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand = New SqlCommand(strQuery, scConnection)
                    scCommand.CommandTimeout = 15
                    ' @ID is added here, so a caller parameter also named "@ID" would appear twice
                    ' in the collection and make the command fail.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' A SqlParameter can belong to only one command's collection at a time, so the
                    ' passed parameters must not already be attached to another command.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Catches both server errors and the name-check failure above, and wraps them with the
            ' Update prefix while keeping the original as InnerException.
            Throw New ApplicationException("clsDbInventoryTransferLog.Update: Error updating record in table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

End Class
