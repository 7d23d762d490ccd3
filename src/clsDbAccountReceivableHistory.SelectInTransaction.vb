Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbAccountReceivableHistory

	''-------------------------------------------------------------------------
	'' <summary>
	'' Get data stored in table "AccountReceivableHistory" and return it as a
	'' clsDtAccountReceivableHistory object
	'' </summary>
	'' <returns>One row per record found in the Database
	'' </returns>
	'' <remarks>
	'' </remarks>
	''-------------------------------------------------------------------------
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDtAccountReceivableHistory

		Try

			'' Build the WHERE clause using the parameters
			Dim astrWhere As New List(Of String)()
			Dim strSelect As String =	"SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] " & _
																"FROM [AccountReceivableHistory]"

			For Each sparam As SqlParameter In aspParams
				' The column name is the parameter name without its "@". For example, "@StoreID"
				' becomes "[StoreID] = @StoreID". A name that matches no column fails at the
				' server, not here.
				If Not sparam.ParameterName.StartsWith("@") Then
					' This is raised inside the outer Try, so callers receive it wrapped in the
					' ApplicationException below, with the method prefix added to the message.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sparam.ParameterName)
				End If
				' Replace leading "@" in parameter name with "[" + trailing "]" then add "= @Param"
				astrWhere.Add("[" & sparam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sparam.ParameterName)
			Next

			' With no parameters there is no WHERE clause and every row in the table comes back.
			' Several parameters are joined with AND, so each one narrows the result further.
			If astrWhere.Count > 0 Then
				strSelect &= " WHERE " & (Join(astrWhere.ToArray(), " AND "))
			End If

			' Use the given connection, transaction and Fill method to load the new table.
			Dim scmdCommand As New SqlCommand(strSelect, scConnection, stTransaction)
			Try
				' Fifteen seconds. A query that runs longer raises a SqlException, which reaches
				' the caller wrapped like any other failure.
				scmdCommand.CommandTimeout = 15
				' If there are any parameters for this query, add them.
				scmdCommand.Parameters.AddRange(aspParams)

				' The caller's SqlParameter objects now belong to this command's collection. An
				' SqlParameter can sit in only one collection, so each call needs fresh parameter
				' instances.
				Dim sdaAdapter As New SqlDataAdapter(scmdCommand)
				Try

					'' Execute the query, and load a table with the values
					Dim dtAccountReceivableHistory As New clsDtAccountReceivableHistory()
					' Fill opens the connection if it is closed and closes it again afterwards,
					' and an already open connection is left open. If the connection has a pending
					' transaction, stTransaction must be that transaction or the command fails.
					' Columns are matched to the typed table by name, so the SELECT list and the
					' table's columns must agree.
					sdaAdapter.Fill(dtAccountReceivableHistory)

					' A query that finds nothing still returns a table, with no rows.
					Return dtAccountReceivableHistory
				Finally
					If (Not (sdaAdapter) Is Nothing) Then
						sdaAdapter.Dispose()
					End If
				End Try

			Finally
				If (Not (scmdCommand) Is Nothing) Then
					scmdCommand.Dispose()
				End If
			End Try

		Catch exException As ThreadAbortException
			' Rethrown unchanged so a thread abort keeps its type and stack trace and is not
			' turned into an ApplicationException.
			Throw
		Catch exException As Exception
			' Every other failure, including SQL errors and the missing "@" check, is wrapped
			' here. The inner exception keeps the original detail.
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & exException.Message, exException)
		End Try

	End Function

	''-------------------------------------------------------------------------
	'' <summary>
	'' Get data stored in table "AccountReceivableHistory" and return it as a
	'' clsDtAccountReceivableHistory object Sorted
	'' </summary>
	'' <returns>One row per record found in the Database
	'' </returns>
	'' <remarks>
	'' </remarks>
	''-------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDtAccountReceivableHistory

		' Filters exactly like GetDataTable with parameters, then sorts the result by strOrderBy.
		Try
			' Build the WHERE clause using the parameters
			Dim aspWhereParams As New List(Of String)()
			Dim strSelect As String =	"SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] " & _
																"FROM [AccountReceivableHistory]"

			For Each sparam As SqlParameter In aspParams
				If Not sparam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sparam.ParameterName)
				End If
				' As above, "@Amount" becomes "[Amount] = @Amount", and the clauses are joined
				' with AND.
				aspWhereParams.Add("[" & sparam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sparam.ParameterName)
			Next

			' Add the WHERE clause to the SQL statment for those parameters
			If aspWhereParams.Count > 0 Then
				strSelect &= " WHERE " & (Join(aspWhereParams.ToArray(), " AND "))
			End If

			' strOrderBy is inserted as written, so it must be a valid ORDER BY list such as
			' "[Date] DESC, [ID]". An empty string leaves a bare ORDER BY and the query fails.
			strSelect &= " ORDER BY " & strOrderBy

			' Use the given connection, transaction and Fill method to load the new table.
			Dim scmdCommand As New SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmdCommand.CommandTimeout = 15
				' If there are any parameters for this query, add them.
				scmdCommand.Parameters.AddRange(aspParams)

				Dim sdaAdapter As New SqlDataAdapter(scmdCommand)
				Try

					' Execute the query, and load a table with the values
					Dim dtAccountReceivableHistory As New clsDtAccountReceivableHistory()
					sdaAdapter.Fill(dtAccountReceivableHistory)

					Return dtAccountReceivableHistory
				Finally
					If (Not (sdaAdapter) Is Nothing) Then
						sdaAdapter.Dispose()
					End If
				End Try

			Finally
				If (Not (scmdCommand) Is Nothing) Then
					scmdCommand.Dispose()
				End If
			End Try

		Catch exException As ThreadAbortException
			Throw
		Catch exException As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & exException.Message, exException)
		End Try

	End Function
	
	''-------------------------------------------------------------------------
	'' <summary>
	'' Get data stored in table "AccountReceivableHistory" and return it as a 
	'' clsDtAccountReceivableHistory object. Use parameters with % sign to get 
	'' Like functionality
	'' </summary>
	'' <returns>One row per record found in the Database
	'' </returns>
	'' <remarks>
	'' </remarks>
	''-------------------------------------------------------------------------
	Friend Shared Function GetDataTableLike( _
	 ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDtAccountReceivableHistory

		' Works like GetDataTable with parameters, except that string values are matched as
		' patterns.
		Try

			'' Build the WHERE clause using the parameters
			Dim astrWhere As New List(Of String)()
			Dim strSelect As String =	"SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] " & _
																"FROM [AccountReceivableHistory]"

			' The operator depends on the runtime type of Value: a String gives LIKE, anything
			' else gives =. A value of "Refund%" on "@Comment" matches every Comment starting with
			' Refund. A string without "%" still acts as a pattern, because "_" and "[ ]" are
			' wildcards in LIKE.
			For Each sparam As SqlParameter In aspParams
				If Not sparam.ParameterName.StartsWith("@") Then
					' A Value of Nothing or DBNull.Value is not a String, so it produces "=
					' @Param". That compares against NULL and matches no rows under the default
					' ANSI_NULLS setting.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sparam.ParameterName)
				End If
				' If we want to use a Like clause for a string parameter 
				If TypeOf (sparam.Value) Is String Then
					' Replace leading "@" in parameter name with "[" + trailing "]" then add "LIKE @Param"
					astrWhere.Add("[" & sparam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sparam.ParameterName)
				Else
					' Replace leading "@" in parameter name with "[" + trailing "]" then add "= @Param"
					astrWhere.Add("[" & sparam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sparam.ParameterName)
				End If
			Next

			' No parameters means no WHERE clause and the whole table.
			If astrWhere.Count > 0 Then
				strSelect &= " WHERE " & (Join(astrWhere.ToArray(), " AND "))
			End If

			' Use the given connection, transaction and Fill method to load the new table.
			Dim scmdCommand As New SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmdCommand.CommandTimeout = 15

				' If there are any parameters for this query, add them.
				scmdCommand.Parameters.AddRange(aspParams)

				Dim sdaAdapter As New SqlDataAdapter(scmdCommand)
				Try

					'' Execute the query, and load a table with the values
					Dim dtAccountReceivableHistory As New clsDtAccountReceivableHistory()
					sdaAdapter.Fill(dtAccountReceivableHistory)

					Return dtAccountReceivableHistory
				Finally
					If (Not (sdaAdapter) Is Nothing) Then
						sdaAdapter.Dispose()
					End If
				End Try

			Finally
				If (Not (scmdCommand) Is Nothing) Then
					scmdCommand.Dispose()
				End If
			End Try

		Catch exException As ThreadAbortException
			Throw
		Catch exException As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & exException.Message, exException)
		End Try

	End Function


	''-------------------------------------------------------------------------
	'' <summary>
	'' Get data stored in table "AccountReceivableHistory" and return it as a
	'' clsDtAccountReceivableHistory object Sorted. Use parameters with 
	'' % sign to get Like functionality
	'' </summary>
	'' <returns>One row per record found in the Database
	'' </returns>
	'' <remarks>
	'' </remarks>
	''-------------------------------------------------------------------------
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDtAccountReceivableHistory

		' Combines the pattern rules of GetDataTableLike with the sorting of GetDataTableSort.
		Try

			'' Build the WHERE clause using the parameters
			Dim aspWhereParams As New List(Of String)()
			Dim strSelect As String =	"SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] " & _
																"FROM [AccountReceivableHistory]"

			' String values give LIKE and all other values give =, exactly as in GetDataTableLike.
			For Each sparam As SqlParameter In aspParams
				If Not sparam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sparam.ParameterName)
				End If
				' If we want to use a Like clause for a string parameter 
				If TypeOf (sparam.Value) Is String Then
					' Replace leading "@" in parameter name with "[" + trailing "]" then add "LIKE @Param"
					aspWhereParams.Add("[" & sparam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sparam.ParameterName)
				Else
					' Replace leading "@" in parameter name with "[" + trailing "]" then add "= @Param"
					aspWhereParams.Add("[" & sparam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sparam.ParameterName)
				End If
			Next

			' Add the WHERE clause to the SQL statment for those parameters
			If aspWhereParams.Count > 0 Then
				strSelect &= " WHERE " & (Join(aspWhereParams.ToArray(), " AND "))
			End If

			' Appended after the WHERE clause and inserted as written, so strOrderBy must be a
			' valid ORDER BY list.
			strSelect &= " ORDER BY " & strOrderBy

			' Use the given connection, transaction and Fill method to load the new table.
			Dim scmdCommand As New SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmdCommand.CommandTimeout = 15
				' If there are any parameters for this query, add them.
				scmdCommand.Parameters.AddRange(aspParams)

				Dim sdaAdapter As New SqlDataAdapter(scmdCommand)
				Try

					' Execute the query, and load a table with the values
					Dim dtAccountReceivableHistory As New clsDtAccountReceivableHistory()
					sdaAdapter.Fill(dtAccountReceivableHistory)

					Return dtAccountReceivableHistory
				Finally
					If (Not (sdaAdapter) Is Nothing) Then
						sdaAdapter.Dispose()
					End If
				End Try

			Finally
				If (Not (scmdCommand) Is Nothing) Then
					scmdCommand.Dispose()
				End If
			End Try

		Catch exException As ThreadAbortException
			Throw
		Catch exException As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & exException.Message, exException)
		End Try

	End Function


	''-------------------------------------------------------------------------
	'' <summary>
	'' Get data stored in table "AccountReceivableHistory" and return it as a
	'' clsDtAccountReceivableHistory object
	'' </summary>
	'' <remarks>
	'' These parameters come from the ID--Primary Key--field in the DB.
	'' </remarks>
	''-------------------------------------------------------------------------
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer) _
	 As clsDtAccountReceivableHistory

		' Looks up by ID alone. The result holds the row with that ID, or no rows when none
		' matches. AddWithValue sends intID as an int parameter.
		Try

			' Use parameterized WHERE clauses
			Dim strSelect As String =	"SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] " & _
																"FROM [AccountReceivableHistory] " & _
																    "WHERE [ID] = @ID"

			' Use the given connection, transaction and Fill method to load the new table.
			Dim scmdCommand As New SqlCommand(strSelect, scConnection, stTransaction)
			Try
				' Same timeout as the filtered overloads. A failure reaches the caller wrapped in
				' ApplicationException.
				scmdCommand.CommandTimeout = 15
				' Use the built-in Parameters collection of the Command object
				scmdCommand.Parameters.AddWithValue("@ID", intID)

				Dim sdaAdapter As New SqlDataAdapter(scmdCommand)
				Try

					' Execute the query, and load a table with the values
					Dim dtAccountReceivableHistory As New clsDtAccountReceivableHistory()
					sdaAdapter.Fill(dtAccountReceivableHistory)

					Return dtAccountReceivableHistory
				Finally
					If (Not (sdaAdapter) Is Nothing) Then
						sdaAdapter.Dispose()
					End If
				End Try

			Finally
				If (Not (scmdCommand) Is Nothing) Then
					scmdCommand.Dispose()
				End If
			End Try

		Catch exException As ThreadAbortException
			Throw
		Catch exException As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & exException.Message, exException)
		End Try

	End Function
	
	''-------------------------------------------------------------------------
	'' <summary>
	'' Get data stored in table "AccountReceivableHistory" and return it as a
	'' clsDtAccountReceivableHistory object Sorted
	'' </summary>
	'' <remarks>
	'' These parameters come from the ID--Primary Key--field in the DB.
	'' </remarks>
	''-------------------------------------------------------------------------
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer) _
	 As clsDtAccountReceivableHistory

		' Same lookup as the ID overload of GetDataTable, with strOrderBy placed straight after
		' "WHERE [ID] = @ID".
		Try

			'' Use parameterized WHERE clauses 
			Dim strSelect As String =	"SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] " & _
																"FROM [AccountReceivableHistory] " & _
																    "WHERE [ID] = @ID ORDER BY " & strOrderBy

			' Use the given connection, transaction and Fill method to load the new table.
			Dim scmdCommand As New SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmdCommand.CommandTimeout = 15
				' Use the built-in Parameters collection of the Command object
				scmdCommand.Parameters.AddWithValue("@ID", intID)

				Dim sdaAdapter As New SqlDataAdapter(scmdCommand)
				Try

					' Execute the query, and load a table with the values
					Dim dtAccountReceivableHistory As New clsDtAccountReceivableHistory()
					sdaAdapter.Fill(dtAccountReceivableHistory)

					Return dtAccountReceivableHistory
				Finally
					If (Not (sdaAdapter) Is Nothing) Then
						sdaAdapter.Dispose()
					End If
				End Try

			Finally
				If (Not (scmdCommand) Is Nothing) Then
					scmdCommand.Dispose()
				End If
			End Try

		Catch exException As ThreadAbortException
			Throw
		Catch exException As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & exException.Message, exException)
		End Try

	End Function

	''-------------------------------------------------------------------------
	'' <summary>
	'' Get data stored in table "AccountReceivableHistory" and return it as a
	'' clsDsAccountReceivableHistory object
	'' </summary>
	'' <returns>One row per record found in the Database
	'' </returns>
	'' <remarks>
	'' </remarks>
	''-------------------------------------------------------------------------
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) _
	 As clsDsAccountReceivableHistory


		' No filter: every row of the table is loaded into the typed data set.
		Try
			Dim strSelect As String =	"SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] " & _
															"FROM [AccountReceivableHistory]"

			' Use the given connection, transaction and Fill method to load the new table.
			Dim scmdCommand As New SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmdCommand.CommandTimeout = 15

				Dim sdaAdapter As New SqlDataAdapter(scmdCommand)
				Try

					' Execute the query, and load a table with the values
					Dim dsAccountReceivableHistory As New clsDsAccountReceivableHistory()
					' The source table name must match the table defined in
					' clsDsAccountReceivableHistory. Otherwise Fill adds a separate table with
					' that name instead of loading the typed one.
					sdaAdapter.Fill(dsAccountReceivableHistory, "AccountReceivableHistory")

					Return dsAccountReceivableHistory
				Finally
					If (Not (sdaAdapter) Is Nothing) Then
						sdaAdapter.Dispose()
					End If
				End Try

			Finally
				If (Not (scmdCommand) Is Nothing) Then
					scmdCommand.Dispose()
				End If
			End Try
		Catch exException As ThreadAbortException
			Throw
		Catch exException As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & exException.Message, exException)
		End Try

	End Function

	''-------------------------------------------------------------------------
	'' <summary>
	'' Get data stored in table "AccountReceivableHistory" Sort and return it 
	'' as a clsDsAccountReceivableHistory object
	'' </summary>
	'' <returns>One row per record found in the Database
	'' </returns>
	'' <remarks>
	'' </remarks>
	''-------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction) _
	 As clsDsAccountReceivableHistory


		' No filter, sorted by strOrderBy. strOrderBy is appended straight after the FROM clause,
		' so an empty value leaves a bare ORDER BY and the query fails.
		Try
			Dim strSelect As String =	"SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] " & _
															"FROM [AccountReceivableHistory]" & _
															" ORDER BY " & strOrderBy

			' Use the given connection, transaction and Fill method to load the new table.
			Dim scmdCommand As New SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmdCommand.CommandTimeout = 15

				Dim sdaAdapter As New SqlDataAdapter(scmdCommand)
				Try

					' Execute the query, and load a table with the values
					Dim dsAccountReceivableHistory As New clsDsAccountReceivableHistory()
					' Same table name rule as GetDataSet: it must match the typed table in the
					' data set.
					sdaAdapter.Fill(dsAccountReceivableHistory, "AccountReceivableHistory")

					Return dsAccountReceivableHistory
				Finally
					If (Not (sdaAdapter) Is Nothing) Then
						sdaAdapter.Dispose()
					End If
				End Try

			Finally
				If (Not (scmdCommand) Is Nothing) Then
					scmdCommand.Dispose()
				End If
			End Try
		Catch exException As ThreadAbortException
			Throw
		Catch exException As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & exException.Message, exException)
		End Try

	End Function

                   
	''-------------------------------------------------------------------------
	'' <summary>
	'' Get data stored in table "AccountReceivableHistory" and return it as a
	'' clsDsAccountReceivableHistory object
	'' Each Parameter corresponds to a field.
	'' </summary>
	'' <returns>One row per record found in the Database
	'' </returns>
	'' <remarks>
	'' </remarks>
	''-------------------------------------------------------------------------
	Friend Shared Function GetDataSet( _
	 ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDsAccountReceivableHistory

		' Same exact-match filter rules as GetDataTable with parameters, but the rows load into
		' the typed data set.
		Try

			'' Build the WHERE clause using the parameters
			Dim astrWhere As New List(Of String)()
			Dim strSelect As String =	"SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] " & _
																"FROM [AccountReceivableHistory]"

			' Each name must start with "@" and match a column once the "@" is removed. A bad name
			' is reported wrapped in the ApplicationException below.
			For Each sparam As SqlParameter In aspParams
				If Not sparam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sparam.ParameterName)
				End If
				' Replace leading "@" in parameter name with "[" + trailing "]" then add "= @Param"
				astrWhere.Add("[" & sparam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sparam.ParameterName)
			Next

			If astrWhere.Count > 0 Then
				strSelect &= " WHERE " & (Join(astrWhere.ToArray(), " AND "))
			End If

			' Use the given connection, transaction and Fill method to load the new table.
			Dim scmdCommand As New SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmdCommand.CommandTimeout = 15
				' If there are any parameters for this query, add them.
				scmdCommand.Parameters.AddRange(aspParams)

				Dim sdaAdapter As New SqlDataAdapter(scmdCommand)
				Try

					'' Execute the query, and load a table with the values
					Dim dsAccountReceivableHistory As New clsDsAccountReceivableHistory()
					' The rows land in the data set's "AccountReceivableHistory" table only if
					' that name matches its typed table.
					sdaAdapter.Fill(dsAccountReceivableHistory, "AccountReceivableHistory")

					Return dsAccountReceivableHistory
				Finally
					If (Not (sdaAdapter) Is Nothing) Then
						sdaAdapter.Dispose()
					End If
				End Try

			Finally
				If (Not (scmdCommand) Is Nothing) Then
					scmdCommand.Dispose()
				End If
			End Try

		Catch exException As ThreadAbortException
			Throw
		Catch exException As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & exException.Message, exException)
		End Try

	End Function

	''-------------------------------------------------------------------------
	'' <summary>
	'' Get data stored in table "AccountReceivableHistory" Sorted and return it 
	'' as a clsDsAccountReceivableHistory object
	'' </summary>
	'' <returns>One row per record found in the Database
	'' </returns>
	'' <remarks>
	'' </remarks>
	''-------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDsAccountReceivableHistory

		' Exact-match filter joined with AND, then sorted by strOrderBy, with the result loaded
		' into the typed data set.
		Try

			'' Build the WHERE clause using the parameters
			Dim astrWhere As New List(Of String)()
			Dim strSelect As String =	"SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] " & _
																"FROM [AccountReceivableHistory]"

			For Each sparam As SqlParameter In aspParams
				If Not sparam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sparam.ParameterName)
				End If
				' Replace leading "@" in parameter name with "[" + trailing "]" then add "= @Param"
				astrWhere.Add("[" & sparam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sparam.ParameterName)
			Next

			If astrWhere.Count > 0 Then
				strSelect &= " WHERE " & (Join(astrWhere.ToArray(), " AND "))
			End If

			' strOrderBy follows the WHERE clause, or FROM when there are no parameters, and must
			' be a valid ORDER BY list.
			strSelect &= " ORDER BY " & strOrderBy

			' Use the given connection, transaction and Fill method to load the new table.
			Dim scmdCommand As New SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmdCommand.CommandTimeout = 15

				' If there are any parameters for this query, add them.
				scmdCommand.Parameters.AddRange(aspParams)

				Dim sdaAdapter As New SqlDataAdapter(scmdCommand)
				Try

					' Execute the query, and load a table with the values
					Dim dsAccountReceivableHistory As New clsDsAccountReceivableHistory()
					' Fill leaves an open connection open and closes one it had to open itself.
					sdaAdapter.Fill(dsAccountReceivableHistory, "AccountReceivableHistory")

					Return dsAccountReceivableHistory
				Finally
					If (Not (sdaAdapter) Is Nothing) Then
						sdaAdapter.Dispose()
					End If
				End Try

			Finally
				If (Not (scmdCommand) Is Nothing) Then
					scmdCommand.Dispose()
				End If
			End Try
		Catch exException As ThreadAbortException
			Throw
		Catch exException As Exception
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & exException.Message, exException)
		End Try

	End Function

	''-------------------------------------------------------------------------
	'' <summary>
	'' Get data stored in table "AccountReceivableHistory" and return it as a
	'' clsDsAccountReceivableHistory object
	'' Each Parameter corresponds to a field.  Use parameters with % sign to 
	'' get Like functionality
	'' </summary>
	'' <returns>One row per record found in the Database
	'' </returns>
	'' <remarks>
	'' </remarks>
	''-------------------------------------------------------------------------
	Friend Shared Function GetDataSetLike( _
	 ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDsAccountReceivableHistory

		' Pattern version of GetDataSet with parameters: String values use LIKE and all other
		' values use =.
		Try

			' Build the WHERE clause using 'like' with the parameters
			Dim astrWhere As New List(Of String)()
			Dim strSelect As String =	"SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] " & _
																"FROM [AccountReceivableHistory]"

			' A string value with no "%" still goes through LIKE. A Nothing or DBNull value goes
			' through = and matches no rows under default ANSI_NULLS.
			For Each sparam As SqlParameter In aspParams
				If Not sparam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sparam.ParameterName)
				End If
				' If we want to use a Like clause for a string parameter 
				If TypeOf (sparam.Value) Is String Then
					' Replace leading "@" in parameter name with "[" + trailing "]" then add "LIKE @Param"
					astrWhere.Add("[" & sparam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & sparam.ParameterName)
				Else
					' Replace leading "@" in parameter name with "[" + trailing "]" then add "= @Param"
					astrWhere.Add("[" & sparam.ParameterName.Trim(New Char() {"@"c}) & "] = " & sparam.ParameterName)
				End If
			Next

			If astrWhere.Count > 0 Then
				strSelect &= " WHERE " & (Join(astrWhere.ToArray(), " AND "))
			End If

			' Use the given connection, transaction and Fill method to load the new table.
			Dim scmdCommand As New SqlCommand(strSelect, scConnection, stTransaction)
			Try
				scmdCommand.CommandTimeout = 15
				' If there are any parameters for this query, add them.
				scmdCommand.Parameters.AddRange(aspParams)

				Dim sdaAdapter As New SqlDataAdapter(scmdCommand)
				Try

					'' Execute the query, and load a table with the values
					Dim dsAccountReceivableHistory As New clsDsAccountReceivableHistory()
					' Same table name rule as the other data set methods.
					sdaAdapter.Fill(dsAccountReceivableHistory, "AccountReceivableHistory")

					Return dsAccountReceivableHistory
				Finally
					If (Not (sdaAdapter) Is Nothing) Then
						sdaAdapter.Dispose()
					End If
				End Try

			Finally
				If (Not (scmdCommand) Is Nothing) Then
					scmdCommand.Dispose()
				End If
			End Try

		Catch exException As ThreadAbortException
			Throw
		Catch exException As Exception
			' Wrapped like the other methods. The inner exception carries the SQL or validation
			' error.
			Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & exException.Message, exException)
		End Try

	End Function

End Class
