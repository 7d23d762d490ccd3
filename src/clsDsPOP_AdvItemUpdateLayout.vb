' Typed DataSet holding the single POP_AdvItemUpdateLayout table, with a field kept bound to it.
' Normal construction builds the table through InitClass. The serialization constructor and
' ReadXmlSerializable instead rebuild it from an embedded schema and merge in its columns, then
' call InitVars so the field and the table's column fields point at the live objects. A handler on
' the Tables and Relations collections re-runs InitVars when something is removed.
' GetTypedDataSetSchema publishes the schema into an XmlSchemaSet, adding it only when no
' byte-identical copy is already there.
Option Strict Off
Option Explicit On

Friend Class clsDsPOP_AdvItemUpdateLayout
  Inherits DataSet

  Private dtPOP_AdvItemUpdateLayout As clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout
  ''' <summary>
  ''' Starts as IncludeSchema, the same mode InitClass sets. Clone copies this value onto the clone.
  ''' </summary>
  Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

  <System.Diagnostics.DebuggerStepThrough()> _
  Public Sub New()
    MyBase.New()
    Me.BeginInit()
    Me.InitClass()
    ' The handler is attached only after InitClass has added the table, so that first Add does not
    ' reach SchemaChanged.
    Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
    AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
    AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
    Me.EndInit()
  End Sub

  <System.Diagnostics.DebuggerStepThrough()> _
  Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    ' Passing False stops the base from building the schema. This constructor builds it below from
    ' the serialized data.
    MyBase.New(info, context, False)
    ' Binary data already carries the tables, so only the table reference is taken. Passing False
    ' skips re-binding its columns.
    If (Me.IsBinarySerialized(info, context) = True) Then
      Me.InitVars(False)
      Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
      AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
      AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
      Return
    End If
    ' Reads the schema text stored under "XmlSchema" in the serialization data.
    Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
    If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
      Dim ds As DataSet = New DataSet()
      ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
      ' The typed table is built only if the schema names it. Its constructor copies settings
      ' only. Merge with MissingSchemaAction.Add then brings in the columns, and InitVars binds
      ' the fields after that.
      If (Not (ds.Tables("POP_AdvItemUpdateLayout")) Is Nothing) Then
        MyBase.Tables.Add(New clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout(ds.Tables("POP_AdvItemUpdateLayout")))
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
      ' With the schema excluded, it is read straight into this DataSet instead of into a
      ' temporary copy.
      Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
    End If
    ' Row data is loaded only after the schema is in place, so the rows have columns to fill.
    Me.GetSerializationData(info, context)
    Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
    AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
    AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
  End Sub

  ''' <summary>
  ''' Returns the cached table. This is Nothing if the table was removed or the schema lacked it.
  ''' </summary>
  <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property POP_AdvItemUpdateLayout() As clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout
    Get
      Return Me.dtPOP_AdvItemUpdateLayout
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

  ''' <summary>
  ''' The Shadows declaration only changes the designer attribute; it returns the base collection
  ''' unchanged. Relations below does the same.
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
    Me.BeginInit()
    Me.InitClass()
    Me.EndInit()
  End Sub

  <System.Diagnostics.DebuggerStepThrough()> _
  Public Overrides Function Clone() As DataSet
    Dim cln As clsDsPOP_AdvItemUpdateLayout = CType(MyBase.Clone, clsDsPOP_AdvItemUpdateLayout)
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
  Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)

    If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
      Me.Reset()
      Dim ds As DataSet = New DataSet()
      ds.ReadXml(reader)
      If (Not (ds.Tables("POP_AdvItemUpdateLayout")) Is Nothing) Then
        MyBase.Tables.Add(New clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout(ds.Tables("POP_AdvItemUpdateLayout")))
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
      ' Without an embedded schema, the XML is read into the existing schema and the fields are
      ' then re-bound.
      Me.ReadXml(reader)
      Me.InitVars()
    End If

  End Sub

  <System.Diagnostics.DebuggerStepThrough()> _
  Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
    Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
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
    Me.dtPOP_AdvItemUpdateLayout = CType(MyBase.Tables("POP_AdvItemUpdateLayout"), clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout)
    If (initTable = True) Then
      If (Not (Me.dtPOP_AdvItemUpdateLayout) Is Nothing) Then
        Me.dtPOP_AdvItemUpdateLayout.InitVars()
      End If
    End If
  End Sub

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitClass()
    Me.DataSetName = "POP_AdvItemUpdateLayout"
    Me.Prefix = ""
    Me.Namespace = "http://tempuri.org/POP_AdvItemUpdateLayout.xsd"
    Me.EnforceConstraints = True
    Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    Me.dtPOP_AdvItemUpdateLayout = New clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayout()
    MyBase.Tables.Add(Me.dtPOP_AdvItemUpdateLayout)
  End Sub

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Function ShouldSerializePOP_AdvItemUpdateLayout() As Boolean
    Return False
  End Function

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
    If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
      Me.InitVars()
    End If
  End Sub

  <System.Diagnostics.DebuggerStepThrough()> _
  Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
    Dim ds As clsDsPOP_AdvItemUpdateLayout = New clsDsPOP_AdvItemUpdateLayout()
    Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
    Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
    Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
    any.Namespace = ds.Namespace
    sequence.Items.Add(any)
    type.Particle = sequence
    Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
    ' An existing schema for the same target namespace counts as a match only when its written
    ' bytes equal this schema's bytes. For example, two 900-byte schemas that differ at byte 10
    ' stop the inner loop early, and the next candidate is tried.
    If xs.Contains(dsSchema.TargetNamespace) Then
      Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
      Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
      Try
        Dim schema As System.Xml.Schema.XmlSchema = Nothing
        dsSchema.Write(s1)
        Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
        Do While schemas.MoveNext
          schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
          ' Truncating s2 before each write keeps bytes from an earlier candidate out of the
          ' comparison.
          s2.SetLength(0)
          schema.Write(s2)
          If (s1.Length = s2.Length) Then
            s1.Position = 0
            s2.Position = 0

            Do While ((s1.Position <> s1.Length) _
                  AndAlso (s1.ReadByte = s2.ReadByte))


            Loop
            ' Reaching the end of s1 means every byte matched, so the schema is already present
            ' and is not added twice.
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
    ' Reached when no identical schema was found, including when xs holds nothing for this
    ' namespace.
    xs.Add(dsSchema)
    Return type
  End Function

  Public Delegate Sub POP_AdvItemUpdateLayoutRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbPOP_AdvItemUpdateLayout.clsDtPOP_AdvItemUpdateLayoutRowChangeEventArgs)
End Class
