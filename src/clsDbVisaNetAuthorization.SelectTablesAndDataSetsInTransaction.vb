' Reads rows of the VisaNetAuthorization table into typed data containers through a connection and
' transaction the caller supplies, so these reads can run inside a larger unit of work.
' GetDataTable fetches rows by ID into a typed table. The GetDataSet family fills a typed dataset
' in one of three ways: with every row, with equality filters built from SqlParameter names, or
' with LIKE filters where a parameter holds a string. Each Sort variant appends a caller-supplied
' ORDER BY clause, but only after checking it against a fixed identifier pattern. All methods
' share the same column list and a 15 second timeout, let ThreadAbortException pass through, and
' wrap any other failure in an ApplicationException that keeps the original as its inner
' exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbVisaNetAuthorization

#Region " Select Methods "

    ''' <summary>
    ''' Returns a typed table holding the rows whose ID equals intID; when none match, the table
    ''' comes back empty, not Nothing. stTransaction must belong to scConnection, or be Nothing when
    ''' the connection has no pending transaction, because SqlCommand rejects a mismatch when it
    ''' executes.
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer) As clsDtVisaNetAuthorization

        ' This column list is repeated word for word in every method here, and Fill matches result
        ' columns to the typed table's columns by name, so adding or renaming a column means
        ' editing each copy.
        Const _cstrSql As String = _
         "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] WHERE [ID] = @ID"

        Try
            Using scmdSelect As New SqlCommand(_cstrSql, _
             scConnection, stTransaction)
                With scmdSelect
                    ' Fifteen seconds, half the SqlCommand default of 30, so a blocked read inside
                    ' the caller's transaction gives up sooner.
                    .CommandTimeout = 15
                    ' The ID travels as a parameter, so intID is never spliced into the SQL text;
                    ' AddWithValue infers an int parameter from the Integer.
                    .Parameters.AddWithValue("@ID", intID)
                End With

                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Dim dtVisaNetAuthorization As New clsDtVisaNetAuthorization
                    ' Fill opens scConnection if it is closed and closes it again afterward; an
                    ' open connection, which any live transaction requires, is left open.
                    sdaSelect.Fill(dtVisaNetAuthorization)
                    ' The table is returned from inside the Using blocks; the adapter and command
                    ' are disposed on the way out, while the filled table stays usable.
                    Return dtVisaNetAuthorization
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            ' Rethrown unchanged so thread aborts keep their own type instead of being wrapped by
            ' the general handler below; this catch must stay ahead of Catch ex As Exception to be
            ' reached at all.
            Throw

        Catch ex As Exception
            ' Any other failure, such as a SqlException from a closed connection, a transaction
            ' mismatch or a timeout, is wrapped with a message naming the table; the original
            ' stays in InnerException for diagnosis.
            Throw New ApplicationException( _
             "clsDbVisaNetAuthorization.GetDataTable: Error retrieving data from table ""VisaNetAuthorization"": " & _
             ex.Message, ex)

        End Try

    End Function
    ''' <summary>
    ''' Same ID lookup as GetDataTable, but strOrderBy is appended after ORDER BY; it is SQL text
    ''' rather than a parameter, so it is screened by a pattern before use.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
 ByVal strOrderBy As String, _
 ByVal scConnection As SqlConnection, _
 ByVal stTransaction As SqlTransaction, _
 ByVal intID As Integer) As clsDtVisaNetAuthorization

        ' The constant ends in ORDER BY plus a trailing space, so strOrderBy is concatenated
        ' directly after it.
        Const _cstrSql As String = _
         "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] WHERE [ID] = @ID ORDER BY "

        Try
            ' Accepts only a comma-separated list of column names: each is a plain word or a
            ' bracketed name of word characters and spaces, may be dotted into parts, and may be
            ' followed by ASC or DESC in any letter case. For example "[StoreID] DESC, ID asc" and
            ' "v.[Status]" pass, while "ID; x" or "LEN(ID)" fail on the semicolon or the
            ' parentheses. Every Sort method holds its own copy of this pattern, so keep the
            ' copies identical.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then _
             Throw New ApplicationException("Invalid ORDER BY clause.")

            ' Only text that passed the check reaches the SQL, producing for example ... WHERE
            ' [ID] = @ID ORDER BY [Status] DESC.
            Using scmdSelect As New SqlCommand(_cstrSql & strOrderBy, _
             scConnection, stTransaction)
                With scmdSelect
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)
                End With

                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Dim dtVisaNetAuthorization As New clsDtVisaNetAuthorization
                    sdaSelect.Fill(dtVisaNetAuthorization)
                    Return dtVisaNetAuthorization
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbVisaNetAuthorization.GetDataTable: Error retrieving data from table ""VisaNetAuthorization"": " & _
             ex.Message, ex)

        End Try

    End Function
    ''' <summary>
    ''' Fills a typed dataset with every row of the table, unfiltered and in no guaranteed order,
    ''' since the query has no ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction) As clsDsVisaNetAuthorization

        Const _cstrSql As String = _
         "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

        Try
            Using scmdSelect As New SqlCommand(_cstrSql, scConnection, stTransaction)
                With scmdSelect
                    .CommandTimeout = 15
                End With

                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Dim dsVisaNetAuthorization As New clsDsVisaNetAuthorization
                    ' Rows go into the dataset table named VisaNetAuthorization; without an
                    ' explicit name, Fill would target a table called Table instead.
                    sdaSelect.Fill(dsVisaNetAuthorization, "VisaNetAuthorization")
                    Return dsVisaNetAuthorization
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbVisaNetAuthorization.GetDataSet: Error retrieving data from table ""VisaNetAuthorization"": " & _
             ex.Message, ex)

        End Try

    End Function
    ''' <summary>
    ''' Returns all rows ordered by strOrderBy, which is screened by the same pattern as in
    ''' GetDataTableSort before being appended.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction) As clsDsVisaNetAuthorization

        Const _cstrSql As String = _
         "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] ORDER BY "

        Try
            ' The check sits inside the Try, so an invalid clause reaches the caller as an
            ' ApplicationException that wraps the "Invalid ORDER BY clause." exception, not as
            ' that exception directly.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then _
             Throw New ApplicationException("Invalid ORDER BY clause.")

            ' The validated clause follows the constant's trailing ORDER BY directly, for example
            ' ... FROM [VisaNetAuthorization] ORDER BY ID DESC.
            Using scmdSelect As New SqlCommand(_cstrSql & strOrderBy, scConnection, stTransaction)
                With scmdSelect
                    .CommandTimeout = 15
                End With

                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Dim dsVisaNetAuthorization As New clsDsVisaNetAuthorization
                    sdaSelect.Fill(dsVisaNetAuthorization, "VisaNetAuthorization")
                    Return dsVisaNetAuthorization
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbVisaNetAuthorization.GetDataSet: Error retrieving data from table ""VisaNetAuthorization"": " & _
             ex.Message, ex)

        End Try

    End Function

    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDsVisaNetAuthorization

        Try
            ' Build the command and the WHERE section of the SQL statement
            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

            For Each spParam As SqlParameter In aspParams
                ' The name must start with @ because it serves both as the SQL placeholder and,
                ' once trimmed, as the column name; a name like StoreID is rejected before any SQL
                ' runs.
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  spParam.ParameterName)
                ' Trim removes @ from both ends, so @Status becomes [Status]; the parameter name
                ' therefore has to match a real column, or the server reports an invalid column
                ' name.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                 spParam.ParameterName)
            Next spParam
            ' WHERE is added only when at least one condition exists, so an empty parameter list
            ' yields the plain unfiltered query.
            If lstWhere.Count > 0 Then _
             strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                With scmdSelect
                    .CommandTimeout = 15
                    ' The caller's SqlParameter objects are added to this command as they are;
                    ' ADO.NET lets a parameter belong to only one collection at a time, so the
                    ' same instances cannot sit in another command's collection at the same time.
                    .Parameters.AddRange(aspParams)
                End With

                ' Build the fill adapter and fill the typed dataset
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Dim dsVisaNetAuthorization As New clsDsVisaNetAuthorization
                    ' The target table name is the same as in the unfiltered overload, so callers
                    ' read results from one place whichever overload they use.
                    sdaSelect.Fill(dsVisaNetAuthorization, "VisaNetAuthorization")
                    Return dsVisaNetAuthorization
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbVisaNetAuthorization.GetDataSet: Error retrieving data from table ""VisaNetAuthorization"": " & _
             ex.Message, ex)
        End Try

    End Function
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDsVisaNetAuthorization

        Try
            ' Build the command and the WHERE section of the SQL statement
            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                 spParam.ParameterName)
            Next spParam
            ' SQL requires WHERE before ORDER BY, which is why the filter is appended first and
            ' the sort only afterward.
            If lstWhere.Count > 0 Then _
             strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Checked after the filter text is built but before anything executes, so a bad clause
            ' rejects the call without touching the database; as in the other Sort methods, the
            ' exception ends up wrapped by the catch below.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then _
             Throw New ApplicationException("Invalid ORDER BY clause.")

            ' Unlike the constant-based Sort methods, this one adds ORDER BY and its leading space
            ' here, because strSql may or may not already end with a WHERE clause.
            strSql &= " ORDER BY " & strOrderBy

            Using scmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                With scmdSelect
                    .CommandTimeout = 15
                    ' Parameters are attached once the SQL text is final; their names must match
                    ' the placeholders written into the WHERE clause above.
                    .Parameters.AddRange(aspParams)
                End With

                ' Build the fill adapter and fill the typed dataset
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Dim dsVisaNetAuthorization As New clsDsVisaNetAuthorization
                    sdaSelect.Fill(dsVisaNetAuthorization, "VisaNetAuthorization")
                    Return dsVisaNetAuthorization
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbVisaNetAuthorization.GetDataSet: Error retrieving data from table ""VisaNetAuthorization"": " & _
             ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataSetLike( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDsVisaNetAuthorization

        Try
            ' Build the command and the WHERE section of the SQL statement
            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  spParam.ParameterName)
                ' The choice rests on the runtime type of Value, not on SqlDbType, so a parameter
                ' typed NVarChar that holds a non-string value still gets =.
                If TypeOf spParam.Value Is String Then
                    ' No wildcards are added here, so a string without % or _ behaves like an
                    ' exact match, and a literal % or _ in the searched data must be escaped by
                    ' the caller.
                    lstWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     spParam.ParameterName)
                Else
                    lstWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                     spParam.ParameterName)
                End If
            Next spParam
            ' As in the other filtered methods, no parameters means no WHERE and every row is
            ' returned.
            If lstWhere.Count > 0 Then _
             strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                With scmdSelect
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With

                ' Build the fill adapter and fill the typed dataset
                Using sdaSelect As New SqlDataAdapter(scmdSelect)
                    Dim dsVisaNetAuthorization As New clsDsVisaNetAuthorization
                    sdaSelect.Fill(dsVisaNetAuthorization, "VisaNetAuthorization")
                    ' The filled dataset outlives the disposed adapter and command, so callers may
                    ' keep it after the connection and transaction are gone.
                    Return dsVisaNetAuthorization
                End Using
            End Using

        Catch tae As System.Threading.ThreadAbortException
            ' Thread aborts pass through untouched; everything else, including the missing-@
            ' rejection above, is wrapped by the next catch.
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbVisaNetAuthorization.GetDataSet: Error retrieving data from table ""VisaNetAuthorization"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region

End Class
