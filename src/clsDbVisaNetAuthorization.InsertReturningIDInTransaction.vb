Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbVisaNetAuthorization

#Region "- CRUD Methods -"

#Region "Insert"

    ''' <returns> The identity value assigned to the new row. </returns>
    Friend Shared Function Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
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
        ByVal strResponseCardLevel As String _
        ) As Integer

        ' Writes one authorization record, holding both the request fields sent and the response
        ' fields received, into the VisaNetAuthorization table, and returns the identity value the
        ' database assigned to the new row. The caller supplies an already open connection and the
        ' transaction to enlist in; both the insert and the identity lookup run on them, and this
        ' method never opens, commits or rolls back anything, so the row becomes permanent only
        ' when the caller commits. Each argument is bound as a named, typed parameter, with
        ' Nothing strings and empty nullable values written as SQL NULL. Once the insert has run,
        ' a second command on the same connection and transaction reads @@Identity. Any error
        ' other than a thread abort comes back as an ApplicationException that carries the
        ' original exception.
        Try

            ' Insert record into table.
            Dim strSQL As String = _
                "INSERT INTO [VisaNetAuthorization] (" & _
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
                "[RequestSharingGroup], " & _
                "[ResponseSharingGroup], " & _
                "[ResponseSystemTraceAuditNumber], " & _
                "[ResponseHostMessageIdentifier], " & _
                "[ResponseTransactionStatusCode], " & _
                "[SettlementDate], " & _
                "[ResponseApprovedAmount], " & _
                "[ResponseCardLevel]" & _
                ") VALUES (" & _
                "@StoreID, " & _
                "@RequestRecordFormat, " & _
                "@RequestApplicationType, " & _
                "@RequestAcquirerBIN, " & _
                "@RequestMerchantNumber, " & _
                "@RequestStoreNumber, " & _
                "@RequestTerminalNumber, " & _
                "@RequestDeviceCode, " & _
                "@RequestIndustryCode, " & _
                "@RequestCurrencyCode, " & _
                "@RequestCountryCode, " & _
                "@RequestCityCode, " & _
                "@RequestLanguageIndicator, " & _
                "@RequestTimeZoneDifferential, " & _
                "@RequestMerchantCategoryCode, " & _
                "@RequestRequestedACI, " & _
                "@RequestTransactionSequenceNumber, " & _
                "@RequestAuthorizationTransactionCode, " & _
                "@RequestCardholderIdentificationCode, " & _
                "@RequestAccountDataSource, " & _
                "@RequestTrack1Data, " & _
                "@RequestTrack2Data, " & _
                "@RequestManualAccountData, " & _
                "@RequestManualExpirationDate, " & _
                "@RequestCardholderIdentificationData, " & _
                "@RequestReceivingInstitutionID, " & _
                "@RequestTransactionAmount, " & _
                "@RequestSecondaryAmount, " & _
                "@RequestMarketSpecificData, " & _
                "@RequestCardAcceptorData, " & _
                "@RequestReversalTranID, " & _
                "@RequestReversalData, " & _
                "@RequestPurchaseIdentifier, " & _
                "@RequestGroupIIIVersionNumber, " & _
                "@ResponseRecordFormat, " & _
                "@ResponseApplicationType, " & _
                "@ResponseReturnedACI, " & _
                "@ResponseStoreNumber, " & _
                "@ResponseTerminalNumber, " & _
                "@ResponseAuthorizationSourceCode, " & _
                "@ResponseTransactionSequenceNumber, " & _
                "@ResponseResponseCode, " & _
                "@ResponseApprovalCode, " & _
                "@ResponseLocalTransactionDateTime, " & _
                "@ResponseAuthorizationResponseText, " & _
                "@ResponseAVSResultCode, " & _
                "@ResponseRetrievalReferenceNumber, " & _
                "@ResponseMarketSpecificDataID, " & _
                "@ResponseTransactionID, " & _
                "@ResponseValidationCode, " & _
                "@VisaNetBatchID, " & _
                "@Status, " & _
                "@RequestSharingGroup, " & _
                "@ResponseSharingGroup, " & _
                "@ResponseSystemTraceAuditNumber, " & _
                "@ResponseHostMessageIdentifier, " & _
                "@ResponseTransactionStatusCode, " & _
                "@SettlementDate, " & _
                "@ResponseApprovedAmount, " & _
                "@ResponseCardLevel" & _
                ")"

            ' The command is tied to both the caller's connection and transaction. SqlClient
            ' refuses to execute a command on a connection with a pending local transaction unless
            ' that transaction is assigned to the command, so this argument must be the
            ' transaction the caller began on this same connection. Passing Nothing works only
            ' when no transaction is pending. The connection must already be open, because nothing
            ' here opens it. The 15 second timeout applies to this command alone; a slower insert
            ' raises a SqlException, which the catch below wraps.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Time in seconds before terminating the attempt to execute a command.
                scCommand.CommandTimeout = 15

                ' Set parameter values.
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                ' This Nothing test, repeated for every string argument, exists because SqlClient
                ' does not send a parameter whose Value is Nothing, and the server would then
                ' report the named parameter as not supplied. DBNull.Value is sent as SQL NULL
                ' instead. Only Nothing takes this branch. An empty string is a real value and is
                ' stored as empty, or padded with spaces when the column is fixed width.
                If strRequestRecordFormat Is Nothing Then
                    scCommand.Parameters.Add("@RequestRecordFormat", SqlDbType.NChar).Value = DBNull.Value
                Else
                    ' No Size is set, so SqlClient sizes each NChar parameter from the length of
                    ' the string passed. Any padding up to the column width, or a length error for
                    ' a string longer than the column, comes from the server when the insert runs.
                    ' For example, a 3 character value sent to a wider NChar column comes back
                    ' padded with trailing spaces when read.
                    scCommand.Parameters.Add("@RequestRecordFormat", SqlDbType.NChar).Value = strRequestRecordFormat
                End If

                ' SqlClient matches parameters to the statement by name, not by position. The
                ' order of these Add calls therefore does not matter, but each name must match an
                ' @ placeholder in the statement text exactly. A misspelled name gives an unbound
                ' placeholder, and the insert fails.
                If strRequestApplicationType Is Nothing Then
                    scCommand.Parameters.Add("@RequestApplicationType", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestApplicationType", SqlDbType.NChar).Value = strRequestApplicationType
                End If

                If strRequestAcquirerBIN Is Nothing Then
                    scCommand.Parameters.Add("@RequestAcquirerBIN", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestAcquirerBIN", SqlDbType.NChar).Value = strRequestAcquirerBIN
                End If

                If strRequestMerchantNumber Is Nothing Then
                    scCommand.Parameters.Add("@RequestMerchantNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestMerchantNumber", SqlDbType.NChar).Value = strRequestMerchantNumber
                End If

                ' Although StoreID above is bound as an Int, this store number is bound as text,
                ' so it is stored exactly as the caller formats it, with any leading zeros intact.
                ' For example, "0012" stays "0012" rather than becoming 12.
                If strRequestStoreNumber Is Nothing Then
                    scCommand.Parameters.Add("@RequestStoreNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestStoreNumber", SqlDbType.NChar).Value = strRequestStoreNumber
                End If

                If strRequestTerminalNumber Is Nothing Then
                    scCommand.Parameters.Add("@RequestTerminalNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestTerminalNumber", SqlDbType.NChar).Value = strRequestTerminalNumber
                End If

                If strRequestDeviceCode Is Nothing Then
                    scCommand.Parameters.Add("@RequestDeviceCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestDeviceCode", SqlDbType.NChar).Value = strRequestDeviceCode
                End If

                If strRequestIndustryCode Is Nothing Then
                    scCommand.Parameters.Add("@RequestIndustryCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestIndustryCode", SqlDbType.NChar).Value = strRequestIndustryCode
                End If

                If strRequestCurrencyCode Is Nothing Then
                    scCommand.Parameters.Add("@RequestCurrencyCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestCurrencyCode", SqlDbType.NChar).Value = strRequestCurrencyCode
                End If

                If strRequestCountryCode Is Nothing Then
                    scCommand.Parameters.Add("@RequestCountryCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestCountryCode", SqlDbType.NChar).Value = strRequestCountryCode
                End If

                If strRequestCityCode Is Nothing Then
                    scCommand.Parameters.Add("@RequestCityCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestCityCode", SqlDbType.NChar).Value = strRequestCityCode
                End If

                If strRequestLanguageIndicator Is Nothing Then
                    scCommand.Parameters.Add("@RequestLanguageIndicator", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestLanguageIndicator", SqlDbType.NChar).Value = strRequestLanguageIndicator
                End If

                If strRequestTimeZoneDifferential Is Nothing Then
                    scCommand.Parameters.Add("@RequestTimeZoneDifferential", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestTimeZoneDifferential", SqlDbType.NChar).Value = strRequestTimeZoneDifferential
                End If

                If strRequestMerchantCategoryCode Is Nothing Then
                    scCommand.Parameters.Add("@RequestMerchantCategoryCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestMerchantCategoryCode", SqlDbType.NChar).Value = strRequestMerchantCategoryCode
                End If

                If strRequestRequestedACI Is Nothing Then
                    scCommand.Parameters.Add("@RequestRequestedACI", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestRequestedACI", SqlDbType.NChar).Value = strRequestRequestedACI
                End If

                If strRequestTransactionSequenceNumber Is Nothing Then
                    scCommand.Parameters.Add("@RequestTransactionSequenceNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestTransactionSequenceNumber", SqlDbType.NChar).Value = strRequestTransactionSequenceNumber
                End If

                If strRequestAuthorizationTransactionCode Is Nothing Then
                    scCommand.Parameters.Add("@RequestAuthorizationTransactionCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestAuthorizationTransactionCode", SqlDbType.NChar).Value = strRequestAuthorizationTransactionCode
                End If

                If strRequestCardholderIdentificationCode Is Nothing Then
                    scCommand.Parameters.Add("@RequestCardholderIdentificationCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestCardholderIdentificationCode", SqlDbType.NChar).Value = strRequestCardholderIdentificationCode
                End If

                If strRequestAccountDataSource Is Nothing Then
                    scCommand.Parameters.Add("@RequestAccountDataSource", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestAccountDataSource", SqlDbType.NChar).Value = strRequestAccountDataSource
                End If

                ' The track data and several later fields use NVarChar rather than NChar. NVarChar
                ' stores the string at its own length with no padding, so a value written here
                ' reads back unchanged, apart from any length limit the column enforces.
                If strRequestTrack1Data Is Nothing Then
                    scCommand.Parameters.Add("@RequestTrack1Data", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestTrack1Data", SqlDbType.NVarChar).Value = strRequestTrack1Data
                End If

                If strRequestTrack2Data Is Nothing Then
                    scCommand.Parameters.Add("@RequestTrack2Data", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestTrack2Data", SqlDbType.NVarChar).Value = strRequestTrack2Data
                End If

                If strRequestManualAccountData Is Nothing Then
                    scCommand.Parameters.Add("@RequestManualAccountData", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestManualAccountData", SqlDbType.NVarChar).Value = strRequestManualAccountData
                End If

                ' The expiration date travels as fixed-width text rather than a DateTime. Whatever
                ' format the caller uses is stored as is, and no date validation happens at this
                ' point.
                If strRequestManualExpirationDate Is Nothing Then
                    scCommand.Parameters.Add("@RequestManualExpirationDate", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestManualExpirationDate", SqlDbType.NChar).Value = strRequestManualExpirationDate
                End If

                If strRequestCardholderIdentificationData Is Nothing Then
                    scCommand.Parameters.Add("@RequestCardholderIdentificationData", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestCardholderIdentificationData", SqlDbType.NVarChar).Value = strRequestCardholderIdentificationData
                End If

                If strRequestReceivingInstitutionID Is Nothing Then
                    scCommand.Parameters.Add("@RequestReceivingInstitutionID", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestReceivingInstitutionID", SqlDbType.NVarChar).Value = strRequestReceivingInstitutionID
                End If

                ' Nullable Decimal arguments use HasValue rather than Is Nothing. An empty
                ' Decimal? becomes SQL NULL, while a value of 0 is a real amount and is stored as
                ' 0. Because the parameter is typed Money, the server holds at most four decimal
                ' places, and an amount outside the Money range fails when the command executes.
                If Not decRequestTransactionAmount.HasValue Then
                    scCommand.Parameters.Add("@RequestTransactionAmount", SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestTransactionAmount", SqlDbType.Money).Value = decRequestTransactionAmount
                End If

                ' The secondary amount follows the same rule as the transaction amount above. The
                ' two are bound independently, so either one can be NULL while the other holds a
                ' value.
                If Not decRequestSecondaryAmount.HasValue Then
                    scCommand.Parameters.Add("@RequestSecondaryAmount", SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestSecondaryAmount", SqlDbType.Money).Value = decRequestSecondaryAmount
                End If

                If strRequestMarketSpecificData Is Nothing Then
                    scCommand.Parameters.Add("@RequestMarketSpecificData", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestMarketSpecificData", SqlDbType.NVarChar).Value = strRequestMarketSpecificData
                End If

                If strRequestCardAcceptorData Is Nothing Then
                    scCommand.Parameters.Add("@RequestCardAcceptorData", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestCardAcceptorData", SqlDbType.NVarChar).Value = strRequestCardAcceptorData
                End If

                If strRequestReversalTranID Is Nothing Then
                    scCommand.Parameters.Add("@RequestReversalTranID", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestReversalTranID", SqlDbType.NVarChar).Value = strRequestReversalTranID
                End If

                If strRequestReversalData Is Nothing Then
                    scCommand.Parameters.Add("@RequestReversalData", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestReversalData", SqlDbType.NVarChar).Value = strRequestReversalData
                End If

                If strRequestPurchaseIdentifier Is Nothing Then
                    scCommand.Parameters.Add("@RequestPurchaseIdentifier", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestPurchaseIdentifier", SqlDbType.NChar).Value = strRequestPurchaseIdentifier
                End If

                If strRequestGroupIIIVersionNumber Is Nothing Then
                    scCommand.Parameters.Add("@RequestGroupIIIVersionNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestGroupIIIVersionNumber", SqlDbType.NChar).Value = strRequestGroupIIIVersionNumber
                End If

                ' From here the parameters carry the response side of the exchange. They are bound
                ' in the same way as the request fields, so a record written before a response
                ' arrives can pass Nothing for all of them and get NULL in each of those columns.
                If strResponseRecordFormat Is Nothing Then
                    scCommand.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = strResponseRecordFormat
                End If

                If strResponseApplicationType Is Nothing Then
                    scCommand.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = strResponseApplicationType
                End If

                If strResponseReturnedACI Is Nothing Then
                    scCommand.Parameters.Add("@ResponseReturnedACI", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseReturnedACI", SqlDbType.NChar).Value = strResponseReturnedACI
                End If

                If strResponseStoreNumber Is Nothing Then
                    scCommand.Parameters.Add("@ResponseStoreNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseStoreNumber", SqlDbType.NChar).Value = strResponseStoreNumber
                End If

                If strResponseTerminalNumber Is Nothing Then
                    scCommand.Parameters.Add("@ResponseTerminalNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseTerminalNumber", SqlDbType.NChar).Value = strResponseTerminalNumber
                End If

                If strResponseAuthorizationSourceCode Is Nothing Then
                    scCommand.Parameters.Add("@ResponseAuthorizationSourceCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseAuthorizationSourceCode", SqlDbType.NChar).Value = strResponseAuthorizationSourceCode
                End If

                If strResponseTransactionSequenceNumber Is Nothing Then
                    scCommand.Parameters.Add("@ResponseTransactionSequenceNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseTransactionSequenceNumber", SqlDbType.NChar).Value = strResponseTransactionSequenceNumber
                End If

                If strResponseResponseCode Is Nothing Then
                    scCommand.Parameters.Add("@ResponseResponseCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseResponseCode", SqlDbType.NChar).Value = strResponseResponseCode
                End If

                If strResponseApprovalCode Is Nothing Then
                    scCommand.Parameters.Add("@ResponseApprovalCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseApprovalCode", SqlDbType.NChar).Value = strResponseApprovalCode
                End If

                ' An empty DateTime? is stored as NULL. A supplied value is bound as the SQL
                ' datetime type, so a value outside that type's range, such as DateTime.MinValue,
                ' makes the insert fail with an error that the catch below wraps. Within the
                ' range, the server keeps only the precision that datetime supports.
                If Not dtResponseLocalTransactionDateTime.HasValue Then
                    scCommand.Parameters.Add("@ResponseLocalTransactionDateTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseLocalTransactionDateTime", SqlDbType.DateTime).Value = dtResponseLocalTransactionDateTime
                End If

                ' The response text is bound as NChar like the shorter codes around it, so it is
                ' subject to the same fixed-width padding behavior on the server.
                If strResponseAuthorizationResponseText Is Nothing Then
                    scCommand.Parameters.Add("@ResponseAuthorizationResponseText", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseAuthorizationResponseText", SqlDbType.NChar).Value = strResponseAuthorizationResponseText
                End If

                If strResponseAVSResultCode Is Nothing Then
                    scCommand.Parameters.Add("@ResponseAVSResultCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseAVSResultCode", SqlDbType.NChar).Value = strResponseAVSResultCode
                End If

                If strResponseRetrievalReferenceNumber Is Nothing Then
                    scCommand.Parameters.Add("@ResponseRetrievalReferenceNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseRetrievalReferenceNumber", SqlDbType.NChar).Value = strResponseRetrievalReferenceNumber
                End If

                If strResponseMarketSpecificDataID Is Nothing Then
                    scCommand.Parameters.Add("@ResponseMarketSpecificDataID", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseMarketSpecificDataID", SqlDbType.NChar).Value = strResponseMarketSpecificDataID
                End If

                If strResponseTransactionID Is Nothing Then
                    scCommand.Parameters.Add("@ResponseTransactionID", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseTransactionID", SqlDbType.NVarChar).Value = strResponseTransactionID
                End If

                If strResponseValidationCode Is Nothing Then
                    scCommand.Parameters.Add("@ResponseValidationCode", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseValidationCode", SqlDbType.NVarChar).Value = strResponseValidationCode
                End If

                ' The batch identifier is nullable, so a row can be written with no batch and
                ' given one later. A value is sent as an Int, exactly as passed.
                If Not intVisaNetBatchID.HasValue Then
                    scCommand.Parameters.Add("@VisaNetBatchID", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VisaNetBatchID", SqlDbType.Int).Value = intVisaNetBatchID
                End If

                ' Status is an optional integer. An empty value is stored as NULL, which is
                ' distinct from 0, so any code reading this column has to treat the two cases
                ' separately.
                If Not intStatus.HasValue Then
                    scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                End If

                ' The request sharing group is NVarChar, while the response sharing group just
                ' below it is Char. The two values can therefore differ in padding and in whether
                ' non-ASCII text is preserved.
                If strRequestSharingGroup Is Nothing Then
                    scCommand.Parameters.Add("@RequestSharingGroup", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@RequestSharingGroup", SqlDbType.NVarChar).Value = strRequestSharingGroup
                End If

                If strResponseSharingGroup Is Nothing Then
                    ' This parameter and the next two use Char, the non-Unicode fixed-width type,
                    ' rather than NChar. Characters outside the database's code page may not
                    ' survive the conversion, so these three values are expected to be plain
                    ' ASCII.
                    scCommand.Parameters.Add("@ResponseSharingGroup", SqlDbType.Char).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseSharingGroup", SqlDbType.Char).Value = strResponseSharingGroup
                End If

                If strResponseSystemTraceAuditNumber Is Nothing Then
                    scCommand.Parameters.Add("@ResponseSystemTraceAuditNumber", SqlDbType.Char).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseSystemTraceAuditNumber", SqlDbType.Char).Value = strResponseSystemTraceAuditNumber
                End If

                If strResponseHostMessageIdentifier Is Nothing Then
                    scCommand.Parameters.Add("@ResponseHostMessageIdentifier", SqlDbType.Char).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseHostMessageIdentifier", SqlDbType.Char).Value = strResponseHostMessageIdentifier
                End If

                scCommand.Parameters.Add("@ResponseTransactionStatusCode", SqlDbType.NVarChar).Value = strResponseTransactionStatusCode

                ' The settlement date is accepted and stored as free text in NVarChar. No parsing
                ' or format check is applied.
                If strSettlementDate Is Nothing Then
                    scCommand.Parameters.Add("@SettlementDate", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SettlementDate", SqlDbType.NVarChar).Value = strSettlementDate
                End If

                ' The approved amount follows the same Money rule as the request amounts: empty
                ' means NULL, 0 means zero, and values outside the Money range fail when the
                ' insert runs.
                If Not decResponseApprovedAmount.HasValue Then
                    scCommand.Parameters.Add("@ResponseApprovedAmount", SqlDbType.Money).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseApprovedAmount", SqlDbType.Money).Value = decResponseApprovedAmount
                End If

                ' The card level is the final placeholder in the statement. With it bound, every @
                ' name in the VALUES list has a matching parameter, and ExecuteNonQuery can run
                ' the insert inside the caller's transaction.
                If strResponseCardLevel Is Nothing Then
                    scCommand.Parameters.Add("@ResponseCardLevel", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ResponseCardLevel", SqlDbType.NChar).Value = strResponseCardLevel
                End If

                ' Insert record.
                scCommand.ExecuteNonQuery()

            End Using

#Disable Warning BC42016 ' Conversion from 'Object' to 'Integer' - a conversion is possible with the CInt function.

            ' Get the identity column value assigned to the new row.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

                ' Time in seconds before terminating the attempt to execute a command.
                scCommand.CommandTimeout = 15

                ' @@Identity gives the last identity value generated in this session, which is why
                ' the lookup must run on the same connection and transaction, directly after the
                ' insert. The server returns it as a numeric value boxed in an Object, and VB
                ' converts it implicitly to Integer for the return value. If the server returns
                ' DBNull, that conversion throws, and the catch below wraps the error.
                Insert = scCommand.ExecuteScalar

            End Using

            ' Restore default warning state.
#Enable Warning BC42016 ' Conversion from 'Object' to 'Integer' - a conversion is possible with the CInt function.

        Catch ex As System.Threading.ThreadAbortException

            ' A thread abort is rethrown unchanged, so it keeps its own type and is not turned
            ' into the ApplicationException below. Code that handles aborts can still recognize
            ' it.
            Throw

        Catch ex As Exception

            ' Every other failure, including SqlException, a timeout, or a failed conversion of
            ' the identity value, is replaced by an ApplicationException that names this method
            ' and the table, with the original error kept as InnerException. The caller remains
            ' responsible for rolling back the transaction it passed in.
            Throw New ApplicationException("clsDbVisaNetAuthorization.Insert: Error inserting record to table ""VisaNetAuthorization"": " & ex.Message, ex)

        End Try

    End Function

#End Region

#End Region

End Class
