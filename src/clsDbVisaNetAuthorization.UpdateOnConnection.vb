' Writes changes to one row of the VisaNetAuthorization table, found by its ID, over a
' SqlConnection the caller supplies. The first Update overload rewrites every listed column from
' its arguments, turning Nothing strings and empty nullable values into SQL NULL. The second
' rewrites only the columns named by the SqlParameter objects it receives. Both run a single
' parameterized UPDATE with a 15-second timeout and leave opening and closing the connection to
' the caller. Any failure except a thread abort is rethrown as an ApplicationException whose
' message names the method and table and whose inner exception is the original error.
Partial Friend NotInheritable Class clsDbVisaNetAuthorization

	''' <summary>
	''' Update a specific record in the "VisaNetAuthorization" table.
	''' </summary>
	''' <param name="scConnection">SQL Connection.</param>
	''' <param name="intID">[ID] value which identifies which record to update.</param>
	''' <param name="intStoreID">[StoreID] value for updating.</param>
	''' <param name="strRequestRecordFormat">[RequestRecordFormat] value for updating.</param>
	''' <param name="strRequestApplicationType">[RequestApplicationType] value for updating.</param>
	''' <param name="strRequestAcquirerBIN">[RequestAcquirerBIN] value for updating.</param>
	''' <param name="strRequestMerchantNumber">[RequestMerchantNumber] value for updating.</param>
	''' <param name="strRequestStoreNumber">[RequestStoreNumber] value for updating.</param>
	''' <param name="strRequestTerminalNumber">[RequestTerminalNumber] value for updating.</param>
	''' <param name="strRequestDeviceCode">[RequestDeviceCode] value for updating.</param>
	''' <param name="strRequestIndustryCode">[RequestIndustryCode] value for updating.</param>
	''' <param name="strRequestCurrencyCode">[RequestCurrencyCode] value for updating.</param>
	''' <param name="strRequestCountryCode">[RequestCountryCode] value for updating.</param>
	''' <param name="strRequestCityCode">[RequestCityCode] value for updating.</param>
	''' <param name="strRequestLanguageIndicator">[RequestLanguageIndicator] value for updating.</param>
	''' <param name="strRequestTimeZoneDifferential">[RequestTimeZoneDifferential] value for updating.</param>
	''' <param name="strRequestMerchantCategoryCode">[RequestMerchantCategoryCode] value for updating.</param>
	''' <param name="strRequestRequestedACI">[RequestRequestedACI] value for updating.</param>
	''' <param name="strRequestTransactionSequenceNumber">[RequestTransactionSequenceNumber] value for updating.</param>
	''' <param name="strRequestAuthorizationTransactionCode">[RequestAuthorizationTransactionCode] value for updating.</param>
	''' <param name="strRequestCardholderIdentificationCode">[RequestCardholderIdentificationCode] value for updating.</param>
	''' <param name="strRequestAccountDataSource">[RequestAccountDataSource] value for updating.</param>
	''' <param name="strRequestTrack1Data">[RequestTrack1Data] value for updating.</param>
	''' <param name="strRequestTrack2Data">[RequestTrack2Data] value for updating.</param>
	''' <param name="strRequestManualAccountData">[RequestManualAccountData] value for updating.</param>
	''' <param name="strRequestManualExpirationDate">[RequestManualExpirationDate] value for updating.</param>
	''' <param name="strRequestCardholderIdentificationData">[RequestCardholderIdentificationData] value for updating.</param>
	''' <param name="strRequestReceivingInstitutionID">[RequestReceivingInstitutionID] value for updating.</param>
	''' <param name="decRequestTransactionAmount">[RequestTransactionAmount] value for updating.</param>
	''' <param name="decRequestSecondaryAmount">[RequestSecondaryAmount] value for updating.</param>
	''' <param name="strRequestMarketSpecificData">[RequestMarketSpecificData] value for updating.</param>
	''' <param name="strRequestCardAcceptorData">[RequestCardAcceptorData] value for updating.</param>
	''' <param name="strRequestReversalTranID">[RequestReversalTranID] value for updating.</param>
	''' <param name="strRequestReversalData">[RequestReversalData] value for updating.</param>
	''' <param name="strRequestPurchaseIdentifier">[RequestPurchaseIdentifier] value for updating.</param>
	''' <param name="strRequestGroupIIIVersionNumber">[RequestGroupIIIVersionNumber] value for updating.</param>
	''' <param name="strResponseRecordFormat">[ResponseRecordFormat] value for updating.</param>
	''' <param name="strResponseApplicationType">[ResponseApplicationType] value for updating.</param>
	''' <param name="strResponseReturnedACI">[ResponseReturnedACI] value for updating.</param>
	''' <param name="strResponseStoreNumber">[ResponseStoreNumber] value for updating.</param>
	''' <param name="strResponseTerminalNumber">[ResponseTerminalNumber] value for updating.</param>
	''' <param name="strResponseAuthorizationSourceCode">[ResponseAuthorizationSourceCode] value for updating.</param>
	''' <param name="strResponseTransactionSequenceNumber">[ResponseTransactionSequenceNumber] value for updating.</param>
	''' <param name="strResponseResponseCode">[ResponseResponseCode] value for updating.</param>
	''' <param name="strResponseApprovalCode">[ResponseApprovalCode] value for updating.</param>
	''' <param name="dtResponseLocalTransactionDateTime">[ResponseLocalTransactionDateTime] value for updating.</param>
	''' <param name="strResponseAuthorizationResponseText">[ResponseAuthorizationResponseText] value for updating.</param>
	''' <param name="strResponseAVSResultCode">[ResponseAVSResultCode] value for updating.</param>
	''' <param name="strResponseRetrievalReferenceNumber">[ResponseRetrievalReferenceNumber] value for updating.</param>
	''' <param name="strResponseMarketSpecificDataID">[ResponseMarketSpecificDataID] value for updating.</param>
	''' <param name="strResponseTransactionID">[ResponseTransactionID] value for updating.</param>
	''' <param name="strResponseValidationCode">[ResponseValidationCode] value for updating.</param>
	''' <param name="intVisaNetBatchID">[VisaNetBatchID] value for updating.</param>
	''' <param name="intStatus">[Status] value for updating.</param>
	''' <param name="strRequestSharingGroup">[RequestSharingGroup] value for updating.</param>
	''' <param name="strResponseSharingGroup">[ResponseSharingGroup] value for updating.</param>
	''' <param name="strResponseSystemTraceAuditNumber">[ResponseSystemTraceAuditNumber] value for updating.</param>
	''' <param name="strResponseHostMessageIdentifier">[ResponseHostMessageIdentifier] value for updating.</param>
	''' <param name="strResponseTransactionStatusCode">[ResponseTransactionStatusCode] value for updating.</param>
	''' <param name="strSettlementDate">[SettlementDate] value for updating.</param>
	''' <param name="decResponseApprovedAmount">[ResponseApprovedAmount] value for updating.</param>
	''' <param name="strResponseCardLevel">[ResponseCardLevel] value for updating.</param>
	Friend Overloads Shared Sub Update( _
	 ByVal scConnection As SqlClient.SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal strRequestRecordFormat As String, _
	 ByVal strRequestApplicationType As String, _
	 ByVal strRequestAcquirerBIN As String, _
	 ByVal strRequestMerchantNumber As String, _
	 ByVal strRequestStoreNumber As String, _
	 ByVal strRequestTerminalNumber As String, _
	 ByVal strRequestDeviceCode As String, _
	 ByVal strRequestIndustryCode As String, _
	 ByVal strRequestCurrencyCode As String, _
	 ByVal strRequestCountryCode As String, _
	 ByVal strRequestCityCode As String, _
	 ByVal strRequestLanguageIndicator As String, _
	 ByVal strRequestTimeZoneDifferential As String, _
	 ByVal strRequestMerchantCategoryCode As String, _
	 ByVal strRequestRequestedACI As String, _
	 ByVal strRequestTransactionSequenceNumber As String, _
	 ByVal strRequestAuthorizationTransactionCode As String, _
	 ByVal strRequestCardholderIdentificationCode As String, _
	 ByVal strRequestAccountDataSource As String, _
	 ByVal strRequestTrack1Data As String, _
	 ByVal strRequestTrack2Data As String, _
	 ByVal strRequestManualAccountData As String, _
	 ByVal strRequestManualExpirationDate As String, _
	 ByVal strRequestCardholderIdentificationData As String, _
	 ByVal strRequestReceivingInstitutionID As String, _
	 ByVal decRequestTransactionAmount As Decimal?, _
	 ByVal decRequestSecondaryAmount As Decimal?, _
	 ByVal strRequestMarketSpecificData As String, _
	 ByVal strRequestCardAcceptorData As String, _
	 ByVal strRequestReversalTranID As String, _
	 ByVal strRequestReversalData As String, _
	 ByVal strRequestPurchaseIdentifier As String, _
	 ByVal strRequestGroupIIIVersionNumber As String, _
	 ByVal strResponseRecordFormat As String, _
	 ByVal strResponseApplicationType As String, _
	 ByVal strResponseReturnedACI As String, _
	 ByVal strResponseStoreNumber As String, _
	 ByVal strResponseTerminalNumber As String, _
	 ByVal strResponseAuthorizationSourceCode As String, _
	 ByVal strResponseTransactionSequenceNumber As String, _
	 ByVal strResponseResponseCode As String, _
	 ByVal strResponseApprovalCode As String, _
	 ByVal dtResponseLocalTransactionDateTime As DateTime?, _
	 ByVal strResponseAuthorizationResponseText As String, _
	 ByVal strResponseAVSResultCode As String, _
	 ByVal strResponseRetrievalReferenceNumber As String, _
	 ByVal strResponseMarketSpecificDataID As String, _
	 ByVal strResponseTransactionID As String, _
	 ByVal strResponseValidationCode As String, _
	 ByVal intVisaNetBatchID As Integer?, _
	 ByVal intStatus As Integer?, _
	 ByVal strRequestSharingGroup As String, _
	 ByVal strResponseSharingGroup As String, _
	 ByVal strResponseSystemTraceAuditNumber As String, _
	 ByVal strResponseHostMessageIdentifier As String, _
	 ByVal strResponseTransactionStatusCode As String, _
	 ByVal strSettlementDate As String, _
	 ByVal decResponseApprovedAmount As Decimal?, _
	 ByVal strResponseCardLevel As String)
		' Building the statement, binding every value and executing all sit inside this Try. A bad
		' value, a closed connection or a server error therefore all surface through the same
		' wrapping Catch below.
		Try
			' Every column except ID is listed, so this overload overwrites the whole row: an
			' argument passed as Nothing sets its column to NULL rather than keeping the stored
			' value. Each @name here must match a parameter added below exactly, because SqlClient
			' binds by name, not by position. Adding a column means editing this text, the
			' parameter list and the signature together.
			Dim strSQL As String = "UPDATE [VisaNetAuthorization] SET [StoreID] = @StoreID, [RequestRecordFormat] = @RequestRecordFormat, [RequestApplicationType] = @RequestApplicationType, [RequestAcquirerBIN] = @RequestAcquirerBIN, [RequestMerchantNumber] = @RequestMerchantNumber, [RequestStoreNumber] = @RequestStoreNumber, [RequestTerminalNumber] = @RequestTerminalNumber, [RequestDeviceCode] = @RequestDeviceCode, [RequestIndustryCode] = @RequestIndustryCode, [RequestCurrencyCode] = @RequestCurrencyCode, [RequestCountryCode] = @RequestCountryCode, [RequestCityCode] = @RequestCityCode, [RequestLanguageIndicator] = @RequestLanguageIndicator, [RequestTimeZoneDifferential] = @RequestTimeZoneDifferential, [RequestMerchantCategoryCode] = @RequestMerchantCategoryCode, [RequestRequestedACI] = @RequestRequestedACI, [RequestTransactionSequenceNumber] = @RequestTransactionSequenceNumber, [RequestAuthorizationTransactionCode] = @RequestAuthorizationTransactionCode, [RequestCardholderIdentificationCode] = @RequestCardholderIdentificationCode, [RequestAccountDataSource] = @RequestAccountDataSource, [RequestTrack1Data] = @RequestTrack1Data, [RequestTrack2Data] = @RequestTrack2Data, [RequestManualAccountData] = @RequestManualAccountData, [RequestManualExpirationDate] = @RequestManualExpirationDate, [RequestCardholderIdentificationData] = @RequestCardholderIdentificationData, [RequestReceivingInstitutionID] = @RequestReceivingInstitutionID, [RequestTransactionAmount] = @RequestTransactionAmount, [RequestSecondaryAmount] = @RequestSecondaryAmount, [RequestMarketSpecificData] = @RequestMarketSpecificData, [RequestCardAcceptorData] = @RequestCardAcceptorData, [RequestReversalTranID] = @RequestReversalTranID, [RequestReversalData] = @RequestReversalData, [RequestPurchaseIdentifier] = @RequestPurchaseIdentifier, [RequestGroupIIIVersionNumber] = @RequestGroupIIIVersionNumber, [ResponseRecordFormat] = @ResponseRecordFormat, [ResponseApplicationType] = @ResponseApplicationType, [ResponseReturnedACI] = @ResponseReturnedACI, [ResponseStoreNumber] = @ResponseStoreNumber, [ResponseTerminalNumber] = @ResponseTerminalNumber, [ResponseAuthorizationSourceCode] = @ResponseAuthorizationSourceCode, [ResponseTransactionSequenceNumber] = @ResponseTransactionSequenceNumber, [ResponseResponseCode] = @ResponseResponseCode, [ResponseApprovalCode] = @ResponseApprovalCode, [ResponseLocalTransactionDateTime] = @ResponseLocalTransactionDateTime, [ResponseAuthorizationResponseText] = @ResponseAuthorizationResponseText, [ResponseAVSResultCode] = @ResponseAVSResultCode, [ResponseRetrievalReferenceNumber] = @ResponseRetrievalReferenceNumber, [ResponseMarketSpecificDataID] = @ResponseMarketSpecificDataID, [ResponseTransactionID] = @ResponseTransactionID, [ResponseValidationCode] = @ResponseValidationCode, [VisaNetBatchID] = @VisaNetBatchID, [Status] = @Status, [RequestSharingGroup] = @RequestSharingGroup, [ResponseSharingGroup] = @ResponseSharingGroup, [ResponseSystemTraceAuditNumber] = @ResponseSystemTraceAuditNumber, [ResponseHostMessageIdentifier] = @ResponseHostMessageIdentifier, [ResponseTransactionStatusCode] = @ResponseTransactionStatusCode, [SettlementDate] = @SettlementDate, [ResponseApprovedAmount] = @ResponseApprovedAmount, [ResponseCardLevel] = @ResponseCardLevel WHERE [ID] = @ID"
			' The Using block disposes the command on every exit, including exceptions. The
			' connection is neither opened nor disposed here, so it must already be open;
			' otherwise ExecuteNonQuery throws an InvalidOperationException, which the Catch
			' wraps.
			Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
				' Fifteen seconds is half the SqlCommand default of 30, so a statement blocked on
				' a lock ends this call sooner, with a timeout SqlException.
				cmdToExecute.CommandTimeout = 15
				' ID appears only in the WHERE clause: it selects the row and is never written. It
				' is added first, but because parameters bind by name, the order of the Add calls
				' has no effect on the statement.
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' StoreID is a plain Integer, so it always receives a value; this overload has no
				' path that writes NULL to this column.
				cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				' Each string parameter follows the same pattern. Nothing becomes DBNull.Value, so
				' the column is set to NULL, while any other string, including an empty one, is
				' written as given. No Size is set, so SqlClient takes the parameter length from
				' the value itself.
				If strRequestRecordFormat Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestRecordFormat", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestRecordFormat", SqlDbType.NChar).Value = strRequestRecordFormat
				End If
				If strRequestApplicationType Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestApplicationType", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestApplicationType", SqlDbType.NChar).Value = strRequestApplicationType
				End If
				If strRequestAcquirerBIN Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestAcquirerBIN", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestAcquirerBIN", SqlDbType.NChar).Value = strRequestAcquirerBIN
				End If
				If strRequestMerchantNumber Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestMerchantNumber", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestMerchantNumber", SqlDbType.NChar).Value = strRequestMerchantNumber
				End If
				If strRequestStoreNumber Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestStoreNumber", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestStoreNumber", SqlDbType.NChar).Value = strRequestStoreNumber
				End If
				If strRequestTerminalNumber Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestTerminalNumber", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestTerminalNumber", SqlDbType.NChar).Value = strRequestTerminalNumber
				End If
				If strRequestDeviceCode Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestDeviceCode", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestDeviceCode", SqlDbType.NChar).Value = strRequestDeviceCode
				End If
				If strRequestIndustryCode Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestIndustryCode", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestIndustryCode", SqlDbType.NChar).Value = strRequestIndustryCode
				End If
				If strRequestCurrencyCode Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestCurrencyCode", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestCurrencyCode", SqlDbType.NChar).Value = strRequestCurrencyCode
				End If
				If strRequestCountryCode Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestCountryCode", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestCountryCode", SqlDbType.NChar).Value = strRequestCountryCode
				End If
				If strRequestCityCode Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestCityCode", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestCityCode", SqlDbType.NChar).Value = strRequestCityCode
				End If
				If strRequestLanguageIndicator Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestLanguageIndicator", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestLanguageIndicator", SqlDbType.NChar).Value = strRequestLanguageIndicator
				End If
				If strRequestTimeZoneDifferential Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestTimeZoneDifferential", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestTimeZoneDifferential", SqlDbType.NChar).Value = strRequestTimeZoneDifferential
				End If
				If strRequestMerchantCategoryCode Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestMerchantCategoryCode", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestMerchantCategoryCode", SqlDbType.NChar).Value = strRequestMerchantCategoryCode
				End If
				If strRequestRequestedACI Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestRequestedACI", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestRequestedACI", SqlDbType.NChar).Value = strRequestRequestedACI
				End If
				If strRequestTransactionSequenceNumber Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestTransactionSequenceNumber", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestTransactionSequenceNumber", SqlDbType.NChar).Value = strRequestTransactionSequenceNumber
				End If
				If strRequestAuthorizationTransactionCode Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestAuthorizationTransactionCode", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestAuthorizationTransactionCode", SqlDbType.NChar).Value = strRequestAuthorizationTransactionCode
				End If
				If strRequestCardholderIdentificationCode Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestCardholderIdentificationCode", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestCardholderIdentificationCode", SqlDbType.NChar).Value = strRequestCardholderIdentificationCode
				End If
				If strRequestAccountDataSource Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestAccountDataSource", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestAccountDataSource", SqlDbType.NChar).Value = strRequestAccountDataSource
				End If
				' From here some fields are typed NVarChar instead of NChar. The SqlDbType is
				' chosen per parameter, so changing a column's type in the table means checking
				' its matching parameter here as well.
				If strRequestTrack1Data Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestTrack1Data", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestTrack1Data", SqlDbType.NVarChar).Value = strRequestTrack1Data
				End If
				If strRequestTrack2Data Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestTrack2Data", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestTrack2Data", SqlDbType.NVarChar).Value = strRequestTrack2Data
				End If
				If strRequestManualAccountData Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestManualAccountData", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestManualAccountData", SqlDbType.NVarChar).Value = strRequestManualAccountData
				End If
				If strRequestManualExpirationDate Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestManualExpirationDate", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestManualExpirationDate", SqlDbType.NChar).Value = strRequestManualExpirationDate
				End If
				If strRequestCardholderIdentificationData Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestCardholderIdentificationData", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestCardholderIdentificationData", SqlDbType.NVarChar).Value = strRequestCardholderIdentificationData
				End If
				If strRequestReceivingInstitutionID Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestReceivingInstitutionID", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestReceivingInstitutionID", SqlDbType.NVarChar).Value = strRequestReceivingInstitutionID
				End If
				' Nullable amounts are tested with HasValue instead of Is Nothing. An empty
				' Decimal? becomes NULL; otherwise the value goes out as Money. Money keeps four
				' decimal places, so 12.34567 is stored as 12.3457, and a value outside the Money
				' range fails at execution and is wrapped by the Catch.
				If Not decRequestTransactionAmount.HasValue Then
					cmdToExecute.Parameters.Add("@RequestTransactionAmount", SqlDbType.Money).Value = DBNull.Value
				Else
					' Assigning the Decimal? itself works because a nullable that has a value
					' boxes to its underlying Decimal.
					cmdToExecute.Parameters.Add("@RequestTransactionAmount", SqlDbType.Money).Value = decRequestTransactionAmount
				End If
				If Not decRequestSecondaryAmount.HasValue Then
					cmdToExecute.Parameters.Add("@RequestSecondaryAmount", SqlDbType.Money).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestSecondaryAmount", SqlDbType.Money).Value = decRequestSecondaryAmount
				End If
				If strRequestMarketSpecificData Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestMarketSpecificData", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestMarketSpecificData", SqlDbType.NVarChar).Value = strRequestMarketSpecificData
				End If
				If strRequestCardAcceptorData Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestCardAcceptorData", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestCardAcceptorData", SqlDbType.NVarChar).Value = strRequestCardAcceptorData
				End If
				If strRequestReversalTranID Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestReversalTranID", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestReversalTranID", SqlDbType.NVarChar).Value = strRequestReversalTranID
				End If
				If strRequestReversalData Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestReversalData", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestReversalData", SqlDbType.NVarChar).Value = strRequestReversalData
				End If
				If strRequestPurchaseIdentifier Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestPurchaseIdentifier", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestPurchaseIdentifier", SqlDbType.NChar).Value = strRequestPurchaseIdentifier
				End If
				If strRequestGroupIIIVersionNumber Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestGroupIIIVersionNumber", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestGroupIIIVersionNumber", SqlDbType.NChar).Value = strRequestGroupIIIVersionNumber
				End If
				' The response fields begin here and follow the same Nothing-to-NULL rule as the
				' request fields. A caller with no response data passes Nothing for each of them,
				' and those columns become NULL.
				If strResponseRecordFormat Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = strResponseRecordFormat
				End If
				If strResponseApplicationType Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = strResponseApplicationType
				End If
				If strResponseReturnedACI Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseReturnedACI", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseReturnedACI", SqlDbType.NChar).Value = strResponseReturnedACI
				End If
				If strResponseStoreNumber Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseStoreNumber", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseStoreNumber", SqlDbType.NChar).Value = strResponseStoreNumber
				End If
				If strResponseTerminalNumber Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseTerminalNumber", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseTerminalNumber", SqlDbType.NChar).Value = strResponseTerminalNumber
				End If
				If strResponseAuthorizationSourceCode Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseAuthorizationSourceCode", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseAuthorizationSourceCode", SqlDbType.NChar).Value = strResponseAuthorizationSourceCode
				End If
				If strResponseTransactionSequenceNumber Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseTransactionSequenceNumber", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseTransactionSequenceNumber", SqlDbType.NChar).Value = strResponseTransactionSequenceNumber
				End If
				If strResponseResponseCode Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseResponseCode", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseResponseCode", SqlDbType.NChar).Value = strResponseResponseCode
				End If
				If strResponseApprovalCode Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseApprovalCode", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseApprovalCode", SqlDbType.NChar).Value = strResponseApprovalCode
				End If
				' An empty DateTime? becomes NULL. A present value is sent as SqlDbType.DateTime,
				' whose range begins far later than DateTime.MinValue, so an unset default
				' DateTime wrapped in the nullable fails at execution instead of being stored.
				If Not dtResponseLocalTransactionDateTime.HasValue Then
					cmdToExecute.Parameters.Add("@ResponseLocalTransactionDateTime", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseLocalTransactionDateTime", SqlDbType.DateTime).Value = dtResponseLocalTransactionDateTime
				End If
				If strResponseAuthorizationResponseText Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseAuthorizationResponseText", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseAuthorizationResponseText", SqlDbType.NChar).Value = strResponseAuthorizationResponseText
				End If
				If strResponseAVSResultCode Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseAVSResultCode", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseAVSResultCode", SqlDbType.NChar).Value = strResponseAVSResultCode
				End If
				If strResponseRetrievalReferenceNumber Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseRetrievalReferenceNumber", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseRetrievalReferenceNumber", SqlDbType.NChar).Value = strResponseRetrievalReferenceNumber
				End If
				If strResponseMarketSpecificDataID Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseMarketSpecificDataID", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseMarketSpecificDataID", SqlDbType.NChar).Value = strResponseMarketSpecificDataID
				End If
				If strResponseTransactionID Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseTransactionID", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseTransactionID", SqlDbType.NVarChar).Value = strResponseTransactionID
				End If
				If strResponseValidationCode Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseValidationCode", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseValidationCode", SqlDbType.NVarChar).Value = strResponseValidationCode
				End If
				' The batch link and status are Integer?, so passing Nothing leaves the row
				' without a batch or status. Zero counts as a real value and is written as 0, not
				' NULL.
				If Not intVisaNetBatchID.HasValue Then
					cmdToExecute.Parameters.Add("@VisaNetBatchID", SqlDbType.Int).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@VisaNetBatchID", SqlDbType.Int).Value = intVisaNetBatchID
				End If
				If Not intStatus.HasValue Then
					cmdToExecute.Parameters.Add("@Status", SqlDbType.Int).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
				End If
				If strRequestSharingGroup Is Nothing Then
					cmdToExecute.Parameters.Add("@RequestSharingGroup", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@RequestSharingGroup", SqlDbType.NVarChar).Value = strRequestSharingGroup
				End If
				If strResponseSharingGroup Is Nothing Then
					' This parameter and the next two are typed Char, not NChar, so their values
					' travel as non-Unicode text rather than Unicode.
					cmdToExecute.Parameters.Add("@ResponseSharingGroup", SqlDbType.Char).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseSharingGroup", SqlDbType.Char).Value = strResponseSharingGroup
				End If
				If strResponseSystemTraceAuditNumber Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseSystemTraceAuditNumber", SqlDbType.Char).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseSystemTraceAuditNumber", SqlDbType.Char).Value = strResponseSystemTraceAuditNumber
				End If
				If strResponseHostMessageIdentifier Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseHostMessageIdentifier", SqlDbType.Char).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseHostMessageIdentifier", SqlDbType.Char).Value = strResponseHostMessageIdentifier
				End If
				cmdToExecute.Parameters.Add("@ResponseTransactionStatusCode", SqlDbType.NVarChar).Value = strResponseTransactionStatusCode
				' SettlementDate is bound as NVarChar text, not as a DateTime, so whatever string
				' the caller formats is written unchanged; Nothing gives NULL.
				If strSettlementDate Is Nothing Then
					cmdToExecute.Parameters.Add("@SettlementDate", SqlDbType.NVarChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@SettlementDate", SqlDbType.NVarChar).Value = strSettlementDate
				End If
				' The approved amount mirrors the request amounts: an empty Decimal? gives NULL,
				' and otherwise the value is sent as Money with four decimal places.
				If Not decResponseApprovedAmount.HasValue Then
					cmdToExecute.Parameters.Add("@ResponseApprovedAmount", SqlDbType.Money).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseApprovedAmount", SqlDbType.Money).Value = decResponseApprovedAmount
				End If
				If strResponseCardLevel Is Nothing Then
					cmdToExecute.Parameters.Add("@ResponseCardLevel", SqlDbType.NChar).Value = DBNull.Value
				Else
					cmdToExecute.Parameters.Add("@ResponseCardLevel", SqlDbType.NChar).Value = strResponseCardLevel
				End If
				' The affected-row count is discarded. An ID that matches no row therefore
				' completes without error and changes nothing, and callers cannot tell that case
				' apart from a successful update.
				cmdToExecute.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is rethrown as is, so it keeps its type instead of being turned into
			' an ApplicationException by the general handler below. This Catch must stay before
			' the Exception clause, because VB tries Catch clauses in order.
			Throw
		Catch ex As Exception
			' Every other failure is wrapped, whether SqlException, timeout,
			' InvalidOperationException or conversion error. The original stays as InnerException
			' and its message is appended after the fixed prefix naming the method and table.
			Throw New ApplicationException("clsDbVisaNetAuthorization.Update: Error updating record in table ""VisaNetAuthorization"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Partially update a specific record in the "VisaNetAuthorization" table.
	''' </summary>
	''' <param name="scConnection">SQL Connection.</param>
	''' <param name="intID">[ID] value which identifies which record to update.</param>
	''' <param name="aspParams">One or more SqlParameter objects to use for updating the record.</param>
	Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
		' This list collects one "[Column] = @Column" fragment per supplied parameter. Each column
		' name comes from its parameter name, so every parameter name must be '@' followed by an
		' existing column of the table.
		Dim aList As New System.Collections.Generic.List(Of String)
		' The name check below sits inside this Try, so its own ApplicationException is caught and
		' wrapped too. A parameter named Status yields "clsDbVisaNetAuthorization.Update: Error
		' updating record in table "VisaNetAuthorization": Parameter name missing leading '@'.
		' Parameter: Status".
		Try
			' Validation and SQL building finish before any command exists, so a bad name stops
			' the call before anything is sent to the server.
			For Each param As SqlClient.SqlParameter In aspParams
				If Not param.ParameterName.StartsWith("@") Then _
				 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
				' For example, @Status and @VisaNetBatchID give "[Status] = @Status" and
				' "[VisaNetBatchID] = @VisaNetBatchID". The trimmed name is placed into the
				' statement text verbatim, while the value still travels as a parameter. TrimStart
				' removes every leading '@', not just the first one.
				aList.Add("[" & param.ParameterName.TrimStart("@"c) & "] = " & param.ParameterName)
			Next
			' With the two example parameters this yields UPDATE [VisaNetAuthorization] SET
			' [Status] = @Status, [VisaNetBatchID] = @VisaNetBatchID WHERE [ID] = @ID, and columns
			' not named keep their stored values. An empty ParamArray leaves the SET list empty;
			' the server rejects that statement, and the resulting SqlException arrives wrapped.
			Dim strSQL As String = "UPDATE [VisaNetAuthorization] SET " & String.Join(", ", aList.ToArray) & " WHERE [ID] = @ID"
			Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
				' The timeout is the same 15 seconds as in the full overload.
				cmdToExecute.CommandTimeout = 15
				' The key parameter is added here, so callers supply only the columns to change.
				' This overload does no Nothing-to-NULL mapping, so where a caller wants NULL, its
				' parameter must already hold DBNull.Value.
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' AddRange puts the caller's own SqlParameter objects into this command's
				' collection. SqlClient refuses an instance that already belongs to another
				' command's collection, so each call needs fresh parameter objects.
				cmdToExecute.Parameters.AddRange(aspParams)
				' As in the full overload, the row count is ignored, so an ID that matches no row
				' changes nothing and raises no error.
				cmdToExecute.ExecuteNonQuery()
			End Using
		Catch ex As System.Threading.ThreadAbortException
			' The thread abort is rethrown unchanged, keeping its type, exactly as in the full
			' overload.
			Throw
		Catch ex As Exception
			' The message prefix is identical to the full overload's, so the text alone does not
			' show which overload failed; the stack trace of this exception does.
			Throw New ApplicationException("clsDbVisaNetAuthorization.Update: Error updating record in table ""VisaNetAuthorization"": " & ex.Message, ex)
		End Try
	End Sub

End Class
