' Defines an in-memory table for item records and the typed row that belongs to it. The table
' class builds a fixed schema of 84 columns and keeps one field per column. It creates rows of its
' own row type and re-raises the base row change and delete notifications as typed events. Data
' reaches the schema in one of two ways: InitClass creates and appends the columns in order, or
' InitVars rebinds the fields to columns already present, looked up by name. Rows then come from
' NewItemRow through the base row builder. Each row caches its owning table when it is
' constructed, and its property accessors reach the columns through that cached table, casting
' stored values straight to the column types fixed here.
Partial Friend NotInheritable Class clsDbItem

  Partial Friend Class clsDtItem
    Inherits Global.System.Data.TypedTableBase(Of clsDrItem)

    ''' <summary>
    ''' Signature for the typed row events raised below. Handlers receive the table as sender and an
    ''' argument object built from the affected row, cast to clsDrItem, together with the
    ''' DataRowAction reported by the base table.
    ''' </summary>
    Public Delegate Sub ItemRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtItemRowChangeEventArgs)

    ''' <summary>
    ''' Rebinds every column field to a column that already exists in Columns, looked up by name,
    ''' instead of creating new columns; it is the counterpart of InitClass for a table whose schema
    ''' was filled some other way. The string indexer of DataColumnCollection returns Nothing when
    ''' no column has the name. A renamed or absent column therefore leaves its field Nothing, and
    ''' the failure shows up only later, when that field is used. The names here must match those
    ''' given in InitClass.
    ''' </summary>
    Friend Sub InitVars()
      ' Lookups are by name, not by position, so the order here does not have to follow the
      ' ordinals set up in InitClass.
      Me.m_dcBinLocation = MyBase.Columns("BinLocation")
      Me.m_dcBuydownPrice = MyBase.Columns("BuydownPrice")
      Me.m_dcBuydownQuantity = MyBase.Columns("BuydownQuantity")
      Me.m_dcCommissionAmount = MyBase.Columns("CommissionAmount")
      Me.m_dcCommissionMaximum = MyBase.Columns("CommissionMaximum")
      Me.m_dcCommissionMode = MyBase.Columns("CommissionMode")
      Me.m_dcCommissionPercentProfit = MyBase.Columns("CommissionPercentProfit")
      Me.m_dcCommissionPercentSale = MyBase.Columns("CommissionPercentSale")
      Me.m_dcDescription = MyBase.Columns("Description")
      Me.m_dcFoodStampable = MyBase.Columns("FoodStampable")
      Me.m_dcHQID = MyBase.Columns("HQID")
      Me.m_dcItemNotDiscountable = MyBase.Columns("ItemNotDiscountable")
      Me.m_dcLastReceived = MyBase.Columns("LastReceived")
      Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
      Me.m_dcNotes = MyBase.Columns("Notes")
      Me.m_dcQuantityCommitted = MyBase.Columns("QuantityCommitted")
      Me.m_dcSerialNumberCount = MyBase.Columns("SerialNumberCount")
      Me.m_dcTareWeightPercent = MyBase.Columns("TareWeightPercent")
      Me.m_dcID = MyBase.Columns("ID")
      Me.m_dcItemLookupCode = MyBase.Columns("ItemLookupCode")
      Me.m_dcDepartmentID = MyBase.Columns("DepartmentID")
      Me.m_dcCategoryID = MyBase.Columns("CategoryID")
      Me.m_dcMessageID = MyBase.Columns("MessageID")
      Me.m_dcPrice = MyBase.Columns("Price")
      Me.m_dcPriceA = MyBase.Columns("PriceA")
      Me.m_dcPriceB = MyBase.Columns("PriceB")
      Me.m_dcPriceC = MyBase.Columns("PriceC")
      Me.m_dcSalePrice = MyBase.Columns("SalePrice")
      Me.m_dcSaleStartDate = MyBase.Columns("SaleStartDate")
      Me.m_dcSaleEndDate = MyBase.Columns("SaleEndDate")
      Me.m_dcQuantityDiscountID = MyBase.Columns("QuantityDiscountID")
      Me.m_dcTaxID = MyBase.Columns("TaxID")
      Me.m_dcItemType = MyBase.Columns("ItemType")
      Me.m_dcCost = MyBase.Columns("Cost")
      Me.m_dcQuantity = MyBase.Columns("Quantity")
      Me.m_dcReorderPoint = MyBase.Columns("ReorderPoint")
      Me.m_dcRestockLevel = MyBase.Columns("RestockLevel")
      Me.m_dcTareWeight = MyBase.Columns("TareWeight")
      Me.m_dcSupplierID = MyBase.Columns("SupplierID")
      Me.m_dcTagAlongItem = MyBase.Columns("TagAlongItem")
      Me.m_dcTagAlongQuantity = MyBase.Columns("TagAlongQuantity")
      Me.m_dcParentItem = MyBase.Columns("ParentItem")
      Me.m_dcParentQuantity = MyBase.Columns("ParentQuantity")
      Me.m_dcBarcodeFormat = MyBase.Columns("BarcodeFormat")
      Me.m_dcPriceLowerBound = MyBase.Columns("PriceLowerBound")
      Me.m_dcPriceUpperBound = MyBase.Columns("PriceUpperBound")
      Me.m_dcPictureName = MyBase.Columns("PictureName")
      Me.m_dcLastSold = MyBase.Columns("LastSold")
      Me.m_dcExtendedDescription = MyBase.Columns("ExtendedDescription")
      Me.m_dcSubDescription1 = MyBase.Columns("SubDescription1")
      Me.m_dcSubDescription2 = MyBase.Columns("SubDescription2")
      Me.m_dcSubDescription3 = MyBase.Columns("SubDescription3")
      Me.m_dcUnitOfMeasure = MyBase.Columns("UnitOfMeasure")
      Me.m_dcSubCategoryID = MyBase.Columns("SubCategoryID")
      Me.m_dcQuantityEntryNotAllowed = MyBase.Columns("QuantityEntryNotAllowed")
      Me.m_dcPriceMustBeEntered = MyBase.Columns("PriceMustBeEntered")
      Me.m_dcBlockSalesReason = MyBase.Columns("BlockSalesReason")
      Me.m_dcBlockSalesAfterDate = MyBase.Columns("BlockSalesAfterDate")
      Me.m_dcWeight = MyBase.Columns("Weight")
      Me.m_dcTaxable = MyBase.Columns("Taxable")
      Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
      Me.m_dcBlockSalesBeforeDate = MyBase.Columns("BlockSalesBeforeDate")
      Me.m_dcLastCost = MyBase.Columns("LastCost")
      Me.m_dcReplacementCost = MyBase.Columns("ReplacementCost")
      Me.m_dcWebItem = MyBase.Columns("WebItem")
      Me.m_dcBlockSalesType = MyBase.Columns("BlockSalesType")
      Me.m_dcBlockSalesScheduleID = MyBase.Columns("BlockSalesScheduleID")
      Me.m_dcSaleType = MyBase.Columns("SaleType")
      Me.m_dcSaleScheduleID = MyBase.Columns("SaleScheduleID")
      Me.m_dcConsignment = MyBase.Columns("Consignment")
      Me.m_dcInactive = MyBase.Columns("Inactive")
      Me.m_dcLastCounted = MyBase.Columns("LastCounted")
      Me.m_dcDoNotOrder = MyBase.Columns("DoNotOrder")
      Me.m_dcMSRP = MyBase.Columns("MSRP")
      Me.m_dcDateCreated = MyBase.Columns("DateCreated")
      Me.m_dcContent = MyBase.Columns("Content")
      Me.m_dcUsuallyShip = MyBase.Columns("UsuallyShip")
      Me.m_dcNumberFormat = MyBase.Columns("NumberFormat")
      Me.m_dcItemCannotBeRet = MyBase.Columns("ItemCannotBeRet")
      Me.m_dcItemCannotBeSold = MyBase.Columns("ItemCannotBeSold")
      Me.m_dcIsAutogenerated = MyBase.Columns("IsAutogenerated")
      Me.m_dcIsGlobalvoucher = MyBase.Columns("IsGlobalvoucher")
      Me.m_dcDeleteZeroBalanceEntry = MyBase.Columns("DeleteZeroBalanceEntry")
      ' TenderID is the last field rebound. Any column added to InitClass needs a matching line
      ' here, or its field stays unset on the InitVars path.
      Me.m_dcTenderID = MyBase.Columns("TenderID")
    End Sub
    ''' <summary>
    ''' Builds the schema from scratch. Each column is constructed with its name, its .NET type, no
    ''' expression (Nothing, so values are stored rather than computed) and MappingType.Element, so
    ''' it serializes to XML as a child element. Then its AllowDBNull flag is set and the column is
    ''' appended. Add order fixes the ordinals: 84 columns numbered 0 through 83. Only 14 columns
    ''' accept DBNull; the other 70 reject it. No column gets a DefaultValue here, so a fresh row
    ''' holds DBNull in every column until each one is assigned.
    ''' </summary>
    Private Sub InitClass()
      ' BinLocation is added first, so it takes ordinal 0. Any code that reads rows by position,
      ' such as row(0), depends on this order.
      Me.m_dcBinLocation = New Global.System.Data.DataColumn("BinLocation", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcBinLocation.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcBinLocation)
      ' BuydownPrice is Decimal, while BuydownQuantity just below is Double, so code combining the
      ' two must convert explicitly. For example, CDec(2.5) * 1.99D gives 4.975.
      Me.m_dcBuydownPrice = New Global.System.Data.DataColumn("BuydownPrice", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcBuydownPrice.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcBuydownPrice)
      Me.m_dcBuydownQuantity = New Global.System.Data.DataColumn("BuydownQuantity", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcBuydownQuantity.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcBuydownQuantity)
      Me.m_dcCommissionAmount = New Global.System.Data.DataColumn("CommissionAmount", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcCommissionAmount.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcCommissionAmount)
      Me.m_dcCommissionMaximum = New Global.System.Data.DataColumn("CommissionMaximum", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcCommissionMaximum.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcCommissionMaximum)
      Me.m_dcCommissionMode = New Global.System.Data.DataColumn("CommissionMode", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcCommissionMode.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcCommissionMode)
      ' The two commission percentage columns are the only Single columns in the table. A value
      ' like 12.5 is exact in Single but 0.1 is not, so comparisons against literal percentages
      ' should allow for rounding.
      Me.m_dcCommissionPercentProfit = New Global.System.Data.DataColumn("CommissionPercentProfit", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcCommissionPercentProfit.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcCommissionPercentProfit)
      Me.m_dcCommissionPercentSale = New Global.System.Data.DataColumn("CommissionPercentSale", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcCommissionPercentSale.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcCommissionPercentSale)
      Me.m_dcDescription = New Global.System.Data.DataColumn("Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcDescription.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcDescription)
      Me.m_dcFoodStampable = New Global.System.Data.DataColumn("FoodStampable", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcFoodStampable.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcFoodStampable)
      Me.m_dcHQID = New Global.System.Data.DataColumn("HQID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcHQID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcHQID)
      Me.m_dcItemNotDiscountable = New Global.System.Data.DataColumn("ItemNotDiscountable", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcItemNotDiscountable.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcItemNotDiscountable)
      Me.m_dcLastReceived = New Global.System.Data.DataColumn("LastReceived", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
      ' LastReceived is the first column that accepts DBNull. Code reading it must test for DBNull
      ' before casting, since a direct cast of DBNull to Date throws.
      Me.m_dcLastReceived.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcLastReceived)
      Me.m_dcLastUpdated = New Global.System.Data.DataColumn("LastUpdated", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcLastUpdated.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcLastUpdated)
      Me.m_dcNotes = New Global.System.Data.DataColumn("Notes", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcNotes.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcNotes)
      Me.m_dcQuantityCommitted = New Global.System.Data.DataColumn("QuantityCommitted", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcQuantityCommitted.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcQuantityCommitted)
      Me.m_dcSerialNumberCount = New Global.System.Data.DataColumn("SerialNumberCount", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcSerialNumberCount.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcSerialNumberCount)
      Me.m_dcTareWeightPercent = New Global.System.Data.DataColumn("TareWeightPercent", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcTareWeightPercent.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcTareWeightPercent)
      ' ID is the 19th column added, so its ordinal is 18. InitClass sets no primary key or unique
      ' constraint on it, so the schema as built here does not reject duplicate ID values.
      Me.m_dcID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcID)
      Me.m_dcItemLookupCode = New Global.System.Data.DataColumn("ItemLookupCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcItemLookupCode.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcItemLookupCode)
      Me.m_dcDepartmentID = New Global.System.Data.DataColumn("DepartmentID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcDepartmentID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcDepartmentID)
      Me.m_dcCategoryID = New Global.System.Data.DataColumn("CategoryID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcCategoryID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcCategoryID)
      Me.m_dcMessageID = New Global.System.Data.DataColumn("MessageID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcMessageID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcMessageID)
      ' Price, PriceA, PriceB, PriceC and SalePrice are five separate non-null Decimal columns,
      ' and nothing in the schema links them. SalePrice must hold a value even when SaleStartDate
      ' and SaleEndDate below are DBNull.
      Me.m_dcPrice = New Global.System.Data.DataColumn("Price", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcPrice.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcPrice)
      Me.m_dcPriceA = New Global.System.Data.DataColumn("PriceA", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcPriceA.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcPriceA)
      Me.m_dcPriceB = New Global.System.Data.DataColumn("PriceB", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcPriceB.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcPriceB)
      Me.m_dcPriceC = New Global.System.Data.DataColumn("PriceC", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcPriceC.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcPriceC)
      Me.m_dcSalePrice = New Global.System.Data.DataColumn("SalePrice", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcSalePrice.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcSalePrice)
      Me.m_dcSaleStartDate = New Global.System.Data.DataColumn("SaleStartDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
      ' The sale start and end dates accept DBNull independently, so a row may have one without
      ' the other. The schema adds no check that the start comes before the end.
      Me.m_dcSaleStartDate.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcSaleStartDate)
      Me.m_dcSaleEndDate = New Global.System.Data.DataColumn("SaleEndDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcSaleEndDate.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcSaleEndDate)
      Me.m_dcQuantityDiscountID = New Global.System.Data.DataColumn("QuantityDiscountID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcQuantityDiscountID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcQuantityDiscountID)
      Me.m_dcTaxID = New Global.System.Data.DataColumn("TaxID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcTaxID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcTaxID)
      ' ItemType and BarcodeFormat are the two Short columns, so values outside -32768 to 32767
      ' cannot be stored in them.
      Me.m_dcItemType = New Global.System.Data.DataColumn("ItemType", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcItemType.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcItemType)
      Me.m_dcCost = New Global.System.Data.DataColumn("Cost", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcCost.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcCost)
      Me.m_dcQuantity = New Global.System.Data.DataColumn("Quantity", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcQuantity.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcQuantity)
      Me.m_dcReorderPoint = New Global.System.Data.DataColumn("ReorderPoint", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcReorderPoint.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcReorderPoint)
      Me.m_dcRestockLevel = New Global.System.Data.DataColumn("RestockLevel", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcRestockLevel.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcRestockLevel)
      Me.m_dcTareWeight = New Global.System.Data.DataColumn("TareWeight", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcTareWeight.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcTareWeight)
      Me.m_dcSupplierID = New Global.System.Data.DataColumn("SupplierID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcSupplierID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcSupplierID)
      Me.m_dcTagAlongItem = New Global.System.Data.DataColumn("TagAlongItem", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcTagAlongItem.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcTagAlongItem)
      Me.m_dcTagAlongQuantity = New Global.System.Data.DataColumn("TagAlongQuantity", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcTagAlongQuantity.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcTagAlongQuantity)
      Me.m_dcParentItem = New Global.System.Data.DataColumn("ParentItem", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcParentItem.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcParentItem)
      Me.m_dcParentQuantity = New Global.System.Data.DataColumn("ParentQuantity", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcParentQuantity.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcParentQuantity)
      Me.m_dcBarcodeFormat = New Global.System.Data.DataColumn("BarcodeFormat", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcBarcodeFormat.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcBarcodeFormat)
      Me.m_dcPriceLowerBound = New Global.System.Data.DataColumn("PriceLowerBound", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcPriceLowerBound.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcPriceLowerBound)
      Me.m_dcPriceUpperBound = New Global.System.Data.DataColumn("PriceUpperBound", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcPriceUpperBound.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcPriceUpperBound)
      Me.m_dcPictureName = New Global.System.Data.DataColumn("PictureName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcPictureName.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcPictureName)
      Me.m_dcLastSold = New Global.System.Data.DataColumn("LastSold", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcLastSold.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcLastSold)
      Me.m_dcExtendedDescription = New Global.System.Data.DataColumn("ExtendedDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcExtendedDescription.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcExtendedDescription)
      Me.m_dcSubDescription1 = New Global.System.Data.DataColumn("SubDescription1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcSubDescription1.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcSubDescription1)
      Me.m_dcSubDescription2 = New Global.System.Data.DataColumn("SubDescription2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcSubDescription2.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcSubDescription2)
      Me.m_dcSubDescription3 = New Global.System.Data.DataColumn("SubDescription3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcSubDescription3.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcSubDescription3)
      Me.m_dcUnitOfMeasure = New Global.System.Data.DataColumn("UnitOfMeasure", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcUnitOfMeasure.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcUnitOfMeasure)
      Me.m_dcSubCategoryID = New Global.System.Data.DataColumn("SubCategoryID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcSubCategoryID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcSubCategoryID)
      Me.m_dcQuantityEntryNotAllowed = New Global.System.Data.DataColumn("QuantityEntryNotAllowed", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcQuantityEntryNotAllowed.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcQuantityEntryNotAllowed)
      Me.m_dcPriceMustBeEntered = New Global.System.Data.DataColumn("PriceMustBeEntered", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcPriceMustBeEntered.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcPriceMustBeEntered)
      Me.m_dcBlockSalesReason = New Global.System.Data.DataColumn("BlockSalesReason", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcBlockSalesReason.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcBlockSalesReason)
      Me.m_dcBlockSalesAfterDate = New Global.System.Data.DataColumn("BlockSalesAfterDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcBlockSalesAfterDate.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcBlockSalesAfterDate)
      Me.m_dcWeight = New Global.System.Data.DataColumn("Weight", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcWeight.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcWeight)
      Me.m_dcTaxable = New Global.System.Data.DataColumn("Taxable", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcTaxable.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcTaxable)
      ' DBTimeStamp is the only Byte() column and accepts DBNull, so a new row can be added to the
      ' table without a value for it.
      Me.m_dcDBTimeStamp = New Global.System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcDBTimeStamp.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcDBTimeStamp)
      Me.m_dcBlockSalesBeforeDate = New Global.System.Data.DataColumn("BlockSalesBeforeDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcBlockSalesBeforeDate.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcBlockSalesBeforeDate)
      Me.m_dcLastCost = New Global.System.Data.DataColumn("LastCost", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcLastCost.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcLastCost)
      Me.m_dcReplacementCost = New Global.System.Data.DataColumn("ReplacementCost", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcReplacementCost.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcReplacementCost)
      Me.m_dcWebItem = New Global.System.Data.DataColumn("WebItem", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcWebItem.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcWebItem)
      Me.m_dcBlockSalesType = New Global.System.Data.DataColumn("BlockSalesType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcBlockSalesType.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcBlockSalesType)
      Me.m_dcBlockSalesScheduleID = New Global.System.Data.DataColumn("BlockSalesScheduleID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcBlockSalesScheduleID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcBlockSalesScheduleID)
      Me.m_dcSaleType = New Global.System.Data.DataColumn("SaleType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcSaleType.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcSaleType)
      Me.m_dcSaleScheduleID = New Global.System.Data.DataColumn("SaleScheduleID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcSaleScheduleID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcSaleScheduleID)
      Me.m_dcConsignment = New Global.System.Data.DataColumn("Consignment", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcConsignment.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcConsignment)
      Me.m_dcInactive = New Global.System.Data.DataColumn("Inactive", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcInactive.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcInactive)
      Me.m_dcLastCounted = New Global.System.Data.DataColumn("LastCounted", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcLastCounted.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcLastCounted)
      Me.m_dcDoNotOrder = New Global.System.Data.DataColumn("DoNotOrder", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcDoNotOrder.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcDoNotOrder)
      Me.m_dcMSRP = New Global.System.Data.DataColumn("MSRP", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcMSRP.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcMSRP)
      Me.m_dcDateCreated = New Global.System.Data.DataColumn("DateCreated", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcDateCreated.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcDateCreated)
      Me.m_dcContent = New Global.System.Data.DataColumn("Content", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcContent.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcContent)
      Me.m_dcUsuallyShip = New Global.System.Data.DataColumn("UsuallyShip", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcUsuallyShip.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcUsuallyShip)
      Me.m_dcNumberFormat = New Global.System.Data.DataColumn("NumberFormat", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      ' NumberFormat and Notes are the only String columns that accept DBNull; every other String
      ' column rejects it.
      Me.m_dcNumberFormat.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcNumberFormat)
      Me.m_dcItemCannotBeRet = New Global.System.Data.DataColumn("ItemCannotBeRet", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
      ' ItemCannotBeRet, ItemCannotBeSold, IsAutogenerated and DeleteZeroBalanceEntry are Boolean
      ' columns that accept DBNull, so each can be True, False or empty. Callers must handle all
      ' three states.
      Me.m_dcItemCannotBeRet.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcItemCannotBeRet)
      Me.m_dcItemCannotBeSold = New Global.System.Data.DataColumn("ItemCannotBeSold", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcItemCannotBeSold.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcItemCannotBeSold)
      Me.m_dcIsAutogenerated = New Global.System.Data.DataColumn("IsAutogenerated", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcIsAutogenerated.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcIsAutogenerated)
      Me.m_dcIsGlobalvoucher = New Global.System.Data.DataColumn("IsGlobalvoucher", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
      ' IsGlobalvoucher rejects DBNull, unlike its Boolean neighbours, so every row must set it
      ' before being added to the table.
      Me.m_dcIsGlobalvoucher.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcIsGlobalvoucher)
      Me.m_dcDeleteZeroBalanceEntry = New Global.System.Data.DataColumn("DeleteZeroBalanceEntry", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcDeleteZeroBalanceEntry.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcDeleteZeroBalanceEntry)
      ' TenderID is added last, at ordinal 83. A column appended after it would take ordinal 84
      ' and would also need a matching lookup in InitVars.
      Me.m_dcTenderID = New Global.System.Data.DataColumn("TenderID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      Me.m_dcTenderID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcTenderID)
    End Sub
    ''' <summary>
    ''' Returns a new row with this table's schema that is not yet in Rows. NewRow goes through
    ''' NewRowFromBuilder below, so the object is already a clsDrItem and DirectCast cannot fail.
    ''' Until the row is passed to Rows.Add, its non-null columns still hold DBNull. Adding it
    ''' before they are set throws NoNullAllowedException.
    ''' </summary>
    Public Function NewItemRow() As clsDrItem
      Return DirectCast(Me.NewRow, clsDrItem)
    End Function

    ''' <summary>
    ''' The base DataTable calls this whenever it needs a row object, including for NewRow and when
    ''' rows are loaded. Returning clsDrItem here is what lets the event overrides below cast e.Row
    ''' to that type.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
      Return New clsDrItem(builder)
    End Function

    ''' <summary>
    ''' Tells the base table which type to use when it allocates typed row arrays; it must agree
    ''' with the type built in NewRowFromBuilder.
    ''' </summary>
    Protected Overrides Function GetRowType() As Global.System.Type
      Return GetType(clsDrItem)
    End Function

    ''' <summary>
    ''' Calls the base first, so ordinary RowChanged subscribers see the change before the typed
    ''' ItemRowChanged is raised. The typed event is raised only when its backing delegate has a
    ''' handler, which skips building the argument object when nobody listens. The cast of e.Row
    ''' relies on NewRowFromBuilder having produced a clsDrItem.
    ''' </summary>
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.ItemRowChangedEvent) Is Nothing) Then
        RaiseEvent ItemRowChanged(Me, New clsDtItemRowChangeEventArgs(CType(e.Row, clsDrItem), e.Action))
      End If
    End Sub

    ''' <summary>
    ''' Same pattern as OnRowChanged, for the notification sent before a change. An exception thrown
    ''' by a handler here propagates out of the operation that triggered the change.
    ''' </summary>
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.ItemRowChangingEvent) Is Nothing) Then
        RaiseEvent ItemRowChanging(Me, New clsDtItemRowChangeEventArgs(CType(e.Row, clsDrItem), e.Action))
      End If
    End Sub

    ''' <summary>
    ''' Raised after a row has been marked deleted. By then the row has no current version, so
    ''' reading its typed properties in a handler throws.
    ''' </summary>
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.ItemRowDeletedEvent) Is Nothing) Then
        RaiseEvent ItemRowDeleted(Me, New clsDtItemRowChangeEventArgs(CType(e.Row, clsDrItem), e.Action))
      End If
    End Sub

    ''' <summary>
    ''' Raised before deletion, while the row is still readable. As in the other overrides, base
    ''' handlers run before the typed ItemRowDeleting handlers.
    ''' </summary>
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.ItemRowDeletingEvent) Is Nothing) Then
        RaiseEvent ItemRowDeleting(Me, New clsDtItemRowChangeEventArgs(CType(e.Row, clsDrItem), e.Action))
      End If
    End Sub

    ''' <summary>
    ''' Rows.Remove takes the row out of the collection immediately instead of marking it Deleted,
    ''' so no Deleted row remains for a data adapter to turn into a delete command. By contrast,
    ''' row.Delete keeps the row, marked Deleted, until AcceptChanges. The row passed in must belong
    ''' to this table.
    ''' </summary>
    Public Sub RemoveItemRow(ByVal row As clsDrItem)
      Me.Rows.Remove(row)
    End Sub
  End Class

  Partial Friend Class clsDrItem
    Inherits Global.System.Data.DataRow

    ''' <summary>
    ''' The owning table, cached once so each property reaches its column without casting Table
    ''' again on every access.
    ''' </summary>
    Private m_dtItem As clsDtItem

    ''' <summary>
    ''' Declared Friend, so rows are normally created through the table's builder in
    ''' NewRowFromBuilder. The builder carries the link to the table that MyBase.New attaches.
    ''' </summary>
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
      MyBase.New(rb)
      ' Table is already set by MyBase.New, so it can be cast here. The cast holds when the
      ' builder came from a clsDtItem; a builder from any other table type makes it throw
      ' InvalidCastException.
      Me.m_dtItem = CType(Me.Table, clsDtItem)
    End Sub

    ''' <summary>
    ''' Each getter casts the stored object straight to the column's type, with no DBNull check.
    ''' Reading BinLocation on a fresh row from NewItemRow before assigning it therefore throws
    ''' InvalidCastException. Every property in this class reads a column that rejects DBNull once
    ''' the row is in the table.
    ''' </summary>
    Public Property BinLocation() As String
      Get
        Return CType(Me(Me.m_dtItem.BinLocationColumn), String)
      End Get
      Set(ByVal value As String)
        ' On a row already in the table, writing through the indexer raises RowChanging and
        ' RowChanged, and so the typed ItemRowChanging and ItemRowChanged, unless the row is
        ' inside BeginEdit.
        Me(Me.m_dtItem.BinLocationColumn) = value
      End Set
    End Property
    Public Property BuydownPrice() As Decimal
      Get
        Return CType(Me(Me.m_dtItem.BuydownPriceColumn), Decimal)
      End Get
      Set(ByVal value As Decimal)
        ' Decimal keeps the value exactly; for example, 1.99D reads back as 1.99 rather than the
        ' nearest binary fraction.
        Me(Me.m_dtItem.BuydownPriceColumn) = value
      End Set
    End Property
    Public Property BuydownQuantity() As Double
      Get
        Return CType(Me(Me.m_dtItem.BuydownQuantityColumn), Double)
      End Get
      Set(ByVal value As Double)
        ' Stored as a Double: 2.5 reads back as exactly 2.5, while 0.1 comes back as the nearest
        ' binary double.
        Me(Me.m_dtItem.BuydownQuantityColumn) = value
      End Set
    End Property
    Public Property CommissionAmount() As Decimal
      Get
        Return CType(Me(Me.m_dtItem.CommissionAmountColumn), Decimal)
      End Get
      Set(ByVal value As Decimal)
        Me(Me.m_dtItem.CommissionAmountColumn) = value
      End Set
    End Property
    ''' <summary>
    ''' CommissionAmount and CommissionMaximum are independent columns. Nothing in this row or its
    ''' table compares one with the other.
    ''' </summary>
    Public Property CommissionMaximum() As Decimal
      Get
        Return CType(Me(Me.m_dtItem.CommissionMaximumColumn), Decimal)
      End Get
      Set(ByVal value As Decimal)
        Me(Me.m_dtItem.CommissionMaximumColumn) = value
      End Set
    End Property
    ''' <summary>
    ''' CommissionMode is a plain Integer. This class attaches no meaning or range to its values, so
    ''' any Integer is accepted.
    ''' </summary>
    Public Property CommissionMode() As Integer
      Get
        Return CType(Me(Me.m_dtItem.CommissionModeColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(Me.m_dtItem.CommissionModeColumn) = value
      End Set
    End Property
    Public Property CommissionPercentProfit() As Single
      Get
        Return CType(Me(Me.m_dtItem.CommissionPercentProfitColumn), Single)
      End Get
      Set(ByVal value As Single)
        ' The property type is Single, so a Double passed in by a caller is narrowed before it is
        ' stored. For example, 0.125 stays exact, but precision beyond about seven significant
        ' digits is lost.
        Me(Me.m_dtItem.CommissionPercentProfitColumn) = value
      End Set
    End Property
    ''' <summary>
    ''' Follows the same pattern as CommissionPercentProfit. The two percentages are stored
    ''' independently, and neither is checked against a 0 to 100 range here.
    ''' </summary>
    Public Property CommissionPercentSale() As Single
      Get
        Return CType(Me(Me.m_dtItem.CommissionPercentSaleColumn), Single)
      End Get
      Set(ByVal value As Single)
        Me(Me.m_dtItem.CommissionPercentSaleColumn) = value
      End Set
    End Property
  End Class

End Class
