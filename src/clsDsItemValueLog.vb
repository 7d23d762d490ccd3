' A typed DataSet that holds one table named "ItemValueLog", of type
' clsDbItemValueLog.clsDtItemValueLog, and caches a reference to it in a field. The public
' constructor builds the schema through InitClass. Binary or XML deserialization rebuilds or
' merges the table, and then InitVars reads the cached reference back from the Tables collection.
' A handler on the Tables and Relations collections calls InitVars whenever an item is removed, so
' the field is re-read from the collection after each removal. GetTypedDataSetSchema adds this
' schema to a schema set unless a byte-identical copy is already there.
Option Strict Off
Option Explicit On

Friend Class clsDsItemValueLog
	Inherits DataSet

	''' <summary>
	''' Cached table reference, set only by InitClass and InitVars; it is Nothing if the tables hold
	''' no "ItemValueLog" table, for example when an incoming schema lacks one.
	''' </summary>
	Private dtItemValueLog As clsDbItemValueLog.clsDtItemValueLog

    Public Delegate Sub ItemValueLogRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbItemValueLog.clsDtItemValueLogRowChangeEventArgs)

	Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
	<System.Diagnostics.DebuggerStepThrough()> _
	Public Sub New()
		MyBase.New()
		' The handlers are attached after InitClass has added the table, so only later removals
		' trigger SchemaChanged.
		Me.BeginInit()
		Me.InitClass()
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
		Me.EndInit()
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context, False)
		' For a binary payload the base constructor restores the content itself, so only the field
		' is rebound; InitVars(False) skips the table's own InitVars.
		If (Me.IsBinarySerialized(info, context) = True) Then
			Me.InitVars(False)
			Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
			AddHandler Tables.CollectionChanged, schemaChangedHandler1
			AddHandler Relations.CollectionChanged, schemaChangedHandler1
			Return
		End If
		' The XML path keeps the schema text in the serialization entry "XmlSchema".
		Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
		' The schema is loaded into a scratch DataSet, its "ItemValueLog" table is wrapped in the
		' typed table class, and the dataset-level settings are copied; Merge with
		' MissingSchemaAction.Add also keeps any other tables the schema declares.
		If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
			Dim ds As DataSet = New DataSet()
      ds.ReadXmlSchema(new System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
      If(Not ( ds.Tables("ItemValueLog")) Is Nothing) Then
        MyBase.Tables.Add(New clsDbItemValueLog.clsDtItemValueLog(ds.Tables("ItemValueLog")))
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
      ' Without an included schema, the stored schema text is read straight into this instance.
      Me.ReadXmlSchema(new Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
		End If
		' Row data is loaded only after the schema exists, in both branches.
		Me.GetSerializationData(info, context)
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler Relations.CollectionChanged, schemaChangedHandler
	End Sub

	<System.ComponentModel.Browsable(False), _
	System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property ItemValueLog() As clsDbItemValueLog.clsDtItemValueLog
		Get
			Return Me.dtItemValueLog
		End Get
	End Property

	<System.ComponentModel.BrowsableAttribute(True), _
	System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
	Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
		Get
			Return Me._schemaSerializationMode
		End Get
		Set(ByVal value As SchemaSerializationMode)
			Me._schemaSerializationMode = value
		End Set
	End Property

	''' <summary>
	''' Shadows plus Hidden keep designers from serializing the collections; ShouldSerializeTables
	''' and ShouldSerializeRelations return False for the same purpose.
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
		' Called by the base class when it must rebuild the typed schema; it reruns InitClass
		' inside an init block.
		Me.BeginInit()
		Me.InitClass()
		Me.EndInit()
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Public Overrides Function Clone() As DataSet
		' InitVars rebinds the clone's field to the clone's own table rather than to this
		' instance's table. The mode is copied explicitly because it lives in a private field.
		Dim cln As clsDsItemValueLog = CType(MyBase.Clone, clsDsItemValueLog)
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
		If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
			' Reset empties the tables before the rebuild, so the table that InitClass created
			' does not clash with the one added next.
			Me.Reset()
			Dim ds As DataSet = New DataSet()
			ds.ReadXml(reader)
      If(Not ( ds.Tables("ItemValueLog")) Is Nothing) Then
        MyBase.Tables.Add(New clsDbItemValueLog.clsDtItemValueLog(ds.Tables("ItemValueLog")))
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
			' This path reads into the current schema, and InitVars then refreshes the field and
			' the table's own references.
			Me.ReadXml(reader)
			Me.InitVars()
		End If
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
		' The schema is written to memory, then the stream is rewound to position 0 so
		' XmlSchema.Read parses from the start instead of from the end.
		Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
    WriteXmlSchema(new System.Xml.XmlTextWriter(stream, Nothing))
		stream.Position = 0
    Return System.Xml.Schema.XmlSchema.Read(new System.Xml.XmlTextReader(stream), Nothing)
	End Function

	<System.Diagnostics.DebuggerStepThrough()> _
	Friend Overloads Sub InitVars()
		Me.InitVars(True)
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Friend Overloads Sub InitVars(ByVal initTable As Boolean)
		Me.dtItemValueLog = CType(MyBase.Tables("ItemValueLog"), clsDbItemValueLog.clsDtItemValueLog)
		If (initTable = True) Then
			If (Not (Me.dtItemValueLog) Is Nothing) Then
				Me.dtItemValueLog.InitVars()
			End If
		End If
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitClass()
		Me.DataSetName = "ItemValueLog"
		Me.Prefix = ""
    Me.Namespace = "http://tempuri.org/ItemValueLog.xsd"
		Me.EnforceConstraints = True
		' Assigning through the property stores the mode in _schemaSerializationMode.
		Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
		Me.dtItemValueLog = New clsDbItemValueLog.clsDtItemValueLog()
		MyBase.Tables.Add(Me.dtItemValueLog)
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Function ShouldSerializeItemValueLog() As Boolean
		Return False
	End Function

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
		' Only removals trigger a refresh, because the paths that add tables call InitVars
		' themselves.
		If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
			Me.InitVars()
		End If
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
		' A fresh instance is built only to obtain the namespace and the schema.
		Dim ds As clsDsItemValueLog = New clsDsItemValueLog()
		Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
		Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
		Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
		any.Namespace = ds.Namespace
		sequence.Items.Add(any)
		type.Particle = sequence
		Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
		' Each existing schema for the same target namespace is serialized and compared byte by
		' byte with this one; an exact match returns the type without adding a duplicate.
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
					' When lengths differ the byte loop is skipped. For two 10-byte streams the
					' loop stops at the first unequal byte, so reaching position 10 means every
					' byte matched.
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
		' Reached when the namespace is absent or no stored schema matched, so the schema is added
		' to the set.
		xs.Add(dsSchema)
		Return type
	End Function
End Class
