Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransaction

#Region "DB Method: Update(SqlConnection, Int32, Int32, Int32, Int32, DateTime, Int32, Int32, Decimal, Decimal, String, String, Int32, Int32, Int32, Int32, Int32, Boolean)"

	'''-----------------------------------------------------------------------------
	''' <exclude/>
	''' Update a record on the database table "Transaction".
	''' Note: Only the non-primary keys fields will be updated.
	''' </summary>
	Friend Shared Sub Update(
			ByVal scConnection As SqlConnection _
			, ByVal intShipToID As Int32 _
			, ByVal intStoreID As Int32 _
			, ByVal intTransactionNumber As Int32 _
			, ByVal intBatchNumber As Int32 _
			, ByVal dtTime As DateTime _
			, ByVal intCustomerID As Int32 _
			, ByVal intCashierID As Int32 _
			, ByVal decTotal As Decimal _
			, ByVal decSalesTax As Decimal _
			, ByVal strComment As String _
			, ByVal strReferenceNumber As String _
			, ByVal intStatus As Int32 _
			, ByVal intExchangeID As Int32 _
			, ByVal intChannelType As Int32 _
			, ByVal intRecallID As Int32 _
			, ByVal intRecallType As Int32 _
			, ByVal blnMRSUploaded As Boolean _
		)
		' Overwrites every column of the row except TransactionNumber and DBTimeStamp, StoreID
		' included, so callers must pass current values for columns they do not mean to change.
		' The row count is discarded, so an unknown TransactionNumber updates nothing and raises
		' no error. ThreadAbortException is caught ahead of the general handler so it propagates
		' without being wrapped.
		Try

			' Build sql update statement
			Dim strSql As String _
			= "UPDATE [Transaction]" _
				& " SET [ShipToID] = @ShipToID" _
				& ", [StoreID] = @StoreID" _
				& ", [BatchNumber] = @BatchNumber" _
				& ", [Time] = @Time" _
				& ", [CustomerID] = @CustomerID" _
				& ", [CashierID] = @CashierID" _
				& ", [Total] = @Total" _
				& ", [SalesTax] = @SalesTax" _
				& ", [Comment] = @Comment" _
				& ", [ReferenceNumber] = @ReferenceNumber" _
				& ", [Status] = @Status" _
				& ", [ExchangeID] = @ExchangeID" _
				& ", [ChannelType] = @ChannelType" _
				& ", [RecallID] = @RecallID" _
				& ", [RecallType] = @RecallType" _
				& ", [MRSUploaded] = @MRSUploaded" _
				& " WHERE [TransactionNumber] = @TransactionNumber"

			' Enclose in Using block to auto close and dispose connection and command
			Using scCommand As New SqlCommand(strSql, scConnection)
				' scConnection belongs to the caller and must already be open; disposing the
				' command leaves it open. The command carries no transaction, so SqlClient rejects
				' it if a local transaction is pending on this connection.
				scCommand.CommandTimeout = 15 '   in seconds
				scCommand.Parameters.Add(
					"@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				' DateTime.MinValue and other values below the SQL datetime range fail with a
				' SqlDateTime overflow.
				scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
				scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
				scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
				scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
				' A Nothing string leaves this parameter without a value, so the server reports it
				' as not supplied and the update fails. String.Empty is stored as an empty string.
				scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
				scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
				scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
				scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
				scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
				scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
				scCommand.Parameters.Add("@MRSUploaded", SqlDbType.Bit).Value = blnMRSUploaded

				' Execute sql statment
				scCommand.ExecuteNonQuery()

			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Do nothing as this error is nearly always due to the thread being closed whilst a query is running
			Throw

		Catch ex As Exception
			' SQL errors and timeouts past 15 seconds are rethrown as ApplicationException, with
			' the original kept as InnerException.
			Throw _
				New ApplicationException( _
					"clsDbTransaction.Update: Error updating record in table ""Transaction"": " _
						& ex.Message, ex)

		End Try

	End Sub

#End Region

#Region "DB Method: Update(SqlConnection, Int32, ParamArray SqlParameter())"

	'''-----------------------------------------------------------------------------
	''' <exclude/>
	''' Update a record on the database table "Transaction".
	''' </summary>
	Friend Shared Sub Update(
			ByVal scConnection As SqlConnection _
			, ByVal intTransactionNumber As Int32 _
			, ByVal ParamArray aspParams() As SqlParameter)
		Try

			' Build sql update statement
			Dim lstSetStatement As New List(Of String)
			For Each aParam As SqlParameter In aspParams
				If Not aParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aParam.ParameterName)
				End If
				' The parameter name also serves as the column name: "@Status" becomes "[Status] =
				' @Status". Names must therefore match Transaction columns exactly, and only the
				' value travels as a parameter. An empty aspParams leaves the SET list empty, and
				' the server rejects the statement.
				lstSetStatement.Add("[" & aParam.ParameterName.TrimStart("@"c) & "] = " & aParam.ParameterName)
			Next
			Dim strSql As String _
				= "UPDATE [Transaction]" _
					& " SET " & String.Join(", ", lstSetStatement.ToArray) _
					& " WHERE [TransactionNumber] = @TransactionNumber"

			' Enclose in Using block to auto close and dispose connection and command
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15 '   in seconds
				scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				' AddRange attaches the caller's SqlParameter objects to this command. SqlClient
				' refuses to add a parameter that already belongs to another command's collection,
				' so the same instances cannot be passed to a later call.
				scCommand.Parameters.AddRange(aspParams)

				' Execute sql statment
				scCommand.ExecuteNonQuery()

			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Do nothing as this error is nearly always due to the thread being closed whilst a query is running
			Throw

		Catch ex As Exception
			' The missing '@' check above throws inside this Try, so it reaches the caller wrapped
			' a second time under this message.
			Throw _
				New ApplicationException( _
					"clsDbTransaction.Update: Error updating record in table ""Transaction"": " _
						& ex.Message, ex)

		End Try

	End Sub

#End Region

#Region "DB Method: Update(SqlConnection, SqlTransaction, Int32, Int32, Int32, Int32, DateTime, Int32, Int32, Decimal, Decimal, String, String, Int32, Int32, Int32, Int32, Int32, Boolean)"

	'''-----------------------------------------------------------------------------
	''' <exclude/>
	''' Update a record on the database table "Transaction".
	''' Note: Only the non-primary keys fields will be updated.
	''' </summary>
	Friend Shared Sub Update(
			ByVal scConnection As SqlConnection _
			, ByVal stTransaction As SqlTransaction _
			, ByVal intShipToID As Int32 _
			, ByVal intStoreID As Int32 _
			, ByVal intTransactionNumber As Int32 _
			, ByVal intBatchNumber As Int32 _
			, ByVal dtTime As DateTime _
			, ByVal intCustomerID As Int32 _
			, ByVal intCashierID As Int32 _
			, ByVal decTotal As Decimal _
			, ByVal decSalesTax As Decimal _
			, ByVal strComment As String _
			, ByVal strReferenceNumber As String _
			, ByVal intStatus As Int32 _
			, ByVal intExchangeID As Int32 _
			, ByVal intChannelType As Int32 _
			, ByVal intRecallID As Int32 _
			, ByVal intRecallType As Int32 _
			, ByVal blnMRSUploaded As Boolean _
		)
		' Same column rules as the overload without a transaction. The statement is enlisted in
		' stTransaction, and commit or rollback stays with the caller.
		Try

			' Build sql update statement
			Dim strSql As String _
			= "UPDATE [Transaction]" _
				& " SET [ShipToID] = @ShipToID" _
				& ", [StoreID] = @StoreID" _
				& ", [BatchNumber] = @BatchNumber" _
				& ", [Time] = @Time" _
				& ", [CustomerID] = @CustomerID" _
				& ", [CashierID] = @CashierID" _
				& ", [Total] = @Total" _
				& ", [SalesTax] = @SalesTax" _
				& ", [Comment] = @Comment" _
				& ", [ReferenceNumber] = @ReferenceNumber" _
				& ", [Status] = @Status" _
				& ", [ExchangeID] = @ExchangeID" _
				& ", [ChannelType] = @ChannelType" _
				& ", [RecallID] = @RecallID" _
				& ", [RecallType] = @RecallType" _
				& ", [MRSUploaded] = @MRSUploaded" _
				& " WHERE [TransactionNumber] = @TransactionNumber"

			' Enclose in Using block to auto close and dispose command
			' Note: closing and disposing the command does NOT dispose the injected connection.
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				' stTransaction must be the transaction pending on scConnection, or Nothing when
				' none is pending; otherwise SqlClient throws before the statement runs.
				scCommand.CommandTimeout = 15 '   in seconds
				scCommand.Parameters.Add(
					"@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
				scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
				scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
				scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
				scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
				scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
				scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
				scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
				scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
				scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
				scCommand.Parameters.Add("@MRSUploaded", SqlDbType.Bit).Value = blnMRSUploaded

				' Execute sql statment
				scCommand.ExecuteNonQuery()

			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Do nothing as this error is nearly always due to the thread being closed whilst a query is running
			Throw

		Catch ex As Exception
			Throw _
				New ApplicationException( _
					"clsDbTransaction.Update: Error updating record in table ""Transaction"": " _
						& ex.Message, ex)

		End Try

	End Sub

#End Region

#Region "DB Method: Update(SqlConnection, SqlTransaction, Int32, ParamArray SqlParameter())"

	'''-----------------------------------------------------------------------------
	''' <exclude/>
	''' Update a record on the database table "Transaction".
	''' </summary>
	Friend Shared Sub Update(
			ByVal scConnection As SqlConnection _
			, ByVal stTransaction As SqlTransaction _
			, ByVal intTransactionNumber As Int32 _
			, ByVal ParamArray aspParams() As SqlParameter)
		' Enlisted in stTransaction, with the same naming rule as the non-transactional overload:
		' each parameter name becomes a bracketed column in SET.
		Try

			' Build sql update statement
			Dim lstSetStatement As New List(Of String)
			For Each aParam As SqlParameter In aspParams
				If Not aParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aParam.ParameterName)
				End If
				lstSetStatement.Add("[" & aParam.ParameterName.TrimStart("@"c) & "] = " & aParam.ParameterName)
			Next
			Dim strSql As String _
				= "UPDATE [Transaction]" _
					& " SET " & String.Join(", ", lstSetStatement.ToArray) _
					& " WHERE [TransactionNumber] = @TransactionNumber"
			' Enclose in Using block to auto close and dispose command
			' Note: closing and disposing the command does NOT dispose the injected connection.
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15 '   in seconds
				scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				' These parameters become attached to this command, as in the non-transactional
				' overload, so the same instances cannot be reused in a later call.
				scCommand.Parameters.AddRange(aspParams)

				' Execute sql statment
				scCommand.ExecuteNonQuery()

			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Do nothing as this error is nearly always due to the thread being closed whilst a query is running
			Throw

		Catch ex As Exception
			Throw _
				New ApplicationException( _
					"clsDbTransaction.Update: Error updating record in table ""Transaction"": " _
						& ex.Message, ex)

		End Try

	End Sub

#End Region

#Region "DB Method: GetDataRow()"

	'''-----------------------------------------------------------------------------
	''' <exclude/>
	''' Retrieve all records from the database table "Transaction"
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrTransaction
		' Stays Nothing unless a row is found, so callers must check for Nothing.
		Dim drTransaction As clsDrTransaction = Nothing
		Try

			' Build sql select statment
			Dim strSql As String _
				= "SELECT" _
					 & " [ShipToID]" _
					 & ", [StoreID]" _
					 & ", [TransactionNumber]" _
					 & ", [BatchNumber]" _
					 & ", [Time]" _
					 & ", [CustomerID]" _
					 & ", [CashierID]" _
					 & ", [Total]" _
					 & ", [SalesTax]" _
					 & ", [Comment]" _
					 & ", [ReferenceNumber]" _
					 & ", [DBTimeStamp]" _
					 & ", [Status]" _
					 & ", [ExchangeID]" _
					 & ", [ChannelType]" _
					 & ", [RecallID]" _
					 & ", [RecallType]" _
					 & ", [MRSUploaded]" _
					& " FROM [Transaction]"

			' Enclose in Using block to auto close and dispose connection and adapter
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15 '   in seconds
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Fill dataset, assuming one table
						Using dtTransaction As New clsDtTransaction()
							sdaAdapter.Fill(dtTransaction)
							' Without ORDER BY the server returns rows in no guaranteed order, so
							' this is an arbitrary row, and every other row is read and then
							' discarded. Nothing is returned when the table is empty.
							If (dtTransaction.Rows.Count > 0) Then ' We have a record, assign it.
								drTransaction = DirectCast(dtTransaction.Rows(0), clsDrTransaction)
							End If
						End Using
					End Using
				End Using
				' Q. Is Close() required / best practice when the Using block auto closes?
				' A: Yes. This is best practice as it makes it explict what is happening, otherwise, how would you know?
				scConnection.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Do nothing as this error is nearly always due to the thread being closed whilst a query is running
			Throw

		Catch ex As Exception
			Throw _
				New ApplicationException( _
					"clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " _
						& ex.Message, ex)

		End Try
		Return drTransaction
	End Function

#End Region

#Region "DB Method: GetDataRow(ParamArray SqlParameter())"

	'''-----------------------------------------------------------------------------
	''' <exclude/>
	''' Retrieve records from the database table "Transaction" matching the specified parameters.
	''' </summary>
	Friend Shared Function GetDataRow(
		ByVal ParamArray aspParams() As SqlParameter) As clsDrTransaction
		Dim drTransaction As clsDrTransaction = Nothing
		Try

			' Build where clause and sql select statement
			Dim lstWhere As New List(Of String)
			For Each aParam As SqlParameter In aspParams
				If Not aParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aParam.ParameterName)
				End If
				' The column name comes from the parameter name, as in Update. A parameter holding
				' DBNull.Value is compared with =, which matches no row under default null
				' handling, so rows with NULL in that column cannot be found this way.
				lstWhere.Add("[" & aParam.ParameterName.Trim("@"c) & "] = " & aParam.ParameterName)
			Next
			Dim strSql As String _
				= "SELECT" _
					 & " [ShipToID]" _
					 & ", [StoreID]" _
					 & ", [TransactionNumber]" _
					 & ", [BatchNumber]" _
					 & ", [Time]" _
					 & ", [CustomerID]" _
					 & ", [CashierID]" _
					 & ", [Total]" _
					 & ", [SalesTax]" _
					 & ", [Comment]" _
					 & ", [ReferenceNumber]" _
					 & ", [DBTimeStamp]" _
					 & ", [Status]" _
					 & ", [ExchangeID]" _
					 & ", [ChannelType]" _
					 & ", [RecallID]" _
					 & ", [RecallType]" _
					 & ", [MRSUploaded]" _
					& " FROM [Transaction]"

			' Append where clause if specified.
			If (lstWhere.Count > 0) Then
				' With no parameters the WHERE clause is omitted, and this behaves like
				' GetDataRow() with no arguments.
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' Enclose in Using block to auto close and dispose connection and adapter
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15 '   in seconds
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Fill dataset, assuming one table
						Using dtTransaction As New clsDtTransaction()
							sdaAdapter.Fill(dtTransaction)
							' When several rows match, which one comes first is not fixed, because
							' there is no ORDER BY.
							If (dtTransaction.Rows.Count > 0) Then ' We have a record, assign it.
								drTransaction = DirectCast(dtTransaction.Rows(0), clsDrTransaction)
							End If
						End Using
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Do nothing as this error is nearly always due to the thread being closed whilst a query is running
			Throw

		Catch ex As Exception
			Throw _
				New ApplicationException( _
					"clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " _
						& ex.Message, ex)

		End Try
		Return drTransaction
	End Function

#End Region

#Region "DB Method: GetDataRowLike(ParamArray SqlParameter())"

	'''-----------------------------------------------------------------------------
	''' <exclude/>
	''' Retrieve records from the database table "Transaction" matching the specified parameters.
	''' </summary>
	Friend Shared Function GetDataRowLike(
		ByVal ParamArray aspParams() As SqlParameter) As clsDrTransaction
		Dim drTransaction As clsDrTransaction = Nothing
		Try

			' Build where clause and sql select statement
			Dim lstWhere As New List(Of String)
			For Each aParam As SqlParameter In aspParams
				If Not aParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aParam.ParameterName)
				End If
				If TypeOf (aParam.Value) Is String Then
					' Only string values get LIKE, so the caller supplies the wildcards:
					' "%refund%" for @Comment matches any comment containing that word. A literal
					' % or _ in the value also acts as a wildcard. Values of any other type,
					' including DBNull.Value, are compared with =.
					lstWhere.Add("[" & aParam.ParameterName.Trim("@"c) & "] LIKE " & aParam.ParameterName)
				Else
					lstWhere.Add("[" & aParam.ParameterName.Trim("@"c) & "] = " & aParam.ParameterName)
				End If
			Next
			Dim strSql As String _
				= "SELECT" _
					 & " [ShipToID]" _
					 & ", [StoreID]" _
					 & ", [TransactionNumber]" _
					 & ", [BatchNumber]" _
					 & ", [Time]" _
					 & ", [CustomerID]" _
					 & ", [CashierID]" _
					 & ", [Total]" _
					 & ", [SalesTax]" _
					 & ", [Comment]" _
					 & ", [ReferenceNumber]" _
					 & ", [DBTimeStamp]" _
					 & ", [Status]" _
					 & ", [ExchangeID]" _
					 & ", [ChannelType]" _
					 & ", [RecallID]" _
					 & ", [RecallType]" _
					 & ", [MRSUploaded]" _
					& " FROM [Transaction]"

			' Append where clause if specified.
			If (lstWhere.Count > 0) Then
				' Conditions are joined with AND, so every parameter must match.
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' Enclose in Using block to auto close and dispose connection and adapter
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15 '   in seconds
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Fill dataset, assuming one table
						Using dtTransaction As New clsDtTransaction()
							sdaAdapter.Fill(dtTransaction)
							If (dtTransaction.Rows.Count > 0) Then ' We have a record, assign it.
								drTransaction = DirectCast(dtTransaction.Rows(0), clsDrTransaction)
							End If
						End Using
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Do nothing as this error is nearly always due to the thread being closed whilst a query is running
			Throw

		Catch ex As Exception
			' The message names GetDataRow even though this is GetDataRowLike, so log searches on
			' the method name will not separate the two.
			Throw _
				New ApplicationException( _
					"clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " _
						& ex.Message, ex)

		End Try
		Return drTransaction
	End Function

#End Region

#Region "DB Method: GetDataRow(Int32)"

	'''-----------------------------------------------------------------------------
	''' <exclude/>
	''' Retrieve a record from the database table "Transaction" matching the specified primary key.
	''' </summary>
	Friend Shared Function GetDataRow(
			ByVal intTransactionNumber As Int32) As clsDrTransaction
		Dim drTransaction As clsDrTransaction = Nothing
		Try

			' Build sql select statment
			Dim strSql As String _
				= "SELECT" _
					 & " [ShipToID]" _
					 & ", [StoreID]" _
					 & ", [TransactionNumber]" _
					 & ", [BatchNumber]" _
					 & ", [Time]" _
					 & ", [CustomerID]" _
					 & ", [CashierID]" _
					 & ", [Total]" _
					 & ", [SalesTax]" _
					 & ", [Comment]" _
					 & ", [ReferenceNumber]" _
					 & ", [DBTimeStamp]" _
					 & ", [Status]" _
					 & ", [ExchangeID]" _
					 & ", [ChannelType]" _
					 & ", [RecallID]" _
					 & ", [RecallType]" _
					 & ", [MRSUploaded]" _
					& " FROM [Transaction]" _
					& " WHERE [TransactionNumber] = @TransactionNumber"

			' Enclose in Using block to auto close and dispose connection and adapter
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15 '   in seconds
					' AddWithValue infers SqlDbType.Int from the Int32 argument.
					scCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Fill dataset, assuming one table
						Using dtTransaction As New clsDtTransaction()
							sdaAdapter.Fill(dtTransaction)
							' Nothing comes back when no row has this TransactionNumber.
							If (dtTransaction.Rows.Count > 0) Then ' We have a record, assign it.
								drTransaction = DirectCast(dtTransaction.Rows(0), clsDrTransaction)
							End If
						End Using
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Do nothing as this error is nearly always due to the thread being closed whilst a query is running
			Throw

		Catch ex As Exception
			Throw _
				New ApplicationException( _
					"clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " _
						& ex.Message, ex)

		End Try
		Return drTransaction
	End Function

#End Region

#Region "DB Method: GetDataTable()"

	'''-----------------------------------------------------------------------------
	''' <exclude/>
	''' Retrieve all records from the database table "Transaction"
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtTransaction
		' This variable is assigned only inside Try. Any exception is rethrown, so the Return
		' below never sees it unassigned.
		Dim dtTransaction As clsDtTransaction
		Try

			' Build sql select statment
			Dim strSql As String _
				= "SELECT" _
					& " [ShipToID]" _
					& ", [StoreID]" _
					& ", [TransactionNumber]" _
					& ", [BatchNumber]" _
					& ", [Time]" _
					& ", [CustomerID]" _
					& ", [CashierID]" _
					& ", [Total]" _
					& ", [SalesTax]" _
					& ", [Comment]" _
					& ", [ReferenceNumber]" _
					& ", [DBTimeStamp]" _
					& ", [Status]" _
					& ", [ExchangeID]" _
					& ", [ChannelType]" _
					& ", [RecallID]" _
					& ", [RecallType]" _
					& ", [MRSUploaded]" _
					& " FROM [Transaction]"

			' Enclose in Using block to auto close and dispose connection and adapter
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					' A read of the whole table that runs past 15 seconds raises a timeout
					' SqlException, which reaches the caller as an ApplicationException.
					scCommand.CommandTimeout = 15 '   in seconds
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Fill dataset
						dtTransaction = New clsDtTransaction()
						' The table is returned rather than disposed, so the caller owns it. No
						' rows gives an empty table, never Nothing.
						sdaAdapter.Fill(dtTransaction)
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Do nothing as this error is nearly always due to the thread being closed whilst a query is running
			Throw

		Catch ex As Exception
			Throw _
				New ApplicationException( _
					"clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " _
						& ex.Message, ex)

		End Try
		Return dtTransaction
	End Function

#End Region

#Region "DB Method: GetDataTableSort(String)"

	'''-----------------------------------------------------------------------------
	''' <exclude/>
	''' Retrieve records from the database table "Transaction"
	''' </summary>
	Friend Shared Function GetDataTableSort( _
				ByVal strOrderBy As String _
		) As clsDtTransaction
		' A Nothing strOrderBy fails on Split. That error and the validation error below are both
		' caught by the general handler, so the caller always gets an ApplicationException whose
		' message starts with "clsDbTransaction.GetDataTable".
		Dim dtTransaction As clsDtTransaction
		Try

			' Only allow known column names with an optional sort direction in the order by clause
			For Each strOrderTerm As String In strOrderBy.Split(","c)
				' Each comma-separated term must be a single known column, optionally prefixed by
				' Transaction. and bracketed, with an optional ASC or DESC, ignoring case. "Time
				' DESC, TransactionNumber" passes; "Total + 0" or an empty string fails.
				' strOrderBy is joined into the statement only after every term passes, because
				' ORDER BY columns cannot be sent as parameters.
				If Not Regex.IsMatch(strOrderTerm _
						, "^\s*(\[?Transaction\]?\.)?\[?(ShipToID|StoreID|TransactionNumber|BatchNumber|Time|CustomerID|CashierID|Total|SalesTax|Comment|ReferenceNumber|DBTimeStamp|Status|ExchangeID|ChannelType|RecallID|RecallType|MRSUploaded)\]?(\s+(ASC|DESC))?\s*$" _
						, RegexOptions.IgnoreCase) Then
					Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
				End If
			Next

			' Build sql select statment
			Dim strSql As String _
				= "SELECT" _
					& " [ShipToID]" _
					& ", [StoreID]" _
					& ", [TransactionNumber]" _
					& ", [BatchNumber]" _
					& ", [Time]" _
					& ", [CustomerID]" _
					& ", [CashierID]" _
					& ", [Total]" _
					& ", [SalesTax]" _
					& ", [Comment]" _
					& ", [ReferenceNumber]" _
					& ", [DBTimeStamp]" _
					& ", [Status]" _
					& ", [ExchangeID]" _
					& ", [ChannelType]" _
					& ", [RecallID]" _
					& ", [RecallType]" _
					& ", [MRSUploaded]" _
					& " FROM [Transaction]" _
					& " ORDER BY " & strOrderBy

			' Enclose in Using block to auto close and dispose connection and adapter
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15 '   in seconds
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Fill dataset
						dtTransaction = New clsDtTransaction()
						sdaAdapter.Fill(dtTransaction)
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Do nothing as this error is nearly always due to the thread being closed whilst a query is running
			Throw

		Catch ex As Exception
			Throw _
				New ApplicationException( _
					"clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " _
						& ex.Message, ex)

		End Try
		Return dtTransaction
	End Function

#End Region

#Region "DB Method: GetDataTable(ParamArray SqlParameter())"

	'''-----------------------------------------------------------------------------
	''' <exclude/>
	''' Retrieve records from the database table "Transaction"
	''' </summary>
	Friend Shared Function GetDataTable(
		ByVal ParamArray aspParams() As SqlParameter) As clsDtTransaction
		Dim dtTransaction As clsDtTransaction
		Try

			' Build where clause and sql select statement
			Dim lstWhere As New List(Of String)
			For Each aParam As SqlParameter In aspParams
				If Not aParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aParam.ParameterName)
				End If
				' Each parameter adds an equality test: "@Status" and "@StoreID" give "WHERE
				' [Status] = @Status AND [StoreID] = @StoreID".
				lstWhere.Add("[" & aParam.ParameterName.Trim("@"c) & "] = " & aParam.ParameterName)
			Next
			Dim strSql As String _
				= "SELECT" _
					& " [ShipToID]" _
					& ", [StoreID]" _
					& ", [TransactionNumber]" _
					& ", [BatchNumber]" _
					& ", [Time]" _
					& ", [CustomerID]" _
					& ", [CashierID]" _
					& ", [Total]" _
					& ", [SalesTax]" _
					& ", [Comment]" _
					& ", [ReferenceNumber]" _
					& ", [DBTimeStamp]" _
					& ", [Status]" _
					& ", [ExchangeID]" _
					& ", [ChannelType]" _
					& ", [RecallID]" _
					& ", [RecallType]" _
					& ", [MRSUploaded]" _
					& " FROM [Transaction]"

			' Append where clause if specified.
			If (lstWhere.Count > 0) Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' Enclose in Using block to auto close and dispose connection and adapter
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15 '   in seconds
					scCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Fill dataset
						dtTransaction = New clsDtTransaction()
						' An empty aspParams returns every row, the same as GetDataTable().
						sdaAdapter.Fill(dtTransaction)
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Do nothing as this error is nearly always due to the thread being closed whilst a query is running
			Throw

		Catch ex As Exception
			Throw _
				New ApplicationException( _
					"clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " _
						& ex.Message, ex)

		End Try
		Return dtTransaction
	End Function

#End Region

End Class
