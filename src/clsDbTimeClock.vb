' Reads and writes rows of the TimeClock table through static methods that each run parameterized
' SQL with a 15-second command timeout. Most insert and update operations come in three forms: one
' opens its own connection from Settings.RmsConnectionString, one runs on a connection the caller
' has already opened, and one also enlists the caller's SqlTransaction. Insert overloads without
' an ID parameter return the new key by running SELECT @@Identity on the same connection right
' after the INSERT. Update either rewrites every column or builds its SET list from the names of
' caller-supplied SqlParameter objects. Every method rethrows ThreadAbortException unchanged and
' wraps any other exception in an ApplicationException that names the method and table and keeps
' the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTimeClock

#Region "Methods Insert Update"

	Friend Shared Function Insert(ByVal intStoreID As Integer, _
								  ByVal intCashierID As Integer, _
								  ByVal dtTimeIn As Date, _
								  ByVal dtTimeOut As Date?, _
								  ByVal intBatchNumber As Integer) As Integer

		' The ThreadAbortException catch comes first so an abort passes through unwrapped; VB
		' tests Catch clauses in order, so moving the general Exception clause above it would
		' swallow aborts into ApplicationException.
		Try

			' Insert record into database
			Const strSql As String = "INSERT INTO [TimeClock] ([StoreID], [CashierID], [TimeIn], [TimeOut], [BatchNumber]) VALUES (@StoreID, @CashierID, @TimeIn, @TimeOut, @BatchNumber)"
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdToExecute As New SqlCommand(strSql, scConnection)
					cmdToExecute.CommandTimeout = 15
					cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
					cmdToExecute.Parameters.Add("@TimeIn", SqlDbType.DateTime).Value = dtTimeIn
					' A Nothing Date? would leave the parameter with no value, and SqlClient then
					' treats it as not supplied and fails, so DBNull.Value is passed to store SQL
					' NULL, e.g. a row with TimeIn set and TimeOut still empty.
					If Not dtTimeOut.HasValue Then
						cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = DBNull.Value
					Else
						cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = dtTimeOut
					End If
					cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
					cmdToExecute.ExecuteNonQuery()
				End Using

				' Must run after ExecuteNonQuery and before the connection closes. If the session
				' has produced no identity value, the scalar is DBNull and CInt throws, which ends
				' up wrapped by the general Catch below.
				Using cmdToExecute As New SqlCommand("SELECT @@Identity", scConnection)
					cmdToExecute.CommandTimeout = 15
					Insert = CInt(cmdToExecute.ExecuteScalar)
				End Using

				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The message joins the method name, the table and the inner message, e.g.
			' "clsDbTimeClock.Insert: Error inserting record to table "TimeClock": " followed by
			' the SqlException text.
			Throw New ApplicationException("clsDbTimeClock.Insert: Error inserting record to table ""TimeClock"": " & ex.Message, ex)
		End Try

	End Function
	''' <summary>
	''' Same as the identity-returning insert, but the caller supplies the ID value, so the
	''' statement lists [ID] explicitly and nothing is read back.
	''' </summary>
	Friend Shared Sub Insert(ByVal intStoreID As Integer, _
							 ByVal intID As Integer, _
							 ByVal intCashierID As Integer, _
							 ByVal dtTimeIn As Date, _
							 ByVal dtTimeOut As Date?, _
							 ByVal intBatchNumber As Integer)

		Try

			' Insert record into database
			Const strSql As String = "INSERT INTO [TimeClock] ([StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber]) VALUES (@StoreID, @ID, @CashierID, @TimeIn, @TimeOut, @BatchNumber)"
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdToExecute As New SqlCommand(strSql, scConnection)
					cmdToExecute.CommandTimeout = 15
					cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
					cmdToExecute.Parameters.Add("@TimeIn", SqlDbType.DateTime).Value = dtTimeIn
					If Not dtTimeOut.HasValue Then
						cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = DBNull.Value
					Else
						cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = dtTimeOut
					End If
					cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
					cmdToExecute.ExecuteNonQuery()
				End Using

				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.Insert: Error inserting record to table ""TimeClock"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Uses the caller's connection, which must already be open; it is neither opened nor closed
	''' here, so the caller owns its lifetime and can batch several calls on it. The identity read
	''' still happens on that same connection.
	''' </summary>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
								  ByVal intStoreID As Integer, _
								  ByVal intCashierID As Integer, _
								  ByVal dtTimeIn As Date, _
								  ByVal dtTimeOut As Date?, _
								  ByVal intBatchNumber As Integer) As Integer

		Try

			' Insert record into database
			Const strSql As String = "INSERT INTO [TimeClock] ([StoreID], [CashierID], [TimeIn], [TimeOut], [BatchNumber]) VALUES (@StoreID, @CashierID, @TimeIn, @TimeOut, @BatchNumber)"
			Using cmdToExecute As New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				cmdToExecute.Parameters.Add("@TimeIn", SqlDbType.DateTime).Value = dtTimeIn
				If Not dtTimeOut.HasValue Then
					cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = dtTimeOut
				End If
				cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				cmdToExecute.ExecuteNonQuery()
			End Using

			Using cmdToExecute As New SqlCommand("SELECT @@Identity", scConnection)
				cmdToExecute.CommandTimeout = 15
				Insert = CInt(cmdToExecute.ExecuteScalar)
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.Insert: Error inserting record to table ""TimeClock"": " & ex.Message, ex)
		End Try

	End Function
	''' <summary>
	''' Caller-supplied ID on the caller's open connection; no key is returned and the connection is
	''' left open.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
							 ByVal intStoreID As Integer, _
							 ByVal intID As Integer, _
							 ByVal intCashierID As Integer, _
							 ByVal dtTimeIn As Date, _
							 ByVal dtTimeOut As Date?, _
							 ByVal intBatchNumber As Integer)

		Try

			' Insert record into database
			Const strSql As String = "INSERT INTO [TimeClock] ([StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber]) VALUES (@StoreID, @ID, @CashierID, @TimeIn, @TimeOut, @BatchNumber)"
			Using cmdToExecute As New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				cmdToExecute.Parameters.Add("@TimeIn", SqlDbType.DateTime).Value = dtTimeIn
				If Not dtTimeOut.HasValue Then
					cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = dtTimeOut
				End If
				cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				cmdToExecute.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.Insert: Error inserting record to table ""TimeClock"": " & ex.Message, ex)
		End Try

	End Sub

	Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
								  ByVal stTransaction As SqlTransaction, _
								  ByVal intStoreID As Integer, _
								  ByVal intCashierID As Integer, _
								  ByVal dtTimeIn As Date, _
								  ByVal dtTimeOut As Date?, _
								  ByVal intBatchNumber As Integer) As Integer

		Try

			' Insert record into database
			Const strSql As String = "INSERT INTO [TimeClock] ([StoreID], [CashierID], [TimeIn], [TimeOut], [BatchNumber]) VALUES (@StoreID, @CashierID, @TimeIn, @TimeOut, @BatchNumber)"
			Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				cmdToExecute.Parameters.Add("@TimeIn", SqlDbType.DateTime).Value = dtTimeIn
				If Not dtTimeOut.HasValue Then
					cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = dtTimeOut
				End If
				cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				cmdToExecute.ExecuteNonQuery()
			End Using

			Using cmdToExecute As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				Insert = CInt(cmdToExecute.ExecuteScalar)
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.Insert: Error inserting record to table ""TimeClock"": " & ex.Message, ex)
		End Try

	End Function
	''' <summary>
	''' Caller-supplied ID inside the caller's transaction; committing or rolling back stays with
	''' the caller.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
							 ByVal stTransaction As SqlTransaction, _
							 ByVal intStoreID As Integer, _
							 ByVal intID As Integer, _
							 ByVal intCashierID As Integer, _
							 ByVal dtTimeIn As Date, _
							 ByVal dtTimeOut As Date?, _
							 ByVal intBatchNumber As Integer)

		Try

			' Insert record into database
			Const strSql As String = "INSERT INTO [TimeClock] ([StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber]) VALUES (@StoreID, @ID, @CashierID, @TimeIn, @TimeOut, @BatchNumber)"
			Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				cmdToExecute.Parameters.Add("@TimeIn", SqlDbType.DateTime).Value = dtTimeIn
				If Not dtTimeOut.HasValue Then
					cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = dtTimeOut
				End If
				cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				cmdToExecute.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.Insert: Error inserting record to table ""TimeClock"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Overwrites every column except ID for the row whose ID matches; a Nothing dtTimeOut clears
	''' TimeOut to NULL. The affected-row count from ExecuteNonQuery is ignored, so an ID that
	''' matches no row completes without error.
	''' </summary>
	Friend Shared Sub Update(ByVal intStoreID As Integer, _
							 ByVal intID As Integer, _
							 ByVal intCashierID As Integer, _
							 ByVal dtTimeIn As Date, _
							 ByVal dtTimeOut As Date?, _
							 ByVal intBatchNumber As Integer)

		Try

			' Update record in database based on primary key
			Const strSql As String = "UPDATE [TimeClock] SET [StoreID] = @StoreID, [CashierID] = @CashierID, [TimeIn] = @TimeIn, [TimeOut] = @TimeOut, [BatchNumber] = @BatchNumber WHERE [ID] = @ID"
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdToExecute As New SqlCommand(strSql, scConnection)
					cmdToExecute.CommandTimeout = 15
					' Parameters are bound by name, so adding @ID before the SET values does not
					' have to match the order of the placeholders in strSql.
					cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
					cmdToExecute.Parameters.Add("@TimeIn", SqlDbType.DateTime).Value = dtTimeIn
					If Not dtTimeOut.HasValue Then
						cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = DBNull.Value
					Else
						cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = dtTimeOut
					End If
					cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
					cmdToExecute.ExecuteNonQuery()
				End Using

				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.Update: Error updating record in table ""TimeClock"": " & ex.Message, ex)
		End Try

	End Sub
	Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		' List of field update parts
		Dim lstAssign As New List(Of String)

		Try

			' Build SQL statement
			For Each spParam As SqlParameter In aspParams
				' This throw happens inside the Try, so the caller receives it wrapped by the
				' general Catch, with the "clsDbTimeClock.Update:" prefix in front of this text.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' TrimStart removes every leading '@', and the rest of the name is placed inside
				' brackets unchanged, so it must match the column name exactly as the database
				' knows it.
				lstAssign.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next
			Dim strSql As String = "UPDATE [TimeClock] SET " & String.Join(", ", lstAssign.ToArray) & " WHERE [ID] = @ID"
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdToExecute As New SqlCommand(strSql, scConnection)
					cmdToExecute.CommandTimeout = 15
					cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' The caller's own SqlParameter objects are added, so the type, size and value
					' they already carry are what gets sent; only @ID is created here.
					cmdToExecute.Parameters.AddRange(aspParams)
					cmdToExecute.ExecuteNonQuery()
				End Using

				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.Update: Error updating record in table ""TimeClock"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Full-column update on the caller's open connection, which is not opened or closed here.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
							 ByVal intStoreID As Integer, _
							 ByVal intID As Integer, _
							 ByVal intCashierID As Integer, _
							 ByVal dtTimeIn As Date, _
							 ByVal dtTimeOut As Date?, _
							 ByVal intBatchNumber As Integer)

		Try

			' Update record in database based on primary key
			Const strSql As String = "UPDATE [TimeClock] SET [StoreID] = @StoreID, [CashierID] = @CashierID, [TimeIn] = @TimeIn, [TimeOut] = @TimeOut, [BatchNumber] = @BatchNumber WHERE [ID] = @ID"
			Using cmdToExecute As New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				cmdToExecute.Parameters.Add("@TimeIn", SqlDbType.DateTime).Value = dtTimeIn
				If Not dtTimeOut.HasValue Then
					cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = dtTimeOut
				End If
				cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				cmdToExecute.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.Update: Error updating record in table ""TimeClock"": " & ex.Message, ex)
		End Try

	End Sub
	''' <summary>
	''' Named-parameter update on the caller's open connection; the SET list is built and checked
	''' the same way as in the self-connecting version.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
							 ByVal intID As Integer, _
							 ByVal ParamArray aspParams() As SqlParameter)

		' List of field update parts
		Dim lstAssign As New List(Of String)

		Try

			' Build SQL statement
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstAssign.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next
			Dim strSql As String = "UPDATE [TimeClock] SET " & String.Join(", ", lstAssign.ToArray) & " WHERE [ID] = @ID"
			Using cmdToExecute As New SqlCommand(strSql, scConnection)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdToExecute.Parameters.AddRange(aspParams)
				cmdToExecute.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.Update: Error updating record in table ""TimeClock"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Full-column update enlisted in the caller's transaction; because the command carries
	''' stTransaction it can run while that transaction is pending on the connection.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
							 ByVal stTransaction As SqlTransaction, _
							 ByVal intStoreID As Integer, _
							 ByVal intID As Integer, _
							 ByVal intCashierID As Integer, _
							 ByVal dtTimeIn As Date, _
							 ByVal dtTimeOut As Date?, _
							 ByVal intBatchNumber As Integer)

		Try

			' Update record in database based on primary key
			Const strSql As String = "UPDATE [TimeClock] SET [StoreID] = @StoreID, [CashierID] = @CashierID, [TimeIn] = @TimeIn, [TimeOut] = @TimeOut, [BatchNumber] = @BatchNumber WHERE [ID] = @ID"
			Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				cmdToExecute.Parameters.Add("@TimeIn", SqlDbType.DateTime).Value = dtTimeIn
				If Not dtTimeOut.HasValue Then
					cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = dtTimeOut
				End If
				cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				cmdToExecute.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.Update: Error updating record in table ""TimeClock"": " & ex.Message, ex)
		End Try

	End Sub
	''' <summary>
	''' Named-parameter update enlisted in the caller's transaction. A missing '@' throws before any
	''' SQL runs, so nothing has been written for this call when the error reaches the caller.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
							 ByVal stTransaction As SqlTransaction, _
							 ByVal intID As Integer, _
							 ByVal ParamArray aspParams() As SqlParameter)

		' List of field update parts
		Dim lstAssign As New List(Of String)

		Try

			' Build SQL statement
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstAssign.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next
			Dim strSql As String = "UPDATE [TimeClock] SET " & String.Join(", ", lstAssign.ToArray) & " WHERE [ID] = @ID"
			Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdToExecute.Parameters.AddRange(aspParams)
				cmdToExecute.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTimeClock.Update: Error updating record in table ""TimeClock"": " & ex.Message, ex)
		End Try

	End Sub

#End Region

#Region "Methods Fill DataTable"

	''' <summary>
	''' Reads the whole TimeClock table, including DBTimeStamp, into the typed table clsDtTimeClock
	''' and returns the first row, or Nothing when the table is empty. The query has no WHERE or
	''' ORDER BY, so which row comes first is whatever order the server returns.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrTimeClock

		' Create return variable
		GetDataRow = Nothing

		Try

			' Build SQL statement
			Const strSql As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdToExecute As New SqlCommand(strSql, scConnection)
					cmdToExecute.CommandTimeout = 15
					' The connection is already open, so Fill uses it as it is instead of opening
					' and closing it itself.
					Using daAdapter As New SqlDataAdapter(cmdToExecute)
						Using dtResults As New clsDtTimeClock

							' Fill the datatable
							daAdapter.Fill(dtResults)

							' Check that we have data
							If dtResults.Rows.Count > 0 Then
								' The cast expects the typed table to produce clsDrTimeClock rows.
								' If it does not, the InvalidCastException is wrapped like any
								' other failure.
								GetDataRow = CType(dtResults.Rows(0), clsDrTimeClock)
							End If

						End Using
					End Using
				End Using

				scConnection.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Any failure in the query, the fill or the cast is reported with this method name,
			' and nothing is returned.
			Throw New ApplicationException("clsDbTimeClock.GetDataRow: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
