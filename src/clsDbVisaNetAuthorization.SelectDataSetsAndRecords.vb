''' <summary>
''' Reads rows of the VisaNetAuthorization table into new instances of the typed dataset
''' clsDsVisaNetAuthorization through shared query functions. Each function builds one SELECT that
''' lists every column. The WHERE clause comes either from the names of SqlParameters the caller
''' passes (equality, or LIKE for string values in the Like variants) or from a fixed ID match, and
''' the Sort variants append an ORDER BY only after CheckOrderBy accepts it. Every query opens its
''' own connection from Settings.RmsConnectionString, runs with a 15-second timeout and fills the
''' table named "VisaNetAuthorization". Any failure other than a thread abort reaches the caller as
''' an ApplicationException whose inner exception is the original.
''' </summary>
Friend NotInheritable Class clsDbVisaNetAuthorization

#Region " Create DataSet Methods (Multiple Records) "

#Region " Create DataSet - All "

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets all the records in the Authorization table.
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVisaNetAuthorization

        ' With no parameters this returns every row in the table. Each parameter narrows the
        ' result by equality on the column whose name matches the parameter name without its "@",
        ' and the conditions are joined with AND. Because the whole body sits inside this Try, a
        ' badly named parameter and a database failure both reach the caller as the wrapping
        ' ApplicationException below.
        Try

            ' Load the SELECT command
            Dim alstrWhereCriteria As List(Of String) = New List(Of String)
            ' The same column list is repeated word for word in each function here, so a new table
            ' column shows up in the results of one function only when it is added to that copy.
            Dim strSQLCommand As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

            ' Add fields used in the where clause to the command, if any
            For Each param As SqlClient.SqlParameter In aspParams

                ' The parameter name serves as both the column name and the placeholder in the SQL
                ' text, so the leading "@" is required. Without it, "StoreID" would turn into the
                ' text "[StoreID] = StoreID".
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & param.ParameterName)

                ' Trim strips "@" from both ends, so "@StoreID" becomes "[StoreID] = @StoreID".
                ' The value itself is sent only as a parameter and is never pasted into the text.
                ' Under the default ANSI_NULLS setting, a DBNull value compares as unknown and
                ' matches no rows.
                alstrWhereCriteria.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)

            Next param

            ' Add the local where parameters to the SQL command
            If alstrWhereCriteria.Count > 0 Then strSQLCommand &= " WHERE " & Join(alstrWhereCriteria.ToArray, " AND ")

            ' Create the connection and command objects
            Using conDatabase As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened explicitly, so Fill leaves it open and the Close below
                ' ends it. Fill given a closed connection would open and close it by itself.
                conDatabase.Open()

                ' The parameters are attached after the text is built, so their names must line up
                ' one for one with the placeholders generated above. ADO.NET rejects a parameter
                ' object that already belongs to another command's collection.
                Using cmdCommand As New SqlClient.SqlCommand(strSQLCommand, conDatabase)
                    ' The timeout is in seconds. A query that runs longer raises a SqlException,
                    ' which the general catch wraps.
                    cmdCommand.CommandTimeout = 15

                    ' Add the additional 'where' parameters to the SQL command
                    cmdCommand.Parameters.AddRange(aspParams)

                    ' Create the data adapter
                    Using dadDataAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

                        ' Fill the data set and close the db connection
                        Dim ds As New clsDsVisaNetAuthorization
                        ' Fill loads the result into the dataset table named
                        ' "VisaNetAuthorization". An empty result leaves that table with zero
                        ' rows, and the dataset is still returned, not Nothing.
                        dadDataAdapter.Fill(ds, "VisaNetAuthorization")
                        ' The result is assigned through the function name only after Fill
                        ' succeeds. Any exception raised earlier goes to the catch blocks, which
                        ' rethrow, so no partly filled dataset is returned.
                        GetDataSet = ds

                    End Using
                End Using

                ' Close returns the connection to the pool right away. When an exception skips
                ' this line, End Using still disposes the connection.
                conDatabase.Close()
            End Using

        Catch excError As Threading.ThreadAbortException
            ' ThreadAbortException derives from Exception, so it is caught here first and rethrown
            ' unchanged. This keeps the general handler below from wrapping it and hiding its
            ' type.
            Throw

        Catch excError As Exception

            ' The original exception is kept as InnerException, so a SqlException or validation
            ' error can still be inspected. Its message is also repeated in the new text.
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: Error retrieving data " & _
                "from table ""VisaNetAuthorization"": " & excError.Message, excError)

        End Try

    End Function

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVisaNetAuthorization

        ' A rejected sort string throws inside this Try, so it reaches the caller wrapped in a
        ' second ApplicationException. The inner exception carries the "Invalid sort order"
        ' message.
        Try

            ' Load the SELECT command
            Dim alstrWhereCriteria As List(Of String) = New List(Of String)
            Dim strSQLCommand As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

            ' Add fields used in the where clause to the command, if any
            For Each param As SqlClient.SqlParameter In aspParams

                ' Each name is checked before any SQL is sent, so a bad name fails without opening
                ' a connection.
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & param.ParameterName)

                ' Two parameters, @StoreID and @Status, produce "WHERE [StoreID] = @StoreID AND
                ' [Status] = @Status" in the order they were passed.
                alstrWhereCriteria.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)

            Next param

            ' Add the local where parameters to the SQL command
            If alstrWhereCriteria.Count > 0 Then strSQLCommand &= " WHERE " & Join(alstrWhereCriteria.ToArray, " AND ")

            ' Add sort condition
            CheckOrderBy(strOrderBy)
            ' The ORDER BY is appended after the WHERE clause, which is the position SQL requires.
            ' Concatenating it before the WHERE text would produce an invalid statement.
            strSQLCommand &= " ORDER BY " & strOrderBy

            ' Create the connection and command objects
            Using conDatabase As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                conDatabase.Open()

                Using cmdCommand As New SqlClient.SqlCommand(strSQLCommand, conDatabase)
                    cmdCommand.CommandTimeout = 15

                    ' Add the additional 'where' parameters to the SQL command
                    cmdCommand.Parameters.AddRange(aspParams)

                    ' Create the data adapter
                    Using dadDataAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

                        ' Fill the data set and close the db connection
                        Dim ds As New clsDsVisaNetAuthorization
                        ' Fill adds rows in the order the server returns them, so the DataTable
                        ' keeps the requested sort.
                        dadDataAdapter.Fill(ds, "VisaNetAuthorization")
                        GetDataSetSort = ds

                    End Using
                End Using

                conDatabase.Close()
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception

            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: Error retrieving data " & _
                "from table ""VisaNetAuthorization"": " & excError.Message, excError)

        End Try

    End Function

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets all the records in the Authorization table.
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVisaNetAuthorization

        ' Differs from GetDataSet only in using LIKE for string values, so callers can pass SQL
        ' wildcards. For example, the value "12%" for @RequestStoreNumber returns every row whose
        ' store number starts with "12". A string with no % or _ matches much as equality would,
        ' but any of those characters in the value acts as a wildcard.
        Try

            ' Load the SELECT command
            Dim alstrWhereCriteria As List(Of String) = New List(Of String)
            Dim strSQLCommand As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

            ' Add fields used in the where clause to the command, if any
            For Each param As SqlClient.SqlParameter In aspParams

                ' As in the other ParamArray functions, the name is checked before the condition
                ' is built or any connection is opened.
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & param.ParameterName)

                ' The branch depends on the runtime type of Value, not on SqlDbType. A parameter
                ' declared as VarChar whose Value is Nothing or DBNull therefore takes the
                ' equality branch.
                If TypeOf param.Value Is String Then
                    ' For example, "@RequestStoreNumber" holding "12%" becomes
                    ' "[RequestStoreNumber] LIKE @RequestStoreNumber".
                    alstrWhereCriteria.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    ' Integers, dates and other non-string values keep plain equality, so
                    ' wildcards apply only to string values.
                    alstrWhereCriteria.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If

            Next param

            ' Add the local where parameters to the SQL command
            If alstrWhereCriteria.Count > 0 Then strSQLCommand &= " WHERE " & Join(alstrWhereCriteria.ToArray, " AND ")

            ' Create the connection and command objects
            Using conDatabase As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                ' Nothing here differs from the equality variant once the text is built.
                ' Connection, timeout and fill follow the same sequence.
                conDatabase.Open()

                Using cmdCommand As New SqlClient.SqlCommand(strSQLCommand, conDatabase)
                    cmdCommand.CommandTimeout = 15

                    ' Add the additional 'where' parameters to the SQL command
                    cmdCommand.Parameters.AddRange(aspParams)

                    ' Create the data adapter
                    Using dadDataAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

                        ' Fill the data set and close the db connection
                        Dim ds As New clsDsVisaNetAuthorization
                        dadDataAdapter.Fill(ds, "VisaNetAuthorization")
                        GetDataSetLike = ds

                    End Using
                End Using

                conDatabase.Close()
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception

            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: Error retrieving data " & _
                "from table ""VisaNetAuthorization"": " & excError.Message, excError)

        End Try

    End Function

    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVisaNetAuthorization

        Try

            ' Load the SELECT command
            Dim alstrWhereCriteria As List(Of String) = New List(Of String)
            Dim strSQLCommand As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

            ' Add fields used in the where clause to the command, if any
            For Each param As SqlClient.SqlParameter In aspParams

                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & param.ParameterName)

                ' Only values that are actually strings get LIKE. Mixing string and numeric
                ' parameters produces a WHERE clause with both LIKE and = conditions joined by
                ' AND.
                If TypeOf param.Value Is String Then
                    alstrWhereCriteria.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    alstrWhereCriteria.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If

            Next param

            ' Add the local where parameters to the SQL command
            If alstrWhereCriteria.Count > 0 Then strSQLCommand &= " WHERE " & Join(alstrWhereCriteria.ToArray, " AND ")

            ' Add sort condition
            CheckOrderBy(strOrderBy)
            ' The sort string is checked after the WHERE text is built, but still before any
            ' connection is opened, so a rejected sort costs no round trip.
            strSQLCommand &= " ORDER BY " & strOrderBy

            ' Create the connection and command objects
            Using conDatabase As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                conDatabase.Open()

                Using cmdCommand As New SqlClient.SqlCommand(strSQLCommand, conDatabase)
                    cmdCommand.CommandTimeout = 15

                    ' Add the additional 'where' parameters to the SQL command
                    cmdCommand.Parameters.AddRange(aspParams)

                    ' Create the data adapter
                    Using dadDataAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

                        ' Fill the data set and close the db connection
                        Dim ds As New clsDsVisaNetAuthorization
                        dadDataAdapter.Fill(ds, "VisaNetAuthorization")
                        GetDataSetLikeSort = ds

                    End Using
                End Using

                conDatabase.Close()
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception

            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: Error retrieving data " & _
                "from table ""VisaNetAuthorization"": " & excError.Message, excError)

        End Try

    End Function

#End Region

#Region " Create DataSet - by Identifiers "

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets records from the Authorization table by identifier.
    ''' </summary>
    ''' <param name="intID">Identifier</param>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsVisaNetAuthorization

        ' This overload filters on a fixed "[ID] = @ID", so there are no parameter names to check,
        ' and it issues the same query as GetRecord. VB picks this overload for a call such as
        ' GetDataSet(5), because an Integer cannot convert to SqlParameter. When no row has the
        ' ID, the returned dataset holds an empty table.
        Try

            ' Load the SELECT command
            Dim strSQLCommand As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] WHERE [ID] = @ID"

            ' Create the connection and command objects
            Using conDatabase As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                conDatabase.Open()

                ' AddWithValue infers the parameter type from the Integer argument, so @ID is sent
                ' as an int.
                Using cmdCommand As New SqlClient.SqlCommand(strSQLCommand, conDatabase)
                    cmdCommand.CommandTimeout = 15

                    ' Add the additional 'where' parameters to the SQL command
                    cmdCommand.Parameters.AddWithValue("@ID", intID)

                    ' Create the data adapter
                    Using dadDataAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

                        ' Fill the data set and close the db connection
                        Dim ds As New clsDsVisaNetAuthorization
                        dadDataAdapter.Fill(ds, "VisaNetAuthorization")
                        ' Nothing here limits the result to one row. The caller reads whatever
                        ' rows the table holds.
                        GetDataSet = ds

                    End Using
                End Using

                conDatabase.Close()
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception

            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: Error retrieving data " & _
                "from table ""VisaNetAuthorization"": " & excError.Message, excError)

        End Try

    End Function

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets records from the Authorization table by identifier.
    ''' </summary>
    ''' <param name="intID">Identifier</param>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
    ByVal intID As Integer) As clsDsVisaNetAuthorization

        ' The sort text is checked before it is concatenated into the statement, so an invalid
        ' value never reaches the server. A call such as GetDataSetSort("ID", 5) resolves to this
        ' overload rather than the ParamArray one, because the second argument is an Integer.
        Try

            ' Load the SELECT command
            CheckOrderBy(strOrderBy)
            ' For example, strOrderBy "[StoreID] DESC" yields "... WHERE [ID] = @ID ORDER BY
            ' [StoreID] DESC". The ordering only has an effect when more than one row shares that
            ' ID.
            Dim strSQLCommand As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' Create the connection and command objects
            Using conDatabase As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                conDatabase.Open()

                Using cmdCommand As New SqlClient.SqlCommand(strSQLCommand, conDatabase)
                    cmdCommand.CommandTimeout = 15

                    ' Add the additional 'where' parameters to the SQL command
                    cmdCommand.Parameters.AddWithValue("@ID", intID)

                    ' Create the data adapter
                    Using dadDataAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

                        ' Fill the data set and close the db connection
                        Dim ds As New clsDsVisaNetAuthorization
                        dadDataAdapter.Fill(ds, "VisaNetAuthorization")
                        GetDataSetSort = ds

                    End Using
                End Using

                conDatabase.Close()
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception

            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: Error retrieving data " & _
                "from table ""VisaNetAuthorization"": " & excError.Message, excError)

        End Try

    End Function

#End Region

#End Region

#Region " Create DataSet Methods (Single Record) "

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gets a record from the Authorization table by unique identifier.
    ''' </summary>
    ''' <param name="intID">The requested record's identifier.</param>
    ''' -------------------------------------------------------------------------------------------
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsVisaNetAuthorization

        ' Runs the same SELECT and ID filter as GetDataSet(intID) and returns the whole dataset,
        ' not a row. The caller takes the record from the "VisaNetAuthorization" table.
        Try

            ' Load the SELECT command
            Dim strSQLCommand As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] WHERE [ID] = @ID"

            ' Create the connection and command objects
            Using conDatabase As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                conDatabase.Open()

                Using cmdCommand As New SqlClient.SqlCommand(strSQLCommand, conDatabase)
                    cmdCommand.CommandTimeout = 15

                    ' Add the additional 'where' parameters to the SQL command
                    cmdCommand.Parameters.AddWithValue("@ID", intID)

                    ' Create the data adapter
                    Using dadDataAdapter As New SqlClient.SqlDataAdapter(cmdCommand)

                        ' Fill the data set and close the db connection
                        Dim ds As New clsDsVisaNetAuthorization
                        dadDataAdapter.Fill(ds, "VisaNetAuthorization")
                        ' Nothing here checks that exactly one row came back. An unknown ID gives
                        ' an empty table, so callers need to test Rows.Count before reading the
                        ' first row.
                        GetRecord = ds

                    End Using
                End Using

                conDatabase.Close()
            End Using

        Catch excError As Threading.ThreadAbortException
            Throw

        Catch excError As Exception

            ' The message names GetRecord, which lets logs tell this entry point apart from the
            ' GetDataSet overloads.
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetRecord: Error retrieving data " & _
                "from table ""VisaNetAuthorization"": " & excError.Message, excError)

        End Try

    End Function

#End Region

#Region " Helpers "

    ' Accepts only a list of column names, each optionally followed by ASC or DESC
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)

        ' Each item is an optionally bracketed run of word characters, optionally preceded by
        ' dot-separated qualifiers such as "[dbo].", and optionally followed by whitespace and ASC
        ' or DESC. Further items follow after commas, and whitespace is allowed at both ends.
        ' Because \w covers only letters, digits and underscore, text containing spaces inside
        ' names, quotes, semicolons, parentheses or operators cannot match.
        Const strPattern As String = "^\s*(\[?\w+\]?\.)*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$"

        ' The Nothing test comes first, so IsMatch never receives a null input. An empty or blank
        ' string also fails, because the pattern needs at least one word character. IgnoreCase
        ' lets "asc" and "Desc" pass. For example, "StoreID desc, [ID]" passes, while "ID + 1" and
        ' "LEN(ID)" fail.
        If strOrderBy Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, strPattern, _
            System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            ' The rejected text is included in the message, and the callers' general catch wraps
            ' this exception once more before it leaves the class.
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If

    End Sub

#End Region

End Class
