' Defines a typed table and row for transaction entries, built on ADO.NET DataTable and DataRow,
' plus the event-args type for its row events. The table builds its 25 columns in InitClass and
' keeps a field per column, which InitVars re-binds by column name, for example after Clone. Rows
' are made only through the table's row-builder override, so each row caches its owning table and
' reads and writes cells through that table's column fields. The base table's row events are
' forwarded as typed events that carry the typed row and the DataRowAction.
Partial Friend NotInheritable Class clsDbTransactionEntry
	
	Partial Friend Class clsDtTransactionEntry
		Inherits System.Data.TypedTableBase(Of clsDrTransactionEntry)
		
		''' <summary>
		''' One field per column: InitClass sets them when it builds the schema, and InitVars
		''' re-binds them by name. Every typed row accessor reads through these fields, so a Nothing
		''' field breaks cell access for that column.
		''' </summary>
		Private m_dcCommission As System.Data.DataColumn
		
		Private m_dcCost As System.Data.DataColumn
		
		Private m_dcFullPrice As System.Data.DataColumn
		
		Private m_dcStoreID As System.Data.DataColumn
		
		Private m_dcID As System.Data.DataColumn
		
		Private m_dcTransactionNumber As System.Data.DataColumn
		
		Private m_dcItemID As System.Data.DataColumn
		
		Private m_dcPrice As System.Data.DataColumn
		
		Private m_dcPriceSource As System.Data.DataColumn
		
		Private m_dcQuantity As System.Data.DataColumn
		
		Private m_dcSalesRepID As System.Data.DataColumn
		
		Private m_dcTaxable As System.Data.DataColumn
		
		Private m_dcDetailID As System.Data.DataColumn
		
		Private m_dcComment As System.Data.DataColumn
		
		Private m_dcDBTimeStamp As System.Data.DataColumn
		
		Private m_dcDiscountReasonCodeID As System.Data.DataColumn
		
		Private m_dcReturnReasonCodeID As System.Data.DataColumn
		
		Private m_dcTaxChangeReasonCodeID As System.Data.DataColumn
		
		Private m_dcSalesTax As System.Data.DataColumn
		
		Private m_dcQuantityDiscountID As System.Data.DataColumn
		
		Private m_dcItemType As System.Data.DataColumn
		
		Private m_dcComputedQuantity As System.Data.DataColumn
		
		Private m_dcTransactionTime As System.Data.DataColumn
		
		Private m_dcIsAddMoney As System.Data.DataColumn
		
		Private m_dcVoucherID As System.Data.DataColumn
		
		''' <summary>
		''' These typed events are raised by the OnRow* overrides below, after the base DataTable
		''' raises its own untyped events.
		''' </summary>
		Public Event TransactionEntryRowChanging As TransactionEntryRowChangeEventHandler
		
		Public Event TransactionEntryRowChanged As TransactionEntryRowChangeEventHandler
		
		''' <summary>
		''' Deleting fires before the row is marked deleted and Deleted fires after, following the
		''' base DataTable order.
		''' </summary>
		Public Event TransactionEntryRowDeleting As TransactionEntryRowChangeEventHandler
		Public Event TransactionEntryRowDeleted As TransactionEntryRowChangeEventHandler
		
		''' <summary>
		''' The column accessors return the table's own DataColumn objects, so callers can index
		''' rows or check IsNull without knowing column names.
		''' </summary>
		Public ReadOnly Property DetailIDColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcDetailID
			End Get
		End Property
		
		Public ReadOnly Property CommentColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcComment
			End Get
		End Property
		
		''' <summary>
		''' DBTimeStamp is a byte-array column and one of only three columns that allow DBNull.
		''' </summary>
		Public ReadOnly Property DBTimeStampColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcDBTimeStamp
			End Get
		End Property
		
		Public ReadOnly Property DiscountReasonCodeIDColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcDiscountReasonCodeID
			End Get
		End Property
		
		Public ReadOnly Property ReturnReasonCodeIDColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcReturnReasonCodeID
			End Get
		End Property
		
		Public ReadOnly Property TaxChangeReasonCodeIDColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcTaxChangeReasonCodeID
			End Get
		End Property
		
		Public ReadOnly Property SalesTaxColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcSalesTax
			End Get
		End Property
		
		Public ReadOnly Property QuantityDiscountIDColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcQuantityDiscountID
			End Get
		End Property
		
		Public ReadOnly Property ItemTypeColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcItemType
			End Get
		End Property
		
		''' <summary>
		''' ComputedQuantity allows DBNull, so rows pair it with IsComputedQuantityNull and
		''' SetComputedQuantityNull.
		''' </summary>
		Public ReadOnly Property ComputedQuantityColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcComputedQuantity
			End Get
		End Property
		
		''' <summary>
		''' TransactionTime allows DBNull, like ComputedQuantity and DBTimeStamp.
		''' </summary>
		Public ReadOnly Property TransactionTimeColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcTransactionTime
			End Get
		End Property
		
		Public ReadOnly Property IsAddMoneyColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcIsAddMoney
			End Get
		End Property
		
		Public ReadOnly Property VoucherIDColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcVoucherID
			End Get
		End Property
		
		''' <summary>
		''' Rows.Count still includes rows that are marked Deleted until AcceptChanges removes them,
		''' so this is not a count of live entries.
		''' </summary>
		Public ReadOnly Property Count() As Integer
			Get
				Return Me.Rows.Count
			End Get
		End Property
		
		''' <summary>
		''' Casts the untyped row to the typed row. An index outside 0 to Count - 1 makes the Rows
		''' collection throw.
		''' </summary>
		Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrTransactionEntry
			Get
				Return CType(Me.Rows(index),clsDrTransactionEntry)
			End Get
		End Property
		
		''' <summary>
		''' Adds a row already made with NewTransactionEntryRow. The base collection rejects a row
		''' that belongs to another table or is already in this one, and non-null checks run here.
		''' </summary>
		Public Overloads Sub AddTransactionEntryRow(ByVal row As clsDrTransactionEntry)
			Me.Rows.Add(row)
		End Sub
		
		''' <summary>
		''' Builds a row from 24 values, placing them in the column order InitClass sets up, and
		''' adds it to the table. DBTimeStamp has no parameter.
		''' </summary>
		Public Overloads Function AddTransactionEntryRow(ByVal Commission As Decimal, ByVal Cost As Decimal, ByVal FullPrice As Decimal, ByVal StoreID As Integer, ByVal ID As Integer, ByVal TransactionNumber As Integer, ByVal ItemID As Integer, ByVal Price As Decimal, ByVal PriceSource As Short, ByVal Quantity As Double, ByVal SalesRepID As Integer, ByVal Taxable As Boolean, ByVal DetailID As Integer, ByVal Comment As String, ByVal DiscountReasonCodeID As Integer, ByVal ReturnReasonCodeID As Integer, ByVal TaxChangeReasonCodeID As Integer, ByVal SalesTax As Decimal, ByVal QuantityDiscountID As Integer, ByVal ItemType As Integer, ByVal ComputedQuantity As Double, ByVal TransactionTime As Date, ByVal IsAddMoney As Boolean, ByVal VoucherID As Integer) As clsDrTransactionEntry
			Dim rowclsDrTransactionEntry As clsDrTransactionEntry = CType(Me.NewRow,clsDrTransactionEntry)
			' The array has 25 slots to match the 25 columns. Nothing sits at index 14, which is
			' DBTimeStamp's position. A Nothing entry in ItemArray leaves that column at its
			' current value, so a fresh row keeps DBNull there. Moving any column in InitClass
			' shifts every later value into the wrong column.
			Dim columnValuesArray() As Object = New Object() {Commission, Cost, FullPrice, StoreID, ID, TransactionNumber, ItemID, Price, PriceSource, Quantity, SalesRepID, Taxable, DetailID, Comment, Nothing, DiscountReasonCodeID, ReturnReasonCodeID, TaxChangeReasonCodeID, SalesTax, QuantityDiscountID, ItemType, ComputedQuantity, TransactionTime, IsAddMoney, VoucherID}
			' Assigning ItemArray converts each value to its column's type and throws if a value
			' cannot be converted.
			rowclsDrTransactionEntry.ItemArray = columnValuesArray
			' Non-null constraints are checked when the row is added. Comment disallows DBNull, so
			' a Comment of Nothing leaves DBNull in a non-nullable column and the add fails.
			Me.Rows.Add(rowclsDrTransactionEntry)
			Return rowclsDrTransactionEntry
		End Function
		
		''' <summary>
		''' MyBase.Clone copies the schema into a fresh instance from CreateInstance. That copy has
		''' its own DataColumn objects, so InitVars must look them up again or the clone's column
		''' fields would not point at the clone's columns.
		''' </summary>
		Public Overrides Function Clone() As System.Data.DataTable
			Dim cln As clsDtTransactionEntry = CType(MyBase.Clone,clsDtTransactionEntry)
			cln.InitVars
			Return cln
		End Function
		
		''' <summary>
		''' Used by the base Clone and Copy so that copies are this typed table and not a plain
		''' DataTable.
		''' </summary>
		Protected Overrides Function CreateInstance() As System.Data.DataTable
			Return New clsDtTransactionEntry()
		End Function
		
		''' <summary>
		''' Binds each field by column name. DataColumnCollection's string indexer returns Nothing
		''' for an unknown name, so a schema missing a column leaves that field Nothing without any
		''' error here.
		''' </summary>
		Friend Sub InitVars()
			Me.m_dcCommission = MyBase.Columns("Commission")
			Me.m_dcCost = MyBase.Columns("Cost")
			Me.m_dcFullPrice = MyBase.Columns("FullPrice")
			Me.m_dcStoreID = MyBase.Columns("StoreID")
			Me.m_dcID = MyBase.Columns("ID")
			Me.m_dcTransactionNumber = MyBase.Columns("TransactionNumber")
			Me.m_dcItemID = MyBase.Columns("ItemID")
			Me.m_dcPrice = MyBase.Columns("Price")
			Me.m_dcPriceSource = MyBase.Columns("PriceSource")
			Me.m_dcQuantity = MyBase.Columns("Quantity")
			Me.m_dcSalesRepID = MyBase.Columns("SalesRepID")
			Me.m_dcTaxable = MyBase.Columns("Taxable")
			Me.m_dcDetailID = MyBase.Columns("DetailID")
			Me.m_dcComment = MyBase.Columns("Comment")
			Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
			Me.m_dcDiscountReasonCodeID = MyBase.Columns("DiscountReasonCodeID")
			Me.m_dcReturnReasonCodeID = MyBase.Columns("ReturnReasonCodeID")
			Me.m_dcTaxChangeReasonCodeID = MyBase.Columns("TaxChangeReasonCodeID")
			Me.m_dcSalesTax = MyBase.Columns("SalesTax")
			Me.m_dcQuantityDiscountID = MyBase.Columns("QuantityDiscountID")
			Me.m_dcItemType = MyBase.Columns("ItemType")
			Me.m_dcComputedQuantity = MyBase.Columns("ComputedQuantity")
			Me.m_dcTransactionTime = MyBase.Columns("TransactionTime")
			Me.m_dcIsAddMoney = MyBase.Columns("IsAddMoney")
			Me.m_dcVoucherID = MyBase.Columns("VoucherID")
		End Sub
		
		''' <summary>
		''' Builds the schema. The order of the Columns.Add calls fixes the ItemArray positions that
		''' AddTransactionEntryRow relies on, for example Commission at 0, Comment at 13,
		''' DBTimeStamp at 14 and VoucherID at 24.
		''' </summary>
		Private Sub InitClass()
			Me.m_dcCommission = New System.Data.DataColumn("Commission", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			' AllowDBNull false makes adding a row with DBNull in this column throw. All columns
			' here disallow DBNull except DBTimeStamp, ComputedQuantity and TransactionTime.
			Me.m_dcCommission.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcCommission)
			Me.m_dcCost = New System.Data.DataColumn("Cost", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCost.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcCost)
			Me.m_dcFullPrice = New System.Data.DataColumn("FullPrice", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcFullPrice.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcFullPrice)
			Me.m_dcStoreID = New System.Data.DataColumn("StoreID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcStoreID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcStoreID)
			Me.m_dcID = New System.Data.DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcID)
			Me.m_dcTransactionNumber = New System.Data.DataColumn("TransactionNumber", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcTransactionNumber.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcTransactionNumber)
			Me.m_dcItemID = New System.Data.DataColumn("ItemID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcItemID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcItemID)
			Me.m_dcPrice = New System.Data.DataColumn("Price", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcPrice.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcPrice)
			' PriceSource is Short and not Integer, so values must fit in 16 bits when written
			' through the row.
			Me.m_dcPriceSource = New System.Data.DataColumn("PriceSource", GetType(Short), Nothing, System.Data.MappingType.Element)
			Me.m_dcPriceSource.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcPriceSource)
			' Quantity is stored as Double and not Decimal, unlike the money columns.
			Me.m_dcQuantity = New System.Data.DataColumn("Quantity", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcQuantity.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcQuantity)
			Me.m_dcSalesRepID = New System.Data.DataColumn("SalesRepID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcSalesRepID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcSalesRepID)
			Me.m_dcTaxable = New System.Data.DataColumn("Taxable", GetType(Boolean), Nothing, System.Data.MappingType.Element)
			Me.m_dcTaxable.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcTaxable)
			Me.m_dcDetailID = New System.Data.DataColumn("DetailID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcDetailID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcDetailID)
			' Comment is the only String column, and it disallows DBNull, so rows need a real
			' string here before they are added.
			Me.m_dcComment = New System.Data.DataColumn("Comment", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcComment.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcComment)
			' The byte-array column allows DBNull, so a new row can leave it empty. The row's
			' DBTimeStamp getter throws StrongTypingException while it is empty.
			Me.m_dcDBTimeStamp = New System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
			Me.m_dcDBTimeStamp.AllowDBNull = true
			MyBase.Columns.Add(Me.m_dcDBTimeStamp)
			Me.m_dcDiscountReasonCodeID = New System.Data.DataColumn("DiscountReasonCodeID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcDiscountReasonCodeID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcDiscountReasonCodeID)
			Me.m_dcReturnReasonCodeID = New System.Data.DataColumn("ReturnReasonCodeID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcReturnReasonCodeID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcReturnReasonCodeID)
			Me.m_dcTaxChangeReasonCodeID = New System.Data.DataColumn("TaxChangeReasonCodeID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcTaxChangeReasonCodeID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcTaxChangeReasonCodeID)
			Me.m_dcSalesTax = New System.Data.DataColumn("SalesTax", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcSalesTax.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcSalesTax)
			Me.m_dcQuantityDiscountID = New System.Data.DataColumn("QuantityDiscountID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcQuantityDiscountID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcQuantityDiscountID)
			Me.m_dcItemType = New System.Data.DataColumn("ItemType", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcItemType.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcItemType)
			' ComputedQuantity and the TransactionTime column below are the nullable non-array
			' columns, each with Is*Null and Set*Null helpers on the row.
			Me.m_dcComputedQuantity = New System.Data.DataColumn("ComputedQuantity", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcComputedQuantity.AllowDBNull = true
			MyBase.Columns.Add(Me.m_dcComputedQuantity)
			Me.m_dcTransactionTime = New System.Data.DataColumn("TransactionTime", GetType(Date), Nothing, System.Data.MappingType.Element)
			Me.m_dcTransactionTime.AllowDBNull = true
			MyBase.Columns.Add(Me.m_dcTransactionTime)
			Me.m_dcIsAddMoney = New System.Data.DataColumn("IsAddMoney", GetType(Boolean), Nothing, System.Data.MappingType.Element)
			Me.m_dcIsAddMoney.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcIsAddMoney)
			Me.m_dcVoucherID = New System.Data.DataColumn("VoucherID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcVoucherID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcVoucherID)
		End Sub
		
		''' <summary>
		''' Creates a detached typed row with default cell values. It is not in the table until it
		''' is passed to AddTransactionEntryRow.
		''' </summary>
		Public Function NewTransactionEntryRow() As clsDrTransactionEntry
			Return CType(Me.NewRow,clsDrTransactionEntry)
		End Function
		
		''' <summary>
		''' DataTable.NewRow calls this, so every row from this table is a clsDrTransactionEntry
		''' whose constructor caches the table.
		''' </summary>
		Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
			Return New clsDrTransactionEntry(builder)
		End Function
		
		''' <summary>
		''' Tells the base table which row type to use when it creates typed row arrays.
		''' </summary>
		Protected Overrides Function GetRowType() As System.Type
			Return GetType(clsDrTransactionEntry)
		End Function
		
		''' <summary>
		''' The base call runs first so its untyped RowChanged handlers fire before the typed one.
		''' The typed event fires only when a handler is attached, since the hidden event field is
		''' Nothing otherwise.
		''' </summary>
		Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			If (Not (Me.TransactionEntryRowChangedEvent) Is Nothing) Then
				' e.Row is cast to the typed row. That cast holds because NewRowFromBuilder makes
				' every row of this table a clsDrTransactionEntry.
				RaiseEvent TransactionEntryRowChanged(Me, New clsDtTransactionEntryRowChangeEventArgs(CType(e.Row,clsDrTransactionEntry), e.Action))
			End If
		End Sub
		
		''' <summary>
		''' Fires before a change is committed. Handlers that throw here stop the change, following
		''' base DataTable behaviour.
		''' </summary>
		Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			If (Not (Me.TransactionEntryRowChangingEvent) Is Nothing) Then
				RaiseEvent TransactionEntryRowChanging(Me, New clsDtTransactionEntryRowChangeEventArgs(CType(e.Row,clsDrTransactionEntry), e.Action))
			End If
		End Sub
		
		''' <summary>
		''' Forwards the base Deleted notification in the same way as OnRowChanged.
		''' </summary>
		Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			If (Not (Me.TransactionEntryRowDeletedEvent) Is Nothing) Then
				RaiseEvent TransactionEntryRowDeleted(Me, New clsDtTransactionEntryRowChangeEventArgs(CType(e.Row,clsDrTransactionEntry), e.Action))
			End If
		End Sub
		
		''' <summary>
		''' Forwards the base Deleting notification, after the base handlers, only if a typed
		''' handler exists.
		''' </summary>
		Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			If (Not (Me.TransactionEntryRowDeletingEvent) Is Nothing) Then
				RaiseEvent TransactionEntryRowDeleting(Me, New clsDtTransactionEntryRowChangeEventArgs(CType(e.Row,clsDrTransactionEntry), e.Action))
			End If
		End Sub
		
		''' <summary>
		''' Rows.Remove takes the row out of the collection at once, unlike DataRow.Delete, which
		''' only marks it Deleted for a later AcceptChanges or update.
		''' </summary>
		Public Sub RemoveTransactionEntryRow(ByVal row As clsDrTransactionEntry)
			Me.Rows.Remove(row)
		End Sub
		
		''' <summary>
		''' Handler signature shared by all four typed row events. The e argument carries the typed
		''' row and the action.
		''' </summary>
		Public Delegate Sub TransactionEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtTransactionEntryRowChangeEventArgs)
	End Class
	
	''' <summary>
	''' Typed row whose properties read and write cells through the owning table's column fields.
	''' </summary>
	Friend Class clsDrTransactionEntry
		Inherits System.Data.DataRow
		
		''' <summary>
		''' Cached owner table, so each accessor can reach the column objects without casting
		''' Me.Table every time.
		''' </summary>
		Private m_dtTransactionEntry As clsDtTransactionEntry
		
		''' <summary>
		''' Only the table's NewRowFromBuilder calls this. The cast succeeds because the builder's
		''' table is always clsDtTransactionEntry.
		''' </summary>
		Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
			MyBase.New(rb)
			Me.m_dtTransactionEntry = CType(Me.Table,clsDtTransactionEntry)
		End Sub
		
		Public Property Commission() As Decimal
			Get
				' Non-null columns have no try/catch. If the cell holds DBNull, for example before
				' a detached row is filled, CType throws InvalidCastException directly.
				Return CType(Me(Me.m_dtTransactionEntry.CommissionColumn),Decimal)
			End Get
			Set
				' Writing through the DataRow indexer converts the value to the column type. On a
				' row in a table, it raises the table's RowChanging and RowChanged, which reach
				' the typed events above.
				Me(Me.m_dtTransactionEntry.CommissionColumn) = value
			End Set
		End Property
		
		Public Property Cost() As Decimal
			Get
				Return CType(Me(Me.m_dtTransactionEntry.CostColumn),Decimal)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.CostColumn) = value
			End Set
		End Property
		
		Public Property FullPrice() As Decimal
			Get
				Return CType(Me(Me.m_dtTransactionEntry.FullPriceColumn),Decimal)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.FullPriceColumn) = value
			End Set
		End Property
		
		Public Property StoreID() As Integer
			Get
				Return CType(Me(Me.m_dtTransactionEntry.StoreIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.StoreIDColumn) = value
			End Set
		End Property
		
		Public Property ID() As Integer
			Get
				Return CType(Me(Me.m_dtTransactionEntry.IDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.IDColumn) = value
			End Set
		End Property
		
		Public Property TransactionNumber() As Integer
			Get
				Return CType(Me(Me.m_dtTransactionEntry.TransactionNumberColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.TransactionNumberColumn) = value
			End Set
		End Property
		
		Public Property ItemID() As Integer
			Get
				Return CType(Me(Me.m_dtTransactionEntry.ItemIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.ItemIDColumn) = value
			End Set
		End Property
		
		Public Property Price() As Decimal
			Get
				Return CType(Me(Me.m_dtTransactionEntry.PriceColumn),Decimal)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.PriceColumn) = value
			End Set
		End Property
		
		Public Property PriceSource() As Short
			Get
				Return CType(Me(Me.m_dtTransactionEntry.PriceSourceColumn),Short)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.PriceSourceColumn) = value
			End Set
		End Property
		
		Public Property Quantity() As Double
			Get
				Return CType(Me(Me.m_dtTransactionEntry.QuantityColumn),Double)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.QuantityColumn) = value
			End Set
		End Property
		
		Public Property SalesRepID() As Integer
			Get
				Return CType(Me(Me.m_dtTransactionEntry.SalesRepIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.SalesRepIDColumn) = value
			End Set
		End Property
		
		Public Property Taxable() As Boolean
			Get
				Return CType(Me(Me.m_dtTransactionEntry.TaxableColumn),Boolean)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.TaxableColumn) = value
			End Set
		End Property
		
		Public Property DetailID() As Integer
			Get
				Return CType(Me(Me.m_dtTransactionEntry.DetailIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.DetailIDColumn) = value
			End Set
		End Property
		
		Public Property Comment() As String
			Get
				Return CType(Me(Me.m_dtTransactionEntry.CommentColumn),String)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.CommentColumn) = value
			End Set
		End Property
		
		''' <summary>
		''' One of three nullable columns. Callers should test IsDBTimeStampNull first, because
		''' reading DBNull is turned into a StrongTypingException.
		''' </summary>
		Public Property DBTimeStamp() As Byte()
			Get
				Try 
					Return CType(Me(Me.m_dtTransactionEntry.DBTimeStampColumn),Byte())
				Catch e As System.InvalidCastException
					Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtTransactionEntry.DBTimeStampColumn) = value
			End Set
		End Property
		
		''' <summary>
		''' Returns True when the cell is DBNull. This is the safe check before reading DBTimeStamp.
		''' </summary>
		Public Function IsDBTimeStampNull() As Boolean
			Return Me.IsNull(Me.m_dtTransactionEntry.DBTimeStampColumn)
		End Function
		
		''' <summary>
		''' Writes DBNull, which only the three nullable columns accept.
		''' </summary>
		Public Sub SetDBTimeStampNull()
			Me(Me.m_dtTransactionEntry.DBTimeStampColumn) = System.Convert.DBNull
		End Sub
		
		Public Property DiscountReasonCodeID() As Integer
			Get
				Return CType(Me(Me.m_dtTransactionEntry.DiscountReasonCodeIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.DiscountReasonCodeIDColumn) = value
			End Set
		End Property
		
		Public Property ReturnReasonCodeID() As Integer
			Get
				Return CType(Me(Me.m_dtTransactionEntry.ReturnReasonCodeIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.ReturnReasonCodeIDColumn) = value
			End Set
		End Property
		
		Public Property TaxChangeReasonCodeID() As Integer
			Get
				Return CType(Me(Me.m_dtTransactionEntry.TaxChangeReasonCodeIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.TaxChangeReasonCodeIDColumn) = value
			End Set
		End Property
		
		Public Property SalesTax() As Decimal
			Get
				Return CType(Me(Me.m_dtTransactionEntry.SalesTaxColumn),Decimal)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.SalesTaxColumn) = value
			End Set
		End Property
		
		Public Property QuantityDiscountID() As Integer
			Get
				Return CType(Me(Me.m_dtTransactionEntry.QuantityDiscountIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.QuantityDiscountIDColumn) = value
			End Set
		End Property
		
		Public Property ItemType() As Integer
			Get
				Return CType(Me(Me.m_dtTransactionEntry.ItemTypeColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.ItemTypeColumn) = value
			End Set
		End Property
		
		''' <summary>
		''' Same null handling as DBTimeStamp. A DBNull cell makes the getter throw
		''' StrongTypingException, so check IsComputedQuantityNull first.
		''' </summary>
		Public Property ComputedQuantity() As Double
			Get
				Try 
					Return CType(Me(Me.m_dtTransactionEntry.ComputedQuantityColumn),Double)
				Catch e As System.InvalidCastException
					Throw New System.Data.StrongTypingException("The value for column 'ComputedQuantity' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtTransactionEntry.ComputedQuantityColumn) = value
			End Set
		End Property
		
		Public Function IsComputedQuantityNull() As Boolean
			Return Me.IsNull(Me.m_dtTransactionEntry.ComputedQuantityColumn)
		End Function
		
		''' <summary>
		''' Clears ComputedQuantity to DBNull, which its column allows.
		''' </summary>
		Public Sub SetComputedQuantityNull()
			Me(Me.m_dtTransactionEntry.ComputedQuantityColumn) = System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' Nullable Date column with the same try/catch pattern as the other nullable columns.
		''' </summary>
		Public Property TransactionTime() As Date
			Get
				Try 
					Return CType(Me(Me.m_dtTransactionEntry.TransactionTimeColumn),Date)
				Catch e As System.InvalidCastException
					Throw New System.Data.StrongTypingException("The value for column 'TransactionTime' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtTransactionEntry.TransactionTimeColumn) = value
			End Set
		End Property
		
		Public Function IsTransactionTimeNull() As Boolean
			Return Me.IsNull(Me.m_dtTransactionEntry.TransactionTimeColumn)
		End Function
		
		''' <summary>
		''' Clears TransactionTime to DBNull. Later reads of TransactionTime throw until a date is
		''' written.
		''' </summary>
		Public Sub SetTransactionTimeNull()
			Me(Me.m_dtTransactionEntry.TransactionTimeColumn) = System.Convert.DBNull
		End Sub
		
		Public Property IsAddMoney() As Boolean
			Get
				Return CType(Me(Me.m_dtTransactionEntry.IsAddMoneyColumn),Boolean)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.IsAddMoneyColumn) = value
			End Set
		End Property
		
		''' <summary>
		''' VoucherID disallows DBNull, so it must hold an Integer before the row is added.
		''' </summary>
		Public Property VoucherID() As Integer
			Get
				Return CType(Me(Me.m_dtTransactionEntry.VoucherIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransactionEntry.VoucherIDColumn) = value
			End Set
		End Property
	End Class
	
	''' <summary>
	''' Event data for the typed row events: the affected typed row and the DataRowAction from the
	''' base event, such as Add, Change or Delete.
	''' </summary>
	Friend Class clsDtTransactionEntryRowChangeEventArgs
		Inherits System.EventArgs
		
		Private eventRow As clsDrTransactionEntry
		
		Private eventAction As System.Data.DataRowAction
		
		''' <summary>
		''' Both values are stored as given and are only exposed read-only afterwards.
		''' </summary>
		Public Sub New(ByVal row As clsDrTransactionEntry, ByVal action As System.Data.DataRowAction)
			MyBase.New
			Me.eventRow = row
			Me.eventAction = action
		End Sub
		
		Public ReadOnly Property Row() As clsDrTransactionEntry
			Get
				Return Me.eventRow
			End Get
		End Property
		
		Public ReadOnly Property Action() As System.Data.DataRowAction
			Get
				Return Me.eventAction
			End Get
		End Property
	End Class
End Class
