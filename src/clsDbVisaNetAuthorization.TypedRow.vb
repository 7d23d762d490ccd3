' Gives typed access to the request columns of one authorization row, which is a DataRow nested
' inside the table class. Each column has three members: a property that reads and writes through
' the DataRow indexer, an Is…Null test, and a Set…Null method that stores DBNull. Column objects
' are taken from the owning table held in m_dtVisaNetAuthorization, so every access goes by
' DataColumn rather than by a name string. Reading a DBNull value raises StrongTypingException, so
' callers should call the matching Is…Null method first and read the property only when it returns
' False.
Partial Friend NotInheritable Class clsDbVisaNetAuthorization

  Partial Friend Class clsDrVisaNetAuthorization
    Inherits DataRow

	''' <summary>
	''' DataRow.IsNull checks the row's default version, so on a deleted row it throws
	''' DeletedRowInaccessibleException instead of returning True or False.
	''' </summary>
	Public Function IsRequestMerchantNumberNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestMerchantNumberColumn)
	End Function

	''' <summary>
	''' Convert.DBNull is the same object as DBNull.Value. Storing it through the indexer is what
	''' makes the matching Is…Null test return True afterwards. If the column disallows nulls, the
	''' DataRow rejects the write with NoNullAllowedException.
	''' </summary>
	Public Sub SetRequestMerchantNumberNull()
		Me(Me.m_dtVisaNetAuthorization.RequestMerchantNumberColumn) = Convert.DBNull
	End Sub

	''' <summary>
	''' The getter passes the stored object to VB's CType. A string passes through unchanged, but
	''' DBNull cannot convert to String and throws InvalidCastException, which the Catch below turns
	''' into the typed-row exception.
	''' </summary>
	Public Property [RequestStoreNumber]() As String
		Get
			' Only the indexer read and the conversion sit inside the Try, and only
			' InvalidCastException is caught. Other errors, such as
			' DeletedRowInaccessibleException, reach the caller unchanged.
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestStoreNumberColumn),String)
			Catch e As InvalidCastException
				' The original InvalidCastException is kept as the inner exception, so handlers
				' can still see the underlying conversion failure.
				Throw New StrongTypingException("The value for column 'RequestStoreNumber' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			' On a row that belongs to a table, assigning through the indexer raises the table's
			' ColumnChanging and ColumnChanged events. It also moves an Unchanged row to Modified
			' until AcceptChanges or RejectChanges runs.
			Me(Me.m_dtVisaNetAuthorization.RequestStoreNumberColumn) = value
		End Set
	End Property

	''' <summary>
	''' Worked example: after SetRequestStoreNumberNull runs, this returns True and reading
	''' RequestStoreNumber throws StrongTypingException. After a non-null string is assigned, it
	''' returns False.
	''' </summary>
	Public Function IsRequestStoreNumberNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestStoreNumberColumn)
	End Function

	Public Sub SetRequestStoreNumberNull()
		Me(Me.m_dtVisaNetAuthorization.RequestStoreNumberColumn) = Convert.DBNull
	End Sub

	Public Property [RequestTerminalNumber]() As String
		Get
			Try
				' Between BeginEdit and EndEdit the indexer reads the proposed version, so a value
				' assigned earlier in the same edit is what this returns.
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestTerminalNumberColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestTerminalNumber' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			' A write made inside BeginEdit is held only as the proposed value. CancelEdit
			' discards it and brings back the previous terminal number.
			Me(Me.m_dtVisaNetAuthorization.RequestTerminalNumberColumn) = value
		End Set
	End Property

	Public Function IsRequestTerminalNumberNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestTerminalNumberColumn)
	End Function

	Public Sub SetRequestTerminalNumberNull()
		Me(Me.m_dtVisaNetAuthorization.RequestTerminalNumberColumn) = Convert.DBNull
	End Sub

	Public Property [RequestDeviceCode]() As String
		Get
			Try
				' CType applies VB conversion rules, not a plain cast. If the cell held a
				' non-string value, it would come back in string form; only DBNull, or a value
				' with no string conversion, reaches the Catch.
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestDeviceCodeColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestDeviceCode' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			' The setter does no trimming or length check of its own. If the column has a
			' MaxLength, the DataRow enforces it and throws ArgumentException for a longer string.
			Me(Me.m_dtVisaNetAuthorization.RequestDeviceCodeColumn) = value
		End Set
	End Property

	Public Function IsRequestDeviceCodeNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestDeviceCodeColumn)
	End Function

	Public Sub SetRequestDeviceCodeNull()
		' Clearing keeps the column and stores DBNull in it, so later reads of RequestDeviceCode
		' throw until a new value is assigned.
		Me(Me.m_dtVisaNetAuthorization.RequestDeviceCodeColumn) = Convert.DBNull
	End Sub

	Public Property [RequestIndustryCode]() As String
		Get
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestIndustryCodeColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestIndustryCode' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			' AcceptChanges makes the value assigned here the original version. Before that,
			' RejectChanges on the row restores the earlier industry code, or DBNull if there was
			' none.
			Me(Me.m_dtVisaNetAuthorization.RequestIndustryCodeColumn) = value
		End Set
	End Property

	Public Function IsRequestIndustryCodeNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestIndustryCodeColumn)
	End Function

	Public Sub SetRequestIndustryCodeNull()
		Me(Me.m_dtVisaNetAuthorization.RequestIndustryCodeColumn) = Convert.DBNull
	End Sub

	Public Property [RequestCurrencyCode]() As String
		Get
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestCurrencyCodeColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestCurrencyCode' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestCurrencyCodeColumn) = value
		End Set
	End Property

	Public Function IsRequestCurrencyCodeNull() As Boolean
		' Checking here avoids relying on StrongTypingException from RequestCurrencyCode to detect
		' that no currency code was stored.
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestCurrencyCodeColumn)
	End Function

	Public Sub SetRequestCurrencyCodeNull()
		' Each Set…Null method affects exactly one column, so clearing the currency code leaves
		' the amount columns as they were.
		Me(Me.m_dtVisaNetAuthorization.RequestCurrencyCodeColumn) = Convert.DBNull
	End Sub

	Public Property [RequestCountryCode]() As String
		Get
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestCountryCodeColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestCountryCode' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestCountryCodeColumn) = value
		End Set
	End Property

	Public Function IsRequestCountryCodeNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestCountryCodeColumn)
	End Function

	Public Sub SetRequestCountryCodeNull()
		Me(Me.m_dtVisaNetAuthorization.RequestCountryCodeColumn) = Convert.DBNull
	End Sub

	Public Property [RequestCityCode]() As String
		Get
			Try
				' The read has no retry or default, so a DBNull city code ends the caller's
				' operation unless the caller catches StrongTypingException.
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestCityCodeColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestCityCode' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestCityCodeColumn) = value
		End Set
	End Property

	Public Function IsRequestCityCodeNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestCityCodeColumn)
	End Function

	Public Sub SetRequestCityCodeNull()
		' Storing DBNull counts as a change like any other assignment, so ColumnChanged fires and
		' an Unchanged row becomes Modified.
		Me(Me.m_dtVisaNetAuthorization.RequestCityCodeColumn) = Convert.DBNull
	End Sub

	Public Property [RequestLanguageIndicator]() As String
		Get
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestLanguageIndicatorColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestLanguageIndicator' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestLanguageIndicatorColumn) = value
		End Set
	End Property

	Public Function IsRequestLanguageIndicatorNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestLanguageIndicatorColumn)
	End Function

	Public Sub SetRequestLanguageIndicatorNull()
		Me(Me.m_dtVisaNetAuthorization.RequestLanguageIndicatorColumn) = Convert.DBNull
	End Sub

	Public Property [RequestTimeZoneDifferential]() As String
		Get
			Try
				' The value is returned exactly as stored, with no parsing, so any format rules
				' for the differential are kept by the code that sets it.
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestTimeZoneDifferentialColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestTimeZoneDifferential' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestTimeZoneDifferentialColumn) = value
		End Set
	End Property

	Public Function IsRequestTimeZoneDifferentialNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestTimeZoneDifferentialColumn)
	End Function

	Public Sub SetRequestTimeZoneDifferentialNull()
		Me(Me.m_dtVisaNetAuthorization.RequestTimeZoneDifferentialColumn) = Convert.DBNull
	End Sub

	Public Property [RequestMerchantCategoryCode]() As String
		Get
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestMerchantCategoryCodeColumn),String)
			Catch e As InvalidCastException
				' The message names the column, so a StrongTypingException from this getter
				' identifies RequestMerchantCategoryCode even without a stack trace.
				Throw New StrongTypingException("The value for column 'RequestMerchantCategoryCode' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestMerchantCategoryCodeColumn) = value
		End Set
	End Property

	Public Function IsRequestMerchantCategoryCodeNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestMerchantCategoryCodeColumn)
	End Function

	Public Sub SetRequestMerchantCategoryCodeNull()
		' Calling this twice stores DBNull again, and IsRequestMerchantCategoryCodeNull stays
		' True.
		Me(Me.m_dtVisaNetAuthorization.RequestMerchantCategoryCodeColumn) = Convert.DBNull
	End Sub

	Public Property [RequestRequestedACI]() As String
		Get
			Try
				' The accessor does no validation of its own. Beyond the column's DataType and
				' AllowDBNull rules, acceptable ACI values are up to the caller.
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestRequestedACIColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestRequestedACI' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestRequestedACIColumn) = value
		End Set
	End Property

	Public Function IsRequestRequestedACINull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestRequestedACIColumn)
	End Function

	Public Sub SetRequestRequestedACINull()
		Me(Me.m_dtVisaNetAuthorization.RequestRequestedACIColumn) = Convert.DBNull
	End Sub

	Public Property [RequestTransactionSequenceNumber]() As String
		Get
			Try
				' The sequence number is a String here, so it is never incremented or compared as
				' a number. Sorting these values as text puts "10" before "9".
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestTransactionSequenceNumberColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestTransactionSequenceNumber' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestTransactionSequenceNumberColumn) = value
		End Set
	End Property

	Public Function IsRequestTransactionSequenceNumberNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestTransactionSequenceNumberColumn)
	End Function

	Public Sub SetRequestTransactionSequenceNumberNull()
		Me(Me.m_dtVisaNetAuthorization.RequestTransactionSequenceNumberColumn) = Convert.DBNull
	End Sub

	Public Property [RequestAuthorizationTransactionCode]() As String
		Get
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestAuthorizationTransactionCodeColumn),String)
			Catch e As InvalidCastException
				' The message literal is split across two lines with & _. The pieces join at
				' compile time into the same "is DBNull." wording the other getters use.
				Throw New StrongTypingException("The value for column 'RequestAuthorizationTransactionCode' in table 'dtDataTable' is DBNu"& _ 
						"ll.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestAuthorizationTransactionCodeColumn) = value
		End Set
	End Property

	Public Function IsRequestAuthorizationTransactionCodeNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestAuthorizationTransactionCodeColumn)
	End Function

	Public Sub SetRequestAuthorizationTransactionCodeNull()
		Me(Me.m_dtVisaNetAuthorization.RequestAuthorizationTransactionCodeColumn) = Convert.DBNull
	End Sub

	Public Property [RequestCardholderIdentificationCode]() As String
		Get
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestCardholderIdentificationCodeColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestCardholderIdentificationCode' in table 'dtDataTable' is DBNull"& _ 
						".", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestCardholderIdentificationCodeColumn) = value
		End Set
	End Property

	''' <summary>
	''' Test this before reading RequestCardholderIdentificationCode. After
	''' SetRequestCardholderIdentificationCodeNull, the getter throws rather than returning Nothing.
	''' </summary>
	Public Function IsRequestCardholderIdentificationCodeNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestCardholderIdentificationCodeColumn)
	End Function

	Public Sub SetRequestCardholderIdentificationCodeNull()
		Me(Me.m_dtVisaNetAuthorization.RequestCardholderIdentificationCodeColumn) = Convert.DBNull
	End Sub

	Public Property [RequestAccountDataSource]() As String
		Get
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestAccountDataSourceColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestAccountDataSource' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestAccountDataSourceColumn) = value
		End Set
	End Property

	Public Function IsRequestAccountDataSourceNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestAccountDataSourceColumn)
	End Function

	Public Sub SetRequestAccountDataSourceNull()
		Me(Me.m_dtVisaNetAuthorization.RequestAccountDataSourceColumn) = Convert.DBNull
	End Sub

	Public Property [RequestTrack1Data]() As String
		Get
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestTrack1DataColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestTrack1Data' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestTrack1DataColumn) = value
		End Set
	End Property

	Public Function IsRequestTrack1DataNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestTrack1DataColumn)
	End Function

	Public Sub SetRequestTrack1DataNull()
		Me(Me.m_dtVisaNetAuthorization.RequestTrack1DataColumn) = Convert.DBNull
	End Sub

	Public Property [RequestTrack2Data]() As String
		Get
			Try
				' The track 2 accessors have no link to the track 1 accessors, so a row may carry
				' either track, both, or neither.
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestTrack2DataColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestTrack2Data' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestTrack2DataColumn) = value
		End Set
	End Property

	Public Function IsRequestTrack2DataNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestTrack2DataColumn)
	End Function

	Public Sub SetRequestTrack2DataNull()
		Me(Me.m_dtVisaNetAuthorization.RequestTrack2DataColumn) = Convert.DBNull
	End Sub

	Public Property [RequestManualAccountData]() As String
		Get
			Try
				' Manual account data and the manual expiration date are separate columns. Setting
				' one neither clears nor checks the other.
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestManualAccountDataColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestManualAccountData' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestManualAccountDataColumn) = value
		End Set
	End Property

	Public Function IsRequestManualAccountDataNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestManualAccountDataColumn)
	End Function

	Public Sub SetRequestManualAccountDataNull()
		Me(Me.m_dtVisaNetAuthorization.RequestManualAccountDataColumn) = Convert.DBNull
	End Sub

	Public Property [RequestManualExpirationDate]() As String
		Get
			Try
				' The expiration date is a String property, not a Date, so reading or writing it
				' involves no calendar validation and no culture-specific parsing.
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestManualExpirationDateColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestManualExpirationDate' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestManualExpirationDateColumn) = value
		End Set
	End Property

	Public Function IsRequestManualExpirationDateNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestManualExpirationDateColumn)
	End Function

	Public Sub SetRequestManualExpirationDateNull()
		Me(Me.m_dtVisaNetAuthorization.RequestManualExpirationDateColumn) = Convert.DBNull
	End Sub

	Public Property [RequestCardholderIdentificationData]() As String
		Get
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestCardholderIdentificationDataColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestCardholderIdentificationData' in table 'dtDataTable' is DBNull"& _ 
						".", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestCardholderIdentificationDataColumn) = value
		End Set
	End Property

	Public Function IsRequestCardholderIdentificationDataNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestCardholderIdentificationDataColumn)
	End Function

	Public Sub SetRequestCardholderIdentificationDataNull()
		Me(Me.m_dtVisaNetAuthorization.RequestCardholderIdentificationDataColumn) = Convert.DBNull
	End Sub

	Public Property [RequestReceivingInstitutionID]() As String
		Get
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestReceivingInstitutionIDColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestReceivingInstitutionID' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestReceivingInstitutionIDColumn) = value
		End Set
	End Property

	Public Function IsRequestReceivingInstitutionIDNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestReceivingInstitutionIDColumn)
	End Function

	Public Sub SetRequestReceivingInstitutionIDNull()
		Me(Me.m_dtVisaNetAuthorization.RequestReceivingInstitutionIDColumn) = Convert.DBNull
	End Sub

	Public Property [RequestTransactionAmount]() As Decimal
		Get
			Try
				' CType unboxes the stored Decimal. A DBNull cell throws InvalidCastException here
				' as it does for the String columns, so the same Catch applies.
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestTransactionAmountColumn),Decimal)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestTransactionAmount' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			' Decimal is a value type, so assigning Nothing stores 0D, not DBNull. After
			' RequestTransactionAmount = Nothing, IsRequestTransactionAmountNull returns False.
			Me(Me.m_dtVisaNetAuthorization.RequestTransactionAmountColumn) = value
		End Set
	End Property

	Public Function IsRequestTransactionAmountNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestTransactionAmountColumn)
	End Function

	''' <summary>
	''' Because the Decimal property can never hold a null, this method is the only member here that
	''' marks the amount as absent.
	''' </summary>
	Public Sub SetRequestTransactionAmountNull()
		Me(Me.m_dtVisaNetAuthorization.RequestTransactionAmountColumn) = Convert.DBNull
	End Sub

	Public Property [RequestSecondaryAmount]() As Decimal
		Get
			Try
				' A zero secondary amount and a missing one behave differently: 0D reads back as
				' 0, while DBNull makes this getter throw. Call IsRequestSecondaryAmountNull first
				' whenever absence matters.
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestSecondaryAmountColumn),Decimal)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestSecondaryAmount' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestSecondaryAmountColumn) = value
		End Set
	End Property

	Public Function IsRequestSecondaryAmountNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestSecondaryAmountColumn)
	End Function

	Public Sub SetRequestSecondaryAmountNull()
		' After this call, IsRequestSecondaryAmountNull returns True, and RequestSecondaryAmount
		' throws StrongTypingException instead of returning 0.
		Me(Me.m_dtVisaNetAuthorization.RequestSecondaryAmountColumn) = Convert.DBNull
	End Sub

	Public Property [RequestMarketSpecificData]() As String
		Get
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestMarketSpecificDataColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestMarketSpecificData' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestMarketSpecificDataColumn) = value
		End Set
	End Property

	Public Function IsRequestMarketSpecificDataNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestMarketSpecificDataColumn)
	End Function

	Public Sub SetRequestMarketSpecificDataNull()
		Me(Me.m_dtVisaNetAuthorization.RequestMarketSpecificDataColumn) = Convert.DBNull
	End Sub

	Public Property [RequestCardAcceptorData]() As String
		Get
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestCardAcceptorDataColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestCardAcceptorData' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestCardAcceptorDataColumn) = value
		End Set
	End Property

	Public Function IsRequestCardAcceptorDataNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestCardAcceptorDataColumn)
	End Function

	Public Sub SetRequestCardAcceptorDataNull()
		Me(Me.m_dtVisaNetAuthorization.RequestCardAcceptorDataColumn) = Convert.DBNull
	End Sub

	Public Property [RequestReversalTranID]() As String
		Get
			Try
				' The reversal transaction ID and the reversal data are independent columns.
				' Nothing in these accessors checks one against the other or against another row.
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestReversalTranIDColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestReversalTranID' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestReversalTranIDColumn) = value
		End Set
	End Property

	Public Function IsRequestReversalTranIDNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestReversalTranIDColumn)
	End Function

	Public Sub SetRequestReversalTranIDNull()
		Me(Me.m_dtVisaNetAuthorization.RequestReversalTranIDColumn) = Convert.DBNull
	End Sub

	Public Property [RequestReversalData]() As String
		Get
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestReversalDataColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestReversalData' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestReversalDataColumn) = value
		End Set
	End Property

	Public Function IsRequestReversalDataNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestReversalDataColumn)
	End Function

	Public Sub SetRequestReversalDataNull()
		Me(Me.m_dtVisaNetAuthorization.RequestReversalDataColumn) = Convert.DBNull
	End Sub

	Public Property [RequestPurchaseIdentifier]() As String
		Get
			Try
				Return CType(Me(Me.m_dtVisaNetAuthorization.RequestPurchaseIdentifierColumn),String)
			Catch e As InvalidCastException
				Throw New StrongTypingException("The value for column 'RequestPurchaseIdentifier' in table 'dtDataTable' is DBNull.", e)
			End Try
		End Get
		Set
			Me(Me.m_dtVisaNetAuthorization.RequestPurchaseIdentifierColumn) = value
		End Set
	End Property

	Public Function IsRequestPurchaseIdentifierNull() As Boolean
		Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestPurchaseIdentifierColumn)
	End Function

	Public Sub SetRequestPurchaseIdentifierNull()
		' Like every Set…Null method in this class, this writes through the indexer. On a deleted
		' row it fails with DeletedRowInaccessibleException, just as an ordinary assignment would.
		Me(Me.m_dtVisaNetAuthorization.RequestPurchaseIdentifierColumn) = Convert.DBNull
	End Sub

  End Class

End Class
