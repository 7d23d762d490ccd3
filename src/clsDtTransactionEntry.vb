Partial Friend NotInheritable Class clsDbTransactionEntry

	Partial Friend Class clsDtTransactionEntry

		Public Sub New()
			MyBase.New()
			Me.TableName = "TransactionEntry"
			Me.BeginInit()
			Me.InitClass()
			Me.EndInit()
		End Sub

		''' <summary>
		''' Takes only the table-level settings of a table read back from a schema; its columns and
		''' rows come later from Merge, and InitVars binds the column fields then. The source table
		''' must belong to a DataSet.
		''' </summary>
		Friend Sub New(ByVal table As DataTable)
			MyBase.New()
			Me.TableName = table.TableName
			If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
				Me.CaseSensitive = table.CaseSensitive
			End If
			If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
				Me.Locale = table.Locale
			End If
			If (table.Namespace <> table.DataSet.Namespace) Then
				Me.Namespace = table.Namespace
			End If
			Me.Prefix = table.Prefix
			Me.MinimumCapacity = table.MinimumCapacity
		End Sub

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
			Me.InitVars()
		End Sub

		Public ReadOnly Property CommissionColumn() As DataColumn
			Get
				Return Me.m_dcCommission
			End Get
		End Property

		Public ReadOnly Property CostColumn() As DataColumn
			Get
				Return Me.m_dcCost
			End Get
		End Property

		Public ReadOnly Property FullPriceColumn() As DataColumn
			Get
				Return Me.m_dcFullPrice
			End Get
		End Property

		Public ReadOnly Property StoreIDColumn() As DataColumn
			Get
				Return Me.m_dcStoreID
			End Get
		End Property

		Public ReadOnly Property IDColumn() As DataColumn
			Get
				Return Me.m_dcID
			End Get
		End Property

		Public ReadOnly Property TransactionNumberColumn() As DataColumn
			Get
				Return Me.m_dcTransactionNumber
			End Get
		End Property

		Public ReadOnly Property ItemIDColumn() As DataColumn
			Get
				Return Me.m_dcItemID
			End Get
		End Property

		Public ReadOnly Property PriceColumn() As DataColumn
			Get
				Return Me.m_dcPrice
			End Get
		End Property

		Public ReadOnly Property PriceSourceColumn() As DataColumn
			Get
				Return Me.m_dcPriceSource
			End Get
		End Property

		Public ReadOnly Property QuantityColumn() As DataColumn
			Get
				Return Me.m_dcQuantity
			End Get
		End Property

		Public ReadOnly Property SalesRepIDColumn() As DataColumn
			Get
				Return Me.m_dcSalesRepID
			End Get
		End Property

		Public ReadOnly Property TaxableColumn() As DataColumn
			Get
				Return Me.m_dcTaxable
			End Get
		End Property

	End Class

End Class

''' <summary>
''' Holds the single TransactionEntry table; the typed field is bound again whenever the table
''' collection changes.
''' </summary>
Friend Class clsDsTransactionEntry
	Inherits DataSet

	Private dtTransactionEntry As clsDbTransactionEntry.clsDtTransactionEntry

	''' <summary>
	''' Schema travels with the data unless a caller changes this.
	''' </summary>
	Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

	<System.Diagnostics.DebuggerStepThrough()> _
	Public Sub New()
		MyBase.New()
		Me.BeginInit()
		Me.InitClass()
		' Removing the TransactionEntry table makes the TransactionEntry property return Nothing rather than the
		' detached table.
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
		AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
		Me.EndInit()
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		' False stops the base class from building the schema, since this constructor builds it
		' below.
		MyBase.New(info, context, False)
		' Binary data already restored the tables, so only the field is rebound; False skips the
		' table's own InitVars, which its serialization constructor already ran.
		If (Me.IsBinarySerialized(info, context) = True) Then
			Me.InitVars(False)
			Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
			AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
			AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
			Return
		End If
		Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
		If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
			Dim ds As DataSet = New DataSet()
			ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
			If (Not (ds.Tables("TransactionEntry")) Is Nothing) Then
				' The typed table arrives with no columns or rows; the Merge below adds both, so
				' it must come after this Add.
				Me.Tables.Add(New clsDbTransactionEntry.clsDtTransactionEntry(ds.Tables("TransactionEntry")))
			End If
			Me.DataSetName = ds.DataSetName
			Me.Prefix = ds.Prefix
			Me.Namespace = ds.Namespace
			Me.Locale = ds.Locale
			Me.CaseSensitive = ds.CaseSensitive
			Me.EnforceConstraints = ds.EnforceConstraints
			Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
			' Must run after the Merge, or the column fields stay Nothing and every typed row
			' accessor fails.
			Me.InitVars()
		Else
			Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
		End If
		' Rows are read only after the schema above is in place, so they land in the typed table.
		Me.GetSerializationData(info, context)
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
		AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
	End Sub

	<System.ComponentModel.Browsable(False), _
	 System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
	Public ReadOnly Property TransactionEntry() As clsDbTransactionEntry.clsDtTransactionEntry
		Get
			Return Me.dtTransactionEntry
		End Get
	End Property

	<System.ComponentModel.BrowsableAttribute(True), _
	 System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
	Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
		Get
			Return Me._schemaSerializationMode
		End Get
		Set(value As System.Data.SchemaSerializationMode)
			Me._schemaSerializationMode = value
		End Set
	End Property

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
		Dim cln As clsDsTransactionEntry = CType(MyBase.Clone(), clsDsTransactionEntry)
		' Rebinds the typed fields to the copy's own tables.
		cln.InitVars()
		' Copied explicitly so the clone serialises with the same schema mode.
		cln.SchemaSerializationMode = Me.SchemaSerializationMode
		Return cln
	End Function

	''' <summary>
	''' The tables are built in code, so designer serialisation must not persist them.
	''' </summary>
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
		' Reset empties the DataSet first so that the TransactionEntry table added below does not clash
		' with the one built by the constructor.
		If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
			Me.Reset()
			Dim ds As DataSet = New DataSet()
			ds.ReadXml(reader)
			If (Not (ds.Tables("TransactionEntry")) Is Nothing) Then
				Me.Tables.Add(New clsDbTransactionEntry.clsDtTransactionEntry(ds.Tables("TransactionEntry")))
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
			' Without an embedded schema the reader fills the existing typed table.
			Me.ReadXml(reader)
			Me.InitVars()
		End If
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
		Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
		Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
		' Rewind, or the schema reader starts at the end of what was just written and reads
		' nothing.
		stream.Position = 0
		Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
	End Function

	<System.Diagnostics.DebuggerStepThrough()> _
	Friend Overloads Sub InitVars()
		Me.InitVars(True)
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Friend Overloads Sub InitVars(ByVal initTable As Boolean)
		Me.dtTransactionEntry = CType(MyBase.Tables("TransactionEntry"), clsDbTransactionEntry.clsDtTransactionEntry)
		If (initTable = True) Then
			If (Not (Me.dtTransactionEntry) Is Nothing) Then
				Me.dtTransactionEntry.InitVars()
			End If
		End If
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitClass()
		Me.DataSetName = "TransactionEntry"
		Me.Prefix = ""
		Me.Namespace = "http://tempuri.org/TransactionEntry.xsd"
		Me.EnforceConstraints = True
		Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
		Me.dtTransactionEntry = New clsDbTransactionEntry.clsDtTransactionEntry()
		Me.Tables.Add(Me.dtTransactionEntry)
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Function ShouldSerializeTransactionEntry() As Boolean
		Return False
	End Function

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
		' Only removals matter; additions are bound by InitClass or InitVars.
		If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
			Me.InitVars()
		End If
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
		' A fresh instance supplies the default schema for comparison.
		Dim ds As clsDsTransactionEntry = New clsDsTransactionEntry()
		Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
		Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
		Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
		' The typed type accepts any element in this DataSet's namespace; the detail lives in the
		' schema added to xs.
		any.Namespace = ds.Namespace
		sequence.Items.Add(any)
		type.Particle = sequence
		Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
		If xs.Contains(dsSchema.TargetNamespace) Then
			Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
			Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
			Try
				Dim schema As System.Xml.Schema.XmlSchema = Nothing
				dsSchema.Write(s1)
				Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
				Do While schemas.MoveNext
					schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
					' Clears the previous candidate so each schema is written into an empty
					' stream.
					s2.SetLength(0)
					schema.Write(s2)
					' Only a schema of the same serialised length is compared byte by byte; any
					' other is skipped.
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
		' Reached when no schema already in the set ended the search, so this schema is added
		' under its namespace.
		xs.Add(dsSchema)
		Return type
	End Function

	Public Delegate Sub TransactionEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbTransactionEntry.clsDtTransactionEntryRowChangeEventArgs)

End Class
