Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbRRTouch_LastSynchronized
    
    Partial Friend Class clsDtRRTouch_LastSynchronized
        Inherits Global.System.Data.TypedTableBase(Of clsDrRRTouch_LastSynchronized)
        
        ''' <summary>
        ''' Raised from OnRowDeleting below, before the row leaves the table. The row is cast to the
        ''' typed row class, and handlers receive a clsDtRRTouch_LastSynchronizedRowChangeEventArgs
        ''' instead of the base DataRowChangeEventArgs.
        ''' </summary>
        Public Event RRTouch_LastSynchronizedRowDeleting As RRTouch_LastSynchronizedRowChangeEventHandler
        
        Public Event RRTouch_LastSynchronizedRowDeleted As RRTouch_LastSynchronizedRowChangeEventHandler
        
        ''' <summary>
        ''' The base DataTable raises its own RowDeleted first. The same row and action are then
        ''' re-raised through the typed event, but only when a handler is attached, so no event args
        ''' are built when nobody listens.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.RRTouch_LastSynchronizedRowDeletedEvent) Is Nothing) Then
                ' The cast expects every row of this table to be a clsDrRRTouch_LastSynchronized;
                ' a row of any other type would throw InvalidCastException here.
                RaiseEvent RRTouch_LastSynchronizedRowDeleted(Me, New clsDtRRTouch_LastSynchronizedRowChangeEventArgs(CType(e.Row, clsDrRRTouch_LastSynchronized), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Uses the same order as OnRowDeleted: the base event fires first, then the typed
        ''' RowDeleting event, while the row is still part of the table.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.RRTouch_LastSynchronizedRowDeletingEvent) Is Nothing) Then
                RaiseEvent RRTouch_LastSynchronizedRowDeleting(Me, New clsDtRRTouch_LastSynchronizedRowChangeEventArgs(CType(e.Row, clsDrRRTouch_LastSynchronized), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Rows.Remove takes the row out of the collection at once, rather than only marking it
        ''' Deleted the way row.Delete does, so no pending delete is kept for a later update.
        ''' </summary>
        Public Sub RemoveRRTouch_LastSynchronizedRow(ByVal row As clsDrRRTouch_LastSynchronized)
            Me.Rows.Remove(row)
        End Sub
        
        Public Delegate Sub RRTouch_LastSynchronizedRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtRRTouch_LastSynchronizedRowChangeEventArgs)
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrRRTouch_LastSynchronized
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' Holds the typed table the row belongs to, cast once in the constructor so each property
        ''' reaches its column objects without casting Me.Table again.
        ''' </summary>
        Private m_dtRRTouch_LastSynchronized As clsDtRRTouch_LastSynchronized
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The DataRowBuilder attaches the row to its table, so Me.Table is already set here;
            ' the cast requires that table to be a clsDtRRTouch_LastSynchronized.
            Me.m_dtRRTouch_LastSynchronized = CType(Me.Table,clsDtRRTouch_LastSynchronized)
        End Sub
        
        Public Property ID() As Integer
            Get
                ' ID has no null helper, so a DBNull value in this column fails the Integer
                ' conversion with InvalidCastException.
                Return CType(Me(Me.m_dtRRTouch_LastSynchronized.IDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtRRTouch_LastSynchronized.IDColumn) = value
            End Set
        End Property
        
        Public Property TableName() As String
            Get
                ' TableName has no IsNull helper either, so callers must make sure the column
                ' holds a value before reading it.
                Return CType(Me(Me.m_dtRRTouch_LastSynchronized.TableNameColumn),String)
            End Get
            Set
                Me(Me.m_dtRRTouch_LastSynchronized.TableNameColumn) = value
            End Set
        End Property
        
        Public Property LastUpdated() As Date
            Get
                ' LastUpdated, like ID and TableName, throws on DBNull instead of wrapping the
                ' error, unlike DBTimeStamp below.
                Return CType(Me(Me.m_dtRRTouch_LastSynchronized.LastUpdatedColumn),Date)
            End Get
            Set
                Me(Me.m_dtRRTouch_LastSynchronized.LastUpdatedColumn) = value
            End Set
        End Property
        
        Public Property DBTimeStamp() As Byte()
            Get
                ' When the column holds DBNull the cast fails, and the InvalidCastException is
                ' rethrown as StrongTypingException with the original kept as inner exception.
                ' Call IsDBTimeStampNull first to avoid the exception.
                Try 
                    Return CType(Me(Me.m_dtRRTouch_LastSynchronized.DBTimeStampColumn),Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtRRTouch_LastSynchronized.DBTimeStampColumn) = value
            End Set
        End Property
        
        Public Function IsDBTimeStampNull() As Boolean
            ' Lets callers test for DBNull before reading DBTimeStamp, whose getter otherwise
            ' throws.
            Return Me.IsNull(Me.m_dtRRTouch_LastSynchronized.DBTimeStampColumn)
        End Function
        
        Public Sub SetDBTimeStampNull()
            ' Convert.DBNull is the same value as DBNull.Value, so after this call
            ' IsDBTimeStampNull returns True.
            Me(Me.m_dtRRTouch_LastSynchronized.DBTimeStampColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtRRTouch_LastSynchronizedRowChangeEventArgs
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' Row and action are captured when the args are built and only exposed read-only, so every
        ''' handler of one event sees the same values.
        ''' </summary>
        Private eventRow As clsDrRRTouch_LastSynchronized
        
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' For the deleting and deleted events, action is the e.Action passed on from the base
        ''' DataRowChangeEventArgs.
        ''' </summary>
        Public Sub New(ByVal row As clsDrRRTouch_LastSynchronized, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As clsDrRRTouch_LastSynchronized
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
Friend Class clsDsRRTouch_LastSynchronized
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Cached reference to the table named "RRTouch_LastSynchronized" in Tables. InitVars refreshes
    ''' it, and the RRTouch_LastSynchronized property returns it.
    ''' </summary>
    Private dtRRTouch_LastSynchronized As clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
    
    ''' <summary>
    ''' Backing field for the overridden SchemaSerializationMode; it starts at IncludeSchema, and
    ''' InitClass sets that same value again.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Sub New()
        MyBase.New
        ' InitClass runs between BeginInit and EndInit. The SchemaChanged handlers are attached
        ' only after InitClass, so the table added there does not reach SchemaChanged.
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        ' Passes False so the base constructor does not construct the schema, because the code
        ' below rebuilds it according to the serialization format.
        MyBase.New(info, context, false)
        ' On the binary path the base constructor has already restored the tables, so only the
        ' cached field is refreshed; InitVars(False) skips the table-level InitVars call.
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The XML path reads the schema back from the string stored under "XmlSchema" in the
        ' serialization info.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        ' With IncludeSchema the stored schema goes into a plain DataSet, and a typed table is
        ' built from its "RRTouch_LastSynchronized" table so rows come back as
        ' clsDrRRTouch_LastSynchronized. The DataSet settings are then copied, and Merge with
        ' MissingSchemaAction.Add brings in any other tables. Otherwise the schema is read
        ' straight into this instance.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("RRTouch_LastSynchronized")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized(ds.Tables("RRTouch_LastSynchronized")))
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
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized row data, so it must run after the schema has created the tables.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property RRTouch_LastSynchronized() As clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized
        Get
            ' Returns Nothing once the table has been removed from Tables, because InitVars then
            ' finds no table by that name.
            Return Me.dtRRTouch_LastSynchronized
        End Get
    End Property
    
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
    
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            ' Shadows only to change designer serialization visibility; it returns the base
            ' collection unchanged.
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
        ' Repeats the constructor's setup through InitClass but attaches no SchemaChanged
        ' handlers.
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        ' The base Clone returns the new instance. InitVars then points the clone's cached field
        ' at the clone's own table, and the serialization mode, which lives in a field of this
        ' class, is copied by hand.
        Dim cln As clsDsRRTouch_LastSynchronized = CType(MyBase.Clone,clsDsRRTouch_LastSynchronized)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False keeps the Tables collection out of designer serialization;
        ' ShouldSerializeRelations does the same for Relations.
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        ' Mirrors the XML branch of the serialization constructor. Reset clears the current tables
        ' first, so the typed table is not added a second time. In the other mode the XML is read
        ' directly and the cached field refreshed afterwards.
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("RRTouch_LastSynchronized")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized(ds.Tables("RRTouch_LastSynchronized")))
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
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        ' XmlSchema.Read reads from the current stream position, so without the rewind to 0 it
        ' would start at the end of what was just written.
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars()
        ' The default overload refreshes the cached field and also calls InitVars on the table
        ' itself.
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' Looks the table up by name; if it is missing, the field becomes Nothing and the
        ' table-level call below is skipped.
        Me.dtRRTouch_LastSynchronized = CType(MyBase.Tables("RRTouch_LastSynchronized"),clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized)
        If (initTable = true) Then
            If (Not (Me.dtRRTouch_LastSynchronized) Is Nothing) Then
                Me.dtRRTouch_LastSynchronized.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub InitClass()
        Me.DataSetName = "RRTouch_LastSynchronized"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/RRTouch_LastSynchronized.xsd"
        ' With EnforceConstraints True, constraint violations throw as rows change rather than
        ' being deferred.
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        ' The field is set before the table is added, so it is valid even though InitVars has not
        ' run yet.
        Me.dtRRTouch_LastSynchronized = New clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronized()
        MyBase.Tables.Add(Me.dtRRTouch_LastSynchronized)
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Function ShouldSerializeRRTouch_LastSynchronized() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals refresh the cache. After a table or relation is removed, InitVars looks
        ' the table up again so the field does not keep a table that is no longer in Tables.
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        ' Builds a complex type whose only content is an xs:any restricted to this DataSet's
        ' namespace. This DataSet's schema is added to xs unless an identical one is already
        ' registered for that namespace.
        Dim ds As clsDsRRTouch_LastSynchronized = New clsDsRRTouch_LastSynchronized()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' Each schema already in xs under the same target namespace is written to s2 and compared
        ' with this schema in s1. Bytes are compared only when the two lengths are equal, and a
        ' match returns the type without adding the schema again.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    ' SetLength(0) empties s2 so each candidate schema is written into a fresh
                    ' stream rather than appended to the previous one.
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        ' Each pass reads one byte from each stream and stops when s1 runs out or
                        ' a pair differs. With two equal 500-byte streams it ends with s1.Position
                        ' at 500, which the check below counts as a match.
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                ' Both streams are closed whether the method returns early on a match or falls
                ' through to add the schema.
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        ' Reached when xs holds no schema for this namespace or when none of them matched byte for
        ' byte.
        xs.Add(dsSchema)
        Return type
    End Function
    
    Public Delegate Sub RRTouch_LastSynchronizedRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbRRTouch_LastSynchronized.clsDtRRTouch_LastSynchronizedRowChangeEventArgs)
End Class
