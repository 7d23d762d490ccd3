' Writes rows to the InventoryOffline table through SqlClient, in three flavours of each
' operation: one opens and closes its own connection from Settings.RmsConnectionString, one runs
' on an open connection the caller supplies, and one runs on the caller's connection inside the
' caller's transaction. Inserts either let the database assign the ID and read it back with SELECT
' @@Identity on the same connection, or write a caller-chosen ID and return nothing. Updates
' either overwrite every non-key column or build a SET list from the SqlParameter names passed in.
' Every failure except a thread abort is rethrown as an ApplicationException that names the method
' and table and keeps the original as InnerException.
Imports System.Data.SqlClient

Partial NotInheritable Friend Class clsDbInventoryOffline
#Region "Insert Methods"

    ''' <summary>
    ''' Inserts a row without an ID, letting the database assign it, and returns that ID; opening
    ''' its own connection means the insert and the ID lookup share one session and nothing else can
    ''' run between them on it.
    ''' </summary>
    Friend Shared Function Insert( _
     ByVal intStoreID As Integer, _
     ByVal intItemID As Integer, _
     ByVal intDetailID As Integer, _
     ByVal intReasonCodeID As Integer, _
     ByVal dblQuantity As Double, _
     ByVal strComment As String, _
     ByVal intPurchaseOrderID As Integer, _
     ByVal dtDate As Date _
    ) As Integer

        Try

            ' Create insert statement
            Dim strSQL As String = "" & _
             "INSERT INTO [InventoryOffline] ([StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [PurchaseOrderID], [Date]) " & _
             "VALUES (@StoreID, @ItemID, @DetailID, @ReasonCodeID, @Quantity, @Comment, @PurchaseOrderID, @Date)"

            ' Open connection
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The row commits as soon as the insert executes, because no transaction is opened
                ' on this connection.
                scConnection.Open()

                ' Run insert statement
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' Each command gets a 15-second limit; the identity query below sets its own,
                    ' since the property belongs to the command, not the connection.
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    ' SqlDbType.Float is SQL Server's 8-byte float, so the Double is stored
                    ' without narrowing.
                    scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                    ' No size is given, so SqlClient sizes the NVarChar parameter from the length
                    ' of the string value.
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    scCommand.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = intPurchaseOrderID
                    ' A Date outside the range of SQL datetime, such as an unset Date, fails when
                    ' the statement executes and surfaces as the wrapped ApplicationException.
                    scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                    scCommand.ExecuteNonQuery()
                End Using

                ' Get new ID
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    scCommand.CommandTimeout = 15
                    ' @@Identity is scoped to the session, so it must run on the same connection
                    ' right after the insert; SQL Server returns it as a numeric, which VB
                    ' converts to Integer on assignment, and a value that does not fit throws and
                    ' is wrapped like any other error.
                    Insert = scCommand.ExecuteScalar()
                End Using

                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Rethrowing a thread abort unchanged keeps it from being turned into an
            ' ApplicationException by the general handler below.
            Throw

        Catch ex As Exception
            ' The message is prefixed with method and table so logs show where it came from, while
            ' ex stays available as InnerException for the full detail.
            Throw New ApplicationException( _
             "clsDbInventoryOffline.Insert: Error inserting record to table ""InventoryOffline"": " & _
             ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Inserts a row with the ID supplied by the caller, so no identity lookup is made and nothing
    ''' is returned; otherwise it matches the auto-ID overload step for step.
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal intID As Integer, _
     ByVal intStoreID As Integer, _
     ByVal intItemID As Integer, _
     ByVal intDetailID As Integer, _
     ByVal intReasonCodeID As Integer, _
     ByVal dblQuantity As Double, _
     ByVal strComment As String, _
     ByVal intPurchaseOrderID As Integer, _
     ByVal dtDate As Date _
    )

        Try

            ' Create insert statement
            Dim strSQL As String = "" & _
             "INSERT INTO [InventoryOffline] ([ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [PurchaseOrderID], [Date]) " & _
             "VALUES (@ID, @StoreID, @ItemID, @DetailID, @ReasonCodeID, @Quantity, @Comment, @PurchaseOrderID, @Date)"

            ' Open connection
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                ' Run insert statement
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The ID column is written directly from intID, so uniqueness of that value is
                    ' up to the caller and the database's constraints.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    scCommand.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = intPurchaseOrderID
                    scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                    scCommand.ExecuteNonQuery()
                End Using

                ' Close here ends the connection before End Using disposes it; disposal would also
                ' close it if an exception skipped this line.
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbInventoryOffline.Insert: Error inserting record to table ""InventoryOffline"": " & _
             ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Same insert-and-read-back as the first overload, but on a connection the caller must already
    ''' have opened; the method neither opens nor closes it, so its lifetime stays with the caller.
    ''' </summary>
    Friend Shared Function Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal intStoreID As Integer, _
     ByVal intItemID As Integer, _
     ByVal intDetailID As Integer, _
     ByVal intReasonCodeID As Integer, _
     ByVal dblQuantity As Double, _
     ByVal strComment As String, _
     ByVal intPurchaseOrderID As Integer, _
     ByVal dtDate As Date _
    ) As Integer

        Try

            ' Create insert statement
            Dim strSQL As String = "" & _
             "INSERT INTO [InventoryOffline] ([StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [PurchaseOrderID], [Date]) " & _
             "VALUES (@StoreID, @ItemID, @DetailID, @ReasonCodeID, @Quantity, @Comment, @PurchaseOrderID, @Date)"

            ' Run insert statement
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = intPurchaseOrderID
                scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                ' On a closed connection this call throws InvalidOperationException, which reaches
                ' the caller wrapped in ApplicationException.
                scCommand.ExecuteNonQuery()
            End Using

            ' Get new ID
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                scCommand.CommandTimeout = 15
                ' Because the caller owns the connection, this reads the last identity generated
                ' in that whole session, so it has to follow the insert with no other insert in
                ' between on the same connection.
                Insert = scCommand.ExecuteScalar()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbInventoryOffline.Insert: Error inserting record to table ""InventoryOffline"": " & _
             ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Writes a caller-chosen ID on the caller's open connection, with no read-back and no
    ''' transaction; the row commits as the statement runs unless the caller started a transaction
    ''' on the connection some other way.
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal intStoreID As Integer, _
     ByVal intItemID As Integer, _
     ByVal intDetailID As Integer, _
     ByVal intReasonCodeID As Integer, _
     ByVal dblQuantity As Double, _
     ByVal strComment As String, _
     ByVal intPurchaseOrderID As Integer, _
     ByVal dtDate As Date _
    )

        Try

            ' Create insert statement
            Dim strSQL As String = "" & _
             "INSERT INTO [InventoryOffline] ([ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [PurchaseOrderID], [Date]) " & _
             "VALUES (@ID, @StoreID, @ItemID, @DetailID, @ReasonCodeID, @Quantity, @Comment, @PurchaseOrderID, @Date)"

            ' Run insert statement
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = intPurchaseOrderID
                scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbInventoryOffline.Insert: Error inserting record to table ""InventoryOffline"": " & _
             ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Auto-ID insert that runs inside the caller's transaction, so the new row and any other work
    ''' in that transaction commit or roll back together, and the returned ID is only durable once
    ''' the caller commits.
    ''' </summary>
    Friend Shared Function Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intStoreID As Integer, _
     ByVal intItemID As Integer, _
     ByVal intDetailID As Integer, _
     ByVal intReasonCodeID As Integer, _
     ByVal dblQuantity As Double, _
     ByVal strComment As String, _
     ByVal intPurchaseOrderID As Integer, _
     ByVal dtDate As Date _
    ) As Integer

        Try

            ' Create insert statement
            Dim strSQL As String = "" & _
             "INSERT INTO [InventoryOffline] ([StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [PurchaseOrderID], [Date]) " & _
             "VALUES (@StoreID, @ItemID, @DetailID, @ReasonCodeID, @Quantity, @Comment, @PurchaseOrderID, @Date)"

            ' Run insert statement
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The transaction must belong to scConnection; SqlClient rejects a command whose
                ' transaction was started on a different connection.
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = intPurchaseOrderID
                scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                scCommand.ExecuteNonQuery()
            End Using

            ' Get new ID
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The identity query also carries stTransaction because SqlClient throws on any
                ' command run on a connection with a pending local transaction unless that
                ' command's Transaction is set.
                Insert = scCommand.ExecuteScalar()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrapping does not roll anything back; after a failure the transaction is still open
            ' and the caller decides whether to roll back or commit.
            Throw New ApplicationException( _
             "clsDbInventoryOffline.Insert: Error inserting record to table ""InventoryOffline"": " & _
             ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Caller-ID insert enlisted in the caller's transaction; it only executes, and commit or
    ''' rollback of the row is left entirely to whoever owns stTransaction.
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, _
     ByVal intStoreID As Integer, _
     ByVal intItemID As Integer, _
     ByVal intDetailID As Integer, _
     ByVal intReasonCodeID As Integer, _
     ByVal dblQuantity As Double, _
     ByVal strComment As String, _
     ByVal intPurchaseOrderID As Integer, _
     ByVal dtDate As Date _
    )

        Try

            ' Create insert statement
            Dim strSQL As String = "" & _
             "INSERT INTO [InventoryOffline] ([ID], [StoreID], [ItemID], [DetailID], [ReasonCodeID], [Quantity], [Comment], [PurchaseOrderID], [Date]) " & _
             "VALUES (@ID, @StoreID, @ItemID, @DetailID, @ReasonCodeID, @Quantity, @Comment, @PurchaseOrderID, @Date)"

            ' Run insert statement
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = intPurchaseOrderID
                scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                ' The row stays invisible to other sessions under default isolation until the
                ' caller commits the transaction.
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbInventoryOffline.Insert: Error inserting record to table ""InventoryOffline"": " & _
             ex.Message, ex)

        End Try

    End Sub

#End Region

#Region "Update Methods"
    ' All column values are set in update statement.

    Friend Shared Sub Update( _
     ByVal intID As Integer, _
     ByVal intStoreID As Integer, _
     ByVal intItemID As Integer, _
     ByVal intDetailID As Integer, _
     ByVal intReasonCodeID As Integer, _
     ByVal dblQuantity As Double, _
     ByVal strComment As String, _
     ByVal intPurchaseOrderID As Integer, _
     ByVal dtDate As Date _
    )

        ' Full update on its own connection: every column except ID is overwritten from the
        ' arguments, so a caller changing one field must still pass current values for the rest.
        Try

            ' Create update statement
            Dim strSQL As String = "" & _
             "UPDATE [InventoryOffline] SET [StoreID] = @StoreID, [ItemID] = @ItemID, [DetailID] = @DetailID, [ReasonCodeID] = @ReasonCodeID, [Quantity] = @Quantity, [Comment] = @Comment, [PurchaseOrderID] = @PurchaseOrderID, [Date] = @Date WHERE [ID] = @ID"

            ' Open connection
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                ' Run update statement
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    scCommand.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = intPurchaseOrderID
                    scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                    ' The affected-row count is discarded, so an intID that matches no row
                    ' completes without error and changes nothing.
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The update failure message uses the same method-and-table prefix pattern as the
            ' inserts, so log searches can group both.
            Throw New ApplicationException( _
             "clsDbInventoryOffline.Update: Error updating record in table ""InventoryOffline"": " & _
             ex.Message, ex)

        End Try

    End Sub

    ' Params listed in aspParams will be updated.
    ' All other columns are left untouched.

    Friend Shared Sub Update( _
     ByVal intID As Integer, _
     ByVal ParamArray aspParams As SqlParameter() _
    )

        ' Partial update on its own connection: each SqlParameter's name doubles as its column
        ' name, so only the columns named by the parameters change.
        Try

            ' Create an update statement
            Dim aliUpdate As New Generic.List(Of String)
            ' Parameter names are turned into column names verbatim, so each must be "@" followed
            ' by the exact column name.
            For Each spThis As SqlParameter In aspParams
                ' This check runs before any connection opens; the thrown exception is caught by
                ' the general handler below, so the caller sees it wrapped once more with the
                ' update prefix.
                If Not spThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " & _
                     "Parameter: " & spThis.ParameterName _
                    )
                End If
                ' For example, parameters @Quantity and @Comment produce "[Quantity] = @Quantity"
                ' and "[Comment] = @Comment", joined with a comma and a space.
                aliUpdate.Add("[" & spThis.ParameterName.TrimStart("@"c) & "] = " & spThis.ParameterName)
            Next
            ' With those two parameters the statement is UPDATE [InventoryOffline] SET [Quantity]
            ' = @Quantity, [Comment] = @Comment WHERE [ID] = @ID; with no parameters the SET list
            ' is empty, the server rejects the statement, and the error comes back wrapped.
            Dim strSQL As String = "" & _
             "UPDATE [InventoryOffline] " & _
             "SET " & String.Join(", ", aliUpdate.ToArray()) & " " & _
             "WHERE [ID] = @ID"

            ' Open connection
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                ' Run update statement
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The key goes in as a typed Int parameter, separate from the caller's values,
                    ' and feeds only the WHERE clause.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange attaches the caller's SqlParameter objects themselves; a
                    ' SqlParameter can belong to only one parameter collection, so the same
                    ' instances cannot be passed to another call afterwards.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using

                ' As in the other self-connecting methods, closing here precedes disposal at End
                ' Using.
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbInventoryOffline.Update: Error updating record in table ""InventoryOffline"": " & _
             ex.Message, ex)

        End Try

    End Sub

    ' All column values are set in update statement.

    Friend Shared Sub Update( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal intStoreID As Integer, _
     ByVal intItemID As Integer, _
     ByVal intDetailID As Integer, _
     ByVal intReasonCodeID As Integer, _
     ByVal dblQuantity As Double, _
     ByVal strComment As String, _
     ByVal intPurchaseOrderID As Integer, _
     ByVal dtDate As Date _
    )

        ' Full update on the caller's already-open connection; the connection is left open
        ' afterwards, and a missing ID again changes nothing without error.
        Try

            ' Create update statement
            Dim strSQL As String = "" & _
             "UPDATE [InventoryOffline] SET [StoreID] = @StoreID, [ItemID] = @ItemID, [DetailID] = @DetailID, [ReasonCodeID] = @ReasonCodeID, [Quantity] = @Quantity, [Comment] = @Comment, [PurchaseOrderID] = @PurchaseOrderID, [Date] = @Date WHERE [ID] = @ID"

            ' Run update statement
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = intPurchaseOrderID
                scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                ' No transaction is attached, so this statement commits on its own unless the
                ' caller started one on the connection some other way.
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbInventoryOffline.Update: Error updating record in table ""InventoryOffline"": " & _
             ex.Message, ex)

        End Try

    End Sub

    ' Params listed in aspParams will be updated.
    ' All other columns are left untouched.

    Friend Shared Sub Update( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal ParamArray aspParams As SqlParameter() _
    )

        ' Partial update on the caller's open connection, building the SET list from parameter
        ' names exactly as the self-connecting version does.
        Try

            ' Create an update statement
            Dim aliUpdate As New Generic.List(Of String)
            ' An empty aspParams array still reaches the database here and fails there, since the
            ' loop adds nothing to the SET list.
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " & _
                     "Parameter: " & spThis.ParameterName _
                    )
                End If
                aliUpdate.Add("[" & spThis.ParameterName.TrimStart("@"c) & "] = " & spThis.ParameterName)
            Next
            Dim strSQL As String = "" & _
             "UPDATE [InventoryOffline] " & _
             "SET " & String.Join(", ", aliUpdate.ToArray()) & " " & _
             "WHERE [ID] = @ID"

            ' Run update statement
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' After this call the caller's parameter objects stay tied to this command's
                ' collection, so reuse needs fresh SqlParameter instances.
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbInventoryOffline.Update: Error updating record in table ""InventoryOffline"": " & _
             ex.Message, ex)

        End Try

    End Sub

    ' All column values are set in update statement.

    Friend Shared Sub Update( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, _
     ByVal intStoreID As Integer, _
     ByVal intItemID As Integer, _
     ByVal intDetailID As Integer, _
     ByVal intReasonCodeID As Integer, _
     ByVal dblQuantity As Double, _
     ByVal strComment As String, _
     ByVal intPurchaseOrderID As Integer, _
     ByVal dtDate As Date _
    )

        ' Full update enlisted in the caller's transaction, so the overwritten values are rolled
        ' back together with the rest of the transaction if the caller rolls back.
        Try

            ' Create update statement
            Dim strSQL As String = "" & _
             "UPDATE [InventoryOffline] SET [StoreID] = @StoreID, [ItemID] = @ItemID, [DetailID] = @DetailID, [ReasonCodeID] = @ReasonCodeID, [Quantity] = @Quantity, [Comment] = @Comment, [PurchaseOrderID] = @PurchaseOrderID, [Date] = @Date WHERE [ID] = @ID"

            ' Run update statement
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The 15-second limit counts against this statement only; time spent in other
                ' statements of the transaction is not included.
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@PurchaseOrderID", SqlDbType.Int).Value = intPurchaseOrderID
                scCommand.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbInventoryOffline.Update: Error updating record in table ""InventoryOffline"": " & _
             ex.Message, ex)

        End Try

    End Sub

    ' Params listed in aspParams will be updated.
    ' All other columns are left untouched.

    Friend Shared Sub Update( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, _
     ByVal ParamArray aspParams As SqlParameter() _
    )

        ' Partial update inside the caller's transaction, combining the name-to-column SET list
        ' with the transaction handling of the other transactional overloads.
        Try

            ' Create an update statement
            Dim aliUpdate As New Generic.List(Of String)
            For Each spThis As SqlParameter In aspParams
                If Not spThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " & _
                     "Parameter: " & spThis.ParameterName _
                    )
                End If
                ' Validation and SQL building finish before the command is created, so a bad
                ' parameter name never touches the transaction.
                aliUpdate.Add("[" & spThis.ParameterName.TrimStart("@"c) & "] = " & spThis.ParameterName)
            Next
            Dim strSQL As String = "" & _
             "UPDATE [InventoryOffline] " & _
             "SET " & String.Join(", ", aliUpdate.ToArray()) & " " & _
             "WHERE [ID] = @ID"

            ' Run update statement
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The command must carry stTransaction, since the connection has a pending local
                ' transaction and SqlClient rejects commands without it.
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' After a wrapped failure the transaction remains open; rolling back is the caller's
            ' job.
            Throw New ApplicationException( _
             "clsDbInventoryOffline.Update: Error updating record in table ""InventoryOffline"": " & _
             ex.Message, ex)

        End Try

    End Sub

#End Region

End Class
