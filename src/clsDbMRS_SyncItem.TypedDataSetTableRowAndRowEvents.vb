' Holds sync item records in a strongly typed in-memory table with seven columns, and wraps that
' table in a DataSet that can be serialized and read back. A new table creates its columns in
' InitClass. A table rebuilt by cloning, deserialization or merging instead rebinds its cached
' column fields by name in InitVars. Typed rows read and write values only through those cached
' columns, so InitVars must run whenever the table's column set is replaced. Row events from the
' base table are raised again as typed events carrying the typed row. The DataSet rebuilds its
' single table from serialized info or XML by wrapping a schema-loaded table in the typed class
' and merging, and it looks the table up again whenever a table or relation is removed.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

Partial Friend NotInheritable Class clsDbMRS_SyncItem
    
    Partial Friend Class clsDtMRS_SyncItem
        Inherits TypedTableBase(Of clsDrMRS_SyncItem)
        
        ''' <summary>
        ''' Each of these seven column fields is set either by InitClass, which creates the columns,
        ''' or by InitVars, which finds existing columns by name. A field stays Nothing until one of
        ''' them runs, and the row properties below dereference these fields.
        ''' </summary>
        Private m_dcSyncItemID As DataColumn
        
        Private m_dcSyncID As DataColumn
        
        Private m_dcAction As DataColumn
        
        Private m_dcInvoiceNumber As DataColumn
        
        Private m_dcCompanyName As DataColumn
        
        Private m_dcPONumber As DataColumn
        
        Private m_dcTotal As DataColumn
        
        ''' <summary>
        ''' The table name is set before InitClass so the new columns belong to a table already
        ''' named MRS_SyncItem. BeginInit and EndInit bracket the column setup.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "MRS_SyncItem"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' Copies settings, but no columns, from a table read from a schema. The columns arrive
        ''' later, when the owning DataSet merges with MissingSchemaAction.Add, and InitVars then
        ''' binds them. CaseSensitive, Locale and Namespace are copied only when they differ from
        ''' the source DataSet's values. The source table must belong to a DataSet, because
        ''' table.DataSet is dereferenced without a check.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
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
        ''' The base constructor restores the columns from the serialized info, so this path only
        ''' needs InitVars to point the cached fields at them.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property SyncItemIDColumn() As DataColumn
            Get
                Return Me.m_dcSyncItemID
            End Get
        End Property
        
        Public ReadOnly Property SyncIDColumn() As DataColumn
            Get
                Return Me.m_dcSyncID
            End Get
        End Property
        
        Public ReadOnly Property ActionColumn() As DataColumn
            Get
                Return Me.m_dcAction
            End Get
        End Property
        
        Public ReadOnly Property InvoiceNumberColumn() As DataColumn
            Get
                Return Me.m_dcInvoiceNumber
            End Get
        End Property
        
        Public ReadOnly Property CompanyNameColumn() As DataColumn
            Get
                Return Me.m_dcCompanyName
            End Get
        End Property
        
        Public ReadOnly Property PONumberColumn() As DataColumn
            Get
                Return Me.m_dcPONumber
            End Get
        End Property
        
        Public ReadOnly Property TotalColumn() As DataColumn
            Get
                Return Me.m_dcTotal
            End Get
        End Property
        
        ''' <summary>
        ''' Returns the same value as Rows.Count, so it includes rows marked Deleted that have not
        ''' yet been accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        ''' <summary>
        ''' Casts the row at the given position to the typed row. An index outside 0 to Count-1
        ''' fails inside the Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrMRS_SyncItem
            Get
                Return CType(Me.Rows(index),clsDrMRS_SyncItem)
            End Get
        End Property
        
        Public Event MRS_SyncItemRowChanging As MRS_SyncItemRowChangeEventHandler
        
        Public Event MRS_SyncItemRowChanged As MRS_SyncItemRowChangeEventHandler
        
        Public Event MRS_SyncItemRowDeleting As MRS_SyncItemRowChangeEventHandler
        
        Public Event MRS_SyncItemRowDeleted As MRS_SyncItemRowChangeEventHandler
        
        ''' <summary>
        ''' The row must come from NewMRS_SyncItemRow on this table. Its non-null columns need
        ''' values before this call, or the add fails the AllowDBNull check.
        ''' </summary>
        Public Overloads Sub AddMRS_SyncItemRow(ByVal row As clsDrMRS_SyncItem)
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' Values are placed by position, in the order InitClass adds the columns. For example, a
        ''' call with (5, 2, ...) sets SyncItemID to 5 and SyncID to 2, so reordering the columns in
        ''' InitClass would misplace the values. Total cannot be made DBNull through this overload;
        ''' call SetTotalNull on the returned row to do that.
        ''' </summary>
        Public Overloads Function AddMRS_SyncItemRow(ByVal SyncItemID As Integer, ByVal SyncID As Integer, ByVal Action As String, ByVal InvoiceNumber As String, ByVal CompanyName As String, ByVal PONumber As String, ByVal Total As Decimal) As clsDrMRS_SyncItem
            Dim rowclsDrMRS_SyncItem As clsDrMRS_SyncItem = CType(Me.NewRow,clsDrMRS_SyncItem)
            Dim columnValuesArray() As Object = New Object() {SyncItemID, SyncID, Action, InvoiceNumber, CompanyName, PONumber, Total}
            rowclsDrMRS_SyncItem.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrMRS_SyncItem)
            Return rowclsDrMRS_SyncItem
        End Function
        
        ''' <summary>
        ''' The base clone builds its instance through CreateInstance, and afterwards the cached
        ''' fields are rebound by name to the columns the clone actually holds.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtMRS_SyncItem = CType(MyBase.Clone,clsDtMRS_SyncItem)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtMRS_SyncItem()
        End Function
        
        ''' <summary>
        ''' Binds each field by column name. A name that is missing from Columns leaves that field
        ''' Nothing, and the matching row property then fails when it is used.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcSyncItemID = MyBase.Columns("SyncItemID")
            Me.m_dcSyncID = MyBase.Columns("SyncID")
            Me.m_dcAction = MyBase.Columns("Action")
            Me.m_dcInvoiceNumber = MyBase.Columns("InvoiceNumber")
            Me.m_dcCompanyName = MyBase.Columns("CompanyName")
            Me.m_dcPONumber = MyBase.Columns("PONumber")
            Me.m_dcTotal = MyBase.Columns("Total")
        End Sub
        
        ''' <summary>
        ''' The order of Columns.Add here fixes the ItemArray order that AddMRS_SyncItemRow depends
        ''' on. Every column except Total sets AllowDBNull to false.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcSyncItemID = New DataColumn("SyncItemID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcSyncItemID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcSyncItemID)
            Me.m_dcSyncID = New DataColumn("SyncID", GetType(Integer), Nothing, MappingType.Element)
            Me.m_dcSyncID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcSyncID)
            Me.m_dcAction = New DataColumn("Action", GetType(String), Nothing, MappingType.Element)
            Me.m_dcAction.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcAction)
            Me.m_dcInvoiceNumber = New DataColumn("InvoiceNumber", GetType(String), Nothing, MappingType.Element)
            Me.m_dcInvoiceNumber.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcInvoiceNumber)
            Me.m_dcCompanyName = New DataColumn("CompanyName", GetType(String), Nothing, MappingType.Element)
            Me.m_dcCompanyName.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCompanyName)
            Me.m_dcPONumber = New DataColumn("PONumber", GetType(String), Nothing, MappingType.Element)
            Me.m_dcPONumber.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcPONumber)
            Me.m_dcTotal = New DataColumn("Total", GetType(Decimal), Nothing, MappingType.Element)
            Me.m_dcTotal.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcTotal)
        End Sub
        
        ''' <summary>
        ''' Returns a detached typed row with every value DBNull. Reading a non-null column on this
        ''' row before assigning it throws, because the property's cast fails.
        ''' </summary>
        Public Function NewMRS_SyncItemRow() As clsDrMRS_SyncItem
            Return CType(Me.NewRow,clsDrMRS_SyncItem)
        End Function
        
        ''' <summary>
        ''' This override makes NewRow and data loading produce clsDrMRS_SyncItem instances, which
        ''' is what lets the CType casts in this table and in the event overrides succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrMRS_SyncItem(builder)
        End Function
        
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrMRS_SyncItem)
        End Function
        
        ''' <summary>
        ''' The base handler runs first. The typed event is raised only when something is
        ''' subscribed, and it wraps the same row and action in the typed arguments.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.MRS_SyncItemRowChangedEvent) Is Nothing) Then
                RaiseEvent MRS_SyncItemRowChanged(Me, New clsDtMRS_SyncItemRowChangeEventArgs(CType(e.Row,clsDrMRS_SyncItem), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.MRS_SyncItemRowChangingEvent) Is Nothing) Then
                RaiseEvent MRS_SyncItemRowChanging(Me, New clsDtMRS_SyncItemRowChangeEventArgs(CType(e.Row,clsDrMRS_SyncItem), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.MRS_SyncItemRowDeletedEvent) Is Nothing) Then
                RaiseEvent MRS_SyncItemRowDeleted(Me, New clsDtMRS_SyncItemRowChangeEventArgs(CType(e.Row,clsDrMRS_SyncItem), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.MRS_SyncItemRowDeletingEvent) Is Nothing) Then
                RaiseEvent MRS_SyncItemRowDeleting(Me, New clsDtMRS_SyncItemRowChangeEventArgs(CType(e.Row,clsDrMRS_SyncItem), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Rows.Remove takes the row out of the collection at once instead of marking it Deleted,
        ''' so no deletion is left for a later update to see.
        ''' </summary>
        Public Sub RemoveMRS_SyncItemRow(ByVal row As clsDrMRS_SyncItem)
            Me.Rows.Remove(row)
        End Sub
        
        Public Delegate Sub MRS_SyncItemRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtMRS_SyncItemRowChangeEventArgs)
        
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrMRS_SyncItem
        Inherits DataRow
        
        ''' <summary>
        ''' The owning table is cached when the row is built, so each property can reach its column
        ''' through the table's cached fields.
        ''' </summary>
        Private m_dtMRS_SyncItem As clsDtMRS_SyncItem
        
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtMRS_SyncItem = CType(Me.Table,clsDtMRS_SyncItem)
        End Sub
        
        ''' <summary>
        ''' For the six non-null columns, a DBNull value, such as in a new row not yet filled, makes
        ''' the CType in the getter throw InvalidCastException directly, with no wrapping.
        ''' </summary>
        Public Property SyncItemID() As Integer
            Get
                Return CType(Me(Me.m_dtMRS_SyncItem.SyncItemIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtMRS_SyncItem.SyncItemIDColumn) = value
            End Set
        End Property
        
        Public Property SyncID() As Integer
            Get
                Return CType(Me(Me.m_dtMRS_SyncItem.SyncIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtMRS_SyncItem.SyncIDColumn) = value
            End Set
        End Property
        
        Public Property Action() As String
            Get
                Return CType(Me(Me.m_dtMRS_SyncItem.ActionColumn),String)
            End Get
            Set
                Me(Me.m_dtMRS_SyncItem.ActionColumn) = value
            End Set
        End Property
        
        Public Property InvoiceNumber() As String
            Get
                Return CType(Me(Me.m_dtMRS_SyncItem.InvoiceNumberColumn),String)
            End Get
            Set
                Me(Me.m_dtMRS_SyncItem.InvoiceNumberColumn) = value
            End Set
        End Property
        
        Public Property CompanyName() As String
            Get
                Return CType(Me(Me.m_dtMRS_SyncItem.CompanyNameColumn),String)
            End Get
            Set
                Me(Me.m_dtMRS_SyncItem.CompanyNameColumn) = value
            End Set
        End Property
        
        Public Property PONumber() As String
            Get
                Return CType(Me(Me.m_dtMRS_SyncItem.PONumberColumn),String)
            End Get
            Set
                Me(Me.m_dtMRS_SyncItem.PONumberColumn) = value
            End Set
        End Property
        
        Public Property Total() As Decimal
            Get
                ' Total allows DBNull, and casting DBNull to Decimal throws InvalidCastException.
                ' That exception is caught here and raised again as a StrongTypingException with
                ' the original as its inner exception. Callers should check IsTotalNull before
                ' reading the value.
                Try 
                    Return CType(Me(Me.m_dtMRS_SyncItem.TotalColumn),Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Total' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtMRS_SyncItem.TotalColumn) = value
            End Set
        End Property
        
        Public Function IsTotalNull() As Boolean
            Return Me.IsNull(Me.m_dtMRS_SyncItem.TotalColumn)
        End Function
        
        ''' <summary>
        ''' Setting Convert.DBNull is the only way to clear Total, because the Decimal setter cannot
        ''' take a null value.
        ''' </summary>
        Public Sub SetTotalNull()
            Me(Me.m_dtMRS_SyncItem.TotalColumn) = System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtMRS_SyncItemRowChangeEventArgs
        Inherits EventArgs
        
        ''' <summary>
        ''' The row and action are fixed at construction and exposed read-only, so handlers see
        ''' exactly what the table's change event carried.
        ''' </summary>
        Private eventRow As clsDrMRS_SyncItem
        
        Private eventAction As DataRowAction
        
        Public Sub New(ByVal row As clsDrMRS_SyncItem, ByVal action As DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As clsDrMRS_SyncItem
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

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
Friend Class clsDsMRS_SyncItem
    Inherits DataSet
    
    ''' <summary>
    ''' Cached reference to the single typed table. InitClass sets it, InitVars refreshes it, and it
    ''' becomes Nothing if the table is removed from Tables.
    ''' </summary>
    Private dtMRS_SyncItem As clsDbMRS_SyncItem.clsDtMRS_SyncItem
    
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
    
    ''' <summary>
    ''' The schema-change handler is attached after InitClass, so adding the initial table does not
    ''' go through SchemaChanged. That handler acts only on removals in any case.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' There are two restore paths. For binary data, the base constructor has already rebuilt the
    ''' typed table, which ran its own InitVars, so InitVars(false) only refreshes the DataSet's
    ''' reference. Otherwise the schema is read from the "XmlSchema" entry and the rows from the
    ''' rest of the serialized info.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        ' With IncludeSchema, the schema is first loaded into a plain DataSet. Its MRS_SyncItem
        ' table is wrapped in the typed class, so the table added here is clsDtMRS_SyncItem and
        ' not a plain DataTable. The merge then adds that table's columns to the empty typed
        ' table.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("MRS_SyncItem")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbMRS_SyncItem.clsDtMRS_SyncItem(ds.Tables("MRS_SyncItem")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            ' InitVars runs after the merge because only then do the typed table's columns exist
            ' to be bound.
            Me.InitVars
        Else
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' The rows are loaded only after the schema is in place on both branches, so they land in
        ' the typed table's columns.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property MRS_SyncItem() As clsDbMRS_SyncItem.clsDtMRS_SyncItem
        Get
            Return Me.dtMRS_SyncItem
        End Get
    End Property
    
    ''' <summary>
    ''' Backed by a field that InitClass sets to IncludeSchema, so the override can store and return
    ''' a value that Clone copies across.
    ''' </summary>
    <Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    ''' <summary>
    ''' Shadowed only to apply the Hidden designer attribute; it returns the base collection
    ''' unchanged.
    ''' </summary>
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    ''' <summary>
    ''' Rebuilds the single typed table through InitClass inside an init bracket.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' The clone's mode field holds whatever its constructor set, so this instance's mode is copied
    ''' explicitly. InitVars binds the clone's table reference and that table's columns.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Overrides Function Clone() As DataSet
        Dim cln As clsDsMRS_SyncItem = CType(MyBase.Clone,clsDsMRS_SyncItem)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    ''' <summary>
    ''' Returning false here, and in the Relations check below, keeps the designer from serializing
    ''' the tables and relations as separate content.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        ' Reset clears the current tables before the IncludeSchema path adds a fresh typed table.
        ' ds.ReadXml reads schema and data into the plain DataSet, and Merge then carries both
        ' columns and rows into the typed table.
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("MRS_SyncItem")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbMRS_SyncItem.clsDtMRS_SyncItem(ds.Tables("MRS_SyncItem")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            ' In this branch the XML is read directly into this DataSet, and InitVars then
            ' refreshes the table reference and its column bindings.
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As XmlSchema
        ' The schema is written to memory and then parsed back into an XmlSchema object. The
        ' position must return to 0 before reading, or the reader starts at the end of the stream
        ' and finds nothing.
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    ''' <summary>
    ''' Tables("MRS_SyncItem") gives Nothing when no table has that name, and the Nothing check
    ''' skips the column binding in that case. A table with that name that is not the typed class
    ''' makes the cast throw. InitVars(false) refreshes only the table reference and leaves the
    ''' column fields as they are.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.dtMRS_SyncItem = CType(MyBase.Tables("MRS_SyncItem"),clsDbMRS_SyncItem.clsDtMRS_SyncItem)
        If (initTable = true) Then
            If (Not (Me.dtMRS_SyncItem) Is Nothing) Then
                Me.dtMRS_SyncItem.InitVars
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' These settings define the DataSet's schema identity, which GetSchemaSerializable writes out
    ''' and GetTypedDataSetSchema compares against by TargetNamespace.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Private Sub InitClass()
        Me.DataSetName = "MRS_SyncItem"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/MRS_SyncItem.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        Me.dtMRS_SyncItem = New clsDbMRS_SyncItem.clsDtMRS_SyncItem()
        MyBase.Tables.Add(Me.dtMRS_SyncItem)
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Private Function ShouldSerializeMRS_SyncItem() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' Only removals matter here. After a table is removed, InitVars looks the table up again, so
    ''' the cached field becomes Nothing instead of pointing at a detached table.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If (e.Action = CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Returns a complex type whose sequence holds a single xs:any restricted to the DataSet's
    ''' namespace. The DataSet's own schema is added to the set unless the set already holds a
    ''' schema for that target namespace that serializes to identical bytes. Schemas with the same
    ''' namespace but different content do not count as a match.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As clsDsMRS_SyncItem = New clsDsMRS_SyncItem()
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
        Dim any As XmlSchemaAny = New XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Try 
                Dim schema As XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Schemas of different serialized length cannot match, so the byte scan runs
                    ' only when the lengths are equal. For example, 812 bytes against 815 bytes
                    ' skips straight to the next schema.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        ' The scan stops at the first differing byte or at the end of s1. Reaching
                        ' the end means every byte matched, so the set already has this schema and
                        ' nothing is added.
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
        ' Reached when no schema in the set has the target namespace or none matches byte for
        ' byte, so the DataSet's schema is added before the type is returned.
        xs.Add(dsSchema)
        Return type
    End Function
    
    Public Delegate Sub MRS_SyncItemRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbMRS_SyncItem.clsDtMRS_SyncItemRowChangeEventArgs)
End Class
