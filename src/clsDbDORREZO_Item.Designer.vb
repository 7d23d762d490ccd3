Partial Friend NotInheritable Class clsDbDORREZO_Item

    Partial Friend Class clsDtDORREZO_Item
        Inherits System.Data.TypedTableBase(Of clsDrDORREZO_Item)

        Public ReadOnly Property PriceCColumn() As DataColumn
            Get
                Return Me.m_dcPriceC
            End Get
        End Property

        Public ReadOnly Property CostColumn() As DataColumn
            Get
                Return Me.m_dcCost
            End Get
        End Property

        Public ReadOnly Property ReplacementCostColumn() As DataColumn
            Get
                Return Me.m_dcReplacementCost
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

        Public ReadOnly Property SupplierIDColumn() As DataColumn
            Get
                Return Me.m_dcSupplierID
            End Get
        End Property

        Public ReadOnly Property SupplierCostColumn() As DataColumn
            Get
                Return Me.m_dcSupplierCost
            End Get
        End Property

        Public ReadOnly Property ReorderNumberColumn() As DataColumn
            Get
                Return Me.m_dcReorderNumber
            End Get
        End Property

        Public ReadOnly Property MasterPackQuantityColumn() As DataColumn
            Get
                Return Me.m_dcMasterPackQuantity
            End Get
        End Property

        Public ReadOnly Property BarcodeFormatColumn() As DataColumn
            Get
                Return Me.m_dcBarcodeFormat
            End Get
        End Property

        Public ReadOnly Property PictureNameColumn() As DataColumn
            Get
                Return Me.m_dcPictureName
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

        Public ReadOnly Property ItemClassIDColumn() As DataColumn
            Get
                Return Me.m_dcItemClassID
            End Get
        End Property

        Public ReadOnly Property ItemClassDetail1Column() As DataColumn
            Get
                Return Me.m_dcItemClassDetail1
            End Get
        End Property

        Public ReadOnly Property ItemClassDetail2Column() As DataColumn
            Get
                Return Me.m_dcItemClassDetail2
            End Get
        End Property

        Public ReadOnly Property ItemClassDetail3Column() As DataColumn
            Get
                Return Me.m_dcItemClassDetail3
            End Get
        End Property

        Public ReadOnly Property AttributeIDColumn() As DataColumn
            Get
                Return Me.m_dcAttributeID
            End Get
        End Property

        Public ReadOnly Property Attribute0Column() As DataColumn
            Get
                Return Me.m_dcAttribute0
            End Get
        End Property

        Public ReadOnly Property Attribute1Column() As DataColumn
            Get
                Return Me.m_dcAttribute1
            End Get
        End Property

        Public ReadOnly Property Attribute2Column() As DataColumn
            Get
                Return Me.m_dcAttribute2
            End Get
        End Property

        Public ReadOnly Property Attribute3Column() As DataColumn
            Get
                Return Me.m_dcAttribute3
            End Get
        End Property

        Public ReadOnly Property UserFieldIDColumn() As DataColumn
            Get
                Return Me.m_dcUserFieldID
            End Get
        End Property

        Public ReadOnly Property UserField1Column() As DataColumn
            Get
                Return Me.m_dcUserField1
            End Get
        End Property

        Public ReadOnly Property UserField2Column() As DataColumn
            Get
                Return Me.m_dcUserField2
            End Get
        End Property

        Public ReadOnly Property UserField3Column() As DataColumn
            Get
                Return Me.m_dcUserField3
            End Get
        End Property

        Public ReadOnly Property UserField4Column() As DataColumn
            Get
                Return Me.m_dcUserField4
            End Get
        End Property

        Public ReadOnly Property UserField5Column() As DataColumn
            Get
                Return Me.m_dcUserField5
            End Get
        End Property

        Public ReadOnly Property IncludeColumn() As DataColumn
            Get
                Return Me.m_dcInclude
            End Get
        End Property

        Public ReadOnly Property ExistedColumn() As DataColumn
            Get
                Return Me.m_dcExisted
            End Get
        End Property

        Public ReadOnly Property SequenceNoColumn() As DataColumn
            Get
                Return Me.m_dcSequenceNo
            End Get
        End Property

        Public ReadOnly Property AliasColumn() As DataColumn
            Get
                Return Me.m_dcAlias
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

        Public ReadOnly Property InactiveColumn() As DataColumn
            Get
                Return Me.m_dcInactive
            End Get
        End Property

        Public ReadOnly Property TaxRateColumn() As DataColumn
            Get
                Return Me.m_dcTaxRate
            End Get
        End Property

        Public ReadOnly Property ItemNotDiscountableColumn() As DataColumn
            Get
                Return Me.m_dcItemNotDiscountable
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrDORREZO_Item
            Get
                Return CType(Me.Rows(index), clsDrDORREZO_Item)
            End Get
        End Property

        Public Event DORREZO_ItemRowChanging As DORREZO_ItemRowChangeEventHandler

        Public Event DORREZO_ItemRowChanged As DORREZO_ItemRowChangeEventHandler

        Public Event DORREZO_ItemRowDeleting As DORREZO_ItemRowChangeEventHandler

        Public Event DORREZO_ItemRowDeleted As DORREZO_ItemRowChangeEventHandler

        Public Overloads Sub AddDORREZO_ItemRow(ByVal row As clsDrDORREZO_Item)
            Me.Rows.Add(row)
        End Sub

        Public Overloads Function AddDORREZO_ItemRow(ByVal ID As Integer, ByVal ItemLookupCode As String, ByVal Description As String, ByVal DepartmentID As Integer, ByVal CategoryID As Integer, ByVal SubDescription1 As String, ByVal SubDescription2 As String, ByVal SubDescription3 As String, ByVal Weight As Double, ByVal BinLocation As String, ByVal ExtendedDescription As String, ByVal Notes As String, ByVal Price As Decimal, ByVal PriceA As Decimal, ByVal PriceB As Decimal, ByVal PriceC As Decimal, ByVal Cost As Decimal, ByVal ReplacementCost As Decimal, ByVal TaxID As Integer, ByVal ItemType As Short, ByVal SupplierID As Integer, ByVal SupplierCost As Decimal, ByVal ReorderNumber As String, ByVal MasterPackQuantity As Integer, ByVal BarcodeFormat As Short, ByVal PictureName As String, ByVal TagAlongItem As Integer, ByVal TagAlongQuantity As Double, ByVal ParentItem As Integer, ByVal ParentQuantity As Double, ByVal ItemClassID As Integer, ByVal ItemClassDetail1 As String, ByVal ItemClassDetail2 As String, ByVal ItemClassDetail3 As String, ByVal AttributeID As Integer, ByVal Attribute0 As String, ByVal Attribute1 As String, ByVal Attribute2 As String, ByVal Attribute3 As String, ByVal UserFieldID As Integer, ByVal UserField1 As String, ByVal UserField2 As String, ByVal UserField3 As String, ByVal UserField4 As String, ByVal UserField5 As String, ByVal Include As Boolean, ByVal Existed As Integer, ByVal SequenceNo As Integer, ByVal [Alias] As String, ByVal ReorderPoint As Double, ByVal RestockLevel As Double, ByVal Inactive As Boolean, ByVal TaxRate As Double, ByVal ItemNotDiscountable As Boolean) As clsDrDORREZO_Item
            Dim rowclsDrDORREZO_Item As clsDrDORREZO_Item = CType(Me.NewRow, clsDrDORREZO_Item)
            Dim columnValuesArray() As Object = New Object() {ID, ItemLookupCode, Description, DepartmentID, CategoryID, SubDescription1, SubDescription2, SubDescription3, Weight, BinLocation, ExtendedDescription, Notes, Price, PriceA, PriceB, PriceC, Cost, ReplacementCost, TaxID, ItemType, SupplierID, SupplierCost, ReorderNumber, MasterPackQuantity, BarcodeFormat, PictureName, TagAlongItem, TagAlongQuantity, ParentItem, ParentQuantity, ItemClassID, ItemClassDetail1, ItemClassDetail2, ItemClassDetail3, AttributeID, Attribute0, Attribute1, Attribute2, Attribute3, UserFieldID, UserField1, UserField2, UserField3, UserField4, UserField5, Include, Existed, SequenceNo, [Alias], ReorderPoint, RestockLevel, Inactive, TaxRate, ItemNotDiscountable}
            rowclsDrDORREZO_Item.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrDORREZO_Item)
            Return rowclsDrDORREZO_Item
        End Function

        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtDORREZO_Item = CType(MyBase.Clone, clsDtDORREZO_Item)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtDORREZO_Item
        End Function

        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcItemLookupCode = MyBase.Columns("ItemLookupCode")
            Me.m_dcDescription = MyBase.Columns("Description")
            Me.m_dcDepartmentID = MyBase.Columns("DepartmentID")
            Me.m_dcCategoryID = MyBase.Columns("CategoryID")
            Me.m_dcSubDescription1 = MyBase.Columns("SubDescription1")
            Me.m_dcSubDescription2 = MyBase.Columns("SubDescription2")
            Me.m_dcSubDescription3 = MyBase.Columns("SubDescription3")
            Me.m_dcWeight = MyBase.Columns("Weight")
            Me.m_dcBinLocation = MyBase.Columns("BinLocation")
            Me.m_dcExtendedDescription = MyBase.Columns("ExtendedDescription")
            Me.m_dcNotes = MyBase.Columns("Notes")
            Me.m_dcPrice = MyBase.Columns("Price")
            Me.m_dcPriceA = MyBase.Columns("PriceA")
            Me.m_dcPriceB = MyBase.Columns("PriceB")
            Me.m_dcPriceC = MyBase.Columns("PriceC")
            Me.m_dcCost = MyBase.Columns("Cost")
            Me.m_dcReplacementCost = MyBase.Columns("ReplacementCost")
            Me.m_dcTaxID = MyBase.Columns("TaxID")
            Me.m_dcItemType = MyBase.Columns("ItemType")
            Me.m_dcSupplierID = MyBase.Columns("SupplierID")
            Me.m_dcSupplierCost = MyBase.Columns("SupplierCost")
            Me.m_dcReorderNumber = MyBase.Columns("ReorderNumber")
            Me.m_dcMasterPackQuantity = MyBase.Columns("MasterPackQuantity")
            Me.m_dcBarcodeFormat = MyBase.Columns("BarcodeFormat")
            Me.m_dcPictureName = MyBase.Columns("PictureName")
            Me.m_dcTagAlongItem = MyBase.Columns("TagAlongItem")
            Me.m_dcTagAlongQuantity = MyBase.Columns("TagAlongQuantity")
            Me.m_dcParentItem = MyBase.Columns("ParentItem")
            Me.m_dcParentQuantity = MyBase.Columns("ParentQuantity")
            Me.m_dcItemClassID = MyBase.Columns("ItemClassID")
            Me.m_dcItemClassDetail1 = MyBase.Columns("ItemClassDetail1")
            Me.m_dcItemClassDetail2 = MyBase.Columns("ItemClassDetail2")
            Me.m_dcItemClassDetail3 = MyBase.Columns("ItemClassDetail3")
            Me.m_dcAttributeID = MyBase.Columns("AttributeID")
            Me.m_dcAttribute0 = MyBase.Columns("Attribute0")
            Me.m_dcAttribute1 = MyBase.Columns("Attribute1")
            Me.m_dcAttribute2 = MyBase.Columns("Attribute2")
            Me.m_dcAttribute3 = MyBase.Columns("Attribute3")
            Me.m_dcUserFieldID = MyBase.Columns("UserFieldID")
            Me.m_dcUserField1 = MyBase.Columns("UserField1")
            Me.m_dcUserField2 = MyBase.Columns("UserField2")
            Me.m_dcUserField3 = MyBase.Columns("UserField3")
            Me.m_dcUserField4 = MyBase.Columns("UserField4")
            Me.m_dcUserField5 = MyBase.Columns("UserField5")
            Me.m_dcInclude = MyBase.Columns("Include")
            Me.m_dcExisted = MyBase.Columns("Existed")
            Me.m_dcSequenceNo = MyBase.Columns("SequenceNo")
            Me.m_dcAlias = MyBase.Columns("Alias")
            Me.m_dcReorderPoint = MyBase.Columns("ReorderPoint")
            Me.m_dcRestockLevel = MyBase.Columns("RestockLevel")
            Me.m_dcInactive = MyBase.Columns("Inactive")
            Me.m_dcTaxRate = MyBase.Columns("TaxRate")
            Me.m_dcItemNotDiscountable = MyBase.Columns("ItemNotDiscountable")
        End Sub

        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcItemLookupCode = New DataColumn("ItemLookupCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemLookupCode.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemLookupCode)
            Me.m_dcDescription = New DataColumn("Description", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcDescription.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDescription)
            Me.m_dcDepartmentID = New DataColumn("DepartmentID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcDepartmentID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDepartmentID)
            Me.m_dcCategoryID = New DataColumn("CategoryID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcCategoryID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCategoryID)
            Me.m_dcSubDescription1 = New DataColumn("SubDescription1", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcSubDescription1.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSubDescription1)
            Me.m_dcSubDescription2 = New DataColumn("SubDescription2", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcSubDescription2.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSubDescription2)
            Me.m_dcSubDescription3 = New DataColumn("SubDescription3", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcSubDescription3.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSubDescription3)
            Me.m_dcWeight = New DataColumn("Weight", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcWeight.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcWeight)
            Me.m_dcBinLocation = New DataColumn("BinLocation", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcBinLocation.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBinLocation)
            Me.m_dcExtendedDescription = New DataColumn("ExtendedDescription", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcExtendedDescription.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcExtendedDescription)
            Me.m_dcNotes = New DataColumn("Notes", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcNotes.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcNotes)
            Me.m_dcPrice = New DataColumn("Price", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcPrice.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPrice)
            Me.m_dcPriceA = New DataColumn("PriceA", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcPriceA.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPriceA)
            Me.m_dcPriceB = New DataColumn("PriceB", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcPriceB.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPriceB)
            Me.m_dcPriceC = New DataColumn("PriceC", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcPriceC.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPriceC)
            Me.m_dcCost = New DataColumn("Cost", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcCost.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCost)
            Me.m_dcReplacementCost = New DataColumn("ReplacementCost", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcReplacementCost.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcReplacementCost)
            Me.m_dcTaxID = New DataColumn("TaxID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcTaxID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTaxID)
            Me.m_dcItemType = New DataColumn("ItemType", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemType.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemType)
            Me.m_dcSupplierID = New DataColumn("SupplierID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcSupplierID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSupplierID)
            Me.m_dcSupplierCost = New DataColumn("SupplierCost", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcSupplierCost.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSupplierCost)
            Me.m_dcReorderNumber = New DataColumn("ReorderNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcReorderNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcReorderNumber)
            Me.m_dcMasterPackQuantity = New DataColumn("MasterPackQuantity", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcMasterPackQuantity.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcMasterPackQuantity)
            Me.m_dcBarcodeFormat = New DataColumn("BarcodeFormat", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            Me.m_dcBarcodeFormat.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBarcodeFormat)
            Me.m_dcPictureName = New DataColumn("PictureName", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcPictureName.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPictureName)
            Me.m_dcTagAlongItem = New DataColumn("TagAlongItem", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcTagAlongItem.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTagAlongItem)
            Me.m_dcTagAlongQuantity = New DataColumn("TagAlongQuantity", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcTagAlongQuantity.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTagAlongQuantity)
            Me.m_dcParentItem = New DataColumn("ParentItem", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcParentItem.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcParentItem)
            Me.m_dcParentQuantity = New DataColumn("ParentQuantity", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcParentQuantity.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcParentQuantity)
            Me.m_dcItemClassID = New DataColumn("ItemClassID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemClassID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemClassID)
            Me.m_dcItemClassDetail1 = New DataColumn("ItemClassDetail1", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemClassDetail1.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemClassDetail1)
            Me.m_dcItemClassDetail2 = New DataColumn("ItemClassDetail2", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemClassDetail2.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemClassDetail2)
            Me.m_dcItemClassDetail3 = New DataColumn("ItemClassDetail3", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemClassDetail3.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemClassDetail3)
            Me.m_dcAttributeID = New DataColumn("AttributeID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcAttributeID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAttributeID)
            Me.m_dcAttribute0 = New DataColumn("Attribute0", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcAttribute0.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAttribute0)
            Me.m_dcAttribute1 = New DataColumn("Attribute1", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcAttribute1.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAttribute1)
            Me.m_dcAttribute2 = New DataColumn("Attribute2", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcAttribute2.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAttribute2)
            Me.m_dcAttribute3 = New DataColumn("Attribute3", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcAttribute3.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAttribute3)
            Me.m_dcUserFieldID = New DataColumn("UserFieldID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcUserFieldID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcUserFieldID)
            Me.m_dcUserField1 = New DataColumn("UserField1", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcUserField1.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcUserField1)
            Me.m_dcUserField2 = New DataColumn("UserField2", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcUserField2.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcUserField2)
            Me.m_dcUserField3 = New DataColumn("UserField3", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcUserField3.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcUserField3)
            Me.m_dcUserField4 = New DataColumn("UserField4", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcUserField4.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcUserField4)
            Me.m_dcUserField5 = New DataColumn("UserField5", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcUserField5.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcUserField5)
            Me.m_dcInclude = New DataColumn("Include", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcInclude.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcInclude)
            Me.m_dcExisted = New DataColumn("Existed", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcExisted.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcExisted)
            Me.m_dcSequenceNo = New DataColumn("SequenceNo", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcSequenceNo.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSequenceNo)
            Me.m_dcAlias = New DataColumn("Alias", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcAlias.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAlias)
            Me.m_dcReorderPoint = New DataColumn("ReorderPoint", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcReorderPoint.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcReorderPoint)
            Me.m_dcRestockLevel = New DataColumn("RestockLevel", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcRestockLevel.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcRestockLevel)
            Me.m_dcInactive = New DataColumn("Inactive", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcInactive.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcInactive)
            Me.m_dcTaxRate = New DataColumn("TaxRate", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcTaxRate.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTaxRate)
            Me.m_dcItemNotDiscountable = New DataColumn("ItemNotDiscountable", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemNotDiscountable.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemNotDiscountable)
        End Sub

        Public Function NewDORREZO_ItemRow() As clsDrDORREZO_Item
            Return CType(Me.NewRow, clsDrDORREZO_Item)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrDORREZO_Item(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrDORREZO_Item)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If Not Me.DORREZO_ItemRowChangedEvent Is Nothing Then
                RaiseEvent DORREZO_ItemRowChanged(Me, New clsDtDORREZO_ItemRowChangeEventArgs(CType(e.Row, clsDrDORREZO_Item), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If Not Me.DORREZO_ItemRowChangingEvent Is Nothing Then
                RaiseEvent DORREZO_ItemRowChanging(Me, New clsDtDORREZO_ItemRowChangeEventArgs(CType(e.Row, clsDrDORREZO_Item), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If Not Me.DORREZO_ItemRowDeletedEvent Is Nothing Then
                RaiseEvent DORREZO_ItemRowDeleted(Me, New clsDtDORREZO_ItemRowChangeEventArgs(CType(e.Row, clsDrDORREZO_Item), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If Not Me.DORREZO_ItemRowDeletingEvent Is Nothing Then
                RaiseEvent DORREZO_ItemRowDeleting(Me, New clsDtDORREZO_ItemRowChangeEventArgs(CType(e.Row, clsDrDORREZO_Item), e.Action))
            End If
        End Sub

        Public Sub RemoveDORREZO_ItemRow(ByVal row As clsDrDORREZO_Item)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub DORREZO_ItemRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtDORREZO_ItemRowChangeEventArgs)

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Friend Class clsDrDORREZO_Item
        Inherits System.Data.DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtDORREZO_Item = CType(Me.Table, clsDtDORREZO_Item)
        End Sub

        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtDORREZO_Item.IDColumn) = value
            End Set
        End Property

        Public Property ItemLookupCode() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.ItemLookupCodeColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtDORREZO_Item.ItemLookupCodeColumn) = value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.DescriptionColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtDORREZO_Item.DescriptionColumn) = value
            End Set
        End Property

        Public Property DepartmentID() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.DepartmentIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtDORREZO_Item.DepartmentIDColumn) = value
            End Set
        End Property

    End Class

End Class
