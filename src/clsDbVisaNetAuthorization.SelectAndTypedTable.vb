' Filters an in-memory VisaNetAuthorization typed table by turning SqlParameter name/value pairs
' into a DataTable.Select expression, and defines the typed table class that holds those rows.
' LookupDataTableFromTable builds one "Column = literal" clause per parameter and joins them with
' AND. It runs the expression against the caller's table and copies the matching rows into a new
' clsDtVisaNetAuthorization, so the source table keeps its rows. The typed table stores one
' DataColumn field per column, in the same order that AddVisaNetAuthorizationRow fills its value
' array, and exposes each through a read-only *Column property. Its constructors, Clone and
' CreateInstance make sure copies and deserialized instances are of the typed class rather than a
' plain DataTable.
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbVisaNetAuthorization

#Region "Enums"

#End Region

#Region "Public Functions"

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Return data table matching the given criteria.
  ''' </summary>
  ''' <remarks>
  ''' This subroutine is frequently used to get one record from a table by its Primary key. For this case, assign all primary key fields to an
  ''' equals condition.
  ''' </remarks>
  ''' -----------------------------------------------------------------------------
  Friend Shared Function LookupDataTableFromTable(dtTable As clsDtVisaNetAuthorization, ParamArray aspParams As SqlParameter()) As clsDtVisaNetAuthorization
    ' Holds the rows returned by DataTable.Select; Select returns an array and does not remove the
    ' rows from dtTable.
    Dim drSource As clsDrVisaNetAuthorization()
    Dim drTarget As clsDrVisaNetAuthorization
    Dim dtReturn As clsDtVisaNetAuthorization
    ' Collects one filter clause per parameter, in parameter order, for the AND join below.
    Dim lsSelect As New List(Of String)

    ' Every failure except a thread abort is rethrown as an ApplicationException that carries the
    ' table name, including the ApplicationExceptions raised inside this block.
    Try
      ' A new empty typed table of the same class, so ImportRow below finds matching columns.
      dtReturn = New clsDtVisaNetAuthorization
      ' With no parameters, lsSelect stays empty and String.Join yields an empty filter, which
      ' DataTable.Select treats as "all rows", so every row is copied.
      For Each spParameter As SqlParameter In aspParams
        ' Parameter names must be written like SQL parameters; Substring(1) then strips the "@" to
        ' get the column name, e.g. "@StoreID" becomes "StoreID".
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        ElseIf TypeOf spParameter.Value Is String Then
          ' Strings are quoted, and embedded single quotes are doubled so they stay inside the
          ' literal, e.g. O'Neil becomes 'O''Neil'.
          lsSelect.Add(spParameter.ParameterName.Substring(1) + " = '" + CType(spParameter.Value, String).Replace("'", "''") + "'")
        ElseIf TypeOf spParameter.Value Is Boolean Then
          ' Booleans are written as quoted text from CStr, e.g. True gives "Flag = 'True'". They
          ' are tested before the numeric branch, so they never reach IsNumeric.
          lsSelect.Add(spParameter.ParameterName.Substring(1) & " = '" & CStr(CBool(spParameter.Value)) & "'")
        ElseIf TypeOf (spParameter.Value) Is Date Then
          ' Dates are wrapped in # and formatted with the invariant culture, so the literal has
          ' the same layout whatever the current thread's culture is.
          lsSelect.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, "" & spParameter.ParameterName.Substring(1) & " = #{0}#", spParameter.Value))
        ElseIf IsNumeric(spParameter.Value) Then
          ' Numbers are formatted with the invariant NumberFormat, so the decimal separator is
          ' always "." as the expression parser expects, e.g. 12.5 gives "RequestTransactionAmount
          ' = 12.5".
          lsSelect.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, "" & spParameter.ParameterName.Substring(1) & " = {0}", spParameter.Value))
        Else
          ' Any other value type aborts the whole lookup instead of skipping that parameter, so a
          ' caller never gets a filter looser than requested.
          Throw New ApplicationException("Cannot select by data type '" & spParameter.Value.GetType().ToString + "' on field [" & spParameter.ParameterName.Substring(1) & "]")
        End If
      Next
      ' For example, @StoreID = 5 and @Status = 1 produce "StoreID = 5 AND Status = 1", and only
      ' rows that meet both conditions are returned.
      drSource = dtTable.Select(String.Join(" AND ", lsSelect.ToArray))
      If drSource IsNot Nothing Then
        For Each drTarget In drSource
          ' ImportRow copies each row's values and row state into dtReturn, so later edits to the
          ' result do not touch dtTable's rows.
          dtReturn.ImportRow(drTarget)
        Next
      End If
    Catch ex As ThreadAbortException
      ' Rethrown as is, so the abort is not hidden inside the ApplicationException wrapper below.
      Throw
    Catch ex As Exception
      ' The original exception is kept as InnerException, and its message is appended for the log
      ' text.
      Throw New ApplicationException("clsDbVisaNetAuthorization.LookupDataTableFromTable: Error filtering data in table ""VisaNetAuthorization"": " + ex.Message, ex)
    End Try

    ' If no row matches, an empty table is returned rather than Nothing.
    Return dtReturn
  End Function

#End Region

  Partial Friend Class clsDtVisaNetAuthorization
    Inherits TypedTableBase(Of clsDrVisaNetAuthorization)

#Region "Member Variables"
    ''' <summary>
    ''' One DataColumn reference per table column, in the table's column order. Each field is
    ''' exposed read-only through the *Column property of the same name.
    ''' </summary>
    Private m_dcID As DataColumn
    Private m_dcStoreID As DataColumn
    Private m_dcRequestRecordFormat As DataColumn
    Private m_dcRequestApplicationType As DataColumn
    Private m_dcRequestAcquirerBIN As DataColumn
    Private m_dcRequestMerchantNumber As DataColumn
    Private m_dcRequestStoreNumber As DataColumn
    Private m_dcRequestTerminalNumber As DataColumn
    Private m_dcRequestDeviceCode As DataColumn
    Private m_dcRequestIndustryCode As DataColumn
    Private m_dcRequestCurrencyCode As DataColumn
    Private m_dcRequestCountryCode As DataColumn
    Private m_dcRequestCityCode As DataColumn
    Private m_dcRequestLanguageIndicator As DataColumn
    Private m_dcRequestTimeZoneDifferential As DataColumn
    Private m_dcRequestMerchantCategoryCode As DataColumn
    Private m_dcRequestRequestedACI As DataColumn
    Private m_dcRequestTransactionSequenceNumber As DataColumn
    Private m_dcRequestAuthorizationTransactionCode As DataColumn
    Private m_dcRequestCardholderIdentificationCode As DataColumn
    Private m_dcRequestAccountDataSource As DataColumn
    Private m_dcRequestTrack1Data As DataColumn
    Private m_dcRequestTrack2Data As DataColumn
    Private m_dcRequestManualAccountData As DataColumn
    Private m_dcRequestManualExpirationDate As DataColumn
    Private m_dcRequestCardholderIdentificationData As DataColumn
    Private m_dcRequestReceivingInstitutionID As DataColumn
    Private m_dcRequestTransactionAmount As DataColumn
    Private m_dcRequestSecondaryAmount As DataColumn
    Private m_dcRequestMarketSpecificData As DataColumn
    Private m_dcRequestCardAcceptorData As DataColumn
    Private m_dcRequestReversalTranID As DataColumn
    Private m_dcRequestReversalData As DataColumn
    Private m_dcRequestPurchaseIdentifier As DataColumn
    Private m_dcRequestGroupIIIVersionNumber As DataColumn
    Private m_dcResponseRecordFormat As DataColumn
    Private m_dcResponseApplicationType As DataColumn
    Private m_dcResponseReturnedACI As DataColumn
    Private m_dcResponseStoreNumber As DataColumn
    Private m_dcResponseTerminalNumber As DataColumn
    Private m_dcResponseAuthorizationSourceCode As DataColumn
    Private m_dcResponseTransactionSequenceNumber As DataColumn
    Private m_dcResponseResponseCode As DataColumn
    Private m_dcResponseApprovalCode As DataColumn
    Private m_dcResponseLocalTransactionDateTime As DataColumn
    Private m_dcResponseAuthorizationResponseText As DataColumn
    Private m_dcResponseAVSResultCode As DataColumn
    Private m_dcResponseRetrievalReferenceNumber As DataColumn
    Private m_dcResponseMarketSpecificDataID As DataColumn
    Private m_dcResponseTransactionID As DataColumn
    Private m_dcResponseValidationCode As DataColumn
    Private m_dcVisaNetBatchID As DataColumn
    Private m_dcStatus As DataColumn
    ''' <summary>
    ''' AddVisaNetAuthorizationRow takes no parameter for this column and passes Nothing in its
    ''' place in the value array.
    ''' </summary>
    Private m_dcDBTimeStamp As DataColumn
    Private m_dcRequestSharingGroup As DataColumn
    Private m_dcResponseSharingGroup As DataColumn
    Private m_dcResponseSystemTraceAuditNumber As DataColumn
    Private m_dcResponseHostMessageIdentifier As DataColumn
    Private m_dcResponseTransactionStatusCode As DataColumn
    Private m_dcSettlementDate As DataColumn
    Private m_dcResponseApprovedAmount As DataColumn
    Private m_dcResponseCardLevel As DataColumn
#End Region

#Region "Standard Code"

#Region "Constructors"
    ''' <summary>
    ''' The default constructor names the table and calls InitClass between BeginInit and EndInit,
    ''' so the schema is set up as one batch.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.TableName = "VisaNetAuthorization"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    ''' <summary>
    ''' Copies table-level settings from another table, without adding columns or calling InitClass.
    ''' table must belong to a DataSet, because its DataSet's settings are read for comparison.
    ''' </summary>
    Friend Sub New(ByVal table As DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      ' Case sensitivity, locale and namespace are set only where the source table differs from
      ' its DataSet, so values the table merely inherited are not fixed on the copy.
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      ' Locales are compared by their string names rather than by reference.
      If (table.Locale.ToString() <> table.DataSet.Locale.ToString()) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    ''' <summary>
    ''' The base class restores the serialized schema and data, and InitVars then runs on the
    ''' restored table, just as Clone does on its copy.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub
#End Region

#Region "Property Build Code"
    ''' <summary>
    ''' The *Column properties return the stored DataColumn fields, e.g. for building expressions or
    ''' reading the column's schema. They only read and never create columns.
    ''' </summary>
    Public ReadOnly Property IDColumn() As DataColumn
      Get
        Return Me.m_dcID
      End Get
    End Property
    Public ReadOnly Property StoreIDColumn() As DataColumn
      Get
        Return Me.m_dcStoreID
      End Get
    End Property
    Public ReadOnly Property RequestRecordFormatColumn() As DataColumn
      Get
        Return Me.m_dcRequestRecordFormat
      End Get
    End Property
    Public ReadOnly Property RequestApplicationTypeColumn() As DataColumn
      Get
        Return Me.m_dcRequestApplicationType
      End Get
    End Property
    Public ReadOnly Property RequestAcquirerBINColumn() As DataColumn
      Get
        Return Me.m_dcRequestAcquirerBIN
      End Get
    End Property
    Public ReadOnly Property RequestMerchantNumberColumn() As DataColumn
      Get
        Return Me.m_dcRequestMerchantNumber
      End Get
    End Property
    Public ReadOnly Property RequestStoreNumberColumn() As DataColumn
      Get
        Return Me.m_dcRequestStoreNumber
      End Get
    End Property
    Public ReadOnly Property RequestTerminalNumberColumn() As DataColumn
      Get
        Return Me.m_dcRequestTerminalNumber
      End Get
    End Property
    Public ReadOnly Property RequestDeviceCodeColumn() As DataColumn
      Get
        Return Me.m_dcRequestDeviceCode
      End Get
    End Property
    Public ReadOnly Property RequestIndustryCodeColumn() As DataColumn
      Get
        Return Me.m_dcRequestIndustryCode
      End Get
    End Property
    Public ReadOnly Property RequestCurrencyCodeColumn() As DataColumn
      Get
        Return Me.m_dcRequestCurrencyCode
      End Get
    End Property
    Public ReadOnly Property RequestCountryCodeColumn() As DataColumn
      Get
        Return Me.m_dcRequestCountryCode
      End Get
    End Property
    Public ReadOnly Property RequestCityCodeColumn() As DataColumn
      Get
        Return Me.m_dcRequestCityCode
      End Get
    End Property
    Public ReadOnly Property RequestLanguageIndicatorColumn() As DataColumn
      Get
        Return Me.m_dcRequestLanguageIndicator
      End Get
    End Property
    Public ReadOnly Property RequestTimeZoneDifferentialColumn() As DataColumn
      Get
        Return Me.m_dcRequestTimeZoneDifferential
      End Get
    End Property
    Public ReadOnly Property RequestMerchantCategoryCodeColumn() As DataColumn
      Get
        Return Me.m_dcRequestMerchantCategoryCode
      End Get
    End Property
    Public ReadOnly Property RequestRequestedACIColumn() As DataColumn
      Get
        Return Me.m_dcRequestRequestedACI
      End Get
    End Property
    Public ReadOnly Property RequestTransactionSequenceNumberColumn() As DataColumn
      Get
        Return Me.m_dcRequestTransactionSequenceNumber
      End Get
    End Property
    Public ReadOnly Property RequestAuthorizationTransactionCodeColumn() As DataColumn
      Get
        Return Me.m_dcRequestAuthorizationTransactionCode
      End Get
    End Property
    Public ReadOnly Property RequestCardholderIdentificationCodeColumn() As DataColumn
      Get
        Return Me.m_dcRequestCardholderIdentificationCode
      End Get
    End Property
    Public ReadOnly Property RequestAccountDataSourceColumn() As DataColumn
      Get
        Return Me.m_dcRequestAccountDataSource
      End Get
    End Property
    Public ReadOnly Property RequestTrack1DataColumn() As DataColumn
      Get
        Return Me.m_dcRequestTrack1Data
      End Get
    End Property
    Public ReadOnly Property RequestTrack2DataColumn() As DataColumn
      Get
        Return Me.m_dcRequestTrack2Data
      End Get
    End Property
    Public ReadOnly Property RequestManualAccountDataColumn() As DataColumn
      Get
        Return Me.m_dcRequestManualAccountData
      End Get
    End Property
    Public ReadOnly Property RequestManualExpirationDateColumn() As DataColumn
      Get
        Return Me.m_dcRequestManualExpirationDate
      End Get
    End Property
    Public ReadOnly Property RequestCardholderIdentificationDataColumn() As DataColumn
      Get
        Return Me.m_dcRequestCardholderIdentificationData
      End Get
    End Property
    Public ReadOnly Property RequestReceivingInstitutionIDColumn() As DataColumn
      Get
        Return Me.m_dcRequestReceivingInstitutionID
      End Get
    End Property
    Public ReadOnly Property RequestTransactionAmountColumn() As DataColumn
      Get
        Return Me.m_dcRequestTransactionAmount
      End Get
    End Property
    Public ReadOnly Property RequestSecondaryAmountColumn() As DataColumn
      Get
        Return Me.m_dcRequestSecondaryAmount
      End Get
    End Property
    Public ReadOnly Property RequestMarketSpecificDataColumn() As DataColumn
      Get
        Return Me.m_dcRequestMarketSpecificData
      End Get
    End Property
    Public ReadOnly Property RequestCardAcceptorDataColumn() As DataColumn
      Get
        Return Me.m_dcRequestCardAcceptorData
      End Get
    End Property
    Public ReadOnly Property RequestReversalTranIDColumn() As DataColumn
      Get
        Return Me.m_dcRequestReversalTranID
      End Get
    End Property
    Public ReadOnly Property RequestReversalDataColumn() As DataColumn
      Get
        Return Me.m_dcRequestReversalData
      End Get
    End Property
    Public ReadOnly Property RequestPurchaseIdentifierColumn() As DataColumn
      Get
        Return Me.m_dcRequestPurchaseIdentifier
      End Get
    End Property
    Public ReadOnly Property RequestGroupIIIVersionNumberColumn() As DataColumn
      Get
        Return Me.m_dcRequestGroupIIIVersionNumber
      End Get
    End Property
    Public ReadOnly Property ResponseRecordFormatColumn() As DataColumn
      Get
        Return Me.m_dcResponseRecordFormat
      End Get
    End Property
    Public ReadOnly Property ResponseApplicationTypeColumn() As DataColumn
      Get
        Return Me.m_dcResponseApplicationType
      End Get
    End Property
    Public ReadOnly Property ResponseReturnedACIColumn() As DataColumn
      Get
        Return Me.m_dcResponseReturnedACI
      End Get
    End Property
    Public ReadOnly Property ResponseStoreNumberColumn() As DataColumn
      Get
        Return Me.m_dcResponseStoreNumber
      End Get
    End Property
    Public ReadOnly Property ResponseTerminalNumberColumn() As DataColumn
      Get
        Return Me.m_dcResponseTerminalNumber
      End Get
    End Property
    Public ReadOnly Property ResponseAuthorizationSourceCodeColumn() As DataColumn
      Get
        Return Me.m_dcResponseAuthorizationSourceCode
      End Get
    End Property
    Public ReadOnly Property ResponseTransactionSequenceNumberColumn() As DataColumn
      Get
        Return Me.m_dcResponseTransactionSequenceNumber
      End Get
    End Property
    Public ReadOnly Property ResponseResponseCodeColumn() As DataColumn
      Get
        Return Me.m_dcResponseResponseCode
      End Get
    End Property
    Public ReadOnly Property ResponseApprovalCodeColumn() As DataColumn
      Get
        Return Me.m_dcResponseApprovalCode
      End Get
    End Property
    Public ReadOnly Property ResponseLocalTransactionDateTimeColumn() As DataColumn
      Get
        Return Me.m_dcResponseLocalTransactionDateTime
      End Get
    End Property
    Public ReadOnly Property ResponseAuthorizationResponseTextColumn() As DataColumn
      Get
        Return Me.m_dcResponseAuthorizationResponseText
      End Get
    End Property
    Public ReadOnly Property ResponseAVSResultCodeColumn() As DataColumn
      Get
        Return Me.m_dcResponseAVSResultCode
      End Get
    End Property
    Public ReadOnly Property ResponseRetrievalReferenceNumberColumn() As DataColumn
      Get
        Return Me.m_dcResponseRetrievalReferenceNumber
      End Get
    End Property
    Public ReadOnly Property ResponseMarketSpecificDataIDColumn() As DataColumn
      Get
        Return Me.m_dcResponseMarketSpecificDataID
      End Get
    End Property
    Public ReadOnly Property ResponseTransactionIDColumn() As DataColumn
      Get
        Return Me.m_dcResponseTransactionID
      End Get
    End Property
    Public ReadOnly Property ResponseValidationCodeColumn() As DataColumn
      Get
        Return Me.m_dcResponseValidationCode
      End Get
    End Property
    Public ReadOnly Property VisaNetBatchIDColumn() As DataColumn
      Get
        Return Me.m_dcVisaNetBatchID
      End Get
    End Property
    Public ReadOnly Property StatusColumn() As DataColumn
      Get
        Return Me.m_dcStatus
      End Get
    End Property
    Public ReadOnly Property DBTimeStampColumn() As DataColumn
      Get
        Return Me.m_dcDBTimeStamp
      End Get
    End Property
    Public ReadOnly Property RequestSharingGroupColumn() As DataColumn
      Get
        Return Me.m_dcRequestSharingGroup
      End Get
    End Property
    Public ReadOnly Property ResponseSharingGroupColumn() As DataColumn
      Get
        Return Me.m_dcResponseSharingGroup
      End Get
    End Property
    Public ReadOnly Property ResponseSystemTraceAuditNumberColumn() As DataColumn
      Get
        Return Me.m_dcResponseSystemTraceAuditNumber
      End Get
    End Property
    Public ReadOnly Property ResponseHostMessageIdentifierColumn() As DataColumn
      Get
        Return Me.m_dcResponseHostMessageIdentifier
      End Get
    End Property
    Public ReadOnly Property ResponseTransactionStatusCodeColumn() As DataColumn
      Get
        Return Me.m_dcResponseTransactionStatusCode
      End Get
    End Property
    Public ReadOnly Property SettlementDateColumn() As DataColumn
      Get
        Return Me.m_dcSettlementDate
      End Get
    End Property
    Public ReadOnly Property ResponseApprovedAmountColumn() As DataColumn
      Get
        Return Me.m_dcResponseApprovedAmount
      End Get
    End Property
    Public ReadOnly Property ResponseCardLevelColumn() As DataColumn
      Get
        Return Me.m_dcResponseCardLevel
      End Get
    End Property
    ''' <summary>
    ''' The same value as Rows.Count, offered on the typed table for convenience.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property
#End Region

#Region "Indexer Code"
    ''' <summary>
    ''' Casts the row at the given position to the typed row. An out-of-range index fails in Rows,
    ''' not here.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrVisaNetAuthorization
      Get
        Return CType((Me.Rows(index)), clsDrVisaNetAuthorization)
      End Get
    End Property
#End Region

#Region "Events Code"
    ''' <summary>
    ''' Row-change events typed to this table's handler delegate, declared next to the base
    ''' DataTable row events.
    ''' </summary>
    Public Event VisaNetAuthorizationRowChanging As VisaNetAuthorizationRowChangeEventHandler
    Public Event VisaNetAuthorizationRowChanged As VisaNetAuthorizationRowChangeEventHandler
    Public Event VisaNetAuthorizationRowDeleting As VisaNetAuthorizationRowChangeEventHandler
    Public Event VisaNetAuthorizationRowDeleted As VisaNetAuthorizationRowChangeEventHandler
#End Region


#Region "Add Row from Values Code"
    ''' <summary>
    ''' Adds a row that the caller already built, normally one from NewRow on this table, since a
    ''' row from another table cannot be added.
    ''' </summary>
    Public Overloads Sub AddVisaNetAuthorizationRow(ByVal row As clsDrVisaNetAuthorization)
      Me.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Builds and adds a row from one argument per column, except DBTimeStamp. The arguments must
    ''' follow the column order, because they are assigned by position.
    ''' </summary>
    Public Overloads Function AddVisaNetAuthorizationRow(ByVal ID As Integer, _
                                               ByVal StoreID As Integer, _
                                               ByVal RequestRecordFormat As String, _
                                               ByVal RequestApplicationType As String, _
                                               ByVal RequestAcquirerBIN As String, _
                                               ByVal RequestMerchantNumber As String, _
                                               ByVal RequestStoreNumber As String, _
                                               ByVal RequestTerminalNumber As String, _
                                               ByVal RequestDeviceCode As String, _
                                               ByVal RequestIndustryCode As String, _
                                               ByVal RequestCurrencyCode As String, _
                                               ByVal RequestCountryCode As String, _
                                               ByVal RequestCityCode As String, _
                                               ByVal RequestLanguageIndicator As String, _
                                               ByVal RequestTimeZoneDifferential As String, _
                                               ByVal RequestMerchantCategoryCode As String, _
                                               ByVal RequestRequestedACI As String, _
                                               ByVal RequestTransactionSequenceNumber As String, _
                                               ByVal RequestAuthorizationTransactionCode As String, _
                                               ByVal RequestCardholderIdentificationCode As String, _
                                               ByVal RequestAccountDataSource As String, _
                                               ByVal RequestTrack1Data As String, _
                                               ByVal RequestTrack2Data As String, _
                                               ByVal RequestManualAccountData As String, _
                                               ByVal RequestManualExpirationDate As String, _
                                               ByVal RequestCardholderIdentificationData As String, _
                                               ByVal RequestReceivingInstitutionID As String, _
                                               ByVal RequestTransactionAmount As Decimal, _
                                               ByVal RequestSecondaryAmount As Decimal, _
                                               ByVal RequestMarketSpecificData As String, _
                                               ByVal RequestCardAcceptorData As String, _
                                               ByVal RequestReversalTranID As String, _
                                               ByVal RequestReversalData As String, _
                                               ByVal RequestPurchaseIdentifier As String, _
                                               ByVal RequestGroupIIIVersionNumber As String, _
                                               ByVal ResponseRecordFormat As String, _
                                               ByVal ResponseApplicationType As String, _
                                               ByVal ResponseReturnedACI As String, _
                                               ByVal ResponseStoreNumber As String, _
                                               ByVal ResponseTerminalNumber As String, _
                                               ByVal ResponseAuthorizationSourceCode As String, _
                                               ByVal ResponseTransactionSequenceNumber As String, _
                                               ByVal ResponseResponseCode As String, _
                                               ByVal ResponseApprovalCode As String, _
                                               ByVal ResponseLocalTransactionDateTime As Date, _
                                               ByVal ResponseAuthorizationResponseText As String, _
                                               ByVal ResponseAVSResultCode As String, _
                                               ByVal ResponseRetrievalReferenceNumber As String, _
                                               ByVal ResponseMarketSpecificDataID As String, _
                                               ByVal ResponseTransactionID As String, _
                                               ByVal ResponseValidationCode As String, _
                                               ByVal VisaNetBatchID As Integer, _
                                               ByVal Status As Integer, _
                                               ByVal RequestSharingGroup As String, _
                                               ByVal ResponseSharingGroup As String, _
                                               ByVal ResponseSystemTraceAuditNumber As String, _
                                               ByVal ResponseHostMessageIdentifier As String, _
                                               ByVal ResponseTransactionStatusCode As String, _
                                               ByVal SettlementDate As String, _
                                               ByVal ResponseApprovedAmount As Decimal, _
                                               ByVal ResponseCardLevel As String) As clsDrVisaNetAuthorization
      ' NewRow creates a detached row with this table's schema, and the cast gives access to the
      ' typed row's members.
      Dim rowclsDrVisaNetAuthorization As clsDrVisaNetAuthorization = CType(Me.NewRow, clsDrVisaNetAuthorization)
      ' The 62 entries match the 62 column fields in order. The Nothing after Status falls in the
      ' DBTimeStamp slot, so the caller supplies no value for that column.
      Dim columnValuesArray() As Object = New Object() {ID, StoreID, RequestRecordFormat, RequestApplicationType, RequestAcquirerBIN, RequestMerchantNumber, RequestStoreNumber, RequestTerminalNumber, RequestDeviceCode, RequestIndustryCode, RequestCurrencyCode, RequestCountryCode, RequestCityCode, RequestLanguageIndicator, RequestTimeZoneDifferential, RequestMerchantCategoryCode, RequestRequestedACI, RequestTransactionSequenceNumber, RequestAuthorizationTransactionCode, RequestCardholderIdentificationCode, RequestAccountDataSource, RequestTrack1Data, RequestTrack2Data, RequestManualAccountData, RequestManualExpirationDate, RequestCardholderIdentificationData, RequestReceivingInstitutionID, RequestTransactionAmount, RequestSecondaryAmount, RequestMarketSpecificData, RequestCardAcceptorData, RequestReversalTranID, RequestReversalData, RequestPurchaseIdentifier, RequestGroupIIIVersionNumber, ResponseRecordFormat, ResponseApplicationType, ResponseReturnedACI, ResponseStoreNumber, ResponseTerminalNumber, ResponseAuthorizationSourceCode, ResponseTransactionSequenceNumber, ResponseResponseCode, ResponseApprovalCode, ResponseLocalTransactionDateTime, ResponseAuthorizationResponseText, ResponseAVSResultCode, ResponseRetrievalReferenceNumber, ResponseMarketSpecificDataID, ResponseTransactionID, ResponseValidationCode, VisaNetBatchID, Status, Nothing, RequestSharingGroup, ResponseSharingGroup, ResponseSystemTraceAuditNumber, ResponseHostMessageIdentifier, ResponseTransactionStatusCode, SettlementDate, ResponseApprovedAmount, ResponseCardLevel}
      ' Assigning ItemArray converts each value to its column's type by position. A wrong type or
      ' order fails here, before the row joins the table.
      rowclsDrVisaNetAuthorization.ItemArray = columnValuesArray
      ' The row becomes part of Rows only at this point, so a failure in the assignment above
      ' leaves the table unchanged.
      Me.Rows.Add(rowclsDrVisaNetAuthorization)
      ' The added row is returned so the caller can read values set by the table, such as
      ' defaults.
      Return rowclsDrVisaNetAuthorization
    End Function
#End Region

#Region "Other Public Code"
    ''' <summary>
    ''' MyBase.Clone builds the copy through CreateInstance and copies the schema without the rows.
    ''' InitVars is then called on the copy, and the result can be cast back to the typed class.
    ''' </summary>
    Public Overrides Function Clone() As DataTable
      Dim cln As clsDtVisaNetAuthorization = CType(MyBase.Clone, clsDtVisaNetAuthorization)
      cln.InitVars()
      Return cln
    End Function

    ''' <summary>
    ''' The base DataTable calls this when it needs a new instance, e.g. in Clone. That makes the
    ''' copies typed tables rather than plain DataTables.
    ''' </summary>
    Protected Overrides Function CreateInstance() As DataTable
      Return New clsDtVisaNetAuthorization()
    End Function
#End Region

#End Region

  End Class

End Class
