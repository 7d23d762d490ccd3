' Defines a typed DataSet that always carries a table named "Category" of type
' clsDbCategory.clsDtCategory, plus the event-argument class for that table's row changes. Every
' construction and read path first builds or restores the table set, then calls InitVars to
' refresh the cached dtCategory reference from the Tables collection. SchemaChanged repeats that
' refresh whenever a table or relation is removed. Serialized input is handled in three ways:
' binary, XML with an embedded schema, or XML read straight into the existing schema.
' GetTypedDataSetSchema adds this set's schema to an XmlSchemaSet unless a byte-identical schema
' is already there.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Schema

Partial Friend NotInheritable Class clsDbCategory

  Partial Friend Class clsDtCategoryRowChangeEventArgs

    Inherits EventArgs
    ''' <summary>
    ''' Only read through Row and Action; nothing in this class assigns either field.
    ''' </summary>
    Private eventRow As clsDrCategory
    Private eventAction As DataRowAction

    Public ReadOnly Property Row() As clsDrCategory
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

Friend Class clsDsCategory
  Inherits DataSet

  ''' <summary>
  ''' Cached typed reference to the "Category" table, re-read by InitVars; it is Nothing whenever no
  ''' table of that name exists.
  ''' </summary>
  Private dtCategory As clsDbCategory.clsDtCategory

  <DebuggerStepThrough()> _
  Public Sub New()
    MyBase.New()
    ' BeginInit/EndInit bracket InitClass so the table is created as one initialization. The
    ' handlers are attached only after InitClass has added the table.
    Me.BeginInit()
    Me.InitClass()
    Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
    AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
    AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
    Me.EndInit()
  End Sub

  <DebuggerStepThrough()> _
  Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    ' Passing False stops the base from building the schema itself; the branches below do that
    ' instead.
    MyBase.New(info, context, False)
    If (Me.IsBinarySerialized(info, context) = True) Then
      ' InitVars(False) only re-reads the table reference and skips the table's own InitVars.
      Me.InitVars(False)
      Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
      AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
      AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
      Return
    End If
    ' The schema travels as text under the key "XmlSchema".
    Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
    ' With an embedded schema, the text is parsed into a plain DataSet first. Its Category table
    ' is wrapped in the typed table, and set-level settings are copied over. Merge with
    ' MissingSchemaAction.Add then brings in any other tables or columns.
    If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
      Dim ds As DataSet = New DataSet()
      ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
      If (Not (ds.Tables("Category")) Is Nothing) Then
        MyBase.Tables.Add(New clsDbCategory.clsDtCategory(ds.Tables("Category")))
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
    ' Row data is loaded only after the schema exists, so it has tables to fill.
    Me.GetSerializationData(info, context)
    Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
    AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
    AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
  End Sub

  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> Public ReadOnly Property Category() As clsDbCategory.clsDtCategory
    Get
      Return Me.dtCategory
    End Get
  End Property

#Region "  Explicit override the MyBase property"
  ''' <summary>
  ''' Stored locally so Clone can copy it; InitClass sets it to IncludeSchema again.
  ''' </summary>
  Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
  <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
  Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
    Get
      Return Me._schemaSerializationMode
    End Get
    Set(ByVal value As SchemaSerializationMode)
      Me._schemaSerializationMode = value
    End Set
  End Property
  <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
  Public Shadows ReadOnly Property Tables() As DataTableCollection
    Get
      Return MyBase.Tables
    End Get
  End Property
  <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
  Public Shadows ReadOnly Property Relations() As DataRelationCollection
    Get
      Return MyBase.Relations
    End Get
  End Property
#End Region

  <DebuggerStepThrough()> _
  Protected Overrides Sub InitializeDerivedDataSet()
    Me.BeginInit()
    Me.InitClass()
    Me.EndInit()
  End Sub

  <DebuggerStepThrough()> _
  Public Overrides Function Clone() As DataSet
    ' The base Clone copies the schema into a new instance. InitVars then points the copy's field
    ' at the copy's own table instead of this instance's.
    Dim cln As clsDsCategory = CType(MyBase.Clone, clsDsCategory)
    cln.InitVars()
    cln.SchemaSerializationMode = Me.SchemaSerializationMode
    Return cln
  End Function

  <DebuggerStepThrough()> _
  Protected Overrides Function ShouldSerializeTables() As Boolean
    ' Returning False keeps the base from serializing the collection; the schema comes from
    ' GetSchemaSerializable instead.
    Return False
  End Function

  <DebuggerStepThrough()> _
  Protected Overrides Function ShouldSerializeRelations() As Boolean
    Return False
  End Function

  <DebuggerStepThrough()> _
  Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
    If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
      ' Reset clears the current tables first, because adding a second table named "Category"
      ' would fail on the duplicate name.
      Me.Reset()
      Dim ds As DataSet = New DataSet()
      ds.ReadXml(reader)
      If (Not (ds.Tables("Category")) Is Nothing) Then
        MyBase.Tables.Add(New clsDbCategory.clsDtCategory(ds.Tables("Category")))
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
      ' Without an embedded schema, the XML is read into the existing typed table, so only the
      ' reference refresh is needed.
      Me.ReadXml(reader)
      Me.InitVars()
    End If
  End Sub

  <DebuggerStepThrough()> _
  Protected Overrides Function GetSchemaSerializable() As XmlSchema
    Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
    Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
    ' The stream must be rewound after writing, or XmlSchema.Read would start at the end and find
    ' nothing.
    stream.Position = 0
    Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
  End Function

  <DebuggerStepThrough()> _
  Friend Sub InitVars()
    Me.InitVars(True)
  End Sub

  <DebuggerStepThrough()> _
  Friend Sub InitVars(ByVal initTable As Boolean)
    ' If no table is named "Category", the lookup gives Nothing, which the check below guards
    ' against.
    Me.dtCategory = CType(MyBase.Tables("Category"), clsDbCategory.clsDtCategory)
    If (initTable = True) Then
      If (Not (Me.dtCategory) Is Nothing) Then
        Me.dtCategory.InitVars()
      End If
    End If
  End Sub

  <DebuggerStepThrough()> _
  Private Sub InitClass()
    Me.DataSetName = "Category"
    Me.Prefix = ""
    ' GetTypedDataSetSchema also uses this namespace as the xs:any namespace.
    Me.Namespace = "http://tempuri.org/Category.xsd"
    Me.EnforceConstraints = True
    Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
    Me.dtCategory = New clsDbCategory.clsDtCategory()
    MyBase.Tables.Add(Me.dtCategory)
  End Sub

  <DebuggerStepThrough()> _
  Private Function ShouldSerializeCategory() As Boolean
    Return False
  End Function

  <DebuggerStepThrough()> _
  Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
    ' Only removals matter, since a removed Category table would leave dtCategory pointing at a
    ' detached table; InitVars looks it up again.
    If (e.Action = CollectionChangeAction.Remove) Then
      Me.InitVars()
    End If
  End Sub

  <DebuggerStepThrough()> _
  Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
    Dim ds As clsDsCategory = New clsDsCategory()
    Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
    Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
    ' The returned complex type is a sequence holding one xs:any wildcard limited to this set's
    ' namespace.
    Dim any As XmlSchemaAny = New XmlSchemaAny()
    any.Namespace = ds.Namespace
    sequence.Items.Add(any)
    type.Particle = sequence
    Dim dsSchema As XmlSchema = ds.GetSchemaSerializable
    ' Each schema already in the set under the same target namespace is serialized and compared
    ' with this one. Comparison goes length first, then byte by byte. For example, two 500-byte
    ' writes are compared byte by byte, while 500 against 480 is skipped at once.
    If xs.Contains(dsSchema.TargetNamespace) Then
      Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
      Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
      Try
        Dim schema As XmlSchema = Nothing
        dsSchema.Write(s1)
        Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
        Do While schemas.MoveNext
          schema = CType(schemas.Current, XmlSchema)
          ' s2 is reused for every candidate, so it is truncated before each write.
          s2.SetLength(0)
          schema.Write(s2)
          If (s1.Length = s2.Length) Then
            s1.Position = 0
            s2.Position = 0

            ' Both streams advance together while their bytes match.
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
    ' Reached only when no candidate matched, so the schema is added to the set.
    xs.Add(dsSchema)
    Return type
  End Function
  ''' <summary>
  ''' Handler signature for Category row-change events, carrying the row and the DataRowAction.
  ''' </summary>
  Public Delegate Sub CategoryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbCategory.clsDtCategoryRowChangeEventArgs)

End Class
