' Writes rows of the PurchaseOrderEntryDetail table through parameterized INSERT and UPDATE
' statements, all exposed as Shared members of a non-inheritable class. Each operation comes in
' variants that differ only in where the connection comes from: some open and close their own
' connection from Settings.RmsConnectionString, others use a connection the caller has already
' opened, and two inserts also enlist a caller-supplied transaction. Inserts either let the
' database assign the ID and read it back with SELECT @@Identity on the same connection, or write
' an ID the caller gives and return nothing. Updates either set every column or build the SET list
' from the names of the SqlParameter objects passed in. Any failure other than a thread abort is
' rethrown as an ApplicationException that names the method and keeps the original exception as
' InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPurchaseOrderEntryDetail

#Region " Insert Methods "
	''' <summary>
    ''' Executes the <c>Insert</c> command and returns the new <c>ID</c>. The following parameters are required:
    ''' </summary>
    ''' <param name="intStoreID"></param>
    ''' <param name="intPurchaseOrderEntryID"></param>
    ''' <param name="dtDate"></param>
    ''' <param name="shtStatus"></param>
    ''' <param name="intSerialID"></param>
    ''' <param name="strSerialNumber1"></param>
    ''' <param name="strSerialNumber2"></param>
    ''' <param name="strSerialNumber3"></param>
    ''' <param name="intInventoryOfflineID"></param>
	Friend Overloads Shared Function Insert(ByVal intStoreID As Integer, _
	ByVal intPurchaseOrderEntryID As Integer, _
	ByVal dtDate As DateTime, _
	ByVal shtStatus As Int16, _
	ByVal intSerialID As Integer, _
	ByVal strSerialNumber1 As String, _
	ByVal strSerialNumber2 As String, _
	ByVal strSerialNumber3 As String, _
	ByVal intInventoryOfflineID As Integer) _
	As Integer

		' The Try covers opening the connection, both commands and the conversion of the returned
		' ID, so a failure in any of them leaves through the catches below.
		Try
			
			' ID is left out of the column list so the database supplies it; the nine columns
			' match, in order, the nine parameters bound below.
			Dim strSql As String = "INSERT INTO [PurchaseOrderEntryDetail] ([StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [InventoryOfflineID]) " & _
				"VALUES (@StoreID, @PurchaseOrderEntryID, @Date, @Status, @SerialID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @InventoryOfflineID)"

			' This variant owns its connection: it is created and opened here and disposed at End
			' Using, even when an exception leaves the block.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)

					' Each command gets fifteen seconds instead of the SqlCommand default of 30; a
					' timeout raises a SqlException, which the catch wraps.
					cmdToExecute.CommandTimeout = 15

					cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					cmdToExecute.Parameters.Add("@PurchaseOrderEntryID", SqlDbType.Int).Value = intPurchaseOrderEntryID
					' SqlDbType.DateTime has a narrower range than .NET DateTime, so passing
					' DateTime.MinValue as dtDate makes the command fail.
					cmdToExecute.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
					cmdToExecute.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
					cmdToExecute.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
					' NVarChar without a size lets SqlClient take the size from each value; a
					' Nothing string leaves the parameter without a value, which SQL Server
					' reports as not supplied.
					cmdToExecute.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
					cmdToExecute.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
					cmdToExecute.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
					cmdToExecute.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID

					' The affected-row count is ignored; the new ID is read by the separate query
					' below.
					cmdToExecute.ExecuteNonQuery()

				End Using

				' @@Identity is kept per session, so it has to run on the same open connection as
				' the INSERT above; on a new connection it would return NULL.
				Using cmdToExecute As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)

					cmdToExecute.CommandTimeout = 15

					' ExecuteScalar returns the identity as a decimal, and CInt narrows it to
					' Integer. A NULL result arrives as DBNull, fails this conversion and is
					' wrapped by the catch. Assigning to the function name sets the return value
					' without leaving the method.
					Insert = CInt(cmdToExecute.ExecuteScalar())

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown as is, so it is not turned into an ApplicationException
			' like every other failure.
			Throw

		Catch ex As Exception
			' The message puts the method and table name in front of the original text, and ex is
			' kept as InnerException so the full stack trace is not lost.
			Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.Insert: Error inserting record to table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
    ''' Executes the <c>Insert</c> command. The following parameters are required:
    ''' </summary>
    ''' <param name="intID"></param>
    ''' <param name="intStoreID"></param>
    ''' <param name="intPurchaseOrderEntryID"></param>
    ''' <param name="dtDate"></param>
    ''' <param name="shtStatus"></param>
    ''' <param name="intSerialID"></param>
    ''' <param name="strSerialNumber1"></param>
    ''' <param name="strSerialNumber2"></param>
    ''' <param name="strSerialNumber3"></param>
    ''' <param name="intInventoryOfflineID"></param>
	Friend Overloads Shared Sub Insert(ByVal intID As Integer, _
	ByVal intStoreID As Integer, _
	ByVal intPurchaseOrderEntryID As Integer, _
	ByVal dtDate As DateTime, _
	ByVal shtStatus As Int16, _
	ByVal intSerialID As Integer, _
	ByVal strSerialNumber1 As String, _
	ByVal strSerialNumber2 As String, _
	ByVal strSerialNumber3 As String, _
	ByVal intInventoryOfflineID As Integer)

		Try

			' This is the same INSERT as the ID-returning variant plus the ID column, so intID is
			' written exactly as given and nothing is read back.
			Dim strSql As String = "INSERT INTO [PurchaseOrderEntryDetail] ([ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [InventoryOfflineID]) " & _
				"VALUES (@ID, @StoreID, @PurchaseOrderEntryID, @Date, @Status, @SerialID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @InventoryOfflineID)"

			' Opens and disposes its own connection in the same way as the ID-returning variant
			' above.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)

					cmdToExecute.CommandTimeout = 15

					' intID is the only extra parameter; the other nine are bound the same way as
					' in the ID-returning variant.
					cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					cmdToExecute.Parameters.Add("@PurchaseOrderEntryID", SqlDbType.Int).Value = intPurchaseOrderEntryID
					cmdToExecute.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
					cmdToExecute.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
					cmdToExecute.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
					cmdToExecute.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
					cmdToExecute.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
					cmdToExecute.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
					cmdToExecute.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID

					' Success means only that the statement ran; the affected-row count is not
					' checked.
					cmdToExecute.ExecuteNonQuery()

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.Insert: Error inserting record to table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
    ''' Executes the <c>Insert</c> command and returns the new <c>ID</c>. The following parameters are required:
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="intStoreID"></param>
    ''' <param name="intPurchaseOrderEntryID"></param>
    ''' <param name="dtDate"></param>
    ''' <param name="shtStatus"></param>
    ''' <param name="intSerialID"></param>
    ''' <param name="strSerialNumber1"></param>
    ''' <param name="strSerialNumber2"></param>
    ''' <param name="strSerialNumber3"></param>
    ''' <param name="intInventoryOfflineID"></param>
	Friend Overloads Shared Function Insert(ByVal scConnection As SqlConnection, _
	ByVal intStoreID As Integer, _
	ByVal intPurchaseOrderEntryID As Integer, _
	ByVal dtDate As DateTime, _
	ByVal shtStatus As Int16, _
	ByVal intSerialID As Integer, _
	ByVal strSerialNumber1 As String, _
	ByVal strSerialNumber2 As String, _
	ByVal strSerialNumber3 As String, _
	ByVal intInventoryOfflineID As Integer) _
	As Integer

		' Variant for callers that already hold a connection, so several writes can share one
		' connection.
		Try
			
			Dim strSql As String = "INSERT INTO [PurchaseOrderEntryDetail] ([StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [InventoryOfflineID]) " & _
				"VALUES (@StoreID, @PurchaseOrderEntryID, @Date, @Status, @SerialID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @InventoryOfflineID)"

			' The caller's connection must already be open. This method neither opens nor closes
			' it, and the Using disposes only the command.
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)

				cmdToExecute.CommandTimeout = 15

				cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdToExecute.Parameters.Add("@PurchaseOrderEntryID", SqlDbType.Int).Value = intPurchaseOrderEntryID
				cmdToExecute.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				cmdToExecute.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
				cmdToExecute.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
				cmdToExecute.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
				cmdToExecute.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
				cmdToExecute.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
				cmdToExecute.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID

				cmdToExecute.ExecuteNonQuery()

			End Using

			' Issued on the same connection directly after the INSERT, so @@Identity reports the
			' identity produced in that session.
			Using cmdToExecute As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)

				cmdToExecute.CommandTimeout = 15

				' Converts the result from decimal to Integer in the same way as the
				' connection-owning variant; a DBNull result fails here and is wrapped.
				Insert = CInt(cmdToExecute.ExecuteScalar())

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.Insert: Error inserting record to table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
    ''' Executes the <c>Insert</c> command. The following parameters are required:
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="intID"></param>
    ''' <param name="intStoreID"></param>
    ''' <param name="intPurchaseOrderEntryID"></param>
    ''' <param name="dtDate"></param>
    ''' <param name="shtStatus"></param>
    ''' <param name="intSerialID"></param>
    ''' <param name="strSerialNumber1"></param>
    ''' <param name="strSerialNumber2"></param>
    ''' <param name="strSerialNumber3"></param>
    ''' <param name="intInventoryOfflineID"></param>
	Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, _
	ByVal intID As Integer, _
	ByVal intStoreID As Integer, _
	ByVal intPurchaseOrderEntryID As Integer, _
	ByVal dtDate As DateTime, _
	ByVal shtStatus As Int16, _
	ByVal intSerialID As Integer, _
	ByVal strSerialNumber1 As String, _
	ByVal strSerialNumber2 As String, _
	ByVal strSerialNumber3 As String, _
	ByVal intInventoryOfflineID As Integer)

		Try

			Dim strSql As String = "INSERT INTO [PurchaseOrderEntryDetail] ([ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [InventoryOfflineID]) " & _
				"VALUES (@ID, @StoreID, @PurchaseOrderEntryID, @Date, @Status, @SerialID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @InventoryOfflineID)"

			' Uses the caller's open connection without opening or closing it, and returns no ID
			' because intID is written explicitly.
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)

				cmdToExecute.CommandTimeout = 15

				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdToExecute.Parameters.Add("@PurchaseOrderEntryID", SqlDbType.Int).Value = intPurchaseOrderEntryID
				cmdToExecute.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				cmdToExecute.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
				cmdToExecute.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
				cmdToExecute.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
				cmdToExecute.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
				cmdToExecute.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
				cmdToExecute.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID

				cmdToExecute.ExecuteNonQuery()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Wraps the failure the same way as the other inserts, so callers cannot tell the
			' variants apart by the exception type.
			Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.Insert: Error inserting record to table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
		End Try

	End Sub


	''' <summary>
	''' Executes the <c>Insert</c> command and returns the new <c>ID</c>. The following parameters are required:
	''' </summary>
	''' <param name="scConnection"></param>
	''' <param name="stTransaction"></param>
	''' <param name="intStoreID"></param>
	''' <param name="intPurchaseOrderEntryID"></param>
	''' <param name="dtDate"></param>
	''' <param name="shtStatus"></param>
	''' <param name="intSerialID"></param>
	''' <param name="strSerialNumber1"></param>
	''' <param name="strSerialNumber2"></param>
	''' <param name="strSerialNumber3"></param>
	''' <param name="intInventoryOfflineID"></param>
	Friend Overloads Shared Function Insert(ByVal scConnection As SqlConnection, _
	ByVal stTransaction As SqlTransaction, _
	ByVal intStoreID As Integer, _
	ByVal intPurchaseOrderEntryID As Integer, _
	ByVal dtDate As DateTime, _
	ByVal shtStatus As Int16, _
	ByVal intSerialID As Integer, _
	ByVal strSerialNumber1 As String, _
	ByVal strSerialNumber2 As String, _
	ByVal strSerialNumber3 As String, _
	ByVal intInventoryOfflineID As Integer) _
	As Integer

		' Transaction-aware version of the ID-returning insert: both commands are enlisted in
		' stTransaction, so the row and the ID query stay inside the caller's unit of work.
		Try
			
			Dim strSql As String = "INSERT INTO [PurchaseOrderEntryDetail] ([StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [InventoryOfflineID]) " & _
				"VALUES (@StoreID, @PurchaseOrderEntryID, @Date, @Status, @SerialID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @InventoryOfflineID)"
            
			' stTransaction must belong to scConnection. SqlClient refuses to run a command that
			' has no transaction while its connection has a pending local transaction.
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15

				cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdToExecute.Parameters.Add("@PurchaseOrderEntryID", SqlDbType.Int).Value = intPurchaseOrderEntryID
				cmdToExecute.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				cmdToExecute.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
				cmdToExecute.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
				cmdToExecute.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
				cmdToExecute.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
				cmdToExecute.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
				cmdToExecute.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID

				cmdToExecute.ExecuteNonQuery()
			End Using

			' The identity query also carries stTransaction, for the same reason as the INSERT;
			' without it this command would be rejected on a connection with an open transaction.
			Using cmdToExecute As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15

				' The ID returned here refers to a row that persists only if the caller later
				' commits stTransaction; a rollback removes the row but not the value already
				' handed back.
				Insert = CInt(cmdToExecute.ExecuteScalar())

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.Insert: Error inserting record to table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Executes the <c>Insert</c> command. The following parameters are required:
	''' </summary>
	''' <param name="scConnection"></param>
	''' <param name="stTransaction"></param>
	''' <param name="intID"></param>
	''' <param name="intStoreID"></param>
	''' <param name="intPurchaseOrderEntryID"></param>
	''' <param name="dtDate"></param>
	''' <param name="shtStatus"></param>
	''' <param name="intSerialID"></param>
	''' <param name="strSerialNumber1"></param>
	''' <param name="strSerialNumber2"></param>
	''' <param name="strSerialNumber3"></param>
	''' <param name="intInventoryOfflineID"></param>
	Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, _
	ByVal stTransaction As SqlTransaction, _
	ByVal intID As Integer, _
	ByVal intStoreID As Integer, _
	ByVal intPurchaseOrderEntryID As Integer, _
	ByVal dtDate As DateTime, _
	ByVal shtStatus As Int16, _
	ByVal intSerialID As Integer, _
	ByVal strSerialNumber1 As String, _
	ByVal strSerialNumber2 As String, _
	ByVal strSerialNumber3 As String, _
	ByVal intInventoryOfflineID As Integer)

		Try

			Dim strSql As String = "INSERT INTO [PurchaseOrderEntryDetail] ([ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [InventoryOfflineID]) " & _
				"VALUES (@ID, @StoreID, @PurchaseOrderEntryID, @Date, @Status, @SerialID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @InventoryOfflineID)"

			' Explicit-ID insert inside the caller's transaction; commit and rollback are left
			' entirely to the caller.
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)


				cmdToExecute.CommandTimeout = 15

				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdToExecute.Parameters.Add("@PurchaseOrderEntryID", SqlDbType.Int).Value = intPurchaseOrderEntryID
				cmdToExecute.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				cmdToExecute.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
				cmdToExecute.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
				cmdToExecute.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
				cmdToExecute.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
				cmdToExecute.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
				cmdToExecute.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID

				' As in the other ID-supplying variants, no identity is read and the row count is
				' not checked.
				cmdToExecute.ExecuteNonQuery()

			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.Insert: Error inserting record to table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
		End Try

	End Sub

#End Region

#Region " Update Methods "
	''' <summary>
    ''' Executes the <c>Update</c> command for all parameters. The following parameters are required:
    ''' </summary>
    ''' <param name="intID"></param>
    ''' <param name="intStoreID"></param>
    ''' <param name="intPurchaseOrderEntryID"></param>
    ''' <param name="dtDate"></param>
    ''' <param name="shtStatus"></param>
    ''' <param name="intSerialID"></param>
    ''' <param name="strSerialNumber1"></param>
    ''' <param name="strSerialNumber2"></param>
    ''' <param name="strSerialNumber3"></param>
    ''' <param name="intInventoryOfflineID"></param>
	Friend Overloads Shared Sub Update(ByVal intID As Integer, _
	ByVal intStoreID As Integer, _
	ByVal intPurchaseOrderEntryID As Integer, _
	ByVal dtDate As DateTime, _
	ByVal shtStatus As Int16, _
	ByVal intSerialID As Integer, _
	ByVal strSerialNumber1 As String, _
	ByVal strSerialNumber2 As String, _
	ByVal strSerialNumber3 As String, _
	ByVal intInventoryOfflineID As Integer)

		' Full update: every non-key column is overwritten from the arguments, so a caller that
		' changes one field must pass the current values of all the others.
		Try

			' The WHERE on ID limits the statement to one row. If no row has that ID, nothing
			' changes and no error is raised, because the row count is not checked.
			Dim strSql As String = "UPDATE [PurchaseOrderEntryDetail] SET " & _
				"[StoreID] = @StoreID, " & _
				"[PurchaseOrderEntryID] = @PurchaseOrderEntryID, " & _
				"[Date] = @Date, " & _
				"[Status] = @Status, " & _
				"[SerialID] = @SerialID, " & _
				"[SerialNumber1] = @SerialNumber1, " & _
				"[SerialNumber2] = @SerialNumber2, " & _
				"[SerialNumber3] = @SerialNumber3, " & _
				"[InventoryOfflineID] = @InventoryOfflineID " & _
				"WHERE [ID] = @ID"

			' Owns its connection, like the connection-owning insert variants.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)

					cmdToExecute.CommandTimeout = 15

					cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					cmdToExecute.Parameters.Add("@PurchaseOrderEntryID", SqlDbType.Int).Value = intPurchaseOrderEntryID
					cmdToExecute.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
					cmdToExecute.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
					cmdToExecute.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
					cmdToExecute.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
					cmdToExecute.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
					cmdToExecute.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
					cmdToExecute.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID

					cmdToExecute.ExecuteNonQuery()

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.Update: Error updating record in table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
    ''' Executes the <c>Update</c> command for some parameters.
    ''' </summary>
    ''' <param name="intID"></param>
    ''' <param name="aspParams">Array of <c>SqlParameter</c> objects.</param>
	Friend Overloads Shared Sub Update(ByVal intID As Integer, _
	ByVal ParamArray aspParams As SqlParameter())

		' Collects one "[column] = @name" fragment per parameter for the SET clause.
		Dim lstParams As New List(Of String)

		Try

			' Each column name is taken from a parameter name, so every parameter must be named
			' after the column it sets, with a leading @.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					' This exception is thrown inside the Try, so the generic catch wraps it
					' again; the caller sees the method prefix followed by this message.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' For example, @Status becomes "[Status] = @Status": TrimStart drops the leading @
				' and the brackets quote the column name.
				lstParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			' With the parameters @Status and @SerialID, the statement reads UPDATE
			' [PurchaseOrderEntryDetail] SET [Status] = @Status, [SerialID] = @SerialID WHERE [ID]
			' = @ID. An empty aspParams leaves nothing after SET, which the server rejects as a
			' syntax error.
			Dim strSql As String = "UPDATE [PurchaseOrderEntryDetail] SET " & String.Join(", ", lstParams.ToArray()) & " WHERE [ID] = @ID"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)

				scConnection.Open()

				Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)

					cmdToExecute.CommandTimeout = 15

					' @ID is added here, so aspParams must not contain a parameter of that name,
					' or the command would hold the name twice.
					cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					' AddRange attaches the caller's own SqlParameter objects. A SqlParameter can
					' belong to only one parameter collection, so these objects cannot be added to
					' another command while this one holds them.
					cmdToExecute.Parameters.AddRange(aspParams)

					cmdToExecute.ExecuteNonQuery()

				End Using

				scConnection.Close()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.Update: Error updating record in table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
    ''' Executes the <c>Update</c> command for all parameters. The following parameters are required:
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="intID"></param>
    ''' <param name="intStoreID"></param>
    ''' <param name="intPurchaseOrderEntryID"></param>
    ''' <param name="dtDate"></param>
    ''' <param name="shtStatus"></param>
    ''' <param name="intSerialID"></param>
    ''' <param name="strSerialNumber1"></param>
    ''' <param name="strSerialNumber2"></param>
    ''' <param name="strSerialNumber3"></param>
    ''' <param name="intInventoryOfflineID"></param>
	Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, _
	ByVal intID As Integer, _
	ByVal intStoreID As Integer, _
	ByVal intPurchaseOrderEntryID As Integer, _
	ByVal dtDate As DateTime, _
	ByVal shtStatus As Int16, _
	ByVal intSerialID As Integer, _
	ByVal strSerialNumber1 As String, _
	ByVal strSerialNumber2 As String, _
	ByVal strSerialNumber3 As String, _
	ByVal intInventoryOfflineID As Integer)

		' Same full update as the variant above, run on the caller's open connection, which is
		' left open afterwards.
		Try

			Dim strSql As String = "UPDATE [PurchaseOrderEntryDetail] SET " & _
				"[StoreID] = @StoreID, " & _
				"[PurchaseOrderEntryID] = @PurchaseOrderEntryID, " & _
				"[Date] = @Date, " & _
				"[Status] = @Status, " & _
				"[SerialID] = @SerialID, " & _
				"[SerialNumber1] = @SerialNumber1, " & _
				"[SerialNumber2] = @SerialNumber2, " & _
				"[SerialNumber3] = @SerialNumber3, " & _
				"[InventoryOfflineID] = @InventoryOfflineID " & _
				"WHERE [ID] = @ID"

			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)

				' The same fifteen-second limit as every other command in this class.
				cmdToExecute.CommandTimeout = 15

				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdToExecute.Parameters.Add("@PurchaseOrderEntryID", SqlDbType.Int).Value = intPurchaseOrderEntryID
				cmdToExecute.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
				cmdToExecute.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
				cmdToExecute.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
				cmdToExecute.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
				cmdToExecute.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
				cmdToExecute.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
				cmdToExecute.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID

				cmdToExecute.ExecuteNonQuery()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.Update: Error updating record in table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
    ''' Executes the <c>Update</c> command for some parameters.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="intID"></param>
    ''' <param name="aspParams">Array of <c>SqlParameter</c> objects.</param>
	Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, _
	ByVal intID As Integer, _
	ByVal ParamArray aspParams As SqlParameter())

		' Builds the SET list the same way as the connection-owning partial update; only the
		' source of the connection differs.
		Dim lstParams As New List(Of String)

		Try

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' For example, @SerialNumber2 yields "[SerialNumber2] = @SerialNumber2".
				lstParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			Dim strSql As String = "UPDATE [PurchaseOrderEntryDetail] SET " & String.Join(", ", lstParams.ToArray()) & " WHERE [ID] = @ID"

			' No transaction is passed, so this variant cannot run on a connection that has a
			' pending local transaction.
			Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection)

				cmdToExecute.CommandTimeout = 15

				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The same rules as the other partial update apply: no @ID among aspParams, and
				' afterwards the parameter objects belong to this command's collection.
				cmdToExecute.Parameters.AddRange(aspParams)

				cmdToExecute.ExecuteNonQuery()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' The message and InnerException are built the same way as in every other method in
			' this class.
			Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.Update: Error updating record in table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
		End Try
	End Sub


#End Region

End Class
