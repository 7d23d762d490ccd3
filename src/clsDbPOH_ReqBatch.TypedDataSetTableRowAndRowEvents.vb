' Defines a typed in-memory table of request batch records with five required columns (ID,
' LastUpdated, Code, Name, Inactive), its typed row and event argument classes, and a DataSet that
' holds one such table named "POH_ReqBatch". Rows come from the table's NewRow, which goes through
' NewRowFromBuilder. That produces a typed row, which caches its owning table so its properties
' can reach the column objects. The table's row-change overrides re-raise each base notification
' as a typed event carrying the cast row. The DataSet keeps its dtPOH_ReqBatch field pointing at
' the table in its Tables collection by calling InitVars after cloning, deserializing, reading
' XML, or removing a table or relation.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml


Partial Friend NotInheritable Class clsDbPOH_ReqBatch
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Friend Class clsDtPOH_ReqBatch
        Inherits TypedTableBase(Of clsDrPOH_ReqBatch)
        
        ''' <summary>
        ''' Cached column objects used by the row properties; InitClass creates them and InitVars
        ''' rebinds them by name, so they must refer to columns of this very instance or accessors
        ''' read another table's columns.
        ''' </summary>
        Private m_dcID As DataColumn
        
        Private m_dcLastUpdated As DataColumn
        
        Private m_dcCode As DataColumn
        
        Private m_dcName As DataColumn
        
        Private m_dcInactive As DataColumn
        
        ''' <summary>
        ''' Typed events raised after the base DataTable notification in the On* overrides below;
        ''' handlers receive the row already cast to clsDrPOH_ReqBatch.
        ''' </summary>
        Public Event POH_ReqBatchRowChanging As POH_ReqBatchRowChangeEventHandler
        
        Public Event POH_ReqBatchRowChanged As POH_ReqBatchRowChangeEventHandler
        
        Public Event POH_ReqBatchRowDeleting As POH_ReqBatchRowChangeEventHandler
        
        Public Event POH_ReqBatchRowDeleted As POH_ReqBatchRowChangeEventHandler
        
        ''' <summary>
        ''' Gets a typed row from NewRow, fills all five columns at once through ItemArray, then
        ''' appends it, which raises the Changing and Changed events with Action Add. For example,
        ''' AddPOH_ReqBatchRow(7, Now, "B1", "Batch", False) returns an added row whose ID is 7 and
        ''' Inactive is False.
        ''' </summary>
        Public Overloads Function AddPOH_ReqBatchRow(ByVal ID As Integer, ByVal LastUpdated As Date, ByVal Code As String, ByVal Name As String, ByVal Inactive As Boolean) As clsDrPOH_ReqBatch
            Dim rowclsDrPOH_ReqBatch As clsDrPOH_ReqBatch = CType(Me.NewRow,clsDrPOH_ReqBatch)
            ' Value order must match the column order set up in InitClass: ID, LastUpdated, Code,
            ' Name, Inactive.
            Dim columnValuesArray() As Object = New Object() {ID, LastUpdated, Code, Name, Inactive}
            rowclsDrPOH_ReqBatch.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrPOH_ReqBatch)
            Return rowclsDrPOH_ReqBatch
        End Function
        
        ''' <summary>
        ''' MyBase.Clone copies the schema into a new instance made by CreateInstance, but the
        ''' copy's cached column fields start empty, so InitVars binds them to the clone's own
        ''' columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtPOH_ReqBatch = CType(MyBase.Clone,clsDtPOH_ReqBatch)
            cln.InitVars
            Return cln
        End Function
        
        ''' <summary>
        ''' Lets base copying make an instance of this typed class rather than a plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtPOH_ReqBatch()
        End Function
        
        ''' <summary>
        ''' Looks columns up by name; a column that is absent leaves its field Nothing and the
        ''' matching row property then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcCode = MyBase.Columns("Code")
            Me.m_dcName = MyBase.Columns("Name")
            Me.m_dcInactive = MyBase.Columns("Inactive")
        End Sub
        
        ''' <summary>
        ''' Creates the columns in fixed order, each with AllowDBNull false, so adding a row that
        ''' holds DBNull in any of them is rejected by the table.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(Date), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcLastUpdated)
            Me.m_dcCode = New DataColumn("Code", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCode.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCode)
            Me.m_dcName = New DataColumn("Name", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcName.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcName)
            Me.m_dcInactive = New DataColumn("Inactive", GetType(Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcInactive.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcInactive)
        End Sub
        
        ''' <summary>
        ''' Returns a detached typed row; the caller must set every column before Rows.Add, since
        ''' none accepts DBNull.
        ''' </summary>
        Public Function NewPOH_ReqBatchRow() As clsDrPOH_ReqBatch
            Return CType(Me.NewRow,clsDrPOH_ReqBatch)
        End Function
        
        ''' <summary>
        ''' Called by NewRow; this is what makes each row of the table a clsDrPOH_ReqBatch, so the
        ''' casts in AddPOH_ReqBatchRow and the event overrides succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrPOH_ReqBatch(builder)
        End Function
        
        ''' <summary>
        ''' Tells the base class which row type to use when it builds row arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrPOH_ReqBatch)
        End Function
        
        ''' <summary>
        ''' The base call comes first, so handlers of the plain DataTable event run before the typed
        ''' event.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent POH_ReqBatchRowChanged(Me, New clsDtPOH_ReqBatchRowChangeEventArgs(CType(e.Row,clsDrPOH_ReqBatch), e.Action))
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent POH_ReqBatchRowChanging(Me, New clsDtPOH_ReqBatchRowChangeEventArgs(CType(e.Row,clsDrPOH_ReqBatch), e.Action))
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent POH_ReqBatchRowDeleted(Me, New clsDtPOH_ReqBatchRowChangeEventArgs(CType(e.Row,clsDrPOH_ReqBatch), e.Action))
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent POH_ReqBatchRowDeleting(Me, New clsDtPOH_ReqBatchRowChangeEventArgs(CType(e.Row,clsDrPOH_ReqBatch), e.Action))
        End Sub
        
        ''' <summary>
        ''' Rows.Remove takes the row out of the collection instead of marking it Deleted, so no
        ''' deleted row remains for a later update pass.
        ''' </summary>
        Public Sub RemovePOH_ReqBatchRow(ByVal row As clsDrPOH_ReqBatch)
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Signature shared by the four typed row events of this table.
        ''' </summary>
        Public Delegate Sub POH_ReqBatchRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPOH_ReqBatchRowChangeEventArgs)
        
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrPOH_ReqBatch
        Inherits DataRow
        
        ''' <summary>
        ''' Owning table cached at construction; the cast assumes the builder came from a
        ''' clsDtPOH_ReqBatch, which NewRowFromBuilder ensures.
        ''' </summary>
        Private m_dtPOH_ReqBatch As clsDtPOH_ReqBatch
        
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtPOH_ReqBatch = CType(Me.Table,clsDtPOH_ReqBatch)
        End Sub
        
        ''' <summary>
        ''' Each property goes through the DataRow indexer with the cached table's column. A getter
        ''' on a value still DBNull, such as in a fresh row from NewPOH_ReqBatchRow, fails the CType
        ''' cast.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtPOH_ReqBatch.IDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPOH_ReqBatch.IDColumn) = value
            End Set
        End Property
        
        Public Property LastUpdated() As Date
            Get
                Return CType(Me(Me.m_dtPOH_ReqBatch.LastUpdatedColumn),Date)
            End Get
            Set
                Me(Me.m_dtPOH_ReqBatch.LastUpdatedColumn) = value
            End Set
        End Property
        
        Public Property Code() As String
            Get
                Return CType(Me(Me.m_dtPOH_ReqBatch.CodeColumn),String)
            End Get
            Set
                Me(Me.m_dtPOH_ReqBatch.CodeColumn) = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return CType(Me(Me.m_dtPOH_ReqBatch.NameColumn),String)
            End Get
            Set
                Me(Me.m_dtPOH_ReqBatch.NameColumn) = value
            End Set
        End Property
        
        Public Property Inactive() As Boolean
            Get
                Return CType(Me(Me.m_dtPOH_ReqBatch.InactiveColumn),Boolean)
            End Get
            Set
                Me(Me.m_dtPOH_ReqBatch.InactiveColumn) = value
            End Set
        End Property
        
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtPOH_ReqBatchRowChangeEventArgs
        Inherits EventArgs
        
        ''' <summary>
        ''' Both fields are set once in the constructor and only exposed read-only.
        ''' </summary>
        Private eventRow As clsDrPOH_ReqBatch
        
        Private eventAction As DataRowAction
        
        Public Sub New(ByVal row As clsDrPOH_ReqBatch, ByVal action As DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As clsDrPOH_ReqBatch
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
''' DataSet that owns a single clsDtPOH_ReqBatch table and keeps a typed reference to it.
''' </summary>
Friend Class clsDsPOH_ReqBatch
    Inherits DataSet
    
    ''' <summary>
    ''' Typed reference to the table in Tables; it goes stale unless InitVars runs after the
    ''' collection changes.
    ''' </summary>
    Private dtPOH_ReqBatch As clsDbPOH_ReqBatch.clsDtPOH_ReqBatch
    
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' Otherwise the schema arrives as a string stored under "XmlSchema".
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        ' With the schema included, it is parsed into a scratch DataSet, its POH_ReqBatch table is
        ' wrapped in the typed class, dataset settings are copied, and the remaining schema is
        ' merged with MissingSchemaAction.Add before rebinding. Without it, the schema is read
        ' straight into this instance.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("POH_ReqBatch")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbPOH_ReqBatch.clsDtPOH_ReqBatch(ds.Tables("POH_ReqBatch")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        else
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Data is loaded only after the schema exists, so rows land in the proper columns.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property POH_ReqBatch() As clsDbPOH_ReqBatch.clsDtPOH_ReqBatch
        Get
            Return Me.dtPOH_ReqBatch
        End Get
    End Property
    
    <System.ComponentModel.BrowsableAttribute(true),  _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    ''' <summary>
    ''' Hidden from designer serialization because InitClass recreates the tables; the same holds
    ''' for Relations below.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    ''' <summary>
    ''' Rebuilds the default name, settings and table inside an init bracket.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' The base copies the schema but leaves the typed field unset and does not carry the schema
    ''' mode, so both are restored here on the clone.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>  _
    Public Overrides Function Clone() As DataSet
        Dim cln As clsDsPOH_ReqBatch = CType(MyBase.Clone,clsDsPOH_ReqBatch)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    ''' <summary>
    ''' Returning False keeps Tables and Relations out of designer-generated code.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' For XML with an inline schema, Reset clears the current contents, then ReadXml loads schema
    ''' and data together into a scratch DataSet, so the Merge brings the rows as well. Otherwise
    ''' the XML is read directly; either way InitVars rebinds the typed field.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("POH_ReqBatch")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbPOH_ReqBatch.clsDtPOH_ReqBatch(ds.Tables("POH_ReqBatch")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Writes the schema to a memory stream, rewinds to position 0 so reading starts at the
    ''' beginning instead of the end, then parses it back as an XmlSchema.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' The field becomes Nothing if no table of that name exists, and then nothing further is
        ' rebound.
        Me.dtPOH_ReqBatch = CType(MyBase.Tables("POH_ReqBatch"),clsDbPOH_ReqBatch.clsDtPOH_ReqBatch)
        If initTable = true Then
            If (Not (Me.dtPOH_ReqBatch) Is Nothing) Then
                Me.dtPOH_ReqBatch.InitVars
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Sets the default dataset name, empty prefix, namespace, constraint enforcement and schema
    ''' mode, then creates the single table and adds it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub InitClass()
        Me.DataSetName = "POH_ReqBatch"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/POH_ReqBatch.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        Me.dtPOH_ReqBatch = New clsDbPOH_ReqBatch.clsDtPOH_ReqBatch()
        MyBase.Tables.Add(Me.dtPOH_ReqBatch)
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Private Function ShouldSerializePOH_ReqBatch() As Boolean
        Return false
    End Function
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsPOH_ReqBatch = New clsDsPOH_ReqBatch()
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
                    schema = CType(schemas.Current,System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Bytes are compared only when the lengths match. The inner loop stops at the
                    ' first mismatch or at the end. For example, with two 100-byte schemas that
                    ' first differ at the 40th byte, s1.Position stops at 40, not 100, so the next
                    ' schema is tried.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        ' Reaching the end of s1 means the schemas are identical, so the type is
                        ' returned without adding a duplicate.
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
        ' Reached when the namespace is absent or no registered schema matched.
        xs.Add(dsSchema)
        Return type
    End Function
    
    ''' <summary>
    ''' Has the same signature as the table's delegate; the table's events use the nested delegate,
    ''' not this one.
    ''' </summary>
    Public Delegate Sub POH_ReqBatchRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbPOH_ReqBatch.clsDtPOH_ReqBatchRowChangeEventArgs)
    
End Class
