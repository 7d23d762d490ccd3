' Reads rows of the VisaNetAuthorization table into the class's typed DataTable or typed DataSet,
' using one fixed column list that is repeated in each of the seven methods. Callers pick a method
' by how rows are filtered: by a single ID, by caller-supplied SqlParameters whose names double as
' column names, or not at all, and optionally sorted by an ORDER BY clause passed in as text.
' Every method follows the same sequence: build the SQL string, open a connection from
' modDeclarations.Settings.RmsConnectionString, run the command with a 15 second timeout through a
' SqlDataAdapter, and return the filled object. No state is kept between calls, since each call
' opens and disposes its own connection. Failures other than a thread abort reach the caller as an
' ApplicationException that wraps the original error.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbVisaNetAuthorization

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDbVisaNetAuthorization.clsDtVisaNetAuthorization

        ' The name check and the SQL build both run inside the Try, so even a parameter missing
        ' its '@' reaches the caller wrapped by the generic Catch below.
        Try
            ' Holds one condition per parameter. The conditions are joined with AND, so a row is
            ' returned only when all of them hold.
            Dim aryWhere As New List(Of String)
            ' This column list is identical, in the same order, in every method of this file, so a
            ' column change to the table has to be made in each copy.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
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
                "[DBTimeStamp], " & _
                "[RequestSharingGroup], " & _
                "[ResponseSharingGroup], " & _
                "[ResponseSystemTraceAuditNumber], " & _
                "[ResponseHostMessageIdentifier], " & _
                "[ResponseTransactionStatusCode], " & _
                "[SettlementDate], " & _
                "[ResponseApprovedAmount], " & _
                "[ResponseCardLevel] " & _
                "FROM [VisaNetAuthorization]"
            ' Parameters are checked and turned into conditions before any connection is opened,
            ' so a bad name fails without touching the database.
            For Each par As SqlParameter In aspParams
                ' The name is written straight into the SQL text as the placeholder, so it must
                ' start with '@'. Without the '@' the text would be read as a column reference
                ' rather than as a parameter.
                If Not par.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
                ' Trim removes '@' from both ends of the name, so "@StoreID" gives the column
                ' [StoreID]. If the name is not a column of the table, SQL Server rejects the
                ' statement and the error surfaces through the Catch below.
                aryWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
            Next
            ' With two parameters such as @StoreID and @Status this produces " WHERE [StoreID] =
            ' @StoreID AND [Status] = @Status". The leading space keeps it separate from the table
            ' name.
            If aryWhere.Count > 0 Then strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
            ' ORDER BY must follow WHERE in SQL, so it is appended after the filter. strOrderBy is
            ' copied into the text as given and must already be valid SQL, such as "[ID] DESC"; an
            ' empty or Nothing value leaves a bare ORDER BY, and the statement then fails.
            strSQL &= " ORDER BY " & strOrderBy
            ' Each call opens its own connection. The Using disposes it even when Fill throws, so
            ' no connection stays open after a failure.
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' The connection is opened here, before the command runs. If it were left closed,
                ' Fill would open and close it on its own.
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    ' CommandTimeout is in seconds. A query that runs longer than 15 seconds
                    ' raises a SqlException, which is wrapped below.
                    cmd.CommandTimeout = 15
                    ' The caller's parameter objects are attached directly to this command and
                    ' supply the values for the placeholders written above. ADO.NET refuses to add
                    ' a SqlParameter that another command's collection still holds, so callers
                    ' should create new parameter instances for each call.
                    cmd.Parameters.AddRange(aspParams)
                    ' The adapter runs the command's SELECT when Fill is called; a read does not
                    ' need any insert or update commands.
                    Using da As New SqlDataAdapter(cmd)
                        ' The return value is created before Fill so that the adapter has a table
                        ' to load. If Fill throws, the Catch raises an exception instead and
                        ' nothing is returned.
                        GetDataTableSort = New clsDbVisaNetAuthorization.clsDtVisaNetAuthorization
                        ' Fill adds the returned rows to the typed table. When no row matches, the
                        ' caller gets an empty table rather than Nothing.
                        da.Fill(GetDataTableSort)
                    End Using
                End Using
                ' Close runs only on the success path. When an exception leaves the block,
                ' disposing the connection at End Using closes it instead.
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown unchanged rather than wrapped, so callers still
            ' see it as an abort.
            Throw
        Catch ex As Exception
            ' Any other failure is wrapped in an ApplicationException that keeps the original as
            ' InnerException. This covers the '@' check above, a SQL syntax error, a bad column
            ' name and a timeout. Each method here that returns a table uses this same message
            ' prefix, so the inner exception and stack trace show which one failed.
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: " & _
                "Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDbVisaNetAuthorization.clsDtVisaNetAuthorization

        ' As in GetDataTableSort, the '@' check and the SQL build run inside the Try, so their
        ' failures arrive wrapped in an ApplicationException.
        Try
            ' Holds one condition per parameter; the conditions are later joined with AND.
            Dim aryWhere As New List(Of String)
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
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
                "[DBTimeStamp], " & _
                "[RequestSharingGroup], " & _
                "[ResponseSharingGroup], " & _
                "[ResponseSystemTraceAuditNumber], " & _
                "[ResponseHostMessageIdentifier], " & _
                "[ResponseTransactionStatusCode], " & _
                "[SettlementDate], " & _
                "[ResponseApprovedAmount], " & _
                "[ResponseCardLevel] " & _
                "FROM [VisaNetAuthorization]"
            ' Each parameter produces exactly one condition, and its value is bound later instead
            ' of being written into the text.
            For Each par As SqlParameter In aspParams
                ' The '@' is required because the name is used verbatim as the placeholder in the
                ' SQL.
                If Not par.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. A String picks LIKE, while an Integer, a Date, Nothing or
                ' DBNull.Value picks =.
                If TypeOf par.Value Is String Then
                    ' For example, "@ResponseApprovalCode" with the value "A1%" adds
                    ' "[ResponseApprovalCode] LIKE @ResponseApprovalCode". The pattern itself is
                    ' still sent as a parameter value.
                    aryWhere.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
                Else
                    ' Non-string values are compared exactly. For example, "@StoreID" with the
                    ' value 7 gives "[StoreID] = @StoreID".
                    aryWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
                End If
            Next
            ' With an empty parameter array no WHERE clause is added, and every row of the table
            ' is returned.
            If aryWhere.Count > 0 Then strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
            ' This uses the same connection pattern as the other methods; the Using disposes the
            ' connection even if Fill throws.
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    ' The timeout is 15 seconds. A LIKE pattern that forces a scan of the table
                    ' counts against this same limit.
                    cmd.CommandTimeout = 15
                    ' Attaches the caller's own parameter instances so their values fill the LIKE
                    ' and = placeholders built above.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        ' The return value is created before Fill so that the adapter has a typed
                        ' table to load rows into.
                        GetDataTableLike = New clsDbVisaNetAuthorization.clsDtVisaNetAuthorization
                        ' If nothing matches, the table comes back empty rather than as Nothing.
                        da.Fill(GetDataTableLike)
                    End Using
                End Using
                ' Close is reached only on success; otherwise the Using disposal closes the
                ' connection.
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort passes through unwrapped.
            Throw
        Catch ex As Exception
            ' All other errors, including the '@' check, are wrapped with the original kept as
            ' InnerException.
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: " & _
                "Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the LIKE-or-= filtering of GetDataTableLike with the sorting of GetDataTableSort.
    ''' Strings are matched with LIKE, other values with =, and strOrderBy is appended after the
    ''' WHERE clause exactly as passed.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDbVisaNetAuthorization.clsDtVisaNetAuthorization

        ' Name checking and SQL building sit inside the Try, so their errors are wrapped like
        ' database errors.
        Try
            ' The collected conditions are joined with AND, so every parameter narrows the result.
            Dim aryWhere As New List(Of String)
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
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
                "[DBTimeStamp], " & _
                "[RequestSharingGroup], " & _
                "[ResponseSharingGroup], " & _
                "[ResponseSystemTraceAuditNumber], " & _
                "[ResponseHostMessageIdentifier], " & _
                "[ResponseTransactionStatusCode], " & _
                "[SettlementDate], " & _
                "[ResponseApprovedAmount], " & _
                "[ResponseCardLevel] " & _
                "FROM [VisaNetAuthorization]"
            ' Parameters are validated and converted one at a time; the first bad name stops the
            ' call before the connection is opened.
            For Each par As SqlParameter In aspParams
                If Not par.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
                ' The test is on the runtime type of the value, so a DBNull or Nothing value falls
                ' through to the = branch.
                If TypeOf par.Value Is String Then
                    ' A String value becomes a LIKE condition, so the caller's % and _ act as
                    ' wildcards.
                    aryWhere.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
                Else
                    ' A non-string value becomes an exact = condition on the same column.
                    aryWhere.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
                End If
            Next
            ' No parameters means no WHERE clause, so the whole table is read and only sorted.
            If aryWhere.Count > 0 Then strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
            ' The ORDER BY text must come after WHERE. It is taken verbatim from strOrderBy, so it
            ' must be a valid SQL sort expression.
            strSQL &= " ORDER BY " & strOrderBy
            ' Each call uses its own connection, which is disposed at End Using on both success
            ' and failure.
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    ' The 15 second limit covers both the filter and the sort.
                    cmd.CommandTimeout = 15
                    ' The supplied parameters give the values for the placeholders in the
                    ' generated WHERE clause.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        ' The return value is created before Fill so the adapter has a target
                        ' table.
                        GetDataTableLikeSort = New clsDbVisaNetAuthorization.clsDtVisaNetAuthorization
                        ' A result with no matching rows yields an empty typed table.
                        da.Fill(GetDataTableLikeSort)
                    End Using
                End Using
                ' Close is reached only on success; disposal handles the failure path.
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is not wrapped.
            Throw
        Catch ex As Exception
            ' All other errors come back as an ApplicationException with the original kept as
            ' InnerException.
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: " & _
                "Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDbVisaNetAuthorization.clsDtVisaNetAuthorization

        ' Every failure except a thread abort is wrapped by the Catch below.
        Try
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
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
                "[DBTimeStamp], " & _
                "[RequestSharingGroup], " & _
                "[ResponseSharingGroup], " & _
                "[ResponseSystemTraceAuditNumber], " & _
                "[ResponseHostMessageIdentifier], " & _
                "[ResponseTransactionStatusCode], " & _
                "[SettlementDate], " & _
                "[ResponseApprovedAmount], " & _
                "[ResponseCardLevel] " & _
                "FROM [VisaNetAuthorization] " & _
                "WHERE [ID] = @ID"
            ' Each call opens its own connection, and the Using disposes it even if Fill throws.
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    ' The timeout is in seconds and applies to this single-ID query as well.
                    cmd.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, which gives an
                    ' int parameter for the @ID placeholder in the WHERE clause above.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        ' The return value is created before Fill so the adapter has a typed table
                        ' to load.
                        GetDataTable = New clsDbVisaNetAuthorization.clsDtVisaNetAuthorization
                        ' Fill adds whatever rows match. The caller checks the row count to tell
                        ' whether the ID was found.
                        da.Fill(GetDataTable)
                    End Using
                End Using
                ' Close is reached only on success; the Using closes the connection otherwise.
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort passes through unwrapped.
            Throw
        Catch ex As Exception
            ' Database errors and timeouts are wrapped with the original kept as InnerException.
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: " & _
                "Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try

    End Function
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDbVisaNetAuthorization.clsDtVisaNetAuthorization

        Try
            ' The ORDER BY fragment begins with a space because the WHERE text before it ends
            ' without one. strOrderBy is inserted verbatim, so an empty value leaves a bare ORDER
            ' BY and the statement fails.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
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
                "[DBTimeStamp], " & _
                "[RequestSharingGroup], " & _
                "[ResponseSharingGroup], " & _
                "[ResponseSystemTraceAuditNumber], " & _
                "[ResponseHostMessageIdentifier], " & _
                "[ResponseTransactionStatusCode], " & _
                "[SettlementDate], " & _
                "[ResponseApprovedAmount], " & _
                "[ResponseCardLevel] " & _
                "FROM [VisaNetAuthorization] " & _
                "WHERE [ID] = @ID" & _
                " ORDER BY " & strOrderBy
            ' Each call opens its own connection, and disposal closes it on every path.
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    ' The 15 second limit applies here too.
                    cmd.CommandTimeout = 15
                    ' The ID is bound as a typed int parameter; only strOrderBy enters the SQL as
                    ' text.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        ' The return value is created before Fill so the adapter has a target
                        ' table.
                        GetDataTableSort = New clsDbVisaNetAuthorization.clsDtVisaNetAuthorization
                        ' An unknown ID yields an empty table.
                        da.Fill(GetDataTableSort)
                    End Using
                End Using
                ' Close is reached only on success.
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is not wrapped.
            Throw
        Catch ex As Exception
            ' All other errors are wrapped with the original kept as InnerException.
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: " & _
                "Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' Loads every row of the table, unfiltered and unsorted, into a new clsDsVisaNetAuthorization.
    ''' The rows are filled under the table name "VisaNetAuthorization", so they go into the
    ''' DataSet's table of that name; if the set has no such table, the adapter creates one.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsVisaNetAuthorization

        ' Errors other than a thread abort are wrapped by the Catch below.
        Try
            ' Uses the same column list as the methods that return a table, with no WHERE or ORDER
            ' BY.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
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
                "[DBTimeStamp], " & _
                "[RequestSharingGroup], " & _
                "[ResponseSharingGroup], " & _
                "[ResponseSystemTraceAuditNumber], " & _
                "[ResponseHostMessageIdentifier], " & _
                "[ResponseTransactionStatusCode], " & _
                "[SettlementDate], " & _
                "[ResponseApprovedAmount], " & _
                "[ResponseCardLevel] " & _
                "FROM [VisaNetAuthorization]"
            ' A connection is opened for this one read and disposed afterwards.
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    ' The 15 second limit also applies to this unfiltered read of the whole table.
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        ' A new typed DataSet is created for each call, so the returned set holds
                        ' only the rows read by this call.
                        GetDataSet = New clsDsVisaNetAuthorization
                        ' The second argument names the source table. With no table mappings on
                        ' the adapter, it is also the name of the DataTable that receives the
                        ' rows.
                        da.Fill(GetDataSet, "VisaNetAuthorization")
                    End Using
                End Using
                ' Close is reached only on success; the Using closes the connection otherwise.
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort passes through unwrapped.
            Throw
        Catch ex As Exception
            ' This message uses the GetDataSet prefix, which GetDataSetSort shares.
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: " & _
                "Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Works like GetDataSet with strOrderBy appended as an ORDER BY clause. The rows reach the
    ''' DataSet table in the order the server returns them.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsVisaNetAuthorization

        ' Failures, including a malformed strOrderBy, are wrapped by the Catch below.
        Try
            ' There is no WHERE clause, so ORDER BY follows the table name directly; its leading
            ' space keeps the two apart. strOrderBy is copied as given and must be a valid SQL
            ' sort expression.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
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
                "[DBTimeStamp], " & _
                "[RequestSharingGroup], " & _
                "[ResponseSharingGroup], " & _
                "[ResponseSystemTraceAuditNumber], " & _
                "[ResponseHostMessageIdentifier], " & _
                "[ResponseTransactionStatusCode], " & _
                "[SettlementDate], " & _
                "[ResponseApprovedAmount], " & _
                "[ResponseCardLevel] " & _
                "FROM [VisaNetAuthorization]" & _
                " ORDER BY " & strOrderBy
            ' Each call opens and disposes its own connection.
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    ' The 15 second limit covers reading and sorting the whole table.
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        ' A new typed DataSet is created for each call.
                        GetDataSetSort = New clsDsVisaNetAuthorization
                        ' Rows are loaded into the DataSet's table named "VisaNetAuthorization",
                        ' in the order the ORDER BY produced.
                        da.Fill(GetDataSetSort, "VisaNetAuthorization")
                    End Using
                End Using
                ' Close is reached only on success; disposal handles the failure path.
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is not wrapped.
            Throw
        Catch ex As Exception
            ' Other errors, such as an invalid sort column, are wrapped with the original kept as
            ' InnerException.
            Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataSet: " & _
                "Error retrieving data from table ""VisaNetAuthorization"": " & ex.Message, ex)
        End Try

    End Function


End Class
