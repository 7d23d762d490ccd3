' Writes rows to the AccountReceivable table with parameterized INSERT and UPDATE statements. Each
' overload uses one of three connection modes: its own connection, opened from
' Settings.RmsConnectionString and closed afterwards; a caller-supplied connection; or a
' caller-supplied connection plus a SqlTransaction. Insert overloads that return Integer let the
' database assign the key and read it back with SELECT @@Identity on the same connection, while
' the Sub overloads write an explicit ID. Update either rewrites every column of the row with the
' given ID or sets only the columns named by caller-built SqlParameter objects.
Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccountReceivable

#Region "Insert Methods"

	Friend Overloads Shared Function Insert(ByVal intStoreID As Integer, ByVal intCustomerID As Integer, ByVal dtDate As Date, ByVal dtDueDate As Date, ByVal decOriginalAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal shtType As Short, ByVal decBalance As Decimal, ByVal strValneVikInvoiceNumber As String) As Integer

		Dim strSQL As String
		Dim cn As SqlConnection
		Dim cm As SqlCommand

		Try
			' SQL statement
			strSQL = "INSERT INTO [AccountReceivable] " & _
			 "([StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], " & _
			 "[ValneVikInvoiceNumber]) VALUES (@StoreID, @CustomerID, @Date, @DueDate, @OriginalAmount, @TransactionNumber, @Type, @Balance, " & _
			 "@ValneVikInvoiceNumber)"

			' Create Sql Server objects
			cn = New SqlConnection(Settings.RmsConnectionString)

			' Using disposes the connection even when Open, the insert or the identity query
			' throws, so no connection is left open on the error path. The explicit Close below
			' runs only on success.
			Using (cn)

				' Open database connection
				cn.Open()

				' Setup Sql Server command
				cm = New SqlCommand(strSQL, cn)

				Using (cm)

					' Limits each statement to 15 seconds. A slower statement raises a
					' SqlException, which the Catch below wraps.
					cm.CommandTimeout = 15
					' Add parameters to Sql Server command
					cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					cm.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
					cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
					cm.Parameters.Add("@DueDate", SqlDbType.DateTime).Value = dtDueDate
					cm.Parameters.Add("@OriginalAmount", SqlDbType.Money).Value = decOriginalAmount
					cm.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
					cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
					cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
					' A parameter whose Value is Nothing is not sent at all, and the server
					' reports it as missing, so Nothing is mapped to DBNull.Value to store SQL
					' NULL. Any other string is stored as given.
					If strValneVikInvoiceNumber Is Nothing Then
						cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = DBNull.Value
					Else
						cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = strValneVikInvoiceNumber
					End If

					' Execute query
					cm.ExecuteNonQuery()

				End Using

				' Setup Sql Server command
				cm = New SqlCommand("SELECT @@Identity", cn)

				' Runs on the same connection as the insert so that @@Identity belongs to this
				' session. It is reached only after ExecuteNonQuery has succeeded, because a
				' failed insert throws first.
				Using (cm)

					' @@Identity comes back as a numeric value that CInt narrows to Integer. If
					' the session has generated no identity value, the result is DBNull, CInt
					' throws InvalidCastException, and the Catch below wraps it.
					cm.CommandTimeout = 15
					' Retrieve ID of inserted record
					Insert = CInt(cm.ExecuteScalar)

				End Using

				' Close database connection
				cn.Close()

			End Using

		Catch exp As System.Threading.ThreadAbortException
			' A ThreadAbortException is passed on unchanged so that it is not hidden inside an
			' ApplicationException. The runtime would re-raise it at the end of the catch block in
			' any case.
			Throw
		Catch exp As Exception
			' Every other failure, including a SqlException or the cast error above, becomes an
			' ApplicationException. Its message names the method and the table, and its
			' InnerException keeps the original for its type and stack trace.
			Throw New ApplicationException("clsDbAccountReceivable.Insert: Error inserting record to table ""AccountReceivable"": " & exp.Message, exp)
		End Try

	End Function

	''' <summary>
	''' Inserts one row with the caller's own ID value instead of a generated one, so nothing is
	''' read back. Its extra leading Integer is the only thing that separates its signature from the
	''' nine-argument Function overload.
	''' </summary>
	Friend Overloads Shared Sub Insert(ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intCustomerID As Integer, ByVal dtDate As Date, ByVal dtDueDate As Date, ByVal decOriginalAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal shtType As Short, ByVal decBalance As Decimal, ByVal strValneVikInvoiceNumber As String)

		Dim strSQL As String
		Dim cn As SqlConnection
		Dim cm As SqlCommand

		Try
			' SQL statement
			strSQL = "INSERT INTO [AccountReceivable] " & _
			 "([ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], " & _
			 "[ValneVikInvoiceNumber]) VALUES (@ID, @StoreID, @CustomerID, @Date, @DueDate, @OriginalAmount, @TransactionNumber, @Type, @Balance, " & _
			 "@ValneVikInvoiceNumber)"

			' Create Sql Server objects
			cn = New SqlConnection(Settings.RmsConnectionString)

			Using (cn)

				' Open database connection
				cn.Open()

				' Setup Sql Server command
				cm = New SqlCommand(strSQL, cn)

				Using (cm)

					cm.CommandTimeout = 15
					' Add parameters to Sql Server command
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					cm.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
					cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
					cm.Parameters.Add("@DueDate", SqlDbType.DateTime).Value = dtDueDate
					cm.Parameters.Add("@OriginalAmount", SqlDbType.Money).Value = decOriginalAmount
					cm.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
					cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
					cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
					If strValneVikInvoiceNumber Is Nothing Then
						cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = DBNull.Value
					Else
						cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = strValneVikInvoiceNumber
					End If

					' Execute query
					cm.ExecuteNonQuery()


				End Using

				' Close returns the connection on the success path, and Dispose at End Using
				' covers the failure path.
				cn.Close()

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbAccountReceivable.Insert: Error inserting record to table ""AccountReceivable"": " & exp.Message, exp)
		End Try

	End Sub

	''' <summary>
	''' Does the same insert and identity read as the first overload, but on the caller's
	''' connection, which must already be open. The connection is neither opened nor closed here, so
	''' it stays open for the caller's next statement. Only the commands are disposed.
	''' </summary>
	Friend Overloads Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intStoreID As Integer, ByVal intCustomerID As Integer, ByVal dtDate As Date, ByVal dtDueDate As Date, ByVal decOriginalAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal shtType As Short, ByVal decBalance As Decimal, ByVal strValneVikInvoiceNumber As String) As Integer

		Dim strSQL As String
		Dim cm As SqlCommand

		Try
			' SQL statement
			strSQL = "INSERT INTO [AccountReceivable] " & _
			 "([StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], " & _
			 "[ValneVikInvoiceNumber]) VALUES (@StoreID, @CustomerID, @Date, @DueDate, @OriginalAmount, @TransactionNumber, @Type, @Balance, " & _
			 "@ValneVikInvoiceNumber)"

			' Setup Sql Server command
			cm = New SqlCommand(strSQL, scConnection)

			Using (cm)

				cm.CommandTimeout = 15
				' Add parameters to Sql Server command
				cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cm.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
				cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				cm.Parameters.Add("@DueDate", SqlDbType.DateTime).Value = dtDueDate
				cm.Parameters.Add("@OriginalAmount", SqlDbType.Money).Value = decOriginalAmount
				cm.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
				cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
				If strValneVikInvoiceNumber Is Nothing Then
					cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = strValneVikInvoiceNumber
				End If

				' Execute query
				cm.ExecuteNonQuery()

			End Using

			' Setup Sql Server command
			cm = New SqlCommand("SELECT @@Identity", scConnection)

			' Must run on scConnection, the connection that ran the insert, for @@Identity to
			' report that row's key.
			Using (cm)

				cm.CommandTimeout = 15
				' Retrieve ID of inserted record
				Insert = CInt(cm.ExecuteScalar)

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbAccountReceivable.Insert: Error inserting record to table ""AccountReceivable"": " & exp.Message, exp)
		End Try

	End Function

	''' <summary>
	''' Does an explicit-ID insert on the caller's connection, which must already be open. The
	''' connection is left open, and only the command is disposed.
	''' </summary>
	Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intCustomerID As Integer, ByVal dtDate As Date, ByVal dtDueDate As Date, ByVal decOriginalAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal shtType As Short, ByVal decBalance As Decimal, ByVal strValneVikInvoiceNumber As String)

		Dim strSQL As String
		Dim cm As SqlCommand

		Try
			' SQL statement
			strSQL = "INSERT INTO [AccountReceivable] " & _
			 "([ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], " & _
			 "[ValneVikInvoiceNumber]) VALUES (@ID, @StoreID, @CustomerID, @Date, @DueDate, @OriginalAmount, @TransactionNumber, @Type, @Balance, " & _
			 "@ValneVikInvoiceNumber)"

			' Setup Sql Server command
			cm = New SqlCommand(strSQL, scConnection)

			Using (cm)

				cm.CommandTimeout = 15
				' Add parameters to Sql Server command
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cm.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
				cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				cm.Parameters.Add("@DueDate", SqlDbType.DateTime).Value = dtDueDate
				cm.Parameters.Add("@OriginalAmount", SqlDbType.Money).Value = decOriginalAmount
				cm.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
				cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
				If strValneVikInvoiceNumber Is Nothing Then
					cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = strValneVikInvoiceNumber
				End If

				' Execute query
				cm.ExecuteNonQuery()

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbAccountReceivable.Insert: Error inserting record to table ""AccountReceivable"": " & exp.Message, exp)
		End Try

	End Sub

	''' <summary>
	''' Inserts on the caller's connection inside the caller's transaction and returns the generated
	''' key. The row becomes permanent only when the caller commits stTransaction, and a rollback
	''' removes it. Committing or rolling back stays with the caller.
	''' </summary>
	Friend Overloads Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intStoreID As Integer, ByVal intCustomerID As Integer, ByVal dtDate As Date, ByVal dtDueDate As Date, ByVal decOriginalAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal shtType As Short, ByVal decBalance As Decimal, ByVal strValneVikInvoiceNumber As String) As Integer

		Dim strSQL As String
		Dim cm As SqlCommand

		Try
			' SQL statement
			strSQL = "INSERT INTO [AccountReceivable] " & _
			 "([StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], " & _
			 "[ValneVikInvoiceNumber]) VALUES (@StoreID, @CustomerID, @Date, @DueDate, @OriginalAmount, @TransactionNumber, @Type, @Balance, " & _
			 "@ValneVikInvoiceNumber)"

			' Setup Sql Server command
			cm = New SqlCommand(strSQL, scConnection, stTransaction)

			' ADO.NET refuses to run a command on a connection with a pending local transaction
			' unless the command's Transaction is that transaction. That is why both commands here
			' are built with stTransaction.
			Using (cm)

				cm.CommandTimeout = 15
				' Add parameters to Sql Server command
				cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cm.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
				cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				cm.Parameters.Add("@DueDate", SqlDbType.DateTime).Value = dtDueDate
				cm.Parameters.Add("@OriginalAmount", SqlDbType.Money).Value = decOriginalAmount
				cm.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
				cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
				If strValneVikInvoiceNumber Is Nothing Then
					cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = strValneVikInvoiceNumber
				End If

				' Execute query
				cm.ExecuteNonQuery()

			End Using

			' Setup Sql Server command
			cm = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

			' Reads @@Identity inside the same session and transaction, so it sees the row
			' inserted just above even before commit.
			Using (cm)

				cm.CommandTimeout = 15
				' Retrieve ID of inserted record
				Insert = CInt(cm.ExecuteScalar)

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbAccountReceivable.Insert: Error inserting record to table ""AccountReceivable"": " & exp.Message, exp)
		End Try

	End Function

	''' <summary>
	''' Does an explicit-ID insert inside the caller's transaction on the caller's open connection.
	''' Commit or rollback is left to the caller.
	''' </summary>
	Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intCustomerID As Integer, ByVal dtDate As Date, ByVal dtDueDate As Date, ByVal decOriginalAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal shtType As Short, ByVal decBalance As Decimal, ByVal strValneVikInvoiceNumber As String)

		Dim strSQL As String
		Dim cm As SqlCommand

		Try
			' SQL statement
			strSQL = "INSERT INTO [AccountReceivable] " & _
			 "([ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], " & _
			 "[ValneVikInvoiceNumber]) VALUES (@ID, @StoreID, @CustomerID, @Date, @DueDate, @OriginalAmount, @TransactionNumber, @Type, @Balance, " & _
			 "@ValneVikInvoiceNumber)"

			' Setup Sql Server command
			cm = New SqlCommand(strSQL, scConnection, stTransaction)

			Using (cm)

				cm.CommandTimeout = 15
				' Add parameters to Sql Server command
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cm.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
				cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				cm.Parameters.Add("@DueDate", SqlDbType.DateTime).Value = dtDueDate
				cm.Parameters.Add("@OriginalAmount", SqlDbType.Money).Value = decOriginalAmount
				cm.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
				cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
				If strValneVikInvoiceNumber Is Nothing Then
					cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = strValneVikInvoiceNumber
				End If

				' Execute query
				cm.ExecuteNonQuery()

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbAccountReceivable.Insert: Error inserting record to table ""AccountReceivable"": " & exp.Message, exp)
		End Try

	End Sub

#End Region

#Region "Update Methods"

	''' <summary>
	''' Overwrites every column except ID for the row whose ID equals intID, using a private
	''' connection. The rows-affected count is not checked, so if no row has that ID, nothing
	''' changes and the method returns normally. Because every column is written, callers must pass
	''' the current values for fields they do not mean to change.
	''' </summary>
	Friend Overloads Shared Sub Update(ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intCustomerID As Integer, ByVal dtDate As Date, ByVal dtDueDate As Date, ByVal decOriginalAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal shtType As Short, ByVal decBalance As Decimal, ByVal strValneVikInvoiceNumber As String)

		Dim strSQL As String
		Dim cn As SqlConnection
		Dim cm As SqlCommand

		Try
			' SQL statement
			strSQL = "UPDATE [AccountReceivable] SET [StoreID] = @StoreID, [CustomerID] = @CustomerID, " & _
			 "[Date] = @Date, [DueDate] = @DueDate, [OriginalAmount] = @OriginalAmount, " & _
			 "[TransactionNumber] = @TransactionNumber, [Type] = @Type, [Balance] = @Balance, " & _
			 "[ValneVikInvoiceNumber] = @ValneVikInvoiceNumber WHERE [ID] = @ID"

			' Create Sql Server objects
			cn = New SqlConnection(Settings.RmsConnectionString)

			Using (cn)

				' Open database connection
				cn.Open()

				' Setup Sql Server command
				cm = New SqlCommand(strSQL, cn)

				Using (cm)

					cm.CommandTimeout = 15
					' Add parameters to Sql Server command
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					cm.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
					cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
					cm.Parameters.Add("@DueDate", SqlDbType.DateTime).Value = dtDueDate
					cm.Parameters.Add("@OriginalAmount", SqlDbType.Money).Value = decOriginalAmount
					cm.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
					cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
					cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
					' As in Insert, Nothing becomes DBNull.Value, so passing Nothing sets the
					' stored invoice number to NULL rather than leaving it unchanged.
					If strValneVikInvoiceNumber Is Nothing Then
						cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = DBNull.Value
					Else
						cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = strValneVikInvoiceNumber
					End If

					' Execute query
					cm.ExecuteNonQuery()

				End Using

				' Close database connection
				cn.Close()

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbAccountReceivable.Update: Error updating record in table ""AccountReceivable"": " & exp.Message, exp)
		End Try

	End Sub

	''' <summary>
	''' Sets only the columns named by aspParams, on the row with ID intID, using a private
	''' connection. The name of each SqlParameter, minus its leading @, must equal a column name of
	''' AccountReceivable, and the caller sets each parameter's type and value.
	''' </summary>
	Friend Overloads Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		' With no parameters the list stays empty, the SET clause is blank, and the server rejects
		' the statement. That error reaches the caller wrapped in an ApplicationException.
		Dim lst As New List(Of String)
		Dim strSQL As String
		Dim cn As SqlConnection
		Dim cm As SqlCommand

		Try
			' Create array of "column = parameter" items
			For Each spParameter As SqlParameter In aspParams
				' The name check happens before any connection is opened. Because it throws inside
				' Try, the generic Catch wraps it, and this message ends up appended to the outer
				' one.
				If spParameter.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
				' Builds one SET item per parameter from its name, so @Balance gives "[Balance] =
				' @Balance". With @Balance and @DueDate, the statement becomes UPDATE
				' [AccountReceivable] SET [Balance] = @Balance, [DueDate] = @DueDate WHERE [ID] =
				' @ID. TrimStart removes every leading @, not just one.
				lst.Add("[" & spParameter.ParameterName.TrimStart("@"c) & "] = " & spParameter.ParameterName)
			Next

			' SQL statement
			strSQL = "UPDATE [AccountReceivable] SET " & String.Join(", ", lst.ToArray()) & " WHERE [ID] = @ID"

			' Create Sql Server objects
			cn = New SqlConnection(Settings.RmsConnectionString)

			Using (cn)

				' Open database connection
				cn.Open()

				' Setup Sql Server command
				cm = New SqlCommand(strSQL, cn)

				Using (cm)

					cm.CommandTimeout = 15
					' Add parameters to Sql Server command
					cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' @ID is added before the caller's parameters, so the WHERE clause uses intID.
					' AddRange attaches the caller's SqlParameter objects to this command's
					' collection. ADO.NET lets a parameter belong to only one collection, so
					' adding the same objects to another command raises ArgumentException.
					cm.Parameters.AddRange(aspParams)

					' Execute query
					cm.ExecuteNonQuery()

				End Using

				' Close database connection
				cn.Close()

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbAccountReceivable.Update: Error updating record in table ""AccountReceivable"": " & exp.Message, exp)
		End Try

	End Sub

	''' <summary>
	''' Does a full-row update like the first Update overload, but on the caller's open connection,
	''' which is left open. No transaction is attached, so this overload cannot run while
	''' scConnection has a pending local transaction.
	''' </summary>
	Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intCustomerID As Integer, ByVal dtDate As Date, ByVal dtDueDate As Date, ByVal decOriginalAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal shtType As Short, ByVal decBalance As Decimal, ByVal strValneVikInvoiceNumber As String)

		Dim strSQL As String
		Dim cm As SqlCommand

		Try
			' SQL statement
			strSQL = "UPDATE [AccountReceivable] SET [StoreID] = @StoreID, [CustomerID] = @CustomerID, " & _
			 "[Date] = @Date, [DueDate] = @DueDate, [OriginalAmount] = @OriginalAmount, " & _
			 "[TransactionNumber] = @TransactionNumber, [Type] = @Type, [Balance] = @Balance, " & _
			 "[ValneVikInvoiceNumber] = @ValneVikInvoiceNumber WHERE [ID] = @ID"

			' Setup Sql Server command
			cm = New SqlCommand(strSQL, scConnection)

			Using (cm)

				cm.CommandTimeout = 15
				' Add parameters to Sql Server command
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cm.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
				cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				cm.Parameters.Add("@DueDate", SqlDbType.DateTime).Value = dtDueDate
				cm.Parameters.Add("@OriginalAmount", SqlDbType.Money).Value = decOriginalAmount
				cm.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				cm.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
				cm.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
				If strValneVikInvoiceNumber Is Nothing Then
					cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = DBNull.Value
				Else
					cm.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = strValneVikInvoiceNumber
				End If

				' Execute query
				cm.ExecuteNonQuery()

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbAccountReceivable.Update: Error updating record in table ""AccountReceivable"": " & exp.Message, exp)
		End Try

	End Sub

	''' <summary>
	''' Does a partial update on the caller's open connection, building the SET clause from
	''' parameter names as the private-connection version does. The connection is left open
	''' afterwards.
	''' </summary>
	Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Dim lst As New List(Of String)
		Dim strSQL As String
		Dim cm As SqlCommand

		Try
			' Create array of "column = parameter" items
			For Each spParameter As SqlParameter In aspParams
				' Names without a leading @ are rejected before the command is built, and the
				' Catch below then wraps the error.
				If spParameter.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
				lst.Add("[" & spParameter.ParameterName.TrimStart("@"c) & "] = " & spParameter.ParameterName)
			Next

			' SQL statement
			strSQL = "UPDATE [AccountReceivable] SET " & String.Join(", ", lst.ToArray()) & " WHERE [ID] = @ID"

			' Setup Sql Server command
			cm = New SqlCommand(strSQL, scConnection)

			Using (cm)

				cm.CommandTimeout = 15
				' Add parameters to Sql Server command
				cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The same ownership rule applies here: after AddRange, the caller's SqlParameter
				' objects belong to this command's collection.
				cm.Parameters.AddRange(aspParams)

				' Execute query
				cm.ExecuteNonQuery()

			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			' Update failures are wrapped the same way as Insert failures, with Update named in
			' the message.
			Throw New ApplicationException("clsDbAccountReceivable.Update: Error updating record in table ""AccountReceivable"": " & exp.Message, exp)
		End Try

	End Sub

#End Region

End Class
