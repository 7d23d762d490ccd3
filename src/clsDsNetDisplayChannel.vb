''' <summary>
''' A typed DataSet with one table named "NetDisplayChannel" of type
''' clsDbNetDisplayChannel.clsDtNetDisplayChannel, reached through the NetDisplayChannel property. A
''' new instance builds its schema in InitClass. Deserialization and XML reads rebuild the table
''' from a stored schema, then call InitVars so the cached table field points at the table now in
''' the set. Handlers on the Tables and Relations collections call InitVars again whenever something
''' is removed. GetTypedDataSetSchema puts the schema into an XmlSchemaSet, and skips the add when a
''' schema with the same namespace already serializes to the same bytes.
''' </summary>
Friend Class clsDsNetDisplayChannel
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the set's "NetDisplayChannel" table, set by InitClass and refreshed by
    ''' InitVars; it is Nothing when no table of that name is present.
    ''' </summary>
    Private dtNetDisplayChannel As clsDbNetDisplayChannel.clsDtNetDisplayChannel

    ''' <summary>
    ''' Defaults to IncludeSchema, and InitClass sets the same value again.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        ' InitClass runs between BeginInit and EndInit, and the removal handlers are attached only
        ' after the typed table has been added.
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' False asks the base constructor not to build the schema, so this constructor builds it
        ' from the stored "XmlSchema" value below.
        MyBase.New(info, context, False)
        ' In the binary case the base has already restored the tables, so InitVars(False) only
        ' rebinds the field and does not call the table's own InitVars.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), System.String)
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New System.Data.DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            ' The typed table is created only if the stored schema contains a table by that name;
            ' otherwise the field stays Nothing after InitVars.
            If (Not (ds.Tables("NetDisplayChannel")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbNetDisplayChannel.clsDtNetDisplayChannel(ds.Tables("NetDisplayChannel")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge with MissingSchemaAction.Add brings in any other tables or relations from the
            ' stored schema besides the typed one.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Rows are read only after the schema is in place, so they land in the typed table.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property NetDisplayChannel() As clsDbNetDisplayChannel.clsDtNetDisplayChannel
        Get
            ' Can return Nothing when the set holds no "NetDisplayChannel" table, for example
            ' after it was removed.
            Return Me.dtNetDisplayChannel
        End Get
    End Property

    <System.ComponentModel.BrowsableAttribute(True), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            ' Shadowed only to attach the Hidden designer attribute; it returns the same
            ' collection as the base.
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
        ' Rebuilds the typed table through InitClass, the same path as the public constructor but
        ' without attaching handlers.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        ' The base Clone produces an instance of this type; InitVars points the clone's field at
        ' its own table instead of leaving it on this instance's table.
        Dim cln As clsDsNetDisplayChannel = CType(MyBase.Clone, clsDsNetDisplayChannel)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False keeps the designer from writing out tables, because InitClass recreates
        ' them.
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset clears the table that InitClass added, so adding a new table with the same
            ' name below does not collide with it.
            Me.Reset()
            Dim ds As New System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("NetDisplayChannel")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbNetDisplayChannel.clsDtNetDisplayChannel(ds.Tables("NetDisplayChannel")))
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
            ' This path reads into the existing schema, and InitVars then refreshes the cached
            ' field.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New System.IO.MemoryStream()
        ' The schema is written to memory, and the stream is rewound to position 0 so
        ' XmlSchema.Read parses it from the start.
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' The lookup is by table name, so the field follows whatever table currently carries that
        ' name.
        Me.dtNetDisplayChannel = CType(MyBase.Tables("NetDisplayChannel"), clsDbNetDisplayChannel.clsDtNetDisplayChannel)
        ' Passing False skips the table's own InitVars and only updates the reference.
        If (initTable = True) Then
            If (Not (Me.dtNetDisplayChannel) Is Nothing) Then
                Me.dtNetDisplayChannel.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "NetDisplayChannel"
        Me.Prefix = ""
        ' GetTypedDataSetSchema also uses this namespace for its XmlSchemaAny element.
        Me.Namespace = "http://tempuri.org/NetDisplayChannel.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtNetDisplayChannel = New clsDbNetDisplayChannel.clsDtNetDisplayChannel()
        MyBase.Tables.Add(Me.dtNetDisplayChannel)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeNetDisplayChannel() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals trigger a refresh, because a removed table would leave the cached field
        ' pointing at a table outside the set; Add and Refresh actions are ignored.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        ' A throwaway instance, used only to get the namespace and the serialized schema.
        Dim ds As New clsDsNetDisplayChannel()
        Dim type As New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As New System.Xml.Schema.XmlSchemaSequence()
        Dim any As New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' Existing schemas under the same target namespace are compared with this one by their
        ' serialized bytes. A candidate whose length differs, say 900 bytes against 912, is
        ' skipped without the byte loop.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As New System.IO.MemoryStream()
            Dim s2 As New System.IO.MemoryStream()
            Try
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
                    ' s2 is truncated for each candidate, so an earlier, longer schema leaves no
                    ' trailing bytes behind.
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        ' The two streams are read in step; if s1 reaches its end, the candidate
                        ' counts as a match and the type is returned without adding a duplicate.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                        Loop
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
        ' Reached when the namespace is absent or no candidate matched, so this schema is added to
        ' the set.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Signature for handlers of row-change events raised with the table's row-change event args.
    ''' </summary>
    Public Delegate Sub NetDisplayChannelRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbNetDisplayChannel.clsDtNetDisplayChannelRowChangeEventArgs)
End Class
