Partial Friend NotInheritable Class clsDbConfiguration

    Partial Friend Class clsDtConfiguration
        Inherits TypedTableBase(Of clsDrConfiguration)

        Private m_dcStoreAddress2 As DataColumn
        Private m_dcStoreCity As DataColumn
        Private m_dcStoreZip As DataColumn
        Private m_dcStorePhone As DataColumn
        Private m_dcStoreFax As DataColumn
        Private m_dcQuoteExpirationDays As DataColumn
        Private m_dcBackOrderExpirationDays As DataColumn
        Private m_dcLayawayExpirationDays As DataColumn
        Private m_dcWorkOrderDueDays As DataColumn
        Private m_dcLayawayFee As DataColumn
        Private m_dcReceiptCount As DataColumn
        Private m_dcReceiptCount2 As DataColumn
        Private m_dcEDCTimeout As DataColumn
        Private m_dcWorkOrderDeposit As DataColumn
        Private m_dcPriceCalculationRule As DataColumn
        Private m_dcOptions As DataColumn
        Private m_dcStoreEmail As DataColumn
        Private m_dcTaxBasis As DataColumn
        Private m_dcTaxField As DataColumn
        Private m_dcItemTaxID As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcDefaultTenderID As DataColumn
        Private m_dcOptions2 As DataColumn
        Private m_dcVoucherExpirationDays As DataColumn
        Private m_dcEnableGlobalCustomers As DataColumn
        Private m_dcDefaultGlobalCustomer As DataColumn
        Private m_dcSoftwareValidation1 As DataColumn
        Private m_dcSoftwareValidation2 As DataColumn
        Private m_dcSoftwareValidation3 As DataColumn
        Private m_dcSoftwareValidation4 As DataColumn
        Private m_dcSoftwareValidation5 As DataColumn
        Private m_dcVATDetailID As DataColumn
        Private m_dcOptions3 As DataColumn
        Private m_dcOptions4 As DataColumn
        Private m_dcNextAutoAccountNumber As DataColumn
        Private m_dcAccountingInterface As DataColumn
        Private m_dcBillPostingAccount As DataColumn
        Private m_dcAccountingFilename As DataColumn
        Private m_dcAccountingCompany As DataColumn
        Private m_dcPasswordExpireCheck As DataColumn
        Private m_dcPasswordWillExpire As DataColumn
        Private m_dcReminderPeriod As DataColumn
        Private m_dcKeepPasswordHistory As DataColumn
        Private m_dcAccountLockedCheck As DataColumn
        Private m_dcLockOutAttempts As DataColumn
        Private m_dcLockOutPeriod As DataColumn
        Private m_dcComplexityRequired As DataColumn
        Private m_dcPasswordLength As DataColumn
        Private m_dcNoOfUpperCase As DataColumn
        Private m_dcNoOfNumeric As DataColumn
        Private m_dcNoOfSpecialChar As DataColumn
        Private m_dcDefaultDistributionMethod As DataColumn
        Private m_dcUseLandedCost As DataColumn
        Private m_dcBackorderDeposit As DataColumn
        Private m_dcNumberFormat As DataColumn
        Private m_dcNextNumber As DataColumn
        Private m_dcuseAutonumberConfig As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "Configuration"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property StoreAddress2Column() As DataColumn
            Get
                Return Me.m_dcStoreAddress2
            End Get
        End Property

        Public ReadOnly Property StoreCityColumn() As DataColumn
            Get
                Return Me.m_dcStoreCity
            End Get
        End Property

        Public ReadOnly Property StoreZipColumn() As DataColumn
            Get
                Return Me.m_dcStoreZip
            End Get
        End Property

        Public ReadOnly Property StorePhoneColumn() As DataColumn
            Get
                Return Me.m_dcStorePhone
            End Get
        End Property

        Public ReadOnly Property StoreFaxColumn() As DataColumn
            Get
                Return Me.m_dcStoreFax
            End Get
        End Property

        Public ReadOnly Property QuoteExpirationDaysColumn() As DataColumn
            Get
                Return Me.m_dcQuoteExpirationDays
            End Get
        End Property

        Public ReadOnly Property BackOrderExpirationDaysColumn() As DataColumn
            Get
                Return Me.m_dcBackOrderExpirationDays
            End Get
        End Property

        Public ReadOnly Property LayawayExpirationDaysColumn() As DataColumn
            Get
                Return Me.m_dcLayawayExpirationDays
            End Get
        End Property

        Public ReadOnly Property WorkOrderDueDaysColumn() As DataColumn
            Get
                Return Me.m_dcWorkOrderDueDays
            End Get
        End Property

        Public ReadOnly Property LayawayFeeColumn() As DataColumn
            Get
                Return Me.m_dcLayawayFee
            End Get
        End Property

        Public ReadOnly Property ReceiptCountColumn() As DataColumn
            Get
                Return Me.m_dcReceiptCount
            End Get
        End Property

        Public ReadOnly Property ReceiptCount2Column() As DataColumn
            Get
                Return Me.m_dcReceiptCount2
            End Get
        End Property

        Public ReadOnly Property EDCTimeoutColumn() As DataColumn
            Get
                Return Me.m_dcEDCTimeout
            End Get
        End Property

        Public ReadOnly Property WorkOrderDepositColumn() As DataColumn
            Get
                Return Me.m_dcWorkOrderDeposit
            End Get
        End Property

        Public ReadOnly Property PriceCalculationRuleColumn() As DataColumn
            Get
                Return Me.m_dcPriceCalculationRule
            End Get
        End Property

        Public ReadOnly Property OptionsColumn() As DataColumn
            Get
                Return Me.m_dcOptions
            End Get
        End Property

        Public ReadOnly Property StoreEmailColumn() As DataColumn
            Get
                Return Me.m_dcStoreEmail
            End Get
        End Property

        Public ReadOnly Property TaxBasisColumn() As DataColumn
            Get
                Return Me.m_dcTaxBasis
            End Get
        End Property

        Public ReadOnly Property TaxFieldColumn() As DataColumn
            Get
                Return Me.m_dcTaxField
            End Get
        End Property

        Public ReadOnly Property ItemTaxIDColumn() As DataColumn
            Get
                Return Me.m_dcItemTaxID
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property DefaultTenderIDColumn() As DataColumn
            Get
                Return Me.m_dcDefaultTenderID
            End Get
        End Property

        Public ReadOnly Property Options2Column() As DataColumn
            Get
                Return Me.m_dcOptions2
            End Get
        End Property

        Public ReadOnly Property VoucherExpirationDaysColumn() As DataColumn
            Get
                Return Me.m_dcVoucherExpirationDays
            End Get
        End Property

        Public ReadOnly Property EnableGlobalCustomersColumn() As DataColumn
            Get
                Return Me.m_dcEnableGlobalCustomers
            End Get
        End Property

        Public ReadOnly Property DefaultGlobalCustomerColumn() As DataColumn
            Get
                Return Me.m_dcDefaultGlobalCustomer
            End Get
        End Property

        Public ReadOnly Property SoftwareValidation1Column() As DataColumn
            Get
                Return Me.m_dcSoftwareValidation1
            End Get
        End Property

        Public ReadOnly Property SoftwareValidation2Column() As DataColumn
            Get
                Return Me.m_dcSoftwareValidation2
            End Get
        End Property

        Public ReadOnly Property SoftwareValidation3Column() As DataColumn
            Get
                Return Me.m_dcSoftwareValidation3
            End Get
        End Property

        Public ReadOnly Property SoftwareValidation4Column() As DataColumn
            Get
                Return Me.m_dcSoftwareValidation4
            End Get
        End Property

        Public ReadOnly Property SoftwareValidation5Column() As DataColumn
            Get
                Return Me.m_dcSoftwareValidation5
            End Get
        End Property

        Public ReadOnly Property VATDetailIDColumn() As DataColumn
            Get
                Return Me.m_dcVATDetailID
            End Get
        End Property

        Public ReadOnly Property Options3Column() As DataColumn
            Get
                Return Me.m_dcOptions3
            End Get
        End Property

        Public ReadOnly Property Options4Column() As DataColumn
            Get
                Return Me.m_dcOptions4
            End Get
        End Property

        Public ReadOnly Property NextAutoAccountNumberColumn() As DataColumn
            Get
                Return Me.m_dcNextAutoAccountNumber
            End Get
        End Property

        Public ReadOnly Property AccountingInterfaceColumn() As DataColumn
            Get
                Return Me.m_dcAccountingInterface
            End Get
        End Property

        Public ReadOnly Property BillPostingAccountColumn() As DataColumn
            Get
                Return Me.m_dcBillPostingAccount
            End Get
        End Property

        Public ReadOnly Property AccountingFilenameColumn() As DataColumn
            Get
                Return Me.m_dcAccountingFilename
            End Get
        End Property

        Public ReadOnly Property AccountingCompanyColumn() As DataColumn
            Get
                Return Me.m_dcAccountingCompany
            End Get
        End Property

        Public ReadOnly Property PasswordExpireCheckColumn() As DataColumn
            Get
                Return Me.m_dcPasswordExpireCheck
            End Get
        End Property

        Public ReadOnly Property PasswordWillExpireColumn() As DataColumn
            Get
                Return Me.m_dcPasswordWillExpire
            End Get
        End Property

        Public ReadOnly Property ReminderPeriodColumn() As DataColumn
            Get
                Return Me.m_dcReminderPeriod
            End Get
        End Property

        Public ReadOnly Property KeepPasswordHistoryColumn() As DataColumn
            Get
                Return Me.m_dcKeepPasswordHistory
            End Get
        End Property

        Public ReadOnly Property AccountLockedCheckColumn() As DataColumn
            Get
                Return Me.m_dcAccountLockedCheck
            End Get
        End Property

        Public ReadOnly Property LockOutAttemptsColumn() As DataColumn
            Get
                Return Me.m_dcLockOutAttempts
            End Get
        End Property

        Public ReadOnly Property LockOutPeriodColumn() As DataColumn
            Get
                Return Me.m_dcLockOutPeriod
            End Get
        End Property

        Public ReadOnly Property ComplexityRequiredColumn() As DataColumn
            Get
                Return Me.m_dcComplexityRequired
            End Get
        End Property

        Public ReadOnly Property PasswordLengthColumn() As DataColumn
            Get
                Return Me.m_dcPasswordLength
            End Get
        End Property

        Public ReadOnly Property NoOfUpperCaseColumn() As DataColumn
            Get
                Return Me.m_dcNoOfUpperCase
            End Get
        End Property

        Public ReadOnly Property NoOfNumericColumn() As DataColumn
            Get
                Return Me.m_dcNoOfNumeric
            End Get
        End Property

        Public ReadOnly Property NoOfSpecialCharColumn() As DataColumn
            Get
                Return Me.m_dcNoOfSpecialChar
            End Get
        End Property

        Public ReadOnly Property DefaultDistributionMethodColumn() As DataColumn
            Get
                Return Me.m_dcDefaultDistributionMethod
            End Get
        End Property

        Public ReadOnly Property UseLandedCostColumn() As DataColumn
            Get
                Return Me.m_dcUseLandedCost
            End Get
        End Property

        Public ReadOnly Property BackorderDepositColumn() As DataColumn
            Get
                Return Me.m_dcBackorderDeposit
            End Get
        End Property

        Public ReadOnly Property NumberFormatColumn() As DataColumn
            Get
                Return Me.m_dcNumberFormat
            End Get
        End Property

        Public ReadOnly Property NextNumberColumn() As DataColumn
            Get
                Return Me.m_dcNextNumber
            End Get
        End Property

        Public ReadOnly Property useAutonumberConfigColumn() As DataColumn
            Get
                Return Me.m_dcuseAutonumberConfig
            End Get
        End Property

        ''' <summary>
        ''' The columns follow the SELECT order, so Fill puts each value into its typed column.
        ''' </summary>
        Private Sub InitClass()
            MyBase.Columns.Add(New DataColumn("AccountDefaultID", GetType(System.Int32), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("AccountMonthlyClosingDay", GetType(System.Int16), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("CostUpdateMethod", GetType(System.Int32), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("HQCreationDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("LastBackupMessage", GetType(System.DateTime), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("LayawayDeposit", GetType(System.Single), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("LimitItem", GetType(System.Double), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("LimitPurchase", GetType(System.Decimal), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("LimitTimeFrame", GetType(System.Int32), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("LimitType", GetType(System.Int32), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("SerialNumber", GetType(System.String), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("StoreCountry", GetType(System.String), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("StoreState", GetType(System.String), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("SyncID", GetType(System.Int32), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("TaxSystem", GetType(System.Int32), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("VATRegistrationNumber", GetType(System.String), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("StoreName", GetType(System.String), Nothing, System.Data.MappingType.Element))
            MyBase.Columns.Add(New DataColumn("StoreAddress1", GetType(System.String), Nothing, System.Data.MappingType.Element))
            Me.m_dcStoreAddress2 = New DataColumn("StoreAddress2", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcStoreAddress2)
            Me.m_dcStoreCity = New DataColumn("StoreCity", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcStoreCity)
            Me.m_dcStoreZip = New DataColumn("StoreZip", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcStoreZip)
            Me.m_dcStorePhone = New DataColumn("StorePhone", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcStorePhone)
            Me.m_dcStoreFax = New DataColumn("StoreFax", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcStoreFax)
            Me.m_dcQuoteExpirationDays = New DataColumn("QuoteExpirationDays", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcQuoteExpirationDays)
            Me.m_dcBackOrderExpirationDays = New DataColumn("BackOrderExpirationDays", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcBackOrderExpirationDays)
            Me.m_dcLayawayExpirationDays = New DataColumn("LayawayExpirationDays", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcLayawayExpirationDays)
            Me.m_dcWorkOrderDueDays = New DataColumn("WorkOrderDueDays", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcWorkOrderDueDays)
            Me.m_dcLayawayFee = New DataColumn("LayawayFee", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcLayawayFee)
            Me.m_dcReceiptCount = New DataColumn("ReceiptCount", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcReceiptCount)
            Me.m_dcReceiptCount2 = New DataColumn("ReceiptCount2", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcReceiptCount2)
            Me.m_dcEDCTimeout = New DataColumn("EDCTimeout", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcEDCTimeout)
            Me.m_dcWorkOrderDeposit = New DataColumn("WorkOrderDeposit", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcWorkOrderDeposit)
            Me.m_dcPriceCalculationRule = New DataColumn("PriceCalculationRule", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcPriceCalculationRule)
            Me.m_dcOptions = New DataColumn("Options", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcOptions)
            Me.m_dcStoreEmail = New DataColumn("StoreEmail", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcStoreEmail)
            Me.m_dcTaxBasis = New DataColumn("TaxBasis", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcTaxBasis)
            Me.m_dcTaxField = New DataColumn("TaxField", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcTaxField)
            Me.m_dcItemTaxID = New DataColumn("ItemTaxID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcItemTaxID)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcDefaultTenderID = New DataColumn("DefaultTenderID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcDefaultTenderID)
            Me.m_dcOptions2 = New DataColumn("Options2", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcOptions2)
            Me.m_dcVoucherExpirationDays = New DataColumn("VoucherExpirationDays", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcVoucherExpirationDays)
            Me.m_dcEnableGlobalCustomers = New DataColumn("EnableGlobalCustomers", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcEnableGlobalCustomers)
            Me.m_dcDefaultGlobalCustomer = New DataColumn("DefaultGlobalCustomer", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcDefaultGlobalCustomer)
            Me.m_dcSoftwareValidation1 = New DataColumn("SoftwareValidation1", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcSoftwareValidation1)
            Me.m_dcSoftwareValidation2 = New DataColumn("SoftwareValidation2", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcSoftwareValidation2)
            Me.m_dcSoftwareValidation3 = New DataColumn("SoftwareValidation3", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcSoftwareValidation3)
            Me.m_dcSoftwareValidation4 = New DataColumn("SoftwareValidation4", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcSoftwareValidation4)
            Me.m_dcSoftwareValidation5 = New DataColumn("SoftwareValidation5", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcSoftwareValidation5)
            Me.m_dcVATDetailID = New DataColumn("VATDetailID", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcVATDetailID)
            Me.m_dcOptions3 = New DataColumn("Options3", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcOptions3)
            Me.m_dcOptions4 = New DataColumn("Options4", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcOptions4)
            Me.m_dcNextAutoAccountNumber = New DataColumn("NextAutoAccountNumber", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcNextAutoAccountNumber)
            Me.m_dcAccountingInterface = New DataColumn("AccountingInterface", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcAccountingInterface)
            Me.m_dcBillPostingAccount = New DataColumn("BillPostingAccount", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcBillPostingAccount)
            Me.m_dcAccountingFilename = New DataColumn("AccountingFilename", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcAccountingFilename)
            Me.m_dcAccountingCompany = New DataColumn("AccountingCompany", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcAccountingCompany)
            Me.m_dcPasswordExpireCheck = New DataColumn("PasswordExpireCheck", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcPasswordExpireCheck)
            Me.m_dcPasswordWillExpire = New DataColumn("PasswordWillExpire", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcPasswordWillExpire)
            Me.m_dcReminderPeriod = New DataColumn("ReminderPeriod", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcReminderPeriod)
            Me.m_dcKeepPasswordHistory = New DataColumn("KeepPasswordHistory", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcKeepPasswordHistory)
            Me.m_dcAccountLockedCheck = New DataColumn("AccountLockedCheck", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcAccountLockedCheck)
            Me.m_dcLockOutAttempts = New DataColumn("LockOutAttempts", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcLockOutAttempts)
            Me.m_dcLockOutPeriod = New DataColumn("LockOutPeriod", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcLockOutPeriod)
            Me.m_dcComplexityRequired = New DataColumn("ComplexityRequired", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcComplexityRequired)
            Me.m_dcPasswordLength = New DataColumn("PasswordLength", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcPasswordLength)
            Me.m_dcNoOfUpperCase = New DataColumn("NoOfUpperCase", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcNoOfUpperCase)
            Me.m_dcNoOfNumeric = New DataColumn("NoOfNumeric", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcNoOfNumeric)
            Me.m_dcNoOfSpecialChar = New DataColumn("NoOfSpecialChar", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcNoOfSpecialChar)
            Me.m_dcDefaultDistributionMethod = New DataColumn("DefaultDistributionMethod", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcDefaultDistributionMethod)
            Me.m_dcUseLandedCost = New DataColumn("UseLandedCost", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcUseLandedCost)
            Me.m_dcBackorderDeposit = New DataColumn("BackorderDeposit", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcBackorderDeposit)
            Me.m_dcNumberFormat = New DataColumn("NumberFormat", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcNumberFormat)
            Me.m_dcNextNumber = New DataColumn("NextNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcNextNumber)
            Me.m_dcuseAutonumberConfig = New DataColumn("useAutonumberConfig", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcuseAutonumberConfig)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrConfiguration(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrConfiguration)
        End Function

    End Class

    Partial Friend Class clsDrConfiguration
        ''' <summary>
        ''' The row caches its table for column lookups. NewRowFromBuilder ensures the table is
        ''' always clsDtConfiguration.
        ''' </summary>
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtConfiguration = CType(Me.Table, clsDtConfiguration)
        End Sub

    End Class

End Class

''' <summary>
''' Holds the single Configuration table, so Fill(ds, "Configuration") loads typed rows into it.
''' </summary>
Friend Class clsDsConfiguration
    Inherits DataSet

    Private dtConfiguration As clsDbConfiguration.clsDtConfiguration

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "Configuration"
        Me.dtConfiguration = New clsDbConfiguration.clsDtConfiguration()
        MyBase.Tables.Add(Me.dtConfiguration)
    End Sub

End Class
