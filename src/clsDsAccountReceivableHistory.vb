''' <summary>
''' A strongly typed DataSet that holds one table named "AccountReceivableHistory", built from the
''' table class nested in clsDbAccountReceivableHistory and exposed through a typed property.
''' Construction, cloning, XML reading and deserialization each end by calling InitVars, which
''' points the cached table field at whatever table the Tables collection currently holds under that
''' name. Handlers on the Tables and Relations collections run the same lookup after any removal, so
''' the field never keeps a table that has left the set. GetTypedDataSetSchema describes the set to
''' schema exporters as an open sequence in its namespace.
''' </summary>
Friend Class clsDsAccountReceivableHistory
    Inherits Global.System.Data.DataSet

    ''' <summary>
    ''' Cached table reference. It is Nothing after deserialization or XML reading if the incoming
    ''' schema had no table by that name, so callers of the property must allow for that.
    ''' </summary>
    Private dtAccountReceivableHistory As clsDbAccountReceivableHistory.clsDtAccountReceivableHistory

    ''' <summary>
    ''' Backing store for the overridden SchemaSerializationMode. It starts at IncludeSchema, and
    ''' InitClass sets the same value again.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        ' InitClass runs between BeginInit and EndInit so the table is added while the set is
        ' initializing. The handlers are attached before EndInit so that any later removal
        ' refreshes the field.
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        ' The False argument stops the base constructor from rebuilding the schema itself; this
        ' constructor does that from the "XmlSchema" entry.
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            ' In the binary format the base has already restored the tables. InitVars(False)
            ' therefore only re-fetches the field and does not reinitialize the table's columns.
            Me.InitVars(False)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' With IncludeSchema, the schema is parsed into a plain DataSet and the named table is
        ' wrapped in the typed table class before merging, so rows land in typed objects. The
        ' set-level properties are copied first so the merge uses the same locale and case rules.
        ' Otherwise the schema is read straight into this set.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("AccountReceivableHistory")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbAccountReceivableHistory.clsDtAccountReceivableHistory(ds.Tables("AccountReceivableHistory")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add brings in any tables or columns from the parsed schema that
            ' the typed table does not define.
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema steps above, because it needs the tables to
        ' exist.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content), Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property AccountReceivableHistory() As clsDbAccountReceivableHistory.clsDtAccountReceivableHistory
        Get
            Return Me.dtAccountReceivableHistory
        End Get
    End Property

    <Global.System.ComponentModel.BrowsableAttribute(True), Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As Global.System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        ' The base Clone copies the schema into a new instance. InitVars then rebinds the clone's
        ' field to its own table rather than to the original's.
        Dim cln As clsDsAccountReceivableHistory = CType(MyBase.Clone, clsDsAccountReceivableHistory)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        ' Same two paths as the deserialization constructor, but schema and data are read
        ' together. Reset clears the existing tables first so the merge does not sit on top of the
        ' default table. The else path reads into the current schema.
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("AccountReceivableHistory")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbAccountReceivableHistory.clsDtAccountReceivableHistory(ds.Tables("AccountReceivableHistory")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        ' The schema is written to memory and parsed back. Position is reset to 0 so reading
        ' starts at the first byte.
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        ' The default overload refreshes both the field and the table's own column references.
        Me.InitVars(True)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' CType yields Nothing if no table has this name. It throws InvalidCastException if a
        ' table of that name exists but is not the typed class.
        Me.dtAccountReceivableHistory = CType(MyBase.Tables("AccountReceivableHistory"), clsDbAccountReceivableHistory.clsDtAccountReceivableHistory)
        If (initTable = True) Then
            If (Not (Me.dtAccountReceivableHistory) Is Nothing) Then
                ' The table's InitVars rebinds its column fields, which is needed after a merge or
                ' clone has replaced columns.
                Me.dtAccountReceivableHistory.InitVars()
            End If
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        ' This name and namespace appear in the schema produced by GetSchemaSerializable, and that
        ' namespace is what GetTypedDataSetSchema matches against.
        Me.DataSetName = "AccountReceivableHistory"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/AccountReceivableHistory.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtAccountReceivableHistory = New clsDbAccountReceivableHistory.clsDtAccountReceivableHistory()
        MyBase.Tables.Add(Me.dtAccountReceivableHistory)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeAccountReceivableHistory() As Boolean
        ' By the designer's ShouldSerialize naming convention, returning False keeps the
        ' AccountReceivableHistory property out of designer serialization.
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        ' Only Remove actions trigger a refresh; Add and Refresh actions leave the field
        ' unchanged.
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        ' Builds a complex type whose content is a sequence holding one xs:any element restricted
        ' to the set's namespace.
        Dim ds As clsDsAccountReceivableHistory = New clsDsAccountReceivableHistory()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' If the schema set already has schemas for this target namespace, each one is serialized
        ' and compared byte for byte with this set's schema. An identical match means it is
        ' already registered, so the type is returned without adding a duplicate.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Comparing lengths first skips the byte loop when sizes differ. For example,
                    ' lengths 1200 and 1180 skip straight to the next schema. With equal lengths
                    ' the loop stops at the first mismatch, and Position reaches Length only if
                    ' every byte matched.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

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
        ' Reached when the namespace was absent or no existing schema matched byte for byte.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Handler signature for row-change events on the table, carrying the row-change event args
    ''' type nested in clsDbAccountReceivableHistory.
    ''' </summary>
    Public Delegate Sub AccountReceivableHistoryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbAccountReceivableHistory.clsDtAccountReceivableHistoryRowChangeEventArgs)

End Class
