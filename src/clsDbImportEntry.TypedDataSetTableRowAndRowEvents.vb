' Defines a strongly typed import-entry table, its row class and its row-change event arguments,
' plus a DataSet that hosts the table and rebuilds it after binary, XML-schema or plain XML
' deserialization. The table keeps one cached DataColumn field per column, filled either when it
' creates its columns or, through InitVars, by looking them up by name. The row class reads and
' writes cells only through the column properties of its owning table. Row events go through the
' base DataTable handlers first and are then raised again carrying the typed row. The DataSet
' finds its table by the name "ImportEntry" and binds its cached reference again whenever a table
' or relation is removed.
Partial Friend NotInheritable Class clsDbImportEntry

    Partial Friend Class clsDtImportEntry
        Inherits TypedTableBase(Of clsDrImportEntry)

        ''' <summary>
        ''' Cached column references, set by InitClass when the columns are created or by InitVars
        ''' when the columns already exist.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcImportID As DataColumn
        Private m_dcItemID As DataColumn
        Private m_dcPrevious As DataColumn
        Private m_dcNew As DataColumn
        Private m_dcField As DataColumn
        Private m_dcAdditionalInfo As DataColumn
        Private m_dcDBTimeStamp As DataColumn

        ''' <summary>
        ''' The base copy is cast back to this type, which works because CreateInstance supplies a
        ''' typed instance; InitVars then points the cached fields at the clone's own columns rather
        ''' than at this table's.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtImportEntry = CType(MyBase.Clone, clsDtImportEntry)
            cln.InitVars()
            Return cln
        End Function
        ''' <summary>
        ''' Lets base-class copying produce this typed table instead of a plain DataTable, which the
        ''' cast in Clone depends on.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtImportEntry
        End Function
        ''' <summary>
        ''' Binds by column name; a name missing from Columns leaves that field Nothing rather than
        ''' throwing.
        ''' </summary>
        Friend Sub InitVars()
            m_dcID = MyBase.Columns("ID")
            m_dcImportID = MyBase.Columns("ImportID")
            m_dcItemID = MyBase.Columns("ItemID")
            m_dcPrevious = MyBase.Columns("Previous")
            m_dcNew = MyBase.Columns("New")
            m_dcField = MyBase.Columns("Field")
            m_dcAdditionalInfo = MyBase.Columns("AdditionalInfo")
            m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
        End Sub
        ''' <summary>
        ''' Builds the schema from scratch. Every column except DBTimeStamp has AllowDBNull False
        ''' and no default value, so the table rejects an added row that leaves any of them unset.
        ''' </summary>
        Private Sub InitClass()
            ' No AutoIncrement or unique constraint is set here, so ID values must come from the
            ' caller or from loaded data.
            m_dcID = New DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            m_dcID.AllowDBNull = False
            MyBase.Columns.Add(m_dcID)
            m_dcImportID = New DataColumn("ImportID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            m_dcImportID.AllowDBNull = False
            MyBase.Columns.Add(m_dcImportID)
            m_dcItemID = New DataColumn("ItemID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            m_dcItemID.AllowDBNull = False
            MyBase.Columns.Add(m_dcItemID)
            m_dcPrevious = New DataColumn("Previous", GetType(Double), Nothing, System.Data.MappingType.Element)
            m_dcPrevious.AllowDBNull = False
            MyBase.Columns.Add(m_dcPrevious)
            m_dcNew = New DataColumn("New", GetType(Double), Nothing, System.Data.MappingType.Element)
            m_dcNew.AllowDBNull = False
            MyBase.Columns.Add(m_dcNew)
            ' Empty strings are still accepted, since AllowDBNull only rejects DBNull.
            m_dcField = New DataColumn("Field", GetType(String), Nothing, System.Data.MappingType.Element)
            m_dcField.AllowDBNull = False
            MyBase.Columns.Add(m_dcField)
            m_dcAdditionalInfo = New DataColumn("AdditionalInfo", GetType(String), Nothing, System.Data.MappingType.Element)
            m_dcAdditionalInfo.AllowDBNull = False
            MyBase.Columns.Add(m_dcAdditionalInfo)
            ' The only nullable column; the row exposes IsDBTimeStampNull and SetDBTimeStampNull
            ' for it.
            m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
            m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(m_dcDBTimeStamp)
        End Sub
        ''' <summary>
        ''' The base NewRow builds the row through NewRowFromBuilder, so the cast to the typed row
        ''' holds. The row stays detached until it is added to Rows.
        ''' </summary>
        Public Function NewImportEntryRow() As clsDrImportEntry
            Return CType(Me.NewRow, clsDrImportEntry)
        End Function
        ''' <summary>
        ''' Used by the base table whenever it creates a row, so rows in this table are
        ''' clsDrImportEntry instances; the casts in the event overrides rely on this.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrImportEntry(builder)
        End Function
        ''' <summary>
        ''' Reports the same row class that NewRowFromBuilder creates.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrImportEntry)
        End Function
        ''' <summary>
        ''' The base notification runs first, so plain RowChanged subscribers see the change before
        ''' the typed event. The typed event and its argument object are only built when the event's
        ''' backing field shows a subscriber.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ImportEntryRowChangedEvent) Is Nothing) Then
                RaiseEvent ImportEntryRowChanged(Me, New clsDtImportEntryRowChangeEventArgs((CType(e.Row, clsDrImportEntry)), e.Action))
            End If
        End Sub
        ''' <summary>
        ''' Same order as OnRowChanged: base event first, then the typed event only if a handler is
        ''' attached.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ImportEntryRowChangingEvent) Is Nothing) Then
                RaiseEvent ImportEntryRowChanging(Me, New clsDtImportEntryRowChangeEventArgs((CType(e.Row, clsDrImportEntry)), e.Action))
            End If
        End Sub
        ''' <summary>
        ''' The row passed here may already be in the Deleted state, where reading its current
        ''' values through the typed properties throws.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ImportEntryRowDeletedEvent) Is Nothing) Then
                RaiseEvent ImportEntryRowDeleted(Me, New clsDtImportEntryRowChangeEventArgs((CType(e.Row, clsDrImportEntry)), e.Action))
            End If
        End Sub
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ImportEntryRowDeletingEvent) Is Nothing) Then
                RaiseEvent ImportEntryRowDeleting(Me, New clsDtImportEntryRowChangeEventArgs((CType(e.Row, clsDrImportEntry)), e.Action))
            End If
        End Sub
        ''' <summary>
        ''' Rows.Remove discards the row instead of marking it Deleted, so no pending delete is kept
        ''' for a later update; Delete on the row keeps the change tracked.
        ''' </summary>
        Public Sub RemoveImportEntryRow(ByVal row As clsDrImportEntry)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Signature of the typed row events raised by the overrides above.
        ''' </summary>
        Public Delegate Sub ImportEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtImportEntryRowChangeEventArgs)
    End Class

    ''' <summary>
    ''' Typed row class. Each property casts the raw cell, so reading a cell that holds DBNull
    ''' throws.
    ''' </summary>
    Friend Class clsDrImportEntry
        Inherits DataRow

        ''' <summary>
        ''' Owning table, captured once at construction; every accessor resolves its column through
        ''' it.
        ''' </summary>
        Private m_dtImportEntry As clsDtImportEntry

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The base constructor sets Table from the builder, so this cast holds for rows
            ' created by clsDtImportEntry.NewRowFromBuilder.
            Me.m_dtImportEntry = CType(Me.Table, clsDtImportEntry)
        End Sub

        Public Property ID() As Integer
            Get
                ' A fresh row from NewImportEntryRow holds DBNull here until a value is set. This
                ' CType then throws InvalidCastException, not the StrongTypingException that
                ' DBTimeStamp uses.
                Return CType(Me(Me.m_dtImportEntry.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                ' On a row that is attached and not in an edit, assigning a cell raises
                ' RowChanging and RowChanged, and through the overrides also the typed events.
                Me(Me.m_dtImportEntry.IDColumn) = value
            End Set
        End Property
        Public Property ImportID() As Integer
            Get
                Return CType(Me(Me.m_dtImportEntry.ImportIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtImportEntry.ImportIDColumn) = value
            End Set
        End Property
        Public Property ItemID() As Integer
            Get
                Return CType(Me(Me.m_dtImportEntry.ItemIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtImportEntry.ItemIDColumn) = value
            End Set
        End Property
        Public Property Previous() As Double
            Get
                Return CType(Me(Me.m_dtImportEntry.PreviousColumn), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtImportEntry.PreviousColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' The brackets let the property use the reserved word New as its name.
        ''' </summary>
        Public Property [New]() As Double
            Get
                Return CType(Me(Me.m_dtImportEntry.NewColumn), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtImportEntry.NewColumn) = value
            End Set
        End Property
        Public Property Field() As String
            Get
                Return CType(Me(Me.m_dtImportEntry.FieldColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtImportEntry.FieldColumn) = value
            End Set
        End Property
        Public Property AdditionalInfo() As String
            Get
                Return CType(Me(Me.m_dtImportEntry.AdditionalInfoColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtImportEntry.AdditionalInfoColumn) = value
            End Set
        End Property
        Public Property DBTimeStamp() As Byte()
            Get
                ' A DBNull cell makes the Byte() cast fail with InvalidCastException. That
                ' exception is rethrown as StrongTypingException with the original as inner
                ' exception. Call IsDBTimeStampNull first to avoid it.
                Try
                    Return CType(Me(Me.m_dtImportEntry.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtImportEntry.DBTimeStampColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' Tests the cell directly, so unlike the getter it does not throw for DBNull.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtImportEntry.DBTimeStampColumn)
        End Function
        Public Sub SetDBTimeStampNull()
            ' Clearing is permitted only because this column has AllowDBNull True; the same
            ' assignment on another column would violate its rule.
            Me(Me.m_dtImportEntry.DBTimeStampColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Carries the typed row and the DataRowAction taken from the base notification; both are fixed
    ''' at construction.
    ''' </summary>
    Friend Class clsDtImportEntryRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrImportEntry
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrImportEntry, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrImportEntry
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
''' DataSet whose built-in table is the typed import-entry table. Its cached table reference must be
''' refreshed by InitVars whenever the Tables collection is rebuilt.
''' </summary>
Friend Class clsDsImportEntry
    Inherits DataSet

    ''' <summary>
    ''' Backing field of the ImportEntry property. It becomes Nothing after InitVars if no table
    ''' named "ImportEntry" is present.
    ''' </summary>
    Private dtImportEntry As clsDbImportEntry.clsDtImportEntry
    ''' <summary>
    ''' Backing store for the overridden SchemaSerializationMode, starting at IncludeSchema; Clone
    ''' copies it to the new instance.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket InitClass. The schema handlers are attached afterwards, so
        ' later removals of tables or relations run InitVars again.
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Passing False leaves schema construction to this constructor. For binary data the base
        ' has already restored the tables, so only the table reference is bound; InitVars(False)
        ' skips rebinding the columns.
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' Otherwise the schema arrives as an XML string stored under "XmlSchema".
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' With IncludeSchema, the schema is read into a plain DataSet first, so the ImportEntry
        ' table can be wrapped in the typed class before anything else is merged. Without it, the
        ' schema is read straight into this instance.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("ImportEntry")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbImportEntry.clsDtImportEntry(ds.Tables("ImportEntry")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge with MissingSchemaAction.Add brings in any other tables or columns the schema
            ' defines. InitVars then binds the typed table and its column fields.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema is in place.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property ImportEntry() As clsDbImportEntry.clsDtImportEntry
        Get
            ' Returns the cached reference rather than a lookup, so it reflects the most recent
            ' InitVars or InitClass.
            Return Me.dtImportEntry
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

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            ' Same collection as the base; hidden only from designer serialization.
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
        ' Rebuilds the default typed schema inside BeginInit/EndInit, the same steps as the public
        ' constructor but without attaching the schema handlers.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        ' The serialization mode lives in this class's own field, so it is copied explicitly.
        ' InitVars binds the clone's table reference and column fields to its own objects.
        Dim cln As clsDsImportEntry = CType(MyBase.Clone, clsDsImportEntry)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False keeps designer serialization from writing tables, which InitClass
        ' recreates.
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        ' Reset clears the existing tables first, so the typed table can be added again without a
        ' name clash. The rest follows the same steps as the IncludeSchema branch of the
        ' serialization constructor.
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("ImportEntry")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbImportEntry.clsDtImportEntry(ds.Tables("ImportEntry")))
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
            ' Without an embedded schema, the XML is read into the existing typed table and the
            ' references are bound again afterwards.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        ' Writes this DataSet's XSD into memory. The stream is rewound to position 0 so the
        ' XmlSchema reader starts at the beginning instead of at the writer's end position.
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        ' Full rebind: the table reference plus the table's own column fields.
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' Lookup by name. When the table is absent the field becomes Nothing and the column step
        ' is skipped.
        Me.dtImportEntry = CType(MyBase.Tables("ImportEntry"), clsDbImportEntry.clsDtImportEntry)
        If (initTable = True) Then
            If (Not (Me.dtImportEntry) Is Nothing) Then
                Me.dtImportEntry.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        ' Sets the DataSet-level name, prefix and namespace used in XML output, then creates and
        ' adds the typed table.
        Me.DataSetName = "ImportEntry"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/ImportEntry.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        Me.dtImportEntry = New clsDbImportEntry.clsDtImportEntry()
        MyBase.Tables.Add(Me.dtImportEntry)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeImportEntry() As Boolean
        ' Keeps the ImportEntry property out of designer serialization.
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals are handled, because they may drop the ImportEntry table; InitVars then
        ' binds the field again, possibly to Nothing.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsImportEntry = New clsDsImportEntry()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            ' Comparison is byte by byte on serialized schemas. s1 holds this DataSet's schema; s2
            ' is emptied with SetLength(0) and refilled for each candidate, and the bytes are
            ' compared only when the lengths are equal.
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
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Stops at the first differing byte or at the end of s1. Reaching the end
                        ' means every byte matched, so the type is returned without adding a
                        ' duplicate.
                        Do While (s1.Position <> s1.Length) AndAlso (s1.ReadByte = s2.ReadByte)


                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' The Finally block closes both streams on every exit, including the early Return
                ' on a match.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when no registered schema for the namespace is identical, so this DataSet's
        ' schema is added.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Same signature as the table's nested delegate, declared here at DataSet level.
    ''' </summary>
    Public Delegate Sub ImportEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbImportEntry.clsDtImportEntryRowChangeEventArgs)

End Class
