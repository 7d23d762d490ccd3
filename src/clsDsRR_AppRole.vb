' A typed DataSet that holds one table of type clsDbRR_AppRole.clsDtRR_AppRole under the name
' "RR_AppRole", and caches that table in dtRR_AppRole for the RR_AppRole property. The
' parameterless constructor builds the schema through InitClass. The serialization constructor and
' ReadXmlSerializable rebuild it from binary or XML input and then call InitVars to point the
' cached field at the table now in the collection. SchemaChanged listens on Tables and Relations
' so that removing a table refreshes that field. GetTypedDataSetSchema adds this schema to an
' XmlSchemaSet unless a byte-identical schema for the same namespace is already there.
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

Friend Class clsDsRR_AppRole
	Inherits DataSet
	
	''' <summary>
	''' Set only by InitClass and InitVars; it is Nothing whenever MyBase.Tables has no table named
	''' "RR_AppRole".
	''' </summary>
	Private dtRR_AppRole As clsDbRR_AppRole.clsDtRR_AppRole
	
	Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Public Sub New()
		
		MyBase.New
		
		Me.BeginInit
		Me.InitClass
		' The handlers are attached after InitClass, so they are in place only once the table
		' exists.
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
		Me.EndInit
		
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		
		' Passing false means the base constructor does not build the schema, which leaves the
		' schema work to the branches below.
		MyBase.New(info, context, false)
		
		' With binary data the base has already restored the tables, so InitVars(false) only
		' re-caches the field and skips the table's own InitVars.
		If (Me.IsBinarySerialized(info, context) = true) Then
			
			Me.InitVars(false)
			Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
			AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
			AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
			
		Else
			
			' The schema arrives as text under the key "XmlSchema"; a missing key makes GetValue
			' throw.
			Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)),String)
			
			' The schema is first read into a scratch DataSet, and the named table is wrapped in
			' the typed class. Merge with MissingSchemaAction.Add then keeps any other tables that
			' the schema defines.
			If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
				
				Dim ds As DataSet = New DataSet()
				ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)) With {.XmlResolver = Nothing})
				
				If (Not (ds.Tables("RR_AppRole")) Is Nothing) Then
					
					MyBase.Tables.Add(New clsDbRR_AppRole.clsDtRR_AppRole(ds.Tables("RR_AppRole")))
					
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
				
				' ExcludeSchema reads the schema straight into this instance, with no typed
				' wrapping of the table.
				Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)) With {.XmlResolver = Nothing})
				
			End If
			
			' Rows are loaded only after the schema exists, so that they have tables to land in.
			Me.GetSerializationData(info, context)
			
			Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
			AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
			AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
			
		End If
		
	End Sub
	
	<System.ComponentModel.BrowsableAttribute(false),  _
	System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
	Public ReadOnly Property RR_AppRole() As clsDbRR_AppRole.clsDtRR_AppRole
		Get
			Return Me.dtRR_AppRole
		End Get
	End Property
	
	<System.ComponentModel.BrowsableAttribute(true),  _
	System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
	Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
		Get
			Return Me._schemaSerializationMode
		End Get
		Set
			Me._schemaSerializationMode = value
		End Set
	End Property
	
	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
	Public Shadows ReadOnly Property Tables() As DataTableCollection
		Get
			Return MyBase.Tables
		End Get
	End Property
	
	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
	Public Shadows ReadOnly Property Relations() As DataRelationCollection
		Get
			Return MyBase.Relations
		End Get
	End Property
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Sub InitializeDerivedDataSet()

		Me.BeginInit
		Me.InitClass
		Me.EndInit
		
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Public Overrides Function Clone() As DataSet

		' The copy's cached field must be rebound to the copy's own table by InitVars before the
		' copy is returned.
		Dim cln As clsDsRR_AppRole = CType(MyBase.Clone,clsDsRR_AppRole)
		
		cln.InitVars
		cln.SchemaSerializationMode = Me.SchemaSerializationMode
		Return cln
		
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Function ShouldSerializeTables() As Boolean

		' Returning false keeps designer serialization from writing out the collections, because
		' InitClass recreates them.
		Return false
		
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Function ShouldSerializeRelations() As Boolean

		Return false
		
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
		
		If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
			
			' Reset clears the current tables and data, so the typed table added next does not
			' collide with an existing one of the same name.
			Me.Reset
			Dim ds As DataSet = New DataSet()
			ds.ReadXml(reader)
			
			If (Not (ds.Tables("RR_AppRole")) Is Nothing) Then
				
				MyBase.Tables.Add(New clsDbRR_AppRole.clsDtRR_AppRole(ds.Tables("RR_AppRole")))
				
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
			
			' Without an included schema, the XML is read against the schema this instance already
			' has.
			Me.ReadXml(reader)
			Me.InitVars
			
		End If
		
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Function GetSchemaSerializable() As XmlSchema

		Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
		Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))

		' The stream is rewound after writing; otherwise XmlSchema.Read would start at the end and
		' find nothing.
		stream.Position = 0
		Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
		
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Friend Overloads Sub InitVars()
		Me.InitVars(true)
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Friend Overloads Sub InitVars(ByVal initTable As Boolean)
		
		' The CType yields Nothing when the table is absent, and the null check then skips the
		' table's InitVars.
		Me.dtRR_AppRole = CType(MyBase.Tables("RR_AppRole"),clsDbRR_AppRole.clsDtRR_AppRole)
		If (initTable = true) Then
			If (Not (Me.dtRR_AppRole) Is Nothing) Then
				Me.dtRR_AppRole.InitVars
			End If
		End If
		
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitClass()
		
		Me.DataSetName = "RR_AppRole"
		Me.Prefix = ""
		Me.Namespace = "http://tempuri.org/RR_AppRole.xsd"
		Me.EnforceConstraints = true
		Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
		Me.dtRR_AppRole = New clsDbRR_AppRole.clsDtRR_AppRole()
		MyBase.Tables.Add(Me.dtRR_AppRole)
		
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Function ShouldSerializeRR_AppRole() As Boolean
		
		Return false
		
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
		
		' Only removals matter here, so the field never keeps pointing at a table that has left
		' the collection.
		If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
			
			Me.InitVars
			
		End If
		
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
		
		Dim ds As clsDsRR_AppRole = New clsDsRR_AppRole()
		Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
		Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
		' The returned type is a sequence holding a single xs:any in this DataSet's namespace.
		Dim any As XmlSchemaAny = New XmlSchemaAny()
		any.Namespace = ds.Namespace
		sequence.Items.Add(any)
		type.Particle = sequence
		Dim dsSchema As XmlSchema = ds.GetSchemaSerializable
		If xs.Contains(dsSchema.TargetNamespace) Then
			Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
			Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
			Try 
				Dim schema As XmlSchema = Nothing
				dsSchema.Write(s1)
				' Every schema in xs with the same target namespace is written into s2 and
				' compared with s1 by length and then byte by byte.
				Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
				Do While schemas.MoveNext
					schema = CType(schemas.Current,XmlSchema)
					s2.SetLength(0)
					schema.Write(s2)
					If (s1.Length = s2.Length) Then
						s1.Position = 0
						s2.Position = 0
						
						' ReadByte advances s1 before the comparison. If lengths are 500 and 500
						' and a mismatch occurs at index 12, then s1.Position ends at 13, which is
						' not 500, so the search moves on. If every byte matches, the position
						' reaches the length and the existing schema is reused.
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
		' This is reached when the namespace is absent or no identical schema matched, so the
		' schema is added.
		xs.Add(dsSchema)
		Return type
	End Function
	
	Public Delegate Sub RR_AppRoleRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbRR_AppRole.clsDtRR_AppRoleRowChangeEventArgs)
	
End Class
