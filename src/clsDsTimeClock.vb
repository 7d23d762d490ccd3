' Wraps one time-clock table in a typed DataSet and keeps the cached table field in step with the
' Tables collection. A new instance builds its schema in InitClass. When the dataset is
' deserialized or read from XML, the schema is rebuilt first and InitVars then points dtTimeClock
' at the table named TimeClock again. Both constructors hook SchemaChanged only after the schema
' exists, so it reacts to later removals and not to the tables added during construction.
' GetTypedDataSetSchema publishes the dataset schema into a caller's schema set without adding
' duplicates.
Option Strict Off
Option Explicit On

Imports System.Runtime.Serialization

Friend Class clsDsTimeClock
    Inherits DataSet

    ''' <summary>
    ''' Set by InitClass or by InitVars. It is Nothing whenever Tables holds no table named
    ''' TimeClock, for example after that table is removed or when deserialized data lacks it.
    ''' </summary>
    Private dtTimeClock As clsDbTimeClock.clsDtTimeClock
    ''' <summary>
    ''' Backing store for the overridden SchemaSerializationMode; it starts as IncludeSchema and
    ''' InitClass sets it to IncludeSchema again.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        ' InitClass runs between BeginInit and EndInit, and both handlers are attached only after
        ' it, so adding the table here never reaches SchemaChanged.
        BeginInit()
        InitClass()

        AddHandler Tables.CollectionChanged, New System.ComponentModel.CollectionChangeEventHandler(AddressOf SchemaChanged)
        AddHandler Relations.CollectionChanged, New System.ComponentModel.CollectionChangeEventHandler(AddressOf SchemaChanged)
        EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' The False argument tells the base DataSet not to build the schema itself, so this
        ' constructor restores it below.
        MyBase.New(info, context, False)

        If (IsBinarySerialized(info, context) = True) Then
            ' In the binary path only the dataset field is rebound; passing False skips refreshing
            ' the table's own column fields.
            InitVars(False)
            Dim schemaChangedHandler1 As New System.ComponentModel.CollectionChangeEventHandler(AddressOf SchemaChanged)
            AddHandler Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Relations.CollectionChanged, schemaChangedHandler1
            Exit Sub
        End If

        ' The schema travels as an XML string stored under the key XmlSchema in the serialization
        ' info.
        Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(String)))

        If (DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' The schema goes into a plain DataSet first so the TimeClock table can be re-wrapped
            ' as the typed table before the merge. Merging with MissingSchemaAction.Add then
            ' brings in any other tables and relations.
            Dim ds As New DataSet()
            ds.ReadXmlSchema(New Xml.XmlTextReader(New System.IO.StringReader(strSchema)))

            If (Not ds.Tables("TimeClock") Is Nothing) Then Tables.Add(New clsDbTimeClock.clsDtTimeClock(ds.Tables("TimeClock")))

            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)

            InitVars()
        Else
            ReadXmlSchema(New Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If

        ' Row data can only be loaded after the columns exist, so this call must follow schema
        ' restoration in both branches.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As New System.ComponentModel.CollectionChangeEventHandler(AddressOf SchemaChanged)
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' The designer serializes this property's content, but it is hidden from the property browser.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content), System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property TimeClock() As clsDbTimeClock.clsDtTimeClock
        Get
            Return dtTimeClock
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible), System.ComponentModel.Browsable(True)> _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return _schemaSerializationMode
        End Get
        Set(ByVal value As Global.System.Data.SchemaSerializationMode)
            _schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from designer serialization, together with ShouldSerializeTables and
    ''' ShouldSerializeRelations returning False, so the designer does not write out the fixed
    ''' schema.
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
        ' Rebuilds the default schema through InitClass and brackets the call with BeginInit and
        ' EndInit, the same way the public constructor does.
        BeginInit()
        Call InitClass()
        EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        Dim cln As clsDsTimeClock = CType(MyBase.Clone, clsDsTimeClock)
        ' The clone's cached field must be bound to the table in the clone's own Tables
        ' collection, not to this instance's table. The mode is copied because it lives in a
        ' private field that is not part of the schema.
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
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Xml.XmlReader)
        If (DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset clears the current tables first, so the typed table added next is the only
            ' TimeClock table.
            Me.Reset()
            Dim ds As New DataSet()
            ds.ReadXml(reader)
            If (Not ds.Tables("TimeClock") Is Nothing) Then Tables.Add(New clsDbTimeClock.clsDtTimeClock(ds.Tables("TimeClock")))
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            InitVars()
        Else
            ' In ExcludeSchema mode the data is read into the schema that already exists, and only
            ' the field bindings are refreshed afterwards.
            ReadXml(reader)
            InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As Xml.Schema.XmlSchema
        ' The schema is written to memory and parsed back into an XmlSchema object. Position must
        ' be rewound to 0, or the reader would start at the end of the stream and find nothing.
        Dim stream As New System.IO.MemoryStream()
        WriteXmlSchema(New Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Xml.Schema.XmlSchema.Read(New Xml.XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' If no table named TimeClock exists, the lookup yields Nothing and the field becomes
        ' Nothing. If a table with that name exists but is not a clsDtTimeClock, CType throws
        ' InvalidCastException.
        dtTimeClock = CType(Tables("TimeClock"), clsDbTimeClock.clsDtTimeClock)
        If (initTable = True) Then
            If (Not (dtTimeClock) Is Nothing) Then
                dtTimeClock.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        ' This Namespace value is reused by GetTypedDataSetSchema as the namespace of its xs:any
        ' element.
        Me.DataSetName = "TimeClock"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/TimeClock.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema

        dtTimeClock = New clsDbTimeClock.clsDtTimeClock()
        Tables.Add(dtTimeClock)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeTimeClock() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals rebind the field. Additions are ignored because InitVars is called
        ' explicitly after every path that adds the table.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Xml.Schema.XmlSchemaSet) As Xml.Schema.XmlSchemaComplexType
        ' Returns a complex type whose sequence holds a single xs:any in the dataset namespace.
        ' The schema set is the real output: the dataset schema is added to it unless a
        ' byte-identical schema is already registered under the same target namespace.
        Dim ds As New clsDsTimeClock()
        Dim type As New Xml.Schema.XmlSchemaComplexType()
        Dim sequence As New Xml.Schema.XmlSchemaSequence()
        Dim any As New Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As New System.IO.MemoryStream()
            Dim s2 As New System.IO.MemoryStream()
            Try
                Dim schema As Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator()
                Do While schemas.MoveNext()
                    schema = CType(schemas.Current, Xml.Schema.XmlSchema)
                    ' The single s2 buffer is emptied and refilled for each candidate schema in
                    ' the namespace.
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Bytes are compared pairwise; each ReadByte advances both streams. With
                        ' two 10-byte schemas that first differ at byte 4, the loop stops with
                        ' s1.Position = 4 and no match is found. If every byte matches, Position
                        ' reaches 10 and the existing type is returned.
                        Do While ((s1.Position <> s1.Length) AndAlso (s1.ReadByte = s2.ReadByte))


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
        ' This point is reached when the namespace is absent or none of its schemas matches byte
        ' for byte.
        xs.Add(dsSchema)
        Return type
    End Function

    Public Delegate Sub TimeClockRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbTimeClock.clsDtTimeClockRowChangeEventArgs)

End Class
