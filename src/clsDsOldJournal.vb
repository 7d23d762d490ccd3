' Typed DataSet holding one journal table, with its dtOldJournal field kept pointing at that
' table's instance in Tables. The default constructor builds the schema through InitClass, while
' the serialization constructor and ReadXmlSerializable rebuild it from a stored schema or from
' XML, merge in the data and then call InitVars to reset the field and the table's column
' references. A handler on the Tables and Relations collections runs InitVars again after any
' removal, so the field is looked up afresh. Designer serialization of tables and relations is
' turned off, and GetTypedDataSetSchema adds the schema to an XmlSchemaSet unless a byte-identical
' copy is already there.
Option Explicit On
Option Strict On
Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Xml

Friend Class clsDsOldJournal
	Inherits DataSet
	
	''' <summary>
	''' The journal table; InitClass sets it at construction, InitVars resets it after any load,
	''' clone or removal, and OldJournal exposes it.
	''' </summary>
	Private dtOldJournal As clsDbOldJournal.clsDtOldJournal
	
	''' <summary>
	''' Backing field for the overridden SchemaSerializationMode property; it defaults to including
	''' the schema.
	''' </summary>
	Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
	
	<System.Diagnostics.DebuggerStepThroughAttribute>  _
	Public Sub New
		MyBase.New
		Me.BeginInit
		Me.InitClass
		' The handlers are attached only after InitClass has added the table, and SchemaChanged
		' reacts only to removals.
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
		Me.EndInit
	End Sub
	
	<System.Diagnostics.DebuggerStepThroughAttribute>  _
	Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		' Passing false tells the base constructor not to construct the schema, because the
		' branches below decide how to rebuild it.
		MyBase.New(info, context, false)
		' In binary form only the dataset field is reset; InitVars(false) leaves the table's
		' column references untouched.
		If (Me.IsBinarySerialized(info, context) = true) Then
			Me.InitVars(false)
			Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
			AddHandler Tables.CollectionChanged, schemaChangedHandler1
			AddHandler Relations.CollectionChanged, schemaChangedHandler1
			Return
		End If
		Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
		' With IncludeSchema, the schema is read into a scratch DataSet, the journal table is
		' recreated from it as the typed table, the dataset settings are copied, and Merge with
		' MissingSchemaAction.Add brings in anything else before InitVars resets the fields.
		' Otherwise the stored schema is read straight into this instance.
		If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
			Dim ds As DataSet = New DataSet
			ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
			If (Not (ds.Tables("OldJournal")) Is Nothing) Then
				MyBase.Tables.Add(New clsDbOldJournal.clsDtOldJournal(ds.Tables("OldJournal")))
			End If
			Me.DataSetName = ds.DataSetName
			Me.Prefix = ds.Prefix
			Me.Namespace = ds.Namespace
			Me.Locale = ds.Locale
			Me.CaseSensitive = ds.CaseSensitive
			Me.EnforceConstraints = ds.EnforceConstraints
			Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
			Me.InitVars
		Else
			Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
		End If
		' Row data is read only once the schema exists, because GetSerializationData fills the
		' tables that were just defined.
		Me.GetSerializationData(info, context)
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler Relations.CollectionChanged, schemaChangedHandler
	End Sub
	
	<BrowsableAttribute(false),  _
	 DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
	Public ReadOnly Property OldJournal() As clsDbOldJournal.clsDtOldJournal
		Get
			Return Me.dtOldJournal
		End Get
	End Property
	
	<BrowsableAttribute(true),  _
	 DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
	Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
		Get
			Return Me._schemaSerializationMode
		End Get
		Set
			Me._schemaSerializationMode = value
		End Set
	End Property
	
	<DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
	Public Shadows ReadOnly Property Tables() As DataTableCollection
		Get
			Return MyBase.Tables
		End Get
	End Property
	
	<DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
	Public Shadows ReadOnly Property Relations() As DataRelationCollection
		Get
			Return MyBase.Relations
		End Get
	End Property
	
	<System.Diagnostics.DebuggerStepThroughAttribute>  _
	Protected Overrides Sub InitializeDerivedDataSet
		Me.BeginInit
		Me.InitClass
		Me.EndInit
	End Sub
	
	<System.Diagnostics.DebuggerStepThroughAttribute>  _
	Public Overrides Function Clone() As DataSet
		' MyBase.Clone copies the structure without the rows. The clone's field must be reset by
		' InitVars before OldJournal can be used, and the serialization mode lives in a private
		' field the base does not copy, so it is copied here.
		Dim cln As clsDsOldJournal = CType(MyBase.Clone,clsDsOldJournal)
		cln.InitVars
		cln.SchemaSerializationMode = Me.SchemaSerializationMode
		Return cln
	End Function
	
	<System.Diagnostics.DebuggerStepThroughAttribute>  _
	Protected Overrides Function ShouldSerializeTables() As Boolean
		Return false
	End Function
	
	<System.Diagnostics.DebuggerStepThroughAttribute>  _
	Protected Overrides Function ShouldSerializeRelations() As Boolean
		Return false
	End Function
	
	<System.Diagnostics.DebuggerStepThroughAttribute>  _
	Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
		' Follows the same path as the serialization constructor's IncludeSchema branch, except
		' that Reset first clears the existing tables and ReadXml loads both schema and data into
		' the scratch set. The other branch reads into this instance and then resets the fields.
		If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
			Me.Reset
			Dim ds As DataSet = New DataSet
			ds.ReadXml(reader)
			If (Not (ds.Tables("OldJournal")) Is Nothing) Then
				MyBase.Tables.Add(New clsDbOldJournal.clsDtOldJournal(ds.Tables("OldJournal")))
			End If
			Me.DataSetName = ds.DataSetName
			Me.Prefix = ds.Prefix
			Me.Namespace = ds.Namespace
			Me.Locale = ds.Locale
			Me.CaseSensitive = ds.CaseSensitive
			Me.EnforceConstraints = ds.EnforceConstraints
			Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
			Me.InitVars
		Else
			Me.ReadXml(reader)
			Me.InitVars
		End If
	End Sub
	
	<System.Diagnostics.DebuggerStepThroughAttribute>  _
	Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
		' Writes the dataset's schema to a memory stream and parses it back as an XmlSchema;
		' Position must return to 0, or the reader would start at the end.
		Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
		Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
		stream.Position = 0
		Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
	End Function
	
	<System.Diagnostics.DebuggerStepThroughAttribute>  _
	Friend Overloads Sub InitVars()
		Me.InitVars(true)
	End Sub
	
	<System.Diagnostics.DebuggerStepThroughAttribute>  _
	Friend Overloads Sub InitVars(ByVal initTable As Boolean)
		Me.dtOldJournal = CType(MyBase.Tables("OldJournal"),clsDbOldJournal.clsDtOldJournal)
		If (initTable = true) Then
			If (Not (Me.dtOldJournal) Is Nothing) Then
				Me.dtOldJournal.InitVars
			End If
		End If
	End Sub
	
	<System.Diagnostics.DebuggerStepThroughAttribute>  _
	Private Sub InitClass()
		Me.DataSetName = "OldJournal"
		Me.Prefix = ""
		Me.Namespace = "http://tempuri.org/OldJournal.xsd"
		Me.EnforceConstraints = true
		Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
		' The typed table is created and added here, so a newly built dataset always holds it.
		Me.dtOldJournal = New clsDbOldJournal.clsDtOldJournal
		MyBase.Tables.Add(Me.dtOldJournal)
	End Sub
	
	<System.Diagnostics.DebuggerStepThroughAttribute>  _
	Private Function ShouldSerializeOldJournal() As Boolean
		Return false
	End Function
	
	<System.Diagnostics.DebuggerStepThroughAttribute>  _
	Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
		' Only removals matter: after a table or relation is removed, InitVars looks the table up
		' by name again, so a dropped journal table leaves the field Nothing rather than a stale
		' reference.
		If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
			Me.InitVars
		End If
	End Sub
	
	<System.Diagnostics.DebuggerStepThroughAttribute>  _
	Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
		Dim ds As clsDsOldJournal = New clsDsOldJournal
		Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
		Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
		Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
		' The returned complex type is only a sequence holding an any element in the dataset's
		' namespace; the real schema goes into xs.
		any.Namespace = ds.Namespace
		sequence.Items.Add(any)
		type.Particle = sequence
		Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
		' If xs already holds schemas for this target namespace, each one is serialized and
		' compared byte by byte with this dataset's schema, and an exact match returns without
		' adding anything, so repeated calls do not register duplicates. For example, two 900-byte
		' schemas that match fully leave s1.Position at 900, equal to its length; schemas of
		' different lengths skip the byte loop.
		If xs.Contains(dsSchema.TargetNamespace) Then
			Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream
			Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream
			Try 
				Dim schema As System.Xml.Schema.XmlSchema = Nothing
				dsSchema.Write(s1)
				Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
				Do While schemas.MoveNext
					schema = CType(schemas.Current,System.Xml.Schema.XmlSchema)
					s2.SetLength(0)
					schema.Write(s2)
					If (s1.Length = s2.Length) Then
						s1.Position = 0
						s2.Position = 0
						
						' Stops at the first differing byte or at the end of s1; since the lengths
						' are equal, reaching the end means every byte matched.
						Do While ((s1.Position <> s1.Length)  _
									AndAlso (s1.ReadByte = s2.ReadByte))
							
							
						Loop
						If (s1.Position = s1.Length) Then
							Return type
						End If
					End If
					
				Loop
			Finally
				If (Not (s1) Is Nothing) Then
					s1.Close
				End If
				If (Not (s2) Is Nothing) Then
					s2.Close
				End If
			End Try
		End If
		' Reached only when xs has no identical schema for the namespace, so this dataset's schema
		' is added.
		xs.Add(dsSchema)
		Return type
	End Function
	
	Public Delegate Sub OldJournalRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbOldJournal.clsDtOldJournalRowChangeEventArgs)
	
End Class
