Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbScheduleSegment
	Inherits Object
	
	Partial Friend Class clsDtScheduleSegment
		Inherits System.Data.TypedTableBase(Of clsDrScheduleSegment)
		
		''' <summary>
		''' Each column field is set by InitClass when the table builds its own schema, and is set
		''' again by InitVars after cloning, so row accessors always read the column objects of the
		''' table they belong to.
		''' </summary>
		Private m_dcID As System.Data.DataColumn
		
		Private m_dcHQID As System.Data.DataColumn
		
		Private m_dcScheduleID As System.Data.DataColumn
		
		Private m_dcStartDay As System.Data.DataColumn
		
		Private m_dcEndDay As System.Data.DataColumn
		
		Private m_dcStartTime As System.Data.DataColumn
		
		Private m_dcEndTime As System.Data.DataColumn
		
		Private m_dcDBTimeStamp As System.Data.DataColumn
		
		Public ReadOnly Property Count As Integer
			Get
				Return Me.Rows.Count
			End Get
		End Property
		
		''' <summary>
		''' Casts the untyped row at the given position; an index outside 0 to Count - 1 throws from
		''' the underlying Rows collection, just as DataTable does.
		''' </summary>
		Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrScheduleSegment
			Get
				Return CType(Me.Rows(index),clsDrScheduleSegment)
			End Get
		End Property
		
		''' <summary>
		''' The four typed events are raised by the OnRow overrides below, after the base DataTable
		''' events fire, so existing untyped handlers still run first.
		''' </summary>
		Public Event ScheduleSegmentRowChanging As ScheduleSegmentRowChangeEventHandler
		
		Public Event ScheduleSegmentRowChanged As ScheduleSegmentRowChangeEventHandler
		
		Public Event ScheduleSegmentRowDeleting As ScheduleSegmentRowChangeEventHandler
		
		Public Event ScheduleSegmentRowDeleted As ScheduleSegmentRowChangeEventHandler
		
		Public Overloads Sub AddScheduleSegmentRow(ByVal row As clsDrScheduleSegment)
			Me.Rows.Add(row)
		End Sub
		
		''' <summary>
		''' Values are placed positionally, so their order must match the column order in InitClass.
		''' For example, AddScheduleSegmentRow(5, 1, 9, 1, 5, t1, t2) sets ID=5, HQID=1,
		''' ScheduleID=9, StartDay=1, EndDay=5. DBTimeStamp gets no value here and stays DBNull.
		''' </summary>
		Public Overloads Function AddScheduleSegmentRow(ByVal ID As Integer, ByVal HQID As Integer, ByVal ScheduleID As Integer, ByVal StartDay As Integer, ByVal EndDay As Integer, ByVal StartTime As Date, ByVal EndTime As Date) As clsDrScheduleSegment
			Dim rowScheduleSegmentRow As clsDrScheduleSegment = CType(Me.NewRow,clsDrScheduleSegment)
			Dim columnValuesArray() As Object = New Object() {ID, HQID, ScheduleID, StartDay, EndDay, StartTime, EndTime}
			' ItemArray has seven values against eight columns, so only the first seven are
			' assigned; the trailing DBTimeStamp column keeps its new-row value.
			rowScheduleSegmentRow.ItemArray = columnValuesArray
			' Adding the row raises the Changing and Changed events, and throws if a non-null
			' column is empty or a constraint fails.
			Me.Rows.Add(rowScheduleSegmentRow)
			Return rowScheduleSegmentRow
		End Function
		
		''' <summary>
		''' The base Clone copies the schema into a fresh instance from CreateInstance. InitVars
		''' then points that copy's column fields at its own columns instead of leaving them unset.
		''' </summary>
		Public Overrides Function Clone() As System.Data.DataTable
			Dim cln As clsDtScheduleSegment = CType(MyBase.Clone,clsDtScheduleSegment)
			cln.InitVars
			Return cln
		End Function
		
		Protected Overrides Function CreateInstance() As System.Data.DataTable
			Return New clsDtScheduleSegment
		End Function
		
		''' <summary>
		''' Looks up each column by name in the current Columns collection; a name that is not
		''' present leaves its field as Nothing.
		''' </summary>
		Friend Sub InitVars()
			Me.m_dcID = MyBase.Columns("ID")
			Me.m_dcHQID = MyBase.Columns("HQID")
			Me.m_dcScheduleID = MyBase.Columns("ScheduleID")
			Me.m_dcStartDay = MyBase.Columns("StartDay")
			Me.m_dcEndDay = MyBase.Columns("EndDay")
			Me.m_dcStartTime = MyBase.Columns("StartTime")
			Me.m_dcEndTime = MyBase.Columns("EndTime")
			Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
		End Sub
		
		''' <summary>
		''' Builds the schema in a fixed order: ID, HQID, ScheduleID, StartDay, EndDay, StartTime,
		''' EndTime, DBTimeStamp. That order is what the positional ItemArray in
		''' AddScheduleSegmentRow relies on. Only DBTimeStamp accepts DBNull.
		''' </summary>
		Private Sub InitClass()
			Me.m_dcID = New System.Data.DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcID)
			Me.m_dcHQID = New System.Data.DataColumn("HQID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcHQID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcHQID)
			Me.m_dcScheduleID = New System.Data.DataColumn("ScheduleID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcScheduleID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcScheduleID)
			Me.m_dcStartDay = New System.Data.DataColumn("StartDay", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcStartDay.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcStartDay)
			Me.m_dcEndDay = New System.Data.DataColumn("EndDay", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcEndDay.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcEndDay)
			Me.m_dcStartTime = New System.Data.DataColumn("StartTime", GetType(Date), Nothing, System.Data.MappingType.Element)
			Me.m_dcStartTime.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcStartTime)
			Me.m_dcEndTime = New System.Data.DataColumn("EndTime", GetType(Date), Nothing, System.Data.MappingType.Element)
			Me.m_dcEndTime.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcEndTime)
			Me.m_dcDBTimeStamp = New System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
			Me.m_dcDBTimeStamp.AllowDBNull = true
			MyBase.Columns.Add(Me.m_dcDBTimeStamp)
		End Sub
		
		Public Function NewScheduleSegmentRow() As clsDrScheduleSegment
			Return CType(Me.NewRow,clsDrScheduleSegment)
		End Function
		
		''' <summary>
		''' DataTable calls this whenever it creates a row, which is why every row in this table,
		''' including those from NewRow, can be cast to the typed row class.
		''' </summary>
		Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
			Return New clsDrScheduleSegment(builder)
		End Function
		
		Protected Overrides Function GetRowType() As System.Type
			Return GetType(clsDrScheduleSegment)
		End Function
		
		''' <summary>
		''' Each override calls the base first and then wraps the same row and action in typed event
		''' args. The row cast cannot fail because NewRowFromBuilder only produces typed rows.
		''' </summary>
		Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			RaiseEvent ScheduleSegmentRowChanged(Me, New clsDtScheduleSegmentRowChangeEventArgs(CType(e.Row,clsDrScheduleSegment), e.Action))
		End Sub
		
		Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			RaiseEvent ScheduleSegmentRowChanging(Me, New clsDtScheduleSegmentRowChangeEventArgs(CType(e.Row,clsDrScheduleSegment), e.Action))
		End Sub
		
		Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			RaiseEvent ScheduleSegmentRowDeleted(Me, New clsDtScheduleSegmentRowChangeEventArgs(CType(e.Row,clsDrScheduleSegment), e.Action))
		End Sub
		
		Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			RaiseEvent ScheduleSegmentRowDeleting(Me, New clsDtScheduleSegmentRowChangeEventArgs(CType(e.Row,clsDrScheduleSegment), e.Action))
		End Sub
		
		''' <summary>
		''' Rows.Remove takes the row out of the collection entirely rather than marking it Deleted,
		''' so no pending delete remains for a later update.
		''' </summary>
		Public Sub RemoveScheduleSegmentRow(ByVal row As clsDrScheduleSegment)
			Me.Rows.Remove(row)
		End Sub
		
		Public Delegate Sub ScheduleSegmentRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtScheduleSegmentRowChangeEventArgs)
		
	End Class
	
	Friend Class clsDrScheduleSegment
		Inherits System.Data.DataRow
		
		''' <summary>
		''' Cached once in the constructor from the row's owning table, so every property accessor
		''' reads columns through this table's column fields.
		''' </summary>
		Private m_dtScheduleSegment As clsDtScheduleSegment
		
		Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
			MyBase.New(rb)
			Me.m_dtScheduleSegment = CType(Me.Table,clsDtScheduleSegment)
		End Sub
		
		''' <summary>
		''' Each typed getter unboxes the stored value with CType; a DBNull in the cell makes the
		''' cast throw InvalidCastException.
		''' </summary>
		Public Property ID As Integer
			Get
				Return CType(Me(Me.m_dtScheduleSegment.IDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtScheduleSegment.IDColumn) = value
			End Set
		End Property
		
		Public Property HQID As Integer
			Get
				Return CType(Me(Me.m_dtScheduleSegment.HQIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtScheduleSegment.HQIDColumn) = value
			End Set
		End Property
		
		Public Property ScheduleID As Integer
			Get
				Return CType(Me(Me.m_dtScheduleSegment.ScheduleIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtScheduleSegment.ScheduleIDColumn) = value
			End Set
		End Property
		
		Public Property StartDay As Integer
			Get
				Return CType(Me(Me.m_dtScheduleSegment.StartDayColumn),Integer)
			End Get
			Set
				Me(Me.m_dtScheduleSegment.StartDayColumn) = value
			End Set
		End Property
		
		Public Property EndDay As Integer
			Get
				Return CType(Me(Me.m_dtScheduleSegment.EndDayColumn),Integer)
			End Get
			Set
				Me(Me.m_dtScheduleSegment.EndDayColumn) = value
			End Set
		End Property
		
		Public Property StartTime As Date
			Get
				Return CType(Me(Me.m_dtScheduleSegment.StartTimeColumn),Date)
			End Get
			Set
				Me(Me.m_dtScheduleSegment.StartTimeColumn) = value
			End Set
		End Property
		
		Public Property EndTime As Date
			Get
				Return CType(Me(Me.m_dtScheduleSegment.EndTimeColumn),Date)
			End Get
			Set
				Me(Me.m_dtScheduleSegment.EndTimeColumn) = value
			End Set
		End Property
		
		''' <summary>
		''' This is the only nullable column; reading it while it holds DBNull turns the
		''' InvalidCastException into a StrongTypingException. Call IsDBTimeStampNull first to avoid
		''' that.
		''' </summary>
		Public Property DBTimeStamp As Byte()
			Get
				Try 
					Return CType(Me(Me.m_dtScheduleSegment.DBTimeStampColumn),Byte())
				Catch e As System.InvalidCastException
					Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtScheduleSegment.DBTimeStampColumn) = value
			End Set
		End Property
		
		Public Function IsDBTimeStampNull() As Boolean
			Return Me.IsNull(Me.m_dtScheduleSegment.DBTimeStampColumn)
		End Function
		
		''' <summary>
		''' Stores DBNull, which this column permits because its AllowDBNull is true.
		''' </summary>
		Public Sub SetDBTimeStampNull()
			Me(Me.m_dtScheduleSegment.DBTimeStampColumn) = System.Convert.DBNull
		End Sub
	End Class
	
	''' <summary>
	''' Carries the affected row and the DataRowAction, fixed at construction and exposed read-only,
	''' to handlers of the four typed table events.
	''' </summary>
	Friend Class clsDtScheduleSegmentRowChangeEventArgs
		Inherits System.EventArgs
		
		Private eventRow As clsDrScheduleSegment
		
		Private eventAction As System.Data.DataRowAction
		
		Public Sub New(ByVal row As clsDrScheduleSegment, ByVal action As System.Data.DataRowAction)
			MyBase.New
			Me.eventRow = row
			Me.eventAction = action
		End Sub
		
		Public ReadOnly Property Row As clsDrScheduleSegment
			Get
				Return Me.eventRow
			End Get
		End Property
		
		Public ReadOnly Property Action As System.Data.DataRowAction
			Get
				Return Me.eventAction
			End Get
		End Property
	End Class
End Class

''' <summary>
''' Wraps the single ScheduleSegment typed table in a DataSet and keeps the dtScheduleSegment field
''' in step with the Tables collection across construction, cloning, deserialization and schema
''' changes.
''' </summary>
Friend Class clsDsScheduleSegment
	Inherits System.Data.DataSet
	
	Private dtScheduleSegment As clsDbScheduleSegment.clsDtScheduleSegment
	
	''' <summary>
	''' Defaults to IncludeSchema, the mode that sends deserialization down the path that rebuilds
	''' the typed table from the embedded schema.
	''' </summary>
	Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
	
	<System.Diagnostics.DebuggerStepThrough()>  _
	Public Sub New()
		MyBase.New
		' The schema is built between BeginInit and EndInit. The collection handlers are attached
		' only afterwards, so adding the initial table does not trigger SchemaChanged.
		Me.BeginInit
		Me.InitClass
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
		Me.EndInit
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()>  _
	Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		' The false argument stops the base from building the schema itself, so the branches below
		' decide how the tables are restored.
		MyBase.New(info, context, false)
		' In a binary stream the base has already restored the tables. InitVars(False) only
		' re-fetches the table field and does not rebind the table's column fields.
		If (Me.IsBinarySerialized(info, context) = true) Then
			Me.InitVars(false)
			Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
			AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
			AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
			Return
		End If
		Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
		' With an included schema, the schema is first read into a plain DataSet. Its
		' ScheduleSegment table is wrapped in the typed table class and added before Merge, so
		' Merge fills that typed table by name instead of adding an untyped copy.
		If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
			Dim ds As System.Data.DataSet = New System.Data.DataSet()
			ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
			If (Not (ds.Tables("ScheduleSegment")) Is Nothing) Then
				MyBase.Tables.Add(New clsDbScheduleSegment.clsDtScheduleSegment(ds.Tables("ScheduleSegment")))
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
			' With an excluded schema, the schema text is read straight into this instance.
			Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
		End If
		' Loads the row data only after the schema branch has set up the tables.
		Me.GetSerializationData(info, context)
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
	End Sub
	
	<System.ComponentModel.Browsable(false),  _
	 System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
	Public ReadOnly Property ScheduleSegment As clsDbScheduleSegment.clsDtScheduleSegment
		Get
			Return Me.dtScheduleSegment
		End Get
	End Property
	
	<System.ComponentModel.BrowsableAttribute(true),  _
	 System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
	Public Overrides Property SchemaSerializationMode As System.Data.SchemaSerializationMode
		Get
			Return Me._schemaSerializationMode
		End Get
		Set
			Me._schemaSerializationMode = value
		End Set
	End Property
	
	''' <summary>
	''' Shadowed only to attach the Hidden designer attribute; both properties return the base
	''' collections unchanged.
	''' </summary>
	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
	Public Shadows ReadOnly Property Tables As System.Data.DataTableCollection
		Get
			Return MyBase.Tables
		End Get
	End Property
	
	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
	Public Shadows ReadOnly Property Relations As System.Data.DataRelationCollection
		Get
			Return MyBase.Relations
		End Get
	End Property
	
	<System.Diagnostics.DebuggerStepThrough()>  _
	Protected Overrides Sub InitializeDerivedDataSet()
		Me.BeginInit
		Me.InitClass
		Me.EndInit
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()>  _
	Public Overrides Function Clone() As System.Data.DataSet
		Dim cln As clsDsScheduleSegment = CType(MyBase.Clone,clsDsScheduleSegment)
		cln.InitVars
		cln.SchemaSerializationMode = Me.SchemaSerializationMode
		Return cln
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()>  _
	Protected Overrides Function ShouldSerializeTables() As Boolean
		Return false
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()>  _
	Protected Overrides Function ShouldSerializeRelations() As Boolean
		Return false
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()>  _
	Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
		If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
			Me.Reset
			Dim ds As System.Data.DataSet = New System.Data.DataSet()
			ds.ReadXml(reader)
			If (Not (ds.Tables("ScheduleSegment")) Is Nothing) Then
				MyBase.Tables.Add(New clsDbScheduleSegment.clsDtScheduleSegment(ds.Tables("ScheduleSegment")))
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
	
	<System.Diagnostics.DebuggerStepThrough()>  _
	Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
		' The schema is written into memory and parsed back as an XmlSchema object. The position
		' is rewound to 0 because otherwise the reader would start at the end of the stream and
		' find nothing.
		Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
		Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
		stream.Position = 0
		Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()>  _
	Friend Overloads Sub InitVars()
		Me.InitVars(true)
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()>  _
	Friend Overloads Sub InitVars(ByVal initTable As Boolean)
		Me.dtScheduleSegment = CType(MyBase.Tables("ScheduleSegment"),clsDbScheduleSegment.clsDtScheduleSegment)
		If (initTable = true) Then
			If (Not (Me.dtScheduleSegment) Is Nothing) Then
				Me.dtScheduleSegment.InitVars
			End If
		End If
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()>  _
	Private Sub InitClass()
		' Sets the dataset name, namespace and constraint enforcement, then creates and registers
		' the one typed table that the ScheduleSegment property returns.
		Me.DataSetName = "ScheduleSegment"
		Me.Prefix = ""
		Me.Namespace = "http://tempuri.org/ScheduleSegment.xsd"
		Me.EnforceConstraints = true
		Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
		Me.dtScheduleSegment = New clsDbScheduleSegment.clsDtScheduleSegment()
		MyBase.Tables.Add(Me.dtScheduleSegment)
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()>  _
	Private Function ShouldSerializeScheduleSegment() As Boolean
		Return false
	End Function
	
	<System.Diagnostics.DebuggerStepThrough()>  _
	Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
		If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
			Me.InitVars
		End If
	End Sub
	
	<System.Diagnostics.DebuggerStepThrough()>  _
	Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
		Dim ds As clsDsScheduleSegment = New clsDsScheduleSegment()
		Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
		Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
		Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
		any.Namespace = ds.Namespace
		sequence.Items.Add(any)
		type.Particle = sequence
		Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
		If xs.Contains(dsSchema.TargetNamespace) Then
			Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
			Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
			Try 
				Dim schema As System.Xml.Schema.XmlSchema = Nothing
				' Serializes this schema once, then serializes each candidate with the same target
				' namespace into s2 for a byte-by-byte comparison. For example, if both are 100
				' bytes long and equal, the loop stops at position 100 and the type is returned
				' without adding anything. If they differ at byte 40, s1 stops at position 41, and
				' the next candidate is tried.
				dsSchema.Write(s1)
				Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
				Do While schemas.MoveNext
					schema = CType(schemas.Current,System.Xml.Schema.XmlSchema)
					' Truncating s2 before each write keeps leftover bytes from an earlier, longer
					' candidate out of the comparison.
					s2.SetLength(0)
					schema.Write(s2)
					If (s1.Length = s2.Length) Then
						s1.Position = 0
						s2.Position = 0
						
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
		' Reached when no target namespace match exists or when every candidate differed, so the
		' schema is registered in the set.
		xs.Add(dsSchema)
		Return type
	End Function
	
	Public Delegate Sub ScheduleSegmentRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbScheduleSegment.clsDtScheduleSegmentRowChangeEventArgs)
	
End Class
