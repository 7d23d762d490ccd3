' Typed DataSet built around one TenderDenominations table, reached through a cached field. The
' cache is refreshed by InitVars whenever the table set can change. This happens after
' deserialization, cloning and XML reads, and when a table or relation is removed. The
' constructors either build a fresh schema through InitClass or rebuild one from serialization
' info. GetTypedDataSetSchema adds the set's XML schema to a schema set unless an identical schema
' is already registered under the same namespace.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema


Friend Class clsDsTenderDenominations
    Inherits DataSet
	
    ''' <summary>
    ''' Cached typed table. It can be Nothing when a rebuilt schema has no TenderDenominations
    ''' table.
    ''' </summary>
    Private dtTenderDenominations As clsDbTenderDenominations.clsDtTenderDenominations
	
    ''' <summary>
    ''' Starts as IncludeSchema, and Clone carries the value over to the copy.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Public Sub New()
		MyBase.New
		        ' InitClass runs between BeginInit and EndInit. The collection handlers then keep
		        ' the cached table in step if tables or relations are later removed.
		        Me.BeginInit
		        Me.InitClass
		        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
		        Me.EndInit
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		' False tells the base not to build the schema itself, so the code below builds it.
		MyBase.New(info, context, false)
		        ' For binary data the base has already restored the tables. InitVars(false) only
		        ' re-reads the cached reference and does not reinitialise the table.
		        If (Me.IsBinarySerialized(info, context) = true) Then
		            Me.InitVars(false)
		            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
		            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
		            Return
		        End If
		        ' The schema arrives as an XML string stored under the "XmlSchema" key.
		        Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(System.String)))
		        ' With IncludeSchema, the schema is read into a plain DataSet, its
		        ' TenderDenominations table is wrapped in the typed class, and the rest is merged
		        ' in. Otherwise the schema is read straight into this instance.
		        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
		            Dim ds As DataSet = New DataSet()
		            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
		            If (Not (ds.Tables("TenderDenominations")) Is Nothing) Then
		                MyBase.Tables.Add(New clsDbTenderDenominations.clsDtTenderDenominations(ds.Tables("TenderDenominations")))
		            End If
		            Me.DataSetName = ds.DataSetName
		            Me.Prefix = ds.Prefix
		            Me.Namespace = ds.Namespace
		            Me.Locale = ds.Locale
		            Me.CaseSensitive = ds.CaseSensitive
		            Me.EnforceConstraints = ds.EnforceConstraints
		            ' MissingSchemaAction.Add brings in any other tables or columns the schema
		            ' defines.
		            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
		            Me.InitVars
		        Else
		            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
		        End If
		        ' Row data is loaded only after the schema it depends on is in place.
		        Me.GetSerializationData(info, context)
		        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
	End Sub
	
	<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content),  _
	 System.ComponentModel.Browsable(false)>  _
	Public ReadOnly Property TenderDenominations() As clsDbTenderDenominations.clsDtTenderDenominations
		Get
			' Returns Nothing if the loaded schema had no TenderDenominations table.
			Return Me.dtTenderDenominations
		End Get
	End Property
	
	<System.ComponentModel.BrowsableAttribute(true),  _
	 System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
	Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
		Get
			Return Me._schemaSerializationMode
		End Get
		Set
			Me._schemaSerializationMode = value
		End Set
	End Property
	
	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
	Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
		Get
			Return MyBase.Tables
		End Get
	End Property
	
	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
	Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
		Get
			Return MyBase.Relations
		End Get
	End Property
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Sub InitializeDerivedDataSet()
		    ' Rebuilds the typed table and the set's identity inside a BeginInit/EndInit pair.
		    Me.BeginInit
		    Me.InitClass
		    Me.EndInit
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Public Overrides Function Clone() As DataSet
		' The base copy gets its own tables, so InitVars points the clone's cache at its own table
		' instead of this instance's.
		Dim cln As clsDsTenderDenominations = CType(MyBase.Clone,clsDsTenderDenominations)
		        cln.InitVars
		        cln.SchemaSerializationMode = Me.SchemaSerializationMode
		        Return cln
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Function ShouldSerializeTables() As Boolean
		' The typed table is defined by the class itself, so the designer does not serialize the
		' table or relation collections.
		Return false
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Function ShouldSerializeRelations() As Boolean
		Return false
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
		    ' Mirrors the deserializing constructor. Reset clears the current contents first, then
		    ' the data is read into a plain DataSet and the typed table is built from it.
		    If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
		        Me.Reset
		        Dim ds As DataSet = New DataSet()
		        ds.ReadXml(reader)
		        If (Not (ds.Tables("TenderDenominations")) Is Nothing) Then
		            MyBase.Tables.Add(New clsDbTenderDenominations.clsDtTenderDenominations(ds.Tables("TenderDenominations")))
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
		        ' Without an embedded schema the XML is read directly, and the cached table is
		        ' then refreshed.
		        Me.ReadXml(reader)
		        Me.InitVars
		    End If
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Function GetSchemaSerializable() As XmlSchema
		Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
		        ' Writes the schema into memory; Position is reset to 0 so XmlSchema.Read parses
		        ' from the start rather than the end.
		        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
		        stream.Position = 0
		        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Friend Overloads Sub InitVars()
		' The parameterless form also reinitialises the table's own column references.
		Me.InitVars(true)
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Friend Overloads Sub InitVars(ByVal initTable As Boolean)
		' A missing table name yields Nothing, which the following check skips.
		Me.dtTenderDenominations = CType(MyBase.Tables("TenderDenominations"),clsDbTenderDenominations.clsDtTenderDenominations)
		If (initTable = true) Then
		    If (Not (Me.dtTenderDenominations) Is Nothing) Then
		        Me.dtTenderDenominations.InitVars
		    End If
		End If
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitClass()
		' The Namespace set here becomes the namespace of the any element in
		' GetTypedDataSetSchema.
		Me.DataSetName = "TenderDenominations"
		Me.Prefix = ""
		Me.Namespace = "http://tempuri.org/TenderDenominations.xsd"
		Me.EnforceConstraints = true
		Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
		Me.dtTenderDenominations = New clsDbTenderDenominations.clsDtTenderDenominations()
		MyBase.Tables.Add(Me.dtTenderDenominations)
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Function ShouldSerializeTenderDenominations() As Boolean
		Return false
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
		' Only removals refresh the cache; additions and refreshes are ignored.
		If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
		    Me.InitVars
		End If
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()> _
	Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
		' A fresh instance supplies the namespace and schema. The returned type is a sequence
		' holding one any element in that namespace.
		Dim ds As clsDsTenderDenominations = New clsDsTenderDenominations()
		        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
		        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
		        Dim any As XmlSchemaAny = New XmlSchemaAny()
		        any.Namespace = ds.Namespace
		        sequence.Items.Add(any)
		        type.Particle = sequence
		        Dim dsSchema As XmlSchema = ds.GetSchemaSerializable
		        ' Schemas already registered under the same target namespace are compared by their
		        ' written bytes, so an equal one is not added twice.
		        If xs.Contains(dsSchema.TargetNamespace) Then
		            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
		            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
		            Try 
		                Dim schema As XmlSchema = Nothing
		                dsSchema.Write(s1)
		                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
		                Do While schemas.MoveNext
		                    schema = CType(schemas.Current,XmlSchema)
		                    ' s2 is truncated and reused for each candidate schema.
		                    s2.SetLength(0)
		                    schema.Write(s2)
		                    ' Schemas of different written length are skipped without a byte
		                    ' comparison.
		                    If (s1.Length = s2.Length) Then
		                        s1.Position = 0
		                        s2.Position = 0
		                        
		                        ' Both streams advance one byte per test, and the loop stops at
		                        ' the end of s1 or at the first pair that differs.
		                        Do While ((s1.Position <> s1.Length)  _
		                                    AndAlso (s1.ReadByte = s2.ReadByte))
		                            
		                            
		                        Loop
		                        ' Reaching the end of s1 counts as a match, and the existing
		                        ' registration is kept.
		                        If (s1.Position = s1.Length) Then
		                            Return type
		                        End If
		                    End If
		                    
		                Loop
		            Finally
		                ' Runs on both the early return and on exceptions, so the memory streams
		                ' are always closed.
		                If (Not (s1) Is Nothing) Then
		                    s1.Close
		                End If
		                If (Not (s2) Is Nothing) Then
		                    s2.Close
		                End If
		            End Try
		        End If
		        ' Reached when the namespace is absent or no registered schema matched.
		        xs.Add(dsSchema)
		        Return type
	End Function
	
	''' <summary>
	''' Handler signature for TenderDenominations row change events, receiving the row and its
	''' DataRowAction.
	''' </summary>
	Public Delegate Sub TenderDenominationsRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbTenderDenominations.clsDtTenderDenominationsRowChangeEventArgs)
	
End Class
