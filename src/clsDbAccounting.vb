' Writes rows to the Accounting table with parameterized SQL, in overloads that differ by who owns
' the connection. Overloads without a connection argument open their own from
' Settings.RmsConnectionString and dispose it before returning. Those taking a SqlConnection need
' it already open and never open or close it. Those also taking a SqlTransaction attach it to
' every command they create. Insert functions let the server assign the ID and read it back with
' SELECT @@Identity on the same connection, while the Insert subs write an ID the caller chooses.
' Update either overwrites every column or, in the ParamArray forms, only the columns named by the
' supplied parameters, and any error except a thread abort reaches the caller as
' ApplicationException wrapping the original.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccounting

#Region "Methods"

	'---------------------------------------------------------------------------------------
	' Procedure : Insert
	'---------------------------------------------------------------------------------------
	Friend Shared Function Insert(ByVal strTableName As String, ByVal strFieldName As String, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal strDebitAccount As String, ByVal strCreditAccount As String, ByVal intStoreID As Integer, ByVal intDisplayPosition As Integer) As Integer
		' Inserts one row whose ID the server assigns and returns that ID, on a connection this
		' method opens and disposes itself, so the caller never has to manage a session.
		Dim strQuery As String			' SQL Insert query string.
		Dim scConnection As SqlConnection		' SQL connection object.
		Dim scCommand As SqlCommand		' SQL command object.
		' A second command is needed because the INSERT runs through ExecuteNonQuery, which
		' returns only a row count and not the new key.
		Dim scIdCommand As SqlCommand	' SQL command object to retrieve identity value.

		Try
			' Build query string.
			strQuery = "INSERT INTO [Accounting] " _
			 & "([TableName], " _
			 & "[FieldName], " _
			 & "[DetailID], " _
			 & "[Description], " _
			 & "[DebitAccount], " _
			 & "[CreditAccount], " _
			 & "[StoreID], " _
			 & "[DisplayPosition]) " _
			 & "VALUES " _
			 & "(@TableName, " _
			 & "@FieldName, " _
			 & "@DetailID, " _
			 & "@Description, " _
			 & "@DebitAccount, " _
			 & "@CreditAccount, " _
			 & "@StoreID, " _
			 & "@DisplayPosition)"

			' Create connection object.
			scConnection = New SqlConnection(Settings.RmsConnectionString)

			' Using disposes the connection even when Open or a command throws, so a failed insert
			' still releases it.
			Using scConnection
				' Open connection.
				scConnection.Open()

				' Create command object.
				scCommand = New SqlCommand(strQuery, scConnection)
				' The INSERT command is disposed before the identity query runs, but the
				' connection stays open; that matters because @@Identity is tracked per session
				' and must be read on the same one.
				Using scCommand
					' Prepare command.
					scCommand.CommandTimeout = 15

					' Add parameters for all table values.
					scCommand.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName
					' No size is given, so SqlClient sizes each NVarChar parameter from the string
					' assigned to it.
					scCommand.Parameters.Add("@FieldName", SqlDbType.NVarChar).Value = strFieldName
					scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
					scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
					' Only the debit and credit accounts are checked for Nothing and stored as
					' NULL in that case; the other strings are assigned exactly as passed.
					If strDebitAccount Is Nothing Then
						scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = strDebitAccount
					End If
					' An empty string is not Nothing, so it is stored as an empty string rather
					' than NULL.
					If strCreditAccount Is Nothing Then
						scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = strCreditAccount
					End If
					' Integer arguments have no null path, so StoreID and DisplayPosition are
					' always written as numbers, 0 included.
					scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					scCommand.Parameters.Add("@DisplayPosition", SqlDbType.Int).Value = intDisplayPosition

					' Execute query.
					scCommand.ExecuteNonQuery()
				End Using
				' Create command object to retrieve identity value.
				scIdCommand = New SqlCommand("SELECT @@Identity", scConnection)
				' @@Identity is the last identity value generated in this session and comes back
				' as a decimal, which CInt narrows to Integer; if none was generated it is NULL,
				' and CInt of DBNull throws, which is reported below as an insert error.
				Using scIdCommand
					' Prepare command.
					scIdCommand.CommandTimeout = 15

					' Execute query to retrieve identity value.
					Insert = CInt(scIdCommand.ExecuteScalar)
				End Using

				' Ensure connection is closed.
				scConnection.Close()
			End Using
		Catch exError As System.Threading.ThreadAbortException
			' Passed on unwrapped so the general handler below does not turn a thread abort into
			' an ApplicationException.
			Throw
		Catch exError As Exception
			' Re-throw error as ApplicationException.
			Throw New ApplicationException("clsDbAccounting.Insert: Error inserting record to table ""Accounting"": " & exError.Message, exError)
		End Try
	End Function


	'---------------------------------------------------------------------------------------
	' Procedure : Insert
	'---------------------------------------------------------------------------------------
	Friend Shared Sub Insert(ByVal intID As Integer, ByVal strTableName As String, ByVal strFieldName As String, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal strDebitAccount As String, ByVal strCreditAccount As String, ByVal intStoreID As Integer, ByVal intDisplayPosition As Integer)
		' Writes a caller-chosen ID instead of letting the server assign one, so there is no
		' identity read and nothing to return; the connection is opened and disposed here.
		Dim strQuery As String			' SQL Insert query string.
		Dim scConnection As SqlConnection		' SQL connection object.
		Dim scCommand As SqlCommand		' SQL command object.

		Try
			' Build query string.
			strQuery = "INSERT INTO [Accounting] " _
			 & "([ID], " _
			 & "[TableName], " _
			 & "[FieldName], " _
			 & "[DetailID], " _
			 & "[Description], " _
			 & "[DebitAccount], " _
			 & "[CreditAccount], " _
			 & "[StoreID], " _
			 & "[DisplayPosition]) " _
			 & "VALUES " _
			 & "(@ID, " _
			 & "@TableName, " _
			 & "@FieldName, " _
			 & "@DetailID, " _
			 & "@Description, " _
			 & "@DebitAccount, " _
			 & "@CreditAccount, " _
			 & "@StoreID, " _
			 & "@DisplayPosition)"

			' Create connection object.
			scConnection = New SqlConnection(Settings.RmsConnectionString)

			' Owns the connection just as the returning overload does: opened here and disposed at
			' End Using whether or not the insert succeeds.
			Using scConnection
				' Open connection.
				scConnection.Open()

				' Create command object.
				scCommand = New SqlCommand(strQuery, scConnection)
				' Parameters are bound by name, so the order of the Add calls does not have to
				' follow the column list in the query.
				Using scCommand
					' Prepare command.
					scCommand.CommandTimeout = 15

					' Add parameters for all table values.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName
					scCommand.Parameters.Add("@FieldName", SqlDbType.NVarChar).Value = strFieldName
					scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
					scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
					' Nothing for either account becomes NULL, the same rule every overload in
					' this class applies.
					If strDebitAccount Is Nothing Then
						scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = strDebitAccount
					End If
					If strCreditAccount Is Nothing Then
						scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = strCreditAccount
					End If
					scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					scCommand.Parameters.Add("@DisplayPosition", SqlDbType.Int).Value = intDisplayPosition

					' Execute query.
					scCommand.ExecuteNonQuery()
				End Using

				' Ensure connection is closed.
				scConnection.Close()
			End Using
		Catch exError As System.Threading.ThreadAbortException
			' Kept separate from the general handler so an abort is not wrapped.
			Throw
		Catch exError As Exception
			' Re-throw error as ApplicationException.
			Throw New ApplicationException("clsDbAccounting.Insert: Error inserting record to table ""Accounting"": " & exError.Message, exError)
		End Try
	End Sub


	'---------------------------------------------------------------------------------------
	' Procedure : Insert
	'---------------------------------------------------------------------------------------
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal strTableName As String, ByVal strFieldName As String, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal strDebitAccount As String, ByVal strCreditAccount As String, ByVal intStoreID As Integer, ByVal intDisplayPosition As Integer) As Integer
		' Same server-keyed insert, but on a connection the caller supplies; it must already be
		' open, and it is left open so the caller can run further statements in the same session.
		Dim strQuery As String			' SQL Insert query string.
		Dim scCommand As SqlCommand		' SQL command object.
		' The identity read shares the caller's connection and follows the insert directly, so it
		' reports the key this INSERT generated.
		Dim scIdCommand As SqlCommand	' SQL command object to retrieve identity value.

		Try
			' Build query string.
			strQuery = "INSERT INTO [Accounting] " _
			 & "([TableName], " _
			 & "[FieldName], " _
			 & "[DetailID], " _
			 & "[Description], " _
			 & "[DebitAccount], " _
			 & "[CreditAccount], " _
			 & "[StoreID], " _
			 & "[DisplayPosition]) " _
			 & "VALUES " _
			 & "(@TableName, " _
			 & "@FieldName, " _
			 & "@DetailID, " _
			 & "@Description, " _
			 & "@DebitAccount, " _
			 & "@CreditAccount, " _
			 & "@StoreID, " _
			 & "@DisplayPosition)"

			' Create command object.
			scCommand = New SqlCommand(strQuery, scConnection)
			' Only the commands are disposed here; the connection stays with the caller.
			Using scCommand
				' Prepare command.
				scCommand.CommandTimeout = 15

				' Add parameters for all table values.
				scCommand.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName
				scCommand.Parameters.Add("@FieldName", SqlDbType.NVarChar).Value = strFieldName
				scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
				scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				' Same null rule for the accounts: Nothing is stored as NULL.
				If strDebitAccount Is Nothing Then
					scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = strDebitAccount
				End If
				If strCreditAccount Is Nothing Then
					scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = strCreditAccount
				End If
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@DisplayPosition", SqlDbType.Int).Value = intDisplayPosition

				' Execute query.
				scCommand.ExecuteNonQuery()
			End Using
			' Create command object to retrieve identity value.
			scIdCommand = New SqlCommand("SELECT @@Identity", scConnection)
			' For example, if the new row gets key 1042, ExecuteScalar returns 1042 as a decimal
			' and CInt returns it as the Integer 1042.
			Using scIdCommand
				' Prepare command.
				scIdCommand.CommandTimeout = 15

				' Execute query to retrieve identity value.
				Insert = CInt(scIdCommand.ExecuteScalar)
			End Using
		Catch exError As System.Threading.ThreadAbortException
			' An abort propagates as is; every other failure is wrapped below.
			Throw
		Catch exError As Exception
			' Re-throw error as ApplicationException.
			Throw New ApplicationException("clsDbAccounting.Insert: Error inserting record to table ""Accounting"": " & exError.Message, exError)
		End Try
	End Function


	'---------------------------------------------------------------------------------------
	' Procedure : Insert
	'---------------------------------------------------------------------------------------
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strTableName As String, ByVal strFieldName As String, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal strDebitAccount As String, ByVal strCreditAccount As String, ByVal intStoreID As Integer, ByVal intDisplayPosition As Integer)
		' Caller-keyed insert on a caller-owned open connection; no identity query is needed
		' because the key is the intID passed in.
		Dim strQuery As String			' SQL Insert query string.
		Dim scCommand As SqlCommand		' SQL command object.

		Try
			' Build query string.
			strQuery = "INSERT INTO [Accounting] " _
			 & "([ID], " _
			 & "[TableName], " _
			 & "[FieldName], " _
			 & "[DetailID], " _
			 & "[Description], " _
			 & "[DebitAccount], " _
			 & "[CreditAccount], " _
			 & "[StoreID], " _
			 & "[DisplayPosition]) " _
			 & "VALUES " _
			 & "(@ID, " _
			 & "@TableName, " _
			 & "@FieldName, " _
			 & "@DetailID, " _
			 & "@Description, " _
			 & "@DebitAccount, " _
			 & "@CreditAccount, " _
			 & "@StoreID, " _
			 & "@DisplayPosition)"

			' Create command object.
			scCommand = New SqlCommand(strQuery, scConnection)
			' The caller's connection outlives this command, so a failure here leaves it open for
			' the caller to clean up or reuse.
			Using scCommand
				' Prepare command.
				scCommand.CommandTimeout = 15

				' Add parameters for all table values.
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName
				scCommand.Parameters.Add("@FieldName", SqlDbType.NVarChar).Value = strFieldName
				scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
				scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				' Nothing for an account is stored as NULL, as in the other inserts.
				If strDebitAccount Is Nothing Then
					scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = strDebitAccount
				End If
				If strCreditAccount Is Nothing Then
					scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = strCreditAccount
				End If
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@DisplayPosition", SqlDbType.Int).Value = intDisplayPosition

				' Execute query.
				scCommand.ExecuteNonQuery()
			End Using
		Catch exError As System.Threading.ThreadAbortException
			' Aborts are rethrown without wrapping.
			Throw
		Catch exError As Exception
			' Re-throw error as ApplicationException.
			Throw New ApplicationException("clsDbAccounting.Insert: Error inserting record to table ""Accounting"": " & exError.Message, exError)
		End Try
	End Sub


	'---------------------------------------------------------------------------------------
	' Procedure : Insert
	'---------------------------------------------------------------------------------------
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strTableName As String, ByVal strFieldName As String, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal strDebitAccount As String, ByVal strCreditAccount As String, ByVal intStoreID As Integer, ByVal intDisplayPosition As Integer) As Integer
		' Server-keyed insert inside the caller's transaction; the caller decides whether to
		' commit or roll back, and a rollback removes the row even though its ID was already
		' returned.
		Dim strQuery As String			' SQL Insert query string.
		Dim scCommand As SqlCommand		' SQL command object.
		Dim scIdCommand As SqlCommand	' SQL command object to retrieve identity value.

		' Both commands below are created with stTransaction because SqlClient refuses to run a
		' command on a connection with a pending local transaction unless the command carries that
		' transaction.
		Try
			' Build query string.
			strQuery = "INSERT INTO [Accounting] " _
			 & "([TableName], " _
			 & "[FieldName], " _
			 & "[DetailID], " _
			 & "[Description], " _
			 & "[DebitAccount], " _
			 & "[CreditAccount], " _
			 & "[StoreID], " _
			 & "[DisplayPosition]) " _
			 & "VALUES " _
			 & "(@TableName, " _
			 & "@FieldName, " _
			 & "@DetailID, " _
			 & "@Description, " _
			 & "@DebitAccount, " _
			 & "@CreditAccount, " _
			 & "@StoreID, " _
			 & "@DisplayPosition)"

			' Create command object.
			scCommand = New SqlCommand(strQuery, scConnection, stTransaction)
			' Timeout and parameters match the non-transactional overloads; only the transaction
			' binding differs.
			Using scCommand
				' Prepare command.
				scCommand.CommandTimeout = 15

				' Add parameters for all table values.
				scCommand.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName
				scCommand.Parameters.Add("@FieldName", SqlDbType.NVarChar).Value = strFieldName
				scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
				scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				' Same mapping: a Nothing account is stored as NULL.
				If strDebitAccount Is Nothing Then
					scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = strDebitAccount
				End If
				If strCreditAccount Is Nothing Then
					scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = strCreditAccount
				End If
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@DisplayPosition", SqlDbType.Int).Value = intDisplayPosition

				' Execute query.
				scCommand.ExecuteNonQuery()
			End Using
			' Create command object to retrieve identity value.
			scIdCommand = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
			' Running inside the same transaction, the identity read sees the row this session
			' just inserted, even before the transaction commits.
			Using scIdCommand
				' Prepare command.
				scIdCommand.CommandTimeout = 15

				' Execute query to retrieve identity value.
				Insert = CInt(scIdCommand.ExecuteScalar)
			End Using
		Catch exError As System.Threading.ThreadAbortException
			' Aborts pass through; other errors are wrapped and the caller's transaction is left
			' for the caller to roll back.
			Throw
		Catch exError As Exception
			' Re-throw error as ApplicationException.
			Throw New ApplicationException("clsDbAccounting.Insert: Error inserting record to table ""Accounting"": " & exError.Message, exError)
		End Try
	End Function


	'---------------------------------------------------------------------------------------
	' Procedure : Insert
	'---------------------------------------------------------------------------------------
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal strTableName As String, ByVal strFieldName As String, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal strDebitAccount As String, ByVal strCreditAccount As String, ByVal intStoreID As Integer, ByVal intDisplayPosition As Integer)
		' Caller-keyed insert inside the caller's transaction; commit and rollback stay with the
		' caller, and nothing is returned because the key is already known.
		Dim strQuery As String			' SQL Insert query string.
		Dim scCommand As SqlCommand		' SQL command object.

		Try
			' Build query string.
			strQuery = "INSERT INTO [Accounting] " _
			 & "([ID], " _
			 & "[TableName], " _
			 & "[FieldName], " _
			 & "[DetailID], " _
			 & "[Description], " _
			 & "[DebitAccount], " _
			 & "[CreditAccount], " _
			 & "[StoreID], " _
			 & "[DisplayPosition]) " _
			 & "VALUES " _
			 & "(@ID, " _
			 & "@TableName, " _
			 & "@FieldName, " _
			 & "@DetailID, " _
			 & "@Description, " _
			 & "@DebitAccount, " _
			 & "@CreditAccount, " _
			 & "@StoreID, " _
			 & "@DisplayPosition)"

			' Create command object.
			scCommand = New SqlCommand(strQuery, scConnection, stTransaction)
			' The command carries stTransaction from its constructor, which lets it run while the
			' caller's transaction is pending.
			Using scCommand
				' Prepare command.
				scCommand.CommandTimeout = 15

				' Add parameters for all table values.
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName
				scCommand.Parameters.Add("@FieldName", SqlDbType.NVarChar).Value = strFieldName
				scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
				scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				' Nothing for an account becomes NULL here too.
				If strDebitAccount Is Nothing Then
					scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = strDebitAccount
				End If
				If strCreditAccount Is Nothing Then
					scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = strCreditAccount
				End If
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@DisplayPosition", SqlDbType.Int).Value = intDisplayPosition

				' Execute query.
				scCommand.ExecuteNonQuery()
			End Using
		Catch exError As System.Threading.ThreadAbortException
			Throw
		Catch exError As Exception
			' Re-throw error as ApplicationException.
			Throw New ApplicationException("clsDbAccounting.Insert: Error inserting record to table ""Accounting"": " & exError.Message, exError)
		End Try
	End Sub


	'---------------------------------------------------------------------------------------
	' Procedure : Update
	'---------------------------------------------------------------------------------------
	Friend Shared Sub Update(ByVal intID As Integer, ByVal strTableName As String, ByVal strFieldName As String, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal strDebitAccount As String, ByVal strCreditAccount As String, ByVal intStoreID As Integer, ByVal intDisplayPosition As Integer)
		' Overwrites every column of the row whose ID equals intID, on a connection opened here;
		' an intID that matches no row updates nothing and raises no error, because the
		' affected-row count from ExecuteNonQuery is ignored.
		Dim strQuery As String			' SQL update query string.
		Dim scConnection As SqlConnection		' SQL connection object.
		Dim scCommand As SqlCommand		' SQL command object.

		Try
			' Build query string.
			strQuery = "UPDATE [Accounting] SET " _
			 & "[TableName] = @TableName, " _
			 & "[FieldName] = @FieldName, " _
			 & "[DetailID] = @DetailID, " _
			 & "[Description] = @Description, " _
			 & "[DebitAccount] = @DebitAccount, " _
			 & "[CreditAccount] = @CreditAccount, " _
			 & "[StoreID] = @StoreID, " _
			 & "[DisplayPosition] = @DisplayPosition " _
			 & "WHERE [ID] = @ID"

			' Create connection object.
			scConnection = New SqlConnection(Settings.RmsConnectionString)

			Using scConnection
				' Open connection.
				scConnection.Open()

				' Create command object.
				scCommand = New SqlCommand(strQuery, scConnection)
				' Parameters mirror the full-column Insert; @ID is used only in the WHERE clause,
				' so the key itself is never changed.
				Using scCommand
					' Prepare command.
					scCommand.CommandTimeout = 15

					' Add parameters for all table values.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					scCommand.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName
					scCommand.Parameters.Add("@FieldName", SqlDbType.NVarChar).Value = strFieldName
					scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
					scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
					' Every column is overwritten, so passing Nothing for an account clears it to
					' NULL; to keep a stored value the caller must pass it back in.
					If strDebitAccount Is Nothing Then
						scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = strDebitAccount
					End If
					If strCreditAccount Is Nothing Then
						scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = strCreditAccount
					End If
					scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					scCommand.Parameters.Add("@DisplayPosition", SqlDbType.Int).Value = intDisplayPosition

					' Execute query.
					scCommand.ExecuteNonQuery()
				End Using

				' Ensure connection is closed.
				scConnection.Close()
			End Using
		Catch exError As System.Threading.ThreadAbortException
			' Aborts are rethrown unchanged; everything else becomes ApplicationException with the
			' update message.
			Throw
		Catch exError As Exception
			' Re-throw error as ApplicationException.
			Throw New ApplicationException("clsDbAccounting.Update: Error updating record in table ""Accounting"": " & exError.Message, exError)
		End Try
	End Sub


	'---------------------------------------------------------------------------------------
	' Procedure : Update
	'---------------------------------------------------------------------------------------
	Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
		' Partial update: only the columns named by the caller's parameters change, on a
		' connection opened here, and all other columns keep their stored values.
		Dim lstSetFields As New List(Of String)		' Fields for SET clause of SQL query.
		Dim strQuery As String		' SQL update query string.
		Dim pParam As SqlParameter	' Parameter object.
		Dim scConnection As SqlConnection ' SQL connection.
		Dim scCommand As SqlCommand ' SQL command object.

		' With no parameters the loop adds nothing, the SET clause is empty and the server rejects
		' the statement, which surfaces as ApplicationException, so callers must supply at least
		' one parameter.
		Try
			' Add set field for each parameter.
			For Each pParam In aspParams
				' Each name must start with '@' because it serves both as the placeholder and,
				' with the '@' removed, as the column name.
				If Not pParam.ParameterName.StartsWith("@") Then
					' This is thrown inside the Try, so it reaches the caller wrapped in the outer
					' ApplicationException, with this text inside its message.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
				End If
				' TrimStart removes every leading '@'; for example, parameters @Description and
				' @StoreID give UPDATE [Accounting] SET [Description] = @Description, [StoreID] =
				' @StoreID WHERE [ID] = @ID.
				lstSetFields.Add("[" & pParam.ParameterName.TrimStart("@"c) & "] = " & pParam.ParameterName)
			Next pParam

			' Build query string.
			strQuery = "UPDATE [Accounting] SET " & String.Join(", ", lstSetFields.ToArray) & " WHERE [ID] = @ID"

			' Create connection object.
			scConnection = New SqlConnection(Settings.RmsConnectionString)

			' The connection is disposed at End Using even if the update fails.
			Using scConnection
				' Open connection.
				scConnection.Open()

				' Create command object.
				scCommand = New SqlCommand(strQuery, scConnection)
				' The caller's own SqlParameter objects are added to this command, with whatever
				' type, size and value the caller set on them; @ID is added first and supplied by
				' intID.
				Using scCommand
					' Prepare command.
					scCommand.CommandTimeout = 15

					' Add parameter for ID.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID

					' Add parameter for each field to update.
					scCommand.Parameters.AddRange(aspParams)

					' Execute query.
					scCommand.ExecuteNonQuery()
				End Using

				' Ensure connection is closed.
				scConnection.Close()
			End Using
		Catch exError As System.Threading.ThreadAbortException
			' An abort passes through without wrapping.
			Throw
		Catch exError As Exception
			' Re-throw error as ApplicationException.
			Throw New ApplicationException("clsDbAccounting.Update: Error updating record in table ""Accounting"": " & exError.Message, exError)
		End Try
	End Sub


	'---------------------------------------------------------------------------------------
	' Procedure : Update
	'---------------------------------------------------------------------------------------
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strTableName As String, ByVal strFieldName As String, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal strDebitAccount As String, ByVal strCreditAccount As String, ByVal intStoreID As Integer, ByVal intDisplayPosition As Integer)
		' Full-column update on a caller-owned open connection; the command carries no
		' transaction, so it suits a connection with no pending local transaction.
		Dim strQuery As String			' SQL update query string.
		Dim scCommand As SqlCommand		' SQL command object.

		Try
			' Build query string.
			strQuery = "UPDATE [Accounting] SET " _
			 & "[TableName] = @TableName, " _
			 & "[FieldName] = @FieldName, " _
			 & "[DetailID] = @DetailID, " _
			 & "[Description] = @Description, " _
			 & "[DebitAccount] = @DebitAccount, " _
			 & "[CreditAccount] = @CreditAccount, " _
			 & "[StoreID] = @StoreID, " _
			 & "[DisplayPosition] = @DisplayPosition " _
			 & "WHERE [ID] = @ID"

			' Create command object.
			scCommand = New SqlCommand(strQuery, scConnection)
			' The command is disposed here; the connection is not.
			Using scCommand
				' Prepare command.
				scCommand.CommandTimeout = 15

				' Add parameters for all table values.
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@TableName", SqlDbType.NVarChar).Value = strTableName
				scCommand.Parameters.Add("@FieldName", SqlDbType.NVarChar).Value = strFieldName
				scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
				scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				' As in the self-connecting Update, Nothing clears the account column to NULL.
				If strDebitAccount Is Nothing Then
					scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@DebitAccount", SqlDbType.NVarChar).Value = strDebitAccount
				End If
				If strCreditAccount Is Nothing Then
					scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@CreditAccount", SqlDbType.NVarChar).Value = strCreditAccount
				End If
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@DisplayPosition", SqlDbType.Int).Value = intDisplayPosition

				' Execute query.
				scCommand.ExecuteNonQuery()
			End Using
		Catch exError As System.Threading.ThreadAbortException
			' Aborts pass through unwrapped.
			Throw
		Catch exError As Exception
			' Re-throw error as ApplicationException.
			Throw New ApplicationException("clsDbAccounting.Update: Error updating record in table ""Accounting"": " & exError.Message, exError)
		End Try
	End Sub


	'---------------------------------------------------------------------------------------
	' Procedure : Update
	'---------------------------------------------------------------------------------------
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
		' Partial update on a caller-owned open connection; it builds the SET list from parameter
		' names exactly as the self-connecting ParamArray overload does.
		Dim lstSetFields As New List(Of String)		' Fields for SET clause of SQL query.
		Dim strQuery As String		' SQL update query string.
		Dim pParam As SqlParameter	' Parameter object.
		Dim scCommand As SqlCommand ' SQL command object.

		Try
			' Add set field for each parameter.
			For Each pParam In aspParams
				' A name without '@' stops the update before any SQL runs, and the message is
				' wrapped by the outer handler.
				If Not pParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
				End If
				' For example, '@DisplayPosition' yields '[DisplayPosition] = @DisplayPosition'.
				lstSetFields.Add("[" & pParam.ParameterName.TrimStart("@"c) & "] = " & pParam.ParameterName)
			Next pParam

			' Build query string.
			strQuery = "UPDATE [Accounting] SET " & String.Join(", ", lstSetFields.ToArray) & " WHERE [ID] = @ID"

			' Create command object.
			scCommand = New SqlCommand(strQuery, scConnection)
			' The caller's parameters are added after @ID and bound by name, so the order of
			' aspParams does not matter.
			Using scCommand
				' Prepare command.
				scCommand.CommandTimeout = 15

				' Add parameter for ID.
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID

				' Add parameter for each field to update.
				scCommand.Parameters.AddRange(aspParams)

				' Execute query.
				scCommand.ExecuteNonQuery()
			End Using
		Catch exError As System.Threading.ThreadAbortException
			' Aborts are rethrown as is; other errors are wrapped, and the caller's connection
			' stays open.
			Throw
		Catch exError As Exception
			' Re-throw error as ApplicationException.
			Throw New ApplicationException("clsDbAccounting.Update: Error updating record in table ""Accounting"": " & exError.Message, exError)
		End Try
	End Sub

#End Region

End Class
