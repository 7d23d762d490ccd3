' Defines a typed in-memory table of item-class component records with ten columns, plus its typed
' row class, a row-event argument class, and a DataSet that hosts one such table. A new DataSet
' builds the table and its columns through InitClass. The deserialization and XML-read paths
' instead rebuild the table from schema text and then call InitVars, which looks up the cached
' column and table fields again by name. Typed row properties read and write through the column
' fields cached on the owning table, so those fields must be set before any row is used. The
' table's row events are raised again as typed events that carry the typed row and its action.
Partial Friend NotInheritable Class clsDbItemClassComponent
	
    Partial Friend Class clsDtItemClassComponent
        Inherits System.Data.TypedTableBase(Of clsDrItemClassComponent)
		
		''' <summary>
		''' Cached column references that every typed row accessor uses. InitClass sets them on a
		''' fresh table, and InitVars sets them again after cloning or deserialization.
		''' </summary>
		Private m_dcID As DataColumn
		Private m_dcItemClassID As DataColumn
		Private m_dcItemID As DataColumn
		Private m_dcQuantity As DataColumn
		Private m_dcDetail1 As DataColumn
		Private m_dcDetail2 As DataColumn
		Private m_dcDetail3 As DataColumn
		Private m_dcLastUpdated As DataColumn
		Private m_dcDBTimeStamp As DataColumn
		Private m_dcPrice As DataColumn
		
		''' <summary>
		''' Builds a fresh table with all ten columns. InitClass runs between BeginInit and EndInit
		''' so the column setup is applied as one initialization.
		''' </summary>
		Public Sub New()
			MyBase.New()
			Me.TableName = "ItemClassComponent"
			Me.BeginInit()
			Me.InitClass()
			Me.EndInit()
		End Sub
		
		''' <summary>
		''' Copies table-level settings from an untyped table read from schema text, and creates no
		''' columns. The caller adds the columns later by merging and then calls InitVars. Case
		''' sensitivity, locale (compared by its string form) and namespace are overridden only
		''' where they differ from the source DataSet's, so otherwise they keep following the parent
		''' set. The source table must belong to a DataSet, because table.DataSet is dereferenced.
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
		''' Base deserialization restores the columns. InitVars then binds the cached fields to them
		''' by name.
		''' </summary>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
			Me.InitVars
		End Sub
		
		Public ReadOnly Property IDColumn() As DataColumn
			Get
				Return Me.m_dcID
			End Get
		End Property
		
		Public ReadOnly Property ItemClassIDColumn() As DataColumn
			Get
				Return Me.m_dcItemClassID
			End Get
		End Property
		
		Public ReadOnly Property ItemIDColumn() As DataColumn
			Get
				Return Me.m_dcItemID
			End Get
		End Property
		
		Public ReadOnly Property QuantityColumn() As DataColumn
			Get
				Return Me.m_dcQuantity
			End Get
		End Property
		
		Public ReadOnly Property Detail1Column() As DataColumn
			Get
				Return Me.m_dcDetail1
			End Get
		End Property
		
		Public ReadOnly Property Detail2Column() As DataColumn
			Get
				Return Me.m_dcDetail2
			End Get
		End Property
		
		Public ReadOnly Property Detail3Column() As DataColumn
			Get
				Return Me.m_dcDetail3
			End Get
		End Property
		
		Public ReadOnly Property LastUpdatedColumn() As DataColumn
			Get
				Return Me.m_dcLastUpdated
			End Get
		End Property
		
		Public ReadOnly Property DBTimeStampColumn() As DataColumn
			Get
				Return Me.m_dcDBTimeStamp
			End Get
		End Property
		
		Public ReadOnly Property PriceColumn() As DataColumn
			Get
				Return Me.m_dcPrice
			End Get
		End Property
		
		''' <summary>
		''' Rows.Count still includes rows marked Deleted that have not yet been accepted.
		''' </summary>
		Public ReadOnly Property Count() As Integer
			Get
				Return Me.Rows.Count
			End Get
		End Property
		
		''' <summary>
		''' An out-of-range index throws from Rows. The cast holds because NewRowFromBuilder makes
		''' every row of this table a clsDrItemClassComponent.
		''' </summary>
		Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrItemClassComponent
			Get
				Return CType(Me.Rows(index),clsDrItemClassComponent)
			End Get
		End Property
		
		Public Event ItemClassComponentRowChanging As ItemClassComponentRowChangeEventHandler
		
		Public Event ItemClassComponentRowChanged As ItemClassComponentRowChangeEventHandler
		
		Public Event ItemClassComponentRowDeleting As ItemClassComponentRowChangeEventHandler
		
		Public Event ItemClassComponentRowDeleted As ItemClassComponentRowChangeEventHandler
		
		Public Overloads Sub AddItemClassComponentRow(ByVal row As  clsDrItemClassComponent)
			Me.Rows.Add(row)
		End Sub
		
		''' <summary>
		''' Values are assigned by position, so the array must follow the column order set in
		''' InitClass. The Nothing in the ninth slot leaves DBTimeStamp at its default, DBNull. For
		''' example, (1, 5, 7, 2.5, "a", "b", "c", Now, 9.99D) adds a row whose IsDBTimeStampNull is
		''' True. Passing Nothing for a Detail string also leaves DBNull, and that column rejects
		''' nulls, so Rows.Add throws.
		''' </summary>
		Public Overloads Function AddItemClassComponentRow(ByVal ID As Integer, ByVal ItemClassID As Integer, ByVal ItemID As Integer, ByVal Quantity As Double, ByVal Detail1 As String, ByVal Detail2 As String, ByVal Detail3 As String, ByVal LastUpdated As Date, ByVal Price As Decimal) As  clsDrItemClassComponent
			Dim rowclsDrItemClassComponent As clsDrItemClassComponent = CType(Me.NewRow,clsDrItemClassComponent)
			Dim columnValuesArray() As Object = New Object() {ID, ItemClassID, ItemID, Quantity, Detail1, Detail2, Detail3, LastUpdated, Nothing, Price}
			rowclsDrItemClassComponent.ItemArray = columnValuesArray
			Me.Rows.Add(rowclsDrItemClassComponent)
			Return rowclsDrItemClassComponent
		End Function
		
		''' <summary>
		''' The base Clone creates the new table through CreateInstance. InitVars then binds the
		''' cached fields to the clone's own columns so that typed accessors work on the clone.
		''' </summary>
		Public Overrides Function Clone() As DataTable
			Dim cln As clsDtItemClassComponent = CType(MyBase.Clone,clsDtItemClassComponent)
			cln.InitVars
			Return cln
		End Function
		
		''' <summary>
		''' Base cloning and copying call this to get an instance of this typed class, not a plain
		''' DataTable.
		''' </summary>
		Protected Overrides Function CreateInstance() As DataTable
			Return New clsDtItemClassComponent()
		End Function
		
		''' <summary>
		''' Each lookup is by column name. A column that is absent leaves its field Nothing, and
		''' typed access to that column then fails.
		''' </summary>
		Friend Sub InitVars()
			Me.m_dcID = Me.Columns("ID")
			Me.m_dcItemClassID = Me.Columns("ItemClassID")
			Me.m_dcItemID = Me.Columns("ItemID")
			Me.m_dcQuantity = Me.Columns("Quantity")
			Me.m_dcDetail1 = Me.Columns("Detail1")
			Me.m_dcDetail2 = Me.Columns("Detail2")
			Me.m_dcDetail3 = Me.Columns("Detail3")
			Me.m_dcLastUpdated = Me.Columns("LastUpdated")
			Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
			Me.m_dcPrice = Me.Columns("Price")
		End Sub
		
		''' <summary>
		''' The order of the Columns.Add calls fixes the ItemArray positions that
		''' AddItemClassComponentRow relies on. Every column except DBTimeStamp is non-nullable.
		''' </summary>
		Private Sub InitClass()
			Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcID.AllowDBNull = false
			Me.Columns.Add(Me.m_dcID)
			Me.m_dcItemClassID = New DataColumn("ItemClassID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcItemClassID.AllowDBNull = false
			Me.Columns.Add(Me.m_dcItemClassID)
			Me.m_dcItemID = New DataColumn("ItemID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcItemID.AllowDBNull = false
			Me.Columns.Add(Me.m_dcItemID)
			Me.m_dcQuantity = New DataColumn("Quantity", GetType(Double), Nothing, System.Data.MappingType.Element)
			Me.m_dcQuantity.AllowDBNull = false
			Me.Columns.Add(Me.m_dcQuantity)
			Me.m_dcDetail1 = New DataColumn("Detail1", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcDetail1.AllowDBNull = false
			Me.Columns.Add(Me.m_dcDetail1)
			Me.m_dcDetail2 = New DataColumn("Detail2", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcDetail2.AllowDBNull = false
			Me.Columns.Add(Me.m_dcDetail2)
			Me.m_dcDetail3 = New DataColumn("Detail3", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcDetail3.AllowDBNull = false
			Me.Columns.Add(Me.m_dcDetail3)
			Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(Date), Nothing, System.Data.MappingType.Element)
			Me.m_dcLastUpdated.AllowDBNull = false
			Me.Columns.Add(Me.m_dcLastUpdated)
			' DBTimeStamp is a byte array and the only column that accepts DBNull.
			' AddItemClassComponentRow always leaves it null.
			Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
			Me.m_dcDBTimeStamp.AllowDBNull = true
			Me.Columns.Add(Me.m_dcDBTimeStamp)
			Me.m_dcPrice = New DataColumn("Price", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcPrice.AllowDBNull = false
			Me.Columns.Add(Me.m_dcPrice)
		End Sub
		
		''' <summary>
		''' Returns a detached row built through NewRowFromBuilder. It joins the table only after it
		''' is passed to AddItemClassComponentRow.
		''' </summary>
		Public Function NewItemClassComponentRow() As  clsDrItemClassComponent
			Return CType(Me.NewRow,clsDrItemClassComponent)
		End Function
		
		''' <summary>
		''' Every row the table creates goes through here, which is why the casts to the typed row
		''' elsewhere succeed.
		''' </summary>
		Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
			Return New clsDrItemClassComponent(builder)
		End Function
		
		Protected Overrides Function GetRowType() As System.Type
			Return GetType(clsDrItemClassComponent)
		End Function
		
		''' <summary>
		''' The base handler runs first, so untyped listeners see each change before the typed event
		''' is raised.
		''' </summary>
		Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			RaiseEvent ItemClassComponentRowChanged(Me, New clsDtItemClassComponentRowChangeEventArgs(CType(e.Row,clsDrItemClassComponent), e.Action))
		End Sub
		
		Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			RaiseEvent ItemClassComponentRowChanging(Me, New clsDtItemClassComponentRowChangeEventArgs(CType(e.Row,clsDrItemClassComponent), e.Action))
		End Sub
		
		Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			RaiseEvent ItemClassComponentRowDeleted(Me, New clsDtItemClassComponentRowChangeEventArgs(CType(e.Row,clsDrItemClassComponent), e.Action))
		End Sub
		
		Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			RaiseEvent ItemClassComponentRowDeleting(Me, New clsDtItemClassComponentRowChangeEventArgs(CType(e.Row,clsDrItemClassComponent), e.Action))
		End Sub
		
		''' <summary>
		''' Rows.Remove takes the row out of the collection at once. Unlike Delete, it leaves no
		''' Deleted row state behind.
		''' </summary>
		Public Sub RemoveItemClassComponentRow(ByVal row As  clsDrItemClassComponent)
			Me.Rows.Remove(row)
		End Sub
		
		Public Delegate Sub ItemClassComponentRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtItemClassComponentRowChangeEventArgs)
		
	End Class
	
    ''' <summary>
    ''' Typed row whose properties each read and write one cell through a column cached on the
    ''' owning table.
    ''' </summary>
    Friend Class clsDrItemClassComponent
        Inherits System.Data.DataRow

        ''' <summary>
        ''' The owning table is captured once, when the row is built. Table.Columns is not searched
        ''' on each access.
        ''' </summary>
        Private m_dtItemClassComponent As clsDtItemClassComponent
		
		Friend Sub New(ByVal rb As DataRowBuilder)
			MyBase.New(rb)
			Me.m_dtItemClassComponent = CType(Me.Table,clsDtItemClassComponent)
		End Sub
		
		''' <summary>
		''' The getters cast the stored value directly. Reading a column that still holds DBNull, as
		''' on a freshly created row before it is assigned, raises InvalidCastException.
		''' </summary>
		Public Property ID() As Integer
			Get
				Return CType(Me(Me.m_dtItemClassComponent.IDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtItemClassComponent.IDColumn) = value
			End Set
		End Property
		
		Public Property ItemClassID() As Integer
			Get
				Return CType(Me(Me.m_dtItemClassComponent.ItemClassIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtItemClassComponent.ItemClassIDColumn) = value
			End Set
		End Property
		
		Public Property ItemID() As Integer
			Get
				Return CType(Me(Me.m_dtItemClassComponent.ItemIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtItemClassComponent.ItemIDColumn) = value
			End Set
		End Property
		
		Public Property Quantity() As Double
			Get
				Return CType(Me(Me.m_dtItemClassComponent.QuantityColumn),Double)
			End Get
			Set
				Me(Me.m_dtItemClassComponent.QuantityColumn) = value
			End Set
		End Property
		
		Public Property Detail1() As String
			Get
				Return CType(Me(Me.m_dtItemClassComponent.Detail1Column),String)
			End Get
			Set
				Me(Me.m_dtItemClassComponent.Detail1Column) = value
			End Set
		End Property
		
		Public Property Detail2() As String
			Get
				Return CType(Me(Me.m_dtItemClassComponent.Detail2Column),String)
			End Get
			Set
				Me(Me.m_dtItemClassComponent.Detail2Column) = value
			End Set
		End Property
		
		Public Property Detail3() As String
			Get
				Return CType(Me(Me.m_dtItemClassComponent.Detail3Column),String)
			End Get
			Set
				Me(Me.m_dtItemClassComponent.Detail3Column) = value
			End Set
		End Property
		
		Public Property LastUpdated() As Date
			Get
				Return CType(Me(Me.m_dtItemClassComponent.LastUpdatedColumn),Date)
			End Get
			Set
				Me(Me.m_dtItemClassComponent.LastUpdatedColumn) = value
			End Set
		End Property
		
		''' <summary>
		''' The getter turns a DBNull cast failure into a StrongTypingException. Callers should
		''' check IsDBTimeStampNull before reading.
		''' </summary>
		Public Property DBTimeStamp() As Byte()
			Get
				Try 
					Return CType(Me(Me.m_dtItemClassComponent.DBTimeStampColumn),Byte())
				Catch e As InvalidCastException
					Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtItemClassComponent.DBTimeStampColumn) = value
			End Set
		End Property
		
		Public Function IsDBTimeStampNull() As Boolean
			Return Me.IsNull(Me.m_dtItemClassComponent.DBTimeStampColumn)
		End Function
		
		''' <summary>
		''' This is the only way to clear DBTimeStamp, since the typed setter takes a Byte() value.
		''' </summary>
		Public Sub SetDBTimeStampNull()
			Me(Me.m_dtItemClassComponent.DBTimeStampColumn) = System.Convert.DBNull
		End Sub
		
		''' <summary>
		''' Price is stored as Decimal, which keeps exact fractional values.
		''' </summary>
		Public Property Price() As Decimal
			Get
				Return CType(Me(Me.m_dtItemClassComponent.PriceColumn),Decimal)
			End Get
			Set
				Me(Me.m_dtItemClassComponent.PriceColumn) = value
			End Set
		End Property
		
	End Class
	
	''' <summary>
	''' Row event argument class
	''' </summary>
    Friend Class clsDtItemClassComponentRowChangeEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The typed row and the action are fixed at construction and exposed read-only.
        ''' </summary>
        Private eventRow As clsDrItemClassComponent

        Private eventAction As DataRowAction
		
		Public Sub New(ByVal row As  clsDrItemClassComponent, ByVal action As DataRowAction)
			MyBase.New
			Me.eventRow = row
			Me.eventAction = action
		End Sub
		
		Public ReadOnly Property Row() As  clsDrItemClassComponent
			Get
				Return Me.eventRow
			End Get
		End Property
		
		Public ReadOnly Property Action() As DataRowAction
			Get
				Return Me.eventAction
			End Get
		End Property
		
	End Class
End Class

''' <summary>
''' Represents a strongly typed in-memory cache of data.
''' </summary>
Friend Class clsDsItemClassComponent
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the hosted table. InitVars refreshes it, and it is Nothing if no table
    ''' named ItemClassComponent is present.
    ''' </summary>
    Private dtItemClassComponent As clsDbItemClassComponent.clsDtItemClassComponent

    ''' <summary>
    ''' Held in this field, not in the base class, so Clone copies it explicitly.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' The SchemaChanged handler is attached to the Tables and Relations collections after
    ''' InitClass adds the table.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = (CType(info.GetValue("XmlSchema", GetType(String)), String))
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ' With no XmlResolver, the reader does not fetch external resources named in the
            ' schema text.
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)) With {.XmlResolver = Nothing})
            If (Not (ds.Tables("ItemClassComponent")) Is Nothing) Then
                ' Wraps the untyped table's settings in a typed table. Its columns arrive through
                ' the Merge below.
                MyBase.Tables.Add(New clsDbItemClassComponent.clsDtItemClassComponent(ds.Tables("ItemClassComponent")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge with MissingSchemaAction.Add fills in the columns, and any other tables from
            ' the temporary set, that this set lacks. InitVars then binds the cached fields to
            ' those columns.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' With schema excluded, the schema text is applied to this set directly.
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)) With {.XmlResolver = Nothing})
        End If
        ' Runs after the schema is in place, so the row data loads into the columns built above.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property ItemClassComponent() As clsDbItemClassComponent.clsDtItemClassComponent
        Get
            Return Me.dtItemClassComponent
        End Get
    End Property

    <System.ComponentModel.BrowsableAttribute(True), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from designer serialization, since the typed table property carries the content.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' The base class calls this to build the typed schema during initialization.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        ' InitVars points the clone's table field and column fields at its own copies.
        ' SchemaSerializationMode is copied because the base Clone does not see this class's
        ' field.
        Dim cln As clsDsItemClassComponent = CType(MyBase.Clone, clsDsItemClassComponent)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        ' With the schema included, the XML holds both the schema and the data. This set is reset,
        ' the XML is loaded into a temporary set, and the result is wrapped and merged in as in
        ' the deserialization constructor.
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("ItemClassComponent")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbItemClassComponent.clsDtItemClassComponent(ds.Tables("ItemClassComponent")))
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
            ' Otherwise the XML is read into the existing schema, and InitVars binds the cached
            ' fields again.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        ' The schema is written to memory and parsed back into an XmlSchema object. Position is
        ' reset to 0 because the stream is at its end after writing.
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        ' Refreshes both the table reference and the table's cached column fields.
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' A missing table yields Nothing here, and the guard below skips column binding in that
        ' case.
        Me.dtItemClassComponent = CType(MyBase.Tables("ItemClassComponent"), clsDbItemClassComponent.clsDtItemClassComponent)
        If (initTable = True) Then
            If (Not (Me.dtItemClassComponent) Is Nothing) Then
                Me.dtItemClassComponent.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        ' Sets the set-level identity and serialization defaults, then adds the typed table
        ' through MyBase.Tables.
        Me.DataSetName = "ItemClassComponent"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/ItemClassComponent.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtItemClassComponent = New clsDbItemClassComponent.clsDtItemClassComponent()
        MyBase.Tables.Add(Me.dtItemClassComponent)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeItemClassComponent() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals refresh the cached references. Adding a table or relation does not trigger
        ' InitVars.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsItemClassComponent = New clsDsItemClassComponent()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Try
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Schemas of different serialized lengths cannot match, so only equal lengths
                    ' are compared byte by byte.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        ' ReadByte advances both streams together. The loop stops at the first
                        ' differing byte, which leaves s1 short of its end so the check below
                        ' fails. For example, two 1200-byte schemas that match in every byte end
                        ' with Position = 1200, and the method returns without adding.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                Loop
            Finally
                ' Runs on the early return as well, so both memory streams are closed either way.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Delegate with the same signature as the table's nested handler type. The table's events use
    ''' the nested one.
    ''' </summary>
    Public Delegate Sub ItemClassComponentRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbItemClassComponent.clsDtItemClassComponentRowChangeEventArgs)

End Class
