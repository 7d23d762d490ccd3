' Typed DataSet holding one table named "DORREZO_UserField", cached in dtDORREZO_UserField for the
' typed accessor. The default constructor builds the schema through InitClass. The serialization
' constructor and ReadXmlSerializable instead rebuild it from a stored schema, wrapping the named
' table in the typed class before merging everything else. InitVars recaches the table after
' anything that can replace or remove it, and SchemaChanged calls it whenever a table or relation
' is removed. GetTypedDataSetSchema publishes the schema into an XmlSchemaSet, adding it only when
' no byte-identical schema already sits under its namespace.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
Friend Class clsDsDORREZO_UserField
  Inherits DataSet

  ''' <summary>
  ''' Nothing when Tables holds no table of that name, for example after removal or after loading a
  ''' schema that lacked it.
  ''' </summary>
  Private dtDORREZO_UserField As clsDbDORREZO_UserField.clsDtDORREZO_UserField

  ''' <summary>
  ''' Backing store for the overridden SchemaSerializationMode property; Clone copies it onto the
  ''' clone.
  ''' </summary>
  Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

  <DebuggerStepThrough()>  _
  Public Sub New()
    MyBase.New()
    ' The handlers are attached after InitClass, so adding the initial table does not trigger
    ' SchemaChanged, and any later removal refreshes the cache.
    Me.BeginInit()
    Me.InitClass()
    Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
    AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
    AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    Me.EndInit()
  End Sub

  <DebuggerStepThrough()>  _
  Protected Sub New(info As SerializationInfo, context As StreamingContext)
    ' Passing false stops the base constructor from building the schema itself; the branches below
    ' build it.
    MyBase.New(info, context, false)
    ' For binary data, the base constructor has already restored the tables, so only the cached
    ' reference is refreshed; false skips the table's own InitVars.
    If (Me.IsBinarySerialized(info, context) = true) Then
      Me.InitVars(false)
      Dim schemaChangedHandler1 As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
      AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
      AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
      Return
    End If
    ' The schema travels as an XML string under the "XmlSchema" key.
    Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
    If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
      Dim ds As DataSet = New DataSet()
      ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
      ' A schema without an DORREZO_UserField table adds no typed table, and DORREZO_UserField then
      ' returns Nothing.
      If (Not (ds.Tables("DORREZO_UserField")) Is Nothing) Then
        ' The typed wrapper is added before Merge, so Merge fills this typed table and
        ' MissingSchemaAction.Add adds any other tables from the schema as plain DataTables.
        Me.Tables.Add(New clsDbDORREZO_UserField.clsDtDORREZO_UserField(ds.Tables("DORREZO_UserField")))
      End If
      Me.DataSetName = ds.DataSetName
      Me.Prefix = ds.Prefix
      Me.Namespace = ds.Namespace
      Me.Locale = ds.Locale
      Me.CaseSensitive = ds.CaseSensitive
      Me.EnforceConstraints = ds.EnforceConstraints
      Me.Merge(ds, false, MissingSchemaAction.Add)
      ' Recaches the field so it points at the typed table now in Tables.
      Me.InitVars()
    Else
      ' For any mode other than IncludeSchema, the schema is read directly into this instance
      ' without the typed wrapping.
      Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
    End If
    ' Row data is loaded only after the schema exists on either path.
    Me.GetSerializationData(info, context)
    Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
    AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
    AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
  End Sub

  <Browsable(false),  _
   DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>  _
  Public ReadOnly Property DORREZO_UserField() As clsDbDORREZO_UserField.clsDtDORREZO_UserField
    Get
      ' Returns the cached field, so it reflects Tables only as of the last InitVars.
      Return Me.dtDORREZO_UserField
    End Get
  End Property

  <BrowsableAttribute(true),  _
   DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Visible)>  _
  Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
    Get
      Return Me._schemaSerializationMode
    End Get
    Set(value As SchemaSerializationMode)
      Me._schemaSerializationMode = value
    End Set
  End Property

  <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
  Public Shadows ReadOnly Property Tables() As DataTableCollection
    Get
      Return MyBase.Tables
    End Get
  End Property

  <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
  Public Shadows ReadOnly Property Relations() As DataRelationCollection
    Get
      Return MyBase.Relations
    End Get
  End Property

  <DebuggerStepThrough()>  _
  Protected Overrides Sub InitializeDerivedDataSet()
    Me.BeginInit()
    Me.InitClass()
    Me.EndInit()
  End Sub

  <DebuggerStepThrough()>  _
  Public Overrides Function Clone() As DataSet
    ' InitVars makes the clone's cached field point at the table in the clone's own Tables, not at
    ' this instance's.
    Dim cln As clsDsDORREZO_UserField = CType(MyBase.Clone, clsDsDORREZO_UserField)
    cln.InitVars()
    cln.SchemaSerializationMode = Me.SchemaSerializationMode
    Return cln
  End Function

  <DebuggerStepThrough()>  _
  Protected Overrides Function ShouldSerializeTables() As Boolean
    ' Together with ShouldSerializeRelations, returning False keeps the designer from emitting the
    ' collections as code.
    Return false
  End Function

  <DebuggerStepThrough()>  _
  Protected Overrides Function ShouldSerializeRelations() As Boolean
    Return false
  End Function

  <DebuggerStepThrough()>  _
  Protected Overrides Sub ReadXmlSerializable(reader As XmlReader)
    If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
      ' Reset clears the existing tables first, so re-adding a typed table named
      ' "DORREZO_UserField" cannot clash with the old one.
      Me.Reset()
      Dim ds As DataSet = New DataSet()
      ds.ReadXml(reader)
      If (Not (ds.Tables("DORREZO_UserField"))  Is Nothing) Then
        Me.Tables.Add(New clsDbDORREZO_UserField.clsDtDORREZO_UserField(ds.Tables("DORREZO_UserField")))
      End If
      Me.DataSetName = ds.DataSetName
      Me.Prefix = ds.Prefix
      Me.Namespace = ds.Namespace
      Me.Locale = ds.Locale
      Me.CaseSensitive = ds.CaseSensitive
      Me.EnforceConstraints = ds.EnforceConstraints
      Me.Merge(ds, false, MissingSchemaAction.Add)
      Me.InitVars()
    Else
      ' For any mode other than IncludeSchema, the reader's content goes straight into this
      ' instance, and the cache is refreshed afterwards.
      Me.ReadXml(reader)
      Me.InitVars()
    End If
  End Sub

  <DebuggerStepThrough()>  _
  Protected Overrides Function GetSchemaSerializable() As XmlSchema
    Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
    Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
    ' Rewinding to 0 lets XmlSchema.Read parse what was just written; without it, the read would
    ' start at the end of the stream.
    stream.Position = 0
    Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
  End Function

  <DebuggerStepThrough()>  _
  Friend Sub InitVars()
    Me.InitVars(true)
  End Sub

  <DebuggerStepThrough()>  _
  Friend Sub InitVars(initTable As Boolean)
    ' The cast throws if a table of that name exists but is not the typed class; a missing table
    ' yields Nothing.
    Me.dtDORREZO_UserField = CType(Me.Tables("DORREZO_UserField"), clsDbDORREZO_UserField.clsDtDORREZO_UserField)
    ' With initTable False, the table's own InitVars (its column references) is skipped.
    If (initTable = true) Then
      If (Not (Me.dtDORREZO_UserField) Is Nothing) Then
        Me.dtDORREZO_UserField.InitVars()
      End If
    End If
  End Sub

  <DebuggerStepThrough()>  _
  Private Sub InitClass()
    Me.DataSetName = "DORREZO_UserField"
    Me.Prefix = ""
    ' This namespace also becomes the xs:any namespace and the target namespace checked in
    ' GetTypedDataSetSchema.
    Me.Namespace = "http://tempuri.org/DORREZO_UserField.xsd"
    Me.EnforceConstraints = true
    Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
    Me.dtDORREZO_UserField = New clsDbDORREZO_UserField.clsDtDORREZO_UserField()
    Me.Tables.Add(Me.dtDORREZO_UserField)
  End Sub

  <DebuggerStepThrough()>  _
  Private Function ShouldSerializeDORREZO_UserField() As Boolean
    ' Returning False keeps the designer from serializing the typed table property.
    Return false
  End Function

  <DebuggerStepThrough()>  _
  Private Sub SchemaChanged(sender As Object, e As CollectionChangeEventArgs)
    ' Only removals refresh the cache; adding a table leaves dtDORREZO_UserField unchanged.
    If (e.Action = CollectionChangeAction.Remove) Then
      Me.InitVars()
    End If
  End Sub

  <DebuggerStepThrough()>  _
  Public Shared Function GetTypedDataSetSchema(xs As XmlSchemaSet) As XmlSchemaComplexType
    ' A temporary instance whose only use is to produce the namespace and schema.
    Dim ds As clsDsDORREZO_UserField = New clsDsDORREZO_UserField()
    Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
    Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
    ' The returned complex type is a sequence holding a single xs:any element in the dataset's
    ' namespace.
    Dim any As XmlSchemaAny = New XmlSchemaAny()
    any.Namespace = ds.Namespace
    sequence.Items.Add(any)
    type.Particle = sequence
    Dim dsSchema As XmlSchema = ds.GetSchemaSerializable
    ' Checks each schema already registered under the namespace by serialized bytes: equal length
    ' first, then a byte-by-byte walk. A full match returns without adding a duplicate.
    If xs.Contains(dsSchema.TargetNamespace) Then
      Dim s1 As New System.IO.MemoryStream()
      Dim s2 As New System.IO.MemoryStream()
      Try
        Dim schema As XmlSchema = Nothing
        dsSchema.Write(s1)
        Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
        Do While schemas.MoveNext
          schema = CType(schemas.Current, XmlSchema)
          s2.SetLength(0)
          schema.Write(s2)
          If (s1.Length = s2.Length) Then
            s1.Position = 0
            s2.Position = 0

            ' The loop stops at the first differing byte. Example: two 120-byte streams that
            ' differ at index 40 leave s1.Position at 41, not 120, so the next schema is tried.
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
    ' Reached when no identical schema is registered, including when the namespace is absent.
    xs.Add(dsSchema)
    Return type
  End Function

  ''' <summary>
  ''' Handler signature for row-change events that carry the typed row and its action.
  ''' </summary>
  Public Delegate Sub DORREZO_UserFieldRowChangeEventHandler(sender As Object, e As clsDbDORREZO_UserField.clsDtDORREZO_UserFieldRowChangeEventArgs)

End Class
