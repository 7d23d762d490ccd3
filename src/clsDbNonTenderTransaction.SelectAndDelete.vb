Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNonTenderTransaction

	''' <summary>
	''' Populates a DataSet with all the records in the NonTenderTransaction table.
	''' </summary>
	''' <param name="scConnection">SqlConnection: A SqlConnection object</param>
	''' <param name="stTransaction">SqlTransaction: A SqlTransaction object [OPTIONAL]</param>
	''' <param name="aspParams">0 or more SqlParameter objects to use as query selection criteria</param>
	''' <returns>clsDsNonTenderTransaction: A strongly typed DataSet</returns>
	''' <remarks>
	''' The calling routine is responsible for closing the SqlConnection when finished.
	''' aspParams elements must have a leading "@" in the Parameter name.
	''' </remarks>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNonTenderTransaction

		' Every failure other than a thread abort reaches the caller as an ApplicationException
		' with the original exception as InnerException.
		Try

			' Prepare the WHERE clause from the parameters
			Dim aliFields As New List(Of String)
			' Each SqlParameter is later added to this command's collection. The same parameter
			' objects can therefore not be passed to a second call, because a parameter cannot
			' belong to two collections.
			For Each spParam As SqlParameter In aspParams
				' Ensure SqlParameter names have the leading "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					' The name is validated before any SQL is built. The exception is raised
					' inside the Try, so the caller sees it wrapped in a second
					' ApplicationException with this message as the inner one.
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName))
				End If
				' The column name comes from the parameter name, so "@StoreID" becomes "[StoreID]
				' = @StoreID". The name after "@" must be a real column of NonTenderTransaction,
				' or the query fails on the server. Trim removes "@" from both ends of the name.
				aliFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Prepare the SQLCommand text
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] " & _
			"FROM [NonTenderTransaction]"
			' With no parameters there is no WHERE clause, and every row in the table is returned.
			If aliFields.Count > 0 Then strSQL &= " WHERE " & Join(aliFields.ToArray, " AND ")

			' Prepare the SqlCommand object
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' Set the command timeout
				scmCommand.CommandTimeout = 15

				' Pass parameters by name to the Command object
				scmCommand.Parameters.AddRange(aspParams)

				' Execute the query
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					' Populate a new DataSet with the NonTenderTransaction table
					Dim dsData As New clsDsNonTenderTransaction
					' Fill opens the connection itself if it is closed and closes it again
					' afterwards. An open connection is left open, so the caller still owns it.
					' The table name maps the rows into the typed NonTenderTransaction table.
					sdaDataAdapter.Fill(dsData, "NonTenderTransaction")
					' Returning inside the Using blocks disposes the adapter and command, but the
					' filled DataSet stays with the caller.
					Return dsData
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			' Do not treat a thread abort as an error
			' Just throw it so the calling routine catches it or the thread stops
			Throw

		Catch Ex As Exception
			' Other error
			' This error probably has a relevant message for the end-user, so we'll treat it as an Application Exception
			Throw (New ApplicationException("clsDbNonTenderTransaction.GetDataSet: Error retrieving data from table ""NonTenderTransaction"": " & Ex.Message, Ex))

		End Try

	End Function

	''' <summary>
	''' Populates a DataSet with all the records in the NonTenderTransaction table.
	''' </summary>
	''' <param name="strOrderBy">Order By columns</param>
	''' <param name="scConnection">SqlConnection: A SqlConnection object</param>
	''' <param name="stTransaction">SqlTransaction: A SqlTransaction object [OPTIONAL]</param>
	''' <param name="aspParams">0 or more SqlParameter objects to use as query selection criteria</param>
	''' <returns>clsDsNonTenderTransaction: A strongly typed DataSet</returns>
	''' <remarks>
	''' The calling routine is responsible for closing the SqlConnection when finished.
	''' aspParams elements must have a leading "@" in the Parameter name.
	''' </remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNonTenderTransaction

		' Errors from this method carry the GetDataSet prefix in their message, so a log entry
		' alone does not show which variant failed.
		Try

			' Prepare the WHERE clause from the parameters
			Dim aliFields As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				' Ensure SqlParameter names have the leading "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName))
				End If
				aliFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Prepare the SQLCommand text
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] " & _
			"FROM [NonTenderTransaction]"
			If aliFields.Count > 0 Then strSQL &= " WHERE " & Join(aliFields.ToArray, " AND ")
			' strOrderBy is appended as-is and is not a parameter, so it must be valid ORDER BY
			' text such as "[Time], [ID]". An empty string leaves a bare ORDER BY, and the query
			' fails.
			strSQL &= " ORDER BY " & strOrderBy

			' Prepare the SqlCommand object
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' Set the command timeout
				scmCommand.CommandTimeout = 15

				' Pass parameters by name to the Command object
				scmCommand.Parameters.AddRange(aspParams)

				' Execute the query
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					' Populate a new DataSet with the NonTenderTransaction table
					Dim dsData As New clsDsNonTenderTransaction
					sdaDataAdapter.Fill(dsData, "NonTenderTransaction")
					Return dsData
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			' Do not treat a thread abort as an error
			' Just throw it so the calling routine catches it or the thread stops
			Throw

		Catch Ex As Exception
			' Other error
			' This error probably has a relevant message for the end-user, so we'll treat it as an Application Exception
			Throw (New ApplicationException("clsDbNonTenderTransaction.GetDataSet: Error retrieving data from table ""NonTenderTransaction"": " & Ex.Message, Ex))

		End Try

	End Function

	''' <summary>
	''' Populates a DataSet with all the records in the NonTenderTransaction table.
	''' </summary>
	''' <param name="scConnection">SqlConnection: A SqlConnection object</param>
	''' <param name="stTransaction">SqlTransaction: A SqlTransaction object [OPTIONAL]</param>
	''' <param name="aspParams">0 or more SqlParameter objects to use as query selection criteria</param>
	''' <returns>clsDsNonTenderTransaction: A strongly typed DataSet</returns>
	''' <remarks>
	''' The calling routine is responsible for closing the SqlConnection when finished.
	''' aspParams elements must have a leading "@" in the Parameter name.
	''' </remarks>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNonTenderTransaction

		' Errors from this method carry the GetDataSet prefix in their message.
		Try

			' Prepare the WHERE clause from the parameters
			Dim aliFields As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				' Ensure SqlParameter names have the leading "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName))
				End If
				' Only String values are compared with LIKE, and the caller must put any % or _
				' wildcards in the value itself. For example, "@Comment" with the value "%refund%"
				' gives "[Comment] LIKE @Comment". Values of every other type still use "=".
				If TypeOf (spParam.Value) Is String Then
					aliFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aliFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' Prepare the SQLCommand text
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] " & _
			"FROM [NonTenderTransaction]"
			If aliFields.Count > 0 Then strSQL &= " WHERE " & Join(aliFields.ToArray, " AND ")

			' Prepare the SqlCommand object
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' Set the command timeout
				scmCommand.CommandTimeout = 15

				' Pass parameters by name to the Command object
				scmCommand.Parameters.AddRange(aspParams)

				' Execute the query
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					' Populate a new DataSet with the NonTenderTransaction table
					Dim dsData As New clsDsNonTenderTransaction
					sdaDataAdapter.Fill(dsData, "NonTenderTransaction")
					Return dsData
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			' Do not treat a thread abort as an error
			' Just throw it so the calling routine catches it or the thread stops
			Throw

		Catch Ex As Exception
			' Other error
			' This error probably has a relevant message for the end-user, so we'll treat it as an Application Exception
			Throw (New ApplicationException("clsDbNonTenderTransaction.GetDataSet: Error retrieving data from table ""NonTenderTransaction"": " & Ex.Message, Ex))

		End Try

	End Function

	''' <summary>
	''' Populates a DataSet with all the records in the NonTenderTransaction table.
	''' </summary>
	''' <param name="strOrderBy">Order By columns</param>
	''' <param name="scConnection">SqlConnection: A SqlConnection object</param>
	''' <param name="stTransaction">SqlTransaction: A SqlTransaction object [OPTIONAL]</param>
	''' <param name="aspParams">0 or more SqlParameter objects to use as query selection criteria</param>
	''' <returns>clsDsNonTenderTransaction: A strongly typed DataSet</returns>
	''' <remarks>
	''' The calling routine is responsible for closing the SqlConnection when finished.
	''' aspParams elements must have a leading "@" in the Parameter name.
	''' </remarks>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNonTenderTransaction

		' String values use LIKE and others use "=". The sort text is appended last.
		Try

			' Prepare the WHERE clause from the parameters
			Dim aliFields As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				' Ensure SqlParameter names have the leading "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName))
				End If
				If TypeOf (spParam.Value) Is String Then
					aliFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aliFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' Prepare the SQLCommand text
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] " & _
			"FROM [NonTenderTransaction]"
			If aliFields.Count > 0 Then strSQL &= " WHERE " & Join(aliFields.ToArray, " AND ")
			' strOrderBy is appended as-is after the WHERE clause. It must be valid ORDER BY text,
			' and an empty string makes the query fail.
			strSQL &= " ORDER BY " & strOrderBy

			' Prepare the SqlCommand object
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' Set the command timeout
				scmCommand.CommandTimeout = 15

				' Pass parameters by name to the Command object
				scmCommand.Parameters.AddRange(aspParams)

				' Execute the query
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					' Populate a new DataSet with the NonTenderTransaction table
					Dim dsData As New clsDsNonTenderTransaction
					sdaDataAdapter.Fill(dsData, "NonTenderTransaction")
					Return dsData
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			' Do not treat a thread abort as an error
			' Just throw it so the calling routine catches it or the thread stops
			Throw

		Catch Ex As Exception
			' Other error
			' This error probably has a relevant message for the end-user, so we'll treat it as an Application Exception
			Throw (New ApplicationException("clsDbNonTenderTransaction.GetDataSet: Error retrieving data from table ""NonTenderTransaction"": " & Ex.Message, Ex))

		End Try

	End Function

	''' <summary>
	''' Populates a DataSet with the specified record from the NonTenderTransaction table.
	''' </summary>
	''' <param name="scConnection">SqlConnection: A SqlConnection object</param>
	''' <param name="stTransaction">SqlTransaction: A SqlTransaction object [OPTIONAL]</param>
	''' <returns>clsDsNonTenderTransaction: A strongly typed DataSet</returns>
	''' <remarks>
	''' The calling routine is responsible for closing the SqlConnection when finished.
	''' </remarks>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsNonTenderTransaction

		Try

			' Prepare the SQLCommand text
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] " & _
			"FROM [NonTenderTransaction] " & _
			"WHERE [ID] = @ID"

			' Prepare the SqlCommand object
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' Set the command timeout
				scmCommand.CommandTimeout = 15

				' Pass parameters by name to the Command object
				scmCommand.Parameters.AddWithValue("@ID", intID)

				' Execute the query
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					' Populate a new DataSet with the NonTenderTransaction table
					Dim dsData As New clsDsNonTenderTransaction
					' An ID that does not exist gives an empty table, not an error, so callers
					' must check the row count.
					sdaDataAdapter.Fill(dsData, "NonTenderTransaction")
					Return dsData
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			' Do not treat a thread abort as an error
			' Just throw it so the calling routine catches it or the thread stops
			Throw

		Catch Ex As Exception
			' Other error
			' This error probably has a relevant message for the end-user, so we'll treat it as an Application Exception
			Throw (New ApplicationException("clsDbNonTenderTransaction.GetDataSet: Error retrieving data from table ""NonTenderTransaction"": " & Ex.Message, Ex))

		End Try

	End Function

	''' <summary>
	''' Populates a DataSet with the specified record from the NonTenderTransaction table.
	''' </summary>
	''' <param name="scConnection">SqlConnection: A SqlConnection object</param>
	''' <param name="stTransaction">SqlTransaction: A SqlTransaction object [OPTIONAL]</param>
	''' <returns>clsDsNonTenderTransaction: A strongly typed DataSet</returns>
	''' <remarks>
	''' The calling routine is responsible for closing the SqlConnection when finished.
	''' </remarks>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsNonTenderTransaction

		Try

			' Prepare the SQLCommand text
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] " & _
			"FROM [NonTenderTransaction] " & _
			"WHERE [ID] = @ID"

			' Prepare the SqlCommand object
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' Set the command timeout
				scmCommand.CommandTimeout = 15

				' Pass parameters by name to the Command object
				scmCommand.Parameters.AddWithValue("@ID", intID)

				' Execute the query
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					' Populate a new DataSet with the NonTenderTransaction table
					Dim dsData As New clsDsNonTenderTransaction
					' An ID that does not exist gives an empty table, not an error.
					sdaDataAdapter.Fill(dsData, "NonTenderTransaction")
					Return dsData
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			' Do not treat a thread abort as an error
			' Just throw it so the calling routine catches it or the thread stops
			Throw

		Catch Ex As Exception
			' Other error
			' This error probably has a relevant message for the end-user, so we'll treat it as an Application Exception
			Throw (New ApplicationException("clsDbNonTenderTransaction.GetRecord: Error retrieving data from table ""NonTenderTransaction"": " & Ex.Message, Ex))

		End Try

	End Function

	''' <summary>
	''' Populates a DataSet with a specific record from the NonTenderTransaction table.
	''' </summary>
	''' <param name="scConnection">SqlConnection: A SqlConnection object</param>
	''' <param name="stTransaction">SqlTransaction: A SqlTransaction object [OPTIONAL]</param>
	''' <param name="aspParams">0 or more SqlParameter objects to use as query selection criteria</param>
	''' <returns>clsDsNonTenderTransaction: A strongly typed DataSet</returns>
	''' <remarks>
	''' The calling routine is responsible for closing the SqlConnection when finished.
	''' aspParams elements must have a leading "@" in the Parameter name.
	''' </remarks>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNonTenderTransaction

		Try

			' Prepare the WHERE clause from the parameters
			Dim aliFields As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				' Ensure SqlParameter names have the leading "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName))
				End If
				aliFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Prepare the SQLCommand text
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] " & _
			"FROM [NonTenderTransaction]"
			' This overload can return several rows, or the whole table when no parameters are
			' given. Only the SELECT text limits the result, and the method name does not.
			If aliFields.Count > 0 Then strSQL &= " WHERE " & Join(aliFields.ToArray, " AND ")

			' Prepare the SqlCommand object
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' Set the command timeout
				scmCommand.CommandTimeout = 15

				' Pass parameters by name to the Command object
				scmCommand.Parameters.AddRange(aspParams)

				' Execute the query
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					' Populate a new DataSet with the NonTenderTransaction table
					Dim dsData As New clsDsNonTenderTransaction
					sdaDataAdapter.Fill(dsData, "NonTenderTransaction")
					Return dsData
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			' Do not treat a thread abort as an error
			' Just throw it so the calling routine catches it or the thread stops
			Throw

		Catch Ex As Exception
			' Other error
			' This error probably has a relevant message for the end-user, so we'll treat it as an Application Exception
			Throw (New ApplicationException("clsDbNonTenderTransaction.GetRecord: Error retrieving data from table ""NonTenderTransaction"": " & Ex.Message, Ex))

		End Try

	End Function

	''' <summary>
	''' Populates a DataSet with a specific record from the NonTenderTransaction table.
	''' </summary>
	''' <param name="scConnection">SqlConnection: A SqlConnection object</param>
	''' <param name="stTransaction">SqlTransaction: A SqlTransaction object [OPTIONAL]</param>
	''' <param name="aspParams">0 or more SqlParameter objects to use as query selection criteria</param>
	''' <returns>clsDsNonTenderTransaction: A strongly typed DataSet</returns>
	''' <remarks>
	''' The calling routine is responsible for closing the SqlConnection when finished.
	''' aspParams elements must have a leading "@" in the Parameter name.
	''' </remarks>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNonTenderTransaction

		' String values are matched with LIKE, so a value without wildcards matches only the exact
		' text.
		Try

			' Prepare the WHERE clause from the parameters
			Dim aliFields As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				' Ensure SqlParameter names have the leading "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName))
				End If
				If TypeOf (spParam.Value) Is String Then
					aliFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aliFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' Prepare the SQLCommand text
			Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] " & _
			"FROM [NonTenderTransaction]"
			If aliFields.Count > 0 Then strSQL &= " WHERE " & Join(aliFields.ToArray, " AND ")

			' Prepare the SqlCommand object
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' Set the command timeout
				scmCommand.CommandTimeout = 15

				' Pass parameters by name to the Command object
				scmCommand.Parameters.AddRange(aspParams)

				' Execute the query
				Using sdaDataAdapter As New SqlDataAdapter(scmCommand)
					' Populate a new DataSet with the NonTenderTransaction table
					Dim dsData As New clsDsNonTenderTransaction
					sdaDataAdapter.Fill(dsData, "NonTenderTransaction")
					Return dsData
				End Using
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			' Do not treat a thread abort as an error
			' Just throw it so the calling routine catches it or the thread stops
			Throw

		Catch Ex As Exception
			' Other error
			' This error probably has a relevant message for the end-user, so we'll treat it as an Application Exception
			Throw (New ApplicationException("clsDbNonTenderTransaction.GetRecord: Error retrieving data from table ""NonTenderTransaction"": " & Ex.Message, Ex))

		End Try

	End Function

	''' <summary>
	''' Deletes a specified record from the NonTenderTransaction table.
	''' </summary>
	Friend Shared Sub Delete(ByVal intID As Integer)

		' The connection is opened and closed within this call, so each delete commits on its own.
		Try

			' Prepare the SQL command text
			Dim strSQL As String = "DELETE FROM [NonTenderTransaction] " & _
			"WHERE [ID] = @ID"

			' Prepare the SqlConnection object
			Using scnConnection As New SqlConnection(Settings.RmsConnectionString)
				' This overload owns its connection. It opens its own connection and cannot join a
				' caller's transaction.
				scnConnection.Open()

				' Prepare the SqlCommand object
				Using scmCommand As New SqlCommand(strSQL, scnConnection)
					' Set the command timeout
					scmCommand.CommandTimeout = 15

					' Pass parameters by name to the Command object
					scmCommand.Parameters.AddWithValue("@ID", intID)

					' Execute the Command against the Connection object
					scmCommand.ExecuteNonQuery()
				End Using

				' Disposal at End Using would also close the connection, and closing it twice does
				' no harm.
				scnConnection.Close()
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			' Do not treat a thread abort as an error
			' Just throw it so the calling routine catches it or the thread stops
			Throw

		Catch Ex As Exception
			' Other error
			' This error probably has a relevant message for the end-user, so we'll treat it as an Application Exception
			Throw (New ApplicationException("clsDbNonTenderTransaction.Delete: Error deleting data from table ""NonTenderTransaction"": " & Ex.Message, Ex))

		End Try

	End Sub

	''' <summary>
	''' Deletes a specified record from the NonTenderTransaction table.
	''' </summary>
	''' <remarks>
	''' The calling routine is responsible for closing the SqlConnection when finished.
	''' </remarks>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)

		' scConnection must already be open for ExecuteNonQuery. No transaction is passed, so this
		' fails if the connection has a pending local transaction. A missing ID deletes zero rows
		' without error.
		Try

			' Prepare the SQL command text
			Dim strSQL As String = "DELETE FROM [NonTenderTransaction] " & _
			"WHERE [ID] = @ID"

			' Prepare the SqlCommand object
			Using scmCommand As New SqlCommand(strSQL, scConnection)
				' Set the command timeout
				scmCommand.CommandTimeout = 15

				' Pass parameters by name to the Command object
				scmCommand.Parameters.AddWithValue("@ID", intID)

				' Execute the Command against the Connection object
				scmCommand.ExecuteNonQuery()
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			' Do not treat a thread abort as an error
			' Just throw it so the calling routine catches it or the thread stops
			Throw

		Catch Ex As Exception
			' Other error
			' This error probably has a relevant message for the end-user, so we'll treat it as an Application Exception
			Throw (New ApplicationException("clsDbNonTenderTransaction.Delete: Error deleting data from table ""NonTenderTransaction"": " & Ex.Message, Ex))

		End Try

	End Sub

	''' <summary>
	''' Deletes a specified record from the NonTenderTransaction table.
	''' </summary>
	''' <remarks>
	''' The calling routine is responsible for closing the SqlConnection when finished.
	''' </remarks>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

		' The delete takes part in stTransaction. It is undone if the caller rolls back, and it
		' only becomes permanent when the caller commits. A missing ID deletes zero rows without
		' error.
		Try

			' Prepare the SQL command text
			Dim strSQL As String = "DELETE FROM [NonTenderTransaction] " & _
			"WHERE [ID] = @ID"

			' Prepare the SqlCommand object
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' Set the command timeout
				scmCommand.CommandTimeout = 15

				' Pass parameters by name to the Command object
				scmCommand.Parameters.AddWithValue("@ID", intID)

				' Execute the Command against the Connection object
				scmCommand.ExecuteNonQuery()
			End Using

		Catch Ex As System.Threading.ThreadAbortException
			' Do not treat a thread abort as an error
			' Just throw it so the calling routine catches it or the thread stops
			Throw

		Catch Ex As Exception
			' Other error
			' This error probably has a relevant message for the end-user, so we'll treat it as an Application Exception
			Throw (New ApplicationException("clsDbNonTenderTransaction.Delete: Error deleting data from table ""NonTenderTransaction"": " & Ex.Message, Ex))

		End Try

	End Sub

	''' <summary>
	''' Returns a clsDrNonTenderTransaction object for the first matching row in the clsDtNonTenderTransaction DataTable.
	''' </summary>
	''' <param name="dtTable">clsDtNonTenderTransaction: a populated clsDtNonTenderTransaction DataTable</param>
	''' <param name="aspParams">0 or more SqlParameter objects to use as query selection criteria</param>
	''' <returns>clsDrNonTenderTransaction: A populated clsDrNonTenderTransaction DataRow object of the first selected row, or NOTHING if the specified row doesn't exist in the table.</returns>
	''' <remarks>
	''' The DataTable and parameter names must have the same name as the fields.
	''' </remarks>
	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDbNonTenderTransaction.clsDtNonTenderTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbNonTenderTransaction.clsDrNonTenderTransaction

		' Only rows already loaded in dtTable are searched. The database is not queried.
		Try

			' Build the clsDtNonTenderTransaction filter
			Dim lstFilters As New List(Of String)
			' With no parameters the filter is an empty string, and DataTable.Select returns every
			' row, so the first row of the table is returned.
			For Each spParam As SqlParameter In aspParams
				' Ensure SqlParameter names have the leading "@"
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw (New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName))
				End If
				' Wrap string values with single quotes and double-up any single quotes values
				If TypeOf (spParam.Value) Is String Then
					' The text after "@" is used unbracketed as a column name in a
					' DataTable.Select expression, so it must be a column of dtTable. String
					' values are quoted and inner quotes doubled, so O'Brien becomes 'O''Brien'.
					lstFilters.Add(spParam.ParameterName.Substring(1) & " = " & "'" & CStr(spParam.Value).Replace("'", "''") & "'")
					' Add boolean values as True or False, in single quotes
				ElseIf TypeOf (spParam.Value) Is Boolean Then
					lstFilters.Add(spParam.ParameterName.Substring(1) & " = " & "'" & CStr(CBool(spParam.Value)) & "'")
					' Add date values in invariant format, between # signs
				ElseIf TypeOf (spParam.Value) Is Date Then
					' DataTable expressions read dates between # signs in invariant month/day/year
					' order, so the invariant format is used here regardless of the machine's
					' regional settings.
					lstFilters.Add(spParam.ParameterName.Substring(1) & " = " & String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, "#{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					' Invariant formatting keeps "." as the decimal separator, so 12.5 is written
					' as 12.5 and never 12,5 under a comma culture. A numeric string such as "42"
					' never reaches this branch because the String test comes first, so it is
					' compared as the quoted text '42'.
					lstFilters.Add(spParam.ParameterName.Substring(1) & " = " & String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, "{0}", spParam.Value))
				Else
					' DBNull and any other unsupported value type ends here. The exception is then
					' wrapped again by the general Catch below.
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next

			' Use filter to find the specified DataRow
			Dim drarData() As clsDbNonTenderTransaction.clsDrNonTenderTransaction = CType(dtTable.Select(String.Join(" AND ", lstFilters.ToArray)), clsDbNonTenderTransaction.clsDrNonTenderTransaction())
			' Select returns an empty array when nothing matches, so the Length test is what
			' produces the Nothing result.
			If drarData Is Nothing OrElse drarData.Length = 0 Then
				' Not found
				Return Nothing
			Else
				' Only the first match is returned, in the table's current row order. Any further
				' matches are ignored.
				Return drarData(0)
			End If

		Catch Ex As System.Threading.ThreadAbortException
			' Do not treat a thread abort as an error
			' Just throw it so the calling routine catches it or the thread stops
			Throw

		Catch Ex As Exception
			' Other error
			' This error probably has a relevant message for the end-user, so we'll treat it as an Application Exception
			Throw (New ApplicationException("clsDbNonTenderTransaction.LookupDataRowFromTable: Error filtering data in table ""NonTenderTransaction"": " & Ex.Message, Ex))

		End Try

	End Function

End Class
