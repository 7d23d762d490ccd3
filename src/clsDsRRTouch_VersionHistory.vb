' Defines a typed in-memory table of version history records (integer ID, version text,
' description, date and an optional byte-array timestamp), and a DataSet that creates and holds
' one such table. The table builds its columns in a fixed order, makes every row its typed row
' class through NewRowFromBuilder, and re-raises the base row events with typed arguments. Each
' row keeps a reference to its owning table so its properties can reach the cached column objects.
' After cloning, deserialization or XML reading, the DataSet calls InitVars so its cached table
' field, and the table's column fields, point at the instances actually in the collections. A
' schema-change handler re-runs InitVars when a table or relation is removed.
Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbRRTouch_VersionHistory
    
    Partial Friend Class clsDtRRTouch_VersionHistory
        Inherits Global.System.Data.TypedTableBase(Of clsDrRRTouch_VersionHistory)
        
        ''' <summary>
        ''' Cached column objects, created by InitClass and re-pointed by InitVars; the typed row
        ''' properties read cells through these references instead of looking columns up by name
        ''' each time.
        ''' </summary>
        Private m_dcID As Global.System.Data.DataColumn
        
        Private m_dcVersion As Global.System.Data.DataColumn
        
        Private m_dcDescription As Global.System.Data.DataColumn
        
        Private m_dcDate As Global.System.Data.DataColumn
        
        ''' <summary>
        ''' DBTimeStamp is the only column that accepts DBNull, which is why the row class offers
        ''' IsDBTimeStampNull and SetDBTimeStampNull for it alone.
        ''' </summary>
        Private m_dcDBTimeStamp As Global.System.Data.DataColumn
        
        ''' <summary>
        ''' Typed row events, raised from the On* overrides below after the base class events, so
        ''' subscribers receive the row already cast and the DataRowAction.
        ''' </summary>
        Public Event RRTouch_VersionHistoryRowChanging As RRTouch_VersionHistoryRowChangeEventHandler
        
        Public Event RRTouch_VersionHistoryRowChanged As RRTouch_VersionHistoryRowChangeEventHandler
        
        Public Event RRTouch_VersionHistoryRowDeleting As RRTouch_VersionHistoryRowChangeEventHandler
        
        Public Event RRTouch_VersionHistoryRowDeleted As RRTouch_VersionHistoryRowChangeEventHandler
        
        Public ReadOnly Property DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcDescription
            End Get
        End Property
        
        Public ReadOnly Property DateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcDate
            End Get
        End Property
        
        Public ReadOnly Property DBTimeStampColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property
        
        ''' <summary>
        ''' Counts every row in the Rows collection, which includes rows marked Deleted until their
        ''' changes are accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        ''' <summary>
        ''' The cast cannot fail for rows created through this table, because NewRowFromBuilder
        ''' builds every row as the typed class; an index outside 0 to Count - 1 throws from the
        ''' Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrRRTouch_VersionHistory
            Get
                Return CType(Me.Rows(index),clsDrRRTouch_VersionHistory)
            End Get
        End Property
        
        ''' <summary>
        ''' A row that already belongs to a table is rejected by the Rows collection with an
        ''' ArgumentException.
        ''' </summary>
        Public Overloads Sub AddRRTouch_VersionHistoryRow(ByVal row As clsDrRRTouch_VersionHistory)
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' Values are assigned by position, so they must match the column order set in InitClass:
        ''' index 0 ID, 1 Version, 2 Description, 3 Date. DBTimeStamp is given no value and stays
        ''' DBNull. A Nothing Version or Description becomes DBNull and is rejected when the row is
        ''' added, because those columns disallow nulls.
        ''' </summary>
        Public Overloads Function AddRRTouch_VersionHistoryRow(ByVal ID As Integer, ByVal Version As String, ByVal Description As String, ByVal [Date] As Date) As clsDrRRTouch_VersionHistory
            Dim rowclsDrRRTouch_VersionHistory As clsDrRRTouch_VersionHistory = CType(Me.NewRow,clsDrRRTouch_VersionHistory)
            Dim columnValuesArray() As Object = New Object() {ID, Version, Description, [Date]}
            rowclsDrRRTouch_VersionHistory.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrRRTouch_VersionHistory)
            Return rowclsDrRRTouch_VersionHistory
        End Function
        
        ''' <summary>
        ''' The base Clone copies the schema into a fresh instance from CreateInstance; InitVars
        ''' then re-reads the column fields by name so the clone's typed accessors use the clone's
        ''' own columns.
        ''' </summary>
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As clsDtRRTouch_VersionHistory = CType(MyBase.Clone,clsDtRRTouch_VersionHistory)
            cln.InitVars
            Return cln
        End Function
        
        ''' <summary>
        ''' Lets base operations such as Clone create this typed table class rather than a plain
        ''' DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New clsDtRRTouch_VersionHistory()
        End Function
        
        ''' <summary>
        ''' Looks each column up by name; a name absent from Columns leaves its field Nothing, and
        ''' any typed accessor using that field then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcVersion = MyBase.Columns("Version")
            Me.m_dcDescription = MyBase.Columns("Description")
            Me.m_dcDate = MyBase.Columns("Date")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
        End Sub
        
        ''' <summary>
        ''' Column order here fixes the ItemArray positions used by AddRRTouch_VersionHistoryRow:
        ''' ID, Version, Description, Date, then DBTimeStamp at index 4. All but DBTimeStamp reject
        ''' DBNull.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcVersion = New Global.System.Data.DataColumn("Version", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcVersion.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcVersion)
            Me.m_dcDescription = New Global.System.Data.DataColumn("Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDescription.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcDescription)
            Me.m_dcDate = New Global.System.Data.DataColumn("Date", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDate.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcDate)
            Me.m_dcDBTimeStamp = New Global.System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub
        
        ''' <summary>
        ''' Returns a detached row that is not yet in the table; fill it and pass it to
        ''' AddRRTouch_VersionHistoryRow(row) to add it.
        ''' </summary>
        Public Function NewRRTouch_VersionHistoryRow() As clsDrRRTouch_VersionHistory
            Return CType(Me.NewRow,clsDrRRTouch_VersionHistory)
        End Function
        
        ''' <summary>
        ''' Called by the base class whenever it needs a new row, including NewRow; this is what
        ''' makes the casts in Item and in the event overrides succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New clsDrRRTouch_VersionHistory(builder)
        End Function
        
        ''' <summary>
        ''' Tells the base class which row type to use when it creates typed row arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(clsDrRRTouch_VersionHistory)
        End Function
        
        ''' <summary>
        ''' The base method runs first so plain RowChanged handlers fire before the typed event.
        ''' RRTouch_VersionHistoryRowChangedEvent is the delegate field Visual Basic creates for the
        ''' event; the check skips building event arguments when nobody has subscribed.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.RRTouch_VersionHistoryRowChangedEvent) Is Nothing) Then
                RaiseEvent RRTouch_VersionHistoryRowChanged(Me, New clsDtRRTouch_VersionHistoryRowChangeEventArgs(CType(e.Row,clsDrRRTouch_VersionHistory), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern for the event that fires before a change is committed.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.RRTouch_VersionHistoryRowChangingEvent) Is Nothing) Then
                RaiseEvent RRTouch_VersionHistoryRowChanging(Me, New clsDtRRTouch_VersionHistoryRowChangeEventArgs(CType(e.Row,clsDrRRTouch_VersionHistory), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.RRTouch_VersionHistoryRowDeletedEvent) Is Nothing) Then
                RaiseEvent RRTouch_VersionHistoryRowDeleted(Me, New clsDtRRTouch_VersionHistoryRowChangeEventArgs(CType(e.Row,clsDrRRTouch_VersionHistory), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Deleting fires while the row still holds its current values; in the Deleted event that
        ''' follows, current values of the row can no longer be read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.RRTouch_VersionHistoryRowDeletingEvent) Is Nothing) Then
                RaiseEvent RRTouch_VersionHistoryRowDeleting(Me, New clsDtRRTouch_VersionHistoryRowChangeEventArgs(CType(e.Row,clsDrRRTouch_VersionHistory), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Rows.Remove deletes the row and accepts that change at once, so the removal is not kept
        ''' as a pending deletion; calling Delete on the row keeps it pending instead.
        ''' </summary>
        Public Sub RemoveRRTouch_VersionHistoryRow(ByVal row As clsDrRRTouch_VersionHistory)
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Signature shared by the four typed row events above.
        ''' </summary>
        Public Delegate Sub RRTouch_VersionHistoryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtRRTouch_VersionHistoryRowChangeEventArgs)
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrRRTouch_VersionHistory
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' Owning table, taken from the builder at construction; every property below reaches its
        ''' column through this field.
        ''' </summary>
        Private m_dtRRTouch_VersionHistory As clsDtRRTouch_VersionHistory
        
        ''' <summary>
        ''' Only the base class calls this, through NewRowFromBuilder, so Me.Table is always this
        ''' typed table and the cast holds.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtRRTouch_VersionHistory = CType(Me.Table,clsDtRRTouch_VersionHistory)
        End Sub
        
        Public Property ID() As Integer
            Get
                ' A new row holds DBNull here until ID is set, so reading it earlier throws an
                ' InvalidCastException from the cast.
                Return CType(Me(Me.m_dtRRTouch_VersionHistory.IDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtRRTouch_VersionHistory.IDColumn) = value
            End Set
        End Property
        
        Public Property Version() As String
            Get
                Return CType(Me(Me.m_dtRRTouch_VersionHistory.VersionColumn),String)
            End Get
            Set
                Me(Me.m_dtRRTouch_VersionHistory.VersionColumn) = value
            End Set
        End Property
        
        Public Property Description() As String
            Get
                Return CType(Me(Me.m_dtRRTouch_VersionHistory.DescriptionColumn),String)
            End Get
            Set
                Me(Me.m_dtRRTouch_VersionHistory.DescriptionColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Bracketed because Date is a Visual Basic keyword; the property maps to the "Date"
        ''' column.
        ''' </summary>
        Public Property [Date]() As Date
            Get
                Return CType(Me(Me.m_dtRRTouch_VersionHistory.DateColumn),Date)
            End Get
            Set
                Me(Me.m_dtRRTouch_VersionHistory.DateColumn) = value
            End Set
        End Property
        
        Public Property DBTimeStamp() As Byte()
            Get
                ' A DBNull cell makes the cast to Byte() fail; the catch turns that into a
                ' StrongTypingException, so callers should test IsDBTimeStampNull first.
                Try 
                    Return CType(Me(Me.m_dtRRTouch_VersionHistory.DBTimeStampColumn),Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtRRTouch_VersionHistory.DBTimeStampColumn) = value
            End Set
        End Property
        
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtRRTouch_VersionHistory.DBTimeStampColumn)
        End Function
        
        Public Sub SetDBTimeStampNull()
            ' Storing Convert.DBNull is the way to clear this column, which is allowed because it
            ' accepts nulls.
            Me(Me.m_dtRRTouch_VersionHistory.DBTimeStampColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtRRTouch_VersionHistoryRowChangeEventArgs
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' Row and action are captured when the event is raised and only exposed read-only
        ''' afterwards.
        ''' </summary>
        Private eventRow As clsDrRRTouch_VersionHistory
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As clsDrRRTouch_VersionHistory, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As clsDrRRTouch_VersionHistory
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

Friend Class clsDsRRTouch_VersionHistory
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Cached typed table; InitVars re-resolves it by name, so it becomes Nothing after that table
    ''' is removed from Tables.
    ''' </summary>
    Private dtRRTouch_VersionHistory As clsDbRRTouch_VersionHistory.clsDtRRTouch_VersionHistory
    
    ''' <summary>
    ''' IncludeSchema by default, so serialized output carries the full schema along with the data.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Sub New()
        MyBase.New
        ' BeginInit and EndInit bracket table creation; the schema-change handler is attached only
        ' after InitClass has added the table.
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        ' For binary serialization the base class has already restored the tables, so only the
        ' cached table field is re-linked; InitVars(false) leaves the table's column fields as
        ' they are.
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        ' With an embedded schema, the schema is first parsed into a plain DataSet; its table is
        ' wrapped as the typed table class, the set-level settings are copied, and Merge with
        ' MissingSchemaAction.Add brings in anything still missing before the fields are
        ' re-linked.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("RRTouch_VersionHistory")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbRRTouch_VersionHistory.clsDtRRTouch_VersionHistory(ds.Tables("RRTouch_VersionHistory")))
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
            ' Without an embedded schema, the schema string is read straight into this DataSet.
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized rows into the tables that now exist.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property RRTouch_VersionHistory() As clsDbRRTouch_VersionHistory.clsDtRRTouch_VersionHistory
        Get
            ' Returns the cached field, which is Nothing after the table has been removed.
            Return Me.dtRRTouch_VersionHistory
        End Get
    End Property
    
    <Global.System.ComponentModel.Browsable(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            ' Kept in a private field, which is why Clone copies it explicitly.
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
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
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        ' The clone gets its own table, so InitVars re-links the cached table and column fields to
        ' it; the serialization mode is copied by hand from the private field.
        Dim cln As clsDsRRTouch_VersionHistory = CType(MyBase.Clone,clsDsRRTouch_VersionHistory)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False keeps designer code generation from serializing the Tables collection;
        ' the typed property is used instead.
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("RRTouch_VersionHistory")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbRRTouch_VersionHistory.clsDtRRTouch_VersionHistory(ds.Tables("RRTouch_VersionHistory")))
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
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        ' The schema is written to memory, then the position is reset to 0 so XmlSchema.Read
        ' parses from the start instead of from the end of the stream.
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars()
        ' Re-links both the DataSet's table field and that table's column fields.
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' Looks the table up by name; if it is absent the field becomes Nothing and no table
        ' InitVars runs.
        Me.dtRRTouch_VersionHistory = CType(MyBase.Tables("RRTouch_VersionHistory"),clsDbRRTouch_VersionHistory.clsDtRRTouch_VersionHistory)
        If (initTable = true) Then
            If (Not (Me.dtRRTouch_VersionHistory) Is Nothing) Then
                Me.dtRRTouch_VersionHistory.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub InitClass()
        ' Sets the DataSet name, XML namespace, constraint checking and serialization mode, then
        ' creates the one typed table and registers it.
        Me.DataSetName = "RRTouch_VersionHistory"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/RRTouch_VersionHistory.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtRRTouch_VersionHistory = New clsDbRRTouch_VersionHistory.clsDtRRTouch_VersionHistory()
        MyBase.Tables.Add(Me.dtRRTouch_VersionHistory)
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Function ShouldSerializeRRTouch_VersionHistory() As Boolean
        ' Tells the designer not to serialize the typed table property.
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals trigger a refresh; re-resolving by name clears the cached table field when
        ' its table has gone.
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsRRTouch_VersionHistory = New clsDsRRTouch_VersionHistory()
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
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    ' s2 is emptied and reused for each candidate schema, while s1 holds this
                    ' DataSet's schema throughout.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Streams of unequal length cannot match, so the byte comparison runs only
                    ' when lengths are equal.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        ' Reads one byte from each stream per pass and stops at the first
                        ' difference or at the end of s1. Example: for two 3-byte schemas
                        ' differing in the second byte, the loop stops with s1.Position = 2, not
                        ' 3, so the candidate does not count as a match.
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                        Loop
                        ' Reaching the end of s1 means every byte matched, so the identical schema
                        ' is already present and nothing is added.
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
        ' Reached when no identical schema was found, including when the namespace already holds a
        ' different schema.
        xs.Add(dsSchema)
        Return type
    End Function
    
    Public Delegate Sub RRTouch_VersionHistoryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbRRTouch_VersionHistory.clsDtRRTouch_VersionHistoryRowChangeEventArgs)
End Class
