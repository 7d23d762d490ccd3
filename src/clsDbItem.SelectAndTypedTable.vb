' Filters rows of an item table by column equality and provides the strongly typed table that
' holds the results. LookupDataTableFromTable turns each SqlParameter into a DataTable filter term
' named after the parameter minus its '@'. It joins the terms with AND, runs them through
' DataTable.Select on the given table and imports every match into a new clsDtItem. clsDtItem
' keeps one DataColumn reference per column behind read-only ...Column properties, gives indexed
' and counted access to its rows, and builds rows from typed values in a fixed column order. Its
' constructors, Clone and CreateInstance work together so that tables the DataTable base class
' creates are also clsDtItem instances, with InitVars run on copies and deserialized tables.
Imports System.Data.SqlClient

Friend NotInheritable Partial Class clsDbItem

#Region "    Methds: Datatable Looup "

    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtItem, ByVal ParamArray aspParams() As SqlParameter) As clsDtItem
        Dim sparam As SqlParameter
        Dim oRow As clsDrItem
        Dim adrRows() As clsDrItem
        ' Holds one "Column = literal" term per parameter, in parameter order; duplicates are not
        ' merged, so two parameters naming the same column both become terms and both must hold.
        Dim Selection As New List(Of String)
        Dim dtReturn As clsDtItem

        Try

            ' Uses the public constructor, so the result is always named "Item" and has whatever
            ' schema InitClass sets up, independent of dtTable's own name.
            dtReturn = New clsDtItem

            ' Parameters are checked and converted in turn; the first one that fails stops the
            ' loop, so a partial filter is never run against dtTable.
            For Each sparam In aspParams

                ' The '@' is required because the column name is taken as everything after the
                ' first character; a parameter named "Price" would otherwise lose its first letter
                ' and filter on "rice".
                If Not sparam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & sparam.ParameterName)
                End If
                ' String is tested first so text that merely looks numeric, such as "007", stays a
                ' quoted literal instead of reaching IsNumeric and being written bare as 007.
                ' Embedded single quotes are doubled, the escape DataTable expressions use inside
                ' quoted strings.
                If TypeOf sparam.Value Is String Then
                    Selection.Add(sparam.ParameterName.Substring(1) & " = '" & CStr(sparam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf sparam.Value Is Boolean Then
                    ' Booleans become a quoted 'True' or 'False', the text CStr produces, and are
                    ' tested before the numeric branch so they always take this quoted form.
                    Selection.Add(sparam.ParameterName.Substring(1) & " = '" & CStr(CBool(sparam.Value)) & "'")
                ElseIf TypeOf sparam.Value Is Date Then
                    ' The date is formatted with the invariant culture and wrapped in #
                    ' delimiters, the date-literal form DataTable expressions accept; the
                    ' invariant format keeps the month and day order fixed whatever culture the
                    ' current thread uses.
                    Selection.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, sparam.ParameterName.Substring(1) & " = #{0}#", sparam.Value))
                ElseIf IsNumeric(sparam.Value) Then
                    ' Numbers are written bare using the invariant NumberFormat, so 12.5 appears
                    ' as 12.5 even where the current culture would write 12,5, which the
                    ' expression parser could not read as one number.
                    Selection.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, sparam.ParameterName.Substring(1) & " = {0}", sparam.Value))
                Else
                    ' Any other type, including DBNull.Value, ends the lookup with this message. A
                    ' parameter whose Value is Nothing matches no branch either and fails on
                    ' GetType, and the outer Catch wraps that error too.
                    Throw New ApplicationException("Cannot select by data type '" & sparam.Value.GetType.ToString & "' on field [" & sparam.ParameterName.Substring(1) & "]")
                End If
            Next
            ' Terms are joined with AND, so a row is returned only when it satisfies every
            ' parameter. A column name that dtTable does not have makes Select throw, and the
            ' Catch below wraps that error.
            adrRows = dtTable.Select(String.Join(" AND ", Selection.ToArray()))
            ' Zero matches leave dtReturn as an empty table rather than Nothing.
            If Not adrRows Is Nothing Then
                For Each oRow In adrRows
                    ' ImportRow copies each match into dtReturn together with its values and row
                    ' state and leaves dtTable untouched; the returned rows are copies, so edits
                    ' to them do not reach dtTable.
                    dtReturn.ImportRow(oRow)
                Next
            End If

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Rethrown as-is so a thread abort passes through without being wrapped by the general
            ' handler below.
            Throw
        Catch ex As Exception
            ' The inner exception keeps the original error and its stack. The message always names
            ' the "Item" table, whatever dtTable is actually called.
            Throw New ApplicationException("clsDbItem.LookupDataTableFromTable: Error filtering data in table ""Item"": " & ex.Message, ex)
        End Try

        ' Reached only when no exception escaped, so callers always receive a non-Nothing table.
        Return dtReturn

    End Function

#End Region 'Methods


#Region "    Table: Item "

    Partial Friend Class clsDtItem
        Inherits TypedTableBase(Of clsDrItem)

        ''' <summary>
        ''' Each m_dc field backs the ...Column property of the same name, which hands it out
        ''' unchanged. These references must point at this instance's own DataColumn objects, or the
        ''' typed properties would report columns of a different table.
        ''' </summary>
        Private m_dcBinLocation As DataColumn
        Private m_dcBuydownPrice As DataColumn
        Private m_dcBuydownQuantity As DataColumn
        Private m_dcCommissionAmount As DataColumn
        Private m_dcCommissionMaximum As DataColumn
        Private m_dcCommissionMode As DataColumn
        Private m_dcCommissionPercentProfit As DataColumn
        Private m_dcCommissionPercentSale As DataColumn
        Private m_dcDescription As DataColumn
        Private m_dcFoodStampable As DataColumn
        Private m_dcHQID As DataColumn
        Private m_dcItemNotDiscountable As DataColumn
        Private m_dcLastReceived As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcNotes As DataColumn
        Private m_dcQuantityCommitted As DataColumn
        Private m_dcSerialNumberCount As DataColumn
        Private m_dcTareWeightPercent As DataColumn
        Private m_dcID As DataColumn
        Private m_dcItemLookupCode As DataColumn
        Private m_dcDepartmentID As DataColumn
        Private m_dcCategoryID As DataColumn
        Private m_dcMessageID As DataColumn
        Private m_dcPrice As DataColumn
        Private m_dcPriceA As DataColumn
        Private m_dcPriceB As DataColumn
        Private m_dcPriceC As DataColumn
        Private m_dcSalePrice As DataColumn
        Private m_dcSaleStartDate As DataColumn
        Private m_dcSaleEndDate As DataColumn
        Private m_dcQuantityDiscountID As DataColumn
        Private m_dcTaxID As DataColumn
        Private m_dcItemType As DataColumn
        Private m_dcCost As DataColumn
        Private m_dcQuantity As DataColumn
        Private m_dcReorderPoint As DataColumn
        Private m_dcRestockLevel As DataColumn
        Private m_dcTareWeight As DataColumn
        Private m_dcSupplierID As DataColumn
        Private m_dcTagAlongItem As DataColumn
        Private m_dcTagAlongQuantity As DataColumn
        Private m_dcParentItem As DataColumn
        Private m_dcParentQuantity As DataColumn
        Private m_dcBarcodeFormat As DataColumn
        Private m_dcPriceLowerBound As DataColumn
        Private m_dcPriceUpperBound As DataColumn
        Private m_dcPictureName As DataColumn
        Private m_dcLastSold As DataColumn
        Private m_dcExtendedDescription As DataColumn
        Private m_dcSubDescription1 As DataColumn
        Private m_dcSubDescription2 As DataColumn
        Private m_dcSubDescription3 As DataColumn
        Private m_dcUnitOfMeasure As DataColumn
        Private m_dcSubCategoryID As DataColumn
        Private m_dcQuantityEntryNotAllowed As DataColumn
        Private m_dcPriceMustBeEntered As DataColumn
        Private m_dcBlockSalesReason As DataColumn
        Private m_dcBlockSalesAfterDate As DataColumn
        Private m_dcWeight As DataColumn
        Private m_dcTaxable As DataColumn
        ''' <summary>
        ''' The parameterised AddItemRow takes no argument for this column and passes Nothing in its
        ''' position.
        ''' </summary>
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcBlockSalesBeforeDate As DataColumn
        Private m_dcLastCost As DataColumn
        Private m_dcReplacementCost As DataColumn
        Private m_dcWebItem As DataColumn
        Private m_dcBlockSalesType As DataColumn
        Private m_dcBlockSalesScheduleID As DataColumn
        Private m_dcSaleType As DataColumn
        Private m_dcSaleScheduleID As DataColumn
        Private m_dcConsignment As DataColumn
        Private m_dcInactive As DataColumn
        Private m_dcLastCounted As DataColumn
        Private m_dcDoNotOrder As DataColumn
        Private m_dcMSRP As DataColumn
        Private m_dcDateCreated As DataColumn
        Private m_dcContent As DataColumn
        Private m_dcUsuallyShip As DataColumn
        Private m_dcNumberFormat As DataColumn
        Private m_dcItemCannotBeRet As DataColumn
        Private m_dcItemCannotBeSold As DataColumn
        Private m_dcIsAutogenerated As DataColumn
        Private m_dcIsGlobalvoucher As DataColumn
        Private m_dcDeleteZeroBalanceEntry As DataColumn
        Private m_dcTenderID As DataColumn

        ''' <summary>
        ''' Builds an empty table named "Item". BeginInit and EndInit bracket InitClass, so the
        ''' table is in its initialization phase while InitClass runs, and EndInit completes any
        ''' work deferred during that phase.
        ''' </summary>
        Public Sub New()
            MyBase.new()
            Me.TableName = "Item"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from an existing table; it copies no columns or rows
        ''' and does not run InitClass. table must belong to a DataSet, because table.DataSet is
        ''' dereferenced below with no Nothing check.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            ' CaseSensitive, Locale and Namespace are copied only when table differs from its
            ' DataSet, so a setting table merely inherits is left to be inherited here as well.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared through ToString, that is by culture name, so two separate
            ' CultureInfo objects for the same culture count as equal and nothing is copied.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            ' Prefix and MinimumCapacity are copied unconditionally, whether or not they match the
            ' DataSet's values.
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity

        End Sub

        ''' <summary>
        ''' Used by runtime serialization: the base constructor restores the table from info, then
        ''' InitVars runs on the restored table, the same call Clone makes on its copy.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub


        ''' <summary>
        ''' Each ...Column property returns its field directly, with no lookup by name, so it yields
        ''' exactly the reference the field currently holds.
        ''' </summary>
        Public ReadOnly Property BinLocationColumn() As DataColumn
            Get
                Return Me.m_dcBinLocation
            End Get
        End Property


        Public ReadOnly Property BuydownPriceColumn() As DataColumn
            Get
                Return Me.m_dcBuydownPrice
            End Get
        End Property


        Public ReadOnly Property BuydownQuantityColumn() As DataColumn
            Get
                Return Me.m_dcBuydownQuantity
            End Get
        End Property


        Public ReadOnly Property CommissionAmountColumn() As DataColumn
            Get
                Return Me.m_dcCommissionAmount
            End Get
        End Property


        Public ReadOnly Property CommissionMaximumColumn() As DataColumn
            Get
                Return Me.m_dcCommissionMaximum
            End Get
        End Property


        Public ReadOnly Property CommissionModeColumn() As DataColumn
            Get
                Return Me.m_dcCommissionMode
            End Get
        End Property


        Public ReadOnly Property CommissionPercentProfitColumn() As DataColumn
            Get
                Return Me.m_dcCommissionPercentProfit
            End Get
        End Property


        Public ReadOnly Property CommissionPercentSaleColumn() As DataColumn
            Get
                Return Me.m_dcCommissionPercentSale
            End Get
        End Property


        Public ReadOnly Property DescriptionColumn() As DataColumn
            Get
                Return Me.m_dcDescription
            End Get
        End Property


        Public ReadOnly Property FoodStampableColumn() As DataColumn
            Get
                Return Me.m_dcFoodStampable
            End Get
        End Property


        Public ReadOnly Property HQIDColumn() As DataColumn
            Get
                Return Me.m_dcHQID
            End Get
        End Property


        Public ReadOnly Property ItemNotDiscountableColumn() As DataColumn
            Get
                Return Me.m_dcItemNotDiscountable
            End Get
        End Property


        Public ReadOnly Property LastReceivedColumn() As DataColumn
            Get
                Return Me.m_dcLastReceived
            End Get
        End Property


        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property


        Public ReadOnly Property NotesColumn() As DataColumn
            Get
                Return Me.m_dcNotes
            End Get
        End Property


        Public ReadOnly Property QuantityCommittedColumn() As DataColumn
            Get
                Return Me.m_dcQuantityCommitted
            End Get
        End Property


        Public ReadOnly Property SerialNumberCountColumn() As DataColumn
            Get
                Return Me.m_dcSerialNumberCount
            End Get
        End Property


        Public ReadOnly Property TareWeightPercentColumn() As DataColumn
            Get
                Return Me.m_dcTareWeightPercent
            End Get
        End Property


        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property


        Public ReadOnly Property ItemLookupCodeColumn() As DataColumn
            Get
                Return Me.m_dcItemLookupCode
            End Get
        End Property


        Public ReadOnly Property DepartmentIDColumn() As DataColumn
            Get
                Return Me.m_dcDepartmentID
            End Get
        End Property


        Public ReadOnly Property CategoryIDColumn() As DataColumn
            Get
                Return Me.m_dcCategoryID
            End Get
        End Property


        Public ReadOnly Property MessageIDColumn() As DataColumn
            Get
                Return Me.m_dcMessageID
            End Get
        End Property


        Public ReadOnly Property PriceColumn() As DataColumn
            Get
                Return Me.m_dcPrice
            End Get
        End Property


        Public ReadOnly Property PriceAColumn() As DataColumn
            Get
                Return Me.m_dcPriceA
            End Get
        End Property


        Public ReadOnly Property PriceBColumn() As DataColumn
            Get
                Return Me.m_dcPriceB
            End Get
        End Property


        Public ReadOnly Property PriceCColumn() As DataColumn
            Get
                Return Me.m_dcPriceC
            End Get
        End Property


        Public ReadOnly Property SalePriceColumn() As DataColumn
            Get
                Return Me.m_dcSalePrice
            End Get
        End Property


        Public ReadOnly Property SaleStartDateColumn() As DataColumn
            Get
                Return Me.m_dcSaleStartDate
            End Get
        End Property


        Public ReadOnly Property SaleEndDateColumn() As DataColumn
            Get
                Return Me.m_dcSaleEndDate
            End Get
        End Property


        Public ReadOnly Property QuantityDiscountIDColumn() As DataColumn
            Get
                Return Me.m_dcQuantityDiscountID
            End Get
        End Property


        Public ReadOnly Property TaxIDColumn() As DataColumn
            Get
                Return Me.m_dcTaxID
            End Get
        End Property


        Public ReadOnly Property ItemTypeColumn() As DataColumn
            Get
                Return Me.m_dcItemType
            End Get
        End Property


        Public ReadOnly Property CostColumn() As DataColumn
            Get
                Return Me.m_dcCost
            End Get
        End Property


        Public ReadOnly Property QuantityColumn() As DataColumn
            Get
                Return Me.m_dcQuantity
            End Get
        End Property


        Public ReadOnly Property ReorderPointColumn() As DataColumn
            Get
                Return Me.m_dcReorderPoint
            End Get
        End Property


        Public ReadOnly Property RestockLevelColumn() As DataColumn
            Get
                Return Me.m_dcRestockLevel
            End Get
        End Property


        Public ReadOnly Property TareWeightColumn() As DataColumn
            Get
                Return Me.m_dcTareWeight
            End Get
        End Property


        Public ReadOnly Property SupplierIDColumn() As DataColumn
            Get
                Return Me.m_dcSupplierID
            End Get
        End Property


        Public ReadOnly Property TagAlongItemColumn() As DataColumn
            Get
                Return Me.m_dcTagAlongItem
            End Get
        End Property


        Public ReadOnly Property TagAlongQuantityColumn() As DataColumn
            Get
                Return Me.m_dcTagAlongQuantity
            End Get
        End Property


        Public ReadOnly Property ParentItemColumn() As DataColumn
            Get
                Return Me.m_dcParentItem
            End Get
        End Property


        Public ReadOnly Property ParentQuantityColumn() As DataColumn
            Get
                Return Me.m_dcParentQuantity
            End Get
        End Property


        Public ReadOnly Property BarcodeFormatColumn() As DataColumn
            Get
                Return Me.m_dcBarcodeFormat
            End Get
        End Property


        Public ReadOnly Property PriceLowerBoundColumn() As DataColumn
            Get
                Return Me.m_dcPriceLowerBound
            End Get
        End Property


        Public ReadOnly Property PriceUpperBoundColumn() As DataColumn
            Get
                Return Me.m_dcPriceUpperBound
            End Get
        End Property


        Public ReadOnly Property PictureNameColumn() As DataColumn
            Get
                Return Me.m_dcPictureName
            End Get
        End Property


        Public ReadOnly Property LastSoldColumn() As DataColumn
            Get
                Return Me.m_dcLastSold
            End Get
        End Property


        Public ReadOnly Property ExtendedDescriptionColumn() As DataColumn
            Get
                Return Me.m_dcExtendedDescription
            End Get
        End Property


        Public ReadOnly Property SubDescription1Column() As DataColumn
            Get
                Return Me.m_dcSubDescription1
            End Get
        End Property


        Public ReadOnly Property SubDescription2Column() As DataColumn
            Get
                Return Me.m_dcSubDescription2
            End Get
        End Property


        Public ReadOnly Property SubDescription3Column() As DataColumn
            Get
                Return Me.m_dcSubDescription3
            End Get
        End Property


        Public ReadOnly Property UnitOfMeasureColumn() As DataColumn
            Get
                Return Me.m_dcUnitOfMeasure
            End Get
        End Property


        Public ReadOnly Property SubCategoryIDColumn() As DataColumn
            Get
                Return Me.m_dcSubCategoryID
            End Get
        End Property


        Public ReadOnly Property QuantityEntryNotAllowedColumn() As DataColumn
            Get
                Return Me.m_dcQuantityEntryNotAllowed
            End Get
        End Property


        Public ReadOnly Property PriceMustBeEnteredColumn() As DataColumn
            Get
                Return Me.m_dcPriceMustBeEntered
            End Get
        End Property


        Public ReadOnly Property BlockSalesReasonColumn() As DataColumn
            Get
                Return Me.m_dcBlockSalesReason
            End Get
        End Property


        Public ReadOnly Property BlockSalesAfterDateColumn() As DataColumn
            Get
                Return Me.m_dcBlockSalesAfterDate
            End Get
        End Property


        Public ReadOnly Property WeightColumn() As DataColumn
            Get
                Return Me.m_dcWeight
            End Get
        End Property


        Public ReadOnly Property TaxableColumn() As DataColumn
            Get
                Return Me.m_dcTaxable
            End Get
        End Property


        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property


        Public ReadOnly Property BlockSalesBeforeDateColumn() As DataColumn
            Get
                Return Me.m_dcBlockSalesBeforeDate
            End Get
        End Property


        Public ReadOnly Property LastCostColumn() As DataColumn
            Get
                Return Me.m_dcLastCost
            End Get
        End Property


        Public ReadOnly Property ReplacementCostColumn() As DataColumn
            Get
                Return Me.m_dcReplacementCost
            End Get
        End Property


        Public ReadOnly Property WebItemColumn() As DataColumn
            Get
                Return Me.m_dcWebItem
            End Get
        End Property


        Public ReadOnly Property BlockSalesTypeColumn() As DataColumn
            Get
                Return Me.m_dcBlockSalesType
            End Get
        End Property


        Public ReadOnly Property BlockSalesScheduleIDColumn() As DataColumn
            Get
                Return Me.m_dcBlockSalesScheduleID
            End Get
        End Property


        Public ReadOnly Property SaleTypeColumn() As DataColumn
            Get
                Return Me.m_dcSaleType
            End Get
        End Property


        Public ReadOnly Property SaleScheduleIDColumn() As DataColumn
            Get
                Return Me.m_dcSaleScheduleID
            End Get
        End Property


        Public ReadOnly Property ConsignmentColumn() As DataColumn
            Get
                Return Me.m_dcConsignment
            End Get
        End Property


        Public ReadOnly Property InactiveColumn() As DataColumn
            Get
                Return Me.m_dcInactive
            End Get
        End Property


        Public ReadOnly Property LastCountedColumn() As DataColumn
            Get
                Return Me.m_dcLastCounted
            End Get
        End Property


        Public ReadOnly Property DoNotOrderColumn() As DataColumn
            Get
                Return Me.m_dcDoNotOrder
            End Get
        End Property


        Public ReadOnly Property MSRPColumn() As DataColumn
            Get
                Return Me.m_dcMSRP
            End Get
        End Property


        Public ReadOnly Property DateCreatedColumn() As DataColumn
            Get
                Return Me.m_dcDateCreated
            End Get
        End Property


        Public ReadOnly Property ContentColumn() As DataColumn
            Get
                Return Me.m_dcContent
            End Get
        End Property


        Public ReadOnly Property UsuallyShipColumn() As DataColumn
            Get
                Return Me.m_dcUsuallyShip
            End Get
        End Property


        Public ReadOnly Property NumberFormatColumn() As DataColumn
            Get
                Return Me.m_dcNumberFormat
            End Get
        End Property


        Public ReadOnly Property ItemCannotBeRetColumn() As DataColumn
            Get
                Return Me.m_dcItemCannotBeRet
            End Get
        End Property


        Public ReadOnly Property ItemCannotBeSoldColumn() As DataColumn
            Get
                Return Me.m_dcItemCannotBeSold
            End Get
        End Property


        Public ReadOnly Property IsAutogeneratedColumn() As DataColumn
            Get
                Return Me.m_dcIsAutogenerated
            End Get
        End Property


        Public ReadOnly Property IsGlobalvoucherColumn() As DataColumn
            Get
                Return Me.m_dcIsGlobalvoucher
            End Get
        End Property


        Public ReadOnly Property DeleteZeroBalanceEntryColumn() As DataColumn
            Get
                Return Me.m_dcDeleteZeroBalanceEntry
            End Get
        End Property


        Public ReadOnly Property TenderIDColumn() As DataColumn
            Get
                Return Me.m_dcTenderID
            End Get
        End Property

        ''' <summary>
        ''' Returns the live row count from Rows, so it changes as rows are added or removed, and
        ''' deleted rows still count until they are removed.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Indexes rows in Rows order. An index outside 0 to Count - 1 makes the Rows indexer
        ''' throw, and a row that is not a clsDrItem makes CType throw InvalidCastException.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrItem
            Get
                Return CType(Me.Rows(index), clsDrItem)
            End Get
        End Property

        Public Event ItemRowChanging As ItemRowChangeEventHandler
        Public Event ItemRowChanged As ItemRowChangeEventHandler
        Public Event ItemRowDeleting As ItemRowChangeEventHandler
        Public Event ItemRowDeleted As ItemRowChangeEventHandler

        ''' <summary>
        ''' Adds a row that has already been built; Rows.Add throws if the row already belongs to a
        ''' table, including this one.
        ''' </summary>
        Public Overloads Sub AddItemRow(ByVal row As clsDrItem)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Builds and adds a complete row in one call. Values are positional, one per column, and
        ''' the new row is returned so the caller can keep working with it after it has been added.
        ''' </summary>
        Public Overloads Function AddItemRow(
          ByVal BinLocation As String,
          ByVal BuydownPrice As Decimal,
          ByVal BuydownQuantity As Double,
          ByVal CommissionAmount As Decimal,
          ByVal CommissionMaximum As Decimal,
          ByVal CommissionMode As Int32,
          ByVal CommissionPercentProfit As Single,
          ByVal CommissionPercentSale As Single,
          ByVal Description As String,
          ByVal FoodStampable As Boolean,
          ByVal HQID As Int32,
          ByVal ItemNotDiscountable As Boolean,
          ByVal LastReceived As Date,
          ByVal LastUpdated As Date,
          ByVal Notes As String,
          ByVal QuantityCommitted As Double,
          ByVal SerialNumberCount As Int32,
          ByVal TareWeightPercent As Double,
          ByVal ID As Int32,
          ByVal ItemLookupCode As String,
          ByVal DepartmentID As Int32,
          ByVal CategoryID As Int32,
          ByVal MessageID As Int32,
          ByVal Price As Decimal,
          ByVal PriceA As Decimal,
          ByVal PriceB As Decimal,
          ByVal PriceC As Decimal,
          ByVal SalePrice As Decimal,
          ByVal SaleStartDate As Date,
          ByVal SaleEndDate As Date,
          ByVal QuantityDiscountID As Int32,
          ByVal TaxID As Int32,
          ByVal ItemType As Int16,
          ByVal Cost As Decimal,
          ByVal Quantity As Double,
          ByVal ReorderPoint As Double,
          ByVal RestockLevel As Double,
          ByVal TareWeight As Double,
          ByVal SupplierID As Int32,
          ByVal TagAlongItem As Int32,
          ByVal TagAlongQuantity As Double,
          ByVal ParentItem As Int32,
          ByVal ParentQuantity As Double,
          ByVal BarcodeFormat As Int16,
          ByVal PriceLowerBound As Decimal,
          ByVal PriceUpperBound As Decimal,
          ByVal PictureName As String,
          ByVal LastSold As Date,
          ByVal ExtendedDescription As String,
          ByVal SubDescription1 As String,
          ByVal SubDescription2 As String,
          ByVal SubDescription3 As String,
          ByVal UnitOfMeasure As String,
          ByVal SubCategoryID As Int32,
          ByVal QuantityEntryNotAllowed As Boolean,
          ByVal PriceMustBeEntered As Boolean,
          ByVal BlockSalesReason As String,
          ByVal BlockSalesAfterDate As Date,
          ByVal Weight As Double,
          ByVal Taxable As Boolean,
          ByVal BlockSalesBeforeDate As Date,
          ByVal LastCost As Decimal,
          ByVal ReplacementCost As Decimal,
          ByVal WebItem As Boolean,
          ByVal BlockSalesType As Int32,
          ByVal BlockSalesScheduleID As Int32,
          ByVal SaleType As Int32,
          ByVal SaleScheduleID As Int32,
          ByVal Consignment As Boolean,
          ByVal Inactive As Boolean,
          ByVal LastCounted As Date,
          ByVal DoNotOrder As Boolean,
          ByVal MSRP As Decimal,
          ByVal DateCreated As Date,
          ByVal Content As String,
          ByVal UsuallyShip As String,
          ByVal NumberFormat As String,
          ByVal ItemCannotBeRet As Boolean,
          ByVal ItemCannotBeSold As Boolean,
          ByVal IsAutogenerated As Boolean,
          ByVal IsGlobalvoucher As Boolean,
          ByVal DeleteZeroBalanceEntry As Boolean,
          ByVal TenderID As Int32) As clsDrItem
            ' NewRow gives a detached row with this table's schema and column defaults; the CType
            ' relies on this table producing clsDrItem rows.
            Dim rowclsDrItem As clsDrItem = CType(Me.NewRow, clsDrItem)
            ' The array must follow the table's column order exactly, because ItemArray assigns by
            ' position: swapping two values of the same type, such as PriceA and PriceB, would put
            ' each in the other's column with no error. The Nothing in the DBTimeStamp position
            ' tells ItemArray that no value is given, so that column keeps what NewRow put there.
            Dim columnValuesArray() As Object = New Object() {BinLocation, BuydownPrice, BuydownQuantity, CommissionAmount, CommissionMaximum, CommissionMode, CommissionPercentProfit, CommissionPercentSale, Description, FoodStampable, HQID, ItemNotDiscountable, LastReceived, LastUpdated, Notes, QuantityCommitted, SerialNumberCount, TareWeightPercent, ID, ItemLookupCode, DepartmentID, CategoryID, MessageID, Price, PriceA, PriceB, PriceC, SalePrice, SaleStartDate, SaleEndDate, QuantityDiscountID, TaxID, ItemType, Cost, Quantity, ReorderPoint, RestockLevel, TareWeight, SupplierID, TagAlongItem, TagAlongQuantity, ParentItem, ParentQuantity, BarcodeFormat, PriceLowerBound, PriceUpperBound, PictureName, LastSold, ExtendedDescription, SubDescription1, SubDescription2, SubDescription3, UnitOfMeasure, SubCategoryID, QuantityEntryNotAllowed, PriceMustBeEntered, BlockSalesReason, BlockSalesAfterDate, Weight, Taxable, Nothing, BlockSalesBeforeDate, LastCost, ReplacementCost, WebItem, BlockSalesType, BlockSalesScheduleID, SaleType, SaleScheduleID, Consignment, Inactive, LastCounted, DoNotOrder, MSRP, DateCreated, Content, UsuallyShip, NumberFormat, ItemCannotBeRet, ItemCannotBeSold, IsAutogenerated, IsGlobalvoucher, DeleteZeroBalanceEntry, TenderID}
            ' A value that cannot be converted to its column's type throws here, before the row is
            ' added, so the table itself is left unchanged.
            rowclsDrItem.ItemArray = columnValuesArray
            ' Any constraint checks on the table happen here; if one fails the row is not added
            ' and the exception reaches the caller.
            Me.Rows.Add(rowclsDrItem)
            Return rowclsDrItem
        End Function

        ''' <summary>
        ''' The base Clone copies the schema, but not the rows, into a new instance obtained from
        ''' CreateInstance, which is why the cast to clsDtItem succeeds. InitVars is then run on the
        ''' copy, as the serialization constructor does.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtItem = CType(MyBase.Clone, clsDtItem)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Returns a fresh clsDtItem through the public constructor, so base DataTable operations
        ''' that build new tables through CreateInstance, such as Clone and Copy, produce this type
        ''' rather than a plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtItem()
        End Function

    End Class

#End Region


End Class
