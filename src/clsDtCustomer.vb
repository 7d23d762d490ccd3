Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomer

    ''' <summary>
    ''' Finds the first row of dtTable that matches every parameter, without a trip to the
    ''' database. Each parameter is one condition "Column = value", the column named by the
    ''' parameter name without its "@".
    ''' </summary>
    ''' <returns>The first matching clsDrCustomer, or Nothing when no row matches.</returns>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtCustomer, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDrCustomer

        Try
            ' build the filter
            Dim lstrFilter As New Generic.List(Of String)
            ' Each parameter adds one condition and all of them are joined with AND. With no
            ' parameters the filter is an empty string and Select returns every row.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The String test has to stay ahead of IsNumeric, since a numeric-looking string
                ' such as "00123" would otherwise be written unquoted as a number. Embedded quotes
                ' are doubled for the filter syntax, e.g. O'Neil becomes 'O''Neil'.
                If TypeOf (spParam.Value) Is String Then
                    lstrFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf (spParam.Value) Is Boolean Then
                    lstrFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf (spParam.Value) Is Date Then
                    ' The invariant culture keeps the date text independent of the machine's
                    ' regional settings.
                    lstrFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                     spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    lstrFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                     spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & _
                     spParam.Value.GetType.ToString & _
                     "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' find the records
            Dim larRows() As clsDrCustomer = _
             CType(dtTable.Select(String.Join(" AND ", lstrFilter.ToArray)), clsDrCustomer())

            ' No match returns Nothing rather than throwing, so callers must test for it. When
            ' several rows match, only the first is returned.
            If larRows Is Nothing OrElse larRows.Length = 0 Then
                Return Nothing
            End If

            Return larRows(0)

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch exExcept As Exception
            Throw New ApplicationException("clsDbCustomer.LookupDataRowFromTable: Error filtering data in table ""Customer"": " & exExcept.Message, exExcept)
        End Try
    End Function

#Region " clsDtCustomer nested class "

    ''' <summary>
    ''' The Customer table with every column of the [Customer] SELECT lists, in their order.
    ''' Rows come back as clsDrCustomer, whose properties are partly in clsDbCustomer.13.vb.
    ''' </summary>
    Friend Class clsDtCustomer
        Inherits TypedTableBase(Of clsDrCustomer)

        Private m_dcAccountNumber As DataColumn
        Private m_dcAccountTypeID As DataColumn
        Private m_dcAddress2 As DataColumn
        Private m_dcAssessFinanceCharges As DataColumn
        Private m_dcCompany As DataColumn
        Private m_dcCountry As DataColumn
        Private m_dcCustomDate1 As DataColumn
        Private m_dcCustomDate2 As DataColumn
        Private m_dcCustomDate3 As DataColumn
        Private m_dcCustomDate4 As DataColumn
        Private m_dcCustomDate5 As DataColumn
        Private m_dcCustomNumber1 As DataColumn
        Private m_dcCustomNumber2 As DataColumn
        Private m_dcCustomNumber3 As DataColumn
        Private m_dcCustomNumber4 As DataColumn
        Private m_dcCustomNumber5 As DataColumn
        Private m_dcCustomText1 As DataColumn
        Private m_dcCustomText2 As DataColumn
        Private m_dcCustomText3 As DataColumn
        Private m_dcCustomText4 As DataColumn
        Private m_dcCustomText5 As DataColumn
        Private m_dcGlobalCustomer As DataColumn
        Private m_dcHQID As DataColumn
        Private m_dcLastStartingDate As DataColumn
        Private m_dcLastClosingDate As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcLimitPurchase As DataColumn
        Private m_dcLastClosingBalance As DataColumn
        Private m_dcPrimaryShipToID As DataColumn
        Private m_dcState As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcID As DataColumn
        Private m_dcLayawayCustomer As DataColumn
        Private m_dcEmployee As DataColumn
        Private m_dcFirstName As DataColumn
        Private m_dcLastName As DataColumn
        Private m_dcAddress As DataColumn
        Private m_dcCity As DataColumn
        Private m_dcZip As DataColumn
        Private m_dcAccountBalance As DataColumn
        Private m_dcCreditLimit As DataColumn
        Private m_dcTotalSales As DataColumn
        Private m_dcAccountOpened As DataColumn
        Private m_dcLastVisit As DataColumn
        Private m_dcTotalVisits As DataColumn
        Private m_dcTotalSavings As DataColumn
        Private m_dcCurrentDiscount As DataColumn
        Private m_dcPriceLevel As DataColumn
        Private m_dcTaxExempt As DataColumn
        Private m_dcNotes As DataColumn
        Private m_dcTitle As DataColumn
        Private m_dcEmailAddress As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcTaxNumber As DataColumn
        Private m_dcPictureName As DataColumn
        Private m_dcDefaultShippingServiceID As DataColumn
        Private m_dcPhoneNumber As DataColumn
        Private m_dcFaxNumber As DataColumn
        Private m_dcCashierID As DataColumn
        Private m_dcSalesRepID As DataColumn
        Private m_dcVouchers As DataColumn
        Private m_dcValneVikRecordID As DataColumn

        ''' <summary>
        ''' Sets the table name to Customer, the name Fill and the data set look the table up by, and
        ''' builds every column of the SELECT lists.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Customer"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, never columns or rows; those come later from Merge.
        ''' The source table must belong to a DataSet, because its DataSet settings are read
        ''' unguarded.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' The base constructor restores the columns; InitVars then points the column fields at
        ''' them.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property AccountNumberColumn() As DataColumn
            Get
                Return Me.m_dcAccountNumber
            End Get
        End Property

        Public ReadOnly Property AccountTypeIDColumn() As DataColumn
            Get
                Return Me.m_dcAccountTypeID
            End Get
        End Property

        Public ReadOnly Property Address2Column() As DataColumn
            Get
                Return Me.m_dcAddress2
            End Get
        End Property

        Public ReadOnly Property AssessFinanceChargesColumn() As DataColumn
            Get
                Return Me.m_dcAssessFinanceCharges
            End Get
        End Property

        Public ReadOnly Property CompanyColumn() As DataColumn
            Get
                Return Me.m_dcCompany
            End Get
        End Property

        Public ReadOnly Property CountryColumn() As DataColumn
            Get
                Return Me.m_dcCountry
            End Get
        End Property

        Public ReadOnly Property CustomDate1Column() As DataColumn
            Get
                Return Me.m_dcCustomDate1
            End Get
        End Property

        Public ReadOnly Property CustomDate2Column() As DataColumn
            Get
                Return Me.m_dcCustomDate2
            End Get
        End Property

        Public ReadOnly Property CustomDate3Column() As DataColumn
            Get
                Return Me.m_dcCustomDate3
            End Get
        End Property

        Public ReadOnly Property CustomDate4Column() As DataColumn
            Get
                Return Me.m_dcCustomDate4
            End Get
        End Property

        Public ReadOnly Property CustomDate5Column() As DataColumn
            Get
                Return Me.m_dcCustomDate5
            End Get
        End Property

        Public ReadOnly Property CustomNumber1Column() As DataColumn
            Get
                Return Me.m_dcCustomNumber1
            End Get
        End Property

        Public ReadOnly Property CustomNumber2Column() As DataColumn
            Get
                Return Me.m_dcCustomNumber2
            End Get
        End Property

        Public ReadOnly Property CustomNumber3Column() As DataColumn
            Get
                Return Me.m_dcCustomNumber3
            End Get
        End Property

        Public ReadOnly Property CustomNumber4Column() As DataColumn
            Get
                Return Me.m_dcCustomNumber4
            End Get
        End Property

        Public ReadOnly Property CustomNumber5Column() As DataColumn
            Get
                Return Me.m_dcCustomNumber5
            End Get
        End Property

        Public ReadOnly Property CustomText1Column() As DataColumn
            Get
                Return Me.m_dcCustomText1
            End Get
        End Property

        Public ReadOnly Property CustomText2Column() As DataColumn
            Get
                Return Me.m_dcCustomText2
            End Get
        End Property

        Public ReadOnly Property CustomText3Column() As DataColumn
            Get
                Return Me.m_dcCustomText3
            End Get
        End Property

        Public ReadOnly Property CustomText4Column() As DataColumn
            Get
                Return Me.m_dcCustomText4
            End Get
        End Property

        Public ReadOnly Property CustomText5Column() As DataColumn
            Get
                Return Me.m_dcCustomText5
            End Get
        End Property

        Public ReadOnly Property GlobalCustomerColumn() As DataColumn
            Get
                Return Me.m_dcGlobalCustomer
            End Get
        End Property

        Public ReadOnly Property HQIDColumn() As DataColumn
            Get
                Return Me.m_dcHQID
            End Get
        End Property

        Public ReadOnly Property LastStartingDateColumn() As DataColumn
            Get
                Return Me.m_dcLastStartingDate
            End Get
        End Property

        Public ReadOnly Property LastClosingDateColumn() As DataColumn
            Get
                Return Me.m_dcLastClosingDate
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property LimitPurchaseColumn() As DataColumn
            Get
                Return Me.m_dcLimitPurchase
            End Get
        End Property

        Public ReadOnly Property LastClosingBalanceColumn() As DataColumn
            Get
                Return Me.m_dcLastClosingBalance
            End Get
        End Property

        Public ReadOnly Property PrimaryShipToIDColumn() As DataColumn
            Get
                Return Me.m_dcPrimaryShipToID
            End Get
        End Property

        Public ReadOnly Property StateColumn() As DataColumn
            Get
                Return Me.m_dcState
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property LayawayCustomerColumn() As DataColumn
            Get
                Return Me.m_dcLayawayCustomer
            End Get
        End Property

        Public ReadOnly Property EmployeeColumn() As DataColumn
            Get
                Return Me.m_dcEmployee
            End Get
        End Property

        Public ReadOnly Property FirstNameColumn() As DataColumn
            Get
                Return Me.m_dcFirstName
            End Get
        End Property

        Public ReadOnly Property LastNameColumn() As DataColumn
            Get
                Return Me.m_dcLastName
            End Get
        End Property

        Public ReadOnly Property AddressColumn() As DataColumn
            Get
                Return Me.m_dcAddress
            End Get
        End Property

        Public ReadOnly Property CityColumn() As DataColumn
            Get
                Return Me.m_dcCity
            End Get
        End Property

        Public ReadOnly Property ZipColumn() As DataColumn
            Get
                Return Me.m_dcZip
            End Get
        End Property

        Public ReadOnly Property AccountBalanceColumn() As DataColumn
            Get
                Return Me.m_dcAccountBalance
            End Get
        End Property

        Public ReadOnly Property CreditLimitColumn() As DataColumn
            Get
                Return Me.m_dcCreditLimit
            End Get
        End Property

        Public ReadOnly Property TotalSalesColumn() As DataColumn
            Get
                Return Me.m_dcTotalSales
            End Get
        End Property

        Public ReadOnly Property AccountOpenedColumn() As DataColumn
            Get
                Return Me.m_dcAccountOpened
            End Get
        End Property

        Public ReadOnly Property LastVisitColumn() As DataColumn
            Get
                Return Me.m_dcLastVisit
            End Get
        End Property

        Public ReadOnly Property TotalVisitsColumn() As DataColumn
            Get
                Return Me.m_dcTotalVisits
            End Get
        End Property

        Public ReadOnly Property TotalSavingsColumn() As DataColumn
            Get
                Return Me.m_dcTotalSavings
            End Get
        End Property

        Public ReadOnly Property CurrentDiscountColumn() As DataColumn
            Get
                Return Me.m_dcCurrentDiscount
            End Get
        End Property

        Public ReadOnly Property PriceLevelColumn() As DataColumn
            Get
                Return Me.m_dcPriceLevel
            End Get
        End Property

        Public ReadOnly Property TaxExemptColumn() As DataColumn
            Get
                Return Me.m_dcTaxExempt
            End Get
        End Property

        Public ReadOnly Property NotesColumn() As DataColumn
            Get
                Return Me.m_dcNotes
            End Get
        End Property

        Public ReadOnly Property TitleColumn() As DataColumn
            Get
                Return Me.m_dcTitle
            End Get
        End Property

        Public ReadOnly Property EmailAddressColumn() As DataColumn
            Get
                Return Me.m_dcEmailAddress
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property TaxNumberColumn() As DataColumn
            Get
                Return Me.m_dcTaxNumber
            End Get
        End Property

        Public ReadOnly Property PictureNameColumn() As DataColumn
            Get
                Return Me.m_dcPictureName
            End Get
        End Property

        Public ReadOnly Property DefaultShippingServiceIDColumn() As DataColumn
            Get
                Return Me.m_dcDefaultShippingServiceID
            End Get
        End Property

        Public ReadOnly Property PhoneNumberColumn() As DataColumn
            Get
                Return Me.m_dcPhoneNumber
            End Get
        End Property

        Public ReadOnly Property FaxNumberColumn() As DataColumn
            Get
                Return Me.m_dcFaxNumber
            End Get
        End Property

        Public ReadOnly Property CashierIDColumn() As DataColumn
            Get
                Return Me.m_dcCashierID
            End Get
        End Property

        Public ReadOnly Property SalesRepIDColumn() As DataColumn
            Get
                Return Me.m_dcSalesRepID
            End Get
        End Property

        Public ReadOnly Property VouchersColumn() As DataColumn
            Get
                Return Me.m_dcVouchers
            End Get
        End Property

        Public ReadOnly Property ValneVikRecordIDColumn() As DataColumn
            Get
                Return Me.m_dcValneVikRecordID
            End Get
        End Property

        ''' <summary>
        ''' Rows.Count includes rows marked deleted but not yet accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Throws for an index outside 0 to Count - 1. The cast holds because NewRowFromBuilder
        ''' only produces clsDrCustomer.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrCustomer
            Get
                Return CType(Me.Rows(index), clsDrCustomer)
            End Get
        End Property

        Public Event CustomerRowChanging As CustomerRowChangeEventHandler
        Public Event CustomerRowChanged As CustomerRowChangeEventHandler
        Public Event CustomerRowDeleting As CustomerRowChangeEventHandler
        Public Event CustomerRowDeleted As CustomerRowChangeEventHandler

        Public Overloads Sub AddCustomerRow(ByVal row As clsDrCustomer)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Creates a row from one value per column except DBTimeStamp, adds it to the table and
        ''' returns it.
        ''' </summary>
        Public Overloads Function AddCustomerRow( _
                    ByVal AccountNumber As String, _
                    ByVal AccountTypeID As Integer, _
                    ByVal Address2 As String, _
                    ByVal AssessFinanceCharges As Boolean, _
                    ByVal Company As String, _
                    ByVal Country As String, _
                    ByVal CustomDate1 As Date, _
                    ByVal CustomDate2 As Date, _
                    ByVal CustomDate3 As Date, _
                    ByVal CustomDate4 As Date, _
                    ByVal CustomDate5 As Date, _
                    ByVal CustomNumber1 As Double, _
                    ByVal CustomNumber2 As Double, _
                    ByVal CustomNumber3 As Double, _
                    ByVal CustomNumber4 As Double, _
                    ByVal CustomNumber5 As Double, _
                    ByVal CustomText1 As String, _
                    ByVal CustomText2 As String, _
                    ByVal CustomText3 As String, _
                    ByVal CustomText4 As String, _
                    ByVal CustomText5 As String, _
                    ByVal GlobalCustomer As Boolean, _
                    ByVal HQID As Integer, _
                    ByVal LastStartingDate As Date, _
                    ByVal LastClosingDate As Date, _
                    ByVal LastUpdated As Date, _
                    ByVal LimitPurchase As Boolean, _
                    ByVal LastClosingBalance As Decimal, _
                    ByVal PrimaryShipToID As Integer, _
                    ByVal State As String, _
                    ByVal StoreID As Integer, _
                    ByVal ID As Integer, _
                    ByVal LayawayCustomer As Boolean, _
                    ByVal Employee As Boolean, _
                    ByVal FirstName As String, _
                    ByVal LastName As String, _
                    ByVal Address As String, _
                    ByVal City As String, _
                    ByVal Zip As String, _
                    ByVal AccountBalance As Decimal, _
                    ByVal CreditLimit As Decimal, _
                    ByVal TotalSales As Decimal, _
                    ByVal AccountOpened As Date, _
                    ByVal LastVisit As Date, _
                    ByVal TotalVisits As Integer, _
                    ByVal TotalSavings As Decimal, _
                    ByVal CurrentDiscount As Single, _
                    ByVal PriceLevel As Short, _
                    ByVal TaxExempt As Boolean, _
                    ByVal Notes As String, _
                    ByVal Title As String, _
                    ByVal EmailAddress As String, _
                    ByVal TaxNumber As String, _
                    ByVal PictureName As String, _
                    ByVal DefaultShippingServiceID As Integer, _
                    ByVal PhoneNumber As String, _
                    ByVal FaxNumber As String, _
                    ByVal CashierID As Integer, _
                    ByVal SalesRepID As Integer, _
                    ByVal Vouchers As Decimal, _
                    ByVal ValneVikRecordID As Integer) As clsDrCustomer
            Dim rowCustomer As clsDrCustomer = CType(Me.NewRow, clsDrCustomer)
            ' Values go by position, so this order must match the order of Columns.Add in
            ' InitClass. Nothing sits at index 52 for DBTimeStamp, which leaves it DBNull.
            Dim columnValuesArray() As Object = New Object() {AccountNumber, AccountTypeID, Address2, AssessFinanceCharges, Company, Country, CustomDate1, CustomDate2, CustomDate3, CustomDate4, CustomDate5, CustomNumber1, CustomNumber2, CustomNumber3, CustomNumber4, CustomNumber5, CustomText1, CustomText2, CustomText3, CustomText4, CustomText5, GlobalCustomer, HQID, LastStartingDate, LastClosingDate, LastUpdated, LimitPurchase, LastClosingBalance, PrimaryShipToID, State, StoreID, ID, LayawayCustomer, Employee, FirstName, LastName, Address, City, Zip, AccountBalance, CreditLimit, TotalSales, AccountOpened, LastVisit, TotalVisits, TotalSavings, CurrentDiscount, PriceLevel, TaxExempt, Notes, Title, EmailAddress, Nothing, TaxNumber, PictureName, DefaultShippingServiceID, PhoneNumber, FaxNumber, CashierID, SalesRepID, Vouchers, ValneVikRecordID}
            rowCustomer.ItemArray = columnValuesArray
            Me.Rows.Add(rowCustomer)
            Return rowCustomer
        End Function

        ''' <summary>
        ''' InitVars rebinds the column fields to the clone's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtCustomer = CType(MyBase.Clone, clsDtCustomer)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtCustomer
        End Function

        ''' <summary>
        ''' Looks columns up by name. A missing column leaves its field Nothing, and the typed
        ''' accessors for it then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcAccountNumber = MyBase.Columns("AccountNumber")
            Me.m_dcAccountTypeID = MyBase.Columns("AccountTypeID")
            Me.m_dcAddress2 = MyBase.Columns("Address2")
            Me.m_dcAssessFinanceCharges = MyBase.Columns("AssessFinanceCharges")
            Me.m_dcCompany = MyBase.Columns("Company")
            Me.m_dcCountry = MyBase.Columns("Country")
            Me.m_dcCustomDate1 = MyBase.Columns("CustomDate1")
            Me.m_dcCustomDate2 = MyBase.Columns("CustomDate2")
            Me.m_dcCustomDate3 = MyBase.Columns("CustomDate3")
            Me.m_dcCustomDate4 = MyBase.Columns("CustomDate4")
            Me.m_dcCustomDate5 = MyBase.Columns("CustomDate5")
            Me.m_dcCustomNumber1 = MyBase.Columns("CustomNumber1")
            Me.m_dcCustomNumber2 = MyBase.Columns("CustomNumber2")
            Me.m_dcCustomNumber3 = MyBase.Columns("CustomNumber3")
            Me.m_dcCustomNumber4 = MyBase.Columns("CustomNumber4")
            Me.m_dcCustomNumber5 = MyBase.Columns("CustomNumber5")
            Me.m_dcCustomText1 = MyBase.Columns("CustomText1")
            Me.m_dcCustomText2 = MyBase.Columns("CustomText2")
            Me.m_dcCustomText3 = MyBase.Columns("CustomText3")
            Me.m_dcCustomText4 = MyBase.Columns("CustomText4")
            Me.m_dcCustomText5 = MyBase.Columns("CustomText5")
            Me.m_dcGlobalCustomer = MyBase.Columns("GlobalCustomer")
            Me.m_dcHQID = MyBase.Columns("HQID")
            Me.m_dcLastStartingDate = MyBase.Columns("LastStartingDate")
            Me.m_dcLastClosingDate = MyBase.Columns("LastClosingDate")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcLimitPurchase = MyBase.Columns("LimitPurchase")
            Me.m_dcLastClosingBalance = MyBase.Columns("LastClosingBalance")
            Me.m_dcPrimaryShipToID = MyBase.Columns("PrimaryShipToID")
            Me.m_dcState = MyBase.Columns("State")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcLayawayCustomer = MyBase.Columns("LayawayCustomer")
            Me.m_dcEmployee = MyBase.Columns("Employee")
            Me.m_dcFirstName = MyBase.Columns("FirstName")
            Me.m_dcLastName = MyBase.Columns("LastName")
            Me.m_dcAddress = MyBase.Columns("Address")
            Me.m_dcCity = MyBase.Columns("City")
            Me.m_dcZip = MyBase.Columns("Zip")
            Me.m_dcAccountBalance = MyBase.Columns("AccountBalance")
            Me.m_dcCreditLimit = MyBase.Columns("CreditLimit")
            Me.m_dcTotalSales = MyBase.Columns("TotalSales")
            Me.m_dcAccountOpened = MyBase.Columns("AccountOpened")
            Me.m_dcLastVisit = MyBase.Columns("LastVisit")
            Me.m_dcTotalVisits = MyBase.Columns("TotalVisits")
            Me.m_dcTotalSavings = MyBase.Columns("TotalSavings")
            Me.m_dcCurrentDiscount = MyBase.Columns("CurrentDiscount")
            Me.m_dcPriceLevel = MyBase.Columns("PriceLevel")
            Me.m_dcTaxExempt = MyBase.Columns("TaxExempt")
            Me.m_dcNotes = MyBase.Columns("Notes")
            Me.m_dcTitle = MyBase.Columns("Title")
            Me.m_dcEmailAddress = MyBase.Columns("EmailAddress")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcTaxNumber = MyBase.Columns("TaxNumber")
            Me.m_dcPictureName = MyBase.Columns("PictureName")
            Me.m_dcDefaultShippingServiceID = MyBase.Columns("DefaultShippingServiceID")
            Me.m_dcPhoneNumber = MyBase.Columns("PhoneNumber")
            Me.m_dcFaxNumber = MyBase.Columns("FaxNumber")
            Me.m_dcCashierID = MyBase.Columns("CashierID")
            Me.m_dcSalesRepID = MyBase.Columns("SalesRepID")
            Me.m_dcVouchers = MyBase.Columns("Vouchers")
            Me.m_dcValneVikRecordID = MyBase.Columns("ValneVikRecordID")
        End Sub

        ''' <summary>
        ''' Column names and order follow the table's SELECT lists, so Fill finds every column
        ''' here and adds none of its own. Only CustomDate1, CustomDate2, CustomDate3, CustomDate4, CustomDate5, LastStartingDate, LastClosingDate, Notes, DBTimeStamp and ValneVikRecordID accept DBNull.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcAccountNumber = New DataColumn("AccountNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcAccountNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAccountNumber)
            Me.m_dcAccountTypeID = New DataColumn("AccountTypeID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcAccountTypeID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAccountTypeID)
            Me.m_dcAddress2 = New DataColumn("Address2", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcAddress2.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAddress2)
            Me.m_dcAssessFinanceCharges = New DataColumn("AssessFinanceCharges", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcAssessFinanceCharges.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAssessFinanceCharges)
            Me.m_dcCompany = New DataColumn("Company", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCompany.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCompany)
            Me.m_dcCountry = New DataColumn("Country", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCountry.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCountry)
            Me.m_dcCustomDate1 = New DataColumn("CustomDate1", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomDate1.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcCustomDate1)
            Me.m_dcCustomDate2 = New DataColumn("CustomDate2", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomDate2.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcCustomDate2)
            Me.m_dcCustomDate3 = New DataColumn("CustomDate3", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomDate3.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcCustomDate3)
            Me.m_dcCustomDate4 = New DataColumn("CustomDate4", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomDate4.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcCustomDate4)
            Me.m_dcCustomDate5 = New DataColumn("CustomDate5", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomDate5.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcCustomDate5)
            Me.m_dcCustomNumber1 = New DataColumn("CustomNumber1", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomNumber1.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomNumber1)
            Me.m_dcCustomNumber2 = New DataColumn("CustomNumber2", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomNumber2.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomNumber2)
            Me.m_dcCustomNumber3 = New DataColumn("CustomNumber3", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomNumber3.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomNumber3)
            Me.m_dcCustomNumber4 = New DataColumn("CustomNumber4", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomNumber4.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomNumber4)
            Me.m_dcCustomNumber5 = New DataColumn("CustomNumber5", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomNumber5.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomNumber5)
            Me.m_dcCustomText1 = New DataColumn("CustomText1", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomText1.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomText1)
            Me.m_dcCustomText2 = New DataColumn("CustomText2", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomText2.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomText2)
            Me.m_dcCustomText3 = New DataColumn("CustomText3", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomText3.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomText3)
            Me.m_dcCustomText4 = New DataColumn("CustomText4", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomText4.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomText4)
            Me.m_dcCustomText5 = New DataColumn("CustomText5", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomText5.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCustomText5)
            Me.m_dcGlobalCustomer = New DataColumn("GlobalCustomer", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcGlobalCustomer.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcGlobalCustomer)
            Me.m_dcHQID = New DataColumn("HQID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcHQID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcHQID)
            Me.m_dcLastStartingDate = New DataColumn("LastStartingDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastStartingDate.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcLastStartingDate)
            Me.m_dcLastClosingDate = New DataColumn("LastClosingDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastClosingDate.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcLastClosingDate)
            Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLastUpdated)
            Me.m_dcLimitPurchase = New DataColumn("LimitPurchase", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcLimitPurchase.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLimitPurchase)
            Me.m_dcLastClosingBalance = New DataColumn("LastClosingBalance", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastClosingBalance.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLastClosingBalance)
            Me.m_dcPrimaryShipToID = New DataColumn("PrimaryShipToID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcPrimaryShipToID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPrimaryShipToID)
            Me.m_dcState = New DataColumn("State", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcState.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcState)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcLayawayCustomer = New DataColumn("LayawayCustomer", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcLayawayCustomer.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLayawayCustomer)
            Me.m_dcEmployee = New DataColumn("Employee", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcEmployee.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcEmployee)
            Me.m_dcFirstName = New DataColumn("FirstName", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcFirstName.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcFirstName)
            Me.m_dcLastName = New DataColumn("LastName", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastName.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLastName)
            Me.m_dcAddress = New DataColumn("Address", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcAddress.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAddress)
            Me.m_dcCity = New DataColumn("City", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCity.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCity)
            Me.m_dcZip = New DataColumn("Zip", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcZip.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcZip)
            Me.m_dcAccountBalance = New DataColumn("AccountBalance", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcAccountBalance.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAccountBalance)
            Me.m_dcCreditLimit = New DataColumn("CreditLimit", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcCreditLimit.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCreditLimit)
            Me.m_dcTotalSales = New DataColumn("TotalSales", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcTotalSales.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTotalSales)
            Me.m_dcAccountOpened = New DataColumn("AccountOpened", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcAccountOpened.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcAccountOpened)
            Me.m_dcLastVisit = New DataColumn("LastVisit", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastVisit.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcLastVisit)
            Me.m_dcTotalVisits = New DataColumn("TotalVisits", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcTotalVisits.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTotalVisits)
            Me.m_dcTotalSavings = New DataColumn("TotalSavings", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcTotalSavings.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTotalSavings)
            Me.m_dcCurrentDiscount = New DataColumn("CurrentDiscount", GetType(System.Single), Nothing, System.Data.MappingType.Element)
            Me.m_dcCurrentDiscount.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCurrentDiscount)
            Me.m_dcPriceLevel = New DataColumn("PriceLevel", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            Me.m_dcPriceLevel.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPriceLevel)
            Me.m_dcTaxExempt = New DataColumn("TaxExempt", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcTaxExempt.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTaxExempt)
            Me.m_dcNotes = New DataColumn("Notes", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcNotes.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcNotes)
            Me.m_dcTitle = New DataColumn("Title", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcTitle.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTitle)
            Me.m_dcEmailAddress = New DataColumn("EmailAddress", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcEmailAddress.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcEmailAddress)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcTaxNumber = New DataColumn("TaxNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcTaxNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTaxNumber)
            Me.m_dcPictureName = New DataColumn("PictureName", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcPictureName.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPictureName)
            Me.m_dcDefaultShippingServiceID = New DataColumn("DefaultShippingServiceID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcDefaultShippingServiceID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDefaultShippingServiceID)
            Me.m_dcPhoneNumber = New DataColumn("PhoneNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcPhoneNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPhoneNumber)
            Me.m_dcFaxNumber = New DataColumn("FaxNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcFaxNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcFaxNumber)
            Me.m_dcCashierID = New DataColumn("CashierID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcCashierID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCashierID)
            Me.m_dcSalesRepID = New DataColumn("SalesRepID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcSalesRepID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSalesRepID)
            Me.m_dcVouchers = New DataColumn("Vouchers", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcVouchers.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcVouchers)
            Me.m_dcValneVikRecordID = New DataColumn("ValneVikRecordID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcValneVikRecordID.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcValneVikRecordID)
        End Sub

        Public Function NewCustomerRow() As clsDrCustomer
            Return CType(Me.NewRow, clsDrCustomer)
        End Function

        ''' <summary>
        ''' Makes every row this table creates, Fill's rows included, a clsDrCustomer.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrCustomer(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrCustomer)
        End Function

        ''' <summary>
        ''' The base handler runs first, then the typed event carries the same row and action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent CustomerRowChanged(Me, New clsDtCustomerRowChangeEventArgs(CType(e.Row, clsDrCustomer), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent CustomerRowChanging(Me, New clsDtCustomerRowChangeEventArgs(CType(e.Row, clsDrCustomer), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent CustomerRowDeleted(Me, New clsDtCustomerRowChangeEventArgs(CType(e.Row, clsDrCustomer), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent CustomerRowDeleting(Me, New clsDtCustomerRowChangeEventArgs(CType(e.Row, clsDrCustomer), e.Action))
        End Sub

        ''' <summary>
        ''' Remove drops the row outright. No deleted row is left behind for change tracking, unlike
        ''' DataRow.Delete.
        ''' </summary>
        Public Sub RemoveCustomerRow(ByVal row As clsDrCustomer)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub CustomerRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtCustomerRowChangeEventArgs)

    End Class

#End Region

#Region " clsDrCustomer constructor and first columns "

    Partial Friend Class clsDrCustomer

        ''' <summary>
        ''' The row caches its table for the column lookups in the properties. NewRowFromBuilder
        ''' ensures the table is always clsDtCustomer.
        ''' </summary>
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtCustomer = CType(Me.Table, clsDtCustomer)
        End Sub

        Public Property AccountNumber() As String
            Get
                Return CType(Me(Me.m_dtCustomer.AccountNumberColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.AccountNumberColumn) = value
            End Set
        End Property

        Public Property AccountTypeID() As Integer
            Get
                Return CType(Me(Me.m_dtCustomer.AccountTypeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.AccountTypeIDColumn) = value
            End Set
        End Property

        Public Property Address2() As String
            Get
                Return CType(Me(Me.m_dtCustomer.Address2Column), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.Address2Column) = value
            End Set
        End Property

        Public Property AssessFinanceCharges() As Boolean
            Get
                Return CType(Me(Me.m_dtCustomer.AssessFinanceChargesColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtCustomer.AssessFinanceChargesColumn) = value
            End Set
        End Property

        Public Property Company() As String
            Get
                Return CType(Me(Me.m_dtCustomer.CompanyColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CompanyColumn) = value
            End Set
        End Property

        Public Property Country() As String
            Get
                Return CType(Me(Me.m_dtCustomer.CountryColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CountryColumn) = value
            End Set
        End Property
    End Class

#End Region

End Class

''' <summary>
''' Holds the single Customer table, so Fill(ds, "Customer") loads typed rows into it.
''' </summary>
Friend Class clsDsCustomer
    Inherits DataSet

    Private dtCustomer As clsDbCustomer.clsDtCustomer

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "Customer"
        Me.dtCustomer = New clsDbCustomer.clsDtCustomer()
        MyBase.Tables.Add(Me.dtCustomer)
    End Sub

End Class