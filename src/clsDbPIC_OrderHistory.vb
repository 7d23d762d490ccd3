' Inserts and updates rows of the PIC_OrderHistory table through parameterized SQL Server
' commands. Each operation comes in three forms. One opens its own connection from
' Settings.RmsConnectionString. One runs on a connection the caller has already opened. One runs
' on the caller's connection inside the caller's transaction. Inserts that leave [ID] to the
' server return the new identity, read with SELECT @@Identity on the same connection straight
' after the insert; inserts given an explicit ID return nothing. Update either overwrites all
' eight data columns or builds its SET clause from the names of the SqlParameters passed in. Every
' failure except ThreadAbortException is rethrown as an ApplicationException that keeps the
' original as its inner exception.
#Region " Imports "

Imports System.Data.SqlClient
Imports ValtaVio.modDeclarations

#End Region

Partial Friend NotInheritable Class clsDbPIC_OrderHistory

#Region " Methods - Static "

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Insert a new record into the database.
	''' </summary>
	''' -----------------------------------------------------------------------------
    Friend Overloads Shared Function Insert(ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dtDateOut As DateTime, ByVal intUserID As Integer, ByVal dblQuantity As Double, ByVal blnAdded As Boolean, ByVal blnCompleted As Boolean, ByVal shtStatus As Int16) As Integer

		' [ID] is left out of the column list so the server assigns it; the identity query further
		' down reads that value back.
		Const cstrSqlQuery As String = _
			"INSERT INTO [PIC_OrderHistory] " & _
				"([OrderID], [ItemID], [DateOut], [UserID], [Quantity], " & _
				"[Added], [Completed], [Status]) " & _
			"VALUES (@OrderID, @ItemID, @DateOut, @UserID, @Quantity, " & _
				"@Added, @Completed, @Status)"
		' ThreadAbortException is caught first and rethrown unchanged, so the general handler
		' below never wraps it and callers still see its real type.
		Try
			' The connection is opened and disposed here, so the insert and the identity read
			' share one session, and nothing is held open after the call returns.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(cstrSqlQuery, scConnection)
					' Each command waits at most 15 seconds; a timeout raises a SqlException,
					' which the handler below wraps.
					scCommand.CommandTimeout = 15
					scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
					scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
					' SqlDbType.DateTime accepts only 1753-01-01 through 9999-12-31, so an unset
					' DateTime (DateTime.MinValue, year 1) fails at execution and comes back as
					' the wrapped ApplicationException.
					scCommand.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
					scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
					' Float is SQL Server's 8-byte floating type, so the Double passes without
					' loss of precision.
					scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
					scCommand.Parameters.Add("@Added", SqlDbType.Bit).Value = blnAdded
					scCommand.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
					' SmallInt covers -32768 to 32767, the full Int16 range, so any shtStatus
					' value fits.
					scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
					scCommand.ExecuteNonQuery()
				End Using	   ' DbCommand
				' @@Identity is scoped to the session, so it must run on this same open connection
				' right after the insert; on another connection it would not see this row.
				Using scGetId As New SqlCommand("SELECT @@Identity", scConnection)
					scGetId.CommandTimeout = 15
					' The scalar comes back as a numeric value and CInt narrows it to Integer. If
					' the session produced no identity, the scalar is DBNull and the conversion
					' throws, which surfaces through the handler below.
					Insert = CInt(scGetId.ExecuteScalar())
				End Using	   ' DbCommand
				' Disposing at End Using would also close the connection; closing explicitly just
				' returns it to the pool a step earlier on the success path.
				scConnection.Close()
			End Using	   ' DbConnection
		Catch exError As System.Threading.ThreadAbortException
            ' Do not log "ThreadAbortException".
            Throw
        Catch exError As Exception
            ' The prefix names the class and method, and the inner exception keeps the original
            ' SqlException or cast error with its stack trace.
            Throw New ApplicationException("clsDbPIC_OrderHistory.Insert: " & _
             "Error inserting record to table ""PIC_OrderHistory"": " & _
             exError.Message, exError)
        End Try
	End Function   ' Insert

    ''' <summary>
    ''' Takes the row's ID from the caller and writes it into [ID], so no identity is read back and
    ''' the method returns nothing.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dtDateOut As DateTime, ByVal intUserID As Integer, ByVal dblQuantity As Double, ByVal blnAdded As Boolean, ByVal blnCompleted As Boolean, ByVal shtStatus As Int16)

		' [ID] appears in both lists, so the row is stored under intID exactly as given.
		Const cstrSqlQuery As String = _
			"INSERT INTO [PIC_OrderHistory] " & _
				"([ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], " & _
				"[Added], [Completed], [Status]) " & _
			"VALUES (@ID, @OrderID, @ItemID, @DateOut, @UserID, @Quantity, " & _
				"@Added, @Completed, @Status)"
		Try
			' Opens its own connection, as the identity-returning overload does, and runs only the
			' single insert on it.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(cstrSqlQuery, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
					scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
					scCommand.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
					scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
					scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
					scCommand.Parameters.Add("@Added", SqlDbType.Bit).Value = blnAdded
					scCommand.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
					scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
					scCommand.ExecuteNonQuery()
				End Using	   ' DbCommand
				' Closing here returns the connection to the pool before the Using block disposes
				' it.
				scConnection.Close()
			End Using	   ' DbConnection
		Catch exError As System.Threading.ThreadAbortException
            ' Do not log "ThreadAbortException".
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.Insert: " & _
             "Error inserting record to table ""PIC_OrderHistory"": " & _
             exError.Message, exError)
        End Try
	End Sub   ' Insert

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Insert a new record into the database.
	''' </summary>
	''' -----------------------------------------------------------------------------
    Friend Overloads Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dtDateOut As DateTime, ByVal intUserID As Integer, ByVal dblQuantity As Double, ByVal blnAdded As Boolean, ByVal blnCompleted As Boolean, ByVal shtStatus As Int16) As Integer

		' Same statement as the first overload; only the ownership of the connection differs.
		Const cstrSqlQuery As String = _
			"INSERT INTO [PIC_OrderHistory] " & _
				"([OrderID], [ItemID], [DateOut], [UserID], [Quantity], " & _
				"[Added], [Completed], [Status]) " & _
			"VALUES (@OrderID, @ItemID, @DateOut, @UserID, @Quantity, " & _
				"@Added, @Completed, @Status)"
		Try
			' The caller owns scConnection. It must already be open, because ExecuteNonQuery fails
			' on a closed connection, and this method neither opens nor closes it.
			Using scCommand As New SqlCommand(cstrSqlQuery, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
				scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				scCommand.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
				scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
				scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				scCommand.Parameters.Add("@Added", SqlDbType.Bit).Value = blnAdded
				scCommand.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
				scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
				scCommand.ExecuteNonQuery()
			End Using	   ' DbCommand
			' Runs on the caller's connection so @@Identity sees the insert made just above in the
			' same session.
			Using scGetId As New SqlCommand("SELECT @@Identity", scConnection)
				scGetId.CommandTimeout = 15
				' The value is assigned to the function name, which is what the function returns
				' once the Using blocks exit normally.
				Insert = CInt(scGetId.ExecuteScalar())
			End Using	   ' DbCommand
		Catch exError As System.Threading.ThreadAbortException
            ' Do not log "ThreadAbortException".
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.Insert: " & _
             "Error inserting record to table ""PIC_OrderHistory"": " & _
             exError.Message, exError)
        End Try
	End Function   ' Insert

    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dtDateOut As DateTime, ByVal intUserID As Integer, ByVal dblQuantity As Double, ByVal blnAdded As Boolean, ByVal blnCompleted As Boolean, ByVal shtStatus As Int16)

		' Inserts with an explicit [ID] on a connection the caller has opened; the caller also
		' closes it.
		Const cstrSqlQuery As String = _
			"INSERT INTO [PIC_OrderHistory] " & _
				"([ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], " & _
				"[Added], [Completed], [Status]) " & _
			"VALUES (@ID, @OrderID, @ItemID, @DateOut, @UserID, @Quantity, " & _
				"@Added, @Completed, @Status)"
		Try
			' No transaction is attached. If the caller has a local transaction pending on this
			' connection, SqlClient rejects the command; the transaction overloads exist for that
			' case.
			Using scCommand As New SqlCommand(cstrSqlQuery, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
				scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				scCommand.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
				scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
				scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				scCommand.Parameters.Add("@Added", SqlDbType.Bit).Value = blnAdded
				scCommand.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
				scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
				scCommand.ExecuteNonQuery()
			End Using	   ' DbCommand
		Catch exError As System.Threading.ThreadAbortException
            ' Do not log "ThreadAbortException".
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.Insert: " & _
             "Error inserting record to table ""PIC_OrderHistory"": " & _
             exError.Message, exError)
        End Try
	End Sub   ' Insert

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Insert a new record into the database.
	''' </summary>
	''' -----------------------------------------------------------------------------
    Friend Overloads Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dtDateOut As DateTime, ByVal intUserID As Integer, ByVal dblQuantity As Double, ByVal blnAdded As Boolean, ByVal blnCompleted As Boolean, ByVal shtStatus As Int16) As Integer

		' Same insert text as the other identity-returning overloads; here both statements join
		' the caller's transaction.
		Const cstrSqlQuery As String = _
			"INSERT INTO [PIC_OrderHistory] " & _
				"([OrderID], [ItemID], [DateOut], [UserID], [Quantity], " & _
				"[Added], [Completed], [Status]) " & _
			"VALUES (@OrderID, @ItemID, @DateOut, @UserID, @Quantity, " & _
				"@Added, @Completed, @Status)"
		Try
			' SqlClient requires every command on a connection with a pending local transaction to
			' carry that transaction, so it is passed in here.
			Using scCommand As New SqlCommand(cstrSqlQuery, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
				scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				scCommand.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
				scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
				scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				scCommand.Parameters.Add("@Added", SqlDbType.Bit).Value = blnAdded
				scCommand.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
				scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
				scCommand.ExecuteNonQuery()
			End Using	   ' DbCommand
			' The identity query joins the same transaction for the same reason. If the caller
			' later rolls back, the returned ID names a row that no longer exists.
			Using scGetId As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				scGetId.CommandTimeout = 15
				' The result is returned only after both statements succeed; an error in either
				' ends in the wrapped exception and no value is returned.
				Insert = CInt(scGetId.ExecuteScalar())
			End Using	   ' DbCommand
		Catch exError As System.Threading.ThreadAbortException
            ' Do not log "ThreadAbortException".
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.Insert: " & _
             "Error inserting record to table ""PIC_OrderHistory"": " & _
             exError.Message, exError)
        End Try
	End Function   ' Insert

    ''' <summary>
    ''' Explicit-ID insert inside the caller's transaction; commit or rollback stays with the
    ''' caller.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dtDateOut As DateTime, ByVal intUserID As Integer, ByVal dblQuantity As Double, ByVal blnAdded As Boolean, ByVal blnCompleted As Boolean, ByVal shtStatus As Int16)

		Const cstrSqlQuery As String = _
			"INSERT INTO [PIC_OrderHistory] " & _
				"([ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], " & _
				"[Added], [Completed], [Status]) " & _
			"VALUES (@ID, @OrderID, @ItemID, @DateOut, @UserID, @Quantity, " & _
				"@Added, @Completed, @Status)"
		Try
			' The command is bound to both the caller's connection and transaction, so the insert
			' commits or rolls back with the caller's other work.
			Using scCommand As New SqlCommand(cstrSqlQuery, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
				scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				scCommand.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
				scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
				scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				scCommand.Parameters.Add("@Added", SqlDbType.Bit).Value = blnAdded
				scCommand.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
				scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
				scCommand.ExecuteNonQuery()
			End Using	   ' DbCommand
		Catch exError As System.Threading.ThreadAbortException
            ' Do not log "ThreadAbortException".
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.Insert: " & _
             "Error inserting record to table ""PIC_OrderHistory"": " & _
             exError.Message, exError)
        End Try
	End Sub   ' Insert

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Update a record in the database.
	''' </summary>
	''' -----------------------------------------------------------------------------
    Friend Overloads Shared Sub Update(ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dtDateOut As DateTime, ByVal intUserID As Integer, ByVal dblQuantity As Double, ByVal blnAdded As Boolean, ByVal blnCompleted As Boolean, ByVal shtStatus As Int16)

		' Overwrites all eight data columns of the row whose [ID] equals @ID. If no row matches,
		' ExecuteNonQuery affects zero rows and the method returns without error, since the row
		' count is discarded.
		Const cstrSqlQuery As String = _
			"UPDATE [PIC_OrderHistory] SET " & _
				"[OrderID] = @OrderID, " & _
				"[ItemID] = @ItemID, " & _
				"[DateOut] = @DateOut, " & _
				"[UserID] = @UserID, " & _
				"[Quantity] = @Quantity, " & _
				"[Added] = @Added, " & _
				"[Completed] = @Completed, " & _
				"[Status] = @Status " & _
			"WHERE [ID] = @ID"
		Try
			' Opens its own connection for this one statement and releases it on exit.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(cstrSqlQuery, scConnection)
					scCommand.CommandTimeout = 15
					' @ID feeds only the WHERE clause; [ID] itself is never changed by this
					' statement.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
					scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
					scCommand.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
					scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
					scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
					scCommand.Parameters.Add("@Added", SqlDbType.Bit).Value = blnAdded
					scCommand.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
					scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
					scCommand.ExecuteNonQuery()
				End Using	   ' DbCommand
				scConnection.Close()
			End Using	   ' DbConnection
		Catch exError As System.Threading.ThreadAbortException
            ' Do not log "ThreadAbortException".
            Throw
        Catch exError As Exception
            ' Same wrapping as the inserts, with an Update prefix so the failing operation can be
            ' told apart.
            Throw New ApplicationException("clsDbPIC_OrderHistory.Update: " & _
             "Error updating record in table ""PIC_OrderHistory"": " & exError.Message, _
             exError)
        End Try
	End Sub   ' Update

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Update a record in the database.
	''' </summary>
	''' -----------------------------------------------------------------------------
    Friend Overloads Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		' Each entry becomes one "[column] = @name" assignment, built from parameter names alone;
		' values never enter the SQL text.
		Dim listSqlSet As New List(Of String)()
		Try
			For Each parParam As SqlParameter In aspParams
				' Every name must start with '@'. The ApplicationException thrown here is caught
				' by the general handler below and wrapped again, so its text appears inside the
				' outer message.
				If Not parParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
				   parParam.ParameterName)
				End If
				' TrimStart strips the leading '@' to get the column name. For example "@Quantity"
				' yields "[Quantity] = @Quantity", so each parameter name must match a column
				' name.
				listSqlSet.Add("[" & parParam.ParameterName.TrimStart( _
				 "@"c) & "] = " & parParam.ParameterName)
			Next
			' Two parameters named @Quantity and @Status produce "UPDATE [PIC_OrderHistory] SET
			' [Quantity] = @Quantity, [Status] = @Status WHERE [ID] = @ID". With no parameters the
			' SET clause is empty, the server rejects the statement, and the error comes back
			' wrapped.
			Dim strSqlSet As String = String.Join(", ", listSqlSet.ToArray())
			Dim strSqlQuery As String = "UPDATE [PIC_OrderHistory] " & _
			 "SET " & strSqlSet & " " & _
			 "WHERE [ID] = @ID"
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSqlQuery, scConnection)
					scCommand.CommandTimeout = 15
					' @ID is added separately because it drives the WHERE clause and is not one of
					' the assignments. Parameters bind by name, so their order in the collection
					' does not matter.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' The caller's SqlParameter objects are added as they are, so their types,
					' sizes and values reach the server unchanged.
					scCommand.Parameters.AddRange(aspParams)

					scCommand.ExecuteNonQuery()
				End Using	   ' DbCommand
				' Closing here returns the connection to the pool before the Using block disposes
				' it.
				scConnection.Close()
			End Using	   ' DbConnection
		Catch exError As System.Threading.ThreadAbortException
            ' Do not log "ThreadAbortException".
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.Update: " & _
             "Error updating record in table ""PIC_OrderHistory"": " & exError.Message, _
             exError)
        End Try
	End Sub   ' Update

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Update a record in the database.
	''' </summary>
	''' -----------------------------------------------------------------------------
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dtDateOut As DateTime, ByVal intUserID As Integer, ByVal dblQuantity As Double, ByVal blnAdded As Boolean, ByVal blnCompleted As Boolean, ByVal shtStatus As Int16)

		' Full-column update on a connection the caller has already opened and will close.
		Const cstrSqlQuery As String = _
			"UPDATE [PIC_OrderHistory] SET " & _
				"[OrderID] = @OrderID, " & _
				"[ItemID] = @ItemID, " & _
				"[DateOut] = @DateOut, " & _
				"[UserID] = @UserID, " & _
				"[Quantity] = @Quantity, " & _
				"[Added] = @Added, " & _
				"[Completed] = @Completed, " & _
				"[Status] = @Status " & _
			"WHERE [ID] = @ID"
		Try
			' No transaction is attached, so this overload suits only a connection with no pending
			' local transaction.
			Using scCommand As New SqlCommand(cstrSqlQuery, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
				scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				scCommand.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
				scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
				scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				scCommand.Parameters.Add("@Added", SqlDbType.Bit).Value = blnAdded
				scCommand.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
				scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
				scCommand.ExecuteNonQuery()
			End Using	   ' DbCommand
		Catch exError As System.Threading.ThreadAbortException
            ' Do not log "ThreadAbortException".
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.Update: " & _
             "Error updating record in table ""PIC_OrderHistory"": " & exError.Message, _
             exError)
        End Try
	End Sub   ' Update

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Update a record in the database.
	''' </summary>
	''' -----------------------------------------------------------------------------
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		' Builds the SET clause from parameter names as the own-connection variant does, but runs
		' on the caller's open connection.
		Dim listSqlSet As New List(Of String)()
		Try
			For Each parParam As SqlParameter In aspParams
				' A name without '@' stops the method before any SQL is sent, and that exception
				' is wrapped by the general handler below.
				If Not parParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
				   parParam.ParameterName)
				End If
				listSqlSet.Add("[" & parParam.ParameterName.TrimStart( _
				 "@"c) & "] = " & parParam.ParameterName)
			Next
			Dim strSqlSet As String = String.Join(", ", listSqlSet.ToArray())
			Dim strSqlQuery As String = "UPDATE [PIC_OrderHistory] " & _
			 "SET " & strSqlSet & " " & _
			 "WHERE [ID] = @ID"
			' Uses the caller's connection as given and leaves it open afterwards.
			Using scCommand As New SqlCommand(strSqlQuery, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The caller's parameters join @ID in this command's collection. SqlClient does
				' not allow one SqlParameter in two collections at once, so the same objects
				' cannot be passed again while this command is alive.
				scCommand.Parameters.AddRange(aspParams)

				scCommand.ExecuteNonQuery()
			End Using	   ' DbCommand
		Catch exError As System.Threading.ThreadAbortException
            ' Do not log "ThreadAbortException".
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.Update: " & _
             "Error updating record in table ""PIC_OrderHistory"": " & exError.Message, _
             exError)
        End Try
	End Sub   ' Update

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Update a record in the database.
	''' </summary>
	''' -----------------------------------------------------------------------------
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal dtDateOut As DateTime, ByVal intUserID As Integer, ByVal dblQuantity As Double, ByVal blnAdded As Boolean, ByVal blnCompleted As Boolean, ByVal shtStatus As Int16)

		' Full-column update that joins the caller's transaction, so its effect stands or falls
		' with the caller's commit or rollback.
		Const cstrSqlQuery As String = _
			"UPDATE [PIC_OrderHistory] SET " & _
				"[OrderID] = @OrderID, " & _
				"[ItemID] = @ItemID, " & _
				"[DateOut] = @DateOut, " & _
				"[UserID] = @UserID, " & _
				"[Quantity] = @Quantity, " & _
				"[Added] = @Added, " & _
				"[Completed] = @Completed, " & _
				"[Status] = @Status " & _
			"WHERE [ID] = @ID"
		Try
			' SqlClient requires the pending transaction on the command, otherwise execution fails
			' on a connection that holds one.
			Using scCommand As New SqlCommand(cstrSqlQuery, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
				scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				scCommand.Parameters.Add("@DateOut", SqlDbType.DateTime).Value = dtDateOut
				scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
				scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				scCommand.Parameters.Add("@Added", SqlDbType.Bit).Value = blnAdded
				scCommand.Parameters.Add("@Completed", SqlDbType.Bit).Value = blnCompleted
				scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
				scCommand.ExecuteNonQuery()
			End Using	   ' DbCommand
		Catch exError As System.Threading.ThreadAbortException
            ' Do not log "ThreadAbortException".
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbPIC_OrderHistory.Update: " & _
             "Error updating record in table ""PIC_OrderHistory"": " & exError.Message, _
             exError)
        End Try
	End Sub   ' Update

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Update a record in the database.
	''' </summary>
	''' -----------------------------------------------------------------------------
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		' The dynamic SET form combined with the caller's connection and transaction; clause
		' building and name checks match the other ParamArray overloads.
		Dim listSqlSet As New List(Of String)()
		Try
			For Each parParam As SqlParameter In aspParams
				' The check runs before any command is created, so a bad name leaves the
				' transaction untouched by this call.
				If Not parParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
				   parParam.ParameterName)
				End If
				listSqlSet.Add("[" & parParam.ParameterName.TrimStart( _
				 "@"c) & "] = " & parParam.ParameterName)
			Next
            Dim strSqlSet As String = String.Join(", ", listSqlSet.ToArray())
            Dim strSqlQuery As String = "UPDATE [PIC_OrderHistory] " & _
                "SET " & strSqlSet & " " & _
                "WHERE [ID] = @ID"
            ' Binding the command to stTransaction keeps these assignments inside the caller's
            ' unit of work, so a rollback undoes them.
            Using scCommand As New SqlCommand(strSqlQuery, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)

                ' Any rows-affected count is ignored; a missing ID is not reported as an error.
                scCommand.ExecuteNonQuery()
            End Using
        Catch exError As System.Threading.ThreadAbortException
            ' Do not log "ThreadAbortException".
            Throw
        Catch exError As Exception
            ' The transaction is not rolled back here. After a failure, deciding between commit
            ' and rollback stays with the caller.
            Throw New ApplicationException("clsDbPIC_OrderHistory.Update: " & _
             "Error updating record in table ""PIC_OrderHistory"": " & exError.Message, _
             exError)
        End Try
    End Sub

#End Region

End Class
