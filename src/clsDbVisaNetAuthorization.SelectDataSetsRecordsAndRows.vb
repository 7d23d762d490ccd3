' Reads rows from the VisaNetAuthorization table through shared functions of the partial class
' clsDbVisaNetAuthorization. The results come back either as the typed dataset
' clsDsVisaNetAuthorization or as a single typed row. Each function builds a SELECT of the same
' column list, filtered either by a fixed ID or by a WHERE clause assembled from caller-supplied
' SqlParameters, and runs it through a SqlDataAdapter with a 15-second timeout. The dataset
' functions return all matches, while the row functions fill a temporary typed table and hand back
' only its first row or Nothing. Every function rethrows thread aborts unchanged and wraps any
' other failure in an ApplicationException that keeps the original as its inner exception.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbVisaNetAuthorization

#Region "Select Methods"

    ''' <summary>
    ''' Selects a single record from the VisaNetAuthorization table.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsVisaNetAuthorization


        ' Validation sits inside the Try, so a rejected sort expression reaches the caller as an
        ' ApplicationException from the general handler below, with the validation exception as
        ' its inner exception.
        Try

            ' ORDER BY columns cannot be sent as SqlParameters, so strOrderBy is concatenated into
            ' the SQL text. This pattern limits it to comma-separated names of letters, digits or
            ' underscores, each optionally bracketed and optionally followed by ASC or DESC in any
            ' case. For example, "[StoreID] DESC, ID" matches, while "ID - 1" fails at the '-'. An
            ' empty string fails because at least one name is required, and Nothing is rejected
            ' before the match is tried.
            If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then _
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

            ' The ID filter goes through the @ID parameter, while the sort text is appended
            ' verbatim after ORDER BY; every row whose ID equals intID is returned in the
            ' requested order.
            Dim strSql As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using cmdTemp As New SqlCommand(strSql, scConnection)

                ' Fifteen seconds replaces the SqlCommand default of 30; a slower query raises a
                ' timeout SqlException, which the general handler wraps.
                cmdTemp.CommandTimeout = 15

                ' AddWithValue infers the parameter type from the Integer argument, so @ID is sent
                ' as an int.
                cmdTemp.Parameters.AddWithValue("@ID", intID)

                Using sdaTemp As New SqlDataAdapter(cmdTemp)

                    Dim dstTemp As New clsDsVisaNetAuthorization
                    ' Filling under the name VisaNetAuthorization loads the rows into the
                    ' dataset's table of that name, adding one if the dataset lacks it, instead of
                    ' into a default table called Table. Fill opens a closed connection for the
                    ' call and closes it again, but leaves an already open connection open.
                    sdaTemp.Fill(dstTemp, "VisaNetAuthorization")
                    Return dstTemp

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            ' Caught ahead of the general handler so a thread abort passes out unwrapped; the bare
            ' Throw keeps the original exception and its stack trace.
            Throw

        Catch ex As Exception

            ' Any other failure, including a rejected sort expression, a SQL error or a timeout,
            ' reaches the caller as an ApplicationException whose message adds the table name and
            ' whose inner exception is the original.
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: " & _
                    "Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)

        End Try



    End Function

    ''' <summary>
    ''' Selects a single record from the VisaNetAuthorization table.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
            ByVal intID As Integer) As clsDsVisaNetAuthorization


        Try

            ' Uses the same column list as GetDataSetSort but has no ORDER BY, so rows sharing the
            ' ID come back in whatever order the server yields; no match gives a dataset whose
            ' table is empty.
            Dim strSql As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] WHERE [ID] = @ID"

            Using cmdTemp As New SqlCommand(strSql, scConnection)

                cmdTemp.CommandTimeout = 15

                cmdTemp.Parameters.AddWithValue("@ID", intID)

                Using sdaTemp As New SqlDataAdapter(cmdTemp)

                    Dim dstTemp As New clsDsVisaNetAuthorization
                    sdaTemp.Fill(dstTemp, "VisaNetAuthorization")
                    ' Returning inside the Using blocks disposes only the command and adapter; the
                    ' filled dataset is handed to the caller intact.
                    Return dstTemp

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbVisaNetAuthorization.GetRecord: " & _
                    "Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Selects one or more records from the VisaNetAuthorization table. Uses the specified parameter list
    ''' to build a "WHERE [field] = @field" clause.
    ''' </summary>
    ''' <param name="scConnection">An open and valid connection to use for retrieving the record.</param>
    ''' <param name="aspParams">A list of parameters to use when building the "WHERE" clause.</param>
    ''' <returns>A DataSet object containing any records matching the specified criteria.</returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsVisaNetAuthorization


        Try

            ' Collects one condition per parameter; they are joined with AND, so a row must
            ' satisfy all of them to be returned.
            Dim lstClauses As New List(Of String)

            Dim strSql As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

            ' An empty parameter array leaves the list empty, and the query then returns every row
            ' of the table.
            For Each spParam As SqlParameter In aspParams
                ' The name must start with '@' because the same string serves as the SQL
                ' placeholder and, stripped of '@', as the column name. A Nothing element fails
                ' here with a NullReferenceException, which the handler wraps.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                ' Trim removes '@' from both ends to form the column name, so "@StoreID" becomes
                ' "[StoreID] = @StoreID". The name goes into the SQL text as given, so it must
                ' match a real column or the server rejects the statement.
                lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With parameters @StoreID and @Status the statement ends in " WHERE [StoreID] =
            ' @StoreID AND [Status] = @Status". A parameter whose Value is DBNull.Value matches no
            ' row, since comparing with = against NULL is never true under default ANSI_NULLS
            ' handling.
            If lstClauses.Count > 0 Then strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")

            Using cmdTemp As New SqlCommand(strSql, scConnection)

                cmdTemp.CommandTimeout = 15

                ' The caller's SqlParameter objects themselves are added, not copies. ADO.NET lets
                ' a parameter belong to only one command's collection at a time, so the same
                ' instances cannot be given to another command while they are still attached to
                ' this one.
                cmdTemp.Parameters.AddRange(aspParams)

                Using sdaTemp As New SqlDataAdapter(cmdTemp)

                    Dim dstTemp As New clsDsVisaNetAuthorization
                    sdaTemp.Fill(dstTemp, "VisaNetAuthorization")
                    Return dstTemp

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbVisaNetAuthorization.GetRecord: " & _
                    "Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Selects one or more records from the VisaNetAuthorization table. Uses the specified parameter list
    ''' to build a "WHERE [field] = @field" clause. If a parameter value is of type string, the LIKE operator
    ''' is used with wildcard searching in the SQL statement.
    ''' </summary>
    ''' <param name="scConnection">An open and valid connection to use for retrieving the record.</param>
    ''' <param name="aspParams">A list of parameters to use when building the "WHERE" clause.</param>
    ''' <returns>A DataSet object containing any records matching the specified criteria.</returns>
    ''' <remarks>Use this function ONLY with string parameters.</remarks>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsVisaNetAuthorization


        Try

            Dim lstClauses As New List(Of String)

            Dim strSql As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)

                ' Only values whose runtime type is String get LIKE; integers, dates, DBNull and a
                ' Value of Nothing fall through to equality, so one call may mix both kinds of
                ' condition.
                If TypeOf spParam.Value Is String Then
                    ' The value is sent unchanged, so any % or _ wildcards must already be in it:
                    ' "AB%" matches values starting with AB, while "AB" behaves like an equality
                    ' test. A value that contains % or _ literally matches more than the exact
                    ' text.
                    lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            ' For a string @ResponseResponseCode of "0%" and an integer @StoreID of 5, the clause
            ' reads " WHERE [ResponseResponseCode] LIKE @ResponseResponseCode AND [StoreID] =
            ' @StoreID".
            If lstClauses.Count > 0 Then strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")

            Using cmdTemp As New SqlCommand(strSql, scConnection)

                cmdTemp.CommandTimeout = 15

                cmdTemp.Parameters.AddRange(aspParams)

                Using sdaTemp As New SqlDataAdapter(cmdTemp)

                    Dim dstTemp As New clsDsVisaNetAuthorization
                    sdaTemp.Fill(dstTemp, "VisaNetAuthorization")
                    Return dstTemp

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbVisaNetAuthorization.GetRecord: " & _
                    "Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Selects a single record from the VisaNetAuthorization table.
    ''' </summary>
    ''' <param name="scConnection">An open and valid connection to use for retrieving the record.</param>
    ''' <param name="stTransaction">The SqlTransaction in the scope of which to execute the table SELECT, or Nothing.</param>
    ''' <returns>clsDrVisaNetAuthorization</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction) As clsDbVisaNetAuthorization.clsDrVisaNetAuthorization

        ' Starts as Nothing, so an empty table makes the function return Nothing.
        Dim drVisaNetAuthorization As clsDbVisaNetAuthorization.clsDrVisaNetAuthorization = Nothing

        Try

            ' No WHERE or ORDER BY is added, so the whole table is read and only the first row the
            ' server streams back is kept; the SQL does not fix which record that is.
            Dim strSql As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

            ' Passing the transaction enlists the command in it. SqlClient refuses to run a
            ' command on a connection with a pending local transaction unless the command carries
            ' that transaction, and Nothing is accepted when none is open.
            Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)

                cmdTemp.CommandTimeout = 15

                Using sdaTemp As New SqlDataAdapter(cmdTemp)

                    Using dtbTemp As New clsDtVisaNetAuthorization

                        ' Fill with a DataTable argument loads the result rows straight into the
                        ' typed table, all of them, even though only one is returned.
                        sdaTemp.Fill(dtbTemp)

                        If dtbTemp.Rows.Count > 0 Then

                            ' DirectCast relies on the typed table creating its rows as
                            ' clsDrVisaNetAuthorization. The row is returned by reference and
                            ' still belongs to dtbTemp, so its Table property points at that table
                            ' after the Using block disposes it.
                            drVisaNetAuthorization = DirectCast(dtbTemp.Rows(0), clsDbVisaNetAuthorization.clsDrVisaNetAuthorization)

                        End If

                    End Using

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataRow: " & _
                    "Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)

        End Try

        ' Reached only when nothing was thrown; the value is the first row or Nothing.
        Return drVisaNetAuthorization

    End Function

    ''' <summary>
    ''' Selects a single record from the VisaNetAuthorization table.
    ''' </summary>
    ''' <param name="scConnection">An open and valid connection to use for retrieving the record.</param>
    ''' <param name="stTransaction">The SqlTransaction in the scope of which to execute the table SELECT, or Nothing.</param>
    ''' <param name="aspParams">A list of parameters to use when building the "WHERE" clause.</param>
    ''' <returns>clsDrVisaNetAuthorization</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDbVisaNetAuthorization.clsDrVisaNetAuthorization

        Dim drVisaNetAuthorization As clsDbVisaNetAuthorization.clsDrVisaNetAuthorization = Nothing

        Try

            Dim lstClauses As New List(Of String)

            Dim strSql As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                ' Builds "[name] = @name" exactly as GetRecord does. An empty parameter array adds
                ' no WHERE clause, and the function then acts like the overload without
                ' parameters.
                lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstClauses.Count > 0 Then
                strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")
            End If

            ' When a transaction is supplied, the SELECT runs inside it and therefore sees rows
            ' written earlier in that transaction but not yet committed.
            Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)

                cmdTemp.CommandTimeout = 15

                cmdTemp.Parameters.AddRange(aspParams)

                Using sdaTemp As New SqlDataAdapter(cmdTemp)

                    Using dtbTemp As New clsDtVisaNetAuthorization

                        sdaTemp.Fill(dtbTemp)

                        ' With several matches only the first is kept, and no ORDER BY decides
                        ' which one; zero matches leave the result as Nothing.
                        If dtbTemp.Rows.Count > 0 Then
                            drVisaNetAuthorization = DirectCast(dtbTemp.Rows(0), clsDbVisaNetAuthorization.clsDrVisaNetAuthorization)
                        End If

                    End Using

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataRow: " & _
                    "Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)

        End Try

        Return drVisaNetAuthorization

    End Function

    ''' <summary>
    ''' Selects one or more records from the VisaNetAuthorization table. Uses the specified parameter list
    ''' to build a "WHERE [field] = @field" clause. If a parameter value is of type string, the LIKE operator
    ''' is used with wildcard searching in the SQL statement.
    ''' </summary>
    ''' <param name="scConnection">An open and valid connection to use for retrieving the record.</param>
    ''' <param name="stTransaction">The SqlTransaction in the scope of which to execute the table SELECT, or Nothing.</param>
    ''' <param name="aspParams">A list of parameters to use when building the "WHERE" clause.</param>
    ''' <returns>clsDrVisaNetAuthorization</returns>
    ''' <remarks>Use this function ONLY with string parameters.</remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDbVisaNetAuthorization.clsDrVisaNetAuthorization

        Dim drVisaNetAuthorization As clsDbVisaNetAuthorization.clsDrVisaNetAuthorization = Nothing

        Try

            Dim lstClauses As New List(Of String)

            Dim strSql As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], [RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], [RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], [RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], [RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], [RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], [RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], [RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], [ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], [ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], [ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], [RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], [SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)

                ' String values get LIKE and other values get =, as in GetRecordLike. No wildcards
                ' are added, so a prefix search needs a value such as "12%".
                If TypeOf spParam.Value Is String Then
                    lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            If lstClauses.Count > 0 Then
                strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")
            End If

            ' The same transaction rule as in GetDataRow applies: a command on a connection with
            ' an open transaction must carry it.
            Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)

                cmdTemp.CommandTimeout = 15

                cmdTemp.Parameters.AddRange(aspParams)

                Using sdaTemp As New SqlDataAdapter(cmdTemp)

                    Using dtbTemp As New clsDtVisaNetAuthorization

                        ' A LIKE condition can match many rows; all of them are loaded before the
                        ' first is taken.
                        sdaTemp.Fill(dtbTemp)

                        If dtbTemp.Rows.Count > 0 Then
                            drVisaNetAuthorization = DirectCast(dtbTemp.Rows(0), clsDbVisaNetAuthorization.clsDrVisaNetAuthorization)
                        End If

                    End Using

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataRow: " & _
                    "Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)

        End Try

        ' Returns the first matching row, or Nothing when none matched; failures never reach this
        ' line because the handlers above rethrow.
        Return drVisaNetAuthorization

    End Function

#End Region

End Class
