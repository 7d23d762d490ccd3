Partial Friend NotInheritable Class clsDbTax

    Partial Friend Class clsDrTax
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' Every accessor below looks up its column through this table reference, so it has to be
        ''' set before any property is read or written; while it is Nothing, each accessor fails
        ''' with a NullReferenceException.
        ''' </summary>
        Private m_dtTax As clsDtTax

        ''' <summary>
        ''' Typed wrapper over one column of the row: the getter reads the boxed value through the
        ''' DataRow indexer and converts it with CType, and the setter writes through the same
        ''' indexer. A DBNull in the column makes the getter throw InvalidCastException, so callers
        ''' must know the column holds a value before reading.
        ''' </summary>
        Public Property ApplyOverMinimum() As Boolean
            Get
                ' The indexer returns Object, so the CType here unboxes it and fails for DBNull or
                ' any value not convertible to Boolean.
                Return CType(Me(Me.m_dtTax.ApplyOverMinimumColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                ' Writing through the DataRow indexer lets the table raise its column-change
                ' events and, outside BeginEdit, marks an unchanged row as Modified.
                Me(Me.m_dtTax.ApplyOverMinimumColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' From here through Bracket30 each property follows the same get and set pattern on its
        ''' own Decimal column. The getter converts the stored object with CType, so it throws
        ''' InvalidCastException when the column holds DBNull.
        ''' </summary>
        Public Property Bracket11() As Decimal
            Get
                ' Conversion happens on every read; nothing is cached in the row object, so a
                ' later write is always seen by the next read.
                Return CType(Me(Me.m_dtTax.Bracket11Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                ' Assigning a Decimal boxes it into the row; when the row is inside BeginEdit the
                ' value stays a proposed value until EndEdit or CancelEdit.
                Me(Me.m_dtTax.Bracket11Column) = value
            End Set
        End Property

        Public Property Bracket12() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket12Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket12Column) = value
            End Set
        End Property

        Public Property Bracket13() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket13Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket13Column) = value
            End Set
        End Property

        Public Property Bracket14() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket14Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket14Column) = value
            End Set
        End Property

        Public Property Bracket15() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket15Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket15Column) = value
            End Set
        End Property

        Public Property Bracket16() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket16Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket16Column) = value
            End Set
        End Property

        Public Property Bracket17() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket17Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket17Column) = value
            End Set
        End Property

        Public Property Bracket18() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket18Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket18Column) = value
            End Set
        End Property

        Public Property Bracket19() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket19Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket19Column) = value
            End Set
        End Property

        Public Property Bracket20() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket20Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket20Column) = value
            End Set
        End Property

        Public Property Bracket21() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket21Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket21Column) = value
            End Set
        End Property

        Public Property Bracket22() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket22Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket22Column) = value
            End Set
        End Property

        Public Property Bracket23() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket23Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket23Column) = value
            End Set
        End Property

        Public Property Bracket24() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket24Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket24Column) = value
            End Set
        End Property

        Public Property Bracket25() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket25Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket25Column) = value
            End Set
        End Property

        Public Property Bracket26() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket26Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket26Column) = value
            End Set
        End Property

        Public Property Bracket27() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket27Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket27Column) = value
            End Set
        End Property

        Public Property Bracket28() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket28Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket28Column) = value
            End Set
        End Property

        Public Property Bracket29() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket29Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket29Column) = value
            End Set
        End Property

        Public Property Bracket30() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.Bracket30Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.Bracket30Column) = value
            End Set
        End Property

        ''' <summary>
        ''' BracketValue01 through BracketValue30 repeat the same indexer-based get and set over a
        ''' second set of Decimal columns. Each pair of accessors is independent, so no code here
        ''' keeps a Bracket value and its BracketValue counterpart in step.
        ''' </summary>
        Public Property BracketValue01() As Decimal
            Get
                ' Same unboxing rule as the Bracket columns: DBNull in this column makes the read
                ' throw instead of returning zero.
                Return CType(Me(Me.m_dtTax.BracketValue01Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue01Column) = value
            End Set
        End Property

        Public Property BracketValue02() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue02Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue02Column) = value
            End Set
        End Property

        Public Property BracketValue03() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue03Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue03Column) = value
            End Set
        End Property

        Public Property BracketValue04() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue04Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue04Column) = value
            End Set
        End Property

        Public Property BracketValue05() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue05Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue05Column) = value
            End Set
        End Property

        Public Property BracketValue06() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue06Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue06Column) = value
            End Set
        End Property

        Public Property BracketValue07() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue07Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue07Column) = value
            End Set
        End Property

        Public Property BracketValue08() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue08Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue08Column) = value
            End Set
        End Property

        Public Property BracketValue09() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue09Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue09Column) = value
            End Set
        End Property

        Public Property BracketValue10() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue10Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue10Column) = value
            End Set
        End Property

        Public Property BracketValue11() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue11Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue11Column) = value
            End Set
        End Property

        Public Property BracketValue12() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue12Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue12Column) = value
            End Set
        End Property

        Public Property BracketValue13() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue13Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue13Column) = value
            End Set
        End Property

        Public Property BracketValue14() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue14Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue14Column) = value
            End Set
        End Property

        Public Property BracketValue15() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue15Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue15Column) = value
            End Set
        End Property

        Public Property BracketValue16() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue16Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue16Column) = value
            End Set
        End Property

        Public Property BracketValue17() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue17Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue17Column) = value
            End Set
        End Property

        Public Property BracketValue18() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue18Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue18Column) = value
            End Set
        End Property

        Public Property BracketValue19() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue19Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue19Column) = value
            End Set
        End Property

        Public Property BracketValue20() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue20Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue20Column) = value
            End Set
        End Property

        Public Property BracketValue21() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue21Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue21Column) = value
            End Set
        End Property

        Public Property BracketValue22() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue22Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue22Column) = value
            End Set
        End Property

        Public Property BracketValue23() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue23Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue23Column) = value
            End Set
        End Property

        Public Property BracketValue24() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue24Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue24Column) = value
            End Set
        End Property

        Public Property BracketValue25() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue25Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue25Column) = value
            End Set
        End Property

        Public Property BracketValue26() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue26Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue26Column) = value
            End Set
        End Property

        Public Property BracketValue27() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue27Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue27Column) = value
            End Set
        End Property

        Public Property BracketValue28() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue28Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue28Column) = value
            End Set
        End Property

        Public Property BracketValue29() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue29Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue29Column) = value
            End Set
        End Property

        ''' <summary>
        ''' Last of the BracketValue accessors; numbering runs 01 to 30 for this column set.
        ''' </summary>
        Public Property BracketValue30() As Decimal
            Get
                Return CType(Me(Me.m_dtTax.BracketValue30Column), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTax.BracketValue30Column) = value
            End Set
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtTaxRowChangeEventArgs
        Inherits Global.System.EventArgs

        ''' <summary>
        ''' Row the event reports; it is fixed at construction and exposed read-only through Row.
        ''' </summary>
        Private eventRow As clsDrTax

        ''' <summary>
        ''' DataRowAction telling handlers what happened to the row, such as Add, Change or Delete.
        ''' </summary>
        Private eventAction As Global.System.Data.DataRowAction

        ''' <summary>
        ''' Captures the row and action once; the object has no setters, so every handler sees the
        ''' same pair.
        ''' </summary>
        Public Sub New(ByVal row As clsDrTax, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        ''' <summary>
        ''' Returns the row exactly as passed to the constructor, which may be Nothing if the raiser
        ''' passed Nothing.
        ''' </summary>
        Public ReadOnly Property Row() As clsDrTax
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class

''' <summary>
''' Typed DataSet that holds a table named Tax of type clsDbTax.clsDtTax and keeps a cached
''' reference to it in dtTax. Construction, deserialization, XML reading and cloning all end by
''' rebinding that reference through InitVars, and removal of a table from the collection triggers
''' the same rebinding through SchemaChanged.
''' </summary>
Friend Class clsDsTax
    Inherits Global.System.Data.DataSet

    ''' <summary>
    ''' Cache of the table named Tax; it can be Nothing when no such table is in Tables, and
    ''' InitVars is the only place that refreshes it after construction.
    ''' </summary>
    Private dtTax As clsDbTax.clsDtTax

    ''' <summary>
    ''' Backing store for the overridden SchemaSerializationMode; it starts as IncludeSchema, and
    ''' Clone copies it because the base class does not see this field.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket the schema setup so the base DataSet treats the table
        ' creation in InitClass as initialization.
        Me.BeginInit()
        Me.InitClass()
        ' One handler serves both collections; SchemaChanged only reacts to removals, so attaching
        ' it after InitClass changes nothing for the initial table add.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        ' Binary case: the tables are already in the collection, so only the dtTax reference is
        ' rebound (InitVars(False) skips the table-level InitVars) and the change handlers are
        ' attached before returning early.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' XML case: the schema travels as a string stored under the key XmlSchema in the
        ' serialization info.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' With IncludeSchema the schema is first read into a plain DataSet so that the table named
        ' Tax can be replaced by a typed clsDtTax before anything else is added.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            ' If the schema has no table named Tax, nothing typed is added, and InitVars later
            ' leaves dtTax as Nothing.
            If (Not (ds.Tables("Tax")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbTax.clsDtTax(ds.Tables("Tax")))
            End If
            ' These settings are copied one by one from the plain DataSet because Merge below
            ' brings in tables and columns but not the DataSet-level properties.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge with MissingSchemaAction.Add adds any tables and columns the schema has that
            ' are not already here; the typed Tax table is matched by name and is kept.
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' ExcludeSchema: the schema string is read straight into this instance, with no typed
            ' table swapped in first.
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Row data is read only after the schema exists, so the rows land in the typed table
        ' created above.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Returns the cached table, so it reflects the collection only as of the last InitVars call
    ''' and may be Nothing.
    ''' </summary>
    <Global.System.ComponentModel.Browsable(False), Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Tax() As clsDbTax.clsDtTax
        Get
            Return Me.dtTax
        End Get
    End Property

    <Global.System.ComponentModel.BrowsableAttribute(True), _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As Global.System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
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
    Public Overrides Function Clone() As Global.System.Data.DataSet
        ' The base Clone yields an instance of this type with the schema copied; InitVars then
        ' points the clone's dtTax at the clone's own Tax table instead of leaving it unbound.
        Dim cln As clsDsTax = CType(MyBase.Clone, clsDsTax)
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
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset clears the existing tables and relations so that the incoming schema defines
            ' the typed table from scratch.
            Me.Reset()
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ' Schema and rows are read together into the plain DataSet, so Merge below carries the
            ' row data into the typed table.
            ds.ReadXml(reader)
            If (Not (ds.Tables("Tax")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbTax.clsDtTax(ds.Tables("Tax")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' Without an embedded schema the XML is read into the existing typed table, and
            ' InitVars rebinds dtTax afterwards.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        ' Writes this DataSet's schema to memory and parses it back, giving an XmlSchema object
        ' that mirrors the current tables.
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewind is required: after writing, the stream position is at the end, and reading from
        ' there would find no schema.
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        ' Default overload: rebinds dtTax and also asks the table to refresh its own state.
        Me.InitVars(True)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' Looks the table up by name; a missing table gives Nothing, while a table named Tax that
        ' is not a clsDtTax would make this CType throw InvalidCastException.
        Me.dtTax = CType(MyBase.Tables("Tax"), clsDbTax.clsDtTax)
        ' initTable False is used only on the binary deserialization path, where only the
        ' DataSet-level reference needs rebinding.
        If (initTable = True) Then
            If (Not (Me.dtTax) Is Nothing) Then
                Me.dtTax.InitVars()
            End If
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "Tax"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/Tax.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtTax = New clsDbTax.clsDtTax
        MyBase.Tables.Add(Me.dtTax)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeTax() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsTax = New clsDsTax
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' Checks for a duplicate only when the set already has schemas for this target namespace;
        ' otherwise it falls through to the add below.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
            Try
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                ' The candidate schema is serialized once into s1; each existing schema in the
                ' namespace is serialized into s2 for comparison.
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
                    ' s2 is truncated to zero before each write so that bytes from a longer
                    ' earlier schema do not remain.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Lengths are compared first: for example, with s1 at 1200 bytes, a candidate
                    ' of 1180 bytes is skipped, while one of 1200 bytes is compared byte by byte.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Both streams advance together one byte per test, and the scan stops at
                        ' the first unequal pair or when s1 is exhausted.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        ' Reaching the end of s1 counts as a match, so the type is returned
                        ' without adding a second copy of the schema.
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' The Finally block closes both memory streams whether a match returned early or
                ' the loop ran to completion.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' No identical schema was found, or the namespace was absent, so the DataSet schema is
        ' added before the type is returned.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Handler signature for row-change events of the Tax table, receiving the row and its
    ''' DataRowAction through clsDtTaxRowChangeEventArgs.
    ''' </summary>
    Public Delegate Sub TaxRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbTax.clsDtTaxRowChangeEventArgs)
End Class
