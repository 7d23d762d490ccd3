' Holds an in-memory table schema and a strongly typed row for authorization records, each pairing
' request fields with response fields plus batch, status and timestamp columns. InitClass builds
' 62 columns and caches each in a field. InitVars re-reads those fields from the existing column
' collection by name. The row class reaches its values through those cached columns via a table
' reference taken once at construction. Because the builder override returns
' clsDrVisaNetAuthorization, the change and delete overrides can cast e.Row and relay it through
' typed events.
Partial Friend NotInheritable Class clsDbVisaNetAuthorization

#Region " typed DataTable "

    Partial Friend Class clsDtVisaNetAuthorization
        Inherits TypedTableBase(Of clsDrVisaNetAuthorization)

        ''' <summary>
        ''' Rebinds every cached column field to the column of the same name already in the
        ''' collection, for when the columns exist but the fields do not point at them. The lookup
        ''' is by name, so a renamed or missing column leaves its field as Nothing and gives no
        ''' error here. A later row property then fails when it indexes by that field. The names
        ''' here must stay in step with those used in InitClass.
        ''' </summary>
        Friend Sub InitVars()
            ' Each lookup here must match the name string passed to the DataColumn constructor in
            ' InitClass exactly, or the field stays Nothing.
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcRequestRecordFormat = MyBase.Columns("RequestRecordFormat")
            Me.m_dcRequestApplicationType = MyBase.Columns("RequestApplicationType")
            Me.m_dcRequestAcquirerBIN = MyBase.Columns("RequestAcquirerBIN")
            Me.m_dcRequestMerchantNumber = MyBase.Columns("RequestMerchantNumber")
            Me.m_dcRequestStoreNumber = MyBase.Columns("RequestStoreNumber")
            Me.m_dcRequestTerminalNumber = MyBase.Columns("RequestTerminalNumber")
            Me.m_dcRequestDeviceCode = MyBase.Columns("RequestDeviceCode")
            Me.m_dcRequestIndustryCode = MyBase.Columns("RequestIndustryCode")
            Me.m_dcRequestCurrencyCode = MyBase.Columns("RequestCurrencyCode")
            Me.m_dcRequestCountryCode = MyBase.Columns("RequestCountryCode")
            Me.m_dcRequestCityCode = MyBase.Columns("RequestCityCode")
            Me.m_dcRequestLanguageIndicator = MyBase.Columns("RequestLanguageIndicator")
            Me.m_dcRequestTimeZoneDifferential = MyBase.Columns("RequestTimeZoneDifferential")
            Me.m_dcRequestMerchantCategoryCode = MyBase.Columns("RequestMerchantCategoryCode")
            Me.m_dcRequestRequestedACI = MyBase.Columns("RequestRequestedACI")
            Me.m_dcRequestTransactionSequenceNumber = MyBase.Columns("RequestTransactionSequenceNumber")
            Me.m_dcRequestAuthorizationTransactionCode = MyBase.Columns("RequestAuthorizationTransactionCode")
            Me.m_dcRequestCardholderIdentificationCode = MyBase.Columns("RequestCardholderIdentificationCode")
            Me.m_dcRequestAccountDataSource = MyBase.Columns("RequestAccountDataSource")
            Me.m_dcRequestTrack1Data = MyBase.Columns("RequestTrack1Data")
            Me.m_dcRequestTrack2Data = MyBase.Columns("RequestTrack2Data")
            Me.m_dcRequestManualAccountData = MyBase.Columns("RequestManualAccountData")
            Me.m_dcRequestManualExpirationDate = MyBase.Columns("RequestManualExpirationDate")
            Me.m_dcRequestCardholderIdentificationData = MyBase.Columns("RequestCardholderIdentificationData")
            Me.m_dcRequestReceivingInstitutionID = MyBase.Columns("RequestReceivingInstitutionID")
            Me.m_dcRequestTransactionAmount = MyBase.Columns("RequestTransactionAmount")
            Me.m_dcRequestSecondaryAmount = MyBase.Columns("RequestSecondaryAmount")
            Me.m_dcRequestMarketSpecificData = MyBase.Columns("RequestMarketSpecificData")
            Me.m_dcRequestCardAcceptorData = MyBase.Columns("RequestCardAcceptorData")
            Me.m_dcRequestReversalTranID = MyBase.Columns("RequestReversalTranID")
            Me.m_dcRequestReversalData = MyBase.Columns("RequestReversalData")
            Me.m_dcRequestPurchaseIdentifier = MyBase.Columns("RequestPurchaseIdentifier")
            Me.m_dcRequestGroupIIIVersionNumber = MyBase.Columns("RequestGroupIIIVersionNumber")
            Me.m_dcResponseRecordFormat = MyBase.Columns("ResponseRecordFormat")
            Me.m_dcResponseApplicationType = MyBase.Columns("ResponseApplicationType")
            Me.m_dcResponseReturnedACI = MyBase.Columns("ResponseReturnedACI")
            Me.m_dcResponseStoreNumber = MyBase.Columns("ResponseStoreNumber")
            Me.m_dcResponseTerminalNumber = MyBase.Columns("ResponseTerminalNumber")
            Me.m_dcResponseAuthorizationSourceCode = MyBase.Columns("ResponseAuthorizationSourceCode")
            Me.m_dcResponseTransactionSequenceNumber = MyBase.Columns("ResponseTransactionSequenceNumber")
            Me.m_dcResponseResponseCode = MyBase.Columns("ResponseResponseCode")
            Me.m_dcResponseApprovalCode = MyBase.Columns("ResponseApprovalCode")
            Me.m_dcResponseLocalTransactionDateTime = MyBase.Columns("ResponseLocalTransactionDateTime")
            Me.m_dcResponseAuthorizationResponseText = MyBase.Columns("ResponseAuthorizationResponseText")
            Me.m_dcResponseAVSResultCode = MyBase.Columns("ResponseAVSResultCode")
            Me.m_dcResponseRetrievalReferenceNumber = MyBase.Columns("ResponseRetrievalReferenceNumber")
            Me.m_dcResponseMarketSpecificDataID = MyBase.Columns("ResponseMarketSpecificDataID")
            Me.m_dcResponseTransactionID = MyBase.Columns("ResponseTransactionID")
            Me.m_dcResponseValidationCode = MyBase.Columns("ResponseValidationCode")
            ' VisaNetBatchID and Status are the only Int32 columns besides ID and StoreID, and
            ' unlike those two they accept DBNull.
            Me.m_dcVisaNetBatchID = MyBase.Columns("VisaNetBatchID")
            Me.m_dcStatus = MyBase.Columns("Status")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcRequestSharingGroup = MyBase.Columns("RequestSharingGroup")
            Me.m_dcResponseSharingGroup = MyBase.Columns("ResponseSharingGroup")
            Me.m_dcResponseSystemTraceAuditNumber = MyBase.Columns("ResponseSystemTraceAuditNumber")
            Me.m_dcResponseHostMessageIdentifier = MyBase.Columns("ResponseHostMessageIdentifier")
            Me.m_dcResponseTransactionStatusCode = MyBase.Columns("ResponseTransactionStatusCode")
            Me.m_dcSettlementDate = MyBase.Columns("SettlementDate")
            Me.m_dcResponseApprovedAmount = MyBase.Columns("ResponseApprovedAmount")
            Me.m_dcResponseCardLevel = MyBase.Columns("ResponseCardLevel")
        End Sub

        ''' <summary>
        ''' Creates each column with its type and nullability, stores it in its field and appends it
        ''' to the collection. Columns.Add appends, so the order of these blocks fixes the column
        ''' ordinals: ID is ordinal 0, StoreID is 1 and ResponseCardLevel, the last, is 61.
        ''' Reordering blocks changes ordinal-based access and the layout of any XML or bulk load
        ''' that relies on position.
        ''' </summary>
        Private Sub InitClass()
            ' Nothing as the expression means the column stores values rather than computing them.
            ' MappingType.Element makes it serialize as a child element in the table's XML output.
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            ' ID, StoreID and ResponseTransactionStatusCode are the only columns here that reject
            ' DBNull. Adding a row without them set fails the null check when the row is added to
            ' the table.
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)

            Me.m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStoreID)

            ' From here the Request columns are nullable strings, except for the two Decimal
            ' amounts further down. Their row properties therefore come with Is...Null and
            ' Set...Null helpers.
            Me.m_dcRequestRecordFormat = New DataColumn("RequestRecordFormat", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestRecordFormat.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestRecordFormat)

            Me.m_dcRequestApplicationType = New DataColumn("RequestApplicationType", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestApplicationType.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestApplicationType)

            Me.m_dcRequestAcquirerBIN = New DataColumn("RequestAcquirerBIN", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestAcquirerBIN.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestAcquirerBIN)

            Me.m_dcRequestMerchantNumber = New DataColumn("RequestMerchantNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestMerchantNumber.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestMerchantNumber)

            Me.m_dcRequestStoreNumber = New DataColumn("RequestStoreNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestStoreNumber.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestStoreNumber)

            Me.m_dcRequestTerminalNumber = New DataColumn("RequestTerminalNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestTerminalNumber.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestTerminalNumber)

            Me.m_dcRequestDeviceCode = New DataColumn("RequestDeviceCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestDeviceCode.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestDeviceCode)

            Me.m_dcRequestIndustryCode = New DataColumn("RequestIndustryCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestIndustryCode.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestIndustryCode)

            Me.m_dcRequestCurrencyCode = New DataColumn("RequestCurrencyCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestCurrencyCode.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestCurrencyCode)

            Me.m_dcRequestCountryCode = New DataColumn("RequestCountryCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestCountryCode.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestCountryCode)

            Me.m_dcRequestCityCode = New DataColumn("RequestCityCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestCityCode.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestCityCode)

            Me.m_dcRequestLanguageIndicator = New DataColumn("RequestLanguageIndicator", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestLanguageIndicator.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestLanguageIndicator)

            Me.m_dcRequestTimeZoneDifferential = New DataColumn("RequestTimeZoneDifferential", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestTimeZoneDifferential.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestTimeZoneDifferential)

            Me.m_dcRequestMerchantCategoryCode = New DataColumn("RequestMerchantCategoryCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestMerchantCategoryCode.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestMerchantCategoryCode)

            Me.m_dcRequestRequestedACI = New DataColumn("RequestRequestedACI", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestRequestedACI.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestRequestedACI)

            Me.m_dcRequestTransactionSequenceNumber = New DataColumn("RequestTransactionSequenceNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestTransactionSequenceNumber.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestTransactionSequenceNumber)

            Me.m_dcRequestAuthorizationTransactionCode = New DataColumn("RequestAuthorizationTransactionCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestAuthorizationTransactionCode.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestAuthorizationTransactionCode)

            Me.m_dcRequestCardholderIdentificationCode = New DataColumn("RequestCardholderIdentificationCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestCardholderIdentificationCode.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestCardholderIdentificationCode)

            Me.m_dcRequestAccountDataSource = New DataColumn("RequestAccountDataSource", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestAccountDataSource.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestAccountDataSource)

            Me.m_dcRequestTrack1Data = New DataColumn("RequestTrack1Data", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestTrack1Data.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestTrack1Data)

            Me.m_dcRequestTrack2Data = New DataColumn("RequestTrack2Data", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestTrack2Data.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestTrack2Data)

            Me.m_dcRequestManualAccountData = New DataColumn("RequestManualAccountData", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestManualAccountData.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestManualAccountData)

            Me.m_dcRequestManualExpirationDate = New DataColumn("RequestManualExpirationDate", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestManualExpirationDate.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestManualExpirationDate)

            Me.m_dcRequestCardholderIdentificationData = New DataColumn("RequestCardholderIdentificationData", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestCardholderIdentificationData.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestCardholderIdentificationData)

            Me.m_dcRequestReceivingInstitutionID = New DataColumn("RequestReceivingInstitutionID", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestReceivingInstitutionID.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestReceivingInstitutionID)

            ' RequestTransactionAmount, RequestSecondaryAmount and ResponseApprovedAmount are the
            ' only Decimal columns. Callers must assign Decimal-compatible values, and DBNull
            ' marks an absent amount rather than zero.
            Me.m_dcRequestTransactionAmount = New DataColumn("RequestTransactionAmount", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestTransactionAmount.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestTransactionAmount)

            Me.m_dcRequestSecondaryAmount = New DataColumn("RequestSecondaryAmount", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestSecondaryAmount.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestSecondaryAmount)

            Me.m_dcRequestMarketSpecificData = New DataColumn("RequestMarketSpecificData", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestMarketSpecificData.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestMarketSpecificData)

            Me.m_dcRequestCardAcceptorData = New DataColumn("RequestCardAcceptorData", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestCardAcceptorData.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestCardAcceptorData)

            Me.m_dcRequestReversalTranID = New DataColumn("RequestReversalTranID", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestReversalTranID.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestReversalTranID)

            Me.m_dcRequestReversalData = New DataColumn("RequestReversalData", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestReversalData.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestReversalData)

            Me.m_dcRequestPurchaseIdentifier = New DataColumn("RequestPurchaseIdentifier", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestPurchaseIdentifier.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestPurchaseIdentifier)

            Me.m_dcRequestGroupIIIVersionNumber = New DataColumn("RequestGroupIIIVersionNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestGroupIIIVersionNumber.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestGroupIIIVersionNumber)

            Me.m_dcResponseRecordFormat = New DataColumn("ResponseRecordFormat", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseRecordFormat.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseRecordFormat)

            Me.m_dcResponseApplicationType = New DataColumn("ResponseApplicationType", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseApplicationType.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseApplicationType)

            Me.m_dcResponseReturnedACI = New DataColumn("ResponseReturnedACI", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseReturnedACI.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseReturnedACI)

            Me.m_dcResponseStoreNumber = New DataColumn("ResponseStoreNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseStoreNumber.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseStoreNumber)

            Me.m_dcResponseTerminalNumber = New DataColumn("ResponseTerminalNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseTerminalNumber.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseTerminalNumber)

            Me.m_dcResponseAuthorizationSourceCode = New DataColumn("ResponseAuthorizationSourceCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseAuthorizationSourceCode.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseAuthorizationSourceCode)

            Me.m_dcResponseTransactionSequenceNumber = New DataColumn("ResponseTransactionSequenceNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseTransactionSequenceNumber.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseTransactionSequenceNumber)

            Me.m_dcResponseResponseCode = New DataColumn("ResponseResponseCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseResponseCode.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseResponseCode)

            Me.m_dcResponseApprovalCode = New DataColumn("ResponseApprovalCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseApprovalCode.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseApprovalCode)

            ' This is the only DateTime column. SettlementDate, further down, is held as a string,
            ' so the two dates are compared and formatted differently.
            Me.m_dcResponseLocalTransactionDateTime = New DataColumn("ResponseLocalTransactionDateTime", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseLocalTransactionDateTime.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseLocalTransactionDateTime)

            Me.m_dcResponseAuthorizationResponseText = New DataColumn("ResponseAuthorizationResponseText", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseAuthorizationResponseText.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseAuthorizationResponseText)

            Me.m_dcResponseAVSResultCode = New DataColumn("ResponseAVSResultCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseAVSResultCode.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseAVSResultCode)

            Me.m_dcResponseRetrievalReferenceNumber = New DataColumn("ResponseRetrievalReferenceNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseRetrievalReferenceNumber.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseRetrievalReferenceNumber)

            Me.m_dcResponseMarketSpecificDataID = New DataColumn("ResponseMarketSpecificDataID", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseMarketSpecificDataID.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseMarketSpecificDataID)

            Me.m_dcResponseTransactionID = New DataColumn("ResponseTransactionID", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseTransactionID.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseTransactionID)

            Me.m_dcResponseValidationCode = New DataColumn("ResponseValidationCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseValidationCode.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseValidationCode)

            Me.m_dcVisaNetBatchID = New DataColumn("VisaNetBatchID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcVisaNetBatchID.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcVisaNetBatchID)

            Me.m_dcStatus = New DataColumn("Status", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcStatus.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcStatus)

            ' DBTimeStamp holds raw bytes as a Byte array and is not interpreted by this code.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)

            Me.m_dcRequestSharingGroup = New DataColumn("RequestSharingGroup", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcRequestSharingGroup.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcRequestSharingGroup)

            Me.m_dcResponseSharingGroup = New DataColumn("ResponseSharingGroup", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseSharingGroup.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseSharingGroup)

            Me.m_dcResponseSystemTraceAuditNumber = New DataColumn("ResponseSystemTraceAuditNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseSystemTraceAuditNumber.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseSystemTraceAuditNumber)

            Me.m_dcResponseHostMessageIdentifier = New DataColumn("ResponseHostMessageIdentifier", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseHostMessageIdentifier.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseHostMessageIdentifier)

            Me.m_dcResponseTransactionStatusCode = New DataColumn("ResponseTransactionStatusCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            ' This column is non-nullable, although it sits among nullable response fields. Any
            ' insert path must supply a value before the row is added.
            Me.m_dcResponseTransactionStatusCode.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcResponseTransactionStatusCode)

            ' SettlementDate is typed String, not DateTime, so no date parsing or validation
            ' happens at the column level.
            Me.m_dcSettlementDate = New DataColumn("SettlementDate", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcSettlementDate.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcSettlementDate)

            Me.m_dcResponseApprovedAmount = New DataColumn("ResponseApprovedAmount", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseApprovedAmount.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseApprovedAmount)

            Me.m_dcResponseCardLevel = New DataColumn("ResponseCardLevel", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcResponseCardLevel.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcResponseCardLevel)

        End Sub

        ''' <summary>
        ''' Works because DataTable.NewRow creates its row through the NewRowFromBuilder override
        ''' below, so the DirectCast cannot fail. The row is detached until it is added to Rows.
        ''' </summary>
        Public Function NewVisaNetAuthorizationRow() As clsDrVisaNetAuthorization
            Return DirectCast(Me.NewRow, clsDrVisaNetAuthorization)
        End Function

        ''' <summary>
        ''' The base table calls this whenever it materializes a row, so every row it creates is a
        ''' clsDrVisaNetAuthorization. The event overrides below rely on that for their casts.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrVisaNetAuthorization(builder)
        End Function

        ''' <summary>
        ''' Tells the base class which element type to use when it builds row arrays, keeping them
        ''' typed as clsDrVisaNetAuthorization.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrVisaNetAuthorization)
        End Function

        ''' <summary>
        ''' The base call comes first, so the untyped RowChanged handlers run before the typed
        ''' VisaNetAuthorizationRowChanged handlers for the same change. The event args carry the
        ''' row already cast, plus the original action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent VisaNetAuthorizationRowChanged(Me, New clsDtVisaNetAuthorizationRowChangeEventArgs(CType(e.Row, clsDrVisaNetAuthorization), e.Action))
        End Sub

        ''' <summary>
        ''' Like the changed override, this raises the base event and then the typed
        ''' VisaNetAuthorizationRowChanging, passing the row and the pending action.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent VisaNetAuthorizationRowChanging(Me, New clsDtVisaNetAuthorizationRowChangeEventArgs(CType(e.Row, clsDrVisaNetAuthorization), e.Action))
        End Sub

        ''' <summary>
        ''' Raised after a delete; the row passed on is in the Deleted or Detached state, so
        ''' handlers reading its column values may get an exception.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent VisaNetAuthorizationRowDeleted(Me, New clsDtVisaNetAuthorizationRowChangeEventArgs(CType(e.Row, clsDrVisaNetAuthorization), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before a delete takes effect, while the row's values are still readable.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent VisaNetAuthorizationRowDeleting(Me, New clsDtVisaNetAuthorizationRowChangeEventArgs(CType(e.Row, clsDrVisaNetAuthorization), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove deletes the row and accepts that change at once, so the row is detached
        ''' rather than left marked Deleted. Both deleting overrides above fire for it.
        ''' </summary>
        Public Sub RemoveVisaNetAuthorizationRow(ByVal row As clsDrVisaNetAuthorization)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Signature for the typed row events raised by the four overrides above. The args carry
        ''' the row already cast to clsDrVisaNetAuthorization.
        ''' </summary>
        Public Delegate Sub VisaNetAuthorizationRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtVisaNetAuthorizationRowChangeEventArgs)

    End Class

#End Region

#Region " clsDrVisaNetAuthorization "

    Partial Friend Class clsDrVisaNetAuthorization
        Inherits DataRow

        ''' <summary>
        ''' Cached typed parent table, set once in the constructor. Every property reaches its
        ''' column objects through this reference rather than by column name.
        ''' </summary>
        Private m_dtVisaNetAuthorization As clsDtVisaNetAuthorization

        ''' <summary>
        ''' Friend, so rows are created through the table's NewRowFromBuilder rather than directly.
        ''' The builder ties the row to its table before the cast below.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The cast succeeds because only clsDtVisaNetAuthorization's builder override
            ' constructs this row type.
            Me.m_dtVisaNetAuthorization = CType(Me.Table, clsDtVisaNetAuthorization)
        End Sub

        ''' <summary>
        ''' ID has no null check or wrapped exception, unlike the string properties. Its column
        ''' disallows DBNull, so a stored row is expected to always hold an Int32 here.
        ''' </summary>
        Public Property ID() As System.Int32
            Get
                ' The CType converts the boxed column value to Int32.
                Return CType(Me(Me.m_dtVisaNetAuthorization.IDColumn), System.Int32)
            End Get
            Set(ByVal Value As System.Int32)
                Me(Me.m_dtVisaNetAuthorization.IDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' StoreID follows the same pattern as ID: a non-nullable Int32 read with a direct cast.
        ''' </summary>
        Public Property StoreID() As System.Int32
            Get
                Return CType(Me(Me.m_dtVisaNetAuthorization.StoreIDColumn), System.Int32)
            End Get
            Set(ByVal Value As System.Int32)
                Me(Me.m_dtVisaNetAuthorization.StoreIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Nullable string properties use one pattern: the getter converts the stored value, the
        ''' setter stores it, and IsXNull and SetXNull test for or assign DBNull.
        ''' </summary>
        Public Property RequestRecordFormat() As System.String
            Get
                ' When the column holds DBNull, CType to String throws InvalidCastException. The
                ' catch turns that into a StrongTypingException whose message names the column.
                ' Callers should check IsRequestRecordFormatNull first when the field may be
                ' absent.
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.RequestRecordFormatColumn), System.String)
                Catch e As InvalidCastException
                    ' The original InvalidCastException is kept as the inner exception, so the
                    ' conversion failure remains visible to whoever catches this.
                    Throw New StrongTypingException("The value for column 'RequestRecordFormat' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As System.String)
                ' Assigning through the row indexer raises the table's RowChanging and RowChanged,
                ' and so the typed events above, unless the row is inside BeginEdit.
                Me(Me.m_dtVisaNetAuthorization.RequestRecordFormatColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Tests the stored value for DBNull; this is the safe way to find out whether
        ''' RequestRecordFormat can be read without the getter throwing.
        ''' </summary>
        Public Function IsRequestRecordFormatNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestRecordFormatColumn)
        End Function

        ''' <summary>
        ''' The only way through this class to clear the field back to DBNull. The string setter
        ''' stores whatever string it is given, and that is not the same as a null column value.
        ''' </summary>
        Public Sub SetRequestRecordFormatNull()
            ' Convert.DBNull is DBNull.Value, so after this IsRequestRecordFormatNull returns
            ' True.
            Me(Me.m_dtVisaNetAuthorization.RequestRecordFormatColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same getter, setter and null-helper pattern as RequestRecordFormat: reading while the
        ''' column is DBNull raises StrongTypingException.
        ''' </summary>
        Public Property RequestApplicationType() As System.String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.RequestApplicationTypeColumn), System.String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'RequestApplicationType' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As System.String)
                Me(Me.m_dtVisaNetAuthorization.RequestApplicationTypeColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' A True result means the RequestApplicationType getter would throw StrongTypingException.
        ''' </summary>
        Public Function IsRequestApplicationTypeNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestApplicationTypeColumn)
        End Function

        Public Sub SetRequestApplicationTypeNull()
            Me(Me.m_dtVisaNetAuthorization.RequestApplicationTypeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' RequestAcquirerBIN is stored as a string. Any leading zeros in the assigned text are
        ''' kept as given.
        ''' </summary>
        Public Property RequestAcquirerBIN() As System.String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.RequestAcquirerBINColumn), System.String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'RequestAcquirerBIN' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As System.String)
                Me(Me.m_dtVisaNetAuthorization.RequestAcquirerBINColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Check this before reading RequestAcquirerBIN when the column may not have been filled.
        ''' </summary>
        Public Function IsRequestAcquirerBINNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestAcquirerBINColumn)
        End Function

        Public Sub SetRequestAcquirerBINNull()
            Me(Me.m_dtVisaNetAuthorization.RequestAcquirerBINColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' RequestMerchantNumber follows the same nullable-string pattern. Unlike the earlier
        ''' properties, no IsRequestMerchantNumberNull or SetRequestMerchantNumberNull helper is
        ''' declared alongside it.
        ''' </summary>
        Public Property RequestMerchantNumber() As System.String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.RequestMerchantNumberColumn), System.String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'RequestMerchantNumber' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As System.String)
                Me(Me.m_dtVisaNetAuthorization.RequestMerchantNumberColumn) = Value
            End Set
        End Property

    End Class

#End Region

End Class
