' Provides insert, update and single-row read operations for the [SignatureCapture] table as
' shared methods of clsDbSignatureCapture. Insert and Update each come in three connection forms:
' one opens its own connection from Settings.RmsConnectionString, one runs on a caller-supplied
' open connection, and one also enlists in a caller-supplied transaction. Row values always travel
' as typed SqlParameters. Only the field-list Update overloads build column names into the SQL
' text, and they take those names from the parameter names. Every method wraps failures in an
' ApplicationException naming the method and table, except thread aborts, which pass through
' unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSignatureCapture
	''' <summary>
	''' Inserts a record into the "SignatureCapture" table.
	''' </summary>
	''' <returns>The value of the [ID] column of the inserted record.</returns>
	Friend Shared Function Insert( _
              ByVal intStoreID As Int32, _
              ByVal intTenderEntryID As Int32, _
              ByVal intScaleWidth As Int32, _
              ByVal intScaleHeight As Int32, _
              ByVal strSignature As String _
       ) As Int32
		' Declared outside the Try so the key read inside the connection block can still be
		' returned after the Using has disposed the connection.
		Dim intNewID As Int32

		Try
			' The INSERT column list and the VALUES list must stay in the same order. [ID] is left
			' out here, and its new value is read back afterwards.
			Dim strSQL As String = _
                      "INSERT INTO [SignatureCapture] (" & _
                      "[StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature]" & _
                      ") VALUES (" & _
                      "@StoreID, @TenderEntryID, @ScaleWidth, @ScaleHeight, @Signature" & _
                      ")"

			' This overload creates and owns the connection. The Using disposes it on every exit
			' path, including when an exception is thrown.
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlCommand(strSQL, cn)
					' CommandTimeout is in seconds. A statement running longer than 15 seconds
					' throws a SqlException, which the general handler below wraps.
					cmd.CommandTimeout = 15
					cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					cmd.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
					cmd.Parameters.Add("@ScaleWidth", SqlDbType.Int).Value = intScaleWidth
					cmd.Parameters.Add("@ScaleHeight", SqlDbType.Int).Value = intScaleHeight
					' NVarChar is given no explicit size, so SqlClient sizes the parameter from
					' the length of the string passed in.
					cmd.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = strSignature

					cmd.ExecuteNonQuery()
				End Using

				' @@Identity is tied to the session, so it must run on this same open connection
				' right after the INSERT. A fresh connection would not see the value just
				' generated.
				Const strSqlIdentity As String = "SELECT @@Identity"

				Using cmd As New SqlCommand(strSqlIdentity, cn)
					cmd.CommandTimeout = 15
					' ExecuteScalar returns the single value as Object, and CInt converts it to
					' Int32. For example, a new row keyed 1042 makes this method return 1042. A
					' value that cannot be converted fails here and is wrapped below.
					intNewID = CInt(cmd.ExecuteScalar)
				End Using

				cn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException, and its message is appended. This
			' gives text such as: clsDbSignatureCapture.Insert: Error inserting record to table
			' "SignatureCapture": followed by the inner message.
			Throw New ApplicationException( _
                       "clsDbSignatureCapture" & ".Insert: Error inserting record to table """ & _
                       "SignatureCapture" & """: " & ex.Message, ex)
		End Try

		' Reached only when both commands succeeded, because any failure has already left through
		' the Throw above.
		Return intNewID
	End Function

	''' <summary>
	''' Inserts an existing record into the "SignatureCapture" table.
	''' (Use this for existing data, "Sync" operations.)
	''' </summary>
	Friend Shared Sub Insert( _
              ByVal intID As Int32, _
              ByVal intStoreID As Int32, _
              ByVal intTenderEntryID As Int32, _
              ByVal intScaleWidth As Int32, _
              ByVal intScaleHeight As Int32, _
              ByVal strSignature As String _
       )
		Try
			' [ID] is supplied explicitly here. The caller's key is written as given, and no
			' identity value is read back.
			Dim strSQL As String = _
                      "INSERT INTO [SignatureCapture] (" & _
                      "[ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature]" & _
                      ") VALUES (" & _
                      "@ID, @StoreID, @TenderEntryID, @ScaleWidth, @ScaleHeight, @Signature" & _
                      ")"

			' Same self-contained connection lifetime as the identity-returning overload: the
			' connection is opened here and disposed on exit.
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					cmd.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
					cmd.Parameters.Add("@ScaleWidth", SqlDbType.Int).Value = intScaleWidth
					cmd.Parameters.Add("@ScaleHeight", SqlDbType.Int).Value = intScaleHeight
					cmd.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = strSignature

					' Nothing is returned, since the caller already holds the key it passed in.
					cmd.ExecuteNonQuery()
				End Using

				cn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
                       "clsDbSignatureCapture" & ".Insert: Error inserting record to table """ & _
                       "SignatureCapture" & """: " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Inserts a record into the "SignatureCapture" table.
	''' (Uses the supplied connection.)
	''' </summary>
	''' <returns>The value of the [ID] column of the inserted record.</returns>
	Friend Shared Function Insert( _
              ByVal scConnection As SqlConnection, _
              ByVal intStoreID As Int32, _
              ByVal intTenderEntryID As Int32, _
              ByVal intScaleWidth As Int32, _
              ByVal intScaleHeight As Int32, _
              ByVal strSignature As String _
       ) As Int32
		Try
			' This overload uses the same INSERT text as the one above but runs it on the caller's
			' connection.
			Dim strSQL As String = _
                      "INSERT INTO [SignatureCapture] (" & _
                      "[StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature]" & _
                      ") VALUES (" & _
                      "@StoreID, @TenderEntryID, @ScaleWidth, @ScaleHeight, @Signature" & _
                      ")"

			' The caller owns scConnection. It must already be open, and this method neither
			' opens, closes nor disposes it, so several calls can share one connection.
			Using cmd As New SqlCommand(strSQL, scConnection)
				cmd.CommandTimeout = 15
				cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmd.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
				cmd.Parameters.Add("@ScaleWidth", SqlDbType.Int).Value = intScaleWidth
				cmd.Parameters.Add("@ScaleHeight", SqlDbType.Int).Value = intScaleHeight
				cmd.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = strSignature

				cmd.ExecuteNonQuery()
			End Using

			' The identity query must use the same scConnection as the INSERT. Sharing the session
			' is what lets @@Identity report the key of the row just added.
			Const strSqlIdentity As String = "SELECT @@Identity"

			Using cmd As New SqlCommand(strSqlIdentity, scConnection)
				cmd.CommandTimeout = 15
				' Returning from inside the Using still disposes the command before control leaves
				' the method.
				Return CInt(cmd.ExecuteScalar)
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
                       "clsDbSignatureCapture" & ".Insert: Error inserting record to table """ & _
                       "SignatureCapture" & """: " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Inserts an existing record into the "SignatureCapture" table.
	''' (Uses the supplied connection.)
	''' </summary>
	Friend Shared Sub Insert( _
              ByVal scConnection As SqlConnection, _
              ByVal intID As Int32, _
              ByVal intStoreID As Int32, _
              ByVal intTenderEntryID As Int32, _
              ByVal intScaleWidth As Int32, _
              ByVal intScaleHeight As Int32, _
              ByVal strSignature As String _
       )
		Try
			' The key is supplied, so only the INSERT runs on the caller's open connection and no
			' identity query follows.
			Dim strSQL As String = _
                      "INSERT INTO [SignatureCapture] (" & _
                      "[ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature]" & _
                      ") VALUES (" & _
                      "@ID, @StoreID, @TenderEntryID, @ScaleWidth, @ScaleHeight, @Signature" & _
                      ")"

			Using cmd As New SqlCommand(strSQL, scConnection)
				cmd.CommandTimeout = 15
				cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmd.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
				cmd.Parameters.Add("@ScaleWidth", SqlDbType.Int).Value = intScaleWidth
				cmd.Parameters.Add("@ScaleHeight", SqlDbType.Int).Value = intScaleHeight
				cmd.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = strSignature

				' The connection is left open for the caller, because closing it is the caller's
				' job in this overload.
				cmd.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
                       "clsDbSignatureCapture" & ".Insert: Error inserting record to table """ & _
                       "SignatureCapture" & """: " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Inserts a record into the "SignatureCapture" table.
	''' (Transaction-based.)
	''' </summary>
	''' <returns>The value of the [ID] column of the inserted record.</returns>
	Friend Shared Function Insert( _
              ByVal scConnection As SqlConnection, _
              ByVal stTransaction As SqlTransaction, _
              ByVal intStoreID As Int32, _
              ByVal intTenderEntryID As Int32, _
              ByVal intScaleWidth As Int32, _
              ByVal intScaleHeight As Int32, _
              ByVal strSignature As String _
       ) As Int32
		Try
			Dim strSQL As String = _
                      "INSERT INTO [SignatureCapture] (" & _
                      "[StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature]" & _
                      ") VALUES (" & _
                      "@StoreID, @TenderEntryID, @ScaleWidth, @ScaleHeight, @Signature" & _
                      ")"

			' SqlClient requires a command on a connection with a pending local transaction to be
			' given that transaction. stTransaction must therefore belong to scConnection. The row
			' becomes permanent only when the caller commits.
			Using cmd As New SqlCommand(strSQL, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmd.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
				cmd.Parameters.Add("@ScaleWidth", SqlDbType.Int).Value = intScaleWidth
				cmd.Parameters.Add("@ScaleHeight", SqlDbType.Int).Value = intScaleHeight
				cmd.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = strSignature

				cmd.ExecuteNonQuery()
			End Using

			Const strSqlIdentity As String = "SELECT @@Identity"

			' The identity query joins the same transaction and session, so it returns the key of
			' the uncommitted row inserted just above. If the caller later rolls back, the row is
			' discarded even though its key was returned.
			Using cmd As New SqlCommand(strSqlIdentity, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				Return CInt(cmd.ExecuteScalar)
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
                       "clsDbSignatureCapture" & ".Insert: Error inserting record to table """ & _
                       "SignatureCapture" & """: " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Inserts an existing record into the "SignatureCapture" table.
	''' (Transaction-based.)
	''' </summary>
	Friend Shared Sub Insert( _
              ByVal scConnection As SqlConnection, _
              ByVal stTransaction As SqlTransaction, _
              ByVal intID As Int32, _
              ByVal intStoreID As Int32, _
              ByVal intTenderEntryID As Int32, _
              ByVal intScaleWidth As Int32, _
              ByVal intScaleHeight As Int32, _
              ByVal strSignature As String _
       )
		Try
			' Transaction-bound form of the explicit-key insert. As with the other explicit-key
			' overloads, no identity value is read.
			Dim strSQL As String = _
                      "INSERT INTO [SignatureCapture] (" & _
                      "[ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature]" & _
                      ") VALUES (" & _
                      "@ID, @StoreID, @TenderEntryID, @ScaleWidth, @ScaleHeight, @Signature" & _
                      ")"

			' Both scConnection and stTransaction come from the caller. The caller decides when to
			' commit or roll back, and this method does neither.
			Using cmd As New SqlCommand(strSQL, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmd.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
				cmd.Parameters.Add("@ScaleWidth", SqlDbType.Int).Value = intScaleWidth
				cmd.Parameters.Add("@ScaleHeight", SqlDbType.Int).Value = intScaleHeight
				cmd.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = strSignature

				cmd.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
                       "clsDbSignatureCapture" & ".Insert: Error inserting record to table """ & _
                       "SignatureCapture" & """: " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Updates a record in the "SignatureCapture" table.
	''' </summary>
	Friend Shared Sub Update( _
              ByVal intID As Int32, _
              ByVal intStoreID As Int32, _
              ByVal intTenderEntryID As Int32, _
              ByVal intScaleWidth As Int32, _
              ByVal intScaleHeight As Int32, _
              ByVal strSignature As String _
       )
		Try
			' Overwrites every data column of the row whose [ID] matches. If no row matches, the
			' UPDATE affects zero rows and no error is raised.
			Dim strSQL As String = _
                      "UPDATE [SignatureCapture] SET" & _
                      " [StoreID] = @StoreID" & _
                      ", [TenderEntryID] = @TenderEntryID" & _
                      ", [ScaleWidth] = @ScaleWidth" & _
                      ", [ScaleHeight] = @ScaleHeight" & _
                      ", [Signature] = @Signature" & _
                      " WHERE [ID] = @ID"

			' Self-contained form: it opens its own connection from Settings.RmsConnectionString
			' and disposes it on exit.
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					cmd.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
					cmd.Parameters.Add("@ScaleWidth", SqlDbType.Int).Value = intScaleWidth
					cmd.Parameters.Add("@ScaleHeight", SqlDbType.Int).Value = intScaleHeight
					cmd.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = strSignature

					' ExecuteNonQuery returns the affected-row count, and that count is not passed
					' on to the caller.
					cmd.ExecuteNonQuery()
				End Using

				cn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
                       "clsDbSignatureCapture" & ".Update: Error updating record in table """ & _
                       "SignatureCapture" & """: " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Updates specified fields in the "SignatureCapture" table.
	''' </summary>
	Friend Shared Sub Update( _
              ByVal intID As Int32, _
              ByVal ParamArray aspParams() As SqlParameter _
       )
		' Collects one "[column] = @param" fragment per supplied parameter. Together these
		' fragments form the SET list.
		Dim lstFields As New Generic.List(Of String)

		Try
			For Each p As SqlParameter In aspParams
				' The leading @ is required because the column name is derived from the parameter
				' name. This ApplicationException is raised inside the Try, so the general handler
				' below catches it and wraps it again with the Update prefix.
				If Not p.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
                               "Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				End If
				' TrimStart strips every leading @, so "@ScaleWidth" becomes "[ScaleWidth] =
				' @ScaleWidth". Each parameter name must therefore match a column of the table.
				lstFields.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
			Next

			' Given @ScaleWidth and @Signature, this builds UPDATE [SignatureCapture] SET
			' [ScaleWidth] = @ScaleWidth, [Signature] = @Signature WHERE [ID] = @ID. An empty
			' ParamArray leaves the SET list empty, and the server rejects that statement, which
			' surfaces as the wrapped exception.
			Dim strSQL As String = _
                      "UPDATE [SignatureCapture] SET " & _
                      String.Join(", ", lstFields.ToArray) & _
                      " WHERE [ID] = @ID"

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					' @ID is always added here, so callers pass only the columns they want
					' changed.
					cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' AddRange attaches the caller's own SqlParameter objects, carrying their
					' types, sizes and values. A SqlParameter can belong to only one parameter
					' collection at a time.
					cmd.Parameters.AddRange(aspParams)

					cmd.ExecuteNonQuery()
				End Using

				' The connection was opened by this overload, so it is closed and disposed here;
				' the caller's parameters stay attached to the disposed command.
				cn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
                       "clsDbSignatureCapture" & ".Update: Error updating record in table """ & _
                       "SignatureCapture" & """: " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Updates a record in the "SignatureCapture" table.
	''' (Uses the supplied connection.)
	''' </summary>
	Friend Shared Sub Update( _
              ByVal scConnection As SqlConnection, _
              ByVal intID As Int32, _
              ByVal intStoreID As Int32, _
              ByVal intTenderEntryID As Int32, _
              ByVal intScaleWidth As Int32, _
              ByVal intScaleHeight As Int32, _
              ByVal strSignature As String _
       )
		Try
			' Same full-row UPDATE text as the self-contained overload. It runs on the caller's
			' open connection, which is left open.
			Dim strSQL As String = _
                      "UPDATE [SignatureCapture] SET" & _
                      " [StoreID] = @StoreID" & _
                      ", [TenderEntryID] = @TenderEntryID" & _
                      ", [ScaleWidth] = @ScaleWidth" & _
                      ", [ScaleHeight] = @ScaleHeight" & _
                      ", [Signature] = @Signature" & _
                      " WHERE [ID] = @ID"

			' The command is bound to scConnection only. If that connection has a pending
			' transaction, SqlClient rejects the command, so callers in a transaction use the
			' transaction-based overload.
			Using cmd As New SqlCommand(strSQL, scConnection)
				cmd.CommandTimeout = 15
				cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmd.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
				cmd.Parameters.Add("@ScaleWidth", SqlDbType.Int).Value = intScaleWidth
				cmd.Parameters.Add("@ScaleHeight", SqlDbType.Int).Value = intScaleHeight
				cmd.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = strSignature

				cmd.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
                       "clsDbSignatureCapture" & ".Update: Error updating record in table """ & _
                       "SignatureCapture" & """: " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Updates specified fields in the "SignatureCapture" table.
	''' (Uses the supplied connection.)
	''' </summary>
	Friend Shared Sub Update( _
              ByVal scConnection As SqlConnection, _
              ByVal intID As Int32, _
              ByVal ParamArray aspParams() As SqlParameter _
       )
		' Same SET-list building as the self-contained field-list Update, including the @ check
		' and the column names taken from parameter names.
		Dim lstFields As New Generic.List(Of String)

		Try
			For Each p As SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
                               "Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				End If
				lstFields.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
			Next

			Dim strSQL As String = _
                      "UPDATE [SignatureCapture] SET " & _
                      String.Join(", ", lstFields.ToArray) & _
                      " WHERE [ID] = @ID"

			' Runs on the caller's open connection, which this method leaves open.
			Using cmd As New SqlCommand(strSQL, scConnection)
				cmd.CommandTimeout = 15
				cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmd.Parameters.AddRange(aspParams)

				cmd.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
                       "clsDbSignatureCapture" & ".Update: Error updating record in table """ & _
                       "SignatureCapture" & """: " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Updates a record in the "SignatureCapture" table.
	''' (Transaction-based.)
	''' </summary>
	Friend Shared Sub Update( _
              ByVal scConnection As SqlConnection, _
              ByVal stTransaction As SqlTransaction, _
              ByVal intID As Int32, _
              ByVal intStoreID As Int32, _
              ByVal intTenderEntryID As Int32, _
              ByVal intScaleWidth As Int32, _
              ByVal intScaleHeight As Int32, _
              ByVal strSignature As String _
       )
		Try
			' Full-row UPDATE inside the caller's transaction. The change is visible to other
			' sessions only after the caller commits.
			Dim strSQL As String = _
                      "UPDATE [SignatureCapture] SET" & _
                      " [StoreID] = @StoreID" & _
                      ", [TenderEntryID] = @TenderEntryID" & _
                      ", [ScaleWidth] = @ScaleWidth" & _
                      ", [ScaleHeight] = @ScaleHeight" & _
                      ", [Signature] = @Signature" & _
                      " WHERE [ID] = @ID"

			' stTransaction must belong to scConnection, or SqlClient refuses to execute the
			' command.
			Using cmd As New SqlCommand(strSQL, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmd.Parameters.Add("@TenderEntryID", SqlDbType.Int).Value = intTenderEntryID
				cmd.Parameters.Add("@ScaleWidth", SqlDbType.Int).Value = intScaleWidth
				cmd.Parameters.Add("@ScaleHeight", SqlDbType.Int).Value = intScaleHeight
				cmd.Parameters.Add("@Signature", SqlDbType.NVarChar).Value = strSignature

				cmd.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
                       "clsDbSignatureCapture" & ".Update: Error updating record in table """ & _
                       "SignatureCapture" & """: " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Updates specified fields in the "SignatureCapture" table.
	''' (Transaction-based.)
	''' </summary>
	Friend Shared Sub Update( _
              ByVal scConnection As SqlConnection, _
              ByVal stTransaction As SqlTransaction, _
              ByVal intID As Int32, _
              ByVal ParamArray aspParams() As SqlParameter _
       )
		' The field-list update in transactional form builds its SQL exactly as the other
		' field-list overloads do.
		Dim lstFields As New Generic.List(Of String)

		Try
			For Each p As SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
                               "Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				End If
				lstFields.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
			Next

			Dim strSQL As String = _
                      "UPDATE [SignatureCapture] SET " & _
                      String.Join(", ", lstFields.ToArray) & _
                      " WHERE [ID] = @ID"

			' Binding the command to stTransaction lets these changed columns commit or roll back
			' together with the caller's other work.
			Using cmd As New SqlCommand(strSQL, scConnection, stTransaction)
				cmd.CommandTimeout = 15
				cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmd.Parameters.AddRange(aspParams)

				cmd.ExecuteNonQuery()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
                       "clsDbSignatureCapture" & ".Update: Error updating record in table """ & _
                       "SignatureCapture" & """: " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Retrieves a record from the "SignatureCapture" table.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrSignatureCapture
		' Stays Nothing when the table has no rows, and that is what callers receive in that case.
		Dim dr As clsDrSignatureCapture = Nothing

		Try
			' There is no WHERE clause, so the whole table is read and only the first row is kept.
			' [DBTimeStamp] is selected alongside the data columns.
			Const strSQL As String = _
                       "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM " & _
                           "[SignatureCapture]"

			' Opens its own connection; there is no overload here that takes a caller's connection
			' or transaction.
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15

					Using da As New SqlDataAdapter(cmd)
						' The typed table clsDtSignatureCapture is filled so its rows can be cast
						' to clsDrSignatureCapture below. Fill matches result columns to table
						' columns by name.
						Using dt As New clsDtSignatureCapture
							da.Fill(dt)

							' The check guards Rows(0) against an empty result. The query has no
							' ORDER BY, so which row comes first is left to the server.
							If dt.Rows.Count > 0 Then
								dr = CType(dt.Rows(0), clsDrSignatureCapture)
							End If
						End Using
					End Using
				End Using

				cn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
                       "clsDbSignatureCapture" & ".GetDataRow: Error retrieving data from table """ & _
                       "SignatureCapture" & """: " & ex.Message, ex)
		End Try

		' Returns the first row, or Nothing when the table was empty.
		Return dr
	End Function
End Class
