' Wraps one typed table, DORREZO_DimDetail, in a DataSet whose schema can be built in code or
' rebuilt from serialized XML. The public constructor and InitializeDerivedDataSet build it
' through InitClass. The serialization constructor and ReadXmlSerializable rebuild it from an
' incoming schema or document, then merge the contents in. The field dtDORREZO_DimDetail caches
' the typed table; InitVars re-reads it from Tables, and SchemaChanged calls InitVars whenever a
' table or relation is removed. GetTypedDataSetSchema publishes the schema to an XmlSchemaSet
' unless a byte-identical schema is already registered for its namespace.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.Xml
Imports System.Windows.Forms

Friend Class clsDsDORREZO_DimDetail
	Inherits DataSet
	
    ''' <summary>
    ''' Cached typed table behind the DORREZO_DimDetail property; after deserialization it stays
    ''' Nothing if the incoming schema had no table of that name.
    ''' </summary>
    Private dtDORREZO_DimDetail As clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail
	
	''' <summary>
	''' Backing store for the overridden SchemaSerializationMode; Clone copies it explicitly to the
	''' new instance.
	''' </summary>
	Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
	
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New
        ' InitClass runs between BeginInit and EndInit, and the handlers are attached only
        ' afterwards, so only later changes to Tables or Relations reach SchemaChanged.
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
	
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Passing false tells the base constructor not to build a schema itself; the code below
        ' restores it from the XML schema entry, or the method returns early in the binary case.
        MyBase.New(info, context, false)
        ' In the binary case the method returns before reading the XmlSchema entry;
        ' InitVars(false) only picks up the table reference without asking the table to refresh
        ' itself.
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' With IncludeSchema, a plain DataSet is built from the schema, its table is wrapped in
        ' the typed class, and the set-level settings are copied. Merge with
        ' MissingSchemaAction.Add then brings in any further tables or relations the schema
        ' defines.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("DORREZO_DimDetail")) Is Nothing) Then
                ' If the schema has no table of this name, nothing is added here and InitVars
                ' later leaves the cached field Nothing.
                MyBase.Tables.Add(New clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail(ds.Tables("DORREZO_DimDetail")))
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
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is read only after the schema is in place, because the rows are loaded into the
        ' columns already defined above.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
			
    <System.ComponentModel.Browsable(false), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property DORREZO_DimDetail() As clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail
        Get
            ' Returns the cached field rather than looking the table up, so its value is only as
            ' current as the last InitVars call.
            Return Me.dtDORREZO_DimDetail
        End Get
    End Property
				
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), System.ComponentModel.Browsable(true)> _
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property
			
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
				
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    			  
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub		
			  
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        ' The base Clone returns an instance of this class; InitVars then points the clone's
        ' cached field at the clone's own table instead of leaving it unset.
        Dim cln As clsDsDORREZO_DimDetail = CType(MyBase.Clone, clsDsDORREZO_DimDetail)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
			  
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
			  
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
			  
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        ' Mirrors the serialization constructor, but the plain DataSet reads the whole document,
        ' schema and rows, from the reader.
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            ' Reset clears the existing tables; without it, adding a second table named
            ' DORREZO_DimDetail would fail on the duplicate name.
            Me.Reset
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("DORREZO_DimDetail")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail(ds.Tables("DORREZO_DimDetail")))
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
            ' Without an embedded schema, the XML is read into the schema this set already has,
            ' then the cached table is refreshed.
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
			  
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinding is required; otherwise XmlSchema.Read would start at the end of the written
        ' stream and find nothing.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function
			  
    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        ' Passing true also lets the typed table refresh its own state after the lookup.
        Me.InitVars(true)
    End Sub
			  
    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' CType throws InvalidCastException if a table with this name exists but is not the typed
        ' class; a missing table simply yields Nothing.
        Me.dtDORREZO_DimDetail = CType(MyBase.Tables("DORREZO_DimDetail"), clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail)
        If (initTable = true) Then
            If (Not (Me.dtDORREZO_DimDetail) Is Nothing) Then
                Me.dtDORREZO_DimDetail.InitVars
            End If
        End If
    End Sub
			  
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "DORREZO_DimDetail"
        Me.Prefix = ""
        ' This namespace becomes the schema's target namespace, which GetTypedDataSetSchema uses
        ' to look for an already-registered copy.
        Me.Namespace = "http://tempuri.org/DORREZO_DimDetail.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        Me.dtDORREZO_DimDetail = New clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail()
        MyBase.Tables.Add(Me.dtDORREZO_DimDetail)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeDORREZO_DimDetail() As Boolean
        Return false
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals trigger a refresh; adding a table does not update the cached field until
        ' InitVars is called.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsDORREZO_DimDetail = New clsDsDORREZO_DimDetail
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' Equality is tested by serializing both schemas and comparing their bytes, not by
        ' comparing schema objects.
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
                    ' Streams of different length cannot match, so the byte loop runs only when
                    ' the lengths agree. For two 500-byte streams that differ at byte 120, both
                    ' reads advance, the loop stops with s1.Position at 120, not 500, and the next
                    ' schema is tried.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        ' Reaching the end of s1 means every byte matched, so the existing schema
                        ' is reused and xs is left unchanged.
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
        ' Reached when the namespace is absent or no registered schema matched byte for byte.
        xs.Add(dsSchema)
        Return type
    End Function
				
    ''' <summary>
    ''' Handler signature for row-change events on the typed table, carrying its typed event
    ''' arguments.
    ''' </summary>
    Public Delegate Sub DORREZO_DimDetailRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetailRowChangeEventArgs)
			
End Class
