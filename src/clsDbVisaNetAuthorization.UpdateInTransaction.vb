' Writes changes to one row of the VisaNetAuthorization table, found by its ID, through two Update
' overloads that share the same connection, transaction, timeout and error-wrapping pattern. The
' first overload rewrites every column in its fixed SET list in one UPDATE, turning each Nothing
' string or empty Nullable into SQL NULL. The caller therefore has to supply the full row,
' including values it does not mean to change. The second overload builds its SET list from the
' parameters the caller passes, so only those columns change. Both need an open connection, and
' when that connection has a pending transaction the caller must pass that transaction in.
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbVisaNetAuthorization

    ''' --------------------------------------------------------
    ''' <summary>
    ''' Updates a record in the "VisaNetAuthorization" table.
    ''' </summary>
    ''' <param name="scConnection">A connection to use.</param>
    ''' <param name="stTransaction">The transaction this command is running under, or Nothing if none.</param>
    ''' <param name="intID">Original value for the record's "ID" field, to locate the record to update.</param>
    ''' --------------------------------------------------------
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal strRequestRecordFormat As String, ByVal strRequestApplicationType As String, ByVal strRequestAcquirerBIN As String, ByVal strRequestMerchantNumber As String, ByVal strRequestStoreNumber As String, ByVal strRequestTerminalNumber As String, ByVal strRequestDeviceCode As String, ByVal strRequestIndustryCode As String, ByVal strRequestCurrencyCode As String, ByVal strRequestCountryCode As String, ByVal strRequestCityCode As String, ByVal strRequestLanguageIndicator As String, ByVal strRequestTimeZoneDifferential As String, ByVal strRequestMerchantCategoryCode As String, ByVal strRequestRequestedACI As String, ByVal strRequestTransactionSequenceNumber As String, ByVal strRequestAuthorizationTransactionCode As String, ByVal strRequestCardholderIdentificationCode As String, ByVal strRequestAccountDataSource As String, ByVal strRequestTrack1Data As String, ByVal strRequestTrack2Data As String, ByVal strRequestManualAccountData As String, ByVal strRequestManualExpirationDate As String, ByVal strRequestCardholderIdentificationData As String, ByVal strRequestReceivingInstitutionID As String, ByVal decRequestTransactionAmount As Nullable(Of Decimal), ByVal decRequestSecondaryAmount As Nullable(Of Decimal), ByVal strRequestMarketSpecificData As String, ByVal strRequestCardAcceptorData As String, ByVal strRequestReversalTranID As String, ByVal strRequestReversalData As String, ByVal strRequestPurchaseIdentifier As String, ByVal strRequestGroupIIIVersionNumber As String, ByVal strResponseRecordFormat As String, ByVal strResponseApplicationType As String, ByVal strResponseReturnedACI As String, ByVal strResponseStoreNumber As String, ByVal strResponseTerminalNumber As String, ByVal strResponseAuthorizationSourceCode As String, ByVal strResponseTransactionSequenceNumber As String, ByVal strResponseResponseCode As String, ByVal strResponseApprovalCode As String, ByVal dtResponseLocalTransactionDateTime As Nullable(Of DateTime), ByVal strResponseAuthorizationResponseText As String, ByVal strResponseAVSResultCode As String, ByVal strResponseRetrievalReferenceNumber As String, ByVal strResponseMarketSpecificDataID As String, ByVal strResponseTransactionID As String, ByVal strResponseValidationCode As String, ByVal intVisaNetBatchID As Nullable(Of Integer), ByVal intStatus As Nullable(Of Integer), ByVal strRequestSharingGroup As String, ByVal strResponseSharingGroup As String, ByVal strResponseSystemTraceAuditNumber As String, ByVal strResponseHostMessageIdentifier As String, ByVal strResponseTransactionStatusCode As String, ByVal strSettlementDate As String, ByVal decResponseApprovedAmount As Nullable(Of Decimal), ByVal strResponseCardLevel As String)

        ' Initialise.
        Const strSQL As String = "UPDATE [VisaNetAuthorization] " & _
                    "SET [StoreID] = @StoreID, " & _
                    "[RequestRecordFormat] = @RequestRecordFormat, " & _
                    "[RequestApplicationType] = @RequestApplicationType, " & _
                    "[RequestAcquirerBIN] = @RequestAcquirerBIN, " & _
                    "[RequestMerchantNumber] = @RequestMerchantNumber, " & _
                    "[RequestStoreNumber] = @RequestStoreNumber, " & _
                    "[RequestTerminalNumber] = @RequestTerminalNumber, " & _
                    "[RequestDeviceCode] = @RequestDeviceCode, " & _
                    "[RequestIndustryCode] = @RequestIndustryCode, " & _
                    "[RequestCurrencyCode] = @RequestCurrencyCode, " & _
                    "[RequestCountryCode] = @RequestCountryCode, " & _
                    "[RequestCityCode] = @RequestCityCode, " & _
                    "[RequestLanguageIndicator] = @RequestLanguageIndicator, " & _
                    "[RequestTimeZoneDifferential] = @RequestTimeZoneDifferential, " & _
                    "[RequestMerchantCategoryCode] = @RequestMerchantCategoryCode, " & _
                    "[RequestRequestedACI] = @RequestRequestedACI, " & _
                    "[RequestTransactionSequenceNumber] = @RequestTransactionSequenceNumber, " & _
                    "[RequestAuthorizationTransactionCode] = @RequestAuthorizationTransactionCode, " & _
                    "[RequestCardholderIdentificationCode] = @RequestCardholderIdentificationCode, " & _
                    "[RequestAccountDataSource] = @RequestAccountDataSource, " & _
                    "[RequestTrack1Data] = @RequestTrack1Data, " & _
                    "[RequestTrack2Data] = @RequestTrack2Data, " & _
                    "[RequestManualAccountData] = @RequestManualAccountData, " & _
                    "[RequestManualExpirationDate] = @RequestManualExpirationDate, " & _
                    "[RequestCardholderIdentificationData] = @RequestCardholderIdentificationData, " & _
                    "[RequestReceivingInstitutionID] = @RequestReceivingInstitutionID, " & _
                    "[RequestTransactionAmount] = @RequestTransactionAmount, " & _
                    "[RequestSecondaryAmount] = @RequestSecondaryAmount, " & _
                    "[RequestMarketSpecificData] = @RequestMarketSpecificData, " & _
                    "[RequestCardAcceptorData] = @RequestCardAcceptorData, " & _
                    "[RequestReversalTranID] = @RequestReversalTranID, " & _
                    "[RequestReversalData] = @RequestReversalData, " & _
                    "[RequestPurchaseIdentifier] = @RequestPurchaseIdentifier, " & _
                    "[RequestGroupIIIVersionNumber] = @RequestGroupIIIVersionNumber, " & _
                    "[ResponseRecordFormat] = @ResponseRecordFormat, " & _
                    "[ResponseApplicationType] = @ResponseApplicationType, " & _
                    "[ResponseReturnedACI] = @ResponseReturnedACI, " & _
                    "[ResponseStoreNumber] = @ResponseStoreNumber, " & _
                    "[ResponseTerminalNumber] = @ResponseTerminalNumber, " & _
                    "[ResponseAuthorizationSourceCode] = @ResponseAuthorizationSourceCode, " & _
                    "[ResponseTransactionSequenceNumber] = @ResponseTransactionSequenceNumber, " & _
                    "[ResponseResponseCode] = @ResponseResponseCode, " & _
                    "[ResponseApprovalCode] = @ResponseApprovalCode, " & _
                    "[ResponseLocalTransactionDateTime] = @ResponseLocalTransactionDateTime, " & _
                    "[ResponseAuthorizationResponseText] = @ResponseAuthorizationResponseText, " & _
                    "[ResponseAVSResultCode] = @ResponseAVSResultCode, " & _
                    "[ResponseRetrievalReferenceNumber] = @ResponseRetrievalReferenceNumber, " & _
                    "[ResponseMarketSpecificDataID] = @ResponseMarketSpecificDataID, " & _
                    "[ResponseTransactionID] = @ResponseTransactionID, " & _
                    "[ResponseValidationCode] = @ResponseValidationCode, " & _
                    "[VisaNetBatchID] = @VisaNetBatchID, " & _
                    "[Status] = @Status, " & _
                    "[RequestSharingGroup] = @RequestSharingGroup, " & _
                    "[ResponseSharingGroup] = @ResponseSharingGroup, " & _
                    "[ResponseSystemTraceAuditNumber] = @ResponseSystemTraceAuditNumber, " & _
                    "[ResponseHostMessageIdentifier] = @ResponseHostMessageIdentifier, " & _
                    "[ResponseTransactionStatusCode] = @ResponseTransactionStatusCode, " & _
                    "[SettlementDate] = @SettlementDate, " & _
                    "[ResponseApprovedAmount] = @ResponseApprovedAmount, " & _
                    "[ResponseCardLevel] = @ResponseCardLevel " & _
                    "WHERE [ID] = @ID"

        ' Everything from creating the command to running it sits inside this Try. A failure at
        ' any step, including a closed connection or a transaction mismatch, reaches the caller
        ' through the Catch blocks at the end rather than as a raw SqlClient exception.
        Try
            ' Create a command.
            Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Set the timeout.
                sqlCmd.CommandTimeout = 15

                ' Add parameters.
                sqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' StoreID is a plain Integer, so unlike the Nullable arguments further down it has
                ' no NULL path and is written on every call; passing 0 stores 0. The @ID parameter
                ' above is used only in the WHERE clause, so the row's ID itself is never changed.
                sqlCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                ' Each optional string follows the same rule: Nothing becomes SQL NULL, while an
                ' empty string is not Nothing and is stored as an empty value. A caller that wants
                ' to clear a column must pass Nothing rather than an empty string.
                If strRequestRecordFormat Is Nothing Then
                    ' DBNull.Value is needed here because a parameter whose Value is Nothing
                    ' counts as not supplied. The command would then fail with a missing-parameter
                    ' error instead of writing NULL.
                    sqlCmd.Parameters.Add("@RequestRecordFormat", SqlDbType.NChar).Value = DBNull.Value
                Else
                    ' No Size is set, so SqlClient sizes the parameter from the string's own
                    ' length. Any length limit of the column is enforced by the server, not here.
                    sqlCmd.Parameters.Add("@RequestRecordFormat", SqlDbType.NChar).Value = strRequestRecordFormat
                End If
                ' Parameters are matched to the SQL text by name, not by position, so the order of
                ' these Add calls need not follow the order of the SET list. What matters is that
                ' every @name in strSQL gets exactly one parameter.
                If strRequestApplicationType Is Nothing Then
                    ' Add returns the new SqlParameter, so setting Value on the same line creates
                    ' and fills each parameter in one step. Both branches add the same name, so
                    ' exactly one parameter per name exists whichever branch runs.
                    sqlCmd.Parameters.Add("@RequestApplicationType", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestApplicationType", SqlDbType.NChar).Value = strRequestApplicationType
                End If
                If strRequestAcquirerBIN Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestAcquirerBIN", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestAcquirerBIN", SqlDbType.NChar).Value = strRequestAcquirerBIN
                End If
                If strRequestMerchantNumber Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestMerchantNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestMerchantNumber", SqlDbType.NChar).Value = strRequestMerchantNumber
                End If
                If strRequestStoreNumber Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestStoreNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestStoreNumber", SqlDbType.NChar).Value = strRequestStoreNumber
                End If
                If strRequestTerminalNumber Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestTerminalNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestTerminalNumber", SqlDbType.NChar).Value = strRequestTerminalNumber
                End If
                If strRequestDeviceCode Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestDeviceCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestDeviceCode", SqlDbType.NChar).Value = strRequestDeviceCode
                End If
                If strRequestIndustryCode Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestIndustryCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestIndustryCode", SqlDbType.NChar).Value = strRequestIndustryCode
                End If
                ' Currency and country codes are passed as text exactly as given. No padding,
                ' trimming or lookup is done here, so a code with stray spaces is stored with
                ' them.
                If strRequestCurrencyCode Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestCurrencyCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestCurrencyCode", SqlDbType.NChar).Value = strRequestCurrencyCode
                End If
                If strRequestCountryCode Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestCountryCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestCountryCode", SqlDbType.NChar).Value = strRequestCountryCode
                End If
                If strRequestCityCode Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestCityCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestCityCode", SqlDbType.NChar).Value = strRequestCityCode
                End If
                If strRequestLanguageIndicator Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestLanguageIndicator", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestLanguageIndicator", SqlDbType.NChar).Value = strRequestLanguageIndicator
                End If
                If strRequestTimeZoneDifferential Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestTimeZoneDifferential", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestTimeZoneDifferential", SqlDbType.NChar).Value = strRequestTimeZoneDifferential
                End If
                If strRequestMerchantCategoryCode Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestMerchantCategoryCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestMerchantCategoryCode", SqlDbType.NChar).Value = strRequestMerchantCategoryCode
                End If
                ' The requested ACI is stored alongside the returned ACI further down; this method
                ' writes both independently and does not compare them.
                If strRequestRequestedACI Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestRequestedACI", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestRequestedACI", SqlDbType.NChar).Value = strRequestRequestedACI
                End If
                ' Sequence numbers travel as text, so any leading zeros the caller includes are
                ' kept exactly as given.
                If strRequestTransactionSequenceNumber Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestTransactionSequenceNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestTransactionSequenceNumber", SqlDbType.NChar).Value = strRequestTransactionSequenceNumber
                End If
                If strRequestAuthorizationTransactionCode Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestAuthorizationTransactionCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestAuthorizationTransactionCode", SqlDbType.NChar).Value = strRequestAuthorizationTransactionCode
                End If
                If strRequestCardholderIdentificationCode Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestCardholderIdentificationCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestCardholderIdentificationCode", SqlDbType.NChar).Value = strRequestCardholderIdentificationCode
                End If
                If strRequestAccountDataSource Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestAccountDataSource", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestAccountDataSource", SqlDbType.NChar).Value = strRequestAccountDataSource
                End If
                ' Track data and several later fields use NVarChar instead of NChar. Each
                ' SqlDbType in this method is chosen per column, so changing a column's type in
                ' the table means changing the matching Add call here.
                If strRequestTrack1Data Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestTrack1Data", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestTrack1Data", SqlDbType.NVarChar).Value = strRequestTrack1Data
                End If
                If strRequestTrack2Data Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestTrack2Data", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestTrack2Data", SqlDbType.NVarChar).Value = strRequestTrack2Data
                End If
                If strRequestManualAccountData Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestManualAccountData", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestManualAccountData", SqlDbType.NVarChar).Value = strRequestManualAccountData
                End If
                ' The expiry date is passed as fixed-length text, not as a date, so its format is
                ' whatever the caller supplies. No parsing or validation happens in this method.
                If strRequestManualExpirationDate Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestManualExpirationDate", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestManualExpirationDate", SqlDbType.NChar).Value = strRequestManualExpirationDate
                End If
                If strRequestCardholderIdentificationData Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestCardholderIdentificationData", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestCardholderIdentificationData", SqlDbType.NVarChar).Value = strRequestCardholderIdentificationData
                End If
                If strRequestReceivingInstitutionID Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestReceivingInstitutionID", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestReceivingInstitutionID", SqlDbType.NVarChar).Value = strRequestReceivingInstitutionID
                End If
                ' Nullable numbers use HasValue instead of a Nothing check. No value becomes SQL
                ' NULL, while zero is a real value and is stored as 0.
                If decRequestTransactionAmount.HasValue = False Then
                    sqlCmd.Parameters.Add("@RequestTransactionAmount", SqlDbType.Money).Value = DBNull.Value
                Else
                    ' Assigning the Nullable itself boxes its underlying Decimal, so the parameter
                    ' receives an ordinary Decimal. The Money type holds four decimal places, so
                    ' an amount such as 12.34567 is not stored with all its digits.
                    sqlCmd.Parameters.Add("@RequestTransactionAmount", SqlDbType.Money).Value = decRequestTransactionAmount
                End If
                ' The secondary amount is independent of the transaction amount; either may be
                ' NULL while the other has a value.
                If decRequestSecondaryAmount.HasValue = False Then
                    sqlCmd.Parameters.Add("@RequestSecondaryAmount", SqlDbType.Money).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestSecondaryAmount", SqlDbType.Money).Value = decRequestSecondaryAmount
                End If
                If strRequestMarketSpecificData Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestMarketSpecificData", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestMarketSpecificData", SqlDbType.NVarChar).Value = strRequestMarketSpecificData
                End If
                If strRequestCardAcceptorData Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestCardAcceptorData", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestCardAcceptorData", SqlDbType.NVarChar).Value = strRequestCardAcceptorData
                End If
                If strRequestReversalTranID Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestReversalTranID", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestReversalTranID", SqlDbType.NVarChar).Value = strRequestReversalTranID
                End If
                ' Reversal fields are written on every call like all the others. A normal update
                ' that passes Nothing for them therefore clears any reversal details already
                ' stored.
                If strRequestReversalData Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestReversalData", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestReversalData", SqlDbType.NVarChar).Value = strRequestReversalData
                End If
                If strRequestPurchaseIdentifier Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestPurchaseIdentifier", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestPurchaseIdentifier", SqlDbType.NChar).Value = strRequestPurchaseIdentifier
                End If
                If strRequestGroupIIIVersionNumber Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestGroupIIIVersionNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestGroupIIIVersionNumber", SqlDbType.NChar).Value = strRequestGroupIIIVersionNumber
                End If
                ' Response columns follow the same null rules as the request columns. An update
                ' made before a response exists must pass Nothing for all of them, and each
                ' request value is rewritten alongside them.
                If strResponseRecordFormat Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = strResponseRecordFormat
                End If
                If strResponseApplicationType Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = strResponseApplicationType
                End If
                If strResponseReturnedACI Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseReturnedACI", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseReturnedACI", SqlDbType.NChar).Value = strResponseReturnedACI
                End If
                If strResponseStoreNumber Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseStoreNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseStoreNumber", SqlDbType.NChar).Value = strResponseStoreNumber
                End If
                If strResponseTerminalNumber Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseTerminalNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseTerminalNumber", SqlDbType.NChar).Value = strResponseTerminalNumber
                End If
                If strResponseAuthorizationSourceCode Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseAuthorizationSourceCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseAuthorizationSourceCode", SqlDbType.NChar).Value = strResponseAuthorizationSourceCode
                End If
                If strResponseTransactionSequenceNumber Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseTransactionSequenceNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseTransactionSequenceNumber", SqlDbType.NChar).Value = strResponseTransactionSequenceNumber
                End If
                ' The response code is stored as given; this method does not decide approval or
                ' decline from it.
                If strResponseResponseCode Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseResponseCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseResponseCode", SqlDbType.NChar).Value = strResponseResponseCode
                End If
                If strResponseApprovalCode Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseApprovalCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseApprovalCode", SqlDbType.NChar).Value = strResponseApprovalCode
                End If
                ' The DateTime parameter maps to SQL datetime, whose range starts much later than
                ' DateTime.MinValue. An unset DateTime passed as a value, rather than as an empty
                ' Nullable, fails on execution and surfaces as the wrapped ApplicationException.
                If dtResponseLocalTransactionDateTime.HasValue = False Then
                    sqlCmd.Parameters.Add("@ResponseLocalTransactionDateTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseLocalTransactionDateTime", SqlDbType.DateTime).Value = dtResponseLocalTransactionDateTime
                End If
                If strResponseAuthorizationResponseText Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseAuthorizationResponseText", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseAuthorizationResponseText", SqlDbType.NChar).Value = strResponseAuthorizationResponseText
                End If
                If strResponseAVSResultCode Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseAVSResultCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseAVSResultCode", SqlDbType.NChar).Value = strResponseAVSResultCode
                End If
                If strResponseRetrievalReferenceNumber Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseRetrievalReferenceNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseRetrievalReferenceNumber", SqlDbType.NChar).Value = strResponseRetrievalReferenceNumber
                End If
                If strResponseMarketSpecificDataID Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseMarketSpecificDataID", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseMarketSpecificDataID", SqlDbType.NChar).Value = strResponseMarketSpecificDataID
                End If
                If strResponseTransactionID Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseTransactionID", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseTransactionID", SqlDbType.NVarChar).Value = strResponseTransactionID
                End If
                If strResponseValidationCode Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseValidationCode", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseValidationCode", SqlDbType.NVarChar).Value = strResponseValidationCode
                End If
                ' An empty Nullable here writes NULL into VisaNetBatchID, so a full update made
                ' without a batch number clears any batch link the row already had.
                If intVisaNetBatchID.HasValue = False Then
                    sqlCmd.Parameters.Add("@VisaNetBatchID", SqlDbType.Int).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@VisaNetBatchID", SqlDbType.Int).Value = intVisaNetBatchID
                End If
                ' Status is also optional. Nothing in this method checks which integers are
                ' allowed, so any range rule lives in the database or in the callers.
                If intStatus.HasValue = False Then
                    sqlCmd.Parameters.Add("@Status", SqlDbType.Int).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                End If
                ' RequestSharingGroup is NVarChar while its response counterpart below is Char, so
                ' the two do not share a parameter type even though they look paired.
                If strRequestSharingGroup Is Nothing Then
                    sqlCmd.Parameters.Add("@RequestSharingGroup", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@RequestSharingGroup", SqlDbType.NVarChar).Value = strRequestSharingGroup
                End If
                ' ResponseSharingGroup, the trace audit number and the host message identifier use
                ' Char, not NChar. They go to the server as non-Unicode text converted with the
                ' database's code page, so characters outside it may be changed.
                If strResponseSharingGroup Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseSharingGroup", SqlDbType.Char).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseSharingGroup", SqlDbType.Char).Value = strResponseSharingGroup
                End If
                If strResponseSystemTraceAuditNumber Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseSystemTraceAuditNumber", SqlDbType.Char).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseSystemTraceAuditNumber", SqlDbType.Char).Value = strResponseSystemTraceAuditNumber
                End If
                If strResponseHostMessageIdentifier Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseHostMessageIdentifier", SqlDbType.Char).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseHostMessageIdentifier", SqlDbType.Char).Value = strResponseHostMessageIdentifier
                End If
                If strResponseTransactionStatusCode Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseTransactionStatusCode", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseTransactionStatusCode", SqlDbType.NVarChar).Value = strResponseTransactionStatusCode
                End If
                ' SettlementDate is carried as NVarChar text rather than a date, so no date
                ' conversion or range check happens on its way to the table.
                If strSettlementDate Is Nothing Then
                    sqlCmd.Parameters.Add("@SettlementDate", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@SettlementDate", SqlDbType.NVarChar).Value = strSettlementDate
                End If
                ' The approved amount follows the same Money and NULL handling as the request
                ' amounts above.
                If decResponseApprovedAmount.HasValue = False Then
                    sqlCmd.Parameters.Add("@ResponseApprovedAmount", SqlDbType.Money).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseApprovedAmount", SqlDbType.Money).Value = decResponseApprovedAmount
                End If
                ' After this last parameter the command runs. ExecuteNonQuery returns the number
                ' of affected rows, but the result is discarded, so an intID that matches no row
                ' completes without error and changes nothing.
                If strResponseCardLevel Is Nothing Then
                    sqlCmd.Parameters.Add("@ResponseCardLevel", SqlDbType.NChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ResponseCardLevel", SqlDbType.NChar).Value = strResponseCardLevel
                End If

                ' Run the query.
                sqlCmd.ExecuteNonQuery()
            End Using
        Catch ex As ThreadAbortException
            ' ThreadAbortException is rethrown unchanged so the general handler below does not
            ' wrap it, keeping its type intact for callers. The runtime would raise it again at
            ' the end of any handler anyway.
            Throw
        Catch ex As Exception
            ' Every other failure, whether a SqlException, a timeout after the 15 seconds set
            ' above or a connection problem, becomes one ApplicationException. Its message carries
            ' the original text, and its InnerException holds the original exception for callers
            ' that need details such as SQL error numbers.
            Throw New ApplicationException("clsDbVisaNetAuthorization.Update: Error updating record in table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try

    End Sub

    ''' --------------------------------------------------------
    ''' <summary>
    ''' Updates a record in the "VisaNetAuthorization" table.
    ''' </summary>
    ''' <param name="scConnection">A connection to use.</param>
    ''' <param name="stTransaction">The transaction this command is running under, or Nothing if none.</param>
    ''' <param name="intID">Original value for the record's "ID" field, to locate the record to update.</param>
    ''' --------------------------------------------------------
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams As SqlParameter())

        ' Initialise.
        Dim astrColNames As New List(Of String)
        ' This overload updates only the columns the caller names, taking each SqlParameter's
        ' name, minus its leading @, as the column it sets. For example, parameters @Status = 3
        ' and @VisaNetBatchID = 12 produce UPDATE [VisaNetAuthorization] SET [Status] = @Status,
        ' [VisaNetBatchID] = @VisaNetBatchID WHERE [ID] = @ID. With no parameters the SET list is
        ' empty, the server rejects the statement, and the error arrives wrapped like any other.
        Dim strSQL As String

        ' The name check and SQL assembly sit inside the Try as well, so a rejected parameter name
        ' also reaches the caller wrapped by the general Catch, with the message below as the
        ' inner text.
        Try
            ' Assemble column names.
            For Each spCurrent As SqlParameter In aspParams
                ' Ensure this parameter is correct.
                If spCurrent.ParameterName.StartsWith("@") = False Then
                    ' The leading @ is required because the same name is used twice, once
                    ' bracketed as the column and once as the placeholder. A name without it is
                    ' stopped here before any SQL is built. TrimStart strips every leading @, so
                    ' the rest of the name must match the column exactly.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                End If

                ' Add the column name.
                astrColNames.Add("[" & spCurrent.ParameterName.TrimStart("@"c) & "] = " & spCurrent.ParameterName)
            Next

            ' Make the statement.
            strSQL = "UPDATE [VisaNetAuthorization] SET " & String.Join(", ", astrColNames.ToArray) & " WHERE [ID] = @ID"

            ' Create a command.
            Using sqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Set the timeout.
                sqlCmd.CommandTimeout = 15

                ' Add parameters.
                sqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' AddRange attaches the caller's own SqlParameter objects to this command, so
                ' their types, sizes and values are whatever the caller set, and NULL must be
                ' given as DBNull.Value for the reason noted in the first overload. A parameter
                ' object already held by another command's collection is rejected, so callers need
                ' fresh objects for each call.
                sqlCmd.Parameters.AddRange(aspParams)

                ' Run the query.
                sqlCmd.ExecuteNonQuery()
            End Using
        Catch ex As ThreadAbortException
            ' Thread aborts pass through untouched, as in the first overload.
            Throw
        Catch ex As Exception
            ' Wrapping matches the first overload exactly, message included. The InnerException
            ' holds the original failure, such as a SqlException naming an unknown column when a
            ' parameter name matches no column in the table.
            Throw New ApplicationException("clsDbVisaNetAuthorization.Update: Error updating record in table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try

    End Sub
End Class
