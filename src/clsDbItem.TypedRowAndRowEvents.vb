' Gives item rows typed access to each of their columns on top of DataRow, and defines an
' event-argument type that pairs such a row with a DataRowAction. Each property reads or writes
' one cell by passing the DataRow indexer a DataColumn taken from m_dtItem, and CType converts the
' boxed value on the way out. Every getter wrapped in Try has a matching Is...Null test and
' Set...Null writer, and callers should test before reading those columns. The event-argument
' class only keeps the row and action it was built with.
Partial Friend NotInheritable Class clsDbItem

   Partial Friend Class clsDrItem
      Inherits System.Data.DataRow

      Public Property Description() As String
         Get
            ' The column is looked up through m_dtItem's DataColumn rather than by name or
            ' ordinal, so the lookup does not depend on column order. If the cell holds DBNull,
            ' CType to String throws InvalidCastException. This getter has no
            ' StrongTypingException wrapper, so that raw exception reaches the caller.
            Return CType(Me(Me.m_dtItem.DescriptionColumn), String)
         End Get
         Set(ByVal value As String)
            ' The value goes straight into the indexer. Any type check or constraint violation
            ' comes from DataRow and is raised here, not in this wrapper.
            Me(Me.m_dtItem.DescriptionColumn) = value
         End Set
      End Property

      Public Property FoodStampable() As Boolean
         Get
            ' CType from a boxed Object to Boolean converts the stored value. DBNull is not
            ' converted, so an empty cell throws InvalidCastException from this getter.
            Return CType(Me(Me.m_dtItem.FoodStampableColumn), Boolean)
         End Get
         Set(ByVal value As Boolean)
            Me(Me.m_dtItem.FoodStampableColumn) = value
         End Set
      End Property

      Public Property HQID() As Integer
         Get
            Return CType(Me(Me.m_dtItem.HQIDColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.HQIDColumn) = value
         End Set
      End Property

      Public Property ItemNotDiscountable() As Boolean
         Get
            Return CType(Me(Me.m_dtItem.ItemNotDiscountableColumn), Boolean)
         End Get
         Set(ByVal value As Boolean)
            Me(Me.m_dtItem.ItemNotDiscountableColumn) = value
         End Set
      End Property

      Public Property LastReceived() As Date
         Get
            ' Only the nullable-style getters use this Try/Catch. It turns the cast failure caused
            ' by DBNull into StrongTypingException and keeps the original exception as the inner
            ' exception.
            Try
               Return CType(Me(Me.m_dtItem.LastReceivedColumn), Date)
            Catch e As InvalidCastException
               ' The message text is fixed. It names the column and the table label written here,
               ' not the runtime table name, so searching logs for this text finds this getter.
               Throw New System.Data.StrongTypingException("The value for column 'LastReceived' in table 'dtDataTable' is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Date)
            Me(Me.m_dtItem.LastReceivedColumn) = value
         End Set
      End Property

      ''' <summary>
      ''' Callers should check this before reading LastReceived. For example, when the cell holds
      ''' DBNull this returns True, and reading LastReceived instead would raise
      ''' StrongTypingException.
      ''' </summary>
      Public Function IsLastReceivedNull() As Boolean
         Return Me.IsNull(Me.m_dtItem.LastReceivedColumn)
      End Function

      Public Sub SetLastReceivedNull()
         ' System.Convert.DBNull is the same object as DBNull.Value. After this call,
         ' IsLastReceivedNull returns True until a Date is assigned again.
         Me(Me.m_dtItem.LastReceivedColumn) = System.Convert.DBNull
      End Sub

      Public Property LastUpdated() As Date
         Get
            ' LastUpdated has no null helpers. If the cell is DBNull, this getter throws
            ' InvalidCastException directly.
            Return CType(Me(Me.m_dtItem.LastUpdatedColumn), Date)
         End Get
         Set(ByVal value As Date)
            Me(Me.m_dtItem.LastUpdatedColumn) = value
         End Set
      End Property

      Public Property Notes() As String
         Get
            ' This follows the same pattern as LastReceived, applied to a String column. Notes is
            ' one of the few text columns that can be tested for DBNull and cleared through
            ' IsNotesNull and SetNotesNull.
            Try
               Return CType(Me(Me.m_dtItem.NotesColumn), String)
            Catch e As InvalidCastException
               Throw New System.Data.StrongTypingException("The value for column 'Notes' in table 'dtDataTable' is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As String)
            Me(Me.m_dtItem.NotesColumn) = value
         End Set
      End Property

      Public Function IsNotesNull() As Boolean
         Return Me.IsNull(Me.m_dtItem.NotesColumn)
      End Function

      ''' <summary>
      ''' The setter cannot be used to clear this column, because it stores whatever string is
      ''' passed. This method is the way to put DBNull back into the column.
      ''' </summary>
      Public Sub SetNotesNull()
         Me(Me.m_dtItem.NotesColumn) = System.Convert.DBNull
      End Sub

      Public Property QuantityCommitted() As Double
         Get
            ' CType unboxes the stored value as a Double. Quantities in this row are Double, while
            ' money columns such as Price are Decimal, so arithmetic that mixes the two needs an
            ' explicit conversion.
            Return CType(Me(Me.m_dtItem.QuantityCommittedColumn), Double)
         End Get
         Set(ByVal value As Double)
            Me(Me.m_dtItem.QuantityCommittedColumn) = value
         End Set
      End Property

      Public Property SerialNumberCount() As Integer
         Get
            Return CType(Me(Me.m_dtItem.SerialNumberCountColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.SerialNumberCountColumn) = value
         End Set
      End Property

      Public Property TareWeightPercent() As Double
         Get
            Return CType(Me(Me.m_dtItem.TareWeightPercentColumn), Double)
         End Get
         Set(ByVal value As Double)
            Me(Me.m_dtItem.TareWeightPercentColumn) = value
         End Set
      End Property

      Public Property ID() As Integer
         Get
            ' Reads the integer key column. CType throws InvalidCastException if the cell is
            ' DBNull, which can happen on a freshly created row before the column is filled unless
            ' the column has a default.
            Return CType(Me(Me.m_dtItem.IDColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.IDColumn) = value
         End Set
      End Property

      Public Property ItemLookupCode() As String
         Get
            Return CType(Me(Me.m_dtItem.ItemLookupCodeColumn), String)
         End Get
         Set(ByVal value As String)
            Me(Me.m_dtItem.ItemLookupCodeColumn) = value
         End Set
      End Property

      Public Property DepartmentID() As Integer
         Get
            Return CType(Me(Me.m_dtItem.DepartmentIDColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.DepartmentIDColumn) = value
         End Set
      End Property

      Public Property CategoryID() As Integer
         Get
            Return CType(Me(Me.m_dtItem.CategoryIDColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.CategoryIDColumn) = value
         End Set
      End Property

      Public Property MessageID() As Integer
         Get
            Return CType(Me(Me.m_dtItem.MessageIDColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.MessageIDColumn) = value
         End Set
      End Property

      ''' <summary>
      ''' Price, PriceA, PriceB, PriceC, SalePrice, Cost and the bound columns are all Decimal. A
      ''' value such as 19.99 stays exact here, which it would not if stored as Double.
      ''' </summary>
      Public Property Price() As Decimal
         Get
            Return CType(Me(Me.m_dtItem.PriceColumn), Decimal)
         End Get
         Set(ByVal value As Decimal)
            Me(Me.m_dtItem.PriceColumn) = value
         End Set
      End Property

      Public Property PriceA() As Decimal
         Get
            Return CType(Me(Me.m_dtItem.PriceAColumn), Decimal)
         End Get
         Set(ByVal value As Decimal)
            Me(Me.m_dtItem.PriceAColumn) = value
         End Set
      End Property

      Public Property PriceB() As Decimal
         Get
            Return CType(Me(Me.m_dtItem.PriceBColumn), Decimal)
         End Get
         Set(ByVal value As Decimal)
            Me(Me.m_dtItem.PriceBColumn) = value
         End Set
      End Property

      Public Property PriceC() As Decimal
         Get
            Return CType(Me(Me.m_dtItem.PriceCColumn), Decimal)
         End Get
         Set(ByVal value As Decimal)
            Me(Me.m_dtItem.PriceCColumn) = value
         End Set
      End Property

      Public Property SalePrice() As Decimal
         Get
            Return CType(Me(Me.m_dtItem.SalePriceColumn), Decimal)
         End Get
         Set(ByVal value As Decimal)
            Me(Me.m_dtItem.SalePriceColumn) = value
         End Set
      End Property

      Public Property SaleStartDate() As Date
         Get
            Try
               ' This is the same wrap-and-rethrow pattern used for the other nullable dates. A
               ' sale with no start date reads as StrongTypingException, so test with
               ' IsSaleStartDateNull first.
               Return CType(Me(Me.m_dtItem.SaleStartDateColumn), Date)
            Catch e As InvalidCastException
               Throw New System.Data.StrongTypingException("The value for column 'SaleStartDate' in table 'dtDataTable' is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Date)
            Me(Me.m_dtItem.SaleStartDateColumn) = value
         End Set
      End Property

      ''' <summary>
      ''' Together with IsSaleEndDateNull, this lets a caller tell an open-ended sale (one or both
      ''' dates DBNull) apart from a dated one without catching exceptions.
      ''' </summary>
      Public Function IsSaleStartDateNull() As Boolean
         Return Me.IsNull(Me.m_dtItem.SaleStartDateColumn)
      End Function

      Public Sub SetSaleStartDateNull()
         Me(Me.m_dtItem.SaleStartDateColumn) = System.Convert.DBNull
      End Sub

      Public Property SaleEndDate() As Date
         Get
            Try
               ' Nothing here checks that SaleEndDate is after SaleStartDate. Any ordering rule
               ' has to come from the table or from the caller.
               Return CType(Me(Me.m_dtItem.SaleEndDateColumn), Date)
            Catch e As InvalidCastException
               Throw New System.Data.StrongTypingException("The value for column 'SaleEndDate' in table 'dtDataTable' is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Date)
            Me(Me.m_dtItem.SaleEndDateColumn) = value
         End Set
      End Property

      Public Function IsSaleEndDateNull() As Boolean
         Return Me.IsNull(Me.m_dtItem.SaleEndDateColumn)
      End Function

      Public Sub SetSaleEndDateNull()
         Me(Me.m_dtItem.SaleEndDateColumn) = System.Convert.DBNull
      End Sub

      Public Property QuantityDiscountID() As Integer
         Get
            Return CType(Me(Me.m_dtItem.QuantityDiscountIDColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.QuantityDiscountIDColumn) = value
         End Set
      End Property

      Public Property TaxID() As Integer
         Get
            Return CType(Me(Me.m_dtItem.TaxIDColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.TaxIDColumn) = value
         End Set
      End Property

      Public Property ItemType() As Short
         Get
            ' CType from Object to Short converts the stored number. A value outside the range of
            ' Short, -32768 to 32767, throws OverflowException rather than being truncated.
            Return CType(Me(Me.m_dtItem.ItemTypeColumn), Short)
         End Get
         Set(ByVal value As Short)
            Me(Me.m_dtItem.ItemTypeColumn) = value
         End Set
      End Property

      Public Property Cost() As Decimal
         Get
            Return CType(Me(Me.m_dtItem.CostColumn), Decimal)
         End Get
         Set(ByVal value As Decimal)
            Me(Me.m_dtItem.CostColumn) = value
         End Set
      End Property

      Public Property Quantity() As Double
         Get
            Return CType(Me(Me.m_dtItem.QuantityColumn), Double)
         End Get
         Set(ByVal value As Double)
            Me(Me.m_dtItem.QuantityColumn) = value
         End Set
      End Property

      Public Property ReorderPoint() As Double
         Get
            Return CType(Me(Me.m_dtItem.ReorderPointColumn), Double)
         End Get
         Set(ByVal value As Double)
            Me(Me.m_dtItem.ReorderPointColumn) = value
         End Set
      End Property

      Public Property RestockLevel() As Double
         Get
            Return CType(Me(Me.m_dtItem.RestockLevelColumn), Double)
         End Get
         Set(ByVal value As Double)
            Me(Me.m_dtItem.RestockLevelColumn) = value
         End Set
      End Property

      Public Property TareWeight() As Double
         Get
            Return CType(Me(Me.m_dtItem.TareWeightColumn), Double)
         End Get
         Set(ByVal value As Double)
            Me(Me.m_dtItem.TareWeightColumn) = value
         End Set
      End Property

      Public Property SupplierID() As Integer
         Get
            Return CType(Me(Me.m_dtItem.SupplierIDColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.SupplierIDColumn) = value
         End Set
      End Property

      Public Property TagAlongItem() As Integer
         Get
            Return CType(Me(Me.m_dtItem.TagAlongItemColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.TagAlongItemColumn) = value
         End Set
      End Property

      Public Property TagAlongQuantity() As Double
         Get
            Return CType(Me(Me.m_dtItem.TagAlongQuantityColumn), Double)
         End Get
         Set(ByVal value As Double)
            Me(Me.m_dtItem.TagAlongQuantityColumn) = value
         End Set
      End Property

      Public Property ParentItem() As Integer
         Get
            Return CType(Me(Me.m_dtItem.ParentItemColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.ParentItemColumn) = value
         End Set
      End Property

      Public Property ParentQuantity() As Double
         Get
            Return CType(Me(Me.m_dtItem.ParentQuantityColumn), Double)
         End Get
         Set(ByVal value As Double)
            Me(Me.m_dtItem.ParentQuantityColumn) = value
         End Set
      End Property

      Public Property BarcodeFormat() As Short
         Get
            ' This is a Short-typed accessor just like ItemType. Its range is limited to the range
            ' of Short.
            Return CType(Me(Me.m_dtItem.BarcodeFormatColumn), Short)
         End Get
         Set(ByVal value As Short)
            Me(Me.m_dtItem.BarcodeFormatColumn) = value
         End Set
      End Property

      Public Property PriceLowerBound() As Decimal
         Get
            ' PriceLowerBound and PriceUpperBound are read independently. This code does not
            ' require that the lower bound is at most the upper bound.
            Return CType(Me(Me.m_dtItem.PriceLowerBoundColumn), Decimal)
         End Get
         Set(ByVal value As Decimal)
            Me(Me.m_dtItem.PriceLowerBoundColumn) = value
         End Set
      End Property

      Public Property PriceUpperBound() As Decimal
         Get
            Return CType(Me(Me.m_dtItem.PriceUpperBoundColumn), Decimal)
         End Get
         Set(ByVal value As Decimal)
            Me(Me.m_dtItem.PriceUpperBoundColumn) = value
         End Set
      End Property

      Public Property PictureName() As String
         Get
            Return CType(Me(Me.m_dtItem.PictureNameColumn), String)
         End Get
         Set(ByVal value As String)
            Me(Me.m_dtItem.PictureNameColumn) = value
         End Set
      End Property

      Public Property LastSold() As Date
         Get
            Try
               ' This is a nullable date following the LastReceived pattern. IsLastSoldNull and
               ' SetLastSoldNull below are its null helpers.
               Return CType(Me(Me.m_dtItem.LastSoldColumn), Date)
            Catch e As InvalidCastException
               Throw New System.Data.StrongTypingException("The value for column 'LastSold' in table 'dtDataTable' is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Date)
            Me(Me.m_dtItem.LastSoldColumn) = value
         End Set
      End Property

      Public Function IsLastSoldNull() As Boolean
         Return Me.IsNull(Me.m_dtItem.LastSoldColumn)
      End Function

      Public Sub SetLastSoldNull()
         Me(Me.m_dtItem.LastSoldColumn) = System.Convert.DBNull
      End Sub

      Public Property ExtendedDescription() As String
         Get
            ' ExtendedDescription and the SubDescription columns have no null helpers. A DBNull
            ' cell makes these getters throw InvalidCastException, not StrongTypingException.
            Return CType(Me(Me.m_dtItem.ExtendedDescriptionColumn), String)
         End Get
         Set(ByVal value As String)
            Me(Me.m_dtItem.ExtendedDescriptionColumn) = value
         End Set
      End Property

      Public Property SubDescription1() As String
         Get
            Return CType(Me(Me.m_dtItem.SubDescription1Column), String)
         End Get
         Set(ByVal value As String)
            Me(Me.m_dtItem.SubDescription1Column) = value
         End Set
      End Property

      Public Property SubDescription2() As String
         Get
            Return CType(Me(Me.m_dtItem.SubDescription2Column), String)
         End Get
         Set(ByVal value As String)
            Me(Me.m_dtItem.SubDescription2Column) = value
         End Set
      End Property

      Public Property SubDescription3() As String
         Get
            Return CType(Me(Me.m_dtItem.SubDescription3Column), String)
         End Get
         Set(ByVal value As String)
            Me(Me.m_dtItem.SubDescription3Column) = value
         End Set
      End Property

      Public Property UnitOfMeasure() As String
         Get
            Return CType(Me(Me.m_dtItem.UnitOfMeasureColumn), String)
         End Get
         Set(ByVal value As String)
            Me(Me.m_dtItem.UnitOfMeasureColumn) = value
         End Set
      End Property

      Public Property SubCategoryID() As Integer
         Get
            Return CType(Me(Me.m_dtItem.SubCategoryIDColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.SubCategoryIDColumn) = value
         End Set
      End Property

      Public Property QuantityEntryNotAllowed() As Boolean
         Get
            Return CType(Me(Me.m_dtItem.QuantityEntryNotAllowedColumn), Boolean)
         End Get
         Set(ByVal value As Boolean)
            Me(Me.m_dtItem.QuantityEntryNotAllowedColumn) = value
         End Set
      End Property

      Public Property PriceMustBeEntered() As Boolean
         Get
            Return CType(Me(Me.m_dtItem.PriceMustBeEnteredColumn), Boolean)
         End Get
         Set(ByVal value As Boolean)
            Me(Me.m_dtItem.PriceMustBeEnteredColumn) = value
         End Set
      End Property

      Public Property BlockSalesReason() As String
         Get
            Return CType(Me(Me.m_dtItem.BlockSalesReasonColumn), String)
         End Get
         Set(ByVal value As String)
            Me(Me.m_dtItem.BlockSalesReasonColumn) = value
         End Set
      End Property

      Public Property BlockSalesAfterDate() As Date
         Get
            Try
               ' The two BlockSales date columns each carry their own null helpers. Either one can
               ' be DBNull while the other holds a date, so callers must test them separately.
               Return CType(Me(Me.m_dtItem.BlockSalesAfterDateColumn), Date)
            Catch e As InvalidCastException
               Throw New System.Data.StrongTypingException("The value for column 'BlockSalesAfterDate' in table 'dtDataTable' is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Date)
            Me(Me.m_dtItem.BlockSalesAfterDateColumn) = value
         End Set
      End Property

      Public Function IsBlockSalesAfterDateNull() As Boolean
         Return Me.IsNull(Me.m_dtItem.BlockSalesAfterDateColumn)
      End Function

      Public Sub SetBlockSalesAfterDateNull()
         Me(Me.m_dtItem.BlockSalesAfterDateColumn) = System.Convert.DBNull
      End Sub

      Public Property Weight() As Double
         Get
            Return CType(Me(Me.m_dtItem.WeightColumn), Double)
         End Get
         Set(ByVal value As Double)
            Me(Me.m_dtItem.WeightColumn) = value
         End Set
      End Property

      Public Property Taxable() As Boolean
         Get
            Return CType(Me(Me.m_dtItem.TaxableColumn), Boolean)
         End Get
         Set(ByVal value As Boolean)
            Me(Me.m_dtItem.TaxableColumn) = value
         End Set
      End Property

      Public Property DBTimeStamp() As Byte()
         Get
            Try
               ' CType to Byte() on a non-array value fails as a cast, so DBNull lands in the
               ' Catch below. The returned array is the object held by the row, with no copy made
               ' here.
               Return CType(Me(Me.m_dtItem.DBTimeStampColumn), Byte())
            Catch e As InvalidCastException
               Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
            End Try
         End Get
         Set(ByVal value() As Byte)
            ' The setter parameter is declared as value() As Byte, which is the same type as
            ' Byte(). The array reference is handed to the indexer unchanged.
            Me(Me.m_dtItem.DBTimeStampColumn) = value
         End Set
      End Property

      ''' <summary>
      ''' This is the only way to test the DBTimeStamp column without risking StrongTypingException
      ''' from its getter.
      ''' </summary>
      Public Function IsDBTimeStampNull() As Boolean
         Return Me.IsNull(Me.m_dtItem.DBTimeStampColumn)
      End Function

      Public Sub SetDBTimeStampNull()
         Me(Me.m_dtItem.DBTimeStampColumn) = System.Convert.DBNull
      End Sub

      Public Property BlockSalesBeforeDate() As Date
         Get
            Try
               ' This is the same wrapper as BlockSalesAfterDate. Reading a DBNull cell raises
               ' StrongTypingException carrying the InvalidCastException inside.
               Return CType(Me(Me.m_dtItem.BlockSalesBeforeDateColumn), Date)
            Catch e As InvalidCastException
               Throw New System.Data.StrongTypingException("The value for column 'BlockSalesBeforeDate' in table 'dtDataTable' is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Date)
            Me(Me.m_dtItem.BlockSalesBeforeDateColumn) = value
         End Set
      End Property

      Public Function IsBlockSalesBeforeDateNull() As Boolean
         Return Me.IsNull(Me.m_dtItem.BlockSalesBeforeDateColumn)
      End Function

      Public Sub SetBlockSalesBeforeDateNull()
         Me(Me.m_dtItem.BlockSalesBeforeDateColumn) = System.Convert.DBNull
      End Sub

      Public Property LastCost() As Decimal
         Get
            Return CType(Me(Me.m_dtItem.LastCostColumn), Decimal)
         End Get
         Set(ByVal value As Decimal)
            Me(Me.m_dtItem.LastCostColumn) = value
         End Set
      End Property

      Public Property ReplacementCost() As Decimal
         Get
            Return CType(Me(Me.m_dtItem.ReplacementCostColumn), Decimal)
         End Get
         Set(ByVal value As Decimal)
            Me(Me.m_dtItem.ReplacementCostColumn) = value
         End Set
      End Property

      Public Property WebItem() As Boolean
         Get
            Return CType(Me(Me.m_dtItem.WebItemColumn), Boolean)
         End Get
         Set(ByVal value As Boolean)
            Me(Me.m_dtItem.WebItemColumn) = value
         End Set
      End Property

      Public Property BlockSalesType() As Integer
         Get
            ' The BlockSalesType and SaleType columns are plain Integers, and the numbers are not
            ' interpreted here. Their meaning is decided by whatever reads them.
            Return CType(Me(Me.m_dtItem.BlockSalesTypeColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.BlockSalesTypeColumn) = value
         End Set
      End Property

      Public Property BlockSalesScheduleID() As Integer
         Get
            Return CType(Me(Me.m_dtItem.BlockSalesScheduleIDColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.BlockSalesScheduleIDColumn) = value
         End Set
      End Property

      Public Property SaleType() As Integer
         Get
            Return CType(Me(Me.m_dtItem.SaleTypeColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.SaleTypeColumn) = value
         End Set
      End Property

      Public Property SaleScheduleID() As Integer
         Get
            Return CType(Me(Me.m_dtItem.SaleScheduleIDColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.SaleScheduleIDColumn) = value
         End Set
      End Property

      Public Property Consignment() As Boolean
         Get
            Return CType(Me(Me.m_dtItem.ConsignmentColumn), Boolean)
         End Get
         Set(ByVal value As Boolean)
            Me(Me.m_dtItem.ConsignmentColumn) = value
         End Set
      End Property

      Public Property Inactive() As Boolean
         Get
            Return CType(Me(Me.m_dtItem.InactiveColumn), Boolean)
         End Get
         Set(ByVal value As Boolean)
            Me(Me.m_dtItem.InactiveColumn) = value
         End Set
      End Property

      Public Property LastCounted() As Date
         Get
            Try
               ' LastCounted can be empty. Test it with IsLastCountedNull, and clear it with
               ' SetLastCountedNull.
               Return CType(Me(Me.m_dtItem.LastCountedColumn), Date)
            Catch e As InvalidCastException
               Throw New System.Data.StrongTypingException("The value for column 'LastCounted' in table 'dtDataTable' is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Date)
            Me(Me.m_dtItem.LastCountedColumn) = value
         End Set
      End Property

      Public Function IsLastCountedNull() As Boolean
         Return Me.IsNull(Me.m_dtItem.LastCountedColumn)
      End Function

      Public Sub SetLastCountedNull()
         Me(Me.m_dtItem.LastCountedColumn) = System.Convert.DBNull
      End Sub

      Public Property DoNotOrder() As Boolean
         Get
            Return CType(Me(Me.m_dtItem.DoNotOrderColumn), Boolean)
         End Get
         Set(ByVal value As Boolean)
            Me(Me.m_dtItem.DoNotOrderColumn) = value
         End Set
      End Property

      Public Property MSRP() As Decimal
         Get
            Return CType(Me(Me.m_dtItem.MSRPColumn), Decimal)
         End Get
         Set(ByVal value As Decimal)
            Me(Me.m_dtItem.MSRPColumn) = value
         End Set
      End Property

      Public Property DateCreated() As Date
         Get
            ' DateCreated has no null helpers. This getter expects the cell to always hold a Date
            ' and throws InvalidCastException otherwise.
            Return CType(Me(Me.m_dtItem.DateCreatedColumn), Date)
         End Get
         Set(ByVal value As Date)
            Me(Me.m_dtItem.DateCreatedColumn) = value
         End Set
      End Property

      Public Property Content() As String
         Get
            Return CType(Me(Me.m_dtItem.ContentColumn), String)
         End Get
         Set(ByVal value As String)
            Me(Me.m_dtItem.ContentColumn) = value
         End Set
      End Property

      Public Property UsuallyShip() As String
         Get
            Return CType(Me(Me.m_dtItem.UsuallyShipColumn), String)
         End Get
         Set(ByVal value As String)
            Me(Me.m_dtItem.UsuallyShipColumn) = value
         End Set
      End Property

      Public Property NumberFormat() As String
         Get
            Try
               ' NumberFormat is the only String column here besides Notes with a
               ' StrongTypingException wrapper and null helpers.
               Return CType(Me(Me.m_dtItem.NumberFormatColumn), String)
            Catch e As InvalidCastException
               Throw New System.Data.StrongTypingException("The value for column 'NumberFormat' in table 'dtDataTable' is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As String)
            Me(Me.m_dtItem.NumberFormatColumn) = value
         End Set
      End Property

      Public Function IsNumberFormatNull() As Boolean
         Return Me.IsNull(Me.m_dtItem.NumberFormatColumn)
      End Function

      Public Sub SetNumberFormatNull()
         Me(Me.m_dtItem.NumberFormatColumn) = System.Convert.DBNull
      End Sub

      Public Property ItemCannotBeRet() As Boolean
         Get
            Try
               ' This Boolean can be DBNull, so it has three states: True, False, and unset. Check
               ' IsItemCannotBeRetNull before reading it to tell unset apart from False.
               Return CType(Me(Me.m_dtItem.ItemCannotBeRetColumn), Boolean)
            Catch e As InvalidCastException
               Throw New System.Data.StrongTypingException("The value for column 'ItemCannotBeRet' in table 'dtDataTable' is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Boolean)
            Me(Me.m_dtItem.ItemCannotBeRetColumn) = value
         End Set
      End Property

      Public Function IsItemCannotBeRetNull() As Boolean
         Return Me.IsNull(Me.m_dtItem.ItemCannotBeRetColumn)
      End Function

      Public Sub SetItemCannotBeRetNull()
         Me(Me.m_dtItem.ItemCannotBeRetColumn) = System.Convert.DBNull
      End Sub

      Public Property ItemCannotBeSold() As Boolean
         Get
            Try
               ' This follows the same three-state pattern as ItemCannotBeRet. A DBNull cell
               ' throws StrongTypingException here instead of reading as False.
               Return CType(Me(Me.m_dtItem.ItemCannotBeSoldColumn), Boolean)
            Catch e As InvalidCastException
               Throw New System.Data.StrongTypingException("The value for column 'ItemCannotBeSold' in table 'dtDataTable' is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Boolean)
            Me(Me.m_dtItem.ItemCannotBeSoldColumn) = value
         End Set
      End Property

      Public Function IsItemCannotBeSoldNull() As Boolean
         Return Me.IsNull(Me.m_dtItem.ItemCannotBeSoldColumn)
      End Function

      Public Sub SetItemCannotBeSoldNull()
         Me(Me.m_dtItem.ItemCannotBeSoldColumn) = System.Convert.DBNull
      End Sub

      Public Property IsAutogenerated() As Boolean
         Get
            Try
               ' Because of the Is prefix on the property name, the generated test below is named
               ' IsIsAutogeneratedNull.
               Return CType(Me(Me.m_dtItem.IsAutogeneratedColumn), Boolean)
            Catch e As InvalidCastException
               Throw New System.Data.StrongTypingException("The value for column 'IsAutogenerated' in table 'dtDataTable' is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Boolean)
            Me(Me.m_dtItem.IsAutogeneratedColumn) = value
         End Set
      End Property

      Public Function IsIsAutogeneratedNull() As Boolean
         Return Me.IsNull(Me.m_dtItem.IsAutogeneratedColumn)
      End Function

      Public Sub SetIsAutogeneratedNull()
         Me(Me.m_dtItem.IsAutogeneratedColumn) = System.Convert.DBNull
      End Sub

      Public Property IsGlobalvoucher() As Boolean
         Get
            ' Unlike the neighbouring flags, IsGlobalvoucher has no null helpers. A DBNull cell
            ' throws InvalidCastException directly.
            Return CType(Me(Me.m_dtItem.IsGlobalvoucherColumn), Boolean)
         End Get
         Set(ByVal value As Boolean)
            Me(Me.m_dtItem.IsGlobalvoucherColumn) = value
         End Set
      End Property

      Public Property DeleteZeroBalanceEntry() As Boolean
         Get
            Try
               ' This is a three-state Boolean like ItemCannotBeRet. Its null helpers follow
               ' immediately below.
               Return CType(Me(Me.m_dtItem.DeleteZeroBalanceEntryColumn), Boolean)
            Catch e As InvalidCastException
               Throw New System.Data.StrongTypingException("The value for column 'DeleteZeroBalanceEntry' in table 'dtDataTable' is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Boolean)
            Me(Me.m_dtItem.DeleteZeroBalanceEntryColumn) = value
         End Set
      End Property

      Public Function IsDeleteZeroBalanceEntryNull() As Boolean
         Return Me.IsNull(Me.m_dtItem.DeleteZeroBalanceEntryColumn)
      End Function

      ''' <summary>
      ''' Writes DBNull so that IsDeleteZeroBalanceEntryNull reports True. This is different from
      ''' assigning False.
      ''' </summary>
      Public Sub SetDeleteZeroBalanceEntryNull()
         Me(Me.m_dtItem.DeleteZeroBalanceEntryColumn) = System.Convert.DBNull
      End Sub

      Public Property TenderID() As Integer
         Get
            ' TenderID is the last typed column accessor. Like the other Integer columns, it gives
            ' no special handling to DBNull.
            Return CType(Me(Me.m_dtItem.TenderIDColumn), Integer)
         End Get
         Set(ByVal value As Integer)
            Me(Me.m_dtItem.TenderIDColumn) = value
         End Set
      End Property

   End Class

   ''' <summary>
   ''' Event data for item-row change notifications. It hands handlers the typed clsDrItem directly,
   ''' so they need not cast from DataRow.
   ''' </summary>
   Friend Class clsDtItemRowChangeEventArgs
      Inherits System.EventArgs

      ''' <summary>
      ''' Set only in the constructor and never reassigned here, so every reader sees the row the
      ''' event was created for.
      ''' </summary>
      Private eventRow As clsDrItem

      ''' <summary>
      ''' Records which DataRowAction (for example Add, Change or Delete) the row went through. Like
      ''' the row, it is fixed at construction.
      ''' </summary>
      Private eventAction As System.Data.DataRowAction

      ''' <summary>
      ''' Stores both arguments as given with no checks. A Nothing row is kept and returned later by
      ''' Row.
      ''' </summary>
      Public Sub New(ByVal row As clsDrItem, ByVal action As System.Data.DataRowAction)
         MyBase.New()
         Me.eventRow = row
         Me.eventAction = action
      End Sub

      ''' <summary>
      ''' Returns the stored reference, not a copy. Changes made through it affect the live row.
      ''' </summary>
      Public ReadOnly Property Row() As clsDrItem
         Get
            Return Me.eventRow
         End Get
      End Property

      ''' <summary>
      ''' Read-only, so a handler cannot change the reported action for later handlers.
      ''' </summary>
      Public ReadOnly Property Action() As System.Data.DataRowAction
         Get
            Return Me.eventAction
         End Get
      End Property
   End Class

End Class
