Partial Friend NotInheritable Class clsDbVisaNetAuthorization

#Region "Methods To Get Data"

	''' <summary>
	''' Gets a row from the "VisaNetAuthorization" table based on its primary key.
	''' </summary>
	''' <param name="scConnection">An open SqlConnection object.</param>
	''' <param name="stTransaction">
	''' An optional SqlTransaction object. Set to Nothing if not required.
	''' </param>
	''' <param name="intID">"ID" column value of the row to retrieve.</param>
	''' <returns>An object containing the requested row.</returns>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal intID As Integer) _
	 As clsDbVisaNetAuthorization.clsDrVisaNetAuthorization

		' If the connection has a pending local transaction, stTransaction must be that
		' transaction. Passing Nothing in that case makes SqlClient refuse to execute the command.
		Try

			' Build SQL Select statement
			Dim strSQL As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] WHERE [ID] = @ID"

			' Set up command object
			Using cmdToExecute As SqlClient.SqlCommand = _
			 New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				' Queries here time out after 15 seconds instead of the 30-second SqlCommand
				' default. A timeout raises a SqlException that is wrapped below.
				cmdToExecute.CommandTimeout = 15
				' AddWithValue infers SqlDbType.Int from the Integer argument.
				cmdToExecute.Parameters.AddWithValue("@ID", intID)

				Using adAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
					Using dtVisaNetAuthorization As New clsDtVisaNetAuthorization()
						' Fill uses the already open connection and leaves it open. It opens and
						' closes a connection itself only when given a closed one.
						adAdapter.Fill(dtVisaNetAuthorization)
						If dtVisaNetAuthorization.Rows.Count > 0 Then
							' ID is the primary key, so at most one row comes back. That row is
							' returned cast to the typed row class.
							Return CType(dtVisaNetAuthorization.Rows(0), clsDbVisaNetAuthorization.clsDrVisaNetAuthorization)
						Else
							' A missing ID returns Nothing rather than throwing, so callers must
							' test the result before using it.
							Return Nothing
						End If
					End Using
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			' Rethrown unchanged so a thread abort is not turned into the ApplicationException
			' used for data errors.
			Throw

		Catch ex As Exception
			' Every other failure is wrapped with the method and table name, and the original
			' exception is kept as InnerException.
			Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataRow: Error retrieving data from table """ & _
			 "VisaNetAuthorization" & """: " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets all rows from the "VisaNetAuthorization" table.
	''' </summary>
	''' <param name="scConnection">An open SqlConnection object.</param>
	''' <param name="stTransaction">
	''' An optional SqlTransaction object. Set to Nothing if not required.
	''' </param>
	''' <returns>DataTable containing the requested rows.</returns>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction) _
	 As clsDbVisaNetAuthorization.clsDtVisaNetAuthorization

		' As with GetDataRow, a connection with a pending local transaction needs that transaction
		' passed in stTransaction.
		Try

			' Build SQL Select statement
			Dim strSQL As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

			' Set up command object
			Using cmdToExecute As SqlClient.SqlCommand = _
			 New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				' Same 15-second limit as the other queries in this class.
				cmdToExecute.CommandTimeout = 15

				Using adAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
					' This table is created outside any Using block and returned, so the caller
					' owns it and decides when to dispose it.
					Dim dtVisaNetAuthorization As New clsDtVisaNetAuthorization()
					adAdapter.Fill(dtVisaNetAuthorization)
					Return dtVisaNetAuthorization
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			' A thread abort passes through unwrapped.
			Throw

		Catch ex As Exception
			' The underlying error stays available as InnerException.
			Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: Error retrieving data from table """ & _
			 "VisaNetAuthorization" & """: " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets all rows from the "VisaNetAuthorization" table, sorted.
	''' </summary>
	''' <param name="strOrderBy">Column(s) to sort by.</param>
	''' <param name="scConnection">An open SqlConnection object.</param>
	''' <param name="stTransaction">
	''' An optional SqlTransaction object. Set to Nothing if not required.
	''' </param>
	''' <returns>DataTable containing the requested rows.</returns>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction) _
	 As clsDbVisaNetAuthorization.clsDtVisaNetAuthorization

		' strOrderBy goes into the SQL text as given, so it must be a valid sort list such as
		' "[StoreID], [ID] DESC". An empty string leaves a bare ORDER BY and the query fails.
		Try

			' Build SQL Select statement
			Dim strSQL As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] ORDER BY " & strOrderBy

			' Set up command object
			Using cmdToExecute As SqlClient.SqlCommand = _
			 New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15

				Using adAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
					' The returned table belongs to the caller.
					Dim dtVisaNetAuthorization As New clsDtVisaNetAuthorization()
					adAdapter.Fill(dtVisaNetAuthorization)
					Return dtVisaNetAuthorization
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: Error retrieving data from table """ & _
			 "VisaNetAuthorization" & """: " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets all rows from the "VisaNetAuthorization" table based on the
	''' specified parameters. Parameters use the column name as the
	''' parameter names. Multiple values ANDed together.
	''' </summary>
	''' <param name="scConnection">An open SqlConnection object.</param>
	''' <param name="stTransaction">
	''' An optional SqlTransaction object. Set to Nothing if not required.
	''' </param>
	''' <param name="aspParams">
	''' Array of SqlParameter objects containing the search criteria.
	''' </param>
	''' <returns>DataTable containing the requested rows.</returns>
	Friend Shared Function GetDataTable( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
	 As clsDbVisaNetAuthorization.clsDtVisaNetAuthorization

		Dim lstFields As List(Of String)
		Dim sprParam As SqlClient.SqlParameter
		Dim strSQL As String

		' A call with no criteria passes an empty array, and the loop simply adds nothing. Passing
		' Nothing explicitly makes the loop throw, which surfaces as the wrapped
		' ApplicationException.
		Try

			lstFields = New List(Of String)

			' Build SQL SELECT statement
			strSQL = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

			' Add fields to WHERE clause
			For Each sprParam In aspParams
				' This check runs before any SQL is sent. Its exception is caught below and
				' wrapped with the table name like any other failure.
				If (Not sprParam.ParameterName.StartsWith("@")) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprParam.ParameterName)
				' The column name is the parameter name with every leading and trailing '@'
				' removed. For example, "@StoreID" gives "[StoreID] = @StoreID". Each name must
				' therefore be an exact column of the table, or the query fails when it runs.
				lstFields.Add("[" & sprParam.ParameterName.Trim("@"c) & "] = " & sprParam.ParameterName)
			Next
			If (lstFields.Count > 0) Then
				' Conditions are ANDed together. For example, "@StoreID" and "@Status" give "
				' WHERE [StoreID] = @StoreID AND [Status] = @Status". With no parameters the WHERE
				' clause is left off and every row is returned.
				strSQL &= " WHERE " & Join(lstFields.ToArray(), " AND ")
			End If

			' Set up command object
			Using cmdToExecute As SqlClient.SqlCommand = _
			 New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15
				' AddRange adds the caller's SqlParameter objects themselves. A parameter can
				' belong to only one SqlParameterCollection at a time, so instances still attached
				' to an earlier command are rejected here.
				cmdToExecute.Parameters.AddRange(aspParams)

				' Execute query
				Using adAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
					' The table holds only rows matching every condition, and it is empty when
					' nothing matches.
					Dim dtVisaNetAuthorization As New clsDtVisaNetAuthorization()
					adAdapter.Fill(dtVisaNetAuthorization)
					Return dtVisaNetAuthorization
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			' A thread abort passes through unwrapped, as in the other methods.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: Error retrieving data from table """ & _
			 "VisaNetAuthorization" & """: " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets all rows from the "VisaNetAuthorization" table based on the
	''' specified parameters. Parameters use the column name as the
	''' parameter names. Multiple values ANDed together. Results are sorted.
	''' </summary>
	''' <param name="strOrderBy">Column(s) to sort by.</param>
	''' <param name="scConnection">An open SqlConnection object.</param>
	''' <param name="stTransaction">
	''' An optional SqlTransaction object. Set to Nothing if not required.
	''' </param>
	''' <param name="aspParams">
	''' Array of SqlParameter objects containing the search criteria.
	''' </param>
	''' <returns>DataTable containing the requested rows.</returns>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
	 As clsDbVisaNetAuthorization.clsDtVisaNetAuthorization

		Dim lstFields As List(Of String)
		Dim sprParam As SqlClient.SqlParameter
		Dim strSQL As String

		Try

			lstFields = New List(Of String)

			' Build SQL SELECT statement
			strSQL = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

			' Add fields to WHERE clause
			For Each sprParam In aspParams
				' Names without a leading '@' are rejected before any SQL is built.
				If (Not sprParam.ParameterName.StartsWith("@")) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprParam.ParameterName)
				' The column comes from the parameter name with '@' trimmed from both ends, as in
				' GetDataTable.
				lstFields.Add("[" & sprParam.ParameterName.Trim("@"c) & "] = " & sprParam.ParameterName)
			Next
			' The WHERE clause has to be complete before the ORDER BY below is appended, because
			' SQL requires that order. strOrderBy follows the same rules as in the unfiltered sort
			' method.
			If (lstFields.Count > 0) Then
				strSQL &= " WHERE " & Join(lstFields.ToArray(), " AND ")
			End If

			' Add sort
			strSQL &= " ORDER BY " & strOrderBy

			' Set up command object
			Using cmdToExecute As SqlClient.SqlCommand = _
			 New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15
				' The caller's parameter objects are attached to this command, so the same
				' instances cannot be added to another collection while still attached here.
				cmdToExecute.Parameters.AddRange(aspParams)

				' Execute query
				Using adAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim dtVisaNetAuthorization As New clsDtVisaNetAuthorization()
					adAdapter.Fill(dtVisaNetAuthorization)
					Return dtVisaNetAuthorization
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: Error retrieving data from table """ & _
			 "VisaNetAuthorization" & """: " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets all rows from the "VisaNetAuthorization" table based on the
	''' specified parameters. Parameters names must match the column names.
	''' Multiple values ANDed together. A "like" comparison is done for
	''' String values.
	''' </summary>
	''' <param name="scConnection">An open SqlConnection object.</param>
	''' <param name="stTransaction">
	''' An optional SqlTransaction object. Set to Nothing if not required.
	''' </param>
	''' <param name="aspParams">
	''' Array of SqlParameter objects containing the search criteria.
	''' </param>
	''' <returns>DataTable containing the requested rows.</returns>
	Friend Shared Function GetDataTableLike( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
	 As clsDbVisaNetAuthorization.clsDtVisaNetAuthorization

		Dim lstFields As List(Of String)
		Dim sprParam As SqlClient.SqlParameter
		Dim strSQL As String

		Try

			lstFields = New List(Of String)

			' Build SQL SELECT statement
			strSQL = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

			' Add fields to WHERE clause
			For Each sprParam In aspParams
				' Names without a leading '@' are rejected before the comparison type is chosen.
				If (Not sprParam.ParameterName.StartsWith("@")) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprParam.ParameterName)
				' Only a String value switches the test to LIKE, so the caller supplies any
				' wildcards. For example, "12%" in @RequestStoreNumber matches values starting
				' with 12, while "12" with no wildcard matches like an equality test. Nothing,
				' DBNull and every other type use "=".
				If (TypeOf sprParam.Value Is String) Then
					lstFields.Add("[" & sprParam.ParameterName.Trim("@"c) & "] LIKE " & sprParam.ParameterName)
				Else
					' A DBNull value becomes "[Column] = @Column". Under SQL Server's default
					' ANSI_NULLS setting a comparison with NULL is never true, so this cannot
					' select rows where a column is NULL.
					lstFields.Add("[" & sprParam.ParameterName.Trim("@"c) & "] = " & sprParam.ParameterName)
				End If
			Next
			' With no parameters the method returns every row, the same as the unfiltered
			' GetDataTable.
			If (lstFields.Count > 0) Then
				strSQL &= " WHERE " & Join(lstFields.ToArray(), " AND ")
			End If

			' Set up command object
			Using cmdToExecute As SqlClient.SqlCommand = _
			 New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				cmdToExecute.CommandTimeout = 15
				' Both the LIKE and the "=" conditions refer to these same parameter objects by
				' name.
				cmdToExecute.Parameters.AddRange(aspParams)

				' Execute query
				Using adAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim dtVisaNetAuthorization As New clsDtVisaNetAuthorization()
					adAdapter.Fill(dtVisaNetAuthorization)
					Return dtVisaNetAuthorization
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: Error retrieving data from table """ & _
			 "VisaNetAuthorization" & """: " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Gets all rows from the "VisaNetAuthorization" table based on the
	''' specified parameters. Parameters names must match the column names.
	''' Multiple values ANDed together. A "like" comparison is done for
	''' String values. Results are sorted.
	''' </summary>
	''' <param name="strOrderBy">Column(s) to sort by.</param>
	''' <param name="scConnection">An open SqlConnection object.</param>
	''' <param name="stTransaction">
	''' An optional SqlTransaction object. Set to Nothing if not required.
	''' </param>
	''' <param name="aspParams">
	''' Array of SqlParameter objects containing the search criteria.
	''' </param>
	''' <returns>DataTable containing the requested rows.</returns>
	Friend Shared Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal stTransaction As SqlClient.SqlTransaction, _
	 ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
	 As clsDbVisaNetAuthorization.clsDtVisaNetAuthorization

		Dim lstFields As List(Of String)
		Dim sprParam As SqlClient.SqlParameter
		Dim strSQL As String

		Try

			lstFields = New List(Of String)

			' Build SQL SELECT statement
			strSQL = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

			' Add fields to WHERE clause
			For Each sprParam In aspParams
				If (Not sprParam.ParameterName.StartsWith("@")) Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprParam.ParameterName)
				' Same rule as GetDataTableLike: only String values use LIKE with caller-supplied
				' wildcards, and DBNull falls through to "=" and matches nothing.
				If (TypeOf sprParam.Value Is String) Then
					lstFields.Add("[" & sprParam.ParameterName.Trim("@"c) & "] LIKE " & sprParam.ParameterName)
				Else
					lstFields.Add("[" & sprParam.ParameterName.Trim("@"c) & "] = " & sprParam.ParameterName)
				End If
			Next
			' The WHERE clause is joined before the sort is appended below.
			If (lstFields.Count > 0) Then
				strSQL &= " WHERE " & Join(lstFields.ToArray(), " AND ")
			End If

			' Add sort
			strSQL &= " ORDER BY " & strOrderBy

			' Set up command object
			Using cmdToExecute As SqlClient.SqlCommand = _
			 New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

				' Same 15-second limit as the other queries in this class.
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.AddRange(aspParams)

				' Execute query
				Using adAdapter As New SqlClient.SqlDataAdapter(cmdToExecute)
					Dim dtVisaNetAuthorization As New clsDtVisaNetAuthorization()
					adAdapter.Fill(dtVisaNetAuthorization)
					Return dtVisaNetAuthorization
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			' A thread abort passes through unwrapped.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: Error retrieving data from table """ & _
			 "VisaNetAuthorization" & """: " & ex.Message, ex)

		End Try

	End Function

#End Region

End Class
