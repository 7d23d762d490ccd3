' Reads rows of the VisaNetAuthorization table through ADO.NET, each method sending the same fixed
' column list and differing in filter, connection handling and result shape. The two GetRecord
' functions open their own connection from Settings.RmsConnectionString and fill a
' clsDsVisaNetAuthorization dataset, while GetDataRow, GetDataRowLike and GetDataTable run on a
' connection the caller supplies and fill a clsDtVisaNetAuthorization table. Filters are built
' from SqlParameter names: each name, minus its '@', becomes a column name, and the conditions are
' joined with AND. Every method wraps failures other than thread aborts in an ApplicationException
' that keeps the original as its inner exception. The column list is written out in each query, so
' adding or renaming a column means editing every string.
Partial Friend NotInheritable Class clsDbVisaNetAuthorization
#Region "Selects"

    ''' <summary>
    ''' Returns a dataset holding every row whose columns equal all the given parameter values. With
    ''' no parameters the query gets no WHERE clause and returns the whole table, and when nothing
    ''' matches an empty dataset comes back rather than Nothing.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVisaNetAuthorization
        Try

            ' Stays Nothing only until the adapter step; a failure before that point leaves
            ' through the catch instead of reaching the Return.
            Dim dsTables As clsDsVisaNetAuthorization = Nothing
            ' Collects one condition per parameter, in the order the caller passed them.
            Dim astrWhere As New List(Of String)
            ' The columns are listed by name rather than with *, so the result's columns and their
            ' order are fixed by this string.
            Dim strSql As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"
            For Each scParam As SqlClient.SqlParameter In aspParams
                ' The parameter name serves as both the column name and the placeholder, so a name
                ' without the '@' prefix is rejected before any SQL is built; the outer catch then
                ' rewraps this exception.
                If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                ' Trim removes every leading and trailing '@', so "@StoreID" yields "[StoreID] =
                ' @StoreID"; the brackets quote the column name, and the value itself travels as a
                ' parameter rather than in the SQL text.
                astrWhere.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
            Next
            ' With parameters "@StoreID" and "@Status" the query ends "WHERE [StoreID] = @StoreID
            ' AND [Status] = @Status"; an empty list adds nothing and leaves the query unfiltered.
            If astrWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(astrWhere.ToArray, " AND ")

            ' This connection belongs to this call alone, and End Using disposes it even when Fill
            ' throws.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' The timeout is in seconds; a query that runs longer raises a SqlException,
                    ' which the catch below wraps.
                    scCommand.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached, not copies; ADO.NET
                    ' rejects a parameter that already belongs to another command's collection.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dsTables = New clsDsVisaNetAuthorization
                        ' Fill adds the result rows to the dataset's table named
                        ' VisaNetAuthorization and creates that table if the dataset has none by
                        ' that name.
                        sdaAdapter.Fill(dsTables, "VisaNetAuthorization")
                    End Using
                End Using

                scConnection.Close()
            End Using

            Return dsTables

        Catch ex1 As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged, so callers see the abort itself rather than a
            ' wrapped ApplicationException.
            Throw
        Catch ex As Exception
            ' Any other failure, including a bad parameter name or a timeout, is wrapped with the
            ' table name and the original message, and the original exception is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetRecord: Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVisaNetAuthorization
        Try

            Dim dsTables As clsDsVisaNetAuthorization = Nothing
            Dim astrWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"
            For Each scParam As SqlClient.SqlParameter In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                ' The test looks at the runtime type of Value, not at SqlDbType, so a parameter
                ' for a text column whose value is DBNull or Nothing takes the "=" branch.
                If TypeOf scParam.Value Is String Then
                    ' For example, "@ResponseApprovalCode" becomes "[ResponseApprovalCode] LIKE
                    ' @ResponseApprovalCode".
                    astrWhere.Add("[" & scParam.ParameterName.Trim("@"c) & "] LIKE " & scParam.ParameterName)
                Else
                    astrWhere.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(astrWhere.ToArray, " AND ")

            ' Uses the same private connection as GetRecord; only the way the WHERE clause is
            ' built differs.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        dsTables = New clsDsVisaNetAuthorization
                        sdaAdapter.Fill(dsTables, "VisaNetAuthorization")
                    End Using
                End Using

                scConnection.Close()
            End Using

            Return dsTables

        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetRecord: Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns the first row of the whole table, or Nothing when the table is empty. It runs on the
    ''' caller's connection: SqlDataAdapter.Fill opens a closed connection and closes it again
    ''' afterwards, and it leaves an already open connection open.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrVisaNetAuthorization
        Try

            Dim drReturn As clsDrVisaNetAuthorization = Nothing
            Dim strSql As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"
            ' No ORDER BY is sent, so the server decides which row comes first.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' The rows come from this typed table, and the DirectCast below relies on them
                    ' being clsDrVisaNetAuthorization instances.
                    Using dtResult As New clsDtVisaNetAuthorization
                        sdaAdapter.Fill(dtResult)
                        ' Only the first row is kept and any further rows are discarded; zero rows
                        ' leaves drReturn as Nothing.
                        If dtResult.Rows.Count > 0 Then drReturn = DirectCast(dtResult.Rows(0), clsDrVisaNetAuthorization)
                    End Using
                End Using
            End Using

            ' Callers must check for Nothing before they read any field.
            Return drReturn

        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataRow: Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the first row whose columns equal all the given parameter values, or Nothing when
    ''' none match, using the caller's connection. The WHERE clause is built exactly as in
    ''' GetRecord, and with no parameters this overload returns the same row as the connection-only
    ''' overload.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrVisaNetAuthorization
        Try

            Dim drReturn As clsDrVisaNetAuthorization = Nothing
            Dim astrWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"
            For Each scParam As SqlClient.SqlParameter In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                ' As in GetRecord, "@Status" becomes "[Status] = @Status".
                astrWhere.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
            Next
            If astrWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(astrWhere.ToArray, " AND ")
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The same rule about parameter objects applies here: each one is attached to this
                ' command's collection.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtResult As New clsDtVisaNetAuthorization
                        sdaAdapter.Fill(dtResult)
                        ' When several rows match, only the first one the server returns is kept,
                        ' because the query has no ORDER BY.
                        If dtResult.Rows.Count > 0 Then drReturn = DirectCast(dtResult.Rows(0), clsDrVisaNetAuthorization)
                    End Using
                End Using
            End Using

            Return drReturn

        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataRow: Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE rule of GetRecordLike with the single-row result of GetDataRow. String
    ''' values act as patterns, other values are compared with "=", and only the first matching row
    ''' comes back, or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrVisaNetAuthorization
        Try

            Dim drReturn As clsDrVisaNetAuthorization = Nothing
            Dim astrWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"
            For Each scParam As SqlClient.SqlParameter In aspParams
                If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
                ' Uses the same runtime-type test as GetRecordLike, so a Nothing or DBNull value
                ' is compared with "=".
                If TypeOf scParam.Value Is String Then
                    astrWhere.Add("[" & scParam.ParameterName.Trim("@"c) & "] LIKE " & scParam.ParameterName)
                Else
                    astrWhere.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(astrWhere.ToArray, " AND ")
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtResult As New clsDtVisaNetAuthorization
                        sdaAdapter.Fill(dtResult)
                        ' A pattern such as "4%" can match many rows; only the first is returned.
                        If dtResult.Rows.Count > 0 Then drReturn = DirectCast(dtResult.Rows(0), clsDrVisaNetAuthorization)
                    End Using
                End Using
            End Using

            Return drReturn

        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataRow: Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try
    End Function


    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDrVisaNetAuthorization
        Try

            Dim drReturn As clsDrVisaNetAuthorization = Nothing
            Dim strSql As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so the comparison is
                ' made against an int parameter.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtResult As New clsDtVisaNetAuthorization
                        sdaAdapter.Fill(dtResult)
                        ' If more than one row shared an ID, only the first would be kept.
                        If dtResult.Rows.Count > 0 Then drReturn = DirectCast(dtResult.Rows(0), clsDrVisaNetAuthorization)
                    End Using
                End Using
            End Using

            Return drReturn

        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataRow: Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns every row of the table in a new typed table. On success the result is never Nothing,
    ''' though it can hold zero rows, and the caller's connection is opened and closed by the same
    ''' rule as in GetDataRow.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtVisaNetAuthorization
        Try

            Dim strSql As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' This table is not in a Using block because it is the return value; the
                    ' caller owns it and is responsible for disposing it.
                    Dim dtResult As New clsDtVisaNetAuthorization
                    sdaAdapter.Fill(dtResult)
                    ' Returning from inside the Using blocks still disposes the adapter and the
                    ' command before the caller receives the table.
                    Return dtResult
                End Using
            End Using

        Catch ex1 As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures are wrapped the same way as in the other methods, and the message here
            ' names GetDataTable.
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
