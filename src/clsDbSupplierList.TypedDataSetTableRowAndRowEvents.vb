' Defines a typed supplier-list table, its typed row, a row-event argument class, and a DataSet
' that hosts the table. The table's InitClass creates nine columns and keeps each one in a field.
' Each row property reads or writes its value through those fields on the owning table. Whenever a
' table or DataSet is rebuilt from another source (clone, deserialization or XML read), InitVars
' must run afterwards to rebind the fields by column name before row properties can be used. Base
' DataTable row events are re-raised as typed events that carry the typed row and its action.
Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbSupplierList
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Friend Class clsDtSupplierList
        Inherits Global.System.Data.TypedTableBase(Of clsDrSupplierList)
        
        ''' <summary>
        ''' Builds the columns between BeginInit and EndInit so that the column additions form a
        ''' single initialization of the empty table.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "SupplierList"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' Copies only table-level settings from a plain table read from an XML schema; the columns
        ''' arrive later, when the hosting DataSet merges that table in and calls InitVars. Case
        ''' sensitivity, locale and namespace are copied only when they differ from the source
        ''' DataSet's values, so matching settings stay inherited from the DataSet this table joins.
        ''' The source table must belong to a DataSet, because table.DataSet is dereferenced.
        ''' </summary>
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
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
        ''' The base constructor restores the columns from the serialized data, so only InitVars is
        ''' needed to bind the fields; calling InitClass here would add a second set of columns.
        ''' </summary>
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        ''' <summary>
        ''' These column accessors return the fields set by InitClass or InitVars. After InitVars
        ''' they are Nothing for any column name the table lacks.
        ''' </summary>
        Public ReadOnly Property MinimumOrderColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcMinimumOrder
            End Get
        End Property
        
        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property
        
        Public ReadOnly Property ItemIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcItemID
            End Get
        End Property
        
        Public ReadOnly Property SupplierIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcSupplierID
            End Get
        End Property
        
        Public ReadOnly Property CostColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcCost
            End Get
        End Property
        
        Public ReadOnly Property ReorderNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcReorderNumber
            End Get
        End Property
        
        Public ReadOnly Property MasterPackQuantityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcMasterPackQuantity
            End Get
        End Property
        
        Public ReadOnly Property DBTimeStampColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property
        
        Public ReadOnly Property TaxRateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcTaxRate
            End Get
        End Property
        
        ''' <summary>
        ''' Counts every row in Rows, including rows marked Deleted but not yet accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        ''' <summary>
        ''' The cast succeeds because NewRowFromBuilder makes every row of this table a
        ''' clsDrSupplierList; an index outside 0 to Count-1 throws from the Rows indexer.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrSupplierList
            Get
                Return CType(Me.Rows(index),clsDrSupplierList)
            End Get
        End Property
        
        ''' <summary>
        ''' The row should come from NewSupplierListRow and still be detached; DataRowCollection.Add
        ''' rejects a row that already belongs to this table or to another one.
        ''' </summary>
        Public Overloads Sub AddSupplierListRow(ByVal row As clsDrSupplierList)
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' Creates the row, fills every column in one assignment and adds it, returning the added
        ''' row so the caller can keep editing it.
        ''' </summary>
        Public Overloads Function AddSupplierListRow(ByVal MinimumOrder As Double, ByVal ID As Integer, ByVal ItemID As Integer, ByVal SupplierID As Integer, ByVal Cost As Decimal, ByVal ReorderNumber As String, ByVal MasterPackQuantity As Integer, ByVal TaxRate As Double) As clsDrSupplierList
            Dim rowclsDrSupplierList As clsDrSupplierList = CType(Me.NewRow,clsDrSupplierList)
            ' The array order must match the column order in InitClass: MinimumOrder, ID, ItemID,
            ' SupplierID, Cost, ReorderNumber, MasterPackQuantity, DBTimeStamp, TaxRate. A Nothing
            ' entry makes ItemArray use the column default, so DBTimeStamp starts as DBNull.
            ' Passing Nothing for ReorderNumber gets the same default, which is then rejected
            ' because that column disallows DBNull.
            Dim columnValuesArray() As Object = New Object() {MinimumOrder, ID, ItemID, SupplierID, Cost, ReorderNumber, MasterPackQuantity, Nothing, TaxRate}
            rowclsDrSupplierList.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrSupplierList)
            Return rowclsDrSupplierList
        End Function
        
        ''' <summary>
        ''' MyBase.Clone creates the copy through CreateInstance and copies the schema, but the
        ''' copy's column fields are not bound yet, so InitVars rebinds them by name.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As clsDtSupplierList = CType(MyBase.Clone,clsDtSupplierList)
            cln.InitVars
            Return cln
        End Function
        
        ''' <summary>
        ''' The base DataTable calls this when it needs a new instance of this table's type, so
        ''' clones come back as clsDtSupplierList and the cast in Clone holds.
        ''' </summary>
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New clsDtSupplierList()
        End Function
        
        ''' <summary>
        ''' Looks each column up by name in the existing collection instead of creating it. The
        ''' names must match InitClass exactly; a missing name leaves its field Nothing, and the
        ''' matching row property then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcMinimumOrder = MyBase.Columns("MinimumOrder")
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcItemID = MyBase.Columns("ItemID")
            Me.m_dcSupplierID = MyBase.Columns("SupplierID")
            Me.m_dcCost = MyBase.Columns("Cost")
            Me.m_dcReorderNumber = MyBase.Columns("ReorderNumber")
            Me.m_dcMasterPackQuantity = MyBase.Columns("MasterPackQuantity")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcTaxRate = MyBase.Columns("TaxRate")
        End Sub
        
        ''' <summary>
        ''' All columns except DBTimeStamp disallow DBNull, so a row cannot be added until those
        ''' eight columns hold values.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcMinimumOrder = New Global.System.Data.DataColumn("MinimumOrder", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcMinimumOrder.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcMinimumOrder)
            Me.m_dcID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcItemID = New Global.System.Data.DataColumn("ItemID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcItemID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcItemID)
            Me.m_dcSupplierID = New Global.System.Data.DataColumn("SupplierID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcSupplierID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcSupplierID)
            Me.m_dcCost = New Global.System.Data.DataColumn("Cost", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcCost.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCost)
            Me.m_dcReorderNumber = New Global.System.Data.DataColumn("ReorderNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcReorderNumber.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcReorderNumber)
            Me.m_dcMasterPackQuantity = New Global.System.Data.DataColumn("MasterPackQuantity", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcMasterPackQuantity.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcMasterPackQuantity)
            ' DBTimeStamp is the only nullable column. That is why the row class has
            ' IsDBTimeStampNull and SetDBTimeStampNull only for it.
            Me.m_dcDBTimeStamp = New Global.System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcTaxRate = New Global.System.Data.DataColumn("TaxRate", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcTaxRate.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcTaxRate)
        End Sub
        
        ''' <summary>
        ''' Returns a detached row; it does not appear in Rows or Count until AddSupplierListRow or
        ''' Rows.Add is called.
        ''' </summary>
        Public Function NewSupplierListRow() As clsDrSupplierList
            Return CType(Me.NewRow,clsDrSupplierList)
        End Function
        
        ''' <summary>
        ''' The base NewRow creates rows through this override, so every row of the table is a
        ''' clsDrSupplierList. The casts in Item, AddSupplierListRow, NewSupplierListRow and the
        ''' event overrides depend on it.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New clsDrSupplierList(builder)
        End Function
        
        ''' <summary>
        ''' Reports the typed row class to the base DataTable so that it works with
        ''' clsDrSupplierList instead of plain DataRow.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(clsDrSupplierList)
        End Function
        
        ''' <summary>
        ''' The base handler runs first, so untyped RowChanged subscribers are notified before typed
        ''' ones. The check on the event's backing delegate skips building the argument object when
        ''' no typed handler is attached.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.SupplierListRowChangedEvent) Is Nothing) Then
                RaiseEvent SupplierListRowChanged(Me, New clsDtSupplierListRowChangeEventArgs(CType(e.Row,clsDrSupplierList), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Same forwarding as OnRowChanged, for the notice raised before a change is committed to
        ''' the row.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.SupplierListRowChangingEvent) Is Nothing) Then
                RaiseEvent SupplierListRowChanging(Me, New clsDtSupplierListRowChangeEventArgs(CType(e.Row,clsDrSupplierList), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards the notice raised after a row has been deleted; by then the row's current
        ''' values can no longer be read through its properties.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.SupplierListRowDeletedEvent) Is Nothing) Then
                RaiseEvent SupplierListRowDeleted(Me, New clsDtSupplierListRowChangeEventArgs(CType(e.Row,clsDrSupplierList), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards the notice raised before deletion, while the row's values can still be read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.SupplierListRowDeletingEvent) Is Nothing) Then
                RaiseEvent SupplierListRowDeleting(Me, New clsDtSupplierListRowChangeEventArgs(CType(e.Row,clsDrSupplierList), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Rows.Remove deletes the row and accepts that change at once. Unlike DataRow.Delete, it
        ''' leaves no Deleted row behind, so the removal is not kept as a pending change.
        ''' </summary>
        Public Sub RemoveSupplierListRow(ByVal row As clsDrSupplierList)
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Handler signature for the typed row events, taking the table as sender and the typed
        ''' event arguments.
        ''' </summary>
        Public Delegate Sub SupplierListRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtSupplierListRowChangeEventArgs)
        
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrSupplierList
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' Holds the owning table, cached once in the constructor, so that each property can reach
        ''' its column field without casting Me.Table again.
        ''' </summary>
        Private m_dtSupplierList As clsDtSupplierList
        
        ''' <summary>
        ''' The base constructor attaches the row to its table through the builder, so Me.Table is
        ''' already set when it is cast and cached here.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtSupplierList = CType(Me.Table,clsDtSupplierList)
        End Sub
        
        ''' <summary>
        ''' Each getter casts the stored value to the property type. A fresh row from
        ''' NewSupplierListRow holds DBNull in every column until it is set, so reading any property
        ''' before assigning it throws InvalidCastException.
        ''' </summary>
        Public Property MinimumOrder() As Double
            Get
                Return CType(Me(Me.m_dtSupplierList.MinimumOrderColumn),Double)
            End Get
            Set
                ' Each setter goes through the DataRow indexer, which converts the value to the
                ' column type and raises the row-changing and row-changed events.
                Me(Me.m_dtSupplierList.MinimumOrderColumn) = value
            End Set
        End Property
        
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtSupplierList.IDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtSupplierList.IDColumn) = value
            End Set
        End Property
        
        Public Property ItemID() As Integer
            Get
                Return CType(Me(Me.m_dtSupplierList.ItemIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtSupplierList.ItemIDColumn) = value
            End Set
        End Property
        
        Public Property SupplierID() As Integer
            Get
                Return CType(Me(Me.m_dtSupplierList.SupplierIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtSupplierList.SupplierIDColumn) = value
            End Set
        End Property
        
        Public Property Cost() As Decimal
            Get
                Return CType(Me(Me.m_dtSupplierList.CostColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtSupplierList.CostColumn) = value
            End Set
        End Property
        
        Public Property ReorderNumber() As String
            Get
                Return CType(Me(Me.m_dtSupplierList.ReorderNumberColumn),String)
            End Get
            Set
                Me(Me.m_dtSupplierList.ReorderNumberColumn) = value
            End Set
        End Property
        
        Public Property MasterPackQuantity() As Integer
            Get
                Return CType(Me(Me.m_dtSupplierList.MasterPackQuantityColumn),Integer)
            End Get
            Set
                Me(Me.m_dtSupplierList.MasterPackQuantityColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' DBNull cannot be cast to Byte(), so the getter turns that InvalidCastException into a
        ''' StrongTypingException. Callers should check IsDBTimeStampNull before reading.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try 
                    Return CType(Me(Me.m_dtSupplierList.DBTimeStampColumn),Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtSupplierList.DBTimeStampColumn) = value
            End Set
        End Property
        
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtSupplierList.DBTimeStampColumn)
        End Function
        
        ''' <summary>
        ''' Stores DBNull, which this column allows because it is the only one with AllowDBNull set
        ''' to true.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtSupplierList.DBTimeStampColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Property TaxRate() As Double
            Get
                Return CType(Me(Me.m_dtSupplierList.TaxRateColumn),Double)
            End Get
            Set
                Me(Me.m_dtSupplierList.TaxRateColumn) = value
            End Set
        End Property
        
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtSupplierListRowChangeEventArgs
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' The row and action are fixed in the constructor and exposed read-only, so each event
        ''' argument describes one row and one action.
        ''' </summary>
        Private eventRow As clsDrSupplierList
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As clsDrSupplierList, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As clsDrSupplierList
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

''' <summary>
''' A DataSet that holds one typed SupplierList table and keeps a direct reference to it. It
''' rebuilds that reference whenever it is cloned, deserialized, read from XML or has a table
''' removed.
''' </summary>
Friend Class clsDsSupplierList
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Cached typed table reference, reassigned by InitVars. It is Nothing after the SupplierList
    ''' table is removed.
    ''' </summary>
    Private dtSupplierList As clsDbSupplierList.clsDtSupplierList
    
    ''' <summary>
    ''' IncludeSchema is the starting mode, so serialized data carries its own schema unless a
    ''' caller changes the mode.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        ' The handler is attached after InitClass, so adding the table during construction does
        ' not reach SchemaChanged. Later removals of tables or relations refresh the cached
        ' references.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        ' In the binary form the base has already restored the typed table, whose own
        ' serialization constructor rebinds its columns. InitVars(false) therefore only refreshes
        ' the table reference.
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        ' With IncludeSchema, the schema is first read into a plain DataSet. The typed table is
        ' created from that DataSet's SupplierList table and added before Merge. Merge then
        ' matches it by name and adds the columns to it, and InitVars binds them.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("SupplierList")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbSupplierList.clsDtSupplierList(ds.Tables("SupplierList")))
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
            ' Otherwise the serialized schema text is read straight into this instance.
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only now, after the tables and columns above exist to receive it.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property SupplierList() As clsDbSupplierList.clsDtSupplierList
        Get
            Return Me.dtSupplierList
        End Get
    End Property
    
    ''' <summary>
    ''' Overridden so that the value lives in the local field, which Clone copies to the copy.
    ''' </summary>
    <Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    ''' <summary>
    ''' The base collections are returned unchanged. Shadowing them only changes designer
    ''' serialization, which skips them here.
    ''' </summary>
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    ''' <summary>
    ''' Called by the base DataSet when it needs the schema built, using the same steps as the
    ''' default constructor.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' The copy's table field and column fields are not bound yet, so InitVars(true) rebinds both.
    ''' The serialization mode is then copied across explicitly.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As clsDsSupplierList = CType(MyBase.Clone,clsDsSupplierList)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset clears the existing tables first; otherwise adding a second table named
            ' SupplierList would fail with a duplicate name.
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("SupplierList")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbSupplierList.clsDtSupplierList(ds.Tables("SupplierList")))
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
            ' In this mode the XML is read straight into the existing schema, and then the table
            ' and column fields are rebound.
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.dtSupplierList = CType(MyBase.Tables("SupplierList"),clsDbSupplierList.clsDtSupplierList)
        If (initTable = true) Then
            If (Not (Me.dtSupplierList) Is Nothing) Then
                Me.dtSupplierList.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub InitClass()
        Me.DataSetName = "SupplierList"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/SupplierList.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtSupplierList = New clsDbSupplierList.clsDtSupplierList()
        MyBase.Tables.Add(Me.dtSupplierList)
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Function ShouldSerializeSupplierList() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Builds a complex type that holds an xs:any in this DataSet's namespace, and adds the
    ''' DataSet's schema to xs. The schema is not added when xs already contains a byte-identical
    ''' one for the same target namespace; in that case the type is returned at once.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsSupplierList = New clsDsSupplierList()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                ' The DataSet schema is written once into s1. Each existing schema for that
                ' namespace is then written into s2, which is cleared first, for comparison.
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Comparing lengths first skips the byte comparison for schemas that cannot be
                    ' equal.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        ' Both streams advance one byte at a time while the bytes match. Reaching
                        ' the end of s1 means every byte matched, so the schema is already
                        ' present.
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        ' Reached when no existing schema matched, or when the namespace was absent from xs, so
        ' the schema is added exactly once.
        xs.Add(dsSchema)
        Return type
    End Function
    
    ''' <summary>
    ''' Handler signature matching the one declared on the table, taking the typed row event
    ''' arguments.
    ''' </summary>
    Public Delegate Sub SupplierListRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbSupplierList.clsDtSupplierListRowChangeEventArgs)
    
End Class
