Partial Friend NotInheritable Class clsDbOrderHistory

#Region " Methods "

	'---------------------------------------------------------------------------
	' Inserts a record into the table "OrderHistory". The column(s)
	' "ID" is/are an AutoNumber so must not be provided in the insert
	' statement.
	'---------------------------------------------------------------------------
	Friend Shared Function Insert( _
	 ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal dtDate As Date, _
	 ByVal intOrderID As Integer, _
	 ByVal intCashierID As Integer, _
	 ByVal decDeltaDeposit As Decimal, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal strComment As String _
	 ) As Integer

		' Opens its own connection, so the row is committed by itself and is not part of any
		' transaction the caller holds. Returns the ID the server assigned.
		Dim intID As Integer

		Try
			Dim strSql As String = "INSERT INTO [OrderHistory] ([StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment])" & _
			 " VALUES (@StoreID, @BatchNumber, @Date, @OrderID, @CashierID, @DeltaDeposit, @TransactionNumber, @Comment)"

			Using scDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scDb.Open()

				' Execute the insert statement.
				Using scCmd As New SqlClient.SqlCommand(strSql, scDb)
					' The timeout is in seconds. A statement running longer raises a timeout,
					' which is wrapped like any other error.
					scCmd.CommandTimeout = 15

					scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					scCmd.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
					' A Date left at its default value is outside the SQL datetime range and
					' fails. Stored times are rounded to steps of about 3 ms.
					scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
					scCmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
					scCmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
					' Money stores four decimal places, and a value outside its range fails when
					' the statement runs.
					scCmd.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
					scCmd.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
					' strComment must not be Nothing: a parameter whose Value is Nothing counts as
					' not supplied and the statement fails. NVarChar without a size takes its
					' length from the value.
					scCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

					scCmd.ExecuteNonQuery()
				End Using

				' Retrieve the ID value marked as AutoNumber from the record
				' that was just added to the table.
				Using scCmd As New SqlClient.SqlCommand("SELECT @@Identity", scDb)
					scCmd.CommandTimeout = 15

					' @@Identity is session-scoped, so it is read on the same open connection
					' straight after the insert; a different connection would not see this row. It
					' comes back as a numeric that CInt converts; if no identity was generated in
					' the session it is NULL, CInt throws, and the catch below wraps it.
					intID = CInt(scCmd.ExecuteScalar())
				End Using

				scDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			' This clause must stay above Catch ex As Exception, because the first matching clause
			' wins.
			Throw ' Do not change the value of ThreadAbortException.
		Catch ex As Exception
			' Every other failure, including timeouts and SQL errors, reaches the caller as
			' ApplicationException. The original exception is kept as InnerException for callers
			' that need its details.
			Throw New ApplicationException("clsDbOrderHistory.Insert: Error inserting record to table ""OrderHistory"": " & ex.Message, ex)
		End Try

		Return intID
	End Function

	'---------------------------------------------------------------------------
	' Inserts a record into the table "OrderHistory". The ID column(s) must
	' be provided. If these columns are supposed to be AutoNumber columns,
	' use the 'Insert' method in which the ID column(s) do not appear as
	' parameters.
	'---------------------------------------------------------------------------
	Friend Shared Sub Insert( _
	 ByVal intID As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal dtDate As Date, _
	 ByVal intOrderID As Integer, _
	 ByVal intCashierID As Integer, _
	 ByVal decDeltaDeposit As Decimal, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal strComment As String _
	 )

		' Opens its own connection, so the row is committed by itself. intID is written exactly as
		' given.
		Try
			Dim strSql As String = "INSERT INTO [OrderHistory] ([ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment])" & _
			 " VALUES (@ID, @StoreID, @BatchNumber, @Date, @OrderID, @CashierID, @DeltaDeposit, @TransactionNumber, @Comment)"

			Using scDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scDb.Open()

				' Execute the insert statement.
				Using scCmd As New SqlClient.SqlCommand(strSql, scDb)
					scCmd.CommandTimeout = 15

					scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					scCmd.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
					scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
					scCmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
					scCmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
					scCmd.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
					scCmd.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
					scCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

					scCmd.ExecuteNonQuery()
				End Using

				scDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw ' Do not change the value of ThreadAbortException.
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.Insert: Error inserting record to table ""OrderHistory"": " & ex.Message, ex)
		End Try

	End Sub

	'---------------------------------------------------------------------------
	' Inserts a record into the table "OrderHistory". The column(s)
	' "ID" is/are an AutoNumber so must not be provided in the insert
	' statement.
	'---------------------------------------------------------------------------
	Friend Shared Function Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal dtDate As Date, _
	 ByVal intOrderID As Integer, _
	 ByVal intCashierID As Integer, _
	 ByVal decDeltaDeposit As Decimal, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal strComment As String _
	 ) As Integer

		' scConnection must already be open; it is neither opened nor closed here. If it has a
		' pending local transaction, these commands carry none and SqlClient refuses them, so use
		' the overload that takes stTransaction.
		Dim intID As Integer

		Try
			Dim strSql As String = "INSERT INTO [OrderHistory] ([StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment])" & _
			 " VALUES (@StoreID, @BatchNumber, @Date, @OrderID, @CashierID, @DeltaDeposit, @TransactionNumber, @Comment)"

			' Execute the insert statement.
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15

				scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCmd.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				scCmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
				scCmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				scCmd.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
				scCmd.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				scCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

				scCmd.ExecuteNonQuery()
			End Using

			' Retrieve the ID value marked as AutoNumber from the record
			' that was just added to the table.
			Using scCmd As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
				scCmd.CommandTimeout = 15

				' Same rule as the own-connection version: the identity read must follow the
				' insert on this same connection.
				intID = CInt(scCmd.ExecuteScalar())
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw ' Do not change the value of ThreadAbortException.
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.Insert: Error inserting record to table ""OrderHistory"": " & ex.Message, ex)
		End Try

		Return intID
	End Function


	'---------------------------------------------------------------------------
	' Inserts a record into the table "OrderHistory". The ID column(s) must
	' be provided. If these columns are supposed to be AutoNumber columns,
	' use the 'Insert' method in which the ID column(s) do not appear as
	' parameters.
	'---------------------------------------------------------------------------
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal dtDate As Date, _
	 ByVal intOrderID As Integer, _
	 ByVal intCashierID As Integer, _
	 ByVal decDeltaDeposit As Decimal, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal strComment As String _
	 )

		' scConnection must already be open and must have no pending local transaction. It is left
		' open.
		Try
			Dim strSql As String = "INSERT INTO [OrderHistory] ([ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment])" & _
			 " VALUES (@ID, @StoreID, @BatchNumber, @Date, @OrderID, @CashierID, @DeltaDeposit, @TransactionNumber, @Comment)"

			' Execute the insert statement.
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15

				scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCmd.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				scCmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
				scCmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				scCmd.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
				scCmd.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				scCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

				scCmd.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw ' Do not change the value of ThreadAbortException.
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.Insert: Error inserting record to table ""OrderHistory"": " & ex.Message, ex)
		End Try

	End Sub

	'---------------------------------------------------------------------------
	' Inserts a record into the table "OrderHistory". The column(s)
	' "ID" is/are an AutoNumber so must not be provided in the insert
	' statement.
	'---------------------------------------------------------------------------
	Friend Shared Function Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal dtDate As Date, _
	 ByVal intOrderID As Integer, _
	 ByVal intCashierID As Integer, _
	 ByVal decDeltaDeposit As Decimal, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal strComment As String _
	 ) As Integer

		' Both statements run inside stTransaction, which must belong to scConnection. The ID is
		' returned before the caller commits. If the transaction is rolled back, the row is gone
		' and the ID refers to nothing.
		Dim intID As Integer

		Try
			Dim strSql As String = "INSERT INTO [OrderHistory] ([StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment])" & _
			 " VALUES (@StoreID, @BatchNumber, @Date, @OrderID, @CashierID, @DeltaDeposit, @TransactionNumber, @Comment)"

			' Execute the insert statement.
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCmd.CommandTimeout = 15

				scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCmd.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				scCmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
				scCmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				scCmd.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
				scCmd.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				scCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

				scCmd.ExecuteNonQuery()
			End Using

			' Retrieve the ID value marked as AutoNumber from the record
			' that was just added to the table.
			Using scCmd As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				scCmd.CommandTimeout = 15

				' The SELECT must carry stTransaction too: SqlClient refuses any command without
				' it on a connection that has a pending local transaction.
				intID = CInt(scCmd.ExecuteScalar())
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw ' Do not change the value of ThreadAbortException.
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.Insert: Error inserting record to table ""OrderHistory"": " & ex.Message, ex)
		End Try

		Return intID
	End Function


	'---------------------------------------------------------------------------
	' Inserts a record into the table "OrderHistory". The ID column(s) must
	' be provided. If these columns are supposed to be AutoNumber columns,
	' use the 'Insert' method in which the ID column(s) do not appear as
	' parameters.
	'---------------------------------------------------------------------------
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal dtDate As Date, _
	 ByVal intOrderID As Integer, _
	 ByVal intCashierID As Integer, _
	 ByVal decDeltaDeposit As Decimal, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal strComment As String _
	 )

		' Runs inside stTransaction, which must belong to scConnection. Nothing is committed here.
		Try
			Dim strSql As String = "INSERT INTO [OrderHistory] ([ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment])" & _
			 " VALUES (@ID, @StoreID, @BatchNumber, @Date, @OrderID, @CashierID, @DeltaDeposit, @TransactionNumber, @Comment)"

			' Execute the insert statement.
			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCmd.CommandTimeout = 15

				scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCmd.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				scCmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
				scCmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				scCmd.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
				scCmd.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				scCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

				scCmd.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw ' Do not change the value of ThreadAbortException.
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.Insert: Error inserting record to table ""OrderHistory"": " & ex.Message, ex)
		End Try

	End Sub

	'---------------------------------------------------------------------------
	' Update the specified record in the table "OrderHistory".
	'---------------------------------------------------------------------------
	Friend Shared Sub Update( _
	 ByVal intID As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal dtDate As Date, _
	 ByVal intOrderID As Integer, _
	 ByVal intCashierID As Integer, _
	 ByVal decDeltaDeposit As Decimal, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal strComment As String _
	 )

		' Opens its own connection. Every column is overwritten, so pass the current values of any
		' column that should not change.
		Try
			Dim strSql As String = "UPDATE [OrderHistory] SET" & _
			 " [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [Date] = @Date, [OrderID] = @OrderID, [CashierID] = @CashierID, [DeltaDeposit] = @DeltaDeposit, [TransactionNumber] = @TransactionNumber, [Comment] = @Comment" & _
			 " WHERE [ID] = @ID"

			Using scDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scDb.Open()

				Using scCmd As New SqlClient.SqlCommand(strSql, scDb)
					scCmd.CommandTimeout = 15

					scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					scCmd.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
					scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
					scCmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
					scCmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
					scCmd.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
					scCmd.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
					scCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

					' The row count is not checked, so an ID with no matching row updates nothing
					' and raises no error.
					scCmd.ExecuteNonQuery()
				End Using

				scDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw ' Do not change the value of ThreadAbortException.
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.Update: Error updating record in table ""OrderHistory"": " & ex.Message, ex)
		End Try

	End Sub

	'---------------------------------------------------------------------------
	' Updates records in the table "OrderHistory". The ID column(s)
	' is/are used in the Where clause. The other columns to be updated are
	' passed in as SqlParameters. It is not possible to set columns to
	' NULL using this method. If you need to set columns to NULL, use one
	' of the strongly-typed versions of this method.
	'---------------------------------------------------------------------------
	Friend Shared Sub Update( _
	 ByVal intID As Integer, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	 )
		' Only the columns named by aspParams are changed. The SET list is built from their names,
		' so the statement text varies with each call.
		Dim lstUpdateCols As New Generic.List(Of String)

		Try
			For Each p As SqlClient.SqlParameter In aspParams
				' Names are checked before any connection opens, so a bad name fails without
				' touching the database. This exception is then wrapped by the catch below, so its
				' message also gets the Update prefix.
				If Not p.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				End If

				' "@Comment" becomes "[Comment] = @Comment", so each parameter name must match an
				' OrderHistory column exactly. With no parameters the text becomes "SET  WHERE",
				' which the server rejects.
				lstUpdateCols.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
			Next
			Dim strSql As String = "UPDATE [OrderHistory] SET " & String.Join(", ", lstUpdateCols.ToArray()) & _
			 " WHERE [ID] = @ID"

			Using scDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scDb.Open()

				Using scCmd As New SqlClient.SqlCommand(strSql, scDb)
					scCmd.CommandTimeout = 15

					scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' AddRange attaches the caller's SqlParameter objects to this command. A
					' SqlParameter can belong to only one collection, so the same objects cannot
					' be passed to a second call. The array must not contain @ID, which is already
					' added above.
					scCmd.Parameters.AddRange(aspParams)

					scCmd.ExecuteNonQuery()
				End Using

				scDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw ' Do not change the value of ThreadAbortException.
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.Update: Error updating record in table ""OrderHistory"": " & ex.Message, ex)
		End Try

	End Sub

	'---------------------------------------------------------------------------
	' Update the specified record in the table "OrderHistory".
	'---------------------------------------------------------------------------
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal dtDate As Date, _
	 ByVal intOrderID As Integer, _
	 ByVal intCashierID As Integer, _
	 ByVal decDeltaDeposit As Decimal, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal strComment As String _
	 )

		' scConnection must already be open and must have no pending local transaction. Every
		' column is overwritten.
		Try
			Dim strSql As String = "UPDATE [OrderHistory] SET" & _
			 " [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [Date] = @Date, [OrderID] = @OrderID, [CashierID] = @CashierID, [DeltaDeposit] = @DeltaDeposit, [TransactionNumber] = @TransactionNumber, [Comment] = @Comment" & _
			 " WHERE [ID] = @ID"

			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15

				scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCmd.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				scCmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
				scCmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				scCmd.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
				scCmd.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				scCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

				scCmd.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw ' Do not change the value of ThreadAbortException.
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.Update: Error updating record in table ""OrderHistory"": " & ex.Message, ex)
		End Try

	End Sub

	'---------------------------------------------------------------------------
	' Updates records in the table "OrderHistory". The ID column(s)
	' is/are used in the Where clause. The other columns to be updated are
	' passed in as SqlParameters. It is not possible to set columns to
	' NULL using this method. If you need to set columns to NULL, use one
	' of the strongly-typed versions of this method.
	'---------------------------------------------------------------------------
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	 )
		' Same rules as the own-connection version, but on the caller's open connection, which
		' must have no pending local transaction.
		Dim lstUpdateCols As New Generic.List(Of String)

		Try
			For Each p As SqlClient.SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				End If

				lstUpdateCols.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
			Next
			Dim strSql As String = "UPDATE [OrderHistory] SET " & String.Join(", ", lstUpdateCols.ToArray()) & _
			 " WHERE [ID] = @ID"

			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection)
				scCmd.CommandTimeout = 15

				scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The same ownership rule applies: these SqlParameter objects now belong to this
				' command's collection and cannot be reused in another call.
				scCmd.Parameters.AddRange(aspParams)

				scCmd.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw ' Do not change the value of ThreadAbortException.
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.Update: Error updating record in table ""OrderHistory"": " & ex.Message, ex)
		End Try

	End Sub

	'---------------------------------------------------------------------------
	' Update the specified record in the table "OrderHistory".
	'---------------------------------------------------------------------------
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal dtDate As Date, _
	 ByVal intOrderID As Integer, _
	 ByVal intCashierID As Integer, _
	 ByVal decDeltaDeposit As Decimal, _
	 ByVal intTransactionNumber As Integer, _
	 ByVal strComment As String _
	 )

		' Runs inside stTransaction, which must belong to scConnection. Every column is
		' overwritten, and nothing is committed here.
		Try
			Dim strSql As String = "UPDATE [OrderHistory] SET" & _
			 " [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [Date] = @Date, [OrderID] = @OrderID, [CashierID] = @CashierID, [DeltaDeposit] = @DeltaDeposit, [TransactionNumber] = @TransactionNumber, [Comment] = @Comment" & _
			 " WHERE [ID] = @ID"

			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCmd.CommandTimeout = 15

				scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCmd.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				scCmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
				scCmd.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				scCmd.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
				scCmd.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				scCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment

				' As in the other Update overloads, an ID with no matching row changes nothing and
				' raises no error.
				scCmd.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw ' Do not change the value of ThreadAbortException.
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.Update: Error updating record in table ""OrderHistory"": " & ex.Message, ex)
		End Try

	End Sub

	'---------------------------------------------------------------------------
	' Updates records in the table "OrderHistory". The ID column(s)
	' is/are used in the Where clause. The other columns to be updated are
	' passed in as SqlParameters. It is not possible to set columns to
	' NULL using this method. If you need to set columns to NULL, use one
	' of the strongly-typed versions of this method.
	'---------------------------------------------------------------------------
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter _
	 )
		' Same rules for building the column list as the overloads above, run inside stTransaction
		' on scConnection.
		Dim lstUpdateCols As New Generic.List(Of String)

		Try
			For Each p As SqlClient.SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				End If

				lstUpdateCols.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
			Next
			Dim strSql As String = "UPDATE [OrderHistory] SET " & String.Join(", ", lstUpdateCols.ToArray()) & _
			 " WHERE [ID] = @ID"

			Using scCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCmd.CommandTimeout = 15

				scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCmd.Parameters.AddRange(aspParams)

				scCmd.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw ' Do not change the value of ThreadAbortException.
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderHistory.Update: Error updating record in table ""OrderHistory"": " & ex.Message, ex)
		End Try

	End Sub

#End Region

End Class
