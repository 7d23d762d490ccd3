Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbVisaNetAuthorization

  ''' <summary>
  ''' Writes one authorization record, holding both the request fields and the response fields, as a
  ''' single row in the VisaNetAuthorization table. Each argument maps to one column through a named
  ''' SQL parameter. For the nullable arguments and every string argument but the transaction status
  ''' code, Nothing or an empty Nullable becomes database NULL; any other value is sent as given.
  ''' The method opens its own connection, runs one INSERT with a 15-second command timeout and
  ''' closes the connection, so it shares no state with callers and needs only the connection string
  ''' in Settings. It returns nothing: success means no exception, and any failure other than a
  ''' thread abort is rethrown as an ApplicationException with the original as its inner exception.
  ''' </summary>
  Friend Shared Sub Insert( _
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

    ' The statement text is built only from fixed literals, and every value travels as a named
    ' parameter, so content such as track data or response text cannot change the SQL. The column
    ' list and the VALUES list pair up by position: the third column, RequestRecordFormat, takes
    ' the third placeholder, @RequestRecordFormat. Adding or moving a column therefore means
    ' editing both lists at the same place and adding a matching parameter below.
    Dim strSQL As String

    ' Attempt to insert the record.
    Try
      ' SQL statement to insert a record.
      strSQL = "INSERT INTO [VisaNetAuthorization] ([ID], [StoreID], [RequestRecordFormat], " & _
        "[RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], " & _
        "[RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], " & _
        "[RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], " & _
        "[RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], " & _
        "[RequestRequestedACI], [RequestTransactionSequenceNumber], " & _
        "[RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], " & _
        "[RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], " & _
        "[RequestManualAccountData], [RequestManualExpirationDate], " & _
        "[RequestCardholderIdentificationData], [RequestReceivingInstitutionID], " & _
        "[RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], " & _
        "[RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], " & _
        "[RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], " & _
        "[ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], " & _
        "[ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], " & _
        "[ResponseTransactionSequenceNumber], [ResponseResponseCode], " & _
        "[ResponseApprovalCode], [ResponseLocalTransactionDateTime], " & _
        "[ResponseAuthorizationResponseText], [ResponseAVSResultCode], " & _
        "[ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], " & _
        "[ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], " & _
        "[Status], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], " & _
        "[ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], " & _
        "[ResponseApprovedAmount], [ResponseCardLevel]" & _
        ") VALUES " & _
        "(@ID, @StoreID, @RequestRecordFormat, " & _
        "@RequestApplicationType, @RequestAcquirerBIN, @RequestMerchantNumber, " & _
        "@RequestStoreNumber, @RequestTerminalNumber, @RequestDeviceCode, " & _
        "@RequestIndustryCode, @RequestCurrencyCode, @RequestCountryCode, @RequestCityCode, " & _
        "@RequestLanguageIndicator, @RequestTimeZoneDifferential, @RequestMerchantCategoryCode, " & _
        "@RequestRequestedACI, @RequestTransactionSequenceNumber, " & _
        "@RequestAuthorizationTransactionCode, @RequestCardholderIdentificationCode, " & _
        "@RequestAccountDataSource, @RequestTrack1Data, @RequestTrack2Data, " & _
        "@RequestManualAccountData, @RequestManualExpirationDate, " & _
        "@RequestCardholderIdentificationData, @RequestReceivingInstitutionID, " & _
        "@RequestTransactionAmount, @RequestSecondaryAmount, @RequestMarketSpecificData, " & _
        "@RequestCardAcceptorData, @RequestReversalTranID, @RequestReversalData, " & _
        "@RequestPurchaseIdentifier, @RequestGroupIIIVersionNumber, " & _
        "@ResponseRecordFormat, @ResponseApplicationType, @ResponseReturnedACI, " & _
        "@ResponseStoreNumber, @ResponseTerminalNumber, @ResponseAuthorizationSourceCode, " & _
        "@ResponseTransactionSequenceNumber, @ResponseResponseCode, " & _
        "@ResponseApprovalCode, @ResponseLocalTransactionDateTime, " & _
        "@ResponseAuthorizationResponseText, @ResponseAVSResultCode, " & _
        "@ResponseRetrievalReferenceNumber, @ResponseMarketSpecificDataID, " & _
        "@ResponseTransactionID, @ResponseValidationCode, @VisaNetBatchID, " & _
        "@Status, @RequestSharingGroup, @ResponseSharingGroup, @ResponseSystemTraceAuditNumber, " & _
        "@ResponseHostMessageIdentifier, @ResponseTransactionStatusCode, @SettlementDate, " & _
        "@ResponseApprovedAmount, @ResponseCardLevel" & _
        ")"

      ' Open connection.
      Using cn As New SqlConnection(Settings.RmsConnectionString)
        ' Opening inside the Try means a failure to reach the server, including a connection
        ' timeout set by the connection string, is wrapped by the general Catch at the end like
        ' any other error. The Using block disposes the connection even when a later step throws.
        cn.Open()

        ' Create command.
        Using cmd As New SqlCommand(strSQL, cn)
          ' Set command timeout to 15 seconds
          cmd.CommandTimeout = 15

          ' Add parameters to command, setting values.
          cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          ' SqlClient binds parameters by name, not by the order they are added, so the Add calls
          ' need not follow the column order. Each placeholder in strSQL must still be added
          ' exactly once, or execution fails. Both IDs are plain Integers and are always sent,
          ' never as NULL. ID comes from the caller and is not generated here, so if the table
          ' keeps ID unique, reusing a value fails at execution and reaches the caller as an
          ' ApplicationException.
          cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

          ' This is the pattern repeated for each string field: only Nothing becomes DBNull.Value,
          ' giving a NULL column. A zero-length string is not Nothing, so it is written as a value
          ' and not as NULL; callers that want NULL must pass Nothing.
          If strRequestRecordFormat Is Nothing Then
            ' DBNull.Value is what SqlClient sends as SQL NULL. A parameter whose Value is left as
            ' Nothing is treated as not supplied rather than as NULL.
            cmd.Parameters.Add("@RequestRecordFormat", SqlDbType.NChar).Value = DBNull.Value
          Else
            ' No Size is set on these parameters, so the length is taken from the value itself.
            ' The method does no length or format checking of its own and leaves that to the
            ' column definition.
            cmd.Parameters.Add("@RequestRecordFormat", SqlDbType.NChar).Value = strRequestRecordFormat
          End If

          If strRequestApplicationType Is Nothing Then
            cmd.Parameters.Add("@RequestApplicationType", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestApplicationType", SqlDbType.NChar).Value = strRequestApplicationType
          End If

          If strRequestAcquirerBIN Is Nothing Then
            cmd.Parameters.Add("@RequestAcquirerBIN", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestAcquirerBIN", SqlDbType.NChar).Value = strRequestAcquirerBIN
          End If

          If strRequestMerchantNumber Is Nothing Then
            cmd.Parameters.Add("@RequestMerchantNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestMerchantNumber", SqlDbType.NChar).Value = strRequestMerchantNumber
          End If

          If strRequestStoreNumber Is Nothing Then
            cmd.Parameters.Add("@RequestStoreNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestStoreNumber", SqlDbType.NChar).Value = strRequestStoreNumber
          End If

          If strRequestTerminalNumber Is Nothing Then
            cmd.Parameters.Add("@RequestTerminalNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestTerminalNumber", SqlDbType.NChar).Value = strRequestTerminalNumber
          End If

          If strRequestDeviceCode Is Nothing Then
            cmd.Parameters.Add("@RequestDeviceCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestDeviceCode", SqlDbType.NChar).Value = strRequestDeviceCode
          End If

          If strRequestIndustryCode Is Nothing Then
            cmd.Parameters.Add("@RequestIndustryCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestIndustryCode", SqlDbType.NChar).Value = strRequestIndustryCode
          End If

          ' Codes such as currency and country are bound as text, not numbers, so a value with
          ' leading zeros keeps them exactly as passed.
          If strRequestCurrencyCode Is Nothing Then
            cmd.Parameters.Add("@RequestCurrencyCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestCurrencyCode", SqlDbType.NChar).Value = strRequestCurrencyCode
          End If

          If strRequestCountryCode Is Nothing Then
            cmd.Parameters.Add("@RequestCountryCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestCountryCode", SqlDbType.NChar).Value = strRequestCountryCode
          End If

          If strRequestCityCode Is Nothing Then
            cmd.Parameters.Add("@RequestCityCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestCityCode", SqlDbType.NChar).Value = strRequestCityCode
          End If

          If strRequestLanguageIndicator Is Nothing Then
            cmd.Parameters.Add("@RequestLanguageIndicator", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestLanguageIndicator", SqlDbType.NChar).Value = strRequestLanguageIndicator
          End If

          ' The time zone differential is also text, so any sign or padding in the caller's string
          ' is stored unchanged and not interpreted here.
          If strRequestTimeZoneDifferential Is Nothing Then
            cmd.Parameters.Add("@RequestTimeZoneDifferential", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestTimeZoneDifferential", SqlDbType.NChar).Value = strRequestTimeZoneDifferential
          End If

          If strRequestMerchantCategoryCode Is Nothing Then
            cmd.Parameters.Add("@RequestMerchantCategoryCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestMerchantCategoryCode", SqlDbType.NChar).Value = strRequestMerchantCategoryCode
          End If

          If strRequestRequestedACI Is Nothing Then
            cmd.Parameters.Add("@RequestRequestedACI", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestRequestedACI", SqlDbType.NChar).Value = strRequestRequestedACI
          End If

          ' The sequence number is sent as NChar text, not as an Integer, so a value like "0001"
          ' keeps its leading zeros in the row.
          If strRequestTransactionSequenceNumber Is Nothing Then
            cmd.Parameters.Add("@RequestTransactionSequenceNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestTransactionSequenceNumber", SqlDbType.NChar).Value = strRequestTransactionSequenceNumber
          End If

          If strRequestAuthorizationTransactionCode Is Nothing Then
            cmd.Parameters.Add("@RequestAuthorizationTransactionCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestAuthorizationTransactionCode", SqlDbType.NChar).Value = strRequestAuthorizationTransactionCode
          End If

          If strRequestCardholderIdentificationCode Is Nothing Then
            cmd.Parameters.Add("@RequestCardholderIdentificationCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestCardholderIdentificationCode", SqlDbType.NChar).Value = strRequestCardholderIdentificationCode
          End If

          If strRequestAccountDataSource Is Nothing Then
            cmd.Parameters.Add("@RequestAccountDataSource", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestAccountDataSource", SqlDbType.NChar).Value = strRequestAccountDataSource
          End If

          ' Track 1 and Track 2 go as NVarChar rather than NChar. The SqlDbType chosen here only
          ' describes the parameter; the server converts it to the column's own type on insert.
          If strRequestTrack1Data Is Nothing Then
            cmd.Parameters.Add("@RequestTrack1Data", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestTrack1Data", SqlDbType.NVarChar).Value = strRequestTrack1Data
          End If

          If strRequestTrack2Data Is Nothing Then
            cmd.Parameters.Add("@RequestTrack2Data", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestTrack2Data", SqlDbType.NVarChar).Value = strRequestTrack2Data
          End If

          If strRequestManualAccountData Is Nothing Then
            cmd.Parameters.Add("@RequestManualAccountData", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestManualAccountData", SqlDbType.NVarChar).Value = strRequestManualAccountData
          End If

          ' The manual expiration date is kept as text in an NChar parameter, not as a date, so no
          ' date parsing or range check happens here.
          If strRequestManualExpirationDate Is Nothing Then
            cmd.Parameters.Add("@RequestManualExpirationDate", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestManualExpirationDate", SqlDbType.NChar).Value = strRequestManualExpirationDate
          End If

          If strRequestCardholderIdentificationData Is Nothing Then
            cmd.Parameters.Add("@RequestCardholderIdentificationData", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestCardholderIdentificationData", SqlDbType.NVarChar).Value = strRequestCardholderIdentificationData
          End If

          If strRequestReceivingInstitutionID Is Nothing Then
            cmd.Parameters.Add("@RequestReceivingInstitutionID", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestReceivingInstitutionID", SqlDbType.NVarChar).Value = strRequestReceivingInstitutionID
          End If

          ' Nullable numeric and date fields use HasValue instead of Is Nothing. A Decimal? with
          ' no value becomes NULL, while 0 is a real value and is stored as zero.
          If decRequestTransactionAmount.HasValue = False Then
            cmd.Parameters.Add("@RequestTransactionAmount", SqlDbType.Money).Value = DBNull.Value
          Else
            ' HasValue is True on this branch, so assigning the Nullable boxes the underlying
            ' Decimal. The value must fit the range and four-decimal scale of the SQL money type.
            cmd.Parameters.Add("@RequestTransactionAmount", SqlDbType.Money).Value = decRequestTransactionAmount
          End If

          If decRequestSecondaryAmount.HasValue = False Then
            cmd.Parameters.Add("@RequestSecondaryAmount", SqlDbType.Money).Value = DBNull.Value
          Else
            ' The secondary amount is checked on its own, independent of the transaction amount,
            ' so either one can be NULL while the other holds a value.
            cmd.Parameters.Add("@RequestSecondaryAmount", SqlDbType.Money).Value = decRequestSecondaryAmount
          End If

          If strRequestMarketSpecificData Is Nothing Then
            cmd.Parameters.Add("@RequestMarketSpecificData", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestMarketSpecificData", SqlDbType.NVarChar).Value = strRequestMarketSpecificData
          End If

          If strRequestCardAcceptorData Is Nothing Then
            cmd.Parameters.Add("@RequestCardAcceptorData", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestCardAcceptorData", SqlDbType.NVarChar).Value = strRequestCardAcceptorData
          End If

          If strRequestReversalTranID Is Nothing Then
            cmd.Parameters.Add("@RequestReversalTranID", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestReversalTranID", SqlDbType.NVarChar).Value = strRequestReversalTranID
          End If

          If strRequestReversalData Is Nothing Then
            cmd.Parameters.Add("@RequestReversalData", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestReversalData", SqlDbType.NVarChar).Value = strRequestReversalData
          End If

          If strRequestPurchaseIdentifier Is Nothing Then
            cmd.Parameters.Add("@RequestPurchaseIdentifier", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestPurchaseIdentifier", SqlDbType.NChar).Value = strRequestPurchaseIdentifier
          End If

          If strRequestGroupIIIVersionNumber Is Nothing Then
            cmd.Parameters.Add("@RequestGroupIIIVersionNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestGroupIIIVersionNumber", SqlDbType.NChar).Value = strRequestGroupIIIVersionNumber
          End If

          ' Response fields follow the same Nothing-to-NULL rule as the request fields, with the
          ' SqlDbType picked per column.
          If strResponseRecordFormat Is Nothing Then
            cmd.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = strResponseRecordFormat
          End If

          If strResponseApplicationType Is Nothing Then
            cmd.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = strResponseApplicationType
          End If

          If strResponseReturnedACI Is Nothing Then
            cmd.Parameters.Add("@ResponseReturnedACI", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseReturnedACI", SqlDbType.NChar).Value = strResponseReturnedACI
          End If

          If strResponseStoreNumber Is Nothing Then
            cmd.Parameters.Add("@ResponseStoreNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseStoreNumber", SqlDbType.NChar).Value = strResponseStoreNumber
          End If

          If strResponseTerminalNumber Is Nothing Then
            cmd.Parameters.Add("@ResponseTerminalNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseTerminalNumber", SqlDbType.NChar).Value = strResponseTerminalNumber
          End If

          If strResponseAuthorizationSourceCode Is Nothing Then
            cmd.Parameters.Add("@ResponseAuthorizationSourceCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseAuthorizationSourceCode", SqlDbType.NChar).Value = strResponseAuthorizationSourceCode
          End If

          If strResponseTransactionSequenceNumber Is Nothing Then
            cmd.Parameters.Add("@ResponseTransactionSequenceNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseTransactionSequenceNumber", SqlDbType.NChar).Value = strResponseTransactionSequenceNumber
          End If

          If strResponseResponseCode Is Nothing Then
            cmd.Parameters.Add("@ResponseResponseCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseResponseCode", SqlDbType.NChar).Value = strResponseResponseCode
          End If

          If strResponseApprovalCode Is Nothing Then
            cmd.Parameters.Add("@ResponseApprovalCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseApprovalCode", SqlDbType.NChar).Value = strResponseApprovalCode
          End If

          ' The local transaction time goes as SqlDbType.DateTime, whose range starts in the year
          ' 1753. A DateTime? holding an earlier value such as DateTime.MinValue fails at
          ' execution and comes back wrapped by the Catch below. A DateTime? with no value is
          ' stored as NULL.
          If dtResponseLocalTransactionDateTime.HasValue = False Then
            cmd.Parameters.Add("@ResponseLocalTransactionDateTime", SqlDbType.DateTime).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseLocalTransactionDateTime", SqlDbType.DateTime).Value = dtResponseLocalTransactionDateTime
          End If

          If strResponseAuthorizationResponseText Is Nothing Then
            cmd.Parameters.Add("@ResponseAuthorizationResponseText", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseAuthorizationResponseText", SqlDbType.NChar).Value = strResponseAuthorizationResponseText
          End If

          If strResponseAVSResultCode Is Nothing Then
            cmd.Parameters.Add("@ResponseAVSResultCode", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseAVSResultCode", SqlDbType.NChar).Value = strResponseAVSResultCode
          End If

          If strResponseRetrievalReferenceNumber Is Nothing Then
            cmd.Parameters.Add("@ResponseRetrievalReferenceNumber", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseRetrievalReferenceNumber", SqlDbType.NChar).Value = strResponseRetrievalReferenceNumber
          End If

          If strResponseMarketSpecificDataID Is Nothing Then
            cmd.Parameters.Add("@ResponseMarketSpecificDataID", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseMarketSpecificDataID", SqlDbType.NChar).Value = strResponseMarketSpecificDataID
          End If

          ' The transaction ID and validation code are NVarChar, so their stored length follows
          ' the value passed rather than a fixed width.
          If strResponseTransactionID Is Nothing Then
            cmd.Parameters.Add("@ResponseTransactionID", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseTransactionID", SqlDbType.NVarChar).Value = strResponseTransactionID
          End If

          If strResponseValidationCode Is Nothing Then
            cmd.Parameters.Add("@ResponseValidationCode", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseValidationCode", SqlDbType.NVarChar).Value = strResponseValidationCode
          End If

          ' The batch link and the status are Integer? so they can be left NULL. A value of 0 is
          ' not treated as missing and is stored as 0.
          If intVisaNetBatchID.HasValue = False Then
            cmd.Parameters.Add("@VisaNetBatchID", SqlDbType.Int).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@VisaNetBatchID", SqlDbType.Int).Value = intVisaNetBatchID
          End If

          If intStatus.HasValue = False Then
            cmd.Parameters.Add("@Status", SqlDbType.Int).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
          End If

          If strRequestSharingGroup Is Nothing Then
            cmd.Parameters.Add("@RequestSharingGroup", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@RequestSharingGroup", SqlDbType.NVarChar).Value = strRequestSharingGroup
          End If

          ' These three response fields use Char, the non-Unicode type, unlike the NChar and
          ' NVarChar used elsewhere. Characters outside the database code page may not be stored
          ' as sent.
          If strResponseSharingGroup Is Nothing Then
            cmd.Parameters.Add("@ResponseSharingGroup", SqlDbType.Char).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseSharingGroup", SqlDbType.Char).Value = strResponseSharingGroup
          End If

          ' The trace audit number is bound as text, so leading zeros survive, just as with the
          ' sequence numbers above.
          If strResponseSystemTraceAuditNumber Is Nothing Then
            cmd.Parameters.Add("@ResponseSystemTraceAuditNumber", SqlDbType.Char).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseSystemTraceAuditNumber", SqlDbType.Char).Value = strResponseSystemTraceAuditNumber
          End If

          If strResponseHostMessageIdentifier Is Nothing Then
            cmd.Parameters.Add("@ResponseHostMessageIdentifier", SqlDbType.Char).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseHostMessageIdentifier", SqlDbType.Char).Value = strResponseHostMessageIdentifier
          End If

          cmd.Parameters.Add("@ResponseTransactionStatusCode", SqlDbType.NVarChar).Value = strResponseTransactionStatusCode

          ' The settlement date is stored as NVarChar text, not as a date, so whatever format the
          ' caller passes is written unchanged.
          If strSettlementDate Is Nothing Then
            cmd.Parameters.Add("@SettlementDate", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@SettlementDate", SqlDbType.NVarChar).Value = strSettlementDate
          End If

          ' The approved amount is a separate column from the requested amount and uses the same
          ' Decimal?-to-money handling, so an empty value becomes NULL.
          If decResponseApprovedAmount.HasValue = False Then
            cmd.Parameters.Add("@ResponseApprovedAmount", SqlDbType.Money).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseApprovedAmount", SqlDbType.Money).Value = decResponseApprovedAmount
          End If

          ' The card level is the last parameter and matches the last placeholder in strSQL. Once
          ' all parameters are bound, ExecuteNonQuery runs the single INSERT. Its returned row
          ' count is not inspected, so success is judged only by the absence of an exception.
          If strResponseCardLevel Is Nothing Then
            cmd.Parameters.Add("@ResponseCardLevel", SqlDbType.NChar).Value = DBNull.Value
          Else
            cmd.Parameters.Add("@ResponseCardLevel", SqlDbType.NChar).Value = strResponseCardLevel
          End If

          ' Execute command.
          cmd.ExecuteNonQuery()
        End Using
        ' On the normal path the connection is closed here. If anything above throws, this line is
        ' skipped, and the disposal at End Using closes the connection instead.
        cn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' A thread abort is rethrown untouched so the general handler below does not turn it into an
      ' ApplicationException. The plain Throw keeps its original stack trace.
      Throw
    Catch ex2 As Exception
      ' Every other failure, whether in opening the connection, binding a value or executing the
      ' INSERT, becomes an ApplicationException. Its message names the method and the table and
      ' appends the original message, and the original is kept as InnerException. For a command
      ' timeout, for example, callers see this prefix followed by the SqlException's own text.
      ' Nothing is retried, and the single INSERT statement leaves no partial row behind.
      Throw New ApplicationException("clsDbVisaNetAuthorization.Insert: " & _
        "Error inserting record to table ""VisaNetAuthorization"": " & ex2.Message, ex2)

    End Try
  End Sub

End Class
