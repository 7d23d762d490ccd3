Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccountReceivableHistory

#Region "INSERT data"

	''' <summary>
	''' Adds one AccountReceivableHistory row on a connection of its own and returns the ID the
	''' database gave it. The values follow the SELECT order without ID and DBTimeStamp.
	''' </summary>
	Friend Shared Function Insert(ByVal intStoreID As Integer, _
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
	  ) As Integer

		Const cProcName As String = "Insert"	 'Do not localise.

		Dim intReturnValue As Integer

		Try

			Dim strSql As String
			strSql = "INSERT INTO [AccountReceivableHistory] ([StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded])" _
			  & " VALUES (@StoreID, @AccountReceivableID, @BatchNumber, @Amount, @PaymentID, @Comment, @CashierID, @Date, @HistoryType, @TransferArID, @ReasonCodeID, @RemoteStoreID, @RemotePaymentID, @MRSUploaded)"

			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdToExecute As New SqlCommand(strSql, scConnection)

					cmdToExecute.CommandTimeout = 15

					' Parameters for table field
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

				' @@Identity belongs to this connection's session, so it is read on the same
				' connection straight after the insert.
				Using cmdToExecute As New SqlCommand("SELECT @@Identity", scConnection)

					cmdToExecute.CommandTimeout = 15
					intReturnValue = CInt(cmdToExecute.ExecuteScalar)

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountReceivableHistory." & cProcName & ": Error inserting record to table ""AccountReceivableHistory"": " & ex.Message, ex)

		End Try

		Return intReturnValue

	End Function

#End Region

#Region "UPDATE data"

	''' <summary>
	''' The column-list Update on a connection of its own; errors come wrapped from that overload.
	''' </summary>
	Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
			scConnection.Open()
			Update(scConnection, intID, aspParams)
			scConnection.Close()
		End Using

	End Sub

#End Region

End Class
