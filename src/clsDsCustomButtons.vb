' Typed DataSet that holds one table named "CustomButtons" of type
' clsDbCustomButtons.clsDtCustomButtons and keeps a direct reference to it in a private field. The
' normal constructor builds the table in InitClass. Deserialization and XML reading rebuild the
' table from schema text, then call InitVars to point the field at the table now in the Tables
' collection. SchemaChanged is attached to both the table and relation collections and re-runs
' InitVars when something is removed. GetTypedDataSetSchema adds this schema to an XmlSchemaSet,
' unless that set already holds a byte-identical copy.
Option Strict Off
Option Explicit On

Friend Class clsDsCustomButtons
    Inherits Global.System.Data.DataSet

    ''' <summary>
    ''' Cached reference to the table, refreshed by InitVars. It is Nothing when no table named
    ''' "CustomButtons" is present in Tables.
    ''' </summary>
    Private dtCustomButtons As clsDbCustomButtons.clsDtCustomButtons

    ''' <summary>
    ''' Defaults to IncludeSchema, and InitClass sets it to the same value. Clone copies it
    ''' explicitly because it lives in this class, not in the base DataSet.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        ' InitClass runs between BeginInit and EndInit, so the name, namespace and table setup
        ' count as initialization.
        Me.BeginInit()
        Me.InitClass()
        ' The same handler serves both collections and is attached after InitClass has already
        ' added the table.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Passing False stops the base from building the schema itself. This constructor rebuilds
        ' the schema in one of the branches below.
        MyBase.New(info, context, False)
        ' For binary data the base has already restored the tables. InitVars(False) only rebinds
        ' the field and skips the table's own InitVars.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The XML path takes the schema text from the "XmlSchema" entry of the serialization info.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' The schema is read into a scratch DataSet and its CustomButtons table is wrapped in the
        ' typed table class. The DataSet properties are copied over, and Merge with
        ' MissingSchemaAction.Add brings in any other tables or columns.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("CustomButtons")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbCustomButtons.clsDtCustomButtons(ds.Tables("CustomButtons")))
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
            ' When the schema is excluded, the schema text is read straight into this instance.
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded last, once the schema it depends on exists.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property CustomButtons() As clsDbCustomButtons.clsDtCustomButtons
        Get
            ' Returns the cached field rather than looking the table up by name, so it depends on
            ' InitVars having run after any schema change.
            Return Me.dtCustomButtons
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
    ''' Shadows the base property only to hide it from designer serialization and returns the same
    ''' base collection.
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        ' Rebuilds the default name, namespace and table inside BeginInit/EndInit, the same way
        ' the public constructor does.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As System.Data.DataSet
        ' The base Clone yields a clsDsCustomButtons with a copied schema. InitVars then rebinds
        ' the clone's field to the clone's own table, not to this one's.
        Dim cln As clsDsCustomButtons = CType(MyBase.Clone, clsDsCustomButtons)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False here and from ShouldSerializeRelations keeps the designer from
        ' serializing these collections.
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        ' With schema included, Reset clears this instance first. The XML is then read into a
        ' scratch DataSet and merged in, the same way as the serialization constructor.
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As System.Data.DataSet = New System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("CustomButtons")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbCustomButtons.clsDtCustomButtons(ds.Tables("CustomButtons")))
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
            ' Without a schema, the XML is read into the existing tables and the field is rebound
            ' afterwards.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' The stream is rewound to 0 after writing, because XmlSchema.Read would otherwise start
        ' at the end and find nothing.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' The table is looked up by name and cast to the typed class. If the name is absent the
        ' result is Nothing.
        Me.dtCustomButtons = CType(MyBase.Tables("CustomButtons"), clsDbCustomButtons.clsDtCustomButtons)
        If (initTable = True) Then
            ' The table's own InitVars runs only when asked and only when the table exists.
            If (Not (Me.dtCustomButtons) Is Nothing) Then
                Me.dtCustomButtons.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "CustomButtons"
        Me.Prefix = ""
        ' This namespace also becomes the xs:any namespace and the target namespace used by
        ' GetTypedDataSetSchema.
        Me.Namespace = "http://tempuri.org/CustomButtons.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtCustomButtons = New clsDbCustomButtons.clsDtCustomButtons()
        MyBase.Tables.Add(Me.dtCustomButtons)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeCustomButtons() As Boolean
        ' Returning False stops the designer from serializing the CustomButtons property.
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals matter. For example, after Tables.Remove("CustomButtons"), InitVars sets
        ' the field to Nothing instead of leaving it pointing at the detached table.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        ' A fresh instance supplies the default schema and namespace. The returned complex type is
        ' a sequence holding a single xs:any in that namespace.
        Dim ds As clsDsCustomButtons = New clsDsCustomButtons()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' To avoid adding a duplicate, each schema already in the set under the same target
        ' namespace is serialized and compared byte by byte with this one.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Try
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
                    ' SetLength(0) empties s2 so it can be reused for every candidate schema.
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' The loop stops at the end of s1 or at the first differing byte. Reaching
                        ' the end with equal lengths means the bytes are identical, so the type is
                        ' returned without adding anything.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' The Finally block closes both streams on every exit, including the early Return.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when the namespace is new or no existing schema matched byte for byte.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Handler signature for row-change events, taking the typed table's row-change event
    ''' arguments.
    ''' </summary>
    Public Delegate Sub CustomButtonsRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbCustomButtons.clsDtCustomButtonsRowChangeEventArgs)
End Class
