Partial Friend NotInheritable Class clsDbDORREZO_Item
    
    Partial Friend Class clsDrDORREZO_Item
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' Typed table this row belongs to; every property below looks up its DataColumn through
        ''' this field, so the field must refer to the owning table before any accessor is called.
        ''' </summary>
        Private m_dtDORREZO_Item As clsDtDORREZO_Item
        
        ''' <summary>
        ''' Each typed property follows one pattern: the getter reads the boxed value through the
        ''' DataRow indexer and converts it with CType, and the setter boxes the value back through
        ''' the same indexer.
        ''' </summary>
        Public Property CategoryID() As Integer
            Get
                ' If the stored value is DBNull, CType throws InvalidCastException here; unlike
                ' Notes, this column has no IsNull/SetNull pair, so callers should only read it
                ' when the column holds a value.
                Return CType(Me(Me.m_dtDORREZO_Item.CategoryIDColumn),Integer)
            End Get
            Set
                ' Assigning through the DataRow indexer raises the table's column-change events
                ' and applies the column's type and constraints, so an invalid value can fail at
                ' this point rather than when the data is saved.
                Me(Me.m_dtDORREZO_Item.CategoryIDColumn) = value
            End Set
        End Property
        
        Public Property SubDescription1() As String
            Get
                ' VB converts DBNull to String by throwing InvalidCastException, so an unset
                ' description makes this getter throw instead of returning Nothing or an empty
                ' string.
                Return CType(Me(Me.m_dtDORREZO_Item.SubDescription1Column),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.SubDescription1Column) = value
            End Set
        End Property
        
        Public Property SubDescription2() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.SubDescription2Column),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.SubDescription2Column) = value
            End Set
        End Property
        
        Public Property SubDescription3() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.SubDescription3Column),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.SubDescription3Column) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Weight and the quantity-style columns further down use Double, while the money columns
        ''' use Decimal; keep that split when adding columns so amounts avoid binary rounding.
        ''' </summary>
        Public Property Weight() As Double
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.WeightColumn),Double)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.WeightColumn) = value
            End Set
        End Property
        
        Public Property BinLocation() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.BinLocationColumn),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.BinLocationColumn) = value
            End Set
        End Property
        
        Public Property ExtendedDescription() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.ExtendedDescriptionColumn),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.ExtendedDescriptionColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Notes is the only column here with a null check and a null setter, so it is the one
        ''' column this row treats as optional.
        ''' </summary>
        Public Property Notes() As String
            Get
                Try 
                    ' Reading a DBNull value makes CType throw InvalidCastException, which the
                    ' Catch below turns into a StrongTypingException.
                    Return CType(Me(Me.m_dtDORREZO_Item.NotesColumn),String)
                Catch e As Global.System.InvalidCastException
                    ' The original InvalidCastException is kept as the inner exception; callers
                    ' avoid this path by calling IsNotesNull first.
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Notes' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.NotesColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' True when the Notes column holds DBNull; check this before reading Notes to avoid the
        ''' StrongTypingException above.
        ''' </summary>
        Public Function IsNotesNull() As Boolean
            Return Me.IsNull(Me.m_dtDORREZO_Item.NotesColumn)
        End Function
        
        Public Sub SetNotesNull()
            ' Marks Notes as empty by storing Convert.DBNull, the same value IsNotesNull tests
            ' for.
            Me(Me.m_dtDORREZO_Item.NotesColumn) = Global.System.Convert.DBNull
        End Sub
        
        ''' <summary>
        ''' Prices and costs are Decimal, so sums of amounts such as 0.10 + 0.20 come out as exactly
        ''' 0.30 with no binary rounding error.
        ''' </summary>
        Public Property Price() As Decimal
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.PriceColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.PriceColumn) = value
            End Set
        End Property
        
        Public Property PriceA() As Decimal
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.PriceAColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.PriceAColumn) = value
            End Set
        End Property
        
        Public Property PriceB() As Decimal
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.PriceBColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.PriceBColumn) = value
            End Set
        End Property
        
        Public Property PriceC() As Decimal
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.PriceCColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.PriceCColumn) = value
            End Set
        End Property
        
        Public Property Cost() As Decimal
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.CostColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.CostColumn) = value
            End Set
        End Property
        
        Public Property ReplacementCost() As Decimal
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.ReplacementCostColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.ReplacementCostColumn) = value
            End Set
        End Property
        
        Public Property TaxID() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.TaxIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.TaxIDColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' ItemType is a Short, so the setter only takes values from -32768 to 32767; a wider
        ''' Integer must be narrowed before it is assigned.
        ''' </summary>
        Public Property ItemType() As Short
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.ItemTypeColumn),Short)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.ItemTypeColumn) = value
            End Set
        End Property
        
        Public Property SupplierID() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.SupplierIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.SupplierIDColumn) = value
            End Set
        End Property
        
        Public Property SupplierCost() As Decimal
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.SupplierCostColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.SupplierCostColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' ReorderNumber is held as a String, so values with leading zeros or letters keep their
        ''' exact text.
        ''' </summary>
        Public Property ReorderNumber() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.ReorderNumberColumn),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.ReorderNumberColumn) = value
            End Set
        End Property
        
        Public Property MasterPackQuantity() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.MasterPackQuantityColumn),Integer)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.MasterPackQuantityColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' BarcodeFormat is stored as a Short code; nothing in this row checks which codes are
        ''' valid, so any check happens in the column or in the caller.
        ''' </summary>
        Public Property BarcodeFormat() As Short
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.BarcodeFormatColumn),Short)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.BarcodeFormatColumn) = value
            End Set
        End Property
        
        Public Property PictureName() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.PictureNameColumn),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.PictureNameColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' TagAlongItem and ParentItem hold integer identifiers of other items; this row does not
        ''' check that the referenced item exists.
        ''' </summary>
        Public Property TagAlongItem() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.TagAlongItemColumn),Integer)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.TagAlongItemColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Paired with TagAlongItem; a Double, so fractional quantities such as 0.5 are allowed.
        ''' </summary>
        Public Property TagAlongQuantity() As Double
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.TagAlongQuantityColumn),Double)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.TagAlongQuantityColumn) = value
            End Set
        End Property
        
        Public Property ParentItem() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.ParentItemColumn),Integer)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.ParentItemColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Paired with ParentItem; a Double like the other quantity columns.
        ''' </summary>
        Public Property ParentQuantity() As Double
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.ParentQuantityColumn),Double)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.ParentQuantityColumn) = value
            End Set
        End Property
        
        Public Property ItemClassID() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.ItemClassIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.ItemClassIDColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' The three ItemClassDetail strings go with ItemClassID the same way the Attribute strings
        ''' go with AttributeID and the UserField strings go with UserFieldID; the row keeps no link
        ''' between them beyond sharing the record.
        ''' </summary>
        Public Property ItemClassDetail1() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.ItemClassDetail1Column),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.ItemClassDetail1Column) = value
            End Set
        End Property
        
        Public Property ItemClassDetail2() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.ItemClassDetail2Column),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.ItemClassDetail2Column) = value
            End Set
        End Property
        
        Public Property ItemClassDetail3() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.ItemClassDetail3Column),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.ItemClassDetail3Column) = value
            End Set
        End Property
        
        Public Property AttributeID() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.AttributeIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.AttributeIDColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Attribute0 through Attribute3 are plain strings; like the other string columns, they
        ''' throw InvalidCastException when read while holding DBNull.
        ''' </summary>
        Public Property Attribute0() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.Attribute0Column),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.Attribute0Column) = value
            End Set
        End Property
        
        Public Property Attribute1() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.Attribute1Column),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.Attribute1Column) = value
            End Set
        End Property
        
        Public Property Attribute2() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.Attribute2Column),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.Attribute2Column) = value
            End Set
        End Property
        
        Public Property Attribute3() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.Attribute3Column),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.Attribute3Column) = value
            End Set
        End Property
        
        Public Property UserFieldID() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.UserFieldIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.UserFieldIDColumn) = value
            End Set
        End Property
        
        Public Property UserField1() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.UserField1Column),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.UserField1Column) = value
            End Set
        End Property
        
        Public Property UserField2() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.UserField2Column),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.UserField2Column) = value
            End Set
        End Property
        
        Public Property UserField3() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.UserField3Column),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.UserField3Column) = value
            End Set
        End Property
        
        Public Property UserField4() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.UserField4Column),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.UserField4Column) = value
            End Set
        End Property
        
        Public Property UserField5() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.UserField5Column),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.UserField5Column) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Boolean flag read with CType; a DBNull value throws here just as it does for the other
        ''' non-nullable columns.
        ''' </summary>
        Public Property Include() As Boolean
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.IncludeColumn),Boolean)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.IncludeColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Existed is stored as an Integer, not a Boolean, so code that tests it must compare it
        ''' with specific numbers rather than True or False.
        ''' </summary>
        Public Property Existed() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.ExistedColumn),Integer)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.ExistedColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' SequenceNo is a plain Integer column; the row does not check that it is unique or that
        ''' it keeps an order.
        ''' </summary>
        Public Property SequenceNo() As Integer
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.SequenceNoColumn),Integer)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.SequenceNoColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Brackets are needed because Alias is a reserved word in Visual Basic; callers write
        ''' row.[Alias] or row.Alias after a dot.
        ''' </summary>
        Public Property [Alias]() As String
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.AliasColumn),String)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.AliasColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' ReorderPoint and RestockLevel are Doubles like the other quantities; the row does not
        ''' check how the two relate to each other.
        ''' </summary>
        Public Property ReorderPoint() As Double
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.ReorderPointColumn),Double)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.ReorderPointColumn) = value
            End Set
        End Property
        
        Public Property RestockLevel() As Double
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.RestockLevelColumn),Double)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.RestockLevelColumn) = value
            End Set
        End Property
        
        Public Property Inactive() As Boolean
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.InactiveColumn),Boolean)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.InactiveColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' TaxRate is a Double while prices are Decimal; in VB a Decimal times a Double gives a
        ''' Double, so the result must be converted back before it goes into a Decimal column.
        ''' </summary>
        Public Property TaxRate() As Double
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.TaxRateColumn),Double)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.TaxRateColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Boolean flag read and written like Include and Inactive.
        ''' </summary>
        Public Property ItemNotDiscountable() As Boolean
            Get
                Return CType(Me(Me.m_dtDORREZO_Item.ItemNotDiscountableColumn),Boolean)
            End Get
            Set
                Me(Me.m_dtDORREZO_Item.ItemNotDiscountableColumn) = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtDORREZO_ItemRowChangeEventArgs
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' Row whose change is being reported; it is set once in the constructor and exposed
        ''' read-only through Row.
        ''' </summary>
        Private eventRow As clsDrDORREZO_Item
        
        ''' <summary>
        ''' The DataRowAction (Add, Change, Delete, and so on) that caused the event, exposed
        ''' read-only through Action.
        ''' </summary>
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' Stores the row and action as given; neither is checked, so a Nothing row is passed on as
        ''' it is.
        ''' </summary>
        Public Sub New(ByVal row As clsDrDORREZO_Item, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        ''' <summary>
        ''' The row handed to the constructor; handlers of DORREZO_ItemRowChangeEventHandler receive
        ''' it through this property.
        ''' </summary>
        Public ReadOnly Property Row() As clsDrDORREZO_Item
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
Friend Class clsDsDORREZO_Item
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Cached reference to the typed table in Tables; InitVars refreshes it after deserialization,
    ''' cloning, XML reads and table removal, so it is Nothing whenever no table named DORREZO_Item
    ''' is present.
    ''' </summary>
    Private dtDORREZO_Item As clsDbDORREZO_Item.clsDtDORREZO_Item
    
    ''' <summary>
    ''' Backing field for the overridden SchemaSerializationMode; it defaults to IncludeSchema, so
    ''' the schema is written along with the data unless a caller changes it.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Sub New()
        MyBase.New
        ' BeginInit and EndInit bracket the schema setup so the table is added inside one
        ' initialization block.
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        ' The same handler watches both the Tables and Relations collections, and it is attached
        ' only after InitClass has added the table.
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        ' For binary serialization the base constructor has already restored the tables, so this
        ' branch only re-binds the cached field (False skips the table's own InitVars) and
        ' attaches the schema-change handlers.
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The serialized XML schema text is read from the "XmlSchema" entry before any data is
        ' loaded.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        ' In IncludeSchema mode, the schema is first read into a temporary plain DataSet so its
        ' DORREZO_Item table can be wrapped in the typed table class.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("DORREZO_Item")) Is Nothing) Then
                ' The typed table is built from the plain table's schema so the strong accessors
                ' work; if the schema has no such table, this step is skipped and the cached field
                ' ends up Nothing.
                MyBase.Tables.Add(New clsDbDORREZO_Item.clsDtDORREZO_Item(ds.Tables("DORREZO_Item")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merging with MissingSchemaAction.Add brings in any other tables or columns from the
            ' serialized schema that the typed table did not already supply.
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            ' Re-binds the cached field to the table just added and initializes that table's
            ' column fields.
            Me.InitVars
        Else
            ' In ExcludeSchema mode, the schema is read directly into this instance without
            ' swapping in the typed table.
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema exists, because it has to fit the tables and
        ' columns set up above.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property DORREZO_Item() As clsDbDORREZO_Item.clsDtDORREZO_Item
        Get
            ' Returns the cached field rather than looking the table up by name, so its value is
            ' only as current as the last InitVars call.
            Return Me.dtDORREZO_Item
        End Get
    End Property
    
    <Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            ' Overrides the base property with the local backing field; Clone copies this value
            ' onto the new instance.
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            ' Shadowed only to hide the collection from designer serialization; it returns the
            ' same base collection.
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        ' The base Clone copies the schema without the rows and creates an instance of this class,
        ' so the cast holds.
        Dim cln As clsDsDORREZO_Item = CType(MyBase.Clone,clsDsDORREZO_Item)
        ' Without this call, the clone's cached field would stay unbound instead of referring to
        ' the clone's own DORREZO_Item table.
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False keeps the designer from writing the Tables collection into generated
        ' code.
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        ' Returning False keeps the designer from writing the Relations collection into generated
        ' code.
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        ' Mirrors the deserialization constructor: in IncludeSchema mode the current contents are
        ' cleared with Reset, and the XML is read into a temporary DataSet so the typed table can
        ' be swapped in before merging.
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("DORREZO_Item")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbDORREZO_Item.clsDtDORREZO_Item(ds.Tables("DORREZO_Item")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            ' Otherwise the XML is read straight into this instance, and InitVars then re-binds
            ' the cached field to whatever table that produced.
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        ' Writes this data set's schema into an in-memory stream so it can be parsed back as an
        ' XmlSchema object.
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        ' The stream is rewound after writing; without this, the reader would start at the end of
        ' the stream and find no schema.
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars()
        ' Shorthand that also initializes the table's column fields.
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' Looks the table up by name; a missing table gives Nothing, and a table of that name that
        ' is not the typed class makes CType throw InvalidCastException.
        Me.dtDORREZO_Item = CType(MyBase.Tables("DORREZO_Item"),clsDbDORREZO_Item.clsDtDORREZO_Item)
        ' With initTable False, only the data set's field is re-bound; the binary deserialization
        ' path uses this because the table is already restored there.
        If (initTable = true) Then
            If (Not (Me.dtDORREZO_Item) Is Nothing) Then
                Me.dtDORREZO_Item.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub InitClass()
        ' Sets the data set name, prefix and XML namespace that GetSchemaSerializable and
        ' GetTypedDataSetSchema later write out.
        Me.DataSetName = "DORREZO_Item"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/DORREZO_Item.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        ' The cached field and the Tables entry refer to the same new typed table object.
        Me.dtDORREZO_Item = New clsDbDORREZO_Item.clsDtDORREZO_Item()
        MyBase.Tables.Add(Me.dtDORREZO_Item)
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Function ShouldSerializeDORREZO_Item() As Boolean
        ' Returning False keeps the designer from serializing the DORREZO_Item property.
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals trigger a re-bind, so the cached field does not keep a table that has left
        ' the set; additions are ignored here and are bound by the code that adds them.
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsDORREZO_Item = New clsDsDORREZO_Item()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' The byte-by-byte comparison runs only when the set already holds a schema with the same
        ' target namespace; otherwise the schema is added directly.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                ' s1 receives this data set's serialized schema once; s2 is cleared and refilled
                ' for each candidate schema.
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Schemas of different byte lengths cannot match, so only equal-length
                    ' candidates are compared byte by byte.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        ' Each check reads one byte from both streams, so they advance together;
                        ' for two identical 500-byte schemas the loop stops with s1.Position at
                        ' 500, while a difference at byte 120 stops it at 121.
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                        Loop
                        ' Reaching the end of s1 means every byte matched, so the schema is
                        ' already in the set and the type is returned without adding it again.
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                Loop
            Finally
                ' The Finally block closes both streams on every exit, including the early Return
                ' inside the loop.
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        ' Reached when no identical schema was found, including when the set holds a different
        ' schema with the same target namespace.
        xs.Add(dsSchema)
        Return type
    End Function
    
    ''' <summary>
    ''' Handler signature for row change events on this data set's table; it receives the sender and
    ''' the clsDtDORREZO_ItemRowChangeEventArgs holding the row and action.
    ''' </summary>
    Public Delegate Sub DORREZO_ItemRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbDORREZO_Item.clsDtDORREZO_ItemRowChangeEventArgs)
End Class
