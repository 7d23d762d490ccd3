Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbMRS_Sync

#Region "Runs with their totals"

	''' <summary>
	''' Every saved run, newest first, with the sum of its items' totals and the number of its
	''' items. Columns: SyncID, Timestamp, MachineName, Operation, Total (DBNull when no item of
	''' the run has a total) and ItemCount. A run without items is listed too.
	''' </summary>
	Friend Shared Function GetDataTableWithTotal() As DataTable
		Dim dtReturnValue As DataTable = Nothing
		Dim strSQL As String

		Try
			strSQL = "SELECT [MRS_Sync].[SyncID] AS [SyncID], [MRS_Sync].[Timestamp] AS [Timestamp], [MRS_Sync].[MachineName] AS [MachineName], [MRS_Sync].[Operation] AS [Operation], " & _
			 "SUM([MRS_SyncItem].[Total]) AS [Total], COUNT([MRS_SyncItem].[SyncItemID]) AS [ItemCount] " & _
			 "FROM [MRS_Sync] LEFT JOIN [MRS_SyncItem] ON [MRS_SyncItem].[SyncID] = [MRS_Sync].[SyncID] " & _
			 "GROUP BY [MRS_Sync].[SyncID], [MRS_Sync].[Timestamp], [MRS_Sync].[MachineName], [MRS_Sync].[Operation] " & _
			 "ORDER BY [MRS_Sync].[Timestamp] DESC, [MRS_Sync].[SyncID] DESC"

			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
						dtReturnValue = New DataTable("MRS_Sync")
						sdaAdapter.Fill(dtReturnValue)
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataTableWithTotal: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return dtReturnValue
	End Function

	''' <summary>
	''' The run with the given SyncID as one row with the same columns as the list form above, or
	''' Nothing when there is no such run.
	''' </summary>
	Friend Shared Function GetDataTableWithTotal(ByVal intSyncID As Integer) As DataRow
		Dim drReturnValue As DataRow = Nothing
		Dim strSQL As String

		Try
			strSQL = "SELECT [MRS_Sync].[SyncID] AS [SyncID], [MRS_Sync].[Timestamp] AS [Timestamp], [MRS_Sync].[MachineName] AS [MachineName], [MRS_Sync].[Operation] AS [Operation], " & _
			 "SUM([MRS_SyncItem].[Total]) AS [Total], COUNT([MRS_SyncItem].[SyncItemID]) AS [ItemCount] " & _
			 "FROM [MRS_Sync] LEFT JOIN [MRS_SyncItem] ON [MRS_SyncItem].[SyncID] = [MRS_Sync].[SyncID] " & _
			 "WHERE [MRS_Sync].[SyncID] = @SyncID " & _
			 "GROUP BY [MRS_Sync].[SyncID], [MRS_Sync].[Timestamp], [MRS_Sync].[MachineName], [MRS_Sync].[Operation]"

			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.Add("@SyncID", SqlDbType.Int).Value = intSyncID

					Using sdaAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
						Using dtTable As DataTable = New DataTable("MRS_Sync")
							sdaAdapter.Fill(dtTable)
							If dtTable.Rows.Count > 0 Then
								drReturnValue = dtTable.Rows(0)
							End If
						End Using
					End Using
				End Using

				scConnection.Close()
			End Using
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.GetDataTableWithTotal: Error retrieving data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try

		Return drReturnValue
	End Function

#End Region

#Region "Delete"

	''' <summary>
	''' Removes the runs saved more than intDays days ago, with their items, in one transaction.
	''' The cutoff is computed here in local time, as the runs' Timestamps are.
	''' </summary>
	Friend Shared Sub DeleteOlderThan(ByVal intDays As Integer)
		Dim dtCutoff As Date = Date.Now.AddDays(-intDays)

		Try
			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()

				' Disposing the transaction without Commit rolls both deletes back.
				Using stTransaction As SqlTransaction = scConnection.BeginTransaction()
					' The items go first, while their runs can still be found by Timestamp.
					Using scCommand As SqlCommand = New SqlCommand("DELETE FROM [MRS_SyncItem] WHERE [SyncID] IN (SELECT [SyncID] FROM [MRS_Sync] WHERE [Timestamp] < @Cutoff)", scConnection, stTransaction)
						scCommand.CommandTimeout = 15
						scCommand.Parameters.Add("@Cutoff", SqlDbType.DateTime).Value = dtCutoff
						scCommand.ExecuteNonQuery()
					End Using

					Using scCommand As SqlCommand = New SqlCommand("DELETE FROM [MRS_Sync] WHERE [Timestamp] < @Cutoff", scConnection, stTransaction)
						scCommand.CommandTimeout = 15
						scCommand.Parameters.Add("@Cutoff", SqlDbType.DateTime).Value = dtCutoff
						scCommand.ExecuteNonQuery()
					End Using

					stTransaction.Commit()
				End Using

				scConnection.Close()
			End Using
		Catch eTread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMRS_Sync.DeleteOlderThan: Error deleting data from table ""MRS_Sync"": " & ex.Message, ex)
		End Try
	End Sub

#End Region

End Class
