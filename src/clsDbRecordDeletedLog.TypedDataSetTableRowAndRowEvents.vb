' Holds rows with a table name, an ID field name, a record ID, a deletion date, a store ID, an
' optional binary timestamp and an ID, all in a strongly typed in-memory table hosted by a typed
' DataSet. The DataSet constructor runs InitClass, which creates the table, whose own InitClass
' defines the seven columns. Rows come from NewRow through NewRowFromBuilder, so each row is the
' typed row class, and that row caches its table to reach the column objects. Each base row event
' is forwarded as a typed event. On deserialization or XML reading, the DataSet rebuilds the typed
' table from a plain DataSet, then calls InitVars to re-point its cached table field.
' SchemaChanged repeats that re-binding whenever a table or relation is removed.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema

Partial Friend NotInheritable Class clsDbRecordDeletedLog

	Partial Friend Class clsDtRecordDeletedLog
		Inherits TypedTableBase(Of clsDrRecordDeletedLog)

		''' <summary>
		''' Set once by InitClass and added to Columns in declaration order, so these fields also
		''' fix each column's ordinal.
		''' </summary>
		Private m_dcTableName As DataColumn

		Private m_dcIDFieldName As DataColumn

		Private m_dcRecordID As DataColumn

		Private m_dcWhenDeleted As DataColumn

		Private m_dcStoreID As DataColumn

		Private m_dcDBTimeStamp As DataColumn

		Private m_dcID As DataColumn

		''' <summary>
		''' Every column except DBTimeStamp rejects DBNull, and a new column defaults to DBNull, so
		''' a row must have all six of those values set before Rows.Add accepts it.
		''' MappingType.Element writes each value as a child element in XML.
		''' </summary>
		Private Sub InitClass()

			'	m_dcTableName
			Me.m_dcTableName = New DataColumn("TableName", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcTableName.AllowDBNull = False
			Me.Columns.Add(Me.m_dcTableName)
			'	m_dcIDFieldName
			Me.m_dcIDFieldName = New DataColumn("IDFieldName", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcIDFieldName.AllowDBNull = False
			Me.Columns.Add(Me.m_dcIDFieldName)
			'	m_dcRecordID
			Me.m_dcRecordID = New DataColumn("RecordID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcRecordID.AllowDBNull = False
			Me.Columns.Add(Me.m_dcRecordID)
			'	m_dcWhenDeleted
			Me.m_dcWhenDeleted = New DataColumn("WhenDeleted", GetType(Date), Nothing, System.Data.MappingType.Element)
			Me.m_dcWhenDeleted.AllowDBNull = False
			Me.Columns.Add(Me.m_dcWhenDeleted)
			'	m_dcStoreID
			Me.m_dcStoreID = New DataColumn("StoreID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcStoreID.AllowDBNull = False
			Me.Columns.Add(Me.m_dcStoreID)
			'	m_dcDBTimeStamp
			Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
			' DBTimeStamp is the only nullable column, which is why the row class offers
			' IsDBTimeStampNull and SetDBTimeStampNull only for it.
			Me.m_dcDBTimeStamp.AllowDBNull = True
			Me.Columns.Add(Me.m_dcDBTimeStamp)
			'	m_dcID
			Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcID.AllowDBNull = False
			Me.Columns.Add(Me.m_dcID)
		End Sub

		''' <summary>
		''' NewRow routes through NewRowFromBuilder below, so this cast cannot fail; the returned
		''' row stays detached until it is added to Rows.
		''' </summary>
		Public Function NewRecordDeletedLogRow() As clsDrRecordDeletedLog
			Return CType(Me.NewRow, clsDrRecordDeletedLog)
		End Function

		Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
			Return New clsDrRecordDeletedLog(builder)
		End Function

		''' <summary>
		''' Tells the base table which row class to use, so the arrays and rows it builds are of the
		''' typed class.
		''' </summary>
		Protected Overrides Function GetRowType() As System.Type
			Return GetType(clsDrRecordDeletedLog)
		End Function


		''' <summary>
		''' The base handler runs first, so plain DataTable.RowChanged subscribers see the change
		''' before the typed event fires.
		''' </summary>
		Protected Overrides Sub OnRowChanged(e As DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			RaiseEvent RecordDeletedLogRowChanged(Me, New clsDtRecordDeletedLogRowChangeEventArgs(CType(e.Row, clsDrRecordDeletedLog), e.Action))
		End Sub

		''' <summary>
		''' Changing fires before the change is committed; an exception thrown by a handler here
		''' aborts the change.
		''' </summary>
		Protected Overrides Sub OnRowChanging(e As DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			RaiseEvent RecordDeletedLogRowChanging(Me, New clsDtRecordDeletedLogRowChangeEventArgs(CType(e.Row, clsDrRecordDeletedLog), e.Action))
		End Sub

		Protected Overrides Sub OnRowDeleted(e As DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			RaiseEvent RecordDeletedLogRowDeleted(Me, New clsDtRecordDeletedLogRowChangeEventArgs(CType(e.Row, clsDrRecordDeletedLog), e.Action))
		End Sub

		Protected Overrides Sub OnRowDeleting(e As DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			RaiseEvent RecordDeletedLogRowDeleting(Me, New clsDtRecordDeletedLogRowChangeEventArgs(CType(e.Row, clsDrRecordDeletedLog), e.Action))
		End Sub

		''' <summary>
		''' Rows.Remove takes the row out of the collection outright rather than leaving it in the
		''' Deleted state, so no pending deletion remains for an adapter to send.
		''' </summary>
		Public Sub RemoveRecordDeletedLogRow(row As clsDrRecordDeletedLog)
			Me.Rows.Remove(row)
		End Sub

		Public Delegate Sub RecordDeletedLogRowChangeEventHandler(sender As Object, e As clsDtRecordDeletedLogRowChangeEventArgs)

		Public Event RecordDeletedLogRowChanging As RecordDeletedLogRowChangeEventHandler

		Public Event RecordDeletedLogRowChanged As RecordDeletedLogRowChangeEventHandler

		Public Event RecordDeletedLogRowDeleting As RecordDeletedLogRowChangeEventHandler

		Public Event RecordDeletedLogRowDeleted As RecordDeletedLogRowChangeEventHandler

	End Class

	Friend Class clsDrRecordDeletedLog
		Inherits DataRow

		Private m_dtRecordDeletedLog As clsDtRecordDeletedLog


		''' <summary>
		''' The table reference is cached once here so every property accessor can reach the column
		''' objects without casting Me.Table each time.
		''' </summary>
		Friend Sub New(rb As DataRowBuilder)
			MyBase.New(rb)
			Me.m_dtRecordDeletedLog = CType(Me.Table, clsDtRecordDeletedLog)
		End Sub


		Public Property TableName() As String
			Get
				Return CType(Me(Me.m_dtRecordDeletedLog.TableNameColumn), String)
			End Get
			Set(value As String)
				Me(Me.m_dtRecordDeletedLog.TableNameColumn) = value
			End Set
		End Property

		Public Property IDFieldName() As String
			Get
				Return CType(Me(Me.m_dtRecordDeletedLog.IDFieldNameColumn), String)
			End Get
			Set(value As String)
				Me(Me.m_dtRecordDeletedLog.IDFieldNameColumn) = value
			End Set
		End Property

		Public Property RecordID() As Integer
			Get
				Return CType(Me(Me.m_dtRecordDeletedLog.RecordIDColumn), Integer)
			End Get
			Set(value As Integer)
				Me(Me.m_dtRecordDeletedLog.RecordIDColumn) = value
			End Set
		End Property

		Public Property WhenDeleted() As Date
			Get
				Return CType(Me(Me.m_dtRecordDeletedLog.WhenDeletedColumn), Date)
			End Get
			Set(value As Date)
				Me(Me.m_dtRecordDeletedLog.WhenDeletedColumn) = value
			End Set
		End Property

		Public Property StoreID() As Integer
			Get
				Return CType(Me(Me.m_dtRecordDeletedLog.StoreIDColumn), Integer)
			End Get
			Set(value As Integer)
				Me(Me.m_dtRecordDeletedLog.StoreIDColumn) = value
			End Set
		End Property

		''' <summary>
		''' A DBNull value makes the cast throw InvalidCastException, which is rethrown as
		''' StrongTypingException; callers should test IsDBTimeStampNull first.
		''' </summary>
		Public Property DBTimeStamp() As Byte()
			Get
				Try
					Return CType(Me(Me.m_dtRecordDeletedLog.DBTimeStampColumn), Byte())
				Catch e As InvalidCastException
					Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set(value As Byte())
				Me(Me.m_dtRecordDeletedLog.DBTimeStampColumn) = value
			End Set
		End Property

		Public Function IsDBTimeStampNull() As Boolean
			Return Me.IsNull(Me.m_dtRecordDeletedLog.DBTimeStampColumn)
		End Function

		''' <summary>
		''' Convert.DBNull is the marker the DataRow stores for an absent value, which
		''' IsDBTimeStampNull then reports as True.
		''' </summary>
		Public Sub SetDBTimeStampNull()
			Me(Me.m_dtRecordDeletedLog.DBTimeStampColumn) = Convert.DBNull
		End Sub

		Public Property ID() As Integer
			Get
				Return CType(Me(Me.m_dtRecordDeletedLog.IDColumn), Integer)
			End Get
			Set(value As Integer)
				Me(Me.m_dtRecordDeletedLog.IDColumn) = value
			End Set
		End Property


	End Class

	'''<summary>
	''' Row event argument class
	'''</summary>
	Friend Class clsDtRecordDeletedLogRowChangeEventArgs
		Inherits EventArgs

		Private eventRow As clsDrRecordDeletedLog

		Private eventAction As DataRowAction

		''' <summary>
		''' Captures the typed row and the action from the base event so handlers do not need to
		''' cast e.Row themselves.
		''' </summary>
		Public Sub New(row As clsDrRecordDeletedLog, action As DataRowAction)
			MyBase.New()
			Me.eventRow = row
			Me.eventAction = action
		End Sub

		Public ReadOnly Property Row() As clsDrRecordDeletedLog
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

Friend Class clsDsRecordDeletedLog
	Inherits DataSet

	Private dtRecordDeletedLog As clsDbRecordDeletedLog.clsDtRecordDeletedLog

	''' <summary>
	''' Defaults to IncludeSchema, and InitClass sets the same value again.
	''' </summary>
	Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

	''' <summary>
	''' BeginInit and EndInit bracket schema construction. The handlers are attached after InitClass
	''' so that any later removal of a table or relation re-binds the cached table field.
	''' </summary>
	<DebuggerStepThrough()> _
	Public Sub New()
		MyBase.New()
		Me.BeginInit()
		Me.InitClass()
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
		Me.EndInit()
	End Sub
	<DebuggerStepThrough()> _
	Protected Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)

		' False tells the base not to build a schema itself, because the code below restores it
		' from the serialized data.
		MyBase.New(info, context, False)
		' In binary form the base has already restored the tables, so InitVars(False) only
		' re-binds the field and skips the table's own InitVars.
		If (Me.IsBinarySerialized(info, context) = True) Then
			Me.InitVars(False)
			Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
			AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
			AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
			Return
		End If
		Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
		If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
			Dim ds As DataSet = New DataSet()
			ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
			' If the schema has no table with this name, the field stays Nothing after InitVars,
			' and RecordDeletedLog returns Nothing.
			If (Not (ds.Tables("RecordDeletedLog")) Is Nothing) Then
				MyBase.Tables.Add(New clsDbRecordDeletedLog.clsDtRecordDeletedLog(ds.Tables("RecordDeletedLog")))
			End If
			Me.DataSetName = ds.DataSetName
			Me.Prefix = ds.Prefix
			Me.Namespace = ds.Namespace
			Me.Locale = ds.Locale
			Me.CaseSensitive = ds.CaseSensitive
			Me.EnforceConstraints = ds.EnforceConstraints
			' Merge with MissingSchemaAction.Add also brings in any other tables or relations
			' present in the serialized schema.
			Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
			Me.InitVars()
		Else
			Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
		End If
		' Row data is loaded only after the schema exists, so its columns can be matched.
		Me.GetSerializationData(info, context)
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
	End Sub

	<Browsable(False)> _
	<DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
	Public ReadOnly Property RecordDeletedLog() As clsDbRecordDeletedLog.clsDtRecordDeletedLog
		Get
			Return Me.dtRecordDeletedLog
		End Get
	End Property

	<DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Visible)> _
	<Browsable(True)> _
	Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
		Get
			Return Me._schemaSerializationMode
		End Get
		Set(value As SchemaSerializationMode)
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

	''' <summary>
	''' Called by the base DataSet when it needs the typed schema built; it follows the public
	''' constructor's steps but attaches no handlers.
	''' </summary>
	<DebuggerStepThrough()> _
	Protected Overrides Sub InitializeDerivedDataSet()
		Me.BeginInit()
		Me.InitClass()
		Me.EndInit()
	End Sub

	<DebuggerStepThrough()> _
	Public Overrides Function Clone() As DataSet
		' The base clone copies the schema but not this class's cached field, so InitVars must
		' re-point it at the cloned table.
		Dim cln As clsDsRecordDeletedLog = CType(MyBase.Clone(), clsDsRecordDeletedLog)
		cln.InitVars()
		cln.SchemaSerializationMode = Me.SchemaSerializationMode
		Return cln
	End Function

	''' <summary>
	''' Both return False because InitClass recreates the table and relations, so the designer must
	''' not serialize them again.
	''' </summary>
	<DebuggerStepThrough()> _
	Protected Overrides Function ShouldSerializeTables() As Boolean
		Return False
	End Function

	<DebuggerStepThrough()> _
	Protected Overrides Function ShouldSerializeRelations() As Boolean
		Return False
	End Function

	<DebuggerStepThrough()> _
	Protected Overrides Sub ReadXmlSerializable(reader As XmlReader)
		' Reset removes existing tables first, so adding the rebuilt table cannot clash by name.
		' Each removal fires SchemaChanged, which briefly sets the field to Nothing until InitVars
		' below runs.
		If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
			Me.Reset()
			Dim ds As DataSet = New DataSet()
			ds.ReadXml(reader)
			If (Not (ds.Tables("RecordDeletedLog")) Is Nothing) Then
				MyBase.Tables.Add(New clsDbRecordDeletedLog.clsDtRecordDeletedLog(ds.Tables("RecordDeletedLog")))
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

	<DebuggerStepThrough()> _
	Protected Overrides Function GetSchemaSerializable() As XmlSchema
		' The schema is written into memory and the stream rewound, since a reader would otherwise
		' start at the end and read nothing.
		Dim stream As MemoryStream = New MemoryStream()
		Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
		stream.Position = 0
		Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
	End Function

	<DebuggerStepThrough()> _
	Friend Sub InitVars()
		Me.InitVars(True)
	End Sub
	<DebuggerStepThrough()> _
	Friend Sub InitVars(initTable As Boolean)

		' The table is looked up by name. The cast throws if a table with that name exists but is
		' not the typed class.
		Me.dtRecordDeletedLog = CType(MyBase.Tables("RecordDeletedLog"), clsDbRecordDeletedLog.clsDtRecordDeletedLog)
		If (initTable = True) Then
			If (Not (Me.dtRecordDeletedLog) Is Nothing) Then
				Me.dtRecordDeletedLog.InitVars()
			End If
		End If
	End Sub

	<DebuggerStepThrough()> _
	Private Sub InitClass()
		Me.DataSetName = "RecordDeletedLog"
		Me.Prefix = ""
		Me.Namespace = "http://tempuri.org/RecordDeletedLog.xsd"
		Me.EnforceConstraints = True
		Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
		Me.dtRecordDeletedLog = New clsDbRecordDeletedLog.clsDtRecordDeletedLog()
		MyBase.Tables.Add(Me.dtRecordDeletedLog)
	End Sub

	<DebuggerStepThrough()> _
	Private Function ShouldSerializeRecordDeletedLog() As Boolean
		Return False
	End Function

	<DebuggerStepThrough()> _
	Private Sub SchemaChanged(sender As Object, e As System.ComponentModel.CollectionChangeEventArgs)
		' Only removals need re-binding; an added table is picked up by the InitVars calls in the
		' constructors and readers.
		If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
			Me.InitVars()
		End If
	End Sub

	<DebuggerStepThrough()> _
	Public Shared Function GetTypedDataSetSchema(xs As XmlSchemaSet) As XmlSchemaComplexType
		Dim ds As clsDsRecordDeletedLog = New clsDsRecordDeletedLog()
		Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
		Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
		Dim any As XmlSchemaAny = New XmlSchemaAny()
		any.Namespace = ds.Namespace
		sequence.Items.Add(CType(any, XmlSchemaObject))
		type.Particle = CType(sequence, XmlSchemaParticle)
		Dim dsSchema As XmlSchema = ds.GetSchemaSerializable
		If (xs.Contains(dsSchema.TargetNamespace) = True) Then
			Dim s1 As MemoryStream = New MemoryStream()
			Dim s2 As MemoryStream = New MemoryStream()
			Try
				Dim schema As XmlSchema = Nothing
				dsSchema.Write(s1)
				Dim schemas As IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
				Do While schemas.MoveNext
					schema = CType(schemas.Current, XmlSchema)
					s2.SetLength(0)
					schema.Write(s2)
					' Equal lengths are a cheap filter; the byte loop then stops at the first
					' mismatch. For example, with two 500-byte schemas differing at byte index
					' 120, s1.Position ends at 121, not 500, so the search moves to the next
					' schema.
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
				' The Finally block also runs on the early Return above, so both streams are
				' closed on every path.
				If (Not (s1) Is Nothing) Then
					s1.Close()
				End If
				If (Not (s2) Is Nothing) Then
					s2.Close()
				End If
			End Try
		End If
		' Reached when the namespace is absent from xs or none of its schemas matched byte for
		' byte.
		xs.Add(dsSchema)
		Return type
	End Function

	Public Delegate Sub RecordDeletedLogRowChangeEventHandler(sender As Object, e As clsDbRecordDeletedLog.clsDtRecordDeletedLogRowChangeEventArgs)

End Class
