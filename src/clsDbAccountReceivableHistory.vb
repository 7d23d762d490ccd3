' Reads and writes rows of the AccountReceivableHistory table with parameterised SQL Server
' commands. The Update overloads run on a connection the caller supplies, optionally inside the
' caller's transaction, and the caller opens and closes it. The SELECT functions open and close
' their own connection from modDeclarations.Settings.RmsConnectionString. Results are filled into
' the typed clsDtAccountReceivableHistory table; the row functions return its first row or
' Nothing. Every method passes ThreadAbortException through unchanged and wraps any other error in
' an ApplicationException that names the method and keeps the original as InnerException.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbAccountReceivableHistory

#Region "UPDATE data"

	''' <summary>
	''' Overwrites every column except ID and DBTimeStamp of the row whose ID is intID, so callers
	''' must pass current values for fields they do not mean to change. scConnection must already be
	''' open, since ExecuteNonQuery is called on it directly.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
	  ByVal intID As Integer, _
	  ByVal intStoreID As Integer, _
	  ByVal intAccountReceivableID As Integer, _
	  ByVal intBatchNumber As Integer, _
	  ByVal decAmount As Decimal, _
	  ByVal intPaymentID As Integer, _
	  ByVal strComment As String, _
	  ByVal intCashierID As Integer, _
	  ByVal dtDate As Date, _
	  ByVal intHistoryType As Integer, _
	  ByVal intTransferArID As Integer, _
	  ByVal intReasonCodeID As Integer, _
	  ByVal intRemoteStoreID As Integer, _
	  ByVal intRemotePaymentID As Integer, _
	  ByVal blnMRSUploaded As Boolean _
	  )

		' Put into the wrapped error message, so the exception text identifies the overload family
		' that failed.
		Const cProcName As String = "Update"	 'Do not localise.

		Try

			Dim strSql As String
			strSql = "UPDATE [AccountReceivableHistory] SET" _
			  & " [StoreID] = @StoreID" _
			  & ", [AccountReceivableID] = @AccountReceivableID" _
			  & ", [BatchNumber] = @BatchNumber" _
			  & ", [Amount] = @Amount" _
			  & ", [PaymentID] = @PaymentID" _
			  & ", [Comment] = @Comment" _
			  & ", [CashierID] = @CashierID" _
			  & ", [Date] = @Date" _
			  & ", [HistoryType] = @HistoryType" _
			  & ", [TransferArID] = @TransferArID" _
			  & ", [ReasonCodeID] = @ReasonCodeID" _
			  & ", [RemoteStoreID] = @RemoteStoreID" _
			  & ", [RemotePaymentID] = @RemotePaymentID" _
			  & ", [MRSUploaded] = @MRSUploaded" _
			  & " WHERE [ID] = @ID"

			Using cmdToExecute As New SqlCommand(strSql, scConnection)

				' Timeout is in seconds; a statement still running after 15 seconds fails and is
				' reported through the wrapper below.
				cmdToExecute.CommandTimeout = 15

				' Parameters for table field
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdToExecute.Parameters.Add("@AccountReceivableID", SqlDbType.Int).Value = intAccountReceivableID
				cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				' Money keeps four decimal places on the server, so a decimal with more places is
				' rounded when stored.
				cmdToExecute.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
				cmdToExecute.Parameters.Add("@PaymentID", SqlDbType.Int).Value = intPaymentID
				cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				' The DateTime type cannot hold VB's default Date value, so an unset dtDate makes
				' the update fail rather than store a placeholder.
				cmdToExecute.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				cmdToExecute.Parameters.Add("@HistoryType", SqlDbType.Int).Value = intHistoryType
				cmdToExecute.Parameters.Add("@TransferArID", SqlDbType.Int).Value = intTransferArID
				cmdToExecute.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
				cmdToExecute.Parameters.Add("@RemoteStoreID", SqlDbType.Int).Value = intRemoteStoreID
				cmdToExecute.Parameters.Add("@RemotePaymentID", SqlDbType.Int).Value = intRemotePaymentID
				cmdToExecute.Parameters.Add("@MRSUploaded", SqlDbType.Bit).Value = blnMRSUploaded

				' The affected row count is discarded, so an intID that matches no row changes
				' nothing and raises no error.
				cmdToExecute.ExecuteNonQuery()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Rethrown as is so an aborting thread is not turned into an ordinary
			' ApplicationException.
			Throw

		Catch ex As Exception
			' The original exception is kept as InnerException, so the SQL error number and stack
			' remain available to callers.
			Throw New System.ApplicationException("clsDbAccountReceivableHistory." & cProcName & ": Error updating record in table ""AccountReceivableHistory"": " & ex.Message, ex)

		End Try

	End Sub

	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Const cProcName As String = "Update"	 'Do not localise.

		Dim lstFields As New List(Of String)

		Try

			For Each spParam As SqlParameter In aspParams
				' The name is checked before any SQL is built, so a bad name fails without
				' touching the database.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				'------------------------------------------------------
				' Cannot update ID field so exclude this from aspParams
				'------------------------------------------------------
				lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			' Fields are joined with commas, e.g. "@StoreID" and "@Comment" give "SET [StoreID] =
			' @StoreID, [Comment] = @Comment WHERE [ID] = @ID".
			Dim strSql As String = "UPDATE [AccountReceivableHistory] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

			Using cmdToExecute As New SqlCommand(strSql, scConnection)

				cmdToExecute.CommandTimeout = 15

				' Parameters for table fields
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' ADO.NET lets a SqlParameter belong to only one parameter collection, so each
				' call needs parameter objects not already added to another command.
				cmdToExecute.Parameters.AddRange(aspParams)

				cmdToExecute.ExecuteNonQuery()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountReceivableHistory." & cProcName & ": Error updating record in table ""AccountReceivableHistory"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Same full-row update as the first overload, but the command joins stTransaction, which must
	''' belong to scConnection; committing or rolling back is left to the caller.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, _
	  ByVal intID As Integer, _
	  ByVal intStoreID As Integer, _
	  ByVal intAccountReceivableID As Integer, _
	  ByVal intBatchNumber As Integer, _
	  ByVal decAmount As Decimal, _
	  ByVal intPaymentID As Integer, _
	  ByVal strComment As String, _
	  ByVal intCashierID As Integer, _
	  ByVal dtDate As Date, _
	  ByVal intHistoryType As Integer, _
	  ByVal intTransferArID As Integer, _
	  ByVal intReasonCodeID As Integer, _
	  ByVal intRemoteStoreID As Integer, _
	  ByVal intRemotePaymentID As Integer, _
	  ByVal blnMRSUploaded As Boolean _
	  )

		Const cProcName As String = "Update"	 'Do not localise.

		Try

			Dim strSql As String
			strSql = "UPDATE [AccountReceivableHistory] SET" _
			  & " [StoreID] = @StoreID" _
			  & ", [AccountReceivableID] = @AccountReceivableID" _
			  & ", [BatchNumber] = @BatchNumber" _
			  & ", [Amount] = @Amount" _
			  & ", [PaymentID] = @PaymentID" _
			  & ", [Comment] = @Comment" _
			  & ", [CashierID] = @CashierID" _
			  & ", [Date] = @Date" _
			  & ", [HistoryType] = @HistoryType" _
			  & ", [TransferArID] = @TransferArID" _
			  & ", [ReasonCodeID] = @ReasonCodeID" _
			  & ", [RemoteStoreID] = @RemoteStoreID" _
			  & ", [RemotePaymentID] = @RemotePaymentID" _
			  & ", [MRSUploaded] = @MRSUploaded" _
			  & " WHERE [ID] = @ID"

			' Passing the transaction here is required: a command on a connection with a pending
			' transaction fails if it is not enlisted in it.
			Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15

				' Parameters for table field
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdToExecute.Parameters.Add("@AccountReceivableID", SqlDbType.Int).Value = intAccountReceivableID
				cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				cmdToExecute.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
				cmdToExecute.Parameters.Add("@PaymentID", SqlDbType.Int).Value = intPaymentID
				cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				cmdToExecute.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				cmdToExecute.Parameters.Add("@HistoryType", SqlDbType.Int).Value = intHistoryType
				cmdToExecute.Parameters.Add("@TransferArID", SqlDbType.Int).Value = intTransferArID
				cmdToExecute.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
				cmdToExecute.Parameters.Add("@RemoteStoreID", SqlDbType.Int).Value = intRemoteStoreID
				cmdToExecute.Parameters.Add("@RemotePaymentID", SqlDbType.Int).Value = intRemotePaymentID
				cmdToExecute.Parameters.Add("@MRSUploaded", SqlDbType.Bit).Value = blnMRSUploaded

				cmdToExecute.ExecuteNonQuery()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountReceivableHistory." & cProcName & ": Error updating record in table ""AccountReceivableHistory"": " & ex.Message, ex)

		End Try

	End Sub

	Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
	  ByVal stTransaction As SqlTransaction, _
	  ByVal intID As Integer, _
	  ByVal ParamArray aspParams() As SqlParameter)

		Const cProcName As String = "Update"	 'Do not localise.

		Dim lstFields As New List(Of String)

		Try

			For Each spParam As SqlParameter In aspParams
				' A missing '@' aborts the whole call before the SQL is built or sent.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				'------------------------------------------------------
				' Cannot update ID field so exclude this from aspParams
				'------------------------------------------------------
				lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			' The WHERE clause always targets a single ID, so at most the rows with that ID are
			' changed.
			Dim strSql As String = "UPDATE [AccountReceivableHistory] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

			Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15

				' Parameters for table fields
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdToExecute.Parameters.AddRange(aspParams)

				cmdToExecute.ExecuteNonQuery()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountReceivableHistory." & cProcName & ": Error updating record in table ""AccountReceivableHistory"": " & ex.Message, ex)

		End Try

	End Sub

#End Region

#Region "SELECT data"

	''' <summary>
	''' Returns the first row the server sends for an unfiltered SELECT, or Nothing when the table
	''' is empty. There is no ORDER BY, so which row comes first is up to the server.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrAccountReceivableHistory

		Const cProcName As String = "GetDataRow"	 'Do not localise.

		Dim drResult As clsDrAccountReceivableHistory = Nothing

		Try

			' DBTimeStamp is read here, but no Update overload writes it.
			Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"

			' Each SELECT opens its own connection, so these reads never take part in a
			' transaction passed to the Update overloads.
			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdToExecute As New SqlCommand(strSql, scConnection)

					cmdToExecute.CommandTimeout = 15

					Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
						Using dtResult As New clsDtAccountReceivableHistory
							sdaAdapter.Fill(dtResult)
							' Only the first filled row is kept; any further rows are dropped with
							' the table.
							If dtResult.Rows.Count > 0 Then drResult = CType(dtResult.Rows(0), clsDrAccountReceivableHistory)
						End Using
					End Using

				End Using

				' The Using block would close the connection anyway; closing here first changes
				' nothing in the result.
				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountReceivableHistory." & cProcName & ": Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)

		End Try

		Return drResult

	End Function

	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrAccountReceivableHistory

		Const cProcName As String = "GetDataRow"	 'Do not localise.

		Dim drResult As clsDrAccountReceivableHistory = Nothing

		Try

			Dim lstFields As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim removes '@' from both ends of the name, whereas the Update overloads use
				' TrimStart.
				lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' The WHERE clause is appended only when at least one parameter was given.
			If lstFields.Count > 0 Then strSql = strSql & " WHERE " & Join(lstFields.ToArray, " AND ")

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdToExecute As New SqlCommand(strSql, scConnection)

					cmdToExecute.CommandTimeout = 15
					' The same parameter objects given as filters become the command's parameters,
					' so their values are what the filters compare against.
					cmdToExecute.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
						Using dtResult As New clsDtAccountReceivableHistory
							sdaAdapter.Fill(dtResult)
							If dtResult.Rows.Count > 0 Then drResult = CType(dtResult.Rows(0), clsDrAccountReceivableHistory)
						End Using
					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountReceivableHistory." & cProcName & ": Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)

		End Try

		Return drResult

	End Function

	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrAccountReceivableHistory

		' Errors from this function report the name "GetDataRow", so its messages look the same as
		' the exact-match lookup's.
		Const cProcName As String = "GetDataRow"	 'Do not localise.

		Dim drResult As clsDrAccountReceivableHistory = Nothing

		Try

			Dim lstFields As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice depends on the runtime type of Value, not on the parameter's
				' SqlDbType.
				If TypeOf spParam.Value Is String Then
					lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstFields.Count > 0 Then strSql = strSql & " WHERE " & Join(lstFields.ToArray, " AND ")

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdToExecute As New SqlCommand(strSql, scConnection)

					cmdToExecute.CommandTimeout = 15
					cmdToExecute.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
						Using dtResult As New clsDtAccountReceivableHistory
							sdaAdapter.Fill(dtResult)
							If dtResult.Rows.Count > 0 Then drResult = CType(dtResult.Rows(0), clsDrAccountReceivableHistory)
						End Using
					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountReceivableHistory." & cProcName & ": Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)

		End Try

		Return drResult

	End Function

	''' <summary>
	''' Looks up one row by primary key ID and returns Nothing when no row has that ID.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrAccountReceivableHistory

		Const cProcName As String = "GetDataRow"	 'Do not localise.

		Dim drResult As clsDrAccountReceivableHistory = Nothing

		Try

			Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory] WHERE [ID] = @ID"

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdToExecute As New SqlCommand(strSql, scConnection)

					cmdToExecute.CommandTimeout = 15
					' AddWithValue infers the Int type from the Integer argument.
					cmdToExecute.Parameters.AddWithValue("@ID", intID)

					Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
						Using dtResult As New clsDtAccountReceivableHistory
							sdaAdapter.Fill(dtResult)
							If dtResult.Rows.Count > 0 Then drResult = CType(dtResult.Rows(0), clsDrAccountReceivableHistory)
						End Using
					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountReceivableHistory." & cProcName & ": Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)

		End Try

		Return drResult

	End Function

	''' <summary>
	''' Returns every row of the table. The result is a typed table, possibly empty, never Nothing,
	''' because any failure throws instead.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtAccountReceivableHistory

		Const cProcName As String = "GetDataTable"	 'Do not localise.

		Dim dtResult As clsDtAccountReceivableHistory = Nothing

		Try

			Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdToExecute As New SqlCommand(strSql, scConnection)

					cmdToExecute.CommandTimeout = 15

					Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
						' The table is created only once the adapter exists and is not disposed
						' here, since it is the return value.
						dtResult = New clsDtAccountReceivableHistory
						sdaAdapter.Fill(dtResult)
					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountReceivableHistory." & cProcName & ": Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)

		End Try

		Return dtResult

	End Function

	''' <summary>
	''' Returns all rows ordered by strOrderBy. The text is concatenated into the SQL, because ORDER
	''' BY columns cannot be passed as parameters.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtAccountReceivableHistory

		' Failures here report the name "GetDataTable".
		Const cProcName As String = "GetDataTable"	 'Do not localise.

		Dim dtResult As clsDtAccountReceivableHistory = Nothing

		Try

			' The pattern accepts only a comma-separated list of bracketed names or word
			' characters, each optionally followed by ASC or DESC in any case, e.g. "[Date] DESC,
			' ID". An empty string, an expression such as "Amount + 1", or a semicolon fails the
			' match. Nothing makes Regex.IsMatch throw, which the wrapper below reports. Column
			' names are not checked against the table, so an unknown column fails on the server.
			If Not Regex.IsMatch(strOrderBy, "^\s*(\[[^\[\]]+\]|\w+)(\s+(ASC|DESC))?(\s*,\s*(\[[^\[\]]+\]|\w+)(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

			' At this point strOrderBy has matched the pattern above, so only names and sort
			' directions reach the SQL.
			Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory] ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdToExecute As New SqlCommand(strSql, scConnection)

					cmdToExecute.CommandTimeout = 15

					Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
						dtResult = New clsDtAccountReceivableHistory
						sdaAdapter.Fill(dtResult)
					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountReceivableHistory." & cProcName & ": Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)

		End Try

		Return dtResult

	End Function

	''' <summary>
	''' Returns all rows matching every parameter by equality (joined with AND), or the whole table
	''' when none are given. Name rules are the same as for GetDataRow with parameters, and the
	''' result is an empty table, not Nothing, when nothing matches.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtAccountReceivableHistory

		Const cProcName As String = "GetDataTable"	 'Do not localise.

		Dim dtResult As clsDtAccountReceivableHistory = Nothing

		Try

			Dim lstFields As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The column name comes straight from the parameter name, so a name that is not a
				' column of the table fails on the server.
				lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstFields.Count > 0 Then strSql = strSql & " WHERE " & Join(lstFields.ToArray, " AND ")

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdToExecute As New SqlCommand(strSql, scConnection)

					cmdToExecute.CommandTimeout = 15
					' These parameters stay attached to this command's collection after the call,
					' so they cannot be added to another command.
					cmdToExecute.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(cmdToExecute)
						dtResult = New clsDtAccountReceivableHistory
						sdaAdapter.Fill(dtResult)
					End Using

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountReceivableHistory." & cProcName & ": Error retrieving data from table ""AccountReceivableHistory"": " & ex.Message, ex)

		End Try

		Return dtResult

	End Function

#End Region

End Class
