' Reads rows from the VisaNetAuthorization table into a new clsDsVisaNetAuthorization dataset.
' Every method selects the same fixed column list and differs only in the WHERE and ORDER BY text
' added after it. Filters come from caller-supplied SqlParameter objects: each name, minus its
' leading '@', becomes the column name, and the object also carries the value bound to it. Sort
' text is appended as written, but only after IsValidOrderByClause accepts its shape. Each query
' runs through a SqlDataAdapter on the caller's connection with a 15-second timeout. Any failure
' other than a thread abort is rethrown as an ApplicationException that keeps the original as its
' inner exception.
Partial Friend NotInheritable Class clsDbVisaNetAuthorization

#Region " Fill Data Set - SELECT Commands "

    ''' <summary>
    ''' Returns every row of the table. The connection is used as given: SqlDataAdapter.Fill opens a
    ''' closed connection and closes it again afterwards, and leaves an already open one open. A
    ''' call that passes only a connection binds to this overload rather than the ParamArray one,
    ''' although both would build the same unfiltered query.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsVisaNetAuthorization
        ' selects all records, sorted ascending by primary key by default, and returns a dataset
        Try
            ' The column list is repeated word for word in all seven SELECT strings of this class.
            ' A column added to or dropped from the table has to be changed in each of them, or
            ' the overloads return differently shaped tables.
            Dim strSQL As String = "" _
             & "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The timeout is in seconds. A query that runs longer raises a SqlException, which
                ' the generic Catch below wraps like any other failure.
                scCommand.CommandTimeout = 15
                ' Returning from inside the nested Using blocks still disposes the adapter and
                ' then the command. The dataset is not disposed, because it is handed to the
                ' caller.
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsVisaNetAuthorization
                    ' Passing the source table name maps the result onto the dataset's
                    ' VisaNetAuthorization table instead of a default table named 'Table'.
                    sdaAdapter.Fill(dsDataSet, "VisaNetAuthorization")
                    Return dsDataSet
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            ' Do nothing (Response.End()).
            Throw
        Catch exp As Exception
            ' The ThreadAbortException Catch has to stay ahead of this one, because VB takes the
            ' first Catch whose type matches; without it, an abort would be wrapped here. Every
            ' other failure is wrapped, including the ApplicationExceptions thrown on purpose
            ' inside the Try. The caller then sees this prefix followed by the original text, for
            ' example '...""VisaNetAuthorization"": Invalid ORDER BY clause: Foo Bar'.
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: Error retrieving data from table ""VisaNetAuthorization"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Validates the sort text before the query is built, so a rejected clause is never sent to the
    ''' server. Accepted text is appended unchanged: for example, strOrderBy 'StoreID DESC, ID'
    ''' produces '... FROM [VisaNetAuthorization] ORDER BY StoreID DESC, ID'.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsVisaNetAuthorization
        ' selects all records, sorted as requested, and returns a dataset
        Try
            ' This exception is caught by the generic Catch below and wrapped again. Callers
            ' therefore find it as the InnerException of the outer ApplicationException.
            If Not IsValidOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            Dim strSQL As String = "" _
             & "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] ORDER BY " & strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsVisaNetAuthorization
                    sdaAdapter.Fill(dsDataSet, "VisaNetAuthorization")
                    Return dsDataSet
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            ' Do nothing (Response.End()).
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: Error retrieving data from table ""VisaNetAuthorization"": " & exp.Message, exp)
        End Try
    End Function

    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVisaNetAuthorization
        ' selects records where [field] = [value] for each provided parameter, sorted ascending by primary key by default, and returns a dataset
        Try
            ' Holds one condition per parameter, in array order. The conditions are joined with
            ' AND, so a row is returned only when all of them hold.
            Dim lstrFields As New List(Of String)

            Dim strSQL As String = "" _
             & "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The check runs before any SQL is sent. Without it, a name lacking '@' would be
                ' written after '=' as plain text rather than as a parameter marker.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes '@' from both ends, so '@ID' becomes [ID]. The column name comes
                ' only from the parameter name, so it must match a column of the table or the
                ' server rejects the statement.
                lstrFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Join places ' AND ' between the conditions. With an empty array the Count is 0 and
            ' the statement stays unfiltered.
            If lstrFields.Count > 0 Then strSQL &= " WHERE " & Join(lstrFields.ToArray, " AND ")

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' Attaching these same SqlParameter objects is what binds each '@name' in the
                ' WHERE text to its value. A SqlParameter can belong to only one parameter
                ' collection at a time, so an object still held by another command makes AddRange
                ' throw, and that error is wrapped like any other.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsVisaNetAuthorization
                    sdaAdapter.Fill(dsDataSet, "VisaNetAuthorization")
                    Return dsDataSet
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            ' Do nothing (Response.End()).
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: Error retrieving data from table ""VisaNetAuthorization"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Combines the equality filter of the ParamArray GetDataSet with a validated ORDER BY. The
    ''' WHERE text is built first because ORDER BY has to follow it in the statement.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVisaNetAuthorization
        ' selects records where [field] = [value] for each provided parameter, sorted as requested, and returns a dataset
        Try
            Dim lstrFields As New List(Of String)

            Dim strSQL As String = "" _
             & "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstrFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstrFields.Count > 0 Then strSQL &= " WHERE " & Join(lstrFields.ToArray, " AND ")
            ' The sort text is validated only after the loop has checked the parameter names. When
            ' both are wrong, the missing-'@' error is the one reported.
            If Not IsValidOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' For example, strOrderBy '[SettlementDate] DESC' with a single @StoreID parameter
            ' gives '... WHERE [StoreID] = @StoreID ORDER BY [SettlementDate] DESC'.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsVisaNetAuthorization
                    sdaAdapter.Fill(dsDataSet, "VisaNetAuthorization")
                    Return dsDataSet
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            ' Do nothing (Response.End()).
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: Error retrieving data from table ""VisaNetAuthorization"": " & exp.Message, exp)
        End Try
    End Function

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVisaNetAuthorization
        ' selects records where [field] LIKE [value] for each provided parameter, sorted ascending by primary key by default, and returns a dataset
        Try
            Dim lstrFields As New List(Of String)

            Dim strSQL As String = "" _
             & "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' A Value of Nothing or DBNull.Value is not a String, so such a parameter falls
                ' through to '='.
                If TypeOf spParam.Value Is String Then
                    lstrFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates and other non-string values use equality; for example,
                    ' @StoreID = 12 gives '[StoreID] = @StoreID'.
                    lstrFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstrFields.Count > 0 Then strSQL &= " WHERE " & Join(lstrFields.ToArray, " AND ")

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsVisaNetAuthorization
                    sdaAdapter.Fill(dsDataSet, "VisaNetAuthorization")
                    Return dsDataSet
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            ' Do nothing (Response.End()).
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: Error retrieving data from table ""VisaNetAuthorization"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same LIKE-or-equality filter as GetDataSetLike, followed by the ORDER BY check and
    ''' append that the other sorted overloads use.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVisaNetAuthorization
        ' selects records where [field] LIKE [value] for each provided parameter, sorted as requested, and returns a dataset
        Try
            Dim lstrFields As New List(Of String)

            Dim strSQL As String = "" _
             & "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstrFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstrFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstrFields.Count > 0 Then strSQL &= " WHERE " & Join(lstrFields.ToArray, " AND ")
            ' If this throws, no command is created. The exception goes to the generic Catch and
            ' is wrapped there.
            If Not IsValidOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsVisaNetAuthorization
                    sdaAdapter.Fill(dsDataSet, "VisaNetAuthorization")
                    Return dsDataSet
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            ' Do nothing (Response.End()).
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: Error retrieving data from table ""VisaNetAuthorization"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Fetches the rows whose [ID] equals intID; when nothing matches, the dataset holds no rows
    ''' and no error is raised. A call such as GetDataSet(conn, 5) binds to this overload, since an
    ''' Integer fits intID and cannot convert to SqlParameter.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsVisaNetAuthorization
        ' selects one record matching the provided primary key, sorted ascending by primary key by default, and returns a dataset
        Try
            Dim strSQL As String = "" _
             & "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID in the
                ' statement above is bound as an int parameter.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsVisaNetAuthorization
                    sdaAdapter.Fill(dsDataSet, "VisaNetAuthorization")
                    Return dsDataSet
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            ' Do nothing (Response.End()).
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: Error retrieving data from table ""VisaNetAuthorization"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Checks the shape of the sort text so that GetDataSetSort and the sorted filter overloads can
    ''' append it as written. Null, empty and whitespace-only input returns False, so a sort
    ''' overload never runs its query without an ORDER BY.
    ''' </summary>
    Private Shared Function IsValidOrderByClause(ByVal strOrderBy As String) As Boolean
        ' accepts only a comma-separated list of column names, each optionally followed by ASC or DESC
        If String.IsNullOrWhiteSpace(strOrderBy) Then Return False
        ' Each item may start with a qualifier and a dot, then a column name, and may end with
        ' whitespace plus ASC or DESC; spaces around the item are allowed. Qualifier and column
        ' are each either bracketed (any characters except ']') or an identifier that starts with
        ' a letter or underscore. 'dbo.[StoreID] desc' passes because matching ignores case, while
        ' '1', 'LEN(ID)' and 'ID DESC NULLS' fail.
        Dim strItemPattern As String = "^\s*((\[[^\]]+\]|[A-Za-z_][A-Za-z0-9_]*)\.)?(\[[^\]]+\]|[A-Za-z_][A-Za-z0-9_]*)(\s+(ASC|DESC))?\s*$"
        ' The text is split on commas before any matching. A trailing comma leaves an empty item
        ' that fails, so 'ID,' returns False. A bracketed name that contains a comma, such as
        ' '[A,B]', splits into '[A' and 'B]', and both are rejected.
        For Each strItem As String In strOrderBy.Split(","c)
            ' One failing item rejects the whole clause; True is returned only after every item
            ' has matched.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strItem, strItemPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then Return False
        Next
        Return True
    End Function

#End Region

End Class
