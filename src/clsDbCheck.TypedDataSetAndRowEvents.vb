' Defines a typed DataSet that holds one table named "Check", plus the event-args class that
' row-change events of that table carry. A plain construction builds the schema in InitClass. A
' deserialization or XML read instead rebuilds the schema from serialized text. Either way,
' InitVars then sets the cached dtCheck field to whatever table named "Check" is in Tables.
' SchemaChanged re-runs InitVars after any table or relation is removed, so the field does not
' keep pointing at a table that has left the collection. Cloning and XML reading also finish by
' refreshing that field.
Partial Friend NotInheritable Class clsDbCheck

    Partial Friend Class clsDtCheckRowChangeEventArgs
        Inherits Global.System.EventArgs

        ''' <summary>
        ''' The row the event reports; it is set once in the constructor and never changed
        ''' afterward.
        ''' </summary>
        Private eventRow As clsDrCheck

        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' Both values are stored exactly as passed; a Nothing row is not rejected here.
        ''' </summary>
        Public Sub New(ByVal row As clsDrCheck, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrCheck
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
Friend Class clsDsCheck
    Inherits Global.System.Data.DataSet

    ''' <summary>
    ''' Cached typed reference to the "Check" table. It is Nothing whenever InitVars finds no table
    ''' of that name.
    ''' </summary>
    Private dtCheck As clsDbCheck.clsDtCheck

    ''' <summary>
    ''' Defaults to IncludeSchema, so serialized output carries the schema unless a caller changes
    ''' the mode.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New
        ' BeginInit and EndInit bracket InitClass. The handlers are attached only after InitClass
        ' has added the table, so only later collection changes reach SchemaChanged.
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        ' Passing False stops the base constructor from building the schema, because the code
        ' below rebuilds it itself.
        MyBase.New(info, context, False)
        ' In the binary form the base has already restored the tables, so only the field is
        ' re-read. InitVars(False) skips the table's own InitVars.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' With IncludeSchema, the schema is first read into a scratch DataSet. Its "Check" table
        ' is wrapped in the typed class and the dataset-level settings are copied. Merge with
        ' MissingSchemaAction.Add then brings over any remaining tables or columns.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("Check")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbCheck.clsDtCheck(ds.Tables("Check")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Rows are loaded only now, after the tables they belong to exist.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <Global.System.ComponentModel.Browsable(False), _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Check() As clsDbCheck.clsDtCheck
        Get
            Return Me.dtCheck
        End Get
    End Property

    ''' <summary>
    ''' Only stores the value; Clone copies it across to the new instance.
    ''' </summary>
    <Global.System.ComponentModel.BrowsableAttribute(True), _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from designer serialization; it returns the same collection as the base property.
    ''' </summary>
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
        ' Rebuilds the fixed schema the same way the public constructor does, but attaches no
        ' SchemaChanged handlers.
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As clsDsCheck = CType(MyBase.Clone, clsDsCheck)
        ' InitVars sets the clone's field to the "Check" table in the clone's own Tables
        ' collection.
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False stops the designer from writing Tables into generated code; InitClass
        ' recreates them instead.
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        ' Mirrors the deserialization constructor. Reset first drops the existing schema and data,
        ' then the schema and rows are rebuilt from the reader. Otherwise the XML is read into the
        ' current schema and only the field is refreshed.
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("Check")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbCheck.clsDtCheck(ds.Tables("Check")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        ' The stream is rewound to 0 so XmlSchema.Read starts at the beginning instead of at the
        ' end just written.
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' A table named "Check" that is not a clsDtCheck makes this cast throw. A missing table
        ' yields Nothing.
        Me.dtCheck = CType(MyBase.Tables("Check"), clsDbCheck.clsDtCheck)
        If (initTable = True) Then
            If (Not (Me.dtCheck) Is Nothing) Then
                Me.dtCheck.InitVars
            End If
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        ' Fixed names. The table is assigned to the field before being added, so Check is usable
        ' at once.
        Me.DataSetName = "Check"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/Check.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtCheck = New clsDbCheck.clsDtCheck()
        MyBase.Tables.Add(Me.dtCheck)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeCheck() As Boolean
        ' Keeps the designer from serializing the Check property.
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals trigger a refresh. A table added later under the name "Check" is picked up
        ' only on the next explicit InitVars call.
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        ' Returns a complex type whose content is a single wildcard element in this dataset's
        ' namespace. It also registers the dataset schema in xs unless an identical schema is
        ' already there.
        Dim ds As clsDsCheck = New clsDsCheck()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' Each schema already in xs with the same target namespace is written to s2 and compared
        ' byte by byte with s1. For example, lengths of 900 and 904 skip the candidate without
        ' reading. Equal lengths with every byte matching leave s1.Position at s1.Length, and the
        ' method returns without adding a duplicate.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
                    ' Clears the previous candidate's bytes before writing the next one.
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' The loop stops at the first differing byte, which leaves Position below
                        ' Length.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' Runs on the early Return too, so both streams are closed on every path.
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        ' Reached when the namespace is absent from xs or no existing schema matched byte for
        ' byte.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Handler signature for row-change events that carry the typed row and its DataRowAction.
    ''' </summary>
    Public Delegate Sub CheckRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbCheck.clsDtCheckRowChangeEventArgs)

End Class
