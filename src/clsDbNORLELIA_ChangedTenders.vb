' Writes rows to and reads from the SQL Server table NORLELIA_ChangedTenders through shared
' methods, so no instance is ever created. Each Insert and Update comes in three forms: one opens
' and closes its own connection from Settings.RmsConnectionString, one runs on an open connection
' the caller supplies, and one also enlists in the caller's SqlTransaction. Update further offers
' ParamArray forms that build the SET list from the parameter names given, so only those columns
' change. GetDataRow reads the table into the typed table clsDtNORLELIA_ChangedTenders and hands
' back the first row. Every method rethrows a thread abort unchanged and wraps any other failure
' in an ApplicationException naming the method and table.
Partial Friend NotInheritable Class clsDbNORLELIA_ChangedTenders

#Region "Insert"

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Insert a record to table "NORLELIA_ChangedTenders"
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Friend Shared Sub Insert( _
			ByVal intID As Integer, _
			ByVal intBatchNumber As Integer?, _
			ByVal intTransactionNo As Integer?, _
			ByVal intTenderId As Integer?, _
			ByVal strDescription As String, _
			ByVal decAmount As Decimal?, _
			ByVal shtUpdated As Int16? _
		)

		' Opens its own connection and closes it after the one statement, so the insert commits on
		' its own and cannot join any transaction the caller holds.
		Try ' Insert record
			' The caller supplies ID and nothing generates it here, so the caller must pick the
			' value; if the table rejects a repeated ID, the SqlException comes back wrapped by
			' the Catch below.
			Const strSql As String = "INSERT INTO [NORLELIA_ChangedTenders] ([ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated]) VALUES (@ID, @BatchNumber, @TransactionNo, @TenderId, @Description, @Amount, @Updated)"

			' The Using block disposes the connection even when the insert throws, so a failed
			' call does not leave a connection open.
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					' A statement running longer than this raises a SqlException, which the Catch
					' below wraps like any other database error.
					scCommand.CommandTimeout = 15 ' in seconds

					' ID is a plain Integer, so unlike the other columns it has no NULL branch and
					' is always sent.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' Nothing is mapped to DBNull.Value because SqlClient treats a parameter whose
					' Value is Nothing as not supplied and fails the statement; for example,
					' intBatchNumber = Nothing stores NULL in BatchNumber, while 7 stores 7.
					If Not intBatchNumber.HasValue Then
						scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
					End If
					If Not intTransactionNo.HasValue Then
						scCommand.Parameters.Add("@TransactionNo", SqlDbType.Int).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@TransactionNo", SqlDbType.Int).Value = intTransactionNo
					End If
					If Not intTenderId.HasValue Then
						scCommand.Parameters.Add("@TenderId", SqlDbType.Int).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@TenderId", SqlDbType.Int).Value = intTenderId
					End If
					' Only Nothing becomes NULL; a zero-length string is not Nothing and is stored
					' as an empty value.
					If strDescription Is Nothing Then
						scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = DBNull.Value
					Else
						' No size is given for NVarChar, so SqlClient sizes the parameter from the
						' length of the string passed.
						scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
					End If
					If Not decAmount.HasValue Then
						' Decimal values go to the SQL money type, which keeps four digits after
						' the decimal point.
						scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
					End If
					If Not shtUpdated.HasValue Then
						scCommand.Parameters.Add("@Updated", SqlDbType.SmallInt).Value = DBNull.Value
					Else
						' SmallInt matches Int16, so every value of shtUpdated, from -32768 to
						' 32767, fits the column.
						scCommand.Parameters.Add("@Updated", SqlDbType.SmallInt).Value = shtUpdated
					End If
					' The count of affected rows is not checked, so the call returns normally
					' whenever the statement runs without error.
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			' A thread abort is rethrown as it is, so it is not wrapped into an
			' ApplicationException by the general Catch below.
			Throw
		Catch ex As Exception
			' Any other error is wrapped with the method and table in its message, and the
			' original exception is kept as InnerException for callers that need the SQL error
			' details.
			Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.Insert: Error inserting record to table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
		End Try

	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Insert a record to table "NORLELIA_ChangedTenders"
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Friend Shared Sub Insert( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal intID As Integer, _
			ByVal intBatchNumber As Integer?, _
			ByVal intTransactionNo As Integer?, _
			ByVal intTenderId As Integer?, _
			ByVal strDescription As String, _
			ByVal decAmount As Decimal?, _
			ByVal shtUpdated As Int16? _
		)

		' Runs on the connection the caller passes, which must already be open; this method
		' neither opens nor closes it, so the caller can send several statements over one
		' connection.
		Try ' Insert record
			Const strSql As String = "INSERT INTO [NORLELIA_ChangedTenders] ([ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated]) VALUES (@ID, @BatchNumber, @TransactionNo, @TenderId, @Description, @Amount, @Updated)"

			' No transaction is set on this command, so if the caller's connection has a pending
			' local transaction SqlClient refuses to run it; the overload that takes stTransaction
			' covers that case.
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15 ' in seconds

				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				If Not intBatchNumber.HasValue Then
					scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				End If
				If Not intTransactionNo.HasValue Then
					scCommand.Parameters.Add("@TransactionNo", SqlDbType.Int).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@TransactionNo", SqlDbType.Int).Value = intTransactionNo
				End If
				If Not intTenderId.HasValue Then
					scCommand.Parameters.Add("@TenderId", SqlDbType.Int).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@TenderId", SqlDbType.Int).Value = intTenderId
				End If
				If strDescription Is Nothing Then
					scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				End If
				If Not decAmount.HasValue Then
					scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
				End If
				If Not shtUpdated.HasValue Then
					scCommand.Parameters.Add("@Updated", SqlDbType.SmallInt).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Updated", SqlDbType.SmallInt).Value = shtUpdated
				End If
				scCommand.ExecuteNonQuery()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' A connection passed in closed or Nothing fails inside the Try, so it too arrives as
			' an ApplicationException with the original as InnerException.
			Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.Insert: Error inserting record to table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
		End Try

	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Insert a record to table "NORLELIA_ChangedTenders"
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Friend Shared Sub Insert( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal intID As Integer, _
			ByVal intBatchNumber As Integer?, _
			ByVal intTransactionNo As Integer?, _
			ByVal intTenderId As Integer?, _
			ByVal strDescription As String, _
			ByVal decAmount As Decimal?, _
			ByVal shtUpdated As Int16? _
		)

		' Runs inside the caller's transaction; commit and rollback stay with the caller, and a
		' failure here only throws and does not roll anything back.
		Try ' Insert record
			Const strSql As String = "INSERT INTO [NORLELIA_ChangedTenders] ([ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated]) VALUES (@ID, @BatchNumber, @TransactionNo, @TenderId, @Description, @Amount, @Updated)"

			' SqlClient requires stTransaction to belong to scConnection and throws otherwise;
			' that error is wrapped by the Catch like any other.
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15 ' in seconds

				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				If Not intBatchNumber.HasValue Then
					scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				End If
				If Not intTransactionNo.HasValue Then
					scCommand.Parameters.Add("@TransactionNo", SqlDbType.Int).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@TransactionNo", SqlDbType.Int).Value = intTransactionNo
				End If
				If Not intTenderId.HasValue Then
					scCommand.Parameters.Add("@TenderId", SqlDbType.Int).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@TenderId", SqlDbType.Int).Value = intTenderId
				End If
				If strDescription Is Nothing Then
					scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				End If
				If Not decAmount.HasValue Then
					scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
				End If
				If Not shtUpdated.HasValue Then
					scCommand.Parameters.Add("@Updated", SqlDbType.SmallInt).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Updated", SqlDbType.SmallInt).Value = shtUpdated
				End If
				scCommand.ExecuteNonQuery()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.Insert: Error inserting record to table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
		End Try

	End Sub

#End Region ' Insert

#Region "Update"

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Update a record in table "NORLELIA_ChangedTenders"
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Friend Shared Sub Update( _
			ByVal intID As Integer, _
			ByVal intBatchNumber As Integer?, _
			ByVal intTransactionNo As Integer?, _
			ByVal intTenderId As Integer?, _
			ByVal strDescription As String, _
			ByVal decAmount As Decimal?, _
			ByVal shtUpdated As Int16? _
		)

		' Writes every column from the arguments, so an argument of Nothing sets its column to
		' NULL instead of leaving it unchanged; use the ParamArray overload to change only some
		' columns.
		Try ' update record
			' The row is found by ID and ID is set to the same value, so it cannot be changed
			' here; if no row has that ID the statement affects zero rows without raising an
			' error.
			Const strSql As String = "UPDATE [NORLELIA_ChangedTenders] SET [ID] = @ID, [BatchNumber] = @BatchNumber, [TransactionNo] = @TransactionNo, [TenderId] = @TenderId, [Description] = @Description, [Amount] = @Amount, [Updated] = @Updated WHERE [ID] = @ID"
			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15 ' in seconds

					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					If Not intBatchNumber.HasValue Then
						scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
					End If
					If Not intTransactionNo.HasValue Then
						scCommand.Parameters.Add("@TransactionNo", SqlDbType.Int).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@TransactionNo", SqlDbType.Int).Value = intTransactionNo
					End If
					If Not intTenderId.HasValue Then
						scCommand.Parameters.Add("@TenderId", SqlDbType.Int).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@TenderId", SqlDbType.Int).Value = intTenderId
					End If
					If strDescription Is Nothing Then
						scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
					End If
					If Not decAmount.HasValue Then
						scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
					End If
					If Not shtUpdated.HasValue Then
						scCommand.Parameters.Add("@Updated", SqlDbType.SmallInt).Value = DBNull.Value
					Else
						scCommand.Parameters.Add("@Updated", SqlDbType.SmallInt).Value = shtUpdated
					End If
					' The affected-row count is ignored, so an update that matched no row returns
					' the same way as one that did.
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.Update: Error updating record in table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
		End Try

	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Update a record in table "NORLELIA_ChangedTenders"
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Friend Shared Sub Update( _
			ByVal ParamArray aspParams() As SqlClient.SqlParameter _
		)

		' Builds the SET list from the parameters passed, so only the named columns change; the
		' caller sets each parameter's type and value, including DBNull.Value for NULL.
		Try ' update record
			Dim lstrColumns As New Generic.List(Of String)
			For Each spParam As SqlClient.SqlParameter In aspParams
				' This exception is thrown inside the Try, so it is caught by the general Catch
				' and reaches the caller wrapped in a second ApplicationException.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The part of the name after the '@' is used as the column name; for example,
				' "@Amount" becomes "[Amount] = @Amount". TrimStart strips every leading '@', so
				' "@@Amount" becomes "[Amount] = @@Amount".
				lstrColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next ' spParam
			' The WHERE clause is added only when the list holds exactly "[ID] = @ID". The check
			' is an exact, case-sensitive string match, so a parameter named "@id" adds no WHERE,
			' and without it the update applies to every row. Example: @ID = 5 and @Amount = 10
			' give "UPDATE [NORLELIA_ChangedTenders] SET [ID] = @ID, [Amount] = @Amount WHERE [ID]
			' = @ID". With no parameters the SET list is empty, so the server rejects the
			' statement.
			Dim strSql As String = "UPDATE [NORLELIA_ChangedTenders] SET " & String.Join(", ", lstrColumns.ToArray) & If(lstrColumns.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15 ' in seconds
					' The caller's own parameter objects are added as they are, so the names,
					' types and values in them are what the server receives.
					scCommand.Parameters.AddRange(aspParams)
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.Update: Error updating record in table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
		End Try

	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Update a record in table "NORLELIA_ChangedTenders"
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Friend Shared Sub Update( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal intID As Integer, _
			ByVal intBatchNumber As Integer?, _
			ByVal intTransactionNo As Integer?, _
			ByVal intTenderId As Integer?, _
			ByVal strDescription As String, _
			ByVal decAmount As Decimal?, _
			ByVal shtUpdated As Int16? _
		)

		' Same full-row update as the first form, but on the caller's open connection, which this
		' method leaves open.
		Try ' update record
			Const strSql As String = "UPDATE [NORLELIA_ChangedTenders] SET [ID] = @ID, [BatchNumber] = @BatchNumber, [TransactionNo] = @TransactionNo, [TenderId] = @TenderId, [Description] = @Description, [Amount] = @Amount, [Updated] = @Updated WHERE [ID] = @ID"
			' No transaction is attached, so this form fails on a connection with a pending local
			' transaction; use the form that takes stTransaction then.
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15 ' in seconds

				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				If Not intBatchNumber.HasValue Then
					scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				End If
				If Not intTransactionNo.HasValue Then
					scCommand.Parameters.Add("@TransactionNo", SqlDbType.Int).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@TransactionNo", SqlDbType.Int).Value = intTransactionNo
				End If
				If Not intTenderId.HasValue Then
					scCommand.Parameters.Add("@TenderId", SqlDbType.Int).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@TenderId", SqlDbType.Int).Value = intTenderId
				End If
				If strDescription Is Nothing Then
					scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				End If
				If Not decAmount.HasValue Then
					scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
				End If
				If Not shtUpdated.HasValue Then
					scCommand.Parameters.Add("@Updated", SqlDbType.SmallInt).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Updated", SqlDbType.SmallInt).Value = shtUpdated
				End If
				scCommand.ExecuteNonQuery()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.Update: Error updating record in table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
		End Try

	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Update a record in table "NORLELIA_ChangedTenders"
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Friend Shared Sub Update( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal ParamArray aspParams() As SqlClient.SqlParameter _
		)

		' The connection comes first because a ParamArray must be the last parameter; the SET list
		' is built the same way as in the form without a connection.
		Try ' update record
			Dim lstrColumns As New Generic.List(Of String)
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstrColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next ' spParam
			' Same exact match on "[ID] = @ID" as the form without a connection: leaving out an
			' @ID parameter updates every row.
			Dim strSql As String = "UPDATE [NORLELIA_ChangedTenders] SET " & String.Join(", ", lstrColumns.ToArray) & If(lstrColumns.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15 ' in seconds
				scCommand.Parameters.AddRange(aspParams)
				scCommand.ExecuteNonQuery()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.Update: Error updating record in table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
		End Try

	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Update a record in table "NORLELIA_ChangedTenders"
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Friend Shared Sub Update( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal intID As Integer, _
			ByVal intBatchNumber As Integer?, _
			ByVal intTransactionNo As Integer?, _
			ByVal intTenderId As Integer?, _
			ByVal strDescription As String, _
			ByVal decAmount As Decimal?, _
			ByVal shtUpdated As Int16? _
		)

		' Full-row update inside the caller's transaction, so it only becomes permanent when the
		' caller commits.
		Try ' update record
			Const strSql As String = "UPDATE [NORLELIA_ChangedTenders] SET [ID] = @ID, [BatchNumber] = @BatchNumber, [TransactionNo] = @TransactionNo, [TenderId] = @TenderId, [Description] = @Description, [Amount] = @Amount, [Updated] = @Updated WHERE [ID] = @ID"
			' stTransaction must belong to scConnection, or SqlClient throws when the command
			' runs.
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15 ' in seconds

				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				If Not intBatchNumber.HasValue Then
					scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				End If
				If Not intTransactionNo.HasValue Then
					scCommand.Parameters.Add("@TransactionNo", SqlDbType.Int).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@TransactionNo", SqlDbType.Int).Value = intTransactionNo
				End If
				If Not intTenderId.HasValue Then
					scCommand.Parameters.Add("@TenderId", SqlDbType.Int).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@TenderId", SqlDbType.Int).Value = intTenderId
				End If
				If strDescription Is Nothing Then
					scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				End If
				If Not decAmount.HasValue Then
					scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
				End If
				If Not shtUpdated.HasValue Then
					scCommand.Parameters.Add("@Updated", SqlDbType.SmallInt).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@Updated", SqlDbType.SmallInt).Value = shtUpdated
				End If
				scCommand.ExecuteNonQuery()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.Update: Error updating record in table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
		End Try

	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Update a record in table "NORLELIA_ChangedTenders"
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Friend Shared Sub Update( _
			ByVal scConnection As SqlClient.SqlConnection, _
			ByVal stTransaction As SqlClient.SqlTransaction, _
			ByVal ParamArray aspParams() As SqlClient.SqlParameter _
		)

		' Partial update inside the caller's transaction, combining the built SET list with the
		' transaction handling of the overload above.
		Try ' update record
			Dim lstrColumns As New Generic.List(Of String)
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstrColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next ' spParam
			Dim strSql As String = "UPDATE [NORLELIA_ChangedTenders] SET " & String.Join(", ", lstrColumns.ToArray) & If(lstrColumns.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

			' The statement text is built before this point, so an '@' error from the loop is
			' raised before any command exists or the transaction is used.
			Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15 ' in seconds
				scCommand.Parameters.AddRange(aspParams)
				scCommand.ExecuteNonQuery()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.Update: Error updating record in table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
		End Try

	End Sub

#End Region ' Update

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Retrieve data row(s) matching the specified criteria from table "NORLELIA_ChangedTenders"
	''' </summary>
	''' ----------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataRow( _
		) As clsDrNORLELIA_ChangedTenders

		' Stays Nothing when the table has no rows, and that is what the function returns in that
		' case.
		Dim drNORLELIA_ChangedTenders As clsDrNORLELIA_ChangedTenders = Nothing

		Try ' Fill dataset
			' The query has no WHERE or ORDER BY, so the whole table is read and which row comes
			' first is up to the server.
			Const strSql As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

			Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15 ' in seconds
					' The connection is already open, so Fill uses it and leaves it open; it is
					' closed below.
					Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)
						' Filling the typed table rather than a plain DataTable gives rows that
						' can be cast to clsDrNORLELIA_ChangedTenders.
						Using dtNORLELIA_ChangedTenders As New clsDtNORLELIA_ChangedTenders
							daAdapter.Fill(dtNORLELIA_ChangedTenders)
							' Only the first row returned is kept and any others are dropped.
							' DirectCast relies on the typed table producing
							' clsDrNORLELIA_ChangedTenders rows and throws InvalidCastException
							' otherwise.
							If dtNORLELIA_ChangedTenders.Rows.Count > 0 Then drNORLELIA_ChangedTenders = DirectCast(dtNORLELIA_ChangedTenders.Rows(0), clsDrNORLELIA_ChangedTenders)
						End Using
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataRow: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
		End Try

		' Callers get Nothing for an empty table and must test for it before reading any column.
		Return drNORLELIA_ChangedTenders

	End Function

End Class
