Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbVisaNetAuthorization
#Region "Insertion Functions"
  ''' <summary>
  ''' Inserts one authorization row into VisaNetAuthorization and returns the identity value the
  ''' database assigned to it. The caller owns scConnection: it must already be open, and this
  ''' method never opens, closes or disposes it. Neither command is given a SqlTransaction, so the
  ''' connection must not have one pending, or ADO.NET rejects both commands.
  ''' </summary>
  Friend Shared Function Insert( _
   ByVal scConnection As SqlConnection, _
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
   ByVal dtResponseLocalTransactionDateTime As Date?, _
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
   ByVal strResponseCardLevel As String _
  ) As Integer
    ' Every failure except a thread abort leaves this method as an ApplicationException. The
    ' original error is kept as InnerException.
    Try
      ' Columns and values are matched by position, so a column added here needs its @ name at the
      ' same place in the VALUES list. It also needs a matching parameter in the With block.
      ' Parameters bind by name, so the order of the Add calls below does not matter.
      Dim strSQL As String = _
        "INSERT INTO [VisaNetAuthorization]" & _
         " ([StoreID]" & _
         ", [RequestRecordFormat]" & _
         ", [RequestApplicationType]" & _
         ", [RequestAcquirerBIN]" & _
         ", [RequestMerchantNumber]" & _
         ", [RequestStoreNumber]" & _
         ", [RequestTerminalNumber]" & _
         ", [RequestDeviceCode]" & _
         ", [RequestIndustryCode]" & _
         ", [RequestCurrencyCode]" & _
         ", [RequestCountryCode]" & _
         ", [RequestCityCode]" & _
         ", [RequestLanguageIndicator]" & _
         ", [RequestTimeZoneDifferential]" & _
         ", [RequestMerchantCategoryCode]" & _
         ", [RequestRequestedACI]" & _
         ", [RequestTransactionSequenceNumber]" & _
         ", [RequestAuthorizationTransactionCode]" & _
         ", [RequestCardholderIdentificationCode]" & _
         ", [RequestAccountDataSource]" & _
         ", [RequestTrack1Data]" & _
         ", [RequestTrack2Data]" & _
         ", [RequestManualAccountData]" & _
         ", [RequestManualExpirationDate]" & _
         ", [RequestCardholderIdentificationData]" & _
         ", [RequestReceivingInstitutionID]" & _
         ", [RequestTransactionAmount]" & _
         ", [RequestSecondaryAmount]" & _
         ", [RequestMarketSpecificData]" & _
         ", [RequestCardAcceptorData]" & _
         ", [RequestReversalTranID]" & _
         ", [RequestReversalData]" & _
         ", [RequestPurchaseIdentifier]" & _
         ", [RequestGroupIIIVersionNumber]" & _
         ", [ResponseRecordFormat]" & _
         ", [ResponseApplicationType]" & _
         ", [ResponseReturnedACI]" & _
         ", [ResponseStoreNumber]" & _
         ", [ResponseTerminalNumber]" & _
         ", [ResponseAuthorizationSourceCode]" & _
         ", [ResponseTransactionSequenceNumber]" & _
         ", [ResponseResponseCode]" & _
         ", [ResponseApprovalCode]" & _
         ", [ResponseLocalTransactionDateTime]" & _
         ", [ResponseAuthorizationResponseText]" & _
         ", [ResponseAVSResultCode]" & _
         ", [ResponseRetrievalReferenceNumber]" & _
         ", [ResponseMarketSpecificDataID]" & _
         ", [ResponseTransactionID]" & _
         ", [ResponseValidationCode]" & _
         ", [VisaNetBatchID]" & _
         ", [Status]" & _
         ", [RequestSharingGroup]" & _
         ", [ResponseSharingGroup]" & _
         ", [ResponseSystemTraceAuditNumber]" & _
         ", [ResponseHostMessageIdentifier]" & _
         ", [ResponseTransactionStatusCode]" & _
         ", [SettlementDate]" & _
         ", [ResponseApprovedAmount]" & _
         ", [ResponseCardLevel]" & _
        ") VALUES (" & _
           "@StoreID" & _
         ", @RequestRecordFormat" & _
         ", @RequestApplicationType" & _
         ", @RequestAcquirerBIN" & _
         ", @RequestMerchantNumber" & _
         ", @RequestStoreNumber" & _
         ", @RequestTerminalNumber" & _
         ", @RequestDeviceCode" & _
         ", @RequestIndustryCode" & _
         ", @RequestCurrencyCode" & _
         ", @RequestCountryCode" & _
         ", @RequestCityCode" & _
         ", @RequestLanguageIndicator" & _
         ", @RequestTimeZoneDifferential" & _
         ", @RequestMerchantCategoryCode" & _
         ", @RequestRequestedACI" & _
         ", @RequestTransactionSequenceNumber" & _
         ", @RequestAuthorizationTransactionCode" & _
         ", @RequestCardholderIdentificationCode" & _
         ", @RequestAccountDataSource" & _
         ", @RequestTrack1Data" & _
         ", @RequestTrack2Data" & _
         ", @RequestManualAccountData" & _
         ", @RequestManualExpirationDate" & _
         ", @RequestCardholderIdentificationData" & _
         ", @RequestReceivingInstitutionID" & _
         ", @RequestTransactionAmount" & _
         ", @RequestSecondaryAmount" & _
         ", @RequestMarketSpecificData" & _
         ", @RequestCardAcceptorData" & _
         ", @RequestReversalTranID" & _
         ", @RequestReversalData" & _
         ", @RequestPurchaseIdentifier" & _
         ", @RequestGroupIIIVersionNumber" & _
         ", @ResponseRecordFormat" & _
         ", @ResponseApplicationType" & _
         ", @ResponseReturnedACI" & _
         ", @ResponseStoreNumber" & _
         ", @ResponseTerminalNumber" & _
         ", @ResponseAuthorizationSourceCode" & _
         ", @ResponseTransactionSequenceNumber" & _
         ", @ResponseResponseCode" & _
         ", @ResponseApprovalCode" & _
         ", @ResponseLocalTransactionDateTime" & _
         ", @ResponseAuthorizationResponseText" & _
         ", @ResponseAVSResultCode" & _
         ", @ResponseRetrievalReferenceNumber" & _
         ", @ResponseMarketSpecificDataID" & _
         ", @ResponseTransactionID" & _
         ", @ResponseValidationCode" & _
         ", @VisaNetBatchID" & _
         ", @Status" & _
         ", @RequestSharingGroup" & _
         ", @ResponseSharingGroup" & _
         ", @ResponseSystemTraceAuditNumber" & _
         ", @ResponseHostMessageIdentifier" & _
         ", @ResponseTransactionStatusCode" & _
         ", @SettlementDate" & _
         ", @ResponseApprovedAmount" & _
         ", @ResponseCardLevel" & _
        ")"
      ' This command is disposed before the identity query is created, but both commands run on
      ' the same connection. That keeps them in the same session.
      Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
        ' 15 seconds, half the SqlCommand default of 30. A locked table therefore surfaces as a
        ' timeout error rather than a long stall.
        cmdToExecute.CommandTimeout = 15
        ' A string parameter that is Nothing is sent as DBNull, so the column is stored as NULL.
        ' An empty string is not converted and is stored as an empty value. Nullable numbers and
        ' dates follow the same rule through HasValue.
        With cmdToExecute.Parameters
          ' StoreID is a plain Integer, so it is always sent. Zero or a negative number is passed
          ' through as given.
          .Add("@StoreID", SqlDbType.Int).Value = intStoreID
          ' No Size is set on any string parameter, so each value is sent at its own length. A
          ' value longer than its column makes the server reject the insert, and that error is
          ' wrapped below.
          If (strRequestRecordFormat Is Nothing) Then
            ' The parameter is still added when the argument is Nothing, because strSQL names
            ' @RequestRecordFormat and every @ name in the text needs a matching parameter when
            ' the command runs. DBNull.Value is used rather than leaving Value as Nothing: ADO.NET
            ' treats a Value of Nothing as not supplied, and the server then reports a missing
            ' parameter instead of storing NULL.
            .Add("@RequestRecordFormat", SqlDbType.NChar).Value = DBNull.Value
          Else
            ' NChar sends the text as Unicode, and with no Size set the length comes from the
            ' value. For example "AB" goes over as two characters; if the column is a fixed-length
            ' nchar of four, the server pads it to "AB" plus two spaces when it stores the row.
            .Add("@RequestRecordFormat", SqlDbType.NChar).Value = strRequestRecordFormat
          End If
          ' Each If here tests only for Nothing, so a value of spaces, such as "   ", is not
          ' treated as missing and is stored as given, just as an empty string is.
          If (strRequestApplicationType Is Nothing) Then
            ' Same DBNull branch as above, so a Nothing application type leaves the column NULL
            ' rather than failing the insert for a missing parameter.
            .Add("@RequestApplicationType", SqlDbType.NChar).Value = DBNull.Value
          Else
            ' The string is passed through unchanged: it is not trimmed, padded or upper-cased,
            ' and its contents are not checked against any format.
            .Add("@RequestApplicationType", SqlDbType.NChar).Value = strRequestApplicationType
          End If
          ' The name given to Add must match the @ name in strSQL character for character. A
          ' spelling difference on either side makes ExecuteNonQuery fail, and the Catch at the
          ' end turns that into an ApplicationException.
          If (strRequestAcquirerBIN Is Nothing) Then
            .Add("@RequestAcquirerBIN", SqlDbType.NChar).Value = DBNull.Value
          Else
            ' The value is text, so leading zeros survive. A value such as "0042" is stored with
            ' both zeros rather than as the number 42.
            .Add("@RequestAcquirerBIN", SqlDbType.NChar).Value = strRequestAcquirerBIN
          End If
          ' Same Nothing-to-DBNull pattern as its neighbours. The merchant number is not checked
          ' here against any other argument.
          If (strRequestMerchantNumber Is Nothing) Then
            .Add("@RequestMerchantNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestMerchantNumber", SqlDbType.NChar).Value = strRequestMerchantNumber
          End If
          ' This text store number is separate from intStoreID. Both are written exactly as given,
          ' and the method does not check that they agree.
          If (strRequestStoreNumber Is Nothing) Then
            .Add("@RequestStoreNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestStoreNumber", SqlDbType.NChar).Value = strRequestStoreNumber
          End If
          ' Same Nothing-to-DBNull rule. A terminal number given as an empty string is stored as
          ' an empty value, not NULL.
          If (strRequestTerminalNumber Is Nothing) Then
            .Add("@RequestTerminalNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestTerminalNumber", SqlDbType.NChar).Value = strRequestTerminalNumber
          End If
          ' Same pattern: a Nothing device code becomes NULL, and any other string is sent as
          ' NChar at its own length.
          If (strRequestDeviceCode Is Nothing) Then
            .Add("@RequestDeviceCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestDeviceCode", SqlDbType.NChar).Value = strRequestDeviceCode
          End If
          ' Same Nothing-to-DBNull pattern. The industry code is passed through unchanged.
          If (strRequestIndustryCode Is Nothing) Then
            .Add("@RequestIndustryCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestIndustryCode", SqlDbType.NChar).Value = strRequestIndustryCode
          End If
          ' The currency code is kept as text, so a code with leading zeros keeps them exactly as
          ' the caller supplied it.
          If (strRequestCurrencyCode Is Nothing) Then
            .Add("@RequestCurrencyCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestCurrencyCode", SqlDbType.NChar).Value = strRequestCurrencyCode
          End If
          ' Same rule as the currency code: the country code is stored as text with no numeric
          ' conversion, so its digits and zeros are unchanged.
          If (strRequestCountryCode Is Nothing) Then
            .Add("@RequestCountryCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestCountryCode", SqlDbType.NChar).Value = strRequestCountryCode
          End If
          If (strRequestCityCode Is Nothing) Then
            .Add("@RequestCityCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestCityCode", SqlDbType.NChar).Value = strRequestCityCode
          End If
          ' Same Nothing-to-DBNull pattern. The language indicator is not checked against a list
          ' of allowed values.
          If (strRequestLanguageIndicator Is Nothing) Then
            .Add("@RequestLanguageIndicator", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestLanguageIndicator", SqlDbType.NChar).Value = strRequestLanguageIndicator
          End If
          ' The time zone difference is stored as text, so any sign or format the caller uses is
          ' kept as is. No arithmetic is done on it here.
          If (strRequestTimeZoneDifferential Is Nothing) Then
            .Add("@RequestTimeZoneDifferential", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestTimeZoneDifferential", SqlDbType.NChar).Value = strRequestTimeZoneDifferential
          End If
          If (strRequestMerchantCategoryCode Is Nothing) Then
            .Add("@RequestMerchantCategoryCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestMerchantCategoryCode", SqlDbType.NChar).Value = strRequestMerchantCategoryCode
          End If
          If (strRequestRequestedACI Is Nothing) Then
            .Add("@RequestRequestedACI", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestRequestedACI", SqlDbType.NChar).Value = strRequestRequestedACI
          End If
          ' The request sequence number is stored as the caller gives it. The method does not
          ' generate or increment it.
          If (strRequestTransactionSequenceNumber Is Nothing) Then
            .Add("@RequestTransactionSequenceNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestTransactionSequenceNumber", SqlDbType.NChar).Value = strRequestTransactionSequenceNumber
          End If
          ' Same Nothing-to-DBNull pattern for the transaction code. Its contents are not
          ' interpreted here.
          If (strRequestAuthorizationTransactionCode Is Nothing) Then
            .Add("@RequestAuthorizationTransactionCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestAuthorizationTransactionCode", SqlDbType.NChar).Value = strRequestAuthorizationTransactionCode
          End If
          If (strRequestCardholderIdentificationCode Is Nothing) Then
            .Add("@RequestCardholderIdentificationCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestCardholderIdentificationCode", SqlDbType.NChar).Value = strRequestCardholderIdentificationCode
          End If
          If (strRequestAccountDataSource Is Nothing) Then
            .Add("@RequestAccountDataSource", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestAccountDataSource", SqlDbType.NChar).Value = strRequestAccountDataSource
          End If
          ' NVarChar here rather than NChar. The value is sent at its given length with no
          ' padding, whatever the column type pads to.
          If (strRequestTrack1Data Is Nothing) Then
            ' The parameter type describes how the value is sent, not the column's type. If the
            ' column is declared differently, the server converts the value when it stores it.
            .Add("@RequestTrack1Data", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Add("@RequestTrack1Data", SqlDbType.NVarChar).Value = strRequestTrack1Data
          End If
          If (strRequestTrack2Data Is Nothing) Then
            .Add("@RequestTrack2Data", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Add("@RequestTrack2Data", SqlDbType.NVarChar).Value = strRequestTrack2Data
          End If
          ' NVarChar like the track data, so the manual account data is stored without any padding
          ' this method adds.
          If (strRequestManualAccountData Is Nothing) Then
            .Add("@RequestManualAccountData", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Add("@RequestManualAccountData", SqlDbType.NVarChar).Value = strRequestManualAccountData
          End If
          ' This switches back to NChar among NVarChar neighbours. The expiration date is stored
          ' as text, not as a date, so no date check happens on the client or in this SQL.
          If (strRequestManualExpirationDate Is Nothing) Then
            .Add("@RequestManualExpirationDate", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestManualExpirationDate", SqlDbType.NChar).Value = strRequestManualExpirationDate
          End If
          If (strRequestCardholderIdentificationData Is Nothing) Then
            ' Same NVarChar pattern. A Nothing value becomes NULL; anything else is sent at its
            ' own length.
            .Add("@RequestCardholderIdentificationData", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Add("@RequestCardholderIdentificationData", SqlDbType.NVarChar).Value = strRequestCardholderIdentificationData
          End If
          If (strRequestReceivingInstitutionID Is Nothing) Then
            .Add("@RequestReceivingInstitutionID", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Add("@RequestReceivingInstitutionID", SqlDbType.NVarChar).Value = strRequestReceivingInstitutionID
          End If
          ' Money columns hold four decimal places. A Decimal outside the money range makes the
          ' insert fail.
          If Not decRequestTransactionAmount.HasValue Then
            ' A Decimal? with no value becomes NULL, which is different from zero. Passing 0D
            ' stores 0.0000, not NULL.
            .Add("@RequestTransactionAmount", SqlDbType.Money).Value = DBNull.Value
          Else
            ' Assigning a Decimal? that has a value boxes the Decimal inside it. For example 12.5
            ' is sent as money and stored as 12.5000.
            .Add("@RequestTransactionAmount", SqlDbType.Money).Value = decRequestTransactionAmount
          End If
          If Not decRequestSecondaryAmount.HasValue Then
            ' The secondary amount follows the same rule as the transaction amount: Nothing is
            ' NULL, zero is stored as zero.
            .Add("@RequestSecondaryAmount", SqlDbType.Money).Value = DBNull.Value
          Else
            .Add("@RequestSecondaryAmount", SqlDbType.Money).Value = decRequestSecondaryAmount
          End If
          ' Same NVarChar pattern. The market-specific data is stored exactly as given.
          If (strRequestMarketSpecificData Is Nothing) Then
            .Add("@RequestMarketSpecificData", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Add("@RequestMarketSpecificData", SqlDbType.NVarChar).Value = strRequestMarketSpecificData
          End If
          If (strRequestCardAcceptorData Is Nothing) Then
            .Add("@RequestCardAcceptorData", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Add("@RequestCardAcceptorData", SqlDbType.NVarChar).Value = strRequestCardAcceptorData
          End If
          If (strRequestReversalTranID Is Nothing) Then
            ' The reversal transaction ID is stored as text. This method does not look up or check
            ' the row it refers to.
            .Add("@RequestReversalTranID", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Add("@RequestReversalTranID", SqlDbType.NVarChar).Value = strRequestReversalTranID
          End If
          If (strRequestReversalData Is Nothing) Then
            .Add("@RequestReversalData", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Add("@RequestReversalData", SqlDbType.NVarChar).Value = strRequestReversalData
          End If
          If (strRequestPurchaseIdentifier Is Nothing) Then
            .Add("@RequestPurchaseIdentifier", SqlDbType.NChar).Value = DBNull.Value
          Else
            ' NChar again. A purchase identifier shorter than a fixed-length column is padded by
            ' the server when it is stored.
            .Add("@RequestPurchaseIdentifier", SqlDbType.NChar).Value = strRequestPurchaseIdentifier
          End If
          If (strRequestGroupIIIVersionNumber Is Nothing) Then
            .Add("@RequestGroupIIIVersionNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@RequestGroupIIIVersionNumber", SqlDbType.NChar).Value = strRequestGroupIIIVersionNumber
          End If
          ' The response arguments follow the same Nothing-to-DBNull rule as the request
          ' arguments. This method does not require any of them to be present; whether NULL is
          ' accepted is decided by the table.
          If (strResponseRecordFormat Is Nothing) Then
            .Add("@ResponseRecordFormat", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@ResponseRecordFormat", SqlDbType.NChar).Value = strResponseRecordFormat
          End If
          If (strResponseApplicationType Is Nothing) Then
            .Add("@ResponseApplicationType", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@ResponseApplicationType", SqlDbType.NChar).Value = strResponseApplicationType
          End If
          If (strResponseReturnedACI Is Nothing) Then
            .Add("@ResponseReturnedACI", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@ResponseReturnedACI", SqlDbType.NChar).Value = strResponseReturnedACI
          End If
          If (strResponseStoreNumber Is Nothing) Then
            .Add("@ResponseStoreNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@ResponseStoreNumber", SqlDbType.NChar).Value = strResponseStoreNumber
          End If
          If (strResponseTerminalNumber Is Nothing) Then
            .Add("@ResponseTerminalNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            ' The response terminal number is stored separately from the request one. The method
            ' does not compare the two.
            .Add("@ResponseTerminalNumber", SqlDbType.NChar).Value = strResponseTerminalNumber
          End If
          If (strResponseAuthorizationSourceCode Is Nothing) Then
            .Add("@ResponseAuthorizationSourceCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@ResponseAuthorizationSourceCode", SqlDbType.NChar).Value = strResponseAuthorizationSourceCode
          End If
          If (strResponseTransactionSequenceNumber Is Nothing) Then
            .Add("@ResponseTransactionSequenceNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@ResponseTransactionSequenceNumber", SqlDbType.NChar).Value = strResponseTransactionSequenceNumber
          End If
          ' The response code is stored as text exactly as given. This method does not decide from
          ' it whether the authorization was approved.
          If (strResponseResponseCode Is Nothing) Then
            .Add("@ResponseResponseCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@ResponseResponseCode", SqlDbType.NChar).Value = strResponseResponseCode
          End If
          If (strResponseApprovalCode Is Nothing) Then
            .Add("@ResponseApprovalCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            ' The approval code is passed through unchanged. An empty string is stored as an empty
            ' value, not NULL.
            .Add("@ResponseApprovalCode", SqlDbType.NChar).Value = strResponseApprovalCode
          End If
          ' The SQL datetime type starts much later than Date.MinValue. A value below its lower
          ' bound is rejected before the insert runs.
          If Not dtResponseLocalTransactionDateTime.HasValue Then
            ' A Date? with no value becomes NULL, so the lower-bound rejection described above
            ' only applies when a value is present.
            .Add("@ResponseLocalTransactionDateTime", SqlDbType.DateTime).Value = DBNull.Value
          Else
            ' The boxed Date goes to a datetime parameter, which holds time to about 1/300 of a
            ' second. A time of 12:00:00.001 is therefore stored as 12:00:00.000, so milliseconds
            ' may differ when the row is read back.
            .Add("@ResponseLocalTransactionDateTime", SqlDbType.DateTime).Value = dtResponseLocalTransactionDateTime
          End If
          If (strResponseAuthorizationResponseText Is Nothing) Then
            .Add("@ResponseAuthorizationResponseText", SqlDbType.NChar).Value = DBNull.Value
          Else
            ' The response text is NChar, so it goes over as Unicode at its own length. A
            ' fixed-length column pads any shorter text with spaces when the row is stored.
            .Add("@ResponseAuthorizationResponseText", SqlDbType.NChar).Value = strResponseAuthorizationResponseText
          End If
          If (strResponseAVSResultCode Is Nothing) Then
            .Add("@ResponseAVSResultCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@ResponseAVSResultCode", SqlDbType.NChar).Value = strResponseAVSResultCode
          End If
          If (strResponseRetrievalReferenceNumber Is Nothing) Then
            .Add("@ResponseRetrievalReferenceNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@ResponseRetrievalReferenceNumber", SqlDbType.NChar).Value = strResponseRetrievalReferenceNumber
          End If
          If (strResponseMarketSpecificDataID Is Nothing) Then
            .Add("@ResponseMarketSpecificDataID", SqlDbType.NChar).Value = DBNull.Value
          Else
            .Add("@ResponseMarketSpecificDataID", SqlDbType.NChar).Value = strResponseMarketSpecificDataID
          End If
          If (strResponseTransactionID Is Nothing) Then
            .Add("@ResponseTransactionID", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            ' Same NVarChar pattern. The transaction ID is stored unpadded, at the caller's
            ' length.
            .Add("@ResponseTransactionID", SqlDbType.NVarChar).Value = strResponseTransactionID
          End If
          If (strResponseValidationCode Is Nothing) Then
            .Add("@ResponseValidationCode", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            .Add("@ResponseValidationCode", SqlDbType.NVarChar).Value = strResponseValidationCode
          End If
          ' Nothing leaves the row with no batch number.
          If Not intVisaNetBatchID.HasValue Then
            .Add("@VisaNetBatchID", SqlDbType.Int).Value = DBNull.Value
          Else
            ' The boxed Integer is sent as is. Zero is a real value here and is stored as 0, while
            ' only Nothing gives the NULL described above.
            .Add("@VisaNetBatchID", SqlDbType.Int).Value = intVisaNetBatchID
          End If
          If Not intStatus.HasValue Then
            .Add("@Status", SqlDbType.Int).Value = DBNull.Value
          Else
            ' The status number is stored as given. The meaning of each status value is not
            ' checked or interpreted in this method.
            .Add("@Status", SqlDbType.Int).Value = intStatus
          End If
          If (strRequestSharingGroup Is Nothing) Then
            .Add("@RequestSharingGroup", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            ' Same NVarChar pattern for the request sharing group. The response sharing group
            ' below uses a different type.
            .Add("@RequestSharingGroup", SqlDbType.NVarChar).Value = strRequestSharingGroup
          End If
          If (strResponseSharingGroup Is Nothing) Then
            ' These three use Char, not NChar. Their values are sent as non-Unicode text in the
            ' server's code page.
            .Add("@ResponseSharingGroup", SqlDbType.Char).Value = DBNull.Value
          Else
            ' Because the parameter is Char, a character with no equivalent in the server's code
            ' page is not stored exactly as it was given.
            .Add("@ResponseSharingGroup", SqlDbType.Char).Value = strResponseSharingGroup
          End If
          If (strResponseSystemTraceAuditNumber Is Nothing) Then
            .Add("@ResponseSystemTraceAuditNumber", SqlDbType.Char).Value = DBNull.Value
          Else
            ' Same Char rule as the sharing group. An audit number that uses only digits or other
            ' single-byte characters is stored exactly as given.
            .Add("@ResponseSystemTraceAuditNumber", SqlDbType.Char).Value = strResponseSystemTraceAuditNumber
          End If
          If (strResponseHostMessageIdentifier Is Nothing) Then
            .Add("@ResponseHostMessageIdentifier", SqlDbType.Char).Value = DBNull.Value
          Else
            .Add("@ResponseHostMessageIdentifier", SqlDbType.Char).Value = strResponseHostMessageIdentifier
          End If
          .Add("@ResponseTransactionStatusCode", SqlDbType.NVarChar).Value = strResponseTransactionStatusCode
          If (strSettlementDate Is Nothing) Then
            .Add("@SettlementDate", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            ' The settlement date is text sent as NVarChar, so any format the caller uses is
            ' stored unchanged. This method does not parse it or check it as a date.
            .Add("@SettlementDate", SqlDbType.NVarChar).Value = strSettlementDate
          End If
          If Not decResponseApprovedAmount.HasValue Then
            .Add("@ResponseApprovedAmount", SqlDbType.Money).Value = DBNull.Value
          Else
            ' The approved amount is stored next to the requested amount. No comparison between
            ' the two is made here. Nothing gives NULL, and any value is rounded to money's four
            ' decimal places.
            .Add("@ResponseApprovedAmount", SqlDbType.Money).Value = decResponseApprovedAmount
          End If
          If (strResponseCardLevel Is Nothing) Then
            .Add("@ResponseCardLevel", SqlDbType.NChar).Value = DBNull.Value
          Else
            ' This is the last parameter; after the With block, every @ name in strSQL has a
            ' parameter with the same name.
            .Add("@ResponseCardLevel", SqlDbType.NChar).Value = strResponseCardLevel
          End If
        End With
        ' The return value is ignored. A failure arrives as an exception, which the Catch below
        ' wraps.
        cmdToExecute.ExecuteNonQuery()
      End Using
      ' @@Identity is the last identity value generated in this session. It must therefore be read
      ' on the same connection, and straight after the INSERT, before anything else runs on
      ' scConnection.
      Using cmdToExecute As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)
        ' The same 15-second limit applies here. If this query times out, the row from the INSERT
        ' is already stored, but the caller still gets an ApplicationException and no ID.
        cmdToExecute.CommandTimeout = 15
        ' @@Identity is numeric, and it is NULL when the session has generated no identity. A NULL
        ' fails the CInt conversion, and so does a value above Int32.MaxValue. Either way the
        ' caller gets an exception even though the row from the INSERT above is already stored.
        Insert = CInt(cmdToExecute.ExecuteScalar())
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      ' Rethrown unchanged so that an abort is not reported as an insert error.
      Throw
    Catch ex As Exception
      ' The message names this method and the table, followed by the inner message. For a timeout
      ' it reads "clsDbVisaNetAuthorization.Insert: Error inserting record to table
      ' "VisaNetAuthorization": " and then the SqlException text.
      Throw New ApplicationException( _
       String.Concat( _
        "clsDbVisaNetAuthorization.Insert: Error inserting record to table ""VisaNetAuthorization"": ", _
        ex.Message _
       ), _
       ex _
      )
    End Try
  End Function
#End Region
End Class
