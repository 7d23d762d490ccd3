' Implements a strongly typed DataSet holding one table named TimeCard, together with its typed
' row class and an event-argument class for row deletions. Each clsDrTimeCard caches its owning
' clsDtTimeCard when it is built, so its properties read and write cells through that table's
' column objects and cast them to .NET types. clsDtTimeCard re-raises the base deletion
' notifications as typed events that carry the row and the DataRowAction. clsDsTimeCard adds the
' table during construction and rebuilds it when deserialized or read from XML. It re-points its
' dtTimeCard field through InitVars whenever a table is removed, and GetTypedDataSetSchema adds
' its schema to an XmlSchemaSet unless an identical one is already there.
Partial Friend NotInheritable Class clsDbTimeCard
	Partial Friend Class clsDtTimeCard
		Inherits TypedTableBase(Of clsDrTimeCard)

		''' <summary>
		''' The base runs first, so ordinary RowDeleted listeners are notified before the typed
		''' event. The cast assumes every row in this table is a clsDrTimeCard.
		''' </summary>
		Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			' TimeCardRowDeletedEvent is the backing delegate field that VB creates for the
			' TimeCardRowDeleted event. Nothing means no subscriber, so no event-args object is
			' built.
			If (Not (Me.TimeCardRowDeletedEvent) Is Nothing) Then
				RaiseEvent TimeCardRowDeleted(Me, New clsDtTimeCardRowChangeEventArgs(CType(e.Row, clsDrTimeCard), e.Action))
			End If

		End Sub

		''' <summary>
		''' Uses the same pattern as OnRowDeleted, but fires before the row is removed, so handlers
		''' still see its values.
		''' </summary>
		Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			If (Not (Me.TimeCardRowDeletingEvent) Is Nothing) Then
				RaiseEvent TimeCardRowDeleting(Me, New clsDtTimeCardRowChangeEventArgs(CType(e.Row, clsDrTimeCard), e.Action))
			End If

		End Sub

		''' <summary>
		''' Rows.Remove drops the row from the collection entirely, unlike DataRow.Delete, which
		''' only marks it Deleted for a later update.
		''' </summary>
		Public Sub RemoveTimeCardRow(ByVal row As clsDrTimeCard)
			Me.Rows.Remove(row)
		End Sub

		Public Delegate Sub TimeCardRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtTimeCardRowChangeEventArgs)

	End Class

	''' <summary>
	'''Represents strongly named DataRow class.
	''' </summary>
	Friend Class clsDrTimeCard
		Inherits DataRow

		''' <summary>
		''' Set once in the constructor so every property reaches its column objects without casting
		''' Me.Table on each access.
		''' </summary>
		Private m_dtTimeCard As clsDtTimeCard

		Friend Sub New(ByVal rb As DataRowBuilder)
			MyBase.New(rb)
			' Me.Table comes from the DataRowBuilder, so this cast fails if the builder belongs to
			' a table of another type.
			Me.m_dtTimeCard = CType(Me.Table, clsDtTimeCard)
		End Sub

		Public Property StoreID() As Integer
			Get
				' If the cell holds DBNull, this CType throws InvalidCastException. Only
				' DBTimeStamp has IsNull/SetNull helpers and a wrapped exception.
				Return CType(Me(Me.m_dtTimeCard.StoreIDColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtTimeCard.StoreIDColumn) = value
			End Set
		End Property

		Public Property ID() As Integer
			Get
				Return CType(Me(Me.m_dtTimeCard.IDColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtTimeCard.IDColumn) = value
			End Set
		End Property

		Public Property CashierID() As Integer
			Get
				Return CType(Me(Me.m_dtTimeCard.CashierIDColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtTimeCard.CashierIDColumn) = value
			End Set
		End Property

		Public Property RegisterID() As Integer
			Get
				Return CType(Me(Me.m_dtTimeCard.RegisterIDColumn), Integer)
			End Get
			Set(ByVal value As Integer)
				Me(Me.m_dtTimeCard.RegisterIDColumn) = value
			End Set
		End Property

		Public Property TimeIn() As Date
			Get
				Return CType(Me(Me.m_dtTimeCard.TimeInColumn), Date)
			End Get
			Set(ByVal value As Date)
				Me(Me.m_dtTimeCard.TimeInColumn) = value
			End Set
		End Property

		Public Property TimeOut() As Date
			Get
				Return CType(Me(Me.m_dtTimeCard.TimeOutColumn), Date)
			End Get
			Set(ByVal value As Date)
				Me(Me.m_dtTimeCard.TimeOutColumn) = value
			End Set
		End Property

		Public Property Hours() As Single
			Get
				Return CType(Me(Me.m_dtTimeCard.HoursColumn), Single)
			End Get
			Set(ByVal value As Single)
				Me(Me.m_dtTimeCard.HoursColumn) = value
			End Set
		End Property

		''' <summary>
		''' This is the only getter that turns a DBNull cast failure into a StrongTypingException,
		''' keeping the cast error as the inner exception. Callers can test IsDBTimeStampNull first.
		''' </summary>
		Public Property DBTimeStamp() As Byte()
			Get
				Try
					Return CType(Me(Me.m_dtTimeCard.DBTimeStampColumn), Byte())
				Catch e As System.InvalidCastException
					Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set(ByVal value As Byte())
				Me(Me.m_dtTimeCard.DBTimeStampColumn) = value
			End Set
		End Property

		Public Function IsDBTimeStampNull() As Boolean
			Return Me.IsNull(Me.m_dtTimeCard.DBTimeStampColumn)
		End Function

		Public Sub SetDBTimeStampNull()
			' Convert.DBNull is DBNull.Value, the marker that IsDBTimeStampNull detects through
			' IsNull.
			Me(Me.m_dtTimeCard.DBTimeStampColumn) = System.Convert.DBNull
		End Sub

		Public Property CashierProfile() As String
			Get
				' Like the other non-nullable accessors, this cast throws on a DBNull cell rather
				' than returning Nothing.
				Return CType(Me(Me.m_dtTimeCard.CashierProfileColumn), String)
			End Get
			Set(ByVal value As String)
				Me(Me.m_dtTimeCard.CashierProfileColumn) = value
			End Set
		End Property

	End Class

	''' <summary>
	'''Row event argument class
	''' </summary>
	Friend Class clsDtTimeCardRowChangeEventArgs
		Inherits EventArgs
		''' <summary>
		''' Both fields are assigned only in the constructor and exposed read-only, so the arguments
		''' cannot change after the event is raised.
		''' </summary>
		Private eventRow As clsDrTimeCard
		Private eventAction As DataRowAction
		Public Sub New(ByVal row As clsDrTimeCard, ByVal action As DataRowAction)
			MyBase.New()
			Me.eventRow = row
			Me.eventAction = action

		End Sub

		Public ReadOnly Property Row() As clsDrTimeCard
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

''' <summary>
'''Represents a strongly typed in-memory cache of data.
''' </summary>
Friend Class clsDsTimeCard
	Inherits DataSet

	''' <summary>
	''' Typed reference to the table named TimeCard in MyBase.Tables. InitVars refreshes it, and it
	''' becomes Nothing when no table by that name is present.
	''' </summary>
	Private dtTimeCard As clsDbTimeCard.clsDtTimeCard

	''' <summary>
	''' With IncludeSchema, serialization embeds the XML schema, which the deserializing constructor
	''' and ReadXmlSerializable use to rebuild the typed table.
	''' </summary>
	Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

	<Global.System.Diagnostics.DebuggerStepThrough()> _
	Public Sub New()
		MyBase.New()
		' InitClass runs between BeginInit and EndInit, and the SchemaChanged handlers are
		' attached only after the table has been added.
		Me.BeginInit()
		Me.InitClass()
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		' One handler serves both collections. SchemaChanged reacts only to removals, re-running
		' InitVars so dtTimeCard never keeps pointing at a table that has left the set.
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
		Me.EndInit()
	End Sub

	<Global.System.Diagnostics.DebuggerStepThrough()> _
	Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		' Passing False for constructSchema leaves schema building to the code below.
		MyBase.New(info, context, False)
		' In the binary format the base has already restored the tables, so only the typed field
		' is bound, and InitVars(False) skips the table's own InitVars.
		If (Me.IsBinarySerialized(info, context) = True) Then
			Me.InitVars(False)
			Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
			AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
			AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
			Return
		End If
		' In the XML format the schema arrives as a string stored under the name XmlSchema.
		Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
		' With an embedded schema, the schema is loaded into a scratch DataSet and its TimeCard
		' table is wrapped in clsDtTimeCard before the merge, so the merged table keeps the typed
		' class. MissingSchemaAction.Add copies any other tables as plain ones.
		If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
			Dim ds As DataSet = New DataSet()
			ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
			If (Not (ds.Tables("TimeCard")) Is Nothing) Then
				MyBase.Tables.Add(New clsDbTimeCard.clsDtTimeCard(ds.Tables("TimeCard")))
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
			Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
		End If
		' Loads the row data, which requires the tables built above to exist.
		Me.GetSerializationData(info, context)
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
	End Sub

	<Global.System.ComponentModel.Browsable(False), _
	Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
	Public ReadOnly Property TimeCard() As clsDbTimeCard.clsDtTimeCard
		Get
			Return Me.dtTimeCard
		End Get
	End Property

	<Global.System.ComponentModel.BrowsableAttribute(True), _
	Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)> _
	Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
		Get
			Return Me._schemaSerializationMode
		End Get
		Set(ByVal value As SchemaSerializationMode)
			Me._schemaSerializationMode = value
		End Set
	End Property

	<Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public Shadows ReadOnly Property Tables() As DataTableCollection
		Get
			Return MyBase.Tables
		End Get
	End Property

	<Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public Shadows ReadOnly Property Relations() As DataRelationCollection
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
	Public Overrides Function Clone() As DataSet
		' The base Clone returns an empty copy of this type. InitVars binds the clone's field to
		' the clone's own table, and the mode is copied so a non-default setting carries over.
		Dim cln As clsDsTimeCard = CType(MyBase.Clone, clsDsTimeCard)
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
		' Mirrors the deserializing constructor. With an embedded schema, Reset clears the set and
		' the table is rebuilt from a scratch DataSet; otherwise the XML is read into the existing
		' tables.
		If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
			Me.Reset()
			Dim ds As DataSet = New DataSet()
			ds.ReadXml(reader)
			If (Not (ds.Tables("TimeCard")) Is Nothing) Then
				MyBase.Tables.Add(New clsDbTimeCard.clsDtTimeCard(ds.Tables("TimeCard")))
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
			Me.ReadXml(reader)
			Me.InitVars()
		End If
	End Sub

	<Global.System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
		' The schema is written to memory, and the Position reset lets XmlSchema.Read start from
		' the first byte instead of the end of the stream.
		Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
		Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
		stream.Position = 0
		Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
	End Function

	<Global.System.Diagnostics.DebuggerStepThrough()> _
	Friend Overloads Sub InitVars()
		Me.InitVars(True)
	End Sub

	<Global.System.Diagnostics.DebuggerStepThrough()> _
	Friend Overloads Sub InitVars(ByVal initTable As Boolean)
		' The lookup is by name, and CType of a missing table yields Nothing, which the inner
		' check handles.
		Me.dtTimeCard = CType(MyBase.Tables("TimeCard"), clsDbTimeCard.clsDtTimeCard)
		If (initTable = True) Then
			If (Not (Me.dtTimeCard) Is Nothing) Then
				Me.dtTimeCard.InitVars()
			End If
		End If
	End Sub

	<Global.System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitClass()
		' These values go into the generated schema, and GetTypedDataSetSchema uses Namespace for
		' its xs:any element.
		Me.DataSetName = "TimeCard"
		Me.Prefix = ""
		Me.Namespace = "http://tempuri.org/TimeCard.xsd"
		Me.EnforceConstraints = True
		Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
		Me.dtTimeCard = New clsDbTimeCard.clsDtTimeCard()
		MyBase.Tables.Add(Me.dtTimeCard)
	End Sub

	<Global.System.Diagnostics.DebuggerStepThrough()> _
	Private Function ShouldSerializeTimeCard() As Boolean
		Return False
	End Function

	<Global.System.Diagnostics.DebuggerStepThrough()> _
	Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
		' An added table leaves dtTimeCard valid, so only a removal forces a rebind.
		If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
			Me.InitVars()
		End If
	End Sub

	<Global.System.Diagnostics.DebuggerStepThrough()> _
	Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
		' Builds a complex type whose sequence holds one xs:any in the data set's namespace, so
		' the wrapper accepts any element from that namespace.
		Dim ds As clsDsTimeCard = New clsDsTimeCard()
		Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
		Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
		Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
		any.Namespace = ds.Namespace
		sequence.Items.Add(any)
		type.Particle = sequence
		Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
		' Each schema already registered under the same target namespace is written to s2 and
		' compared with s1. A match returns the type without adding a duplicate.
		If xs.Contains(dsSchema.TargetNamespace) Then
			Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
			Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
			Try
				Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
				dsSchema.Write(s1)
				Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
				Do While schemas.MoveNext
					schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
					' Truncating s2 lets one stream be reused for each candidate schema.
					s2.SetLength(0)
					schema.Write(s2)
					If (s1.Length = s2.Length) Then
						s1.Position = 0
						s2.Position = 0

						' Both streams advance together while bytes agree. For example, with both
						' lengths 3 and all bytes equal, s1.Position ends at 3, which equals
						' s1.Length, so the test below returns.
						Do While ((s1.Position <> s1.Length) _
									AndAlso (s1.ReadByte = s2.ReadByte))


						Loop
						If (s1.Position = s1.Length) Then
							Return type
						End If
					End If

				Loop
			Finally
				' Closing runs even when the loop returns early.
				If (Not (s1) Is Nothing) Then
					s1.Close()
				End If
				If (Not (s2) Is Nothing) Then
					s2.Close()
				End If
			End Try
		End If
		' Reached when the namespace is absent or no candidate matched.
		xs.Add(dsSchema)
		Return type
	End Function

	Public Delegate Sub TimeCardRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbTimeCard.clsDtTimeCardRowChangeEventArgs)

End Class
