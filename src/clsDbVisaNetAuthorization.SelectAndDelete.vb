' Reads rows of the VisaNetAuthorization table into a new clsDsVisaNetAuthorization, deletes rows
' by ID, and finds a row in a table already loaded in memory. Each read builds the same full
' column list and adds a WHERE clause, either on [ID] or from SqlParameter names: the name without
' its '@' is the column and the parameter supplies the value. Reads and two of the deletes run on
' the caller's connection and transaction. One delete opens its own connection from the settings.
' LookupDataRowFromTable never touches the database. Failures come back as ApplicationException
' with the cause as InnerException, except ThreadAbortException, which is rethrown as is.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbVisaNetAuthorization

#Region "GetDataSet Methods"

	''' <summary>
	''' Gets all requested fields from VisaNetAuthorization
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsVisaNetAuthorization

		' Everything below, including the '@' name check, runs inside this Try, so a bad parameter
		' name also reaches the caller wrapped in the ApplicationException built at the end.
		Try

			' Holds one condition per parameter; the conditions are later joined with AND, so
			' every parameter must match for a row to be returned.
			Dim lstrFilters As New List(Of String)
			' The same column list appears in all four reads of this file, so adding or renaming a
			' column means changing each of them the same way.
			Dim strSQL As String = "SELECT " & _
							"[ID], " & _
							"[StoreID], " & _
							"[RequestRecordFormat], " & _
							"[RequestApplicationType], " & _
							"[RequestAcquirerBIN], " & _
							"[RequestMerchantNumber], " & _
							"[RequestStoreNumber], " & _
							"[RequestTerminalNumber], " & _
							"[RequestDeviceCode], " & _
							"[RequestIndustryCode], " & _
							"[RequestCurrencyCode], " & _
							"[RequestCountryCode], " & _
							"[RequestCityCode], " & _
							"[RequestLanguageIndicator], " & _
							"[RequestTimeZoneDifferential], " & _
							"[RequestMerchantCategoryCode], " & _
							"[RequestRequestedACI], " & _
							"[RequestTransactionSequenceNumber], " & _
							"[RequestAuthorizationTransactionCode], " & _
							"[RequestCardholderIdentificationCode], " & _
							"[RequestAccountDataSource], " & _
							"[RequestTrack1Data], " & _
							"[RequestTrack2Data], " & _
							"[RequestManualAccountData], " & _
							"[RequestManualExpirationDate], " & _
							"[RequestCardholderIdentificationData], " & _
							"[RequestReceivingInstitutionID], " & _
							"[RequestTransactionAmount], " & _
							"[RequestSecondaryAmount], " & _
							"[RequestMarketSpecificData], " & _
							"[RequestCardAcceptorData], " & _
							"[RequestReversalTranID], " & _
							"[RequestReversalData], " & _
							"[RequestPurchaseIdentifier], " & _
							"[RequestGroupIIIVersionNumber], " & _
							"[ResponseRecordFormat], " & _
							"[ResponseApplicationType], " & _
							"[ResponseReturnedACI], " & _
							"[ResponseStoreNumber], " & _
							"[ResponseTerminalNumber], " & _
							"[ResponseAuthorizationSourceCode], " & _
							"[ResponseTransactionSequenceNumber], " & _
							"[ResponseResponseCode], " & _
							"[ResponseApprovalCode], " & _
							"[ResponseLocalTransactionDateTime], " & _
							"[ResponseAuthorizationResponseText], " & _
							"[ResponseAVSResultCode], " & _
							"[ResponseRetrievalReferenceNumber], " & _
							"[ResponseMarketSpecificDataID], " & _
							"[ResponseTransactionID], " & _
							"[ResponseValidationCode], " & _
							"[VisaNetBatchID], " & _
							"[Status], " & _
							"[DBTimeStamp], " & _
							"[RequestSharingGroup], " & _
							"[ResponseSharingGroup], " & _
							"[ResponseSystemTraceAuditNumber], " & _
							"[ResponseHostMessageIdentifier], " & _
							"[ResponseTransactionStatusCode], " & _
							"[SettlementDate], " & _
							"[ResponseApprovedAmount], " & _
							"[ResponseCardLevel] " & _
						"FROM [VisaNetAuthorization]"

			' Builds one condition per parameter. For example, @Status with value 3 gives
			' "[Status] = @Status", and @RequestMerchantNumber with value "12%" gives
			' "[RequestMerchantNumber] LIKE @RequestMerchantNumber". Trim strips '@' from both
			' ends of the name.
			For Each spParam As SqlParameter In aspParams
				' The check runs before any SQL is sent. A name such as "Status" stops the whole
				' call, because the placeholder in the SQL must match the parameter's name.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Only values held as String use LIKE, so % and _ in a string value act as
				' wildcards. Numbers, dates and other types are compared with plain equality.
				If TypeOf spParam.Value Is String Then
					lstrFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstrFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' With no parameters there is no WHERE clause, and every row in the table is returned
			' in the requested order.
			If lstrFilters.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrFilters.ToArray, " AND ")
			End If
			' strOrderBy is appended as text, not as a parameter, so it must already be a valid
			' ORDER BY list such as "[ID] DESC". An empty string leaves a bare ORDER BY, which SQL
			' Server rejects; that error comes back wrapped.
			strSQL &= " ORDER BY " & strOrderBy

			' The caller owns the connection and any transaction. If a transaction is given, it
			' must belong to this connection. Fill opens a closed connection itself and closes it
			' again afterwards.
			Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' Gives the query 15 seconds before SqlClient raises a timeout, which the catch
				' below then wraps.
				cmdCommand.CommandTimeout = 15
				' The caller's own SqlParameter objects join this command's collection. A
				' SqlParameter can belong to only one collection at a time, so pass new instances
				' on each call rather than reusing ones already attached to another command.
				cmdCommand.Parameters.AddRange(aspParams)

				' The adapter runs the command's SELECT when Fill is called; no other commands are
				' set up on it, so it only reads.
				Using daAdapter As New SqlDataAdapter(cmdCommand)
					' A new dataset on each call, so rows from earlier calls never build up in the
					' result.
					Dim dsDataSet As New clsDsVisaNetAuthorization

					' Loads the rows into the table named "VisaNetAuthorization" in the typed
					' dataset. When nothing matches, that table stays empty and the dataset is
					' still returned.
					daAdapter.Fill(dsDataSet, "VisaNetAuthorization")

					' The adapter and command are disposed as the Using blocks exit. The dataset
					' is not disposed and belongs to the caller.
					Return dsDataSet
				End Using
			End Using

		Catch taex As Threading.ThreadAbortException
			' ThreadAbortException is rethrown unchanged so that the general handler below does
			' not wrap it.
			Throw
		Catch ex As Exception
			' The message prefix reads "GetDataSet", not the method's own name, so logs from this
			' method show up under that text.
			Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: Error retrieving data from table " & """VisaNetAuthorization"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "GetRecord Methods"

	''' <summary>
	''' Gets all requested fields from VisaNetAuthorization
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsVisaNetAuthorization

		' Fetches by the single ID value; unlike the parameter-driven reads, this query has no
		' dynamic text.
		Try

			Dim strSQL As String = "SELECT " & _
							"[ID], " & _
							"[StoreID], " & _
							"[RequestRecordFormat], " & _
							"[RequestApplicationType], " & _
							"[RequestAcquirerBIN], " & _
							"[RequestMerchantNumber], " & _
							"[RequestStoreNumber], " & _
							"[RequestTerminalNumber], " & _
							"[RequestDeviceCode], " & _
							"[RequestIndustryCode], " & _
							"[RequestCurrencyCode], " & _
							"[RequestCountryCode], " & _
							"[RequestCityCode], " & _
							"[RequestLanguageIndicator], " & _
							"[RequestTimeZoneDifferential], " & _
							"[RequestMerchantCategoryCode], " & _
							"[RequestRequestedACI], " & _
							"[RequestTransactionSequenceNumber], " & _
							"[RequestAuthorizationTransactionCode], " & _
							"[RequestCardholderIdentificationCode], " & _
							"[RequestAccountDataSource], " & _
							"[RequestTrack1Data], " & _
							"[RequestTrack2Data], " & _
							"[RequestManualAccountData], " & _
							"[RequestManualExpirationDate], " & _
							"[RequestCardholderIdentificationData], " & _
							"[RequestReceivingInstitutionID], " & _
							"[RequestTransactionAmount], " & _
							"[RequestSecondaryAmount], " & _
							"[RequestMarketSpecificData], " & _
							"[RequestCardAcceptorData], " & _
							"[RequestReversalTranID], " & _
							"[RequestReversalData], " & _
							"[RequestPurchaseIdentifier], " & _
							"[RequestGroupIIIVersionNumber], " & _
							"[ResponseRecordFormat], " & _
							"[ResponseApplicationType], " & _
							"[ResponseReturnedACI], " & _
							"[ResponseStoreNumber], " & _
							"[ResponseTerminalNumber], " & _
							"[ResponseAuthorizationSourceCode], " & _
							"[ResponseTransactionSequenceNumber], " & _
							"[ResponseResponseCode], " & _
							"[ResponseApprovalCode], " & _
							"[ResponseLocalTransactionDateTime], " & _
							"[ResponseAuthorizationResponseText], " & _
							"[ResponseAVSResultCode], " & _
							"[ResponseRetrievalReferenceNumber], " & _
							"[ResponseMarketSpecificDataID], " & _
							"[ResponseTransactionID], " & _
							"[ResponseValidationCode], " & _
							"[VisaNetBatchID], " & _
							"[Status], " & _
							"[DBTimeStamp], " & _
							"[RequestSharingGroup], " & _
							"[ResponseSharingGroup], " & _
							"[ResponseSystemTraceAuditNumber], " & _
							"[ResponseHostMessageIdentifier], " & _
							"[ResponseTransactionStatusCode], " & _
							"[SettlementDate], " & _
							"[ResponseApprovedAmount], " & _
							"[ResponseCardLevel] " & _
						"FROM [VisaNetAuthorization] WHERE [ID] = @ID"

			Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so [ID] is compared
				' as an int parameter.
				cmdCommand.Parameters.AddWithValue("@ID", intID)

				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Dim dsDataSet As New clsDsVisaNetAuthorization

					' If no row has this ID, the table is left empty rather than the method
					' returning Nothing.
					daAdapter.Fill(dsDataSet, "VisaNetAuthorization")

					Return dsDataSet
				End Using
			End Using

		Catch taex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: Error retrieving data from table " & """VisaNetAuthorization"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Gets all requested fields from VisaNetAuthorization
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsVisaNetAuthorization

		' The query and result are the same as GetDataSet(scConnection, stTransaction, intID);
		' only the error-message prefix differs.
		Try

			Dim strSQL As String = "SELECT " & _
							"[ID], " & _
							"[StoreID], " & _
							"[RequestRecordFormat], " & _
							"[RequestApplicationType], " & _
							"[RequestAcquirerBIN], " & _
							"[RequestMerchantNumber], " & _
							"[RequestStoreNumber], " & _
							"[RequestTerminalNumber], " & _
							"[RequestDeviceCode], " & _
							"[RequestIndustryCode], " & _
							"[RequestCurrencyCode], " & _
							"[RequestCountryCode], " & _
							"[RequestCityCode], " & _
							"[RequestLanguageIndicator], " & _
							"[RequestTimeZoneDifferential], " & _
							"[RequestMerchantCategoryCode], " & _
							"[RequestRequestedACI], " & _
							"[RequestTransactionSequenceNumber], " & _
							"[RequestAuthorizationTransactionCode], " & _
							"[RequestCardholderIdentificationCode], " & _
							"[RequestAccountDataSource], " & _
							"[RequestTrack1Data], " & _
							"[RequestTrack2Data], " & _
							"[RequestManualAccountData], " & _
							"[RequestManualExpirationDate], " & _
							"[RequestCardholderIdentificationData], " & _
							"[RequestReceivingInstitutionID], " & _
							"[RequestTransactionAmount], " & _
							"[RequestSecondaryAmount], " & _
							"[RequestMarketSpecificData], " & _
							"[RequestCardAcceptorData], " & _
							"[RequestReversalTranID], " & _
							"[RequestReversalData], " & _
							"[RequestPurchaseIdentifier], " & _
							"[RequestGroupIIIVersionNumber], " & _
							"[ResponseRecordFormat], " & _
							"[ResponseApplicationType], " & _
							"[ResponseReturnedACI], " & _
							"[ResponseStoreNumber], " & _
							"[ResponseTerminalNumber], " & _
							"[ResponseAuthorizationSourceCode], " & _
							"[ResponseTransactionSequenceNumber], " & _
							"[ResponseResponseCode], " & _
							"[ResponseApprovalCode], " & _
							"[ResponseLocalTransactionDateTime], " & _
							"[ResponseAuthorizationResponseText], " & _
							"[ResponseAVSResultCode], " & _
							"[ResponseRetrievalReferenceNumber], " & _
							"[ResponseMarketSpecificDataID], " & _
							"[ResponseTransactionID], " & _
							"[ResponseValidationCode], " & _
							"[VisaNetBatchID], " & _
							"[Status], " & _
							"[DBTimeStamp], " & _
							"[RequestSharingGroup], " & _
							"[ResponseSharingGroup], " & _
							"[ResponseSystemTraceAuditNumber], " & _
							"[ResponseHostMessageIdentifier], " & _
							"[ResponseTransactionStatusCode], " & _
							"[SettlementDate], " & _
							"[ResponseApprovedAmount], " & _
							"[ResponseCardLevel] " & _
						"FROM [VisaNetAuthorization] WHERE [ID] = @ID"

			Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				' The ID is passed as a parameter, so its value never becomes part of the SQL
				' text.
				cmdCommand.Parameters.AddWithValue("@ID", intID)

				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Dim dsDataSet As New clsDsVisaNetAuthorization

					' The caller reads the row, if any, from the "VisaNetAuthorization" table of
					' the returned dataset.
					daAdapter.Fill(dsDataSet, "VisaNetAuthorization")

					Return dsDataSet
				End Using
			End Using

		Catch taex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbVisaNetAuthorization.GetRecord: Error retrieving data from table " & """VisaNetAuthorization"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Gets all requested fields from VisaNetAuthorization
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsVisaNetAuthorization

		' Same flow as GetDataSetLikeSort, except that every parameter uses equality and no ORDER
		' BY is added, so row order is left to SQL Server.
		Try

			Dim lstrFilters As New List(Of String)
			Dim strSQL As String = "SELECT " & _
							"[ID], " & _
							"[StoreID], " & _
							"[RequestRecordFormat], " & _
							"[RequestApplicationType], " & _
							"[RequestAcquirerBIN], " & _
							"[RequestMerchantNumber], " & _
							"[RequestStoreNumber], " & _
							"[RequestTerminalNumber], " & _
							"[RequestDeviceCode], " & _
							"[RequestIndustryCode], " & _
							"[RequestCurrencyCode], " & _
							"[RequestCountryCode], " & _
							"[RequestCityCode], " & _
							"[RequestLanguageIndicator], " & _
							"[RequestTimeZoneDifferential], " & _
							"[RequestMerchantCategoryCode], " & _
							"[RequestRequestedACI], " & _
							"[RequestTransactionSequenceNumber], " & _
							"[RequestAuthorizationTransactionCode], " & _
							"[RequestCardholderIdentificationCode], " & _
							"[RequestAccountDataSource], " & _
							"[RequestTrack1Data], " & _
							"[RequestTrack2Data], " & _
							"[RequestManualAccountData], " & _
							"[RequestManualExpirationDate], " & _
							"[RequestCardholderIdentificationData], " & _
							"[RequestReceivingInstitutionID], " & _
							"[RequestTransactionAmount], " & _
							"[RequestSecondaryAmount], " & _
							"[RequestMarketSpecificData], " & _
							"[RequestCardAcceptorData], " & _
							"[RequestReversalTranID], " & _
							"[RequestReversalData], " & _
							"[RequestPurchaseIdentifier], " & _
							"[RequestGroupIIIVersionNumber], " & _
							"[ResponseRecordFormat], " & _
							"[ResponseApplicationType], " & _
							"[ResponseReturnedACI], " & _
							"[ResponseStoreNumber], " & _
							"[ResponseTerminalNumber], " & _
							"[ResponseAuthorizationSourceCode], " & _
							"[ResponseTransactionSequenceNumber], " & _
							"[ResponseResponseCode], " & _
							"[ResponseApprovalCode], " & _
							"[ResponseLocalTransactionDateTime], " & _
							"[ResponseAuthorizationResponseText], " & _
							"[ResponseAVSResultCode], " & _
							"[ResponseRetrievalReferenceNumber], " & _
							"[ResponseMarketSpecificDataID], " & _
							"[ResponseTransactionID], " & _
							"[ResponseValidationCode], " & _
							"[VisaNetBatchID], " & _
							"[Status], " & _
							"[DBTimeStamp], " & _
							"[RequestSharingGroup], " & _
							"[ResponseSharingGroup], " & _
							"[ResponseSystemTraceAuditNumber], " & _
							"[ResponseHostMessageIdentifier], " & _
							"[ResponseTransactionStatusCode], " & _
							"[SettlementDate], " & _
							"[ResponseApprovedAmount], " & _
							"[ResponseCardLevel] " & _
						"FROM [VisaNetAuthorization]"

			' Even String values use "=", so % and _ stay literal here. For example, "12%" matches
			' only a stored "12%"; GetRecordLike is the variant that treats them as wildcards.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstrFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters, the whole table is returned.
			If lstrFilters.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrFilters.ToArray, " AND ")
			End If


			Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				' Each parameter's name must equal its column name plus a leading '@', because
				' that name is both the placeholder and, once trimmed, the column.
				cmdCommand.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Dim dsDataSet As New clsDsVisaNetAuthorization

					' Every column in the list is returned for every matching row.
					daAdapter.Fill(dsDataSet, "VisaNetAuthorization")

					Return dsDataSet
				End Using
			End Using

		Catch taex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbVisaNetAuthorization.GetRecord: Error retrieving data from table " & """VisaNetAuthorization"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Gets all requested fields from VisaNetAuthorization
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsVisaNetAuthorization

		' Same filter as GetDataSetLikeSort (LIKE for strings, "=" for other values) but with no
		' ORDER BY.
		Try

			Dim lstrFilters As New List(Of String)
			Dim strSQL As String = "SELECT " & _
							"[ID], " & _
							"[StoreID], " & _
							"[RequestRecordFormat], " & _
							"[RequestApplicationType], " & _
							"[RequestAcquirerBIN], " & _
							"[RequestMerchantNumber], " & _
							"[RequestStoreNumber], " & _
							"[RequestTerminalNumber], " & _
							"[RequestDeviceCode], " & _
							"[RequestIndustryCode], " & _
							"[RequestCurrencyCode], " & _
							"[RequestCountryCode], " & _
							"[RequestCityCode], " & _
							"[RequestLanguageIndicator], " & _
							"[RequestTimeZoneDifferential], " & _
							"[RequestMerchantCategoryCode], " & _
							"[RequestRequestedACI], " & _
							"[RequestTransactionSequenceNumber], " & _
							"[RequestAuthorizationTransactionCode], " & _
							"[RequestCardholderIdentificationCode], " & _
							"[RequestAccountDataSource], " & _
							"[RequestTrack1Data], " & _
							"[RequestTrack2Data], " & _
							"[RequestManualAccountData], " & _
							"[RequestManualExpirationDate], " & _
							"[RequestCardholderIdentificationData], " & _
							"[RequestReceivingInstitutionID], " & _
							"[RequestTransactionAmount], " & _
							"[RequestSecondaryAmount], " & _
							"[RequestMarketSpecificData], " & _
							"[RequestCardAcceptorData], " & _
							"[RequestReversalTranID], " & _
							"[RequestReversalData], " & _
							"[RequestPurchaseIdentifier], " & _
							"[RequestGroupIIIVersionNumber], " & _
							"[ResponseRecordFormat], " & _
							"[ResponseApplicationType], " & _
							"[ResponseReturnedACI], " & _
							"[ResponseStoreNumber], " & _
							"[ResponseTerminalNumber], " & _
							"[ResponseAuthorizationSourceCode], " & _
							"[ResponseTransactionSequenceNumber], " & _
							"[ResponseResponseCode], " & _
							"[ResponseApprovalCode], " & _
							"[ResponseLocalTransactionDateTime], " & _
							"[ResponseAuthorizationResponseText], " & _
							"[ResponseAVSResultCode], " & _
							"[ResponseRetrievalReferenceNumber], " & _
							"[ResponseMarketSpecificDataID], " & _
							"[ResponseTransactionID], " & _
							"[ResponseValidationCode], " & _
							"[VisaNetBatchID], " & _
							"[Status], " & _
							"[DBTimeStamp], " & _
							"[RequestSharingGroup], " & _
							"[ResponseSharingGroup], " & _
							"[ResponseSystemTraceAuditNumber], " & _
							"[ResponseHostMessageIdentifier], " & _
							"[ResponseTransactionStatusCode], " & _
							"[SettlementDate], " & _
							"[ResponseApprovedAmount], " & _
							"[ResponseCardLevel] " & _
						"FROM [VisaNetAuthorization]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' A string value without any wildcard still matches only that exact text, so LIKE
				' with a plain value works like equality for ordinary strings.
				If TypeOf spParam.Value Is String Then
					lstrFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstrFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' With no parameters, every row in the table is returned.
			If lstrFilters.Count > 0 Then
				strSQL &= " WHERE " & Join(lstrFilters.ToArray, " AND ")
			End If


			Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				' As in the other parameter-driven reads, the caller's SqlParameter objects are
				' attached here, so they cannot already belong to another command.
				cmdCommand.Parameters.AddRange(aspParams)

				Using daAdapter As New SqlDataAdapter(cmdCommand)
					Dim dsDataSet As New clsDsVisaNetAuthorization

					daAdapter.Fill(dsDataSet, "VisaNetAuthorization")

					Return dsDataSet
				End Using
			End Using

		Catch taex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Errors carry the "GetRecord" prefix, the same as the equality-based overloads above.
			Throw New ApplicationException("clsDbVisaNetAuthorization.GetRecord: Error retrieving data from table " & """VisaNetAuthorization"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "Delete Methods"

	''' <summary>
	''' Deletes the record from the database by a unique key
	''' </summary>
	Friend Shared Sub Delete(ByVal intID As Integer)

		' Opens and closes its own connection, so the delete never joins a transaction the caller
		' has open and takes effect as soon as it runs.
		Try

			Dim strSQL As String = "DELETE FROM [VisaNetAuthorization] WHERE [ID] = @ID"

			' The connection string comes from modDeclarations.Settings.RmsConnectionString.
			Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnConnection.Open()
				Using cmdCommand As New SqlCommand(strSQL, cnConnection)
					cmdCommand.CommandTimeout = 15
					cmdCommand.Parameters.AddWithValue("@ID", intID)
					' The count of affected rows is not checked, so an ID with no row finishes
					' without error.
					cmdCommand.ExecuteNonQuery()
				End Using
				' Closes the connection explicitly before the Using block disposes it.
				cnConnection.Close()
			End Using

		Catch taex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbVisaNetAuthorization.Delete: Error deleting data from table " & """VisaNetAuthorization"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Deletes the record from the database by a unique key
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)

		' Uses the caller's connection with no transaction. ExecuteNonQuery does not open a
		' connection, so it must already be open. If a transaction is pending on the connection,
		' SqlClient rejects a command without one; use the overload that takes stTransaction
		' instead.
		Try
			Dim strSQL As String = "DELETE FROM [VisaNetAuthorization] WHERE [ID] = @ID"

			Using cmdCommand As New SqlCommand(strSQL, scConnection)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddWithValue("@ID", intID)
				' Deleting an ID that does not exist affects no rows and raises no error.
				cmdCommand.ExecuteNonQuery()
			End Using

		Catch taex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbVisaNetAuthorization.Delete: Error deleting data from table " & """VisaNetAuthorization"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Deletes the record from the database by a unique key
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

		' The delete joins stTransaction, so it persists only if the caller commits and is undone
		' on rollback. The connection must be open and must own that transaction.
		Try
			Dim strSQL As String = "DELETE FROM [VisaNetAuthorization] WHERE [ID] = @ID"

			Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddWithValue("@ID", intID)
				' As in the other overloads, the number of affected rows is ignored.
				cmdCommand.ExecuteNonQuery()
			End Using

		Catch taex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbVisaNetAuthorization.Delete: Error deleting data from table " & """VisaNetAuthorization"": " & ex.Message, ex)
		End Try

	End Sub

#End Region

#Region " LookupDataRowFromTable Methods "

	''' <summary>
	''' Returns a data row by looking in the data table for the specified parameters
	''' </summary>
	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDbVisaNetAuthorization.clsDtVisaNetAuthorization, ByVal ParamArray aspParams() As SqlParameter) As clsDbVisaNetAuthorization.clsDrVisaNetAuthorization

		' Conditions here use DataTable.Select expression syntax, not SQL, and values are inlined
		' as literals because Select takes no parameters.
		Dim lstrFilters As New List(Of String)

		Try

			' Only the parameter's name and value are used. The name minus its first character is
			' the column, so "@Status" filters on Status; Substring removes only that first '@',
			' unlike the Trim used in the database reads.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					' Strings match exactly, with no wildcards. Single quotes are doubled so the
					' literal stays closed: O'Neil becomes 'O''Neil'.
					lstrFilters.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					' Booleans are written as the quoted text 'True' or 'False', which Select
					' converts for comparison with a Boolean column.
					lstrFilters.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
				ElseIf TypeOf spParam.Value Is DateTime Then
					' Dates use # delimiters and invariant-culture formatting (month/day/year with
					' 24-hour time), so the expression parses the same way on any machine culture.
					lstrFilters.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					' Numbers are formatted with the invariant culture, so decimals always use
					' '.'; for example, 12.5 becomes "RequestTransactionAmount = 12.5".
					lstrFilters.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
				Else
					' Any other type, such as DBNull, ends here. A value of Nothing makes GetType
					' raise NullReferenceException instead, and both are wrapped by the catch
					' below.
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next

			' With no parameters the joined filter is empty and Select returns every row. The cast
			' depends on Select returning an array of clsDrVisaNetAuthorization rows; if it does
			' not, the InvalidCastException is wrapped below.
			Dim drRows As clsDbVisaNetAuthorization.clsDrVisaNetAuthorization() = DirectCast(dtTable.Select(String.Join(" AND ", lstrFilters.ToArray)), clsDbVisaNetAuthorization.clsDrVisaNetAuthorization())
			' No match gives Nothing rather than an exception, so callers must test the result
			' before using it.
			If drRows Is Nothing OrElse drRows.Length = 0 Then Return Nothing

			' When several rows match, only the first in the order Select returns them is given
			' back, and the rest are ignored.
			Return drRows(0)

		Catch taex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Filter syntax errors raised by Select, such as an unknown column name, come back
			' wrapped with this message.
			Throw New ApplicationException("clsDbVisaNetAuthorization.LookupDataRowFromTable: Error filtering data in table " & """VisaNetAuthorization"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
