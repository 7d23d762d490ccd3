' Exposes one configuration record as typed properties on a DataRow subclass, and defines the
' argument object for row-change notifications. Every property reads and writes its cell through a
' column object taken from the table held in m_dtConfiguration, so that field must be set before
' any member is used; otherwise each access fails with NullReferenceException. Getters convert the
' stored Object with CType, and setters write the value straight back through the DataRow indexer,
' so type checks, RowState and change tracking are left to DataRow itself. DBTimeStamp and the
' five SoftwareValidation columns are the only ones with Is...Null and Set...Null helpers and with
' a getter that turns a DBNull read into StrongTypingException; every other getter lets the raw
' InvalidCastException escape when its cell holds DBNull.
Option Explicit On
Option Strict On

Partial Friend NotInheritable Class clsDbConfiguration

	Partial Friend Class clsDrConfiguration
		Inherits DataRow

		''' <summary>
		''' Parent table whose column objects locate every cell. It is never assigned in this class,
		''' yet all accessors dereference it, so a row whose field was not set throws on its first
		''' property access.
		''' </summary>
		Private m_dtConfiguration As clsDtConfiguration

		Public Property StoreAddress2() As String
			Get
				' CType on an Object goes through the Visual Basic runtime conversion, so a DBNull
				' cell raises InvalidCastException here. That is because this column has no null
				' helper, so callers cannot test it before reading.
				Return CType(Me(Me.m_dtConfiguration.StoreAddress2Column), String)
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.StoreAddress2Column) = value
			End Set
		End Property

		Public Property StoreCity() As String
			Get
				Return CType(Me(Me.m_dtConfiguration.StoreCityColumn), String)
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.StoreCityColumn) = value
			End Set
		End Property

		Public Property StoreZip() As String
			Get
				Return CType(Me(Me.m_dtConfiguration.StoreZipColumn), String)
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.StoreZipColumn) = value
			End Set
		End Property

		Public Property StorePhone() As String
			Get
				Return CType(Me(Me.m_dtConfiguration.StorePhoneColumn), String)
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.StorePhoneColumn) = value
			End Set
		End Property

		Public Property StoreFax() As String
			Get
				Return CType(Me(Me.m_dtConfiguration.StoreFaxColumn), String)
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.StoreFaxColumn) = value
			End Set
		End Property

		''' <summary>
		''' Stored and exposed as Short, so the value cannot go above 32767 days. A caller holding
		''' an Integer must narrow it before calling the setter, and an out-of-range narrowing such
		''' as CShort(40000) throws OverflowException before the row is touched.
		''' </summary>
		Public Property QuoteExpirationDays() As Short
			Get
				Return CType(Me(Me.m_dtConfiguration.QuoteExpirationDaysColumn), Short)
			End Get
			Set(ByVal value As Short)
				Me(Me.m_dtConfiguration.QuoteExpirationDaysColumn) = value
			End Set
		End Property

		Public Property BackOrderExpirationDays() As Short
			Get
				Return CType(Me(Me.m_dtConfiguration.BackOrderExpirationDaysColumn), Short)
			End Get
			Set(ByVal value As Short)
				Me(Me.m_dtConfiguration.BackOrderExpirationDaysColumn) = value
			End Set
		End Property

		Public Property LayawayExpirationDays() As Short
			Get
				Return CType(Me(Me.m_dtConfiguration.LayawayExpirationDaysColumn), Short)
			End Get
			Set(ByVal value As Short)
				Me(Me.m_dtConfiguration.LayawayExpirationDaysColumn) = value
			End Set
		End Property

		Public Property WorkOrderDueDays() As Short
			Get
				Return CType(Me(Me.m_dtConfiguration.WorkOrderDueDaysColumn), Short)
			End Get
			Set(ByVal value As Short)
				Me(Me.m_dtConfiguration.WorkOrderDueDaysColumn) = value
			End Set
		End Property

		''' <summary>
		''' Uses Decimal, so a fee like 2.10 is stored exactly. This differs from WorkOrderDeposit
		''' and BackorderDeposit, which are Double and carry binary rounding when combined with
		''' Decimal amounts.
		''' </summary>
		Public Property LayawayFee() As Decimal
			Get
				Return CType(Me(Me.m_dtConfiguration.LayawayFeeColumn), Decimal)
			End Get
			Set(ByVal value As Decimal)
				Me(Me.m_dtConfiguration.LayawayFeeColumn) = value
			End Set
		End Property

		''' <summary>
		''' ReceiptCount and ReceiptCount2 are independent Integer columns. Nothing here relates one
		''' to the other or stops a negative or zero count from being written.
		''' </summary>
		Public Property ReceiptCount() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.ReceiptCountColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.ReceiptCountColumn) = value
			End Set
		End Property

		Public Property ReceiptCount2() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.ReceiptCount2Column), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.ReceiptCount2Column) = value
			End Set
		End Property

		''' <summary>
		''' Plain Integer with no unit conversion. Whatever unit the consumers assume is the unit
		''' that must be stored.
		''' </summary>
		Public Property EDCTimeout() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.EDCTimeoutColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.EDCTimeoutColumn) = value
			End Set
		End Property

		''' <summary>
		''' Double, unlike LayawayFee. Mixing this value with Decimal money needs an explicit
		''' conversion in Option Strict code, and a value like 0.1 is held only approximately.
		''' </summary>
		Public Property WorkOrderDeposit() As Double
			Get
				Return CType(Me(Me.m_dtConfiguration.WorkOrderDepositColumn), Double)
			End Get
			Set(ByVal value As Double)
				Me(Me.m_dtConfiguration.WorkOrderDepositColumn) = value
			End Set
		End Property

		Public Property PriceCalculationRule() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.PriceCalculationRuleColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.PriceCalculationRuleColumn) = value
			End Set
		End Property

		''' <summary>
		''' The whole Integer is read and written at once. Any per-bit or per-value meaning is
		''' applied by callers, so setting it replaces every part of the stored value together.
		''' </summary>
		Public Property Options() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.OptionsColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.OptionsColumn) = value
			End Set
		End Property

		Public Property StoreEmail() As String
			Get
				Return CType(Me(Me.m_dtConfiguration.StoreEmailColumn), String)
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.StoreEmailColumn) = value
			End Set
		End Property

		Public Property TaxBasis() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.TaxBasisColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.TaxBasisColumn) = value
			End Set
		End Property

		Public Property TaxField() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.TaxFieldColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.TaxFieldColumn) = value
			End Set
		End Property

		Public Property ItemTaxID() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.ItemTaxIDColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.ItemTaxIDColumn) = value
			End Set
		End Property

		''' <summary>
		''' Byte array column that may legitimately hold DBNull. Callers should test
		''' IsDBTimeStampNull first, because a DBNull cell makes this getter throw rather than
		''' return Nothing.
		''' </summary>
		Public Property DBTimeStamp() As Byte()
			Get
				Try
					' Casting DBNull.Value to Byte() fails with InvalidCastException. The catch
					' below converts that into the DataSet-specific exception, keeping the
					' original as the inner exception.
					Return CType(Me(Me.m_dtConfiguration.DBTimeStampColumn), Byte())
				Catch e As InvalidCastException
					' The wrapped exception's message names the column. Catching
					' StrongTypingException therefore tells a caller the failure came from a null
					' cell and not from some other cast.
					Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set(ByVal value As Byte())
				Me(Me.m_dtConfiguration.DBTimeStampColumn) = value
			End Set
		End Property

		''' <summary>
		''' Uses DataRow.IsNull with the column object, so it returns True exactly when the cell
		''' holds DBNull. For example, right after SetDBTimeStampNull it returns True, and the
		''' getter would then throw.
		''' </summary>
		Public Function IsDBTimeStampNull() As Boolean
			Return IsNull(Me.m_dtConfiguration.DBTimeStampColumn)
		End Function

		''' <summary>
		''' Writes Convert.DBNull, which is DBNull.Value. If the column disallows nulls, DataRow
		''' rejects this write with its own exception.
		''' </summary>
		Public Sub SetDBTimeStampNull()
			Me(Me.m_dtConfiguration.DBTimeStampColumn) = Convert.DBNull
		End Sub

		Public Property DefaultTenderID() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.DefaultTenderIDColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.DefaultTenderIDColumn) = value
			End Set
		End Property

		Public Property Options2() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.Options2Column), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.Options2Column) = value
			End Set
		End Property

		Public Property VoucherExpirationDays() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.VoucherExpirationDaysColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.VoucherExpirationDaysColumn) = value
			End Set
		End Property

		''' <summary>
		''' Boolean columns have no null helper. A DBNull cell therefore surfaces as
		''' InvalidCastException from CType instead of reading as False.
		''' </summary>
		Public Property EnableGlobalCustomers() As Boolean
			Get
				Return CType(Me(Me.m_dtConfiguration.EnableGlobalCustomersColumn), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Me(Me.m_dtConfiguration.EnableGlobalCustomersColumn) = value
			End Set
		End Property

		Public Property DefaultGlobalCustomer() As Boolean
			Get
				Return CType(Me(Me.m_dtConfiguration.DefaultGlobalCustomerColumn), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Me(Me.m_dtConfiguration.DefaultGlobalCustomerColumn) = value
			End Set
		End Property

		''' <summary>
		''' First of five identically shaped string columns that accept DBNull. Reading a null cell
		''' throws StrongTypingException, so IsSoftwareValidation1Null is the only non-throwing way
		''' to detect absence.
		''' </summary>
		Public Property SoftwareValidation1() As String
			Get
				Try
					' A String conversion of DBNull fails here rather than yielding an empty
					' string. That is why the Try is needed to produce the typed exception.
					Return CType(Me(Me.m_dtConfiguration.SoftwareValidation1Column), String)
				Catch e As InvalidCastException
					Throw New StrongTypingException("The value for column 'SoftwareValidation1' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.SoftwareValidation1Column) = value
			End Set
		End Property

		''' <summary>
		''' Returns True only for DBNull. An empty string counts as a present value, so "" and null
		''' stay distinguishable for this column.
		''' </summary>
		Public Function IsSoftwareValidation1Null() As Boolean
			Return IsNull(Me.m_dtConfiguration.SoftwareValidation1Column)
		End Function

		''' <summary>
		''' Clears the cell to DBNull, after which the getter throws until a string is assigned
		''' again.
		''' </summary>
		Public Sub SetSoftwareValidation1Null()
			Me(Me.m_dtConfiguration.SoftwareValidation1Column) = Convert.DBNull
		End Sub

		''' <summary>
		''' Same contract as SoftwareValidation1: the getter throws StrongTypingException on DBNull,
		''' the Is helper tests it, and the Set helper writes it.
		''' </summary>
		Public Property SoftwareValidation2() As String
			Get
				Try
					Return CType(Me(Me.m_dtConfiguration.SoftwareValidation2Column), String)
				Catch e As InvalidCastException
					Throw New StrongTypingException("The value for column 'SoftwareValidation2' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.SoftwareValidation2Column) = value
			End Set
		End Property

		Public Function IsSoftwareValidation2Null() As Boolean
			Return IsNull(Me.m_dtConfiguration.SoftwareValidation2Column)
		End Function

		Public Sub SetSoftwareValidation2Null()
			Me(Me.m_dtConfiguration.SoftwareValidation2Column) = Convert.DBNull
		End Sub

		''' <summary>
		''' Same null contract as the other SoftwareValidation properties, applied to the third
		''' column.
		''' </summary>
		Public Property SoftwareValidation3() As String
			Get
				Try
					Return CType(Me(Me.m_dtConfiguration.SoftwareValidation3Column), String)
				Catch e As InvalidCastException
					Throw New StrongTypingException("The value for column 'SoftwareValidation3' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.SoftwareValidation3Column) = value
			End Set
		End Property

		Public Function IsSoftwareValidation3Null() As Boolean
			Return IsNull(Me.m_dtConfiguration.SoftwareValidation3Column)
		End Function

		Public Sub SetSoftwareValidation3Null()
			Me(Me.m_dtConfiguration.SoftwareValidation3Column) = Convert.DBNull
		End Sub

		''' <summary>
		''' Same null contract as the other SoftwareValidation properties, applied to the fourth
		''' column.
		''' </summary>
		Public Property SoftwareValidation4() As String
			Get
				Try
					Return CType(Me(Me.m_dtConfiguration.SoftwareValidation4Column), String)
				Catch e As InvalidCastException
					Throw New StrongTypingException("The value for column 'SoftwareValidation4' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.SoftwareValidation4Column) = value
			End Set
		End Property

		Public Function IsSoftwareValidation4Null() As Boolean
			Return IsNull(Me.m_dtConfiguration.SoftwareValidation4Column)
		End Function

		Public Sub SetSoftwareValidation4Null()
			Me(Me.m_dtConfiguration.SoftwareValidation4Column) = Convert.DBNull
		End Sub

		''' <summary>
		''' Same null contract as the other SoftwareValidation properties, applied to the fifth
		''' column.
		''' </summary>
		Public Property SoftwareValidation5() As String
			Get
				Try
					Return CType(Me(Me.m_dtConfiguration.SoftwareValidation5Column), String)
				Catch e As InvalidCastException
					Throw New StrongTypingException("The value for column 'SoftwareValidation5' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.SoftwareValidation5Column) = value
			End Set
		End Property

		Public Function IsSoftwareValidation5Null() As Boolean
			Return IsNull(Me.m_dtConfiguration.SoftwareValidation5Column)
		End Function

		Public Sub SetSoftwareValidation5Null()
			Me(Me.m_dtConfiguration.SoftwareValidation5Column) = Convert.DBNull
		End Sub

		''' <summary>
		''' Held as a String even though it is an identifier. It has no null helper, so a DBNull
		''' cell throws InvalidCastException from the getter.
		''' </summary>
		Public Property VATDetailID() As String
			Get
				Return CType(Me(Me.m_dtConfiguration.VATDetailIDColumn), String)
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.VATDetailIDColumn) = value
			End Set
		End Property

		Public Property Options3() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.Options3Column), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.Options3Column) = value
			End Set
		End Property

		Public Property Options4() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.Options4Column), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.Options4Column) = value
			End Set
		End Property

		''' <summary>
		''' Only reads or replaces the stored Integer; nothing here increments it. A caller that
		''' reads, adds one and writes back does so in separate steps on this in-memory row.
		''' </summary>
		Public Property NextAutoAccountNumber() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.NextAutoAccountNumberColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.NextAutoAccountNumberColumn) = value
			End Set
		End Property

		Public Property AccountingInterface() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.AccountingInterfaceColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.AccountingInterfaceColumn) = value
			End Set
		End Property

		Public Property BillPostingAccount() As String
			Get
				Return CType(Me(Me.m_dtConfiguration.BillPostingAccountColumn), String)
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.BillPostingAccountColumn) = value
			End Set
		End Property

		Public Property AccountingFilename() As String
			Get
				Return CType(Me(Me.m_dtConfiguration.AccountingFilenameColumn), String)
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.AccountingFilenameColumn) = value
			End Set
		End Property

		Public Property AccountingCompany() As String
			Get
				Return CType(Me(Me.m_dtConfiguration.AccountingCompanyColumn), String)
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.AccountingCompanyColumn) = value
			End Set
		End Property

		''' <summary>
		''' The password and lock-out settings below are plain Boolean and Integer columns. The
		''' setters accept any value of their type, including zero or negative counts, with no range
		''' check in this class.
		''' </summary>
		Public Property PasswordExpireCheck() As Boolean
			Get
				Return CType(Me(Me.m_dtConfiguration.PasswordExpireCheckColumn), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Me(Me.m_dtConfiguration.PasswordExpireCheckColumn) = value
			End Set
		End Property

		Public Property PasswordWillExpire() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.PasswordWillExpireColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.PasswordWillExpireColumn) = value
			End Set
		End Property

		Public Property ReminderPeriod() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.ReminderPeriodColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.ReminderPeriodColumn) = value
			End Set
		End Property

		Public Property KeepPasswordHistory() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.KeepPasswordHistoryColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.KeepPasswordHistoryColumn) = value
			End Set
		End Property

		Public Property AccountLockedCheck() As Boolean
			Get
				Return CType(Me(Me.m_dtConfiguration.AccountLockedCheckColumn), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Me(Me.m_dtConfiguration.AccountLockedCheckColumn) = value
			End Set
		End Property

		Public Property LockOutAttempts() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.LockOutAttemptsColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.LockOutAttemptsColumn) = value
			End Set
		End Property

		Public Property LockOutPeriod() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.LockOutPeriodColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.LockOutPeriodColumn) = value
			End Set
		End Property

		Public Property ComplexityRequired() As Boolean
			Get
				Return CType(Me(Me.m_dtConfiguration.ComplexityRequiredColumn), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Me(Me.m_dtConfiguration.ComplexityRequiredColumn) = value
			End Set
		End Property

		Public Property PasswordLength() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.PasswordLengthColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.PasswordLengthColumn) = value
			End Set
		End Property

		Public Property NoOfUpperCase() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.NoOfUpperCaseColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.NoOfUpperCaseColumn) = value
			End Set
		End Property

		Public Property NoOfNumeric() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.NoOfNumericColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.NoOfNumericColumn) = value
			End Set
		End Property

		Public Property NoOfSpecialChar() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.NoOfSpecialCharColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.NoOfSpecialCharColumn) = value
			End Set
		End Property

		''' <summary>
		''' Integer code with no mapping in this class. Callers interpret the number, and the setter
		''' accepts any Integer.
		''' </summary>
		Public Property DefaultDistributionMethod() As Integer
			Get
				Return CType(Me(Me.m_dtConfiguration.DefaultDistributionMethodColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtConfiguration.DefaultDistributionMethodColumn) = value
			End Set
		End Property

		Public Property UseLandedCost() As Boolean
			Get
				Return CType(Me(Me.m_dtConfiguration.UseLandedCostColumn), Boolean)
			End Get
			Set(ByVal value As Boolean)
				Me(Me.m_dtConfiguration.UseLandedCostColumn) = value
			End Set
		End Property

		''' <summary>
		''' Double, like WorkOrderDeposit, so it carries the same Decimal-mixing and rounding
		''' considerations.
		''' </summary>
		Public Property BackorderDeposit() As Double
			Get
				Return CType(Me(Me.m_dtConfiguration.BackorderDepositColumn), Double)
			End Get
			Set(ByVal value As Double)
				Me(Me.m_dtConfiguration.BackorderDepositColumn) = value
			End Set
		End Property

		''' <summary>
		''' Stored as text with no format validation here. A malformed value is kept as written and
		''' only fails wherever it is later used.
		''' </summary>
		Public Property NumberFormat() As String
			Get
				Return CType(Me(Me.m_dtConfiguration.NumberFormatColumn), String)
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.NumberFormatColumn) = value
			End Set
		End Property

		''' <summary>
		''' Held as a String rather than a number, so any increment requires the caller to parse and
		''' reformat it. That is separate from the Integer NextAutoAccountNumber column.
		''' </summary>
		Public Property NextNumber() As String
			Get
				Return CType(Me(Me.m_dtConfiguration.NextNumberColumn), String)
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtConfiguration.NextNumberColumn) = value
			End Set
		End Property

        ''' <summary>
        ''' Boolean with no null helper, so reading a DBNull cell throws InvalidCastException like
        ''' the other unguarded getters.
        ''' </summary>
        Public Property useAutonumberConfig() As Boolean
            Get
                Return CType(Me(Me.m_dtConfiguration.useAutonumberConfigColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtConfiguration.useAutonumberConfigColumn) = value
            End Set
        End Property

	End Class

	''' <summary>
	''' Carries a typed configuration row together with the DataRowAction describing what happened
	''' to it. Handlers therefore get a clsDrConfiguration directly instead of casting a plain
	''' DataRow.
	''' </summary>
	Friend Class clsDtConfigurationRowChangeEventArgs
		Inherits EventArgs

		''' <summary>
		''' Set only in the constructor, and no member writes either field afterwards, so an
		''' instance cannot change once created.
		''' </summary>
		Private eventRow As clsDrConfiguration
		Private eventAction As DataRowAction

		''' <summary>
		''' Stores both arguments as given without null checks, so a Nothing row is passed through
		''' to whoever reads Row.
		''' </summary>
		Public Sub New(ByVal row As clsDrConfiguration, ByVal action As DataRowAction)
			MyBase.New()
			Me.eventRow = row
			Me.eventAction = action
		End Sub

		''' <summary>
		''' Returns the same row object handed to the constructor, not a copy. Changes made through
		''' it affect the live row.
		''' </summary>
		Public ReadOnly Property Row() As clsDrConfiguration
			Get
				Return Me.eventRow
			End Get
		End Property

		''' <summary>
		''' Reports the action supplied at construction, such as Add, Change or Delete from
		''' DataRowAction, unchanged.
		''' </summary>
		Public ReadOnly Property Action() As DataRowAction
			Get
				Return Me.eventAction
			End Get
		End Property
	End Class
End Class
