' Reads rows of the VisaNetAuthorization table into a new clsDtVisaNetAuthorization through a
' SqlConnection the caller supplies. Six shared variants differ only in how they build the WHERE
' and ORDER BY parts. Every variant selects the same fixed column list, builds one SqlCommand with
' a 15-second timeout, lets a SqlDataAdapter fill a fresh typed table and returns it, disposing
' the adapter and command on the way out. Filters come either from an integer ID or from
' SqlParameter objects whose names, minus the '@', serve as column names. No state is kept between
' calls, and any failure other than a thread abort reaches the caller as an ApplicationException
' wrapping the original.
Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbVisaNetAuthorization

#Region " Typed DataTable "

  '''--------------------------------------------------------------------------------
  ''' <summary> Get records in a typed DataTable. </summary>
  ''' <returns> Filled DataTable. </returns>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtVisaNetAuthorization

    ' Returns every row of the table, sorted by strOrderBy, which is appended verbatim after ORDER
    ' BY. It must therefore be a valid SQL Server sort expression such as "[DBTimeStamp] DESC,
    ' [ID]". An empty string leaves a bare ORDER BY that the server rejects, and that error
    ' reaches the caller wrapped in the ApplicationException below. A ThreadAbortException is
    ' rethrown as is, so only other exceptions get wrapped.
    Try
      ' Define SELECT query
      Dim strSQL As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], " & _
       "[RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], " & _
       "[RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], " & _
       "[RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], " & _
       "[RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], " & _
       "[RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], " & _
       "[RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], " & _
       "[RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], " & _
       "[ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], " & _
       "[ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], " & _
       "[ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], " & _
       "[RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], " & _
       "[SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] " & _
       "ORDER BY " & strOrderBy

      ' Create Dataset command
      Using scCommand As New SqlCommand(strSQL, scConnection)

        ' Set command timeout
        scCommand.CommandTimeout = 15

        ' Create Data Adapter
        Using daAdapter As New SqlDataAdapter(scCommand)

          ' Define and Fill DataSet
          Dim dtVisaNetAuthorization As New clsDtVisaNetAuthorization
          ' Fill opens scConnection itself when it is closed and closes it again afterwards, but
          ' leaves an already open connection open. Result columns are matched to the typed
          ' table's columns by name, so the SELECT list and clsDtVisaNetAuthorization must use the
          ' same column names.
          daAdapter.Fill(dtVisaNetAuthorization)

          ' Return DataSet
          Return dtVisaNetAuthorization

        End Using  ' daAdapter

      End Using  ' scCommand

    Catch exp As System.Threading.ThreadAbortException

      ' Rethrow Exception
      Throw

    Catch exp As Exception

      ' Rethrow Exception
      Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: Error " & _
          "retrieving data from table ""VisaNetAuthorization"": " & exp.Message, exp)

    End Try

  End Function
  '''--------------------------------------------------------------------------------
  ''' <summary> Get records in a typed DataTable. </summary>
  ''' <returns> Filled DataTable. </returns>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDtVisaNetAuthorization

    ' Builds an equality filter from the parameters: a parameter named '@Column' adds '[Column] =
    ' @Column', and all conditions are joined with AND. For example, @StoreID = 7 and @Status = 2
    ' give "WHERE [StoreID] = @StoreID AND [Status] = @Status". Called with no parameters, the
    ' WHERE clause is left out and the whole table is returned.
    Try
      ' Create a list of WHERE conditions from the provided parameters
      Dim lstrWHERE As New List(Of String)

      ' Define SELECT query
      Dim strSQL As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], " & _
         "[RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], " & _
         "[RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], " & _
         "[RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], " & _
         "[RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], " & _
         "[RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], " & _
         "[RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], " & _
         "[RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], " & _
         "[ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], " & _
         "[ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], " & _
         "[ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], " & _
         "[RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], " & _
         "[SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

      ' The parameter name doubles as the column name, so once the '@' is removed each name must
      ' match a column of VisaNetAuthorization. A name with no such column is only rejected by SQL
      ' Server when the command runs. Passing Nothing instead of an array makes this loop throw a
      ' NullReferenceException, which the general Catch wraps.
      For Each spParameter As SqlParameter In aspParams

        ' Validate parameter name
        If Not spParameter.ParameterName.StartsWith("@") Then
          ' This exception is raised inside the Try, so the general Catch below wraps it again.
          ' The caller sees the outer "Error retrieving data" message with this text appended, and
          ' this exception as InnerException.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
              spParameter.ParameterName)
        End If  ' If Not spParameter.ParameterName.StartsWith("@") Then

        ' Add condition to list
        lstrWHERE.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)

      Next  ' For Each spParameter As SqlParameter In aspParams

      ' Add WHERE clause if parameters are passed
      If lstrWHERE.Count > 0 Then strSQL &= " WHERE " & Join(lstrWHERE.ToArray, " AND ")

      ' Create Dataset command
      Using scCommand As New SqlCommand(strSQL, scConnection)

        ' Add Parameters to Command
        scCommand.CommandTimeout = 15
        ' Trim("@"c) strips '@' from both ends of the name, so '@StoreID' becomes '[StoreID]'. The
        ' same objects are attached here so the placeholders in the text resolve. A SqlParameter
        ' can belong to only one parameter collection at a time, so each call needs parameter
        ' instances that are not already attached to another command.
        scCommand.Parameters.AddRange(aspParams)

        ' Create Data Adapter
        Using daAdapter As New SqlDataAdapter(scCommand)

          ' Define and Fill DataSet
          Dim dtVisaNetAuthorization As New clsDtVisaNetAuthorization
          ' Zero matching rows is not an error: the typed table comes back empty, so callers must
          ' check its row count before reading a row.
          daAdapter.Fill(dtVisaNetAuthorization)

          ' Return DataSet
          Return dtVisaNetAuthorization

        End Using  ' daAdapter

      End Using  ' scCommand

    Catch exp As System.Threading.ThreadAbortException

      ' Rethrow Exception
      Throw

    Catch exp As Exception

      ' Rethrow Exception
      Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: Error " & _
          "retrieving data from table ""VisaNetAuthorization"": " & exp.Message, exp)

    End Try

  End Function
  '''--------------------------------------------------------------------------------
  ''' <summary> Get records in a typed DataTable. </summary>
  ''' <returns> Filled DataTable. </returns>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDtVisaNetAuthorization

    ' Uses the same equality filter as the ParamArray overload of GetDataTable, with strOrderBy
    ' appended after the WHERE clause because ORDER BY must come last in the statement. With no
    ' parameters it returns all rows sorted, the same result as the overload that takes only
    ' strOrderBy.
    Try
      ' Create a list of WHERE conditions from the provided parameters
      Dim lstrWHERE As New List(Of String)

      ' Define SELECT query
      Dim strSQL As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], " & _
         "[RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], " & _
         "[RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], " & _
         "[RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], " & _
         "[RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], " & _
         "[RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], " & _
         "[RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], " & _
         "[RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], " & _
         "[ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], " & _
         "[ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], " & _
         "[ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], " & _
         "[RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], " & _
         "[SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

      ' Validation and condition building repeat the ParamArray overload of GetDataTable, so a
      ' change to how names map to columns has to be made in each copy.
      For Each spParameter As SqlParameter In aspParams

        ' Validate parameter name
        If Not spParameter.ParameterName.StartsWith("@") Then
          ' Thrown before any SQL is sent, yet still caught by the general Catch, so the caller
          ' receives an ApplicationException whose InnerException is this one.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
              spParameter.ParameterName)
        End If  ' If Not spParameter.ParameterName.StartsWith("@") Then

        ' Add condition to list
        lstrWHERE.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)

      Next  ' For Each spParameter As SqlParameter In aspParams

      ' Add WHERE clause if parameters are passed
      If lstrWHERE.Count > 0 Then strSQL &= " WHERE " & Join(lstrWHERE.ToArray, " AND ")
      ' Appending after the optional WHERE keeps the clause order valid whether or not a filter
      ' exists. For example, one parameter @StoreID with strOrderBy "[ID] DESC" ends the text with
      ' "... WHERE [StoreID] = @StoreID ORDER BY [ID] DESC". strOrderBy becomes part of the
      ' command text, while filter values travel as parameters.
      strSQL &= " ORDER BY " & strOrderBy

      ' Create Dataset command
      Using scCommand As New SqlCommand(strSQL, scConnection)

        ' Add Parameters to Command
        scCommand.CommandTimeout = 15
        ' Every placeholder written into the WHERE text has a matching parameter here, because
        ' both come from the same array in the same order.
        scCommand.Parameters.AddRange(aspParams)

        ' Create Data Adapter
        Using daAdapter As New SqlDataAdapter(scCommand)

          ' Define and Fill DataSet
          Dim dtVisaNetAuthorization As New clsDtVisaNetAuthorization
          ' Rows arrive in ORDER BY sequence and Fill appends them in that order, so the returned
          ' table's row order follows strOrderBy until the caller sorts or filters a view of it.
          daAdapter.Fill(dtVisaNetAuthorization)

          ' Return DataSet
          Return dtVisaNetAuthorization

        End Using  ' daAdapter

      End Using  ' scCommand

    Catch exp As System.Threading.ThreadAbortException

      ' Rethrow Exception
      Throw

    Catch exp As Exception

      ' Rethrow Exception
      Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: Error " & _
          "retrieving data from table ""VisaNetAuthorization"": " & exp.Message, exp)

    End Try

  End Function
  '''--------------------------------------------------------------------------------
  ''' <summary> Get records in a typed DataTable. </summary>
  ''' <returns> Filled DataTable. </returns>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDtVisaNetAuthorization

    ' Works like the ParamArray GetDataTable, but a parameter whose Value is a String is compared
    ' with LIKE instead of =, so wildcards in the value control the match. For example,
    ' @RequestMerchantNumber = "1234%" yields "[RequestMerchantNumber] LIKE
    ' @RequestMerchantNumber" and matches every number starting with 1234, while @StoreID = 7
    ' still yields "[StoreID] = @StoreID".
    Try
      ' Create a list of WHERE conditions from the provided parameters
      Dim lstrWHERE As New List(Of String)

      ' Define SELECT query
      Dim strSQL As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], " & _
         "[RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], " & _
         "[RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], " & _
         "[RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], " & _
         "[RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], " & _
         "[RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], " & _
         "[RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], " & _
         "[RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], " & _
         "[ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], " & _
         "[ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], " & _
         "[ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], " & _
         "[RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], " & _
         "[SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

      ' The choice between LIKE and = depends on the runtime type of each Value, not its
      ' SqlDbType. A String value gets LIKE whatever type the parameter declares, and a Value of
      ' Nothing or DBNull gets =.
      For Each spParameter As SqlParameter In aspParams

        ' Validate parameter name
        If Not spParameter.ParameterName.StartsWith("@") Then
          ' Checked before the LIKE or = decision, so a bad name fails whatever its value type;
          ' the general Catch wraps this exception again.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
              spParameter.ParameterName)
        End If  ' If Not spParameter.ParameterName.StartsWith("@") Then

        ' Check whether this is a string parameter
        If TypeOf spParameter.Value Is String Then

          ' Add condition to list
          lstrWHERE.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)

        Else  ' If TypeOf spParameter.Value Is String Then

          ' Add condition to list
          lstrWHERE.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)

        End If  ' If TypeOf spParameter.Value Is String Then

      Next  ' For Each spParameter As SqlParameter In aspParams

      ' Add WHERE clause if parameters are passed
      If lstrWHERE.Count > 0 Then strSQL &= " WHERE " & Join(lstrWHERE.ToArray, " AND ")

      ' Create Dataset command
      Using scCommand As New SqlCommand(strSQL, scConnection)

        ' Add Parameters to Command
        scCommand.CommandTimeout = 15
        ' The parameters are attached unchanged, so '%' and '_' inside a string value act as
        ' wildcards. A value with no wildcard characters behaves like an equality test.
        scCommand.Parameters.AddRange(aspParams)

        ' Create Data Adapter
        Using daAdapter As New SqlDataAdapter(scCommand)

          ' Define and Fill DataSet
          Dim dtVisaNetAuthorization As New clsDtVisaNetAuthorization
          ' The LIKE and = conditions are combined with AND, so a row must satisfy all of them. An
          ' empty result comes back as an empty typed table.
          daAdapter.Fill(dtVisaNetAuthorization)

          ' Return DataSet
          Return dtVisaNetAuthorization

        End Using  ' daAdapter

      End Using  ' scCommand

    Catch exp As System.Threading.ThreadAbortException

      ' Rethrow Exception
      Throw

    Catch exp As Exception

      ' Rethrow Exception
      Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: Error " & _
          "retrieving data from table ""VisaNetAuthorization"": " & exp.Message, exp)

    End Try

  End Function
  '''--------------------------------------------------------------------------------
  ''' <summary> Get records in a typed DataTable. </summary>
  ''' <returns> Filled DataTable. </returns>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDtVisaNetAuthorization

    ' Combines the LIKE-or-= filter of GetDataTableLike with the trailing ORDER BY of the sorted
    ' variants. With no parameters it returns the whole table sorted by strOrderBy.
    Try
      ' Create a list of WHERE conditions from the provided parameters
      Dim lstrWHERE As New List(Of String)

      ' Define SELECT query
      Dim strSQL As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], " & _
         "[RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], " & _
         "[RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], " & _
         "[RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], " & _
         "[RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], " & _
         "[RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], " & _
         "[RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], " & _
         "[RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], " & _
         "[ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], " & _
         "[ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], " & _
         "[ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], " & _
         "[RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], " & _
         "[SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization]"

      ' Repeats the per-parameter validation and LIKE-or-= choice of GetDataTableLike; both copies
      ' must change together to keep the two methods consistent.
      For Each spParameter As SqlParameter In aspParams

        ' Validate parameter name
        If Not spParameter.ParameterName.StartsWith("@") Then
          ' Raised before the command exists; the general Catch wraps it, so the caller sees it as
          ' the InnerException.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
              spParameter.ParameterName)
        End If  ' If Not spParameter.ParameterName.StartsWith("@") Then

        ' Check whether this is a string parameter
        If TypeOf spParameter.Value Is String Then

          ' Add condition to list
          lstrWHERE.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)

        Else  ' If TypeOf spParameter.Value Is String Then

          ' Add condition to list
          lstrWHERE.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)

        End If  ' If TypeOf spParameter.Value Is String Then

      Next  ' For Each spParameter As SqlParameter In aspParams

      ' Add WHERE clause if parameters are passed
      If lstrWHERE.Count > 0 Then strSQL &= " WHERE " & Join(lstrWHERE.ToArray, " AND ")
      ' Appended after the optional WHERE. For example, @ResponseApprovalCode = "AB%" with
      ' strOrderBy "[SettlementDate]" ends the text with "... WHERE [ResponseApprovalCode] LIKE
      ' @ResponseApprovalCode ORDER BY [SettlementDate]".
      strSQL &= " ORDER BY " & strOrderBy

      ' Create Dataset command
      Using scCommand As New SqlCommand(strSQL, scConnection)

        ' Add Parameters to Command
        scCommand.CommandTimeout = 15
        ' As in the other parameter overloads, the instances passed in join this command's
        ' collection, so they cannot be attached to another command afterwards.
        scCommand.Parameters.AddRange(aspParams)

        ' Create Data Adapter
        Using daAdapter As New SqlDataAdapter(scCommand)

          ' Define and Fill DataSet
          Dim dtVisaNetAuthorization As New clsDtVisaNetAuthorization
          ' Rows are appended in the order set by strOrderBy, after the AND-combined conditions
          ' have filtered them.
          daAdapter.Fill(dtVisaNetAuthorization)

          ' Return DataSet
          Return dtVisaNetAuthorization

        End Using  ' daAdapter

      End Using  ' scCommand

    Catch exp As System.Threading.ThreadAbortException

      ' Rethrow Exception
      Throw

    Catch exp As Exception

      ' Rethrow Exception
      Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: Error " & _
          "retrieving data from table ""VisaNetAuthorization"": " & exp.Message, exp)

    End Try

  End Function
  '''--------------------------------------------------------------------------------
  ''' <summary> Get one record in a typed DataTable. </summary>
  ''' <returns> Filled DataTable. </returns>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
      ByVal intID As Integer) As clsDtVisaNetAuthorization

    ' Looks up rows by [ID] through one integer parameter, so no name check or built-up WHERE is
    ' needed. The returned table holds every row whose ID equals intID, and it is empty rather
    ' than Nothing when none matches.
    Try
      ' Define SELECT query
      Dim strSQL As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], " & _
         "[RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], " & _
         "[RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], " & _
         "[RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], " & _
         "[RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], " & _
         "[RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], " & _
         "[RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], " & _
         "[RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], " & _
         "[ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], " & _
         "[ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], " & _
         "[ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], " & _
         "[RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], " & _
         "[SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] " & _
      "WHERE [ID] = @ID"

      ' Create Select command
      Using scCommand As New SqlCommand(strSQL, scConnection)

        ' Add Parameters to Command
        scCommand.CommandTimeout = 15
        ' AddWithValue infers SqlDbType.Int from the Integer argument. The name "@ID" here must
        ' stay identical to the placeholder in the fixed WHERE clause.
        scCommand.Parameters.AddWithValue("@ID", intID)

        ' Create Data Adapter
        Using daAdapater As New SqlDataAdapter(scCommand)

          ' Define and Fill DataSet
          Dim dtVisaNetAuthorization As New clsDtVisaNetAuthorization
          ' Fill handles the connection as in the other overloads: it opens and closes a closed
          ' connection and leaves an open one open.
          daAdapater.Fill(dtVisaNetAuthorization)

          ' Return DataSet
          Return dtVisaNetAuthorization

        End Using  ' daAdapater

      End Using  ' scCommand

    Catch exp As System.Threading.ThreadAbortException

      ' Rethrow Exception
      Throw

    Catch exp As Exception

      ' Rethrow Exception
      Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: Error " & _
          "retrieving data from table ""VisaNetAuthorization"": " & exp.Message, exp)

    End Try

  End Function
  '''--------------------------------------------------------------------------------
  ''' <summary> Get one record in a typed DataTable. </summary>
  ''' <returns> Filled DataTable. </returns>
  '''--------------------------------------------------------------------------------
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
      ByVal intID As Integer) As clsDtVisaNetAuthorization

    ' Performs the same ID lookup with strOrderBy appended after the fixed WHERE. The sort only
    ' affects the result when more than one row has that ID.
    Try
      ' Define SELECT query
      Dim strSQL As String = "SELECT [ID], [StoreID], [RequestRecordFormat], [RequestApplicationType], [RequestAcquirerBIN], " & _
         "[RequestMerchantNumber], [RequestStoreNumber], [RequestTerminalNumber], [RequestDeviceCode], [RequestIndustryCode], " & _
         "[RequestCurrencyCode], [RequestCountryCode], [RequestCityCode], [RequestLanguageIndicator], [RequestTimeZoneDifferential], " & _
         "[RequestMerchantCategoryCode], [RequestRequestedACI], [RequestTransactionSequenceNumber], [RequestAuthorizationTransactionCode], " & _
         "[RequestCardholderIdentificationCode], [RequestAccountDataSource], [RequestTrack1Data], [RequestTrack2Data], [RequestManualAccountData], " & _
         "[RequestManualExpirationDate], [RequestCardholderIdentificationData], [RequestReceivingInstitutionID], [RequestTransactionAmount], [RequestSecondaryAmount], " & _
         "[RequestMarketSpecificData], [RequestCardAcceptorData], [RequestReversalTranID], [RequestReversalData], [RequestPurchaseIdentifier], " & _
         "[RequestGroupIIIVersionNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseReturnedACI], [ResponseStoreNumber], " & _
         "[ResponseTerminalNumber], [ResponseAuthorizationSourceCode], [ResponseTransactionSequenceNumber], [ResponseResponseCode], [ResponseApprovalCode], " & _
         "[ResponseLocalTransactionDateTime], [ResponseAuthorizationResponseText], [ResponseAVSResultCode], [ResponseRetrievalReferenceNumber], [ResponseMarketSpecificDataID], " & _
         "[ResponseTransactionID], [ResponseValidationCode], [VisaNetBatchID], [Status], [DBTimeStamp], " & _
         "[RequestSharingGroup], [ResponseSharingGroup], [ResponseSystemTraceAuditNumber], [ResponseHostMessageIdentifier], [ResponseTransactionStatusCode], " & _
         "[SettlementDate], [ResponseApprovedAmount], [ResponseCardLevel] FROM [VisaNetAuthorization] " & _
         "WHERE [ID] = @ID ORDER BY " & strOrderBy

      ' Create Select command
      Using scCommand As New SqlCommand(strSQL, scConnection)

        ' Add Parameters to Command
        scCommand.CommandTimeout = 15
        ' The ID travels as a typed parameter, while strOrderBy is part of the command text, so
        ' only the sort expression changes the statement text between calls.
        scCommand.Parameters.AddWithValue("@ID", intID)

        ' Create Data Adapter
        Using daAdapater As New SqlDataAdapter(scCommand)

          ' Define and Fill DataSet
          Dim dtVisaNetAuthorization As New clsDtVisaNetAuthorization
          ' The Using blocks dispose the adapter and command only after this Return has taken the
          ' filled table, and the table keeps its rows after both are disposed.
          daAdapater.Fill(dtVisaNetAuthorization)

          ' Return DataSet
          Return dtVisaNetAuthorization

        End Using  ' daAdapater

      End Using  ' scCommand

    Catch exp As System.Threading.ThreadAbortException

      ' Rethrow Exception
      Throw

    Catch exp As Exception

      ' Rethrow Exception
      Throw New ApplicationException("clsDbVisaNetAuthorization.GetDataTable: Error " & _
          "retrieving data from table ""VisaNetAuthorization"": " & exp.Message, exp)

    End Try

  End Function

#End Region  ' Typed DataTable

End Class
