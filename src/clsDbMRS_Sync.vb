' Reads and writes rows of the MRS_Sync table: inserts with either a database-assigned or a
' caller-supplied SyncID, updates keyed by SyncID, and reads of a single row into the typed row
' clsDrMRS_Sync. Most operations come in three forms. One opens and closes its own connection from
' modDeclarations.Settings.RmsConnectionString. One runs on an open connection the caller supplies
' and keeps. One also enlists its commands in the caller's transaction. Every method lets
' ThreadAbortException pass through unchanged and wraps any other failure in an
' ApplicationException that names the method and keeps the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbMRS_Sync
	Friend Shared Function Insert(ByVal strMachineName As String, ByVal dtTimestamp As Date, _
		ByVal strOperation As String _
		) As Integer

		Dim intReturnValue As Integer
		Dim strSQL As String

		Try
			strSQL = "INSERT INTO [MRS_Sync] ([MachineName], [Timestamp], [Operation]) VALUES (@MachineName, @Timestamp, @Operation)"
			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				With scConnection
					.Open()

					'add new row
					Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
						With scCommand
							.CommandTimeout = 15
							' strMachineName and strOperation must not be Nothing, because
							' SqlClient treats a parameter whose Value is null as not supplied and
							' the server then rejects the statement. A Date left at its default
							' value lies below the SqlDbType.DateTime range and also fails when
							' the command executes.
							.Parameters.Add("@MachineName", SqlDbType.VarChar).Value = strMachineName
							.Parameters.Add("@Timestamp", SqlDbType.DateTime).Value = dtTimestamp
							.Parameters.Add("@Operation", SqlDbType.VarChar).Value = strOperation
							.ExecuteNonQuery()
						End With
					End Using

					Using scCommand As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)
						With scCommand
							.CommandTimeout = 15
							' @@Identity comes back as a decimal, which CInt converts. If no
							' identity value was generated, the result is DBNull and CInt throws
							' InvalidCastException. A key above Integer.MaxValue throws
							' OverflowException. The handler below wraps both.
							intReturnValue = CInt(.ExecuteScalar)
						End With
					End Using

					' Close is explicit, but the Using block still disposes the connection when an
					' exception skips this line.
					.Close()
				End With
			End Using
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The original exception's message is copied into the new one and the exception itself
			' is kept as InnerException, so callers see both the table name and the database
			' error.
			Throw New ApplicationException("clsDbMRS_Sync.Insert: Error inserting record to table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return intReturnValue
	End Function

	''' <summary>
	''' Inserts a row with a caller-chosen SyncID on a connection of its own. Nothing is read back,
	''' because the caller already knows the key.
	''' </summary>
	Friend Shared Sub Insert(ByVal intSyncID As Integer, ByVal strMachineName As String, _
		ByVal dtTimestamp As Date, ByVal strOperation As String _
		)

		Dim strSQL As String

		Try
			strSQL = "INSERT INTO [MRS_Sync] ([SyncID], [MachineName], [Timestamp], [Operation]) VALUES (@SyncID, @MachineName, @Timestamp, @Operation)"
			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				With scConnection
					.Open()

					'add new row
					Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
						With scCommand
							.CommandTimeout = 15
							.Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID
							.Parameters.Add("@MachineName", SqlDbType.VarChar).Value = strMachineName
							.Parameters.Add("@Timestamp", SqlDbType.DateTime).Value = dtTimestamp
							.Parameters.Add("@Operation", SqlDbType.VarChar).Value = strOperation
							.ExecuteNonQuery()
						End With
					End Using

					.Close()
				End With
			End Using
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.Insert: Error inserting record to table ""MRS_Sync"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Runs the same insert-then-read-key sequence as the first overload, but on the caller's
	''' connection. That connection must already be open, since executing a SqlCommand requires it.
	''' The method leaves it open, and the caller owns and disposes it.
	''' </summary>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal strMachineName As String, _
		ByVal dtTimestamp As Date, ByVal strOperation As String _
		) As Integer

		Dim intReturnValue As Integer
		Dim strSQL As String

		Try
			strSQL = "INSERT INTO [MRS_Sync] ([MachineName], [Timestamp], [Operation]) VALUES (@MachineName, @Timestamp, @Operation)"

			'add new row
			Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
				With scCommand
					.CommandTimeout = 15
					.Parameters.Add("@MachineName", SqlDbType.VarChar).Value = strMachineName
					.Parameters.Add("@Timestamp", SqlDbType.DateTime).Value = dtTimestamp
					.Parameters.Add("@Operation", SqlDbType.VarChar).Value = strOperation
					.ExecuteNonQuery()
				End With
			End Using

			Using scCommand As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)
				With scCommand
					.CommandTimeout = 15
					' The key is read on the same connection as the insert, which is what ties the
					' @@Identity value to this row.
					intReturnValue = CInt(.ExecuteScalar)
				End With
			End Using
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.Insert: Error inserting record to table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return intReturnValue
	End Function

	''' <summary>
	''' Inserts a row with a caller-chosen SyncID on an open connection that the caller supplies and
	''' keeps.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intSyncID As Integer, _
		ByVal strMachineName As String, ByVal dtTimestamp As Date, ByVal strOperation As String _
		)

		Dim strSQL As String

		Try
			strSQL = "INSERT INTO [MRS_Sync] ([SyncID], [MachineName], [Timestamp], [Operation]) VALUES (@SyncID, @MachineName, @Timestamp, @Operation)"

			'add new row
			Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
				With scCommand
					.CommandTimeout = 15
					.Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID
					.Parameters.Add("@MachineName", SqlDbType.VarChar).Value = strMachineName
					.Parameters.Add("@Timestamp", SqlDbType.DateTime).Value = dtTimestamp
					.Parameters.Add("@Operation", SqlDbType.VarChar).Value = strOperation
					.ExecuteNonQuery()
				End With
			End Using
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.Insert: Error inserting record to table ""MRS_Sync"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Both commands in this overload are enlisted in stTransaction, which must belong to
	''' scConnection. While a local transaction is pending, SqlClient rejects any command on that
	''' connection that is not assigned to it. The new row becomes permanent only when the caller
	''' commits.
	''' </summary>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
		ByVal strMachineName As String, ByVal dtTimestamp As Date, ByVal strOperation As String _
		) As Integer

		Dim intReturnValue As Integer
		Dim strSQL As String

		Try
			strSQL = "INSERT INTO [MRS_Sync] ([MachineName], [Timestamp], [Operation]) VALUES (@MachineName, @Timestamp, @Operation)"

			'add new row
			Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				With scCommand
					.CommandTimeout = 15
					.Parameters.Add("@MachineName", SqlDbType.VarChar).Value = strMachineName
					.Parameters.Add("@Timestamp", SqlDbType.DateTime).Value = dtTimestamp
					.Parameters.Add("@Operation", SqlDbType.VarChar).Value = strOperation
					.ExecuteNonQuery()
				End With
			End Using

			' The identity query joins the same transaction as the insert. Without the transaction
			' argument this command would be rejected while the transaction is open.
			Using scCommand As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				With scCommand
					.CommandTimeout = 15
					intReturnValue = CInt(.ExecuteScalar)
				End With
			End Using
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.Insert: Error inserting record to table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return intReturnValue
	End Function

	''' <summary>
	''' Inserts a row with a caller-chosen SyncID inside the caller's transaction. A rollback
	''' removes the row.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
		ByVal intSyncID As Integer, ByVal strMachineName As String, _
		ByVal dtTimestamp As Date, ByVal strOperation As String _
		)

		Dim strSQL As String

		Try
			strSQL = "INSERT INTO [MRS_Sync] ([SyncID], [MachineName], [Timestamp], [Operation]) VALUES (@SyncID, @MachineName, @Timestamp, @Operation)"

			'add new row
			Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				With scCommand
					.CommandTimeout = 15
					.Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID
					.Parameters.Add("@MachineName", SqlDbType.VarChar).Value = strMachineName
					.Parameters.Add("@Timestamp", SqlDbType.DateTime).Value = dtTimestamp
					.Parameters.Add("@Operation", SqlDbType.VarChar).Value = strOperation
					.ExecuteNonQuery()
				End With
			End Using
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.Insert: Error inserting record to table ""MRS_Sync"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Overwrites all three data columns of the row whose SyncID matches, on a connection of its
	''' own. A SyncID that matches no row changes nothing and raises no error, because the
	''' affected-row count from ExecuteNonQuery is discarded.
	''' </summary>
	Friend Shared Sub Update(ByVal intSyncID As Integer, _
		ByVal strMachineName As String, ByVal dtTimestamp As Date, ByVal strOperation As String _
		)

		Dim strSQL As String

		Try
			strSQL = "UPDATE [MRS_Sync] SET [MachineName] = @MachineName, [Timestamp] = @Timestamp, [Operation] = @Operation WHERE [SyncID] = @SyncID"
			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				With scConnection
					.Open()

					'update any modified fields
					Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
						With scCommand
							.CommandTimeout = 15
							.Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID
							.Parameters.Add("@MachineName", SqlDbType.VarChar).Value = strMachineName
							.Parameters.Add("@Timestamp", SqlDbType.DateTime).Value = dtTimestamp
							.Parameters.Add("@Operation", SqlDbType.VarChar).Value = strOperation
							.ExecuteNonQuery()
						End With
					End Using

					.Close()
				End With
			End Using
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.Update: Error updating record in table ""MRS_Sync"": " & ex.Message, ex)
		End Try
	End Sub

	Friend Shared Sub Update(ByVal intSyncID As Integer, _
		ByVal ParamArray aspParams() As SqlParameter)
		Dim lstUpdateFields As New List(Of String)
		Dim strSQL As String
		Dim scConnection As SqlConnection

		Try
			'add select fields
			For Each spParam As SqlParameter In aspParams
				' Every name is checked before any SQL is sent, so one bad name stops the whole
				' update. The exception raised here is itself wrapped by the outer handler.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If		'If Not spParam.ParameterName.StartsWith("@")

				' The column name is the parameter name with its leading '@' characters removed,
				' placed in brackets. Each parameter name must therefore match a column of
				' MRS_Sync.
				lstUpdateFields.Add("[" & spParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next spParam		'For Each spParam As SqlParameter In aspParams

			'generate full SQL
			strSQL = "UPDATE [MRS_Sync] SET " & String.Join(", ", lstUpdateFields.ToArray) & " WHERE [SyncID] = @SyncID"

			'insert new row
			scConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			' The Finally block disposes the connection whether or not the update succeeds, doing
			' by hand what Using does in the other overloads.
			Try
				With scConnection
					.Open()

					Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
						'execute update statement
						With scCommand
							.CommandTimeout = 15
							' The method adds @SyncID itself, so aspParams should not carry a
							' parameter of that name.
							.Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID
							' AddRange attaches the caller's parameter objects to this command's
							' collection. A SqlParameter already held by another collection causes
							' an exception, so each call needs fresh parameter objects.
							.Parameters.AddRange(aspParams)
							.ExecuteNonQuery()
						End With
					End Using

					.Close()
				End With
			Finally
				If scConnection IsNot Nothing Then
					scConnection.Dispose()
				End If
			End Try
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.Update: Error updating record in table ""MRS_Sync"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Overwrites all three data columns for the given SyncID on the caller's open connection,
	''' which stays open afterwards.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intSyncID As Integer, _
		ByVal strMachineName As String, ByVal dtTimestamp As Date, ByVal strOperation As String _
		)

		Dim strSQL As String

		Try
			strSQL = "UPDATE [MRS_Sync] SET [MachineName] = @MachineName, [Timestamp] = @Timestamp, [Operation] = @Operation WHERE [SyncID] = @SyncID"

			'update any modified fields
			Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
				With scCommand
					.CommandTimeout = 15
					.Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID
					.Parameters.Add("@MachineName", SqlDbType.VarChar).Value = strMachineName
					.Parameters.Add("@Timestamp", SqlDbType.DateTime).Value = dtTimestamp
					.Parameters.Add("@Operation", SqlDbType.VarChar).Value = strOperation
					.ExecuteNonQuery()
				End With
			End Using
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.Update: Error updating record in table ""MRS_Sync"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Updates only the named columns on the caller's connection. The name-to-column rule and the
	''' need for at least one parameter are the same as in the overload that opens its own
	''' connection.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intSyncID As Integer, _
		ByVal ParamArray aspParams() As SqlParameter)
		Dim lstUpdateFields As New List(Of String)
		Dim strSQL As String
		Dim scCommand As SqlCommand

		Try
			'add select fields
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If		'If Not spParam.ParameterName.StartsWith("@")

				lstUpdateFields.Add("[" & spParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next spParam		'For Each spParam As SqlParameter In aspParams

			'generate full SQL
			strSQL = "UPDATE [MRS_Sync] SET " & String.Join(", ", lstUpdateFields.ToArray) & " WHERE [SyncID] = @SyncID"

			'update any modified fields
			scCommand = New SqlCommand(strSQL, scConnection)
			' The Finally block disposes the command even when execution throws. The connection
			' belongs to the caller and is left as it was.
			Try
				'execute update statement
				With scCommand
					.CommandTimeout = 15
					.Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID
					.Parameters.AddRange(aspParams)
					.ExecuteNonQuery()
				End With
			Finally
				If scCommand IsNot Nothing Then
					scCommand.Dispose()
				End If
			End Try
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.Update: Error updating record in table ""MRS_Sync"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Overwrites all three data columns inside stTransaction. The change is visible to other
	''' connections only after the caller commits, and a rollback undoes it.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
		ByVal intSyncID As Integer, ByVal strMachineName As String, ByVal dtTimestamp As Date, _
		ByVal strOperation As String _
		)
		Dim strSQL As String

		Try
			strSQL = "UPDATE [MRS_Sync] SET [MachineName] = @MachineName, [Timestamp] = @Timestamp, [Operation] = @Operation WHERE [SyncID] = @SyncID"

			'update any modified fields
			Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				With scCommand
					.CommandTimeout = 15
					.Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID
					.Parameters.Add("@MachineName", SqlDbType.VarChar).Value = strMachineName
					.Parameters.Add("@Timestamp", SqlDbType.DateTime).Value = dtTimestamp
					.Parameters.Add("@Operation", SqlDbType.VarChar).Value = strOperation
					.ExecuteNonQuery()
				End With
			End Using
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.Update: Error updating record in table ""MRS_Sync"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Updates only the named columns, enlisted in stTransaction. The parameter rules are the same
	''' as in the other column-list updates, and the change takes effect only on commit.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
		ByVal intSyncID As Integer, ByVal ParamArray aspParams() As SqlParameter)
		Dim lstUpdateFields As New List(Of String)
		Dim strSQL As String
		Dim scCommand As SqlCommand

		Try
			'add select fields
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If		'If Not spParam.ParameterName.StartsWith("@")

				lstUpdateFields.Add("[" & spParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next spParam		'For Each spParam As SqlParameter In aspParams

			'generate full SQL
			strSQL = "UPDATE [MRS_Sync] SET " & String.Join(", ", lstUpdateFields.ToArray) & " WHERE [SyncID] = @SyncID"

			'update any modified fields
			scCommand = New SqlCommand(strSQL, scConnection, stTransaction)
			' The command is disposed here, but the transaction and connection stay open for the
			' caller's further work.
			Try
				'execute update statement
				With scCommand
					.CommandTimeout = 15
					.Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID
					.Parameters.AddRange(aspParams)
					.ExecuteNonQuery()
				End With
			Finally
				If scCommand IsNot Nothing Then
					scCommand.Dispose()
				End If
			End Try
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.Update: Error updating record in table ""MRS_Sync"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Reads the whole table and returns its first row as a typed clsDrMRS_Sync, or Nothing when
	''' the table is empty. The query has no ORDER BY, so which row comes first is up to the server.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrMRS_Sync
		Dim drReturnValue As clsDrMRS_Sync = Nothing
		Dim strSQL As String

		Try
			strSQL = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			'retreive row from database
			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				With scConnection
					.Open()

					Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
						scCommand.CommandTimeout = 15
						' Fill runs on the connection that is already open and leaves it open for
						' the Close call below.
						Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
							Using dtTable As clsDtMRS_Sync = New clsDtMRS_Sync
								sdaAdapter.Fill(dtTable)
								If dtTable.Rows.Count > 0 Then
									' The CType succeeds only if clsDtMRS_Sync creates rows of
									' type clsDrMRS_Sync. Any other row type throws
									' InvalidCastException, which the handler below wraps.
									drReturnValue = CType(dtTable.Rows(0), clsDrMRS_Sync)
								End If 'If dtTable.Rows.Count > 0
							End Using 'Using dtTable As clsDtMRS_Sync = New clsDtMRS_Sync
						End Using 'Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
					End Using 'Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)

					.Close()
				End With 'With scConnection
			End Using 'Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataRow: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return drReturnValue
	End Function

	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrMRS_Sync
		Dim drReturnValue As clsDrMRS_Sync = Nothing
		Dim lstSelectFields As New List(Of String)
		Dim strSQL As String

		Try
			strSQL = "SELECT [SyncID], [MachineName], [Timestamp], [Operation] FROM [MRS_Sync]"

			'add select fields
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If		'If Not spParam.ParameterName.StartsWith("@")

				' Trim strips '@' from both ends of the name, unlike the TrimStart used by Update.
				' For ordinary names such as @MachineName, both give MachineName.
				lstSelectFields.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next spParam		'For Each spParam As SqlParameter In aspParams

			'generate full SQL
			If (lstSelectFields.Count > 0) Then
				' Join here is the Visual Basic Strings.Join. Under the default ANSI_NULLS setting
				' an equality test never matches NULL, so a parameter whose value is DBNull finds
				' no rows.
				strSQL &= " WHERE " & Join(lstSelectFields.ToArray, " AND ")
			End If		'If (lstSelectFields.Count > 0)

			'retreive row from database
			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				With scConnection
					.Open()

					Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
						scCommand.CommandTimeout = 15
						' The same parameter objects that supplied the column names now supply the
						' values, so name and value stay paired. They also become owned by this
						' command's collection.
						scCommand.Parameters.AddRange(aspParams)

						Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
							Using dtTable As clsDtMRS_Sync = New clsDtMRS_Sync
								sdaAdapter.Fill(dtTable)
								If dtTable.Rows.Count > 0 Then
									drReturnValue = CType(dtTable.Rows(0), clsDrMRS_Sync)
								End If 'If dtTable.Rows.Count > 0
							End Using 'Using dtTable As clsDtMRS_Sync = New clsDtMRS_Sync
						End Using 'Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
					End Using 'Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)

					.Close()
				End With 'With scConnection
			End Using 'Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataRow: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return drReturnValue
	End Function

End Class
