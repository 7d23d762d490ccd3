Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbVisaNetBatch
	''' <summary>
	''' Opens its own connection for each call, so the insert runs in autocommit mode and is not
	''' part of any caller's transaction. Any failure is rethrown as an ApplicationException
	''' with the original as InnerException. Its message reads as: clsDbVisaNetBatch.Insert:
	''' Error inserting record to table "VisaNetBatch": followed by the original message.
	''' </summary>
	Friend Shared Sub Insert( _
	 ByVal intID As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intRequestTerminalNumber As Integer?, _
	 ByVal dtRequestTransmissionDate As Date?, _
	 ByVal intRequestBatchNumber As Integer?, _
	 ByVal strResponseRecordFormat As String, _
	 ByVal strResponseApplicationType As String, _
	 ByVal strResponseX25RoutingID As String, _
	 ByVal strResponseRecordType As String, _
	 ByVal strResponseBatchRecordCount As String, _
	 ByVal decResponseBatchNetDeposit As Decimal?, _
	 ByVal strResponseBatchResponseCode As String, _
	 ByVal strResponseBatchNumber As String, _
	 ByVal strResponseBatchResponseText As String)

		'Define the SQL INSERT query.
		Const strSQL As String = _
		 "INSERT INTO [VisaNetBatch] ([ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText]) VALUES (@ID, @StoreID, @RequestTerminalNumber, @RequestTransmissionDate, @RequestBatchNumber, @ResponseRecordFormat, @ResponseApplicationType, @ResponseX25RoutingID, @ResponseRecordType, @ResponseBatchRecordCount, @ResponseBatchNetDeposit, @ResponseBatchResponseCode, @ResponseBatchNumber, @ResponseBatchResponseText)"

		'Wrap the following code in an exception handler.
		Try
			'Create a new database connection object to connect to the Rms
			' database, using the connection string from the settings.
			Using cnDb As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				' Open is inside the Using block, so the connection is disposed even when Open
				' or the insert fails.
				cnDb.Open()

				'Create a new database command object to execute the SQL
				' statement against the database.
				Using dbCmd As New SqlCommand(strSQL, cnDb)
					'Define the maximum time a command is allowed to run before being cancelled, in seconds.
					dbCmd.CommandTimeout = 15

					'Add parameters to the SQL statment and set their values.
					dbCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' The caller supplies ID and StoreID; no value is generated here.
					dbCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					' A parameter whose Value is Nothing is treated by ADO.NET as not
					' supplied, and the statement then fails. Each nullable argument is
					' therefore mapped to DBNull.Value so the column is stored as NULL.
					If intRequestTerminalNumber Is Nothing Then
						dbCmd.Parameters.Add("@RequestTerminalNumber", SqlDbType.Int).Value = DBNull.Value
					Else
						' A nullable Integer that has a value is boxed as a plain Integer, so
						' the parameter receives the number itself.
						dbCmd.Parameters.Add("@RequestTerminalNumber", SqlDbType.Int).Value = intRequestTerminalNumber
					End If
					' Dates earlier than the SQL Server datetime minimum, such as
					' Date.MinValue, fail at execution. Times are rounded to the roughly 3 ms
					' precision of datetime.
					If dtRequestTransmissionDate Is Nothing Then
						dbCmd.Parameters.Add("@RequestTransmissionDate", SqlDbType.DateTime).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@RequestTransmissionDate", SqlDbType.DateTime).Value = dtRequestTransmissionDate
					End If
					If intRequestBatchNumber Is Nothing Then
						dbCmd.Parameters.Add("@RequestBatchNumber", SqlDbType.Int).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@RequestBatchNumber", SqlDbType.Int).Value = intRequestBatchNumber
					End If
					' Only Nothing becomes NULL. An empty string is sent as an empty value, so
					' callers wanting NULL must pass Nothing.
					If strResponseRecordFormat Is Nothing Then
						dbCmd.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = DBNull.Value
					Else
						' No size is given for NChar parameters, so SqlClient takes it from
						' the length of the value. Values longer than the column fail at
						' execution.
						dbCmd.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = strResponseRecordFormat
					End If
					If strResponseApplicationType Is Nothing Then
						dbCmd.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = strResponseApplicationType
					End If
					If strResponseX25RoutingID Is Nothing Then
						dbCmd.Parameters.Add("@ResponseX25RoutingID", SqlDbType.NChar).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseX25RoutingID", SqlDbType.NChar).Value = strResponseX25RoutingID
					End If
					If strResponseRecordType Is Nothing Then
						dbCmd.Parameters.Add("@ResponseRecordType", SqlDbType.NChar).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseRecordType", SqlDbType.NChar).Value = strResponseRecordType
					End If
					If strResponseBatchRecordCount Is Nothing Then
						dbCmd.Parameters.Add("@ResponseBatchRecordCount", SqlDbType.NChar).Value = DBNull.Value
					Else
						' The record count is passed and stored as text, not as a number.
						' Whatever the caller holds, including leading zeros, is kept as it
						' is.
						dbCmd.Parameters.Add("@ResponseBatchRecordCount", SqlDbType.NChar).Value = strResponseBatchRecordCount
					End If
					' Money holds four decimal places. Decimal values outside the range of SQL
					' Server money fail at execution rather than being clipped.
					If decResponseBatchNetDeposit Is Nothing Then
						dbCmd.Parameters.Add("@ResponseBatchNetDeposit", SqlDbType.Money).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseBatchNetDeposit", SqlDbType.Money).Value = decResponseBatchNetDeposit
					End If
					If strResponseBatchResponseCode Is Nothing Then
						dbCmd.Parameters.Add("@ResponseBatchResponseCode", SqlDbType.NChar).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseBatchResponseCode", SqlDbType.NChar).Value = strResponseBatchResponseCode
					End If
					If strResponseBatchNumber Is Nothing Then
						dbCmd.Parameters.Add("@ResponseBatchNumber", SqlDbType.NChar).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseBatchNumber", SqlDbType.NChar).Value = strResponseBatchNumber
					End If
					If strResponseBatchResponseText Is Nothing Then
						dbCmd.Parameters.Add("@ResponseBatchResponseText", SqlDbType.NChar).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseBatchResponseText", SqlDbType.NChar).Value = strResponseBatchResponseText
					End If

					'Execute the database query.
					dbCmd.ExecuteNonQuery()
				End Using

				' The Using block disposes the connection even if an exception skips this
				' line.
				cnDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do not log a thread abort exception (due to application
			' shutting down), simply re-throw it.
			Throw

		Catch ex As Exception
			'Throw an error.
			Throw New ApplicationException( _
			 "clsDbVisaNetBatch.Insert: Error inserting record to table """ & _
			 "VisaNetBatch" & """: " & ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' Uses a connection owned by the caller. The caller must open it first, and this method
	''' never closes it. If the connection has a pending local transaction, SqlClient refuses to
	''' run a command that is not enlisted in it; use the overload that takes the transaction.
	''' </summary>
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intRequestTerminalNumber As Integer?, _
	 ByVal dtRequestTransmissionDate As Date?, _
	 ByVal intRequestBatchNumber As Integer?, _
	 ByVal strResponseRecordFormat As String, _
	 ByVal strResponseApplicationType As String, _
	 ByVal strResponseX25RoutingID As String, _
	 ByVal strResponseRecordType As String, _
	 ByVal strResponseBatchRecordCount As String, _
	 ByVal decResponseBatchNetDeposit As Decimal?, _
	 ByVal strResponseBatchResponseCode As String, _
	 ByVal strResponseBatchNumber As String, _
	 ByVal strResponseBatchResponseText As String)

		'Define the SQL INSERT query.
		Const strSQL As String = _
		 "INSERT INTO [VisaNetBatch] ([ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText]) VALUES (@ID, @StoreID, @RequestTerminalNumber, @RequestTransmissionDate, @RequestBatchNumber, @ResponseRecordFormat, @ResponseApplicationType, @ResponseX25RoutingID, @ResponseRecordType, @ResponseBatchRecordCount, @ResponseBatchNetDeposit, @ResponseBatchResponseCode, @ResponseBatchNumber, @ResponseBatchResponseText)"

		'Wrap the following code in an exception handler.
		Try
			'Create a new database command object to execute the SQL statement
			' against the database.
			Using dbCmd As New SqlCommand(strSQL, scConnection)
				'Define the maximum time a command is allowed to run before being cancelled, in seconds.
				dbCmd.CommandTimeout = 15

				'Add parameters to the SQL statement and set their values.
				dbCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The parameter mapping is the same as in the overload that opens its own
				' connection. Nothing becomes DBNull.Value, and empty strings are sent as they
				' are.
				dbCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				If intRequestTerminalNumber Is Nothing Then
					dbCmd.Parameters.Add("@RequestTerminalNumber", SqlDbType.Int).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@RequestTerminalNumber", SqlDbType.Int).Value = intRequestTerminalNumber
				End If
				If dtRequestTransmissionDate Is Nothing Then
					dbCmd.Parameters.Add("@RequestTransmissionDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@RequestTransmissionDate", SqlDbType.DateTime).Value = dtRequestTransmissionDate
				End If
				If intRequestBatchNumber Is Nothing Then
					dbCmd.Parameters.Add("@RequestBatchNumber", SqlDbType.Int).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@RequestBatchNumber", SqlDbType.Int).Value = intRequestBatchNumber
				End If
				If strResponseRecordFormat Is Nothing Then
					dbCmd.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = strResponseRecordFormat
				End If
				If strResponseApplicationType Is Nothing Then
					dbCmd.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = strResponseApplicationType
				End If
				If strResponseX25RoutingID Is Nothing Then
					dbCmd.Parameters.Add("@ResponseX25RoutingID", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseX25RoutingID", SqlDbType.NChar).Value = strResponseX25RoutingID
				End If
				If strResponseRecordType Is Nothing Then
					dbCmd.Parameters.Add("@ResponseRecordType", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseRecordType", SqlDbType.NChar).Value = strResponseRecordType
				End If
				If strResponseBatchRecordCount Is Nothing Then
					dbCmd.Parameters.Add("@ResponseBatchRecordCount", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseBatchRecordCount", SqlDbType.NChar).Value = strResponseBatchRecordCount
				End If
				If decResponseBatchNetDeposit Is Nothing Then
					dbCmd.Parameters.Add("@ResponseBatchNetDeposit", SqlDbType.Money).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseBatchNetDeposit", SqlDbType.Money).Value = decResponseBatchNetDeposit
				End If
				If strResponseBatchResponseCode Is Nothing Then
					dbCmd.Parameters.Add("@ResponseBatchResponseCode", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseBatchResponseCode", SqlDbType.NChar).Value = strResponseBatchResponseCode
				End If
				If strResponseBatchNumber Is Nothing Then
					dbCmd.Parameters.Add("@ResponseBatchNumber", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseBatchNumber", SqlDbType.NChar).Value = strResponseBatchNumber
				End If
				If strResponseBatchResponseText Is Nothing Then
					dbCmd.Parameters.Add("@ResponseBatchResponseText", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseBatchResponseText", SqlDbType.NChar).Value = strResponseBatchResponseText
				End If

				'Execute the database query.
				dbCmd.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do not log a thread abort exception (due to application
			' shutting down), simply re-throw it.
			Throw

		Catch ex As Exception
			'Throw an error.
			Throw New ApplicationException( _
			 "clsDbVisaNetBatch.Insert: Error inserting record to table """ & _
			 "VisaNetBatch" & """: " & ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' The command is enlisted in the caller's transaction, which must belong to scConnection.
	''' A failure here is only rethrown as an ApplicationException. Committing or rolling back
	''' is left to the caller.
	''' </summary>
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intRequestTerminalNumber As Integer?, _
	 ByVal dtRequestTransmissionDate As Date?, _
	 ByVal intRequestBatchNumber As Integer?, _
	 ByVal strResponseRecordFormat As String, _
	 ByVal strResponseApplicationType As String, _
	 ByVal strResponseX25RoutingID As String, _
	 ByVal strResponseRecordType As String, _
	 ByVal strResponseBatchRecordCount As String, _
	 ByVal decResponseBatchNetDeposit As Decimal?, _
	 ByVal strResponseBatchResponseCode As String, _
	 ByVal strResponseBatchNumber As String, _
	 ByVal strResponseBatchResponseText As String)

		'Define the SQL INSERT query.
		Const strSQL As String = _
		 "INSERT INTO [VisaNetBatch] ([ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText]) VALUES (@ID, @StoreID, @RequestTerminalNumber, @RequestTransmissionDate, @RequestBatchNumber, @ResponseRecordFormat, @ResponseApplicationType, @ResponseX25RoutingID, @ResponseRecordType, @ResponseBatchRecordCount, @ResponseBatchNetDeposit, @ResponseBatchResponseCode, @ResponseBatchNumber, @ResponseBatchResponseText)"

		'Wrap the following code in an exception handler.
		Try
			'Create a new database command object to execute the SQL statement
			' against the database, enrolled in the specified transaction.
			Using dbCmd As New SqlCommand(strSQL, scConnection, stTransaction)
				'Define the maximum time a command is allowed to run before being cancelled, in seconds.
				dbCmd.CommandTimeout = 15

				'Add parameters to the SQL statement and set their values.
				dbCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The parameter mapping is the same as in the other Insert overloads, so any
				' change to the columns must be made in all three.
				dbCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				If intRequestTerminalNumber Is Nothing Then
					dbCmd.Parameters.Add("@RequestTerminalNumber", SqlDbType.Int).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@RequestTerminalNumber", SqlDbType.Int).Value = intRequestTerminalNumber
				End If
				If dtRequestTransmissionDate Is Nothing Then
					dbCmd.Parameters.Add("@RequestTransmissionDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@RequestTransmissionDate", SqlDbType.DateTime).Value = dtRequestTransmissionDate
				End If
				If intRequestBatchNumber Is Nothing Then
					dbCmd.Parameters.Add("@RequestBatchNumber", SqlDbType.Int).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@RequestBatchNumber", SqlDbType.Int).Value = intRequestBatchNumber
				End If
				If strResponseRecordFormat Is Nothing Then
					dbCmd.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = strResponseRecordFormat
				End If
				If strResponseApplicationType Is Nothing Then
					dbCmd.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = strResponseApplicationType
				End If
				If strResponseX25RoutingID Is Nothing Then
					dbCmd.Parameters.Add("@ResponseX25RoutingID", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseX25RoutingID", SqlDbType.NChar).Value = strResponseX25RoutingID
				End If
				If strResponseRecordType Is Nothing Then
					dbCmd.Parameters.Add("@ResponseRecordType", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseRecordType", SqlDbType.NChar).Value = strResponseRecordType
				End If
				If strResponseBatchRecordCount Is Nothing Then
					dbCmd.Parameters.Add("@ResponseBatchRecordCount", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseBatchRecordCount", SqlDbType.NChar).Value = strResponseBatchRecordCount
				End If
				If decResponseBatchNetDeposit Is Nothing Then
					dbCmd.Parameters.Add("@ResponseBatchNetDeposit", SqlDbType.Money).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseBatchNetDeposit", SqlDbType.Money).Value = decResponseBatchNetDeposit
				End If
				If strResponseBatchResponseCode Is Nothing Then
					dbCmd.Parameters.Add("@ResponseBatchResponseCode", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseBatchResponseCode", SqlDbType.NChar).Value = strResponseBatchResponseCode
				End If
				If strResponseBatchNumber Is Nothing Then
					dbCmd.Parameters.Add("@ResponseBatchNumber", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseBatchNumber", SqlDbType.NChar).Value = strResponseBatchNumber
				End If
				If strResponseBatchResponseText Is Nothing Then
					dbCmd.Parameters.Add("@ResponseBatchResponseText", SqlDbType.NChar).Value = DBNull.Value
				Else
					dbCmd.Parameters.Add("@ResponseBatchResponseText", SqlDbType.NChar).Value = strResponseBatchResponseText
				End If

				'Execute the database query.
				dbCmd.ExecuteNonQuery()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do not log a thread abort exception (due to application
			' shutting down), simply re-throw it.
			Throw

		Catch ex As Exception
			'Throw an error.
			Throw New ApplicationException( _
			 "clsDbVisaNetBatch.Insert: Error inserting record to table """ & _
			 "VisaNetBatch" & """: " & ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' Sets every column of the row whose ID is intID from the arguments. Nothing becomes NULL
	''' in the same way as in Insert, so passing Nothing clears the stored value.
	''' ExecuteNonQuery's affected-row count is not checked.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal intID As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal intRequestTerminalNumber As Integer?, _
	 ByVal dtRequestTransmissionDate As Date?, _
	 ByVal intRequestBatchNumber As Integer?, _
	 ByVal strResponseRecordFormat As String, _
	 ByVal strResponseApplicationType As String, _
	 ByVal strResponseX25RoutingID As String, _
	 ByVal strResponseRecordType As String, _
	 ByVal strResponseBatchRecordCount As String, _
	 ByVal decResponseBatchNetDeposit As Decimal?, _
	 ByVal strResponseBatchResponseCode As String, _
	 ByVal strResponseBatchNumber As String, _
	 ByVal strResponseBatchResponseText As String)

		'Define the SQL UPDATE query.
		Const strSQL As String = _
		 "UPDATE [VisaNetBatch] SET [ID] = @ID, [StoreID] = @StoreID, [RequestTerminalNumber] = @RequestTerminalNumber, [RequestTransmissionDate] = @RequestTransmissionDate, [RequestBatchNumber] = @RequestBatchNumber, [ResponseRecordFormat] = @ResponseRecordFormat, [ResponseApplicationType] = @ResponseApplicationType, [ResponseX25RoutingID] = @ResponseX25RoutingID, [ResponseRecordType] = @ResponseRecordType, [ResponseBatchRecordCount] = @ResponseBatchRecordCount, [ResponseBatchNetDeposit] = @ResponseBatchNetDeposit, [ResponseBatchResponseCode] = @ResponseBatchResponseCode, [ResponseBatchNumber] = @ResponseBatchNumber, [ResponseBatchResponseText] = @ResponseBatchResponseText WHERE [ID] = @ID"

		'Wrap the following code in an exception handler.
		Try
			'Create a new database connection object to connect to the Rms
			' database, using the connection string from the settings.
			Using cnDb As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				' Open is inside the Using block, so the connection is disposed if opening or
				' the update fails.
				cnDb.Open()

				'Create a new database command object to execute the SQL statement
				' against the database.
				Using dbCmd As New SqlClient.SqlCommand(strSQL, cnDb)
					'Define the maximum time a command is allowed to run before being cancelled, in seconds.
					dbCmd.CommandTimeout = 15

					'Add parameters to the SQL statement and set their values.
					dbCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' This mapping must stay the same as in the Insert overloads, so that a
					' value written by Update is stored the same way as an inserted one.
					dbCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					If intRequestTerminalNumber Is Nothing Then
						dbCmd.Parameters.Add("@RequestTerminalNumber", SqlDbType.Int).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@RequestTerminalNumber", SqlDbType.Int).Value = intRequestTerminalNumber
					End If
					If dtRequestTransmissionDate Is Nothing Then
						dbCmd.Parameters.Add("@RequestTransmissionDate", SqlDbType.DateTime).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@RequestTransmissionDate", SqlDbType.DateTime).Value = dtRequestTransmissionDate
					End If
					If intRequestBatchNumber Is Nothing Then
						dbCmd.Parameters.Add("@RequestBatchNumber", SqlDbType.Int).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@RequestBatchNumber", SqlDbType.Int).Value = intRequestBatchNumber
					End If
					If strResponseRecordFormat Is Nothing Then
						dbCmd.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = strResponseRecordFormat
					End If
					If strResponseApplicationType Is Nothing Then
						dbCmd.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = strResponseApplicationType
					End If
					If strResponseX25RoutingID Is Nothing Then
						dbCmd.Parameters.Add("@ResponseX25RoutingID", SqlDbType.NChar).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseX25RoutingID", SqlDbType.NChar).Value = strResponseX25RoutingID
					End If
					If strResponseRecordType Is Nothing Then
						dbCmd.Parameters.Add("@ResponseRecordType", SqlDbType.NChar).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseRecordType", SqlDbType.NChar).Value = strResponseRecordType
					End If
					If strResponseBatchRecordCount Is Nothing Then
						dbCmd.Parameters.Add("@ResponseBatchRecordCount", SqlDbType.NChar).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseBatchRecordCount", SqlDbType.NChar).Value = strResponseBatchRecordCount
					End If
					If decResponseBatchNetDeposit Is Nothing Then
						dbCmd.Parameters.Add("@ResponseBatchNetDeposit", SqlDbType.Money).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseBatchNetDeposit", SqlDbType.Money).Value = decResponseBatchNetDeposit
					End If
					If strResponseBatchResponseCode Is Nothing Then
						dbCmd.Parameters.Add("@ResponseBatchResponseCode", SqlDbType.NChar).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseBatchResponseCode", SqlDbType.NChar).Value = strResponseBatchResponseCode
					End If
					If strResponseBatchNumber Is Nothing Then
						dbCmd.Parameters.Add("@ResponseBatchNumber", SqlDbType.NChar).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseBatchNumber", SqlDbType.NChar).Value = strResponseBatchNumber
					End If
					If strResponseBatchResponseText Is Nothing Then
						dbCmd.Parameters.Add("@ResponseBatchResponseText", SqlDbType.NChar).Value = DBNull.Value
					Else
						dbCmd.Parameters.Add("@ResponseBatchResponseText", SqlDbType.NChar).Value = strResponseBatchResponseText
					End If

					'Execute the database query.
					dbCmd.ExecuteNonQuery()
				End Using

				' Disposal by the Using block closes the connection even when an exception
				' skips this line.
				cnDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do not log a thread abort exception (due to application
			' shutting down), simply re-throw it.
			Throw

		Catch ex As Exception
			'Throw an error.
			Throw New ApplicationException( _
			 "clsDbVisaNetBatch.Update: Error updating record in table """ & _
			 "VisaNetBatch" & """: " & ex.Message, ex)

		End Try
	End Sub

	''' <summary>
	''' Builds the SET list from the names of the given parameters, so only those columns are
	''' written. Each name must be the column name prefixed with '@'. The parameter's own
	''' SqlDbType, Size and Value are used as given. An empty array leaves nothing after SET,
	''' and SQL Server rejects the statement.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal ParamArray aspParams As SqlClient.SqlParameter())

		'Define a generic list of strings to read each parameter name into.
		Dim lstParameters As New List(Of String)

		' The statement depends on the parameter names, so it is built at run time instead of
		' being a constant.
		Dim strSQL As String

		'Wrap the following code in an exception handler.
		Try
			' For example, parameters named @StoreID and @ResponseBatchNumber produce: UPDATE
			' [VisaNetBatch] SET [StoreID] = @StoreID, [ResponseBatchNumber] =
			' @ResponseBatchNumber
			For Each spParam As SqlParameter In aspParams
				' Without a leading '@', stripping it would leave the name unchanged, and the
				' SET item would refer to an undeclared variable.
				If Not spParam.ParameterName.StartsWith("@") Then
					' This exception is thrown inside the Try. The general Catch therefore
					' wraps it again, and its message appears after the "Error updating
					' record" text.
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 spParam.ParameterName)
				End If
				' TrimStart removes every leading '@', so @@Name would map to the column
				' [Name].
				lstParameters.Add( _
				 "[" & spParam.ParameterName.TrimStart(CType("@", Char)) & _
				 "] = " & spParam.ParameterName)
			Next

			'Define the SQL UPDATE query.
			strSQL = _
			 "UPDATE [VisaNetBatch] SET " & _
			 String.Join(", ", lstParameters.ToArray()) & _
			 If(lstParameters.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

			'Create a new database connection object to connect to the Rms
			' database, using the connection string from the settings.
			Using cnDb As New SqlClient.SqlConnection( _
			 modDeclarations.Settings.RmsConnectionString)
				' Open is inside the Using block, so the connection is disposed if it fails.
				cnDb.Open()

				'Create a new database command object to execute the SQL statement
				' against the database.
				Using dbCmd As New SqlClient.SqlCommand(strSQL, cnDb)
					'Define the maximum time a command is allowed to run before being cancelled, in seconds.
					dbCmd.CommandTimeout = 15

					'Add parameters to the SQL statement and set their values.
					dbCmd.Parameters.AddRange(aspParams)

					'Execute the database query.
					dbCmd.ExecuteNonQuery()
				End Using

				' A SqlParameter can belong to only one command at a time. The same objects
				' cannot be added to another command while this one still holds them.
				cnDb.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			'Do not log a thread abort exception (due to application
			' shutting down), simply re-throw it.
			Throw

		Catch ex As Exception
			'Throw an error.
			Throw New ApplicationException( _
			 "clsDbVisaNetBatch.Update: Error updating record in table """ & _
			 "VisaNetBatch" & """: " & ex.Message, ex)

		End Try
	End Sub
End Class
