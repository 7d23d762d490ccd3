' Reads and writes rows of the PIC_Order table in SQL Server through parameterized commands, using
' shared methods that keep no state between calls. Insert and Update each come in three connection
' forms. One opens and closes its own connection from Settings.RmsConnectionString. One runs on a
' connection the caller has already opened, and one also enlists the caller's transaction so
' several writes can commit or roll back together. Key-less inserts let the server assign the key
' and read it back with SELECT @@Identity on the same connection, while explicit-key inserts
' return nothing. Every failure except a thread abort is rethrown as an ApplicationException that
' names the method and keeps the original exception as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPIC_Order

#Region " public methods "
    ''' <summary>
    ''' Inserts a new record into table "PIC_Order" using values entered as
    ''' arguments. Returns an Integer.
    ''' </summary>
    ''' <param name="intOrderID">Integer</param>
    ''' <param name="intItemID">Integer</param>
    ''' <param name="dblQuantityOnOrder">Double</param>
    ''' <param name="dblQuantityRTD">Double</param>
    ''' <param name="dblQuantityReceived">Double</param>
    ''' <param name="blnCompleted">Boolean</param>
    ''' <param name="shtStatus">Short</param>
    ''' <returns>Integer</returns>
    Friend Shared Function Insert(ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dblQuantityOnOrder As Double, ByVal dblQuantityRTD As Double, ByVal dblQuantityReceived As Double, ByVal blnCompleted As Boolean, ByVal shtStatus As Short) As Integer

        ' Starts at 0 and is overwritten by the identity read below; any failure throws instead of
        ' returning, so the caller never sees this placeholder after an error.
        Dim intNewID As Integer = 0

        Try

            ' ID is left out of the column list so the server supplies the key, and the
            ' quantities, flag and status bind as float, bit and smallint to match the Double,
            ' Boolean and Short arguments.
            Const strSql As String = "INSERT INTO [PIC_Order] ([OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status]) VALUES (@OrderID, @ItemID, @QuantityOnOrder, @QuantityRTD, @QuantityReceived, @Completed, @Status)"

            ' A fresh connection for each call; the Using block disposes it, which also closes it
            ' when an exception skips the explicit Close further down.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSql, cn)

                    ' Number of seconds the server may take before SqlClient gives up and throws,
                    ' and the catch below turns that timeout into an ApplicationException.
                    cm.CommandTimeout = 15

                    ' SqlDbType.Float is SQL Server's 8-byte float, so each Double quantity is
                    ' sent without narrowing.
                    cm.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    cm.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    cm.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                    cm.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                    cm.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = dblQuantityReceived
                    cm.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
                    cm.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus

                    ' The affected-row count is not checked; a constraint or conversion error from
                    ' the server throws here and the identity read never runs.
                    cm.ExecuteNonQuery()

                End Using

                ' get new Primary Key value
                Using cmNewID As New SqlCommand("SELECT @@Identity", cn)

                    cmNewID.CommandTimeout = 15

                    ' @@Identity reports the last identity value produced in this session, so it
                    ' must run on this same open connection right after the insert; ExecuteScalar
                    ' returns an Object, and CInt cannot convert a DBNull result, which would end
                    ' up wrapped by the catch below.
                    intNewID = CInt(cmNewID.ExecuteScalar)

                End Using

                ' Closes on the success path only; when an exception is thrown this line is
                ' skipped and the End Using disposal closes the connection instead.
                cn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            ' A thread abort passes through unchanged so the general catch below does not present
            ' it as a data error.
            Throw

        Catch ex As Exception
            ' Wraps every other failure, such as a SqlException, a timeout or the cast from the
            ' identity read, in a message that starts with the method name and keeps the original
            ' as InnerException.
            Throw New ApplicationException("clsDbPIC_Order.Insert: Error inserting record to table ""PIC_Order"": " & ex.Message, ex)

        End Try

        ' Reached only after both the insert and the identity read have succeeded.
        Return intNewID

    End Function

    ''' <summary>
    ''' Inserts a new record into table "PIC_Order" using values entered as
    ''' arguments.
    ''' </summary>
    ''' <param name="intID">Integer</param>
    ''' <param name="intOrderID">Integer</param>
    ''' <param name="intItemID">Integer</param>
    ''' <param name="dblQuantityOnOrder">Double</param>
    ''' <param name="dblQuantityRTD">Double</param>
    ''' <param name="dblQuantityReceived">Double</param>
    ''' <param name="blnCompleted">Boolean</param>
    ''' <param name="shtStatus">Short</param>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dblQuantityOnOrder As Double, ByVal dblQuantityRTD As Double, ByVal dblQuantityReceived As Double, ByVal blnCompleted As Boolean, ByVal shtStatus As Short)

        Try

            ' The caller supplies the key in the ID column, so no identity read follows and
            ' nothing is returned; if the server rejects the explicit value, that error surfaces
            ' as an ApplicationException.
            Const strSql As String = "INSERT INTO [PIC_Order] ([ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status]) VALUES (@ID, @OrderID, @ItemID, @QuantityOnOrder, @QuantityRTD, @QuantityReceived, @Completed, @Status)"

            ' Same connection lifetime as the key-less Insert above; the @ID parameter is the only
            ' difference in the command.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSql, cn)

                    cm.CommandTimeout = 15

                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    cm.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    cm.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                    cm.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                    cm.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = dblQuantityReceived
                    cm.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
                    cm.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus

                    ' A rejected key or any other server error throws here, and the Close below is
                    ' skipped in favour of disposal.
                    cm.ExecuteNonQuery()

                End Using

                cn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_Order.Insert: Error inserting record to table ""PIC_Order"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a new record into table "PIC_Order" using values entered as
    ''' arguments.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="intOrderID">Integer</param>
    ''' <param name="intItemID">Integer</param>
    ''' <param name="dblQuantityOnOrder">Double</param>
    ''' <param name="dblQuantityRTD">Double</param>
    ''' <param name="dblQuantityReceived">Double</param>
    ''' <param name="blnCompleted">Boolean</param>
    ''' <param name="shtStatus">Short</param>
    ''' <returns>Integer</returns>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dblQuantityOnOrder As Double, ByVal dblQuantityRTD As Double, ByVal dblQuantityReceived As Double, ByVal blnCompleted As Boolean, ByVal shtStatus As Short) As Integer

        Dim intNewID As Integer = 0

        Try

            Const strSql As String = "INSERT INTO [PIC_Order] ([OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status]) VALUES (@OrderID, @ItemID, @QuantityOnOrder, @QuantityRTD, @QuantityReceived, @Completed, @Status)"

            ' The caller owns scConnection: it must already be open, and this method neither
            ' opens, closes nor disposes it. If that connection has a pending local transaction,
            ' SqlClient refuses a command that is not enlisted in it, so such callers must use the
            ' overload that takes stTransaction.
            Using cmCommand As New SqlCommand(strSql, scConnection)

                cmCommand.CommandTimeout = 15

                cmCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmCommand.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = dblQuantityReceived
                cmCommand.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
                cmCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus

                ' Throws if scConnection is not open, and that error is wrapped like any server
                ' error.
                cmCommand.ExecuteNonQuery()

            End Using

            ' get new Primary Key value
            Using cmNewID As New SqlCommand("SELECT @@Identity", scConnection)

                cmNewID.CommandTimeout = 15

                ' Both commands share the caller's open connection, which is what lets @@Identity
                ' see the value produced by the insert just above.
                intNewID = CInt(cmNewID.ExecuteScalar)

            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_Order.Insert: Error inserting record to table ""PIC_Order"": " & ex.Message, ex)

        End Try

        ' The connection is still open here and goes back to the caller for further work.
        Return intNewID

    End Function

    ''' <summary>
    ''' Inserts a new record into table "PIC_Order" using values entered as
    ''' arguments.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="intID">Integer</param>
    ''' <param name="intOrderID">Integer</param>
    ''' <param name="intItemID">Integer</param>
    ''' <param name="dblQuantityOnOrder">Double</param>
    ''' <param name="dblQuantityRTD">Double</param>
    ''' <param name="dblQuantityReceived">Double</param>
    ''' <param name="blnCompleted">Boolean</param>
    ''' <param name="shtStatus">Short</param>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dblQuantityOnOrder As Double, ByVal dblQuantityRTD As Double, ByVal dblQuantityReceived As Double, ByVal blnCompleted As Boolean, ByVal shtStatus As Short)

        Try

            Const strSql As String = "INSERT INTO [PIC_Order] ([ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status]) VALUES (@ID, @OrderID, @ItemID, @QuantityOnOrder, @QuantityRTD, @QuantityReceived, @Completed, @Status)"

            ' Explicit-key insert on the caller's open connection without a transaction; on
            ' failure the connection is left as it was, for the caller to close.
            Using cmCommand As New SqlCommand(strSql, scConnection)

                cmCommand.CommandTimeout = 15

                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmCommand.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = dblQuantityReceived
                cmCommand.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
                cmCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus

                cmCommand.ExecuteNonQuery()

            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_Order.Insert: Error inserting record to table ""PIC_Order"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a new record into table "PIC_Order" using values entered as
    ''' arguments.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="stTransaction">SqlTransaction</param>
    ''' <param name="intOrderID">Integer</param>
    ''' <param name="intItemID">Integer</param>
    ''' <param name="dblQuantityOnOrder">Double</param>
    ''' <param name="dblQuantityRTD">Double</param>
    ''' <param name="dblQuantityReceived">Double</param>
    ''' <param name="blnCompleted">Boolean</param>
    ''' <param name="shtStatus">Short</param>
    ''' <returns>Integer</returns>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dblQuantityOnOrder As Double, ByVal dblQuantityRTD As Double, ByVal dblQuantityReceived As Double, ByVal blnCompleted As Boolean, ByVal shtStatus As Short) As Integer

        Dim intNewID As Integer = 0

        Try

            Const strSql As String = "INSERT INTO [PIC_Order] ([OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status]) VALUES (@OrderID, @ItemID, @QuantityOnOrder, @QuantityRTD, @QuantityReceived, @Completed, @Status)"

            ' stTransaction must belong to scConnection; attaching it is what lets the command run
            ' while that transaction is pending, and the row becomes permanent only when the
            ' caller commits.
            Using cmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                cmCommand.CommandTimeout = 15

                cmCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmCommand.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = dblQuantityReceived
                cmCommand.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
                cmCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus

                cmCommand.ExecuteNonQuery()

            End Using

            ' get new Primary Key value
            Using cmNewID As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

                cmNewID.CommandTimeout = 15

                ' The identity read is enlisted in the same transaction as well, because SqlClient
                ' rejects an unenlisted command on a connection with a pending transaction.
                intNewID = CInt(cmNewID.ExecuteScalar)

            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Nothing is rolled back here; the caller who catches this ApplicationException
            ' decides whether to commit or roll back.
            Throw New ApplicationException("clsDbPIC_Order.Insert: Error inserting record to table ""PIC_Order"": " & ex.Message, ex)

        End Try

        Return intNewID

    End Function

    ''' <summary>
    ''' Inserts a new record into table "PIC_Order" using values entered as
    ''' arguments.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="stTransaction">SqlTransaction</param>
    ''' <param name="intID">Integer</param>
    ''' <param name="intOrderID">Integer</param>
    ''' <param name="intItemID">Integer</param>
    ''' <param name="dblQuantityOnOrder">Double</param>
    ''' <param name="dblQuantityRTD">Double</param>
    ''' <param name="dblQuantityReceived">Double</param>
    ''' <param name="blnCompleted">Boolean</param>
    ''' <param name="shtStatus">Short</param>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dblQuantityOnOrder As Double, ByVal dblQuantityRTD As Double, ByVal dblQuantityReceived As Double, ByVal blnCompleted As Boolean, ByVal shtStatus As Short)

        Try

            Const strSql As String = "INSERT INTO [PIC_Order] ([ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status]) VALUES (@ID, @OrderID, @ItemID, @QuantityOnOrder, @QuantityRTD, @QuantityReceived, @Completed, @Status)"

            ' Explicit-key insert inside the caller's transaction; the same connection and
            ' transaction rules apply as in the overload above, with no identity read because the
            ' key is already known.
            Using cmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                cmCommand.CommandTimeout = 15

                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmCommand.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = dblQuantityReceived
                cmCommand.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
                cmCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus

                cmCommand.ExecuteNonQuery()

            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_Order.Insert: Error inserting record to table ""PIC_Order"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in table "PIC_Order" using values entered as
    ''' arguments. The PrimaryKey value identifies which record is to
    ''' be updated with the new data values.
    ''' </summary>
    ''' <param name="intID">Integer</param>
    ''' <param name="intOrderID">Integer</param>
    ''' <param name="intItemID">Integer</param>
    ''' <param name="dblQuantityOnOrder">Double</param>
    ''' <param name="dblQuantityRTD">Double</param>
    ''' <param name="dblQuantityReceived">Double</param>
    ''' <param name="blnCompleted">Boolean</param>
    ''' <param name="shtStatus">Short</param>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dblQuantityOnOrder As Double, ByVal dblQuantityRTD As Double, ByVal dblQuantityReceived As Double, ByVal blnCompleted As Boolean, ByVal shtStatus As Short)

        Try

            ' Overwrites all seven non-key columns of the row whose ID matches; no column can be
            ' left unchanged, so callers that change only some fields use the SqlParameter
            ' overloads.
            Const strSql As String = "UPDATE [PIC_Order] SET [OrderID] = @OrderID, [ItemID] = @ItemID, [QuantityOnOrder] = @QuantityOnOrder, [QuantityRTD] = @QuantityRTD, [QuantityReceived] = @QuantityReceived, [Completed] = @Completed, [Status] = @Status WHERE [ID] = @ID"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSql, cn)

                    cm.CommandTimeout = 15

                    ' @ID appears only in the WHERE clause; it selects the row and is never
                    ' written.
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    cm.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    cm.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                    cm.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                    cm.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = dblQuantityReceived
                    cm.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
                    cm.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus

                    ' The row count is discarded, so an ID that matches no row completes with no
                    ' error and no change.
                    cm.ExecuteNonQuery()

                End Using

                cn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_Order.Update: Error updating record in table ""PIC_Order"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates one or more fields in a record in table "PIC_Order";
    ''' receives an array of parameters. The PrimaryKey value identifies
    ''' which record is to be updated with the new data values.
    ''' </summary>
    ''' <param name="intID">Integer</param>
    ''' <param name="aspParams">SqlParameter()</param>
    ''' <remarks>
    ''' Parameter names in the array must NOT be square-bracketed, and
    ''' must be prefixed with the @ symbol.
    ''' </remarks>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' Collects one "[Column] = @Column" fragment for each parameter, in the order the
        ' parameters were passed.
        Dim alColumns As New List(Of String)

        Try

            ' build sql string
            For Each spParam As SqlParameter In aspParams

                ' A Nothing element fails on this line with a NullReferenceException, which the
                ' catch below wraps like any other error.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This throw is inside the Try, so the general catch wraps it again, and the
                    ' caller sees "clsDbPIC_Order.Update: Error updating record in table
                    ' "PIC_Order": Parameter name missing leading '@'. Parameter: Status".
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The column is the parameter name with its leading @ removed, so "@QuantityRTD"
                ' yields "[QuantityRTD] = @QuantityRTD"; each name must match a column exactly,
                ' and TrimStart strips every leading @, not just one.
                alColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)

            Next ' spParam

            ' With @Status and @Completed passed, this yields "UPDATE [PIC_Order] SET [Status] =
            ' @Status, [Completed] = @Completed WHERE [ID] = @ID". With no parameters the SET list
            ' is empty, the server rejects the statement, and the caller gets an
            ' ApplicationException.
            Dim strSql As String = "UPDATE [PIC_Order] SET " & String.Join(", ", alColumns.ToArray) & " WHERE [ID] = @ID"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSql, cn)

                    cm.CommandTimeout = 15

                    ' The method adds the key parameter itself, so the array must not contain one
                    ' named @ID; if it did, the SET list would also assign [ID] and the command
                    ' would carry two parameters with that name.
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects are attached as they are, so the types,
                    ' sizes and values the caller set on them go to the server unchanged.
                    cm.Parameters.AddRange(aspParams)

                    cm.ExecuteNonQuery()

                End Using

                cn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_Order.Update: Error updating record in table ""PIC_Order"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in table "PIC_Order" using values entered as
    ''' arguments. The PrimaryKey value identifies which record is to
    ''' be updated with the new data values.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="intID">Integer</param>
    ''' <param name="intOrderID">Integer</param>
    ''' <param name="intItemID">Integer</param>
    ''' <param name="dblQuantityOnOrder">Double</param>
    ''' <param name="dblQuantityRTD">Double</param>
    ''' <param name="dblQuantityReceived">Double</param>
    ''' <param name="blnCompleted">Boolean</param>
    ''' <param name="shtStatus">Short</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dblQuantityOnOrder As Double, ByVal dblQuantityRTD As Double, ByVal dblQuantityReceived As Double, ByVal blnCompleted As Boolean, ByVal shtStatus As Short)

        Try

            Const strSql As String = "UPDATE [PIC_Order] SET [OrderID] = @OrderID, [ItemID] = @ItemID, [QuantityOnOrder] = @QuantityOnOrder, [QuantityRTD] = @QuantityRTD, [QuantityReceived] = @QuantityReceived, [Completed] = @Completed, [Status] = @Status WHERE [ID] = @ID"

            ' Same full-row update on the caller's open connection, which is neither opened nor
            ' closed here; it must have no pending local transaction, because this command is not
            ' enlisted in one.
            Using cmCommand As New SqlCommand(strSql, scConnection)

                cmCommand.CommandTimeout = 15

                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmCommand.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = dblQuantityReceived
                cmCommand.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
                cmCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus

                ' As in the connection-owning overload, an ID that matches no row changes nothing
                ' and raises no error.
                cmCommand.ExecuteNonQuery()

            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_Order.Update: Error updating record in table ""PIC_Order"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates one or more fields in a record in table "PIC_Order";
    ''' receives an array of parameters. The PrimaryKey value identifies
    ''' which record is to be updated with the new data values.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="intID">Integer</param>
    ''' <param name="aspParams">SqlParameter()</param>
    ''' <remarks>
    ''' Parameter names in the array must NOT be square-bracketed, and
    ''' must be prefixed with the @ symbol.
    ''' </remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim alColumns As New List(Of String)

        Try

            ' build sql string
            For Each spParam As SqlParameter In aspParams

                ' A Nothing element, or a Nothing array passed explicitly, fails here with a
                ' NullReferenceException that the general catch wraps.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Same column mapping as the connection-owning partial overload: "@Completed"
                ' becomes "[Completed] = @Completed".
                alColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)

            Next ' spParam

            ' An empty parameter array leaves the SET list empty, and the server's rejection comes
            ' back wrapped in an ApplicationException.
            Dim strSql As String = "UPDATE [PIC_Order] SET " & String.Join(", ", alColumns.ToArray) & " WHERE [ID] = @ID"

            ' Runs on the caller's open connection, which stays open afterwards for further
            ' commands.
            Using cmCommand As New SqlCommand(strSql, scConnection)

                cmCommand.CommandTimeout = 15

                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmCommand.Parameters.AddRange(aspParams)

                cmCommand.ExecuteNonQuery()

            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_Order.Update: Error updating record in table ""PIC_Order"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in table "PIC_Order" using values entered as
    ''' arguments. The PrimaryKey value identifies which record is to
    ''' be updated with the new data values.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="stTransaction">SqlTransaction</param>
    ''' <param name="intID">Integer</param>
    ''' <param name="intOrderID">Integer</param>
    ''' <param name="intItemID">Integer</param>
    ''' <param name="dblQuantityOnOrder">Double</param>
    ''' <param name="dblQuantityRTD">Double</param>
    ''' <param name="dblQuantityReceived">Double</param>
    ''' <param name="blnCompleted">Boolean</param>
    ''' <param name="shtStatus">Short</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dblQuantityOnOrder As Double, ByVal dblQuantityRTD As Double, ByVal dblQuantityReceived As Double, ByVal blnCompleted As Boolean, ByVal shtStatus As Short)

        Try

            Const strSql As String = "UPDATE [PIC_Order] SET [OrderID] = @OrderID, [ItemID] = @ItemID, [QuantityOnOrder] = @QuantityOnOrder, [QuantityRTD] = @QuantityRTD, [QuantityReceived] = @QuantityReceived, [Completed] = @Completed, [Status] = @Status WHERE [ID] = @ID"

            ' Enlisting stTransaction lets this update run inside the caller's pending
            ' transaction, so it commits or rolls back together with the other writes made under
            ' it.
            Using cmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                cmCommand.CommandTimeout = 15

                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmCommand.Parameters.Add("@QuantityReceived", SqlDbType.Float).Value = dblQuantityReceived
                cmCommand.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
                cmCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus

                cmCommand.ExecuteNonQuery()

            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_Order.Update: Error updating record in table ""PIC_Order"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates one or more fields in a record in table "PIC_Order";
    ''' receives an array of parameters. The PrimaryKey value identifies
    ''' which record is to be updated with the new data values.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="stTransaction">SqlTransaction</param>
    ''' <param name="intID">Integer</param>
    ''' <param name="aspParams">SqlParameter()</param>
    ''' <remarks>
    ''' Parameter names in the array must NOT be square-bracketed, and
    ''' must be prefixed with the @ symbol.
    ''' </remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim alColumns As New List(Of String)

        Try

            ' build sql string
            For Each spParam As SqlParameter In aspParams

                ' The name check runs before any SQL is sent, so one bad name stops the whole
                ' update and nothing reaches the server.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                alColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)

            Next ' spParam

            ' Built exactly as in the other partial overloads; only the connection and transaction
            ' attached to the command differ.
            Dim strSql As String = "UPDATE [PIC_Order] SET " & String.Join(", ", alColumns.ToArray) & " WHERE [ID] = @ID"

            ' The connection and transaction both stay with the caller, and a failure leaves the
            ' commit-or-rollback decision to whoever catches the wrapped exception.
            Using cmCommand As New SqlCommand(strSql, scConnection, stTransaction)

                cmCommand.CommandTimeout = 15

                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' @ID is added before the caller's parameters; SqlClient binds them by name, so
                ' this order does not change which values land in which columns.
                cmCommand.Parameters.AddRange(aspParams)

                cmCommand.ExecuteNonQuery()

            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_Order.Update: Error updating record in table ""PIC_Order"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Returns a single DataRow from table "PIC_Order".
    ''' </summary>
    ''' <returns>clsDrPIC_Order</returns>
    Friend Shared Function GetDataRow() As clsDbPIC_Order.clsDrPIC_Order

        ' Stays Nothing when the table has no rows, which is how the caller can tell that nothing
        ' was found.
        Dim drData As clsDbPIC_Order.clsDrPIC_Order = Nothing

        Try

            ' The query has no WHERE or ORDER BY, so it reads the whole table and SQL Server may
            ' return the rows in any order; which row comes first is not fixed.
            Const strSql As String = "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSql, cn)

                    cm.CommandTimeout = 15

                    ' The adapter runs on the connection that is already open, and Fill leaves an
                    ' already open connection open, so the explicit Close below still applies.
                    Using da As New SqlDataAdapter(cm)

                        Using dt As New clsDbPIC_Order.clsDtPIC_Order
                            ' Every row of the table is loaded into the typed table, even though
                            ' only one is kept.
                            da.Fill(dt)

                            If dt.Rows.Count > 0 Then
                                ' The cast relies on the typed table creating its rows as
                                ' clsDrPIC_Order.
                                drData = DirectCast(dt.Rows(0), clsDbPIC_Order.clsDrPIC_Order)
                            End If

                        End Using

                    End Using

                End Using

                cn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrapped the same way as the write methods, but the message names GetDataRow and
            ' speaks of retrieving rather than writing.
            Throw New ApplicationException("clsDbPIC_Order.GetDataRow: Error retrieving data from table ""PIC_Order"": " & ex.Message, ex)

        End Try

        ' Either the first row that was read or Nothing.
        Return drData

    End Function

#End Region

End Class
