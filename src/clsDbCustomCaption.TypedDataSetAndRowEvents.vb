' Defines a typed DataSet that holds one table named "CustomCaption" of type clsDtCustomCaption,
' plus the row-change event arguments nested in clsDbCustomCaption. The public constructor builds
' the table through InitClass. The deserialization constructor and ReadXmlSerializable rebuild the
' table from a schema, then call InitVars so the cached dtCustomCaption field points at the table
' actually held in Tables. SchemaChanged calls InitVars again whenever a table or relation is
' removed, which keeps that field in step with the collection. GetTypedDataSetSchema publishes the
' schema into an XmlSchemaSet only when no byte-identical copy is already there.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

Partial Friend NotInheritable Class clsDbCustomCaption
#Region "clsDtCustomCaption"
    Partial Friend Class clsDtCustomCaptionRowChangeEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' Row and Action return these two fields unchanged; they are only read here.
        ''' </summary>
        Private eventRow As clsDbCustomCaption.clsDrCustomCaption
        Private eventAction As DataRowAction
        Public ReadOnly Property Row() As clsDrCustomCaption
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
#End Region
End Class
Friend Class clsDsCustomCaption
    Inherits DataSet

    ''' <summary>
    ''' Cached typed reference to the "CustomCaption" entry in Tables; it is Nothing when no table
    ''' by that name exists.
    ''' </summary>
    Private dtCustomCaption As clsDbCustomCaption.clsDtCustomCaption

    ''' <summary>
    ''' Returned by the overridden SchemaSerializationMode property and copied onto clones by Clone.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        ' InitClass runs between BeginInit and EndInit. The handlers are attached afterwards, so
        ' adding the table here does not reach SchemaChanged.
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Passing False stops the base from building the schema itself; the code below rebuilds it
        ' according to the stored mode.
        MyBase.New(info, context, False)
        ' For binary data the base already restored the tables, so InitVars(False) only rebinds
        ' the cached field and leaves the table's own fields alone.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' IncludeSchema path: the schema is read into a plain DataSet. Its CustomCaption table is
        ' wrapped in the typed table and the set-level settings are copied. Merge with
        ' MissingSchemaAction.Add then brings in any other tables and columns.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("CustomCaption")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbCustomCaption.clsDtCustomCaption(ds.Tables("CustomCaption")))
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
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema exists, because the rows need their tables and
        ' columns.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property CustomCaption() As clsDbCustomCaption.clsDtCustomCaption
        Get
            Return Me.dtCustomCaption
        End Get
    End Property

    <System.ComponentModel.BrowsableAttribute(True), _
     System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden, together with ShouldSerializeTables returning False, keeps designers from writing
    ''' the tables out separately from the typed property.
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        ' Repeats the public constructor's table setup without attaching the schema-change
        ' handlers.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        ' The base Clone copies the structure into a new clsDsCustomCaption. InitVars then points
        ' the clone's field at its own table rather than at this instance's table.
        Dim cln As clsDsCustomCaption = CType(MyBase.Clone, clsDsCustomCaption)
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
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        ' Reset empties the set first. Otherwise adding a second table named "CustomCaption" would
        ' raise a duplicate-name error.
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("CustomCaption")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbCustomCaption.clsDtCustomCaption(ds.Tables("CustomCaption")))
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
            ' The other mode reads the XML into the existing structure and then rebinds the cached
            ' field.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinding is required because writing leaves the stream at its end, and XmlSchema.Read
        ' would otherwise find nothing to read.
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' Looked up by name on every call, so a removed or replaced table is reflected in the
        ' field. With initTable True the table also refreshes its own cached members.
        Me.dtCustomCaption = CType(MyBase.Tables("CustomCaption"), clsDbCustomCaption.clsDtCustomCaption)
        If (initTable = True) Then
            If (Not (Me.dtCustomCaption) Is Nothing) Then
                Me.dtCustomCaption.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "CustomCaption"
        Me.Prefix = ""
        ' This namespace is also the one the xs:any wildcard accepts in GetTypedDataSetSchema.
        Me.Namespace = "http://tempuri.org/CustomCaption.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtCustomCaption = New clsDbCustomCaption.clsDtCustomCaption
        MyBase.Tables.Add(Me.dtCustomCaption)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeCustomCaption() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        ' Only removals rebind; additions leave the cached field unchanged.
        If (e.Action = CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As clsDsCustomCaption = New clsDsCustomCaption()
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
        Dim any As XmlSchemaAny = New XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As New System.IO.MemoryStream(), s2 As New System.IO.MemoryStream()
            Try
                Dim schema As XmlSchema = Nothing
                ' Serializes our schema once, then serializes each existing schema for that
                ' namespace into s2, which is cleared each time.
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Bytes are compared only when the lengths match. For two 500-byte schemas
                    ' that differ at byte 120, the loop stops with Position short of 500 and the
                    ' next schema is tried.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        Do While (s1.Position <> s1.Length AndAlso s1.ReadByte = s2.ReadByte)

                        Loop
                        ' Reaching the end means every byte matched. The schema is already
                        ' present, so the type is returned without adding a duplicate.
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
        ' No identical schema was found, or the namespace was absent, so the schema is registered.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Handler signature for row-change events on the CustomCaption table; it carries the nested
    ''' event-arguments type.
    ''' </summary>
    Public Delegate Sub CustomCaptionRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbCustomCaption.clsDtCustomCaptionRowChangeEventArgs)

End Class
