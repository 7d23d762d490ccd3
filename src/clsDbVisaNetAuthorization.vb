Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbVisaNetAuthorization

	''' <summary>
	''' Insert a new object into the VisaNetAuthorization table.
	''' </summary>
	''' <returns>The ID of the inserted entry</returns>
	Friend Shared Function Insert(ByVal intStoreID As Integer, ByVal strRequestRecordFormat As String, ByVal strRequestApplicationType As String, ByVal strRequestAcquirerBIN As String, ByVal strRequestMerchantNumber As String, ByVal strRequestStoreNumber As String, ByVal strRequestTerminalNumber As String, ByVal strRequestDeviceCode As String, ByVal strRequestIndustryCode As String, ByVal strRequestCurrencyCode As String, ByVal strRequestCountryCode As String, ByVal strRequestCityCode As String, ByVal strRequestLanguageIndicator As String, ByVal strRequestTimeZoneDifferential As String, ByVal strRequestMerchantCategoryCode As String, ByVal strRequestRequestedACI As String, ByVal strRequestTransactionSequenceNumber As String, ByVal strRequestAuthorizationTransactionCode As String, ByVal strRequestCardholderIdentificationCode As String, ByVal strRequestAccountDataSource As String, ByVal strRequestTrack1Data As String, ByVal strRequestTrack2Data As String, ByVal strRequestManualAccountData As String, ByVal strRequestManualExpirationDate As String, ByVal strRequestCardholderIdentificationData As String, ByVal strRequestReceivingInstitutionID As String, ByVal decRequestTransactionAmount As Decimal?, ByVal decRequestSecondaryAmount As Decimal?, ByVal strRequestMarketSpecificData As String, ByVal strRequestCardAcceptorData As String, ByVal strRequestReversalTranID As String, ByVal strRequestReversalData As String, ByVal strRequestPurchaseIdentifier As String, ByVal strRequestGroupIIIVersionNumber As String, ByVal strResponseRecordFormat As String, ByVal strResponseApplicationType As String, ByVal strResponseReturnedACI As String, ByVal strResponseStoreNumber As String, ByVal strResponseTerminalNumber As String, ByVal strResponseAuthorizationSourceCode As String, ByVal strResponseTransactionSequenceNumber As String, ByVal strResponseResponseCode As String, ByVal strResponseApprovalCode As String, ByVal dtResponseLocalTransactionDateTime As Date?, ByVal strResponseAuthorizationResponseText As String, ByVal strResponseAVSResultCode As String, ByVal strResponseRetrievalReferenceNumber As String, ByVal strResponseMarketSpecificDataID As String, ByVal strResponseTransactionID As String, ByVal strResponseValidationCode As String, ByVal intVisaNetBatchID As Integer?, ByVal intStatus As Integer?, ByVal strRequestSharingGroup As String, ByVal strResponseSharingGroup As String, ByVal strResponseSystemTraceAuditNumber As String, ByVal strResponseHostMessageIdentifier As String, ByVal strResponseTransactionStatusCode As String, ByVal strSettlementDate As String, ByVal decResponseApprovedAmount As Decimal?, ByVal strResponseCardLevel As String) As Integer
		' Each call opens its own connection and runs the insert and the identity query as two
		' separate commands on it, with no transaction around them. Any failure from opening,
		' inserting or reading the identity ends in the ApplicationException below.
		Try
			' The statement text is fixed, and every value reaches the server only through a named
			' parameter, so caller strings never become part of the SQL text itself.
			Dim strSQL As String
			' Set by the identity query inside the connection's Using block and returned only
			' after that block ends. If any step throws, control goes to the Catch and this
			' variable is never returned.
			Dim intResult As Integer
			' The column list and the VALUES list must stay in step, one column to one
			' placeholder in the same position. SqlClient binds each placeholder by its @
			' name, not by the order of the Parameters.Add calls, so every name used here
			' needs a matching Add below or the command fails.
			strSQL = "INSERT INTO [VisaNetAuthorization] ([StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel]) VALUES (@StoreID, @RequestRecordFormat, @RequestApplicationType, @RequestAcquirerBIN, @RequestMerchantNumber, @RequestStoreNumber, @RequestTerminalNumber, @RequestDeviceCode, @RequestIndustryCode, @RequestCurrencyCode, @RequestCountryCode, @RequestCityCode, @RequestLanguageIndicator, @RequestTimeZoneDifferential, @RequestMerchantCategoryCode, @RequestRequestedACI, @RequestTransactionSequenceNumber, @RequestAuthorizationTransactionCode, @RequestCardholderIdentificationCode, @RequestAccountDataSource, @RequestTrack1Data, @RequestTrack2Data, @RequestManualAccountData, @RequestManualExpirationDate, @RequestCardholderIdentificationData, @RequestReceivingInstitutionID, @RequestTransactionAmount, @RequestSecondaryAmount, @RequestMarketSpecificData, @RequestCardAcceptorData, @RequestReversalTranID, @RequestReversalData, @RequestPurchaseIdentifier, @RequestGroupIIIVersionNumber, @ResponseRecordFormat, @ResponseApplicationType, @ResponseReturnedACI, @ResponseStoreNumber, @ResponseTerminalNumber, @ResponseAuthorizationSourceCode, @ResponseTransactionSequenceNumber, @ResponseResponseCode, @ResponseApprovalCode, @ResponseLocalTransactionDateTime, @ResponseAuthorizationResponseText, @ResponseAVSResultCode, @ResponseRetrievalReferenceNumber, @ResponseMarketSpecificDataID, @ResponseTransactionID, @ResponseValidationCode, @VisaNetBatchID, @Status, @RequestSharingGroup, @ResponseSharingGroup, @ResponseSystemTraceAuditNumber, @ResponseHostMessageIdentifier, @ResponseTransactionStatusCode, @SettlementDate, @ResponseApprovedAmount, @ResponseCardLevel)"

			' The connection string is fetched from Settings on every call. The Using block
			' disposes the connection on every exit path, including an exception thrown part way
			' through the parameter setup or during either query.
			Using clsConnection As New SqlConnection(Settings.RmsConnectionString())
				' Opening must come before either command runs. An unreachable server or a bad
				' connection string throws here, and the Catch below wraps that like any other
				' failure.
				clsConnection.Open()
				' Disposing this command before the identity query leaves the connection open,
				' which the identity query needs.
				Using clsCommand As New SqlCommand(strSQL, clsConnection)
					' This timeout covers only the insert; the identity query sets its own.
					clsCommand.CommandTimeout = 15
					' StoreID is a plain Integer, so it is always sent and can never be stored
					' as null.
					clsCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					' Only Nothing becomes DBNull.Value. A parameter whose Value is Nothing
					' counts as not supplied and makes SQL Server reject the command. An empty
					' string is not Nothing, so it is stored as an empty (or space-padded)
					' value, not as null. No size is given, so it is taken from the length of
					' each value.
					If strRequestRecordFormat Is Nothing Then clsCommand.Parameters.Add("@RequestRecordFormat", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestRecordFormat", SqlDbType.NChar).Value = strRequestRecordFormat
					' On each of these lines, both branches call Parameters.Add with the same name
					' and the same type and differ only in Value. A change to a parameter's name
					' or SqlDbType must therefore be made in both branches, or the type sent will
					' depend on whether the value is null.
					If strRequestApplicationType Is Nothing Then clsCommand.Parameters.Add("@RequestApplicationType", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestApplicationType", SqlDbType.NChar).Value = strRequestApplicationType
					If strRequestAcquirerBIN Is Nothing Then clsCommand.Parameters.Add("@RequestAcquirerBIN", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestAcquirerBIN", SqlDbType.NChar).Value = strRequestAcquirerBIN
					' Merchant, store and terminal numbers are passed as strings, so a value such
					' as "0012" keeps its leading zeros instead of becoming the number 12.
					If strRequestMerchantNumber Is Nothing Then clsCommand.Parameters.Add("@RequestMerchantNumber", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestMerchantNumber", SqlDbType.NChar).Value = strRequestMerchantNumber
					If strRequestStoreNumber Is Nothing Then clsCommand.Parameters.Add("@RequestStoreNumber", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestStoreNumber", SqlDbType.NChar).Value = strRequestStoreNumber
					If strRequestTerminalNumber Is Nothing Then clsCommand.Parameters.Add("@RequestTerminalNumber", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestTerminalNumber", SqlDbType.NChar).Value = strRequestTerminalNumber
					If strRequestDeviceCode Is Nothing Then clsCommand.Parameters.Add("@RequestDeviceCode", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestDeviceCode", SqlDbType.NChar).Value = strRequestDeviceCode
					If strRequestIndustryCode Is Nothing Then clsCommand.Parameters.Add("@RequestIndustryCode", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestIndustryCode", SqlDbType.NChar).Value = strRequestIndustryCode
					' Currency, country and city codes are passed through untouched. Nothing in
					' this method checks their length or content, so whatever the caller built is
					' what gets stored.
					If strRequestCurrencyCode Is Nothing Then clsCommand.Parameters.Add("@RequestCurrencyCode", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestCurrencyCode", SqlDbType.NChar).Value = strRequestCurrencyCode
					If strRequestCountryCode Is Nothing Then clsCommand.Parameters.Add("@RequestCountryCode", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestCountryCode", SqlDbType.NChar).Value = strRequestCountryCode
					If strRequestCityCode Is Nothing Then clsCommand.Parameters.Add("@RequestCityCode", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestCityCode", SqlDbType.NChar).Value = strRequestCityCode
					If strRequestLanguageIndicator Is Nothing Then clsCommand.Parameters.Add("@RequestLanguageIndicator", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestLanguageIndicator", SqlDbType.NChar).Value = strRequestLanguageIndicator
					' The time zone differential stays text and is never converted to a number, so
					' a value such as "-05" is stored as exactly those three characters, sign
					' included.
					If strRequestTimeZoneDifferential Is Nothing Then clsCommand.Parameters.Add("@RequestTimeZoneDifferential", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestTimeZoneDifferential", SqlDbType.NChar).Value = strRequestTimeZoneDifferential
					If strRequestMerchantCategoryCode Is Nothing Then clsCommand.Parameters.Add("@RequestMerchantCategoryCode", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestMerchantCategoryCode", SqlDbType.NChar).Value = strRequestMerchantCategoryCode
					' The requested ACI is stored on the request side, and the returned ACI
					' further down goes to its own column. Nothing here checks that the two agree.
					If strRequestRequestedACI Is Nothing Then clsCommand.Parameters.Add("@RequestRequestedACI", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestRequestedACI", SqlDbType.NChar).Value = strRequestRequestedACI
					If strRequestTransactionSequenceNumber Is Nothing Then clsCommand.Parameters.Add("@RequestTransactionSequenceNumber", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestTransactionSequenceNumber", SqlDbType.NChar).Value = strRequestTransactionSequenceNumber
					If strRequestAuthorizationTransactionCode Is Nothing Then clsCommand.Parameters.Add("@RequestAuthorizationTransactionCode", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestAuthorizationTransactionCode", SqlDbType.NChar).Value = strRequestAuthorizationTransactionCode
					' The cardholder identification code here and the cardholder identification
					' data further down are separate parameters, each with its own Nothing test,
					' so either one can be null without the other.
					If strRequestCardholderIdentificationCode Is Nothing Then clsCommand.Parameters.Add("@RequestCardholderIdentificationCode", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestCardholderIdentificationCode", SqlDbType.NChar).Value = strRequestCardholderIdentificationCode
					' Where a column is fixed-width, a value shorter than the column, such as "1"
					' in a two-character column, reads back with a trailing space. Later
					' comparisons against these codes may need to trim it.
					If strRequestAccountDataSource Is Nothing Then clsCommand.Parameters.Add("@RequestAccountDataSource", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestAccountDataSource", SqlDbType.NChar).Value = strRequestAccountDataSource
					' These fields are sent as NVarChar rather than NChar, unlike the
					' fixed-code fields above; keep the type per field when adding new ones.
					If strRequestTrack1Data Is Nothing Then clsCommand.Parameters.Add("@RequestTrack1Data", SqlDbType.NVarChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestTrack1Data", SqlDbType.NVarChar).Value = strRequestTrack1Data
					' A value longer than its column makes SQL Server reject the whole insert with
					' a truncation error under the default SqlClient connection settings, rather
					' than storing a shortened value. That error then reaches the caller inside
					' the ApplicationException.
					If strRequestTrack2Data Is Nothing Then clsCommand.Parameters.Add("@RequestTrack2Data", SqlDbType.NVarChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestTrack2Data", SqlDbType.NVarChar).Value = strRequestTrack2Data
					' Manual account data and the two track fields are independent parameters. The
					' method does not require any one of them, so all three can be null in the
					' same row.
					If strRequestManualAccountData Is Nothing Then clsCommand.Parameters.Add("@RequestManualAccountData", SqlDbType.NVarChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestManualAccountData", SqlDbType.NVarChar).Value = strRequestManualAccountData
					' The manual expiration date is sent as NChar text, not as a date type, so no
					' date check happens here and a value in any format is stored as given.
					If strRequestManualExpirationDate Is Nothing Then clsCommand.Parameters.Add("@RequestManualExpirationDate", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestManualExpirationDate", SqlDbType.NChar).Value = strRequestManualExpirationDate
					If strRequestCardholderIdentificationData Is Nothing Then clsCommand.Parameters.Add("@RequestCardholderIdentificationData", SqlDbType.NVarChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestCardholderIdentificationData", SqlDbType.NVarChar).Value = strRequestCardholderIdentificationData
					If strRequestReceivingInstitutionID Is Nothing Then clsCommand.Parameters.Add("@RequestReceivingInstitutionID", SqlDbType.NVarChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestReceivingInstitutionID", SqlDbType.NVarChar).Value = strRequestReceivingInstitutionID
					' For a nullable Decimal, Is Nothing means the value is unset. Money keeps
					' four decimal places, and a value outside the money range makes the
					' insert fail.
					If decRequestTransactionAmount Is Nothing Then clsCommand.Parameters.Add("@RequestTransactionAmount", SqlDbType.Money).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestTransactionAmount", SqlDbType.Money).Value = decRequestTransactionAmount
					' Each amount is tested on its own, so a row can hold a request amount with a
					' null secondary amount or the reverse. The money type spans
					' -922,337,203,685,477.5808 to 922,337,203,685,477.5807.
					If decRequestSecondaryAmount Is Nothing Then clsCommand.Parameters.Add("@RequestSecondaryAmount", SqlDbType.Money).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestSecondaryAmount", SqlDbType.Money).Value = decRequestSecondaryAmount
					' Market-specific data and card acceptor data are sent without any trimming.
					' Spaces the caller leaves at either end of these strings are stored along
					' with the rest of the value.
					If strRequestMarketSpecificData Is Nothing Then clsCommand.Parameters.Add("@RequestMarketSpecificData", SqlDbType.NVarChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestMarketSpecificData", SqlDbType.NVarChar).Value = strRequestMarketSpecificData
					If strRequestCardAcceptorData Is Nothing Then clsCommand.Parameters.Add("@RequestCardAcceptorData", SqlDbType.NVarChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestCardAcceptorData", SqlDbType.NVarChar).Value = strRequestCardAcceptorData
					' Each reversal field has its own Nothing test, so the method does not require
					' the reversal ID and the reversal data to be set together. Passing Nothing
					' for both leaves both columns null.
					If strRequestReversalTranID Is Nothing Then clsCommand.Parameters.Add("@RequestReversalTranID", SqlDbType.NVarChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestReversalTranID", SqlDbType.NVarChar).Value = strRequestReversalTranID
					If strRequestReversalData Is Nothing Then clsCommand.Parameters.Add("@RequestReversalData", SqlDbType.NVarChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestReversalData", SqlDbType.NVarChar).Value = strRequestReversalData
					If strRequestPurchaseIdentifier Is Nothing Then clsCommand.Parameters.Add("@RequestPurchaseIdentifier", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestPurchaseIdentifier", SqlDbType.NChar).Value = strRequestPurchaseIdentifier
					If strRequestGroupIIIVersionNumber Is Nothing Then clsCommand.Parameters.Add("@RequestGroupIIIVersionNumber", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestGroupIIIVersionNumber", SqlDbType.NChar).Value = strRequestGroupIIIVersionNumber
					' Request and response values go into the same row in a single insert, so the
					' caller must already hold the response when it calls. This method only
					' inserts and never updates an existing row.
					If strResponseRecordFormat Is Nothing Then clsCommand.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = strResponseRecordFormat
					If strResponseApplicationType Is Nothing Then clsCommand.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = strResponseApplicationType
					If strResponseReturnedACI Is Nothing Then clsCommand.Parameters.Add("@ResponseReturnedACI", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseReturnedACI", SqlDbType.NChar).Value = strResponseReturnedACI
					' The response store number, terminal number and sequence number each go to
					' their own column, apart from the matching request values. Nothing here
					' checks them against those request values.
					If strResponseStoreNumber Is Nothing Then clsCommand.Parameters.Add("@ResponseStoreNumber", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseStoreNumber", SqlDbType.NChar).Value = strResponseStoreNumber
					If strResponseTerminalNumber Is Nothing Then clsCommand.Parameters.Add("@ResponseTerminalNumber", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseTerminalNumber", SqlDbType.NChar).Value = strResponseTerminalNumber
					If strResponseAuthorizationSourceCode Is Nothing Then clsCommand.Parameters.Add("@ResponseAuthorizationSourceCode", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseAuthorizationSourceCode", SqlDbType.NChar).Value = strResponseAuthorizationSourceCode
					If strResponseTransactionSequenceNumber Is Nothing Then clsCommand.Parameters.Add("@ResponseTransactionSequenceNumber", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseTransactionSequenceNumber", SqlDbType.NChar).Value = strResponseTransactionSequenceNumber
					If strResponseResponseCode Is Nothing Then clsCommand.Parameters.Add("@ResponseResponseCode", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseResponseCode", SqlDbType.NChar).Value = strResponseResponseCode
					' The response code and the approval code are stored exactly as sent. This
					' method never reads them to decide whether an authorization succeeded, so the
					' row is written the same way for any outcome.
					If strResponseApprovalCode Is Nothing Then clsCommand.Parameters.Add("@ResponseApprovalCode", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseApprovalCode", SqlDbType.NChar).Value = strResponseApprovalCode
					' SqlDbType.DateTime cannot hold values as early as Date.MinValue. A set
					' value outside its range fails the insert instead of being stored.
					If dtResponseLocalTransactionDateTime Is Nothing Then clsCommand.Parameters.Add("@ResponseLocalTransactionDateTime", SqlDbType.DateTime).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseLocalTransactionDateTime", SqlDbType.DateTime).Value = dtResponseLocalTransactionDateTime
					' The response text is sent as NChar like the short codes. If its column is
					' fixed-width, a short message reads back with trailing spaces up to the
					' column width.
					If strResponseAuthorizationResponseText Is Nothing Then clsCommand.Parameters.Add("@ResponseAuthorizationResponseText", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseAuthorizationResponseText", SqlDbType.NChar).Value = strResponseAuthorizationResponseText
					If strResponseAVSResultCode Is Nothing Then clsCommand.Parameters.Add("@ResponseAVSResultCode", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseAVSResultCode", SqlDbType.NChar).Value = strResponseAVSResultCode
					If strResponseRetrievalReferenceNumber Is Nothing Then clsCommand.Parameters.Add("@ResponseRetrievalReferenceNumber", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseRetrievalReferenceNumber", SqlDbType.NChar).Value = strResponseRetrievalReferenceNumber
					If strResponseMarketSpecificDataID Is Nothing Then clsCommand.Parameters.Add("@ResponseMarketSpecificDataID", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseMarketSpecificDataID", SqlDbType.NChar).Value = strResponseMarketSpecificDataID
					If strResponseTransactionID Is Nothing Then clsCommand.Parameters.Add("@ResponseTransactionID", SqlDbType.NVarChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseTransactionID", SqlDbType.NVarChar).Value = strResponseTransactionID
					If strResponseValidationCode Is Nothing Then clsCommand.Parameters.Add("@ResponseValidationCode", SqlDbType.NVarChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseValidationCode", SqlDbType.NVarChar).Value = strResponseValidationCode
					' An unset Integer? is stored as null; zero is a real value and is stored
					' as 0.
					If intVisaNetBatchID Is Nothing Then clsCommand.Parameters.Add("@VisaNetBatchID", SqlDbType.Int).Value = DBNull.Value Else clsCommand.Parameters.Add("@VisaNetBatchID", SqlDbType.Int).Value = intVisaNetBatchID
					' Status is stored as whatever integer the caller passes. This method places
					' no limit on its range and gives no meaning to any value.
					If intStatus Is Nothing Then clsCommand.Parameters.Add("@Status", SqlDbType.Int).Value = DBNull.Value Else clsCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
					' The request sharing group is sent as Unicode NVarChar, while the response
					' sharing group just below is sent as Char. Each side keeps its own type, so
					' copying a value from one to the other can change how its characters are
					' stored.
					If strRequestSharingGroup Is Nothing Then clsCommand.Parameters.Add("@RequestSharingGroup", SqlDbType.NVarChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@RequestSharingGroup", SqlDbType.NVarChar).Value = strRequestSharingGroup
					' These three are sent as non-Unicode Char. Characters outside the
					' database code page are not kept as sent.
					If strResponseSharingGroup Is Nothing Then clsCommand.Parameters.Add("@ResponseSharingGroup", SqlDbType.Char).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseSharingGroup", SqlDbType.Char).Value = strResponseSharingGroup
					If strResponseSystemTraceAuditNumber Is Nothing Then clsCommand.Parameters.Add("@ResponseSystemTraceAuditNumber", SqlDbType.Char).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseSystemTraceAuditNumber", SqlDbType.Char).Value = strResponseSystemTraceAuditNumber
					If strResponseHostMessageIdentifier Is Nothing Then clsCommand.Parameters.Add("@ResponseHostMessageIdentifier", SqlDbType.Char).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseHostMessageIdentifier", SqlDbType.Char).Value = strResponseHostMessageIdentifier
					clsCommand.Parameters.Add("@ResponseTransactionStatusCode", SqlDbType.NVarChar).Value = strResponseTransactionStatusCode
					' The settlement date is plain text sent as NVarChar and is not parsed or
					' checked as a date here. The response local transaction date and time, by
					' contrast, goes as a DateTime.
					If strSettlementDate Is Nothing Then clsCommand.Parameters.Add("@SettlementDate", SqlDbType.NVarChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@SettlementDate", SqlDbType.NVarChar).Value = strSettlementDate
					' The approved amount is stored apart from the request amount, and nothing
					' here compares the two. An approved 40.00 against a requested 50.00 is stored
					' as given.
					If decResponseApprovedAmount Is Nothing Then clsCommand.Parameters.Add("@ResponseApprovedAmount", SqlDbType.Money).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseApprovedAmount", SqlDbType.Money).Value = decResponseApprovedAmount
					' This last parameter matches the last column and the last placeholder in the
					' statement. A new column needs three matching edits: the column list, the
					' VALUES list and an Add call here.
					If strResponseCardLevel Is Nothing Then clsCommand.Parameters.Add("@ResponseCardLevel", SqlDbType.NChar).Value = DBNull.Value Else clsCommand.Parameters.Add("@ResponseCardLevel", SqlDbType.NChar).Value = strResponseCardLevel
					' The affected-row count is not checked; a failed insert surfaces only as
					' an exception.
					clsCommand.ExecuteNonQuery()
				End Using
				'Get the id of the record
				Using clsCommand As New SqlCommand("SELECT @@Identity", clsConnection)
					' @@Identity is scoped to the session. This query must run on the same
					' open connection as the insert, before it closes, or it will not see the
					' new row.
					clsCommand.CommandTimeout = 15
					' @@Identity comes back as a decimal, and CInt narrows it. An identity of
					' 2,147,483,648 overflows Integer and fails. If no identity was generated
					' in the session, the result is DBNull and the cast fails; both cases end
					' in the ApplicationException below.
					intResult = CInt(clsCommand.ExecuteScalar())
				End Using
				' Both commands have already been disposed by this point. End Using would close
				' the connection anyway, so this call only makes the close explicit before the
				' return.
				clsConnection.Close()
			End Using
			' The return sits outside the connection's Using block, so the connection is already
			' disposed when the identity value reaches the caller.
			Return intResult
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' This Catch must come before the general one, because Catch clauses are tried in
			' order. It rethrows the abort unchanged so it is not wrapped in the
			' ApplicationException. In .NET Framework the runtime also re-raises a
			' ThreadAbortException at the end of any Catch that handles it.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException. The message names the method
			' and table, then appends the underlying message, so a caller can tell a timeout
			' from a conversion or constraint error.
			Throw New ApplicationException("clsDbVisaNetAuthorization.Insert: Error inserting record to table ""VisaNetAuthorization"": " & ex.Message, ex)
		End Try
	End Function

End Class
