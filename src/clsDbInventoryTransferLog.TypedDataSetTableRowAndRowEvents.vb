' Defines a typed ADO.NET table of inventory transfer log records, its row class, the event-args
' class for row changes, and a DataSet that owns the table. The DataSet's InitClass creates the
' table and adds it to Tables. The table caches one DataColumn reference per column, and each row
' reads and writes its values through those cached references via the owning table it stores at
' construction. Because the cached fields must stay in step with the Columns collection, InitVars
' is re-run after cloning, deserialization, XML reads and table removal. The overridden row-change
' hooks re-raise each base notification as a typed event.
Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbInventoryTransferLog
	
	'''<summary>
	'''Represents the strongly named DataTable class.
	'''</summary>
	Partial Friend Class clsDtInventoryTransferLog
		Inherits System.Data.TypedTableBase(Of clsDrInventoryTransferLog)
		
		''' <summary>
		''' Cached column references, one per column, filled by InitClass when the schema is built
		''' or by InitVars when an existing schema is rebound; the row properties index rows through
		''' these fields.
		''' </summary>
		Private m_dcID As System.Data.DataColumn
		
		Private m_dcItemID As System.Data.DataColumn
		
		Private m_dcDetailID As System.Data.DataColumn
		
		Private m_dcQuantity As System.Data.DataColumn
		
		Private m_dcDateTransferred As System.Data.DataColumn
		
		Private m_dcStoreID As System.Data.DataColumn
		
		Private m_dcDBTimeStamp As System.Data.DataColumn
		
		Private m_dcReferenceID As System.Data.DataColumn
		
		Private m_dcReasonCodeID As System.Data.DataColumn
		
		Private m_dcCashierID As System.Data.DataColumn
		
		Private m_dcType As System.Data.DataColumn
		
		Private m_dcReferenceEntryID As System.Data.DataColumn
		
		Private m_dcCost As System.Data.DataColumn
		
		Private m_dcBatchNumber As System.Data.DataColumn
		
		Private m_dcComputedQuantity As System.Data.DataColumn
		
		
		''' <summary>
		''' Typed counterparts of the base DataTable row events; each one is raised only after the
		''' matching base handler has run.
		''' </summary>
		Public Event InventoryTransferLogRowChanging As InventoryTransferLogRowChangeEventHandler
		
		Public Event InventoryTransferLogRowChanged As InventoryTransferLogRowChangeEventHandler
		
		Public Event InventoryTransferLogRowDeleting As InventoryTransferLogRowChangeEventHandler
		
		Public Event InventoryTransferLogRowDeleted As InventoryTransferLogRowChangeEventHandler
		
		
		''' <summary>
		''' Adds a row the caller has already filled, so it should come from
		''' NewInventoryTransferLogRow on this table; adding it raises the Changing and Changed
		''' events.
		''' </summary>
		Public Overloads Sub AddInventoryTransferLogRow(ByVal row As clsDrInventoryTransferLog)
			Me.Rows.Add(row)
		End Sub
		
		''' <summary>
		''' Builds a new row from positional values and adds it in one step; DBTimeStamp is not a
		''' parameter, so that column gets no value from the caller.
		''' </summary>
		Public Overloads Function AddInventoryTransferLogRow(ByVal ID As Integer, ByVal ItemID As Integer, ByVal DetailID As Integer, ByVal Quantity As Double, ByVal DateTransferred As Date, ByVal StoreID As Integer, ByVal ReferenceID As Integer, ByVal ReasonCodeID As Integer, ByVal CashierID As Integer, ByVal Type As Integer, ByVal ReferenceEntryID As Integer, ByVal Cost As Decimal, ByVal BatchNumber As Integer, ByVal ComputedQuantity As Double) As clsDrInventoryTransferLog
			Dim rowclsDrInventoryTransferLog As clsDrInventoryTransferLog = CType(Me.NewRow, clsDrInventoryTransferLog)
			' The array order must match the column order set in InitClass, where DBTimeStamp is
			' the seventh column; Nothing fills that slot so every later value lands in its own
			' column. Reordering columns in InitClass without changing this array would shift
			' values into the wrong columns or fail type conversion.
			rowclsDrInventoryTransferLog.ItemArray = New Object() {ID, ItemID, DetailID, Quantity, DateTransferred, StoreID, Nothing, ReferenceID, ReasonCodeID, CashierID, Type, ReferenceEntryID, Cost, BatchNumber, ComputedQuantity}
			Me.Rows.Add(rowclsDrInventoryTransferLog)
			Return rowclsDrInventoryTransferLog
		End Function
		
		''' <summary>
		''' The base Clone copies the schema into a new instance made by CreateInstance; the copy's
		''' cached column fields are not set by that step.
		''' </summary>
		Public Overrides Function Clone() As System.Data.DataTable
			Dim cln As clsDtInventoryTransferLog = CType(MyBase.Clone, clsDtInventoryTransferLog)
			' Rebinds the clone's column fields to the clone's own Columns collection so its rows
			' read the copied columns.
			cln.InitVars()
			Return cln
		End Function
		
		''' <summary>
		''' Lets base operations such as Clone and Copy create this typed table instead of a plain
		''' DataTable.
		''' </summary>
		Protected Overrides Function CreateInstance() As System.Data.DataTable
			Return New clsDtInventoryTransferLog()
		End Function
		
		''' <summary>
		''' Looks each column up by name in an existing schema; a name missing from Columns leaves
		''' its field Nothing, and any row property using that field will then fail.
		''' </summary>
		Friend Sub InitVars()
			Me.m_dcID = MyBase.Columns("ID")
			Me.m_dcItemID = MyBase.Columns("ItemID")
			Me.m_dcDetailID = MyBase.Columns("DetailID")
			Me.m_dcQuantity = MyBase.Columns("Quantity")
			Me.m_dcDateTransferred = MyBase.Columns("DateTransferred")
			Me.m_dcStoreID = MyBase.Columns("StoreID")
			Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
			Me.m_dcReferenceID = MyBase.Columns("ReferenceID")
			Me.m_dcReasonCodeID = MyBase.Columns("ReasonCodeID")
			Me.m_dcCashierID = MyBase.Columns("CashierID")
			Me.m_dcType = MyBase.Columns("Type")
			Me.m_dcReferenceEntryID = MyBase.Columns("ReferenceEntryID")
			Me.m_dcCost = MyBase.Columns("Cost")
			Me.m_dcBatchNumber = MyBase.Columns("BatchNumber")
			Me.m_dcComputedQuantity = MyBase.Columns("ComputedQuantity")
		End Sub
		
		''' <summary>
		''' Builds the schema in a fixed order that AddInventoryTransferLogRow's positional array
		''' depends on. Every column except DBTimeStamp and ComputedQuantity rejects DBNull, which
		''' is why only those two have Is...Null and Set...Null helpers on the row.
		''' </summary>
		Private Sub InitClass()
			Me.m_dcID = New System.Data.DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			Me.m_dcID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcID)
			Me.m_dcItemID = New System.Data.DataColumn("ItemID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			Me.m_dcItemID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcItemID)
			Me.m_dcDetailID = New System.Data.DataColumn("DetailID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			Me.m_dcDetailID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcDetailID)
			Me.m_dcQuantity = New System.Data.DataColumn("Quantity", GetType(System.Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcQuantity.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcQuantity)
			Me.m_dcDateTransferred = New System.Data.DataColumn("DateTransferred", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
			Me.m_dcDateTransferred.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcDateTransferred)
			Me.m_dcStoreID = New System.Data.DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			Me.m_dcStoreID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcStoreID)
			' Byte-array column that accepts DBNull; AddInventoryTransferLogRow never sets it.
			Me.m_dcDBTimeStamp = New System.Data.DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
			Me.m_dcDBTimeStamp.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcDBTimeStamp)
			Me.m_dcReferenceID = New System.Data.DataColumn("ReferenceID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			Me.m_dcReferenceID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcReferenceID)
			Me.m_dcReasonCodeID = New System.Data.DataColumn("ReasonCodeID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			Me.m_dcReasonCodeID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcReasonCodeID)
			Me.m_dcCashierID = New System.Data.DataColumn("CashierID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			Me.m_dcCashierID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcCashierID)
			Me.m_dcType = New System.Data.DataColumn("Type", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			Me.m_dcType.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcType)
			Me.m_dcReferenceEntryID = New System.Data.DataColumn("ReferenceEntryID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			Me.m_dcReferenceEntryID.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcReferenceEntryID)
			Me.m_dcCost = New System.Data.DataColumn("Cost", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcCost.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcCost)
			Me.m_dcBatchNumber = New System.Data.DataColumn("BatchNumber", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
			Me.m_dcBatchNumber.AllowDBNull = False
			MyBase.Columns.Add(Me.m_dcBatchNumber)
			' Nullable Double column; its row getter wraps the cast failure that DBNull causes.
			Me.m_dcComputedQuantity = New System.Data.DataColumn("ComputedQuantity", GetType(System.Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcComputedQuantity.AllowDBNull = True
			MyBase.Columns.Add(Me.m_dcComputedQuantity)
		End Sub
		
		''' <summary>
		''' Returns a detached row with this table's schema; it joins Rows only after
		''' AddInventoryTransferLogRow or Rows.Add.
		''' </summary>
		Public Function NewInventoryTransferLogRow() As clsDrInventoryTransferLog
			Return CType(Me.NewRow, clsDrInventoryTransferLog)
		End Function
		
		''' <summary>
		''' The base NewRow calls this, so every row in this table is a clsDrInventoryTransferLog
		''' and the casts in NewRow callers succeed.
		''' </summary>
		Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
			Return New clsDrInventoryTransferLog(builder)
		End Function
		
		''' <summary>
		''' Tells the base class which row type to create when it builds row arrays.
		''' </summary>
		Protected Overrides Function GetRowType() As System.Type
			Return GetType(clsDrInventoryTransferLog)
		End Function
		
		''' <summary>
		''' Base handling runs first, so base RowChanged subscribers see the change before typed
		''' subscribers do.
		''' </summary>
		Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			' Tests the hidden backing field that Visual Basic declares for the event, skipping
			' the event-args allocation when no handler is attached.
			If (Not (Me.InventoryTransferLogRowChangedEvent) Is Nothing) Then
				RaiseEvent InventoryTransferLogRowChanged(Me, New clsDtInventoryTransferLogRowChangeEventArgs(CType(e.Row, clsDrInventoryTransferLog), e.Action))
			End If
		End Sub
		
		''' <summary>
		''' Raised before a change is committed; an exception thrown by a subscriber here propagates
		''' out of the call that made the change.
		''' </summary>
		Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			If (Not (Me.InventoryTransferLogRowChangingEvent) Is Nothing) Then
				RaiseEvent InventoryTransferLogRowChanging(Me, New clsDtInventoryTransferLogRowChangeEventArgs(CType(e.Row, clsDrInventoryTransferLog), e.Action))
			End If
		End Sub
		
		Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			If (Not (Me.InventoryTransferLogRowDeletedEvent) Is Nothing) Then
				RaiseEvent InventoryTransferLogRowDeleted(Me, New clsDtInventoryTransferLogRowChangeEventArgs(CType(e.Row, clsDrInventoryTransferLog), e.Action))
			End If
		End Sub
		
		''' <summary>
		''' Raised before a row is deleted; handlers receive the typed row with the base action
		''' value.
		''' </summary>
		Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			If (Not (Me.InventoryTransferLogRowDeletingEvent) Is Nothing) Then
				RaiseEvent InventoryTransferLogRowDeleting(Me, New clsDtInventoryTransferLogRowChangeEventArgs(CType(e.Row, clsDrInventoryTransferLog), e.Action))
			End If
		End Sub
		
		''' <summary>
		''' Removes the row from the collection entirely rather than marking it Deleted, so it is
		''' not sent as a delete when changes are saved.
		''' </summary>
		Public Sub RemoveInventoryTransferLogRow(ByVal row As clsDrInventoryTransferLog)
			Me.Rows.Remove(row)
		End Sub
		
		''' <summary>
		''' Handler signature shared by the four typed row events above.
		''' </summary>
		Public Delegate Sub InventoryTransferLogRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtInventoryTransferLogRowChangeEventArgs)
	End Class
	
	'''<summary>
	'''Represents strongly named DataRow class.
	'''</summary>
	Friend Class clsDrInventoryTransferLog
		Inherits System.Data.DataRow
		
		''' <summary>
		''' The owning typed table, captured once so each property can reach its cached column
		''' without casting Table again.
		''' </summary>
		Private m_dtInventoryTransferLog As clsDtInventoryTransferLog
		
		''' <summary>
		''' Only the base row-building path calls this, through NewRowFromBuilder; the cast assumes
		''' the builder belongs to a clsDtInventoryTransferLog.
		''' </summary>
		Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
			MyBase.New(rb)
			Me.m_dtInventoryTransferLog = CType(Me.Table, clsDtInventoryTransferLog)
		End Sub
		
		''' <summary>
		''' Non-nullable column, so the getter casts directly; reading it on a row whose value was
		''' never set fails in the cast.
		''' </summary>
		Public Property ID() As Integer
			Get
				Return CType(Me(Me.m_dtInventoryTransferLog.IDColumn), Integer)
			End Get
			Set
				Me(Me.m_dtInventoryTransferLog.IDColumn) = value
			End Set
		End Property
		
		Public Property ItemID() As Integer
			Get
				Return CType(Me(Me.m_dtInventoryTransferLog.ItemIDColumn), Integer)
			End Get
			Set
				Me(Me.m_dtInventoryTransferLog.ItemIDColumn) = value
			End Set
		End Property
		
		Public Property DetailID() As Integer
			Get
				Return CType(Me(Me.m_dtInventoryTransferLog.DetailIDColumn), Integer)
			End Get
			Set
				Me(Me.m_dtInventoryTransferLog.DetailIDColumn) = value
			End Set
		End Property
		
		Public Property Quantity() As Double
			Get
				Return CType(Me(Me.m_dtInventoryTransferLog.QuantityColumn), Double)
			End Get
			Set
				Me(Me.m_dtInventoryTransferLog.QuantityColumn) = value
			End Set
		End Property
		
		Public Property DateTransferred() As Date
			Get
				Return CType(Me(Me.m_dtInventoryTransferLog.DateTransferredColumn), Date)
			End Get
			Set
				Me(Me.m_dtInventoryTransferLog.DateTransferredColumn) = value
			End Set
		End Property
		
		Public Property StoreID() As Integer
			Get
				Return CType(Me(Me.m_dtInventoryTransferLog.StoreIDColumn), Integer)
			End Get
			Set
				Me(Me.m_dtInventoryTransferLog.StoreIDColumn) = value
			End Set
		End Property
		
		''' <summary>
		''' Reading a DBNull value fails the cast to Byte(); the getter rethrows that as
		''' StrongTypingException, so callers should check IsDBTimeStampNull first.
		''' </summary>
		Public Property DBTimeStamp() As Byte()
			Get
				Try 
					Return CType(Me(Me.m_dtInventoryTransferLog.DBTimeStampColumn), Byte())
				Catch e As System.InvalidCastException
					' Keeps the original InvalidCastException as the inner exception.
					Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtInventoryTransferLog.DBTimeStampColumn) = value
			End Set
		End Property
		
		''' <summary>
		''' The safe test before reading DBTimeStamp; it returns True for a row built by
		''' AddInventoryTransferLogRow's positional overload.
		''' </summary>
		Public Function IsDBTimeStampNull() As Boolean
			Return Me.IsNull(Me.m_dtInventoryTransferLog.DBTimeStampColumn)
		End Function
		
		''' <summary>
		''' Stores DBNull rather than Nothing to mark the column empty.
		''' </summary>
		Public Sub SetDBTimeStampNull()
			Me(Me.m_dtInventoryTransferLog.DBTimeStampColumn) = System.Convert.DBNull
		End Sub
		
		Public Property ReferenceID() As Integer
			Get
				Return CType(Me(Me.m_dtInventoryTransferLog.ReferenceIDColumn), Integer)
			End Get
			Set
				Me(Me.m_dtInventoryTransferLog.ReferenceIDColumn) = value
			End Set
		End Property
		
		Public Property ReasonCodeID() As Integer
			Get
				Return CType(Me(Me.m_dtInventoryTransferLog.ReasonCodeIDColumn), Integer)
			End Get
			Set
				Me(Me.m_dtInventoryTransferLog.ReasonCodeIDColumn) = value
			End Set
		End Property
		
		Public Property CashierID() As Integer
			Get
				Return CType(Me(Me.m_dtInventoryTransferLog.CashierIDColumn), Integer)
			End Get
			Set
				Me(Me.m_dtInventoryTransferLog.CashierIDColumn) = value
			End Set
		End Property
		
		Public Property Type() As Integer
			Get
				Return CType(Me(Me.m_dtInventoryTransferLog.TypeColumn), Integer)
			End Get
			Set
				Me(Me.m_dtInventoryTransferLog.TypeColumn) = value
			End Set
		End Property
		
		Public Property ReferenceEntryID() As Integer
			Get
				Return CType(Me(Me.m_dtInventoryTransferLog.ReferenceEntryIDColumn), Integer)
			End Get
			Set
				Me(Me.m_dtInventoryTransferLog.ReferenceEntryIDColumn) = value
			End Set
		End Property
		
		Public Property Cost() As Decimal
			Get
				Return CType(Me(Me.m_dtInventoryTransferLog.CostColumn), Decimal)
			End Get
			Set
				Me(Me.m_dtInventoryTransferLog.CostColumn) = value
			End Set
		End Property
		
		Public Property BatchNumber() As Integer
			Get
				Return CType(Me(Me.m_dtInventoryTransferLog.BatchNumberColumn), Integer)
			End Get
			Set
				Me(Me.m_dtInventoryTransferLog.BatchNumberColumn) = value
			End Set
		End Property
		
		''' <summary>
		''' Same null handling as DBTimeStamp: a DBNull value makes the Double cast fail, and the
		''' getter rethrows it as StrongTypingException; check IsComputedQuantityNull before
		''' reading.
		''' </summary>
		Public Property ComputedQuantity() As Double
			Get
				Try 
					Return CType(Me(Me.m_dtInventoryTransferLog.ComputedQuantityColumn), Double)
				Catch e As System.InvalidCastException
					Throw New System.Data.StrongTypingException("The value for column 'ComputedQuantity' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtInventoryTransferLog.ComputedQuantityColumn) = value
			End Set
		End Property
		
		Public Function IsComputedQuantityNull() As Boolean
			Return Me.IsNull(Me.m_dtInventoryTransferLog.ComputedQuantityColumn)
		End Function
		
		Public Sub SetComputedQuantityNull()
			Me(Me.m_dtInventoryTransferLog.ComputedQuantityColumn) = System.Convert.DBNull
		End Sub
	End Class
	
	''' <summary>
	''' Immutable pair of row and action passed to the typed row events; both values are fixed at
	''' construction.
	''' </summary>
	Friend Class clsDtInventoryTransferLogRowChangeEventArgs
		Inherits System.EventArgs
		
		Private eventRow As clsDrInventoryTransferLog
		
		Private eventAction As System.Data.DataRowAction
		
		Public Sub New(ByVal row As clsDrInventoryTransferLog, ByVal action As System.Data.DataRowAction)
			MyBase.New
			Me.eventRow = row
			Me.eventAction = action
		End Sub
		
		Public ReadOnly Property Row() As clsDrInventoryTransferLog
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

''' <summary>
''' DataSet container for the inventory transfer log table. It keeps a typed reference to that table
''' and keeps the reference in step through the Tables and Relations change handlers and the
''' serialization paths.
''' </summary>
Friend Class clsDsInventoryTransferLog
	Inherits System.Data.DataSet
	
	''' <summary>
	''' Typed reference to the table in Tables; InitVars refreshes it, and it becomes Nothing once
	''' the table named InventoryTransferLog is gone.
	''' </summary>
	Private dtInventoryTransferLog As clsDbInventoryTransferLog.clsDtInventoryTransferLog
	
	''' <summary>
	''' Backing field for the overridden SchemaSerializationMode; it starts at IncludeSchema, so
	''' serialized output carries the schema unless a caller changes it.
	''' </summary>
	Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
	
	''' <summary>
	''' BeginInit and EndInit bracket schema construction, and the schema handlers are attached only
	''' after InitClass, so adding the table does not trigger SchemaChanged.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Public Sub New()
		MyBase.New()
		Me.BeginInit()
		Me.InitClass()
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
		Me.EndInit()
	End Sub
	
	''' <summary>
	''' Deserialization constructor; passing False to the base keeps it from building the schema,
	''' which this constructor restores itself.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context, False)
		' Binary form: the base has already restored the tables, so only the DataSet's table field
		' is rebound; InitVars(False) skips rebinding the table's columns.
		If (Me.IsBinarySerialized(info, context) = True) Then
			Me.InitVars(False)
			Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
			AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
			AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
			Return
		End If
		' XML form: the schema arrives as a string under the XmlSchema entry.
		Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
		' With an embedded schema, it is read into a scratch DataSet first so that its
		' InventoryTransferLog table can be wrapped in the typed table class before merging.
		If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
			Dim ds As System.Data.DataSet = New System.Data.DataSet()
			ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
			If (Not (ds.Tables("InventoryTransferLog")) Is Nothing) Then
				MyBase.Tables.Add(New clsDbInventoryTransferLog.clsDtInventoryTransferLog(ds.Tables("InventoryTransferLog")))
			End If
			Me.DataSetName = ds.DataSetName
			Me.Prefix = ds.Prefix
			Me.Namespace = ds.Namespace
			Me.Locale = ds.Locale
			Me.CaseSensitive = ds.CaseSensitive
			Me.EnforceConstraints = ds.EnforceConstraints
			' Merge with MissingSchemaAction.Add brings in any other tables or columns from the
			' scratch schema that the typed table lacks.
			Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
			Me.InitVars()
		Else
			' Without an embedded schema, the schema string is read straight into this DataSet.
			Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
		End If
		' Loads the row data only after the schema is in place.
		Me.GetSerializationData(info, context)
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
	End Sub
	
	''' <summary>
	''' The typed table; it is Nothing if the table was never added or has been removed.
	''' </summary>
	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
	Public ReadOnly Property InventoryTransferLog() As clsDbInventoryTransferLog.clsDtInventoryTransferLog
		Get
			Return Me.dtInventoryTransferLog
		End Get
	End Property
	
	''' <summary>
	''' Overridden so the chosen mode is kept in this class's own field; Clone copies it explicitly.
	''' </summary>
	<System.ComponentModel.BrowsableAttribute(True), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
	Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
		Get
			Return Me._schemaSerializationMode
		End Get
		Set(ByVal value As System.Data.SchemaSerializationMode)
			Me._schemaSerializationMode = value
		End Set
	End Property
	
	''' <summary>
	''' Shadowed only to hide it from designer serialization; it returns the base collection
	''' unchanged.
	''' </summary>
	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
		Get
			Return MyBase.Tables
		End Get
	End Property
	
	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
		Get
			Return MyBase.Relations
		End Get
	End Property
	
	''' <summary>
	''' Rebuilds the schema through InitClass inside BeginInit and EndInit, the same steps as the
	''' default constructor.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Sub InitializeDerivedDataSet()
		Me.BeginInit()
		Me.InitClass()
		Me.EndInit()
	End Sub
	
	''' <summary>
	''' The base Clone copies the schema but not this class's field values, so the table reference
	''' and the serialization mode are restored afterwards.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Public Overrides Function Clone() As System.Data.DataSet
		Dim cln As clsDsInventoryTransferLog = CType(MyBase.Clone, clsDsInventoryTransferLog)
		cln.InitVars()
		cln.SchemaSerializationMode = Me.SchemaSerializationMode
		Return cln
	End Function
	
	''' <summary>
	''' Returning False keeps designers from writing Tables and Relations out, because InitClass
	''' already recreates them.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Function ShouldSerializeTables() As Boolean
		Return False
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Function ShouldSerializeRelations() As Boolean
		Return False
	End Function
	
	''' <summary>
	''' Mirrors the XML branch of the deserialization constructor, except that schema and data come
	''' together from the reader.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
		If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
			' Clears existing tables and data so that the reread table does not collide with the
			' one InitClass created.
			Me.Reset()
			Dim ds As System.Data.DataSet = New System.Data.DataSet()
			ds.ReadXml(reader)
			If (Not (ds.Tables("InventoryTransferLog")) Is Nothing) Then
				MyBase.Tables.Add(New clsDbInventoryTransferLog.clsDtInventoryTransferLog(ds.Tables("InventoryTransferLog")))
			End If
			Me.DataSetName = ds.DataSetName
			Me.Prefix = ds.Prefix
			Me.Namespace = ds.Namespace
			Me.Locale = ds.Locale
			Me.CaseSensitive = ds.CaseSensitive
			Me.EnforceConstraints = ds.EnforceConstraints
			Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
			Me.InitVars()
		Else
			' Without an embedded schema, ReadXml uses the schema already present, and InitVars
			' then refreshes the cached references.
			Me.ReadXml(reader)
			Me.InitVars()
		End If
	End Sub
	
	''' <summary>
	''' Writes this DataSet's schema to memory and parses it back as an XmlSchema object.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
		Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
		Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
		' Rewinds the stream that the writer left at its end; without this the reader would see no
		' input.
		stream.Position = 0
		Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
	End Function
	
	''' <summary>
	''' Refreshes both the DataSet's table reference and the table's column references.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Friend Overloads Sub InitVars()
		Me.InitVars(True)
	End Sub
	
	''' <summary>
	''' With initTable False only the table reference is refreshed; the Nothing check covers a table
	''' that was removed or never loaded.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Friend Overloads Sub InitVars(ByVal initTable As Boolean)
		Me.dtInventoryTransferLog = CType(MyBase.Tables("InventoryTransferLog"), clsDbInventoryTransferLog.clsDtInventoryTransferLog)
		If (initTable = True) Then
			If (Not (Me.dtInventoryTransferLog) Is Nothing) Then
				Me.dtInventoryTransferLog.InitVars()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Sets the DataSet identity and adds a new typed table; the namespace set here is the one
	''' GetTypedDataSetSchema uses for its wildcard element.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitClass()
		Me.DataSetName = "InventoryTransferLog"
		Me.Prefix = ""
		Me.Namespace = "http://tempuri.org/InventoryTransferLog.xsd"
		Me.EnforceConstraints = True
		Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
		Me.dtInventoryTransferLog = New clsDbInventoryTransferLog.clsDtInventoryTransferLog()
		MyBase.Tables.Add(Me.dtInventoryTransferLog)
	End Sub
	
	''' <summary>
	''' Returning False keeps the table property out of designer serialization as well.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Function ShouldSerializeInventoryTransferLog() As Boolean
		Return False
	End Function
	
	''' <summary>
	''' Attached to both Tables and Relations; only removals trigger a rebind, so a removed
	''' InventoryTransferLog table leaves the field Nothing instead of pointing at a detached table.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
		If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
			Me.InitVars()
		End If
	End Sub
	
	''' <summary>
	''' Builds a complex type holding one wildcard element in this DataSet's namespace and makes
	''' sure the DataSet's schema is in xs, adding it only when no byte-identical schema with the
	''' same target namespace is already there.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
		Dim ds As clsDsInventoryTransferLog = New clsDsInventoryTransferLog()
		Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
		Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
		' The any element lets content in the DataSet namespace appear without naming its
		' elements.
		Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
		any.Namespace = ds.Namespace
		sequence.Items.Add(any)
		type.Particle = sequence
		Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
		' Schemas are compared by their serialized bytes, because the same schema loaded twice
		' gives distinct objects.
		If xs.Contains(dsSchema.TargetNamespace) Then
			Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
			Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
			Try
				Dim schema As System.Xml.Schema.XmlSchema = Nothing
				dsSchema.Write(s1)
				Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
				Do While schemas.MoveNext
					schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
					' Truncates s2 so each candidate is written from an empty stream and compared
					' in full.
					s2.SetLength(0)
					schema.Write(s2)
					If (s1.Length = s2.Length) Then
						s1.Position = 0
						s2.Position = 0
						
						' Advances both streams while their bytes match; for two 500-byte schemas
						' that first differ at byte 40, the loop stops with s1.Position at 41.
						Do While ((s1.Position <> s1.Length) _
									AndAlso (s1.ReadByte = s2.ReadByte))
							
							
						Loop
						' Position reaching Length means every byte matched, so the schema is
						' already present and xs is left unchanged.
						If (s1.Position = s1.Length) Then
							Return type
						End If
					End If
					
				Loop
			Finally
				If (Not (s1) Is Nothing) Then
					s1.Close()
				End If
				If (Not (s2) Is Nothing) Then
					s2.Close()
				End If
			End Try
		End If
		' Reached when no identical schema was found, including when the namespace was absent from
		' xs.
		xs.Add(dsSchema)
		Return type
	End Function
	
	''' <summary>
	''' Handler signature for the typed row events, declared at DataSet level with the same
	''' parameters as the table's own delegate.
	''' </summary>
	Public Delegate Sub InventoryTransferLogRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbInventoryTransferLog.clsDtInventoryTransferLogRowChangeEventArgs)
End Class
