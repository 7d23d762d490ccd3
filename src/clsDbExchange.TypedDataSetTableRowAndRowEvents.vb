' Defines a typed ADO.NET dataset holding one table named "Exchange". Its rows read and write each
' column through typed properties, and its table re-raises row events with the typed row attached.
' clsDsExchange builds or rebuilds that table when it is constructed, deserialized, read from XML
' or cloned. After each of these paths, InitVars points the dtExchange field at whatever table is
' currently named "Exchange". Removing a table from the collection also triggers InitVars. The
' shared schema method adds the dataset's XSD to a schema set only when no matching copy is
' already there.
Partial Friend NotInheritable Class clsDbExchange

#Region "TypedDatatable - Exchange"

    Partial Friend Class clsDtExchange
        Inherits TypedTableBase(Of clsDrExchange)


        ''' <summary>
        ''' Raised from OnRowChanging after the base handling, so handlers of the plain RowChanging
        ''' event run before handlers of this one.
        ''' </summary>
        Public Event ExchangeRowChanging As ExchangeRowChangeEventHandler

        Public Event ExchangeRowDeleting As ExchangeRowChangeEventHandler

        Public Event ExchangeRowDeleted As ExchangeRowChangeEventHandler


        ''' <summary>
        ''' ExchangeRowChangingEvent is the delegate field VB declares implicitly for the event.
        ''' While it is Nothing no handler is attached, and the test skips building the event args.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ExchangeRowChangingEvent) Is Nothing) Then
                RaiseEvent ExchangeRowChanging(Me, New clsDtExchangeRowChangeEventArgs(CType(e.Row, clsDrExchange), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Fires after the row is removed. The row is then in the Deleted state, so reading its
        ''' typed properties throws DeletedRowInaccessibleException. Handlers can still use
        ''' e.Action.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ExchangeRowDeletedEvent) Is Nothing) Then
                RaiseEvent ExchangeRowDeleted(Me, New clsDtExchangeRowChangeEventArgs(CType(e.Row, clsDrExchange), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Fires before the delete takes effect, so handlers can still read the row's current
        ''' values here.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ExchangeRowDeletingEvent) Is Nothing) Then
                RaiseEvent ExchangeRowDeleting(Me, New clsDtExchangeRowChangeEventArgs(CType(e.Row, clsDrExchange), e.Action))
            End If
        End Sub


        ''' <summary>
        ''' Rows.Remove takes the row out of the collection outright, as Delete followed by
        ''' AcceptChanges would. An adapter Update therefore sends no delete for it; to send a
        ''' delete, call row.Delete().
        ''' </summary>
        Public Sub RemoveExchangeRow(ByVal row As clsDrExchange)
            Me.Rows.Remove(row)
        End Sub


        Public Delegate Sub ExchangeRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtExchangeRowChangeEventArgs)

    End Class

#End Region

#Region "TypedDataRow - Exchange"

    ''' <summary>
    ''' Typed row whose properties map onto the table's column objects instead of using names or
    ''' indexes.
    ''' </summary>
    Friend Class clsDrExchange
        Inherits DataRow

        ''' <summary>
        ''' Typed reference to the owning table, captured once so each property can reach its
        ''' DataColumn without casting.
        ''' </summary>
        Private m_dtExchange As clsDtExchange


        ''' <summary>
        ''' The base constructor binds the row to the builder's table. The cast succeeds only when
        ''' the row is built by a clsDtExchange, as happens through its NewRow.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtExchange = CType(Me.Table, clsDtExchange)
        End Sub


        Public Property ID() As Integer
            Get
                ' CType of DBNull.Value throws InvalidCastException, so a caller reading a column
                ' that may be null should check IsNull first. The same applies to every getter
                ' below.
                Return CType(Me(Me.m_dtExchange.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtExchange.IDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Stored and returned as a byte array; the row does not interpret its contents.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Return CType(Me(Me.m_dtExchange.DBTimeStampColumn), Byte())
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtExchange.DBTimeStampColumn) = value
            End Set
        End Property

        Public Property DateCreated() As Date
            Get
                Return CType(Me(Me.m_dtExchange.DateCreatedColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtExchange.DateCreatedColumn) = value
            End Set
        End Property

        Public Property LastUpdated() As Date
            Get
                Return CType(Me(Me.m_dtExchange.LastUpdatedColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtExchange.LastUpdatedColumn) = value
            End Set
        End Property

        Public Property ProcessorCode() As String
            Get
                Return CType(Me(Me.m_dtExchange.ProcessorCodeColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtExchange.ProcessorCodeColumn) = value
            End Set
        End Property

        Public Property Data() As String
            Get
                Return CType(Me(Me.m_dtExchange.DataColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtExchange.DataColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Read and written as a plain Integer; no range is enforced here.
        ''' </summary>
        Public Property Status() As Integer
            Get
                Return CType(Me(Me.m_dtExchange.StatusColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtExchange.StatusColumn) = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return CType(Me(Me.m_dtExchange.CommentColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtExchange.CommentColumn) = value
            End Set
        End Property

    End Class

#End Region

    ''' <summary>
    ''' Carries the typed row and the DataRowAction taken from the base event at the moment the
    ''' table raises it.
    ''' </summary>
    Friend Class clsDtExchangeRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrExchange

        Private eventAction As DataRowAction


        ''' <summary>
        ''' Both values are fixed here and exposed only through read-only properties.
        ''' </summary>
        Public Sub New(ByVal row As clsDrExchange, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub


        Public ReadOnly Property Row() As clsDrExchange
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

#Region "TypedDataSet - Exchange"

Friend Class clsDsExchange
    Inherits DataSet

    ''' <summary>
    ''' Cached typed reference to the "Exchange" table. It is Nothing if no such table exists, and
    ''' InitVars rebinds it.
    ''' </summary>
    Private dtExchange As clsDbExchange.clsDtExchange

    ''' <summary>
    ''' Backing store for the overridden SchemaSerializationMode. It defaults to IncludeSchema, so
    ''' serialized output embeds the schema unless a caller changes it.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema


    <DebuggerStepThrough()> _
    Public Sub New()
        ' InitClass runs inside BeginInit/EndInit. The schema-change handlers are attached only
        ' afterwards, so adding the initial table does not reach SchemaChanged.
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <DebuggerStepThrough()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Passing False tells the base constructor not to build a schema, because this constructor
        ' rebuilds it itself.
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            ' In binary form the base constructor has already restored the tables. Only the cached
            ' field needs rebinding, so per-table initialization is skipped.
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
        Else
            ' The non-binary form stores the schema as an XML string under the "XmlSchema" key.
            Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
            If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
                ' The schema is read into a scratch DataSet first. Its "Exchange" table is then
                ' wrapped in the typed class, and Merge brings across any remaining tables and
                ' relations.
                Dim ds As DataSet = New DataSet()
                ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
                If (Not (ds.Tables("Exchange")) Is Nothing) Then
                    MyBase.Tables.Add(New clsDbExchange.clsDtExchange(ds.Tables("Exchange")))
                End If
                Me.DataSetName = ds.DataSetName
                Me.Prefix = ds.Prefix
                Me.Namespace = ds.Namespace
                Me.Locale = ds.Locale
                Me.CaseSensitive = ds.CaseSensitive
                Me.EnforceConstraints = ds.EnforceConstraints
                Me.Merge(ds, False, MissingSchemaAction.Add)
                Me.InitVars()
            Else
                Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            End If
            ' Rows are loaded only after the schema exists, since their values must match the
            ' columns just created.
            Me.GetSerializationData(info, context)
            Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        End If
    End Sub


    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Exchange() As clsDbExchange.clsDtExchange
        Get
            ' Returns Nothing when the dataset holds no table named "Exchange".
            Return Me.dtExchange
        End Get
    End Property

    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base member only to hide it from designer serialization; it still returns the
    ''' base collection.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property


    <DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        ' Repeats the public constructor's setup but attaches no schema-change handlers.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        ' The base Clone produces an instance of this type with a copied schema. InitVars then
        ' binds the clone's own dtExchange to its own table, not to this instance's.
        Dim cln As clsDsExchange = CType(MyBase.Clone(), clsDsExchange)
        cln.InitVars()
        ' Copied explicitly so the clone serializes its schema the same way as this instance.
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False here and in ShouldSerializeRelations keeps the designer from writing the
        ' tables and relations into generated code.
        Return False
    End Function

    <DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            ' Reset clears the existing tables first. Otherwise adding a second table named
            ' "Exchange" would throw DuplicateNameException.
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("Exchange")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbExchange.clsDtExchange(ds.Tables("Exchange")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' With the schema excluded, data is read into the tables this instance already has.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        ' The schema is written to memory and parsed back into an XmlSchema object.
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinds the stream so the reader starts at the beginning of the schema just written.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    <DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' CType throws if a table named "Exchange" exists but is not a clsDtExchange. If no such
        ' table exists, the field becomes Nothing.
        Me.dtExchange = CType(MyBase.Tables("Exchange"), clsDbExchange.clsDtExchange)
        If (initTable = True) Then
            If (Not (Me.dtExchange) Is Nothing) Then
                Me.dtExchange.InitVars()
            End If
        End If
    End Sub

    <DebuggerStepThrough()> _
    Private Sub InitClass()
        ' Sets the dataset name, namespace and constraint settings before the typed table is
        ' created and added.
        Me.DataSetName = "Exchange"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/Exchange.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        Me.dtExchange = New clsDbExchange.clsDtExchange()
        MyBase.Tables.Add(Me.dtExchange)
    End Sub

    <DebuggerStepThrough()> _
    Private Function ShouldSerializeExchange() As Boolean
        Return False
    End Function

    <DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsExchange = New clsDsExchange()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable()
        ' A set already holding schemas in the target namespace is searched for a byte-equal copy
        ' before anything is added.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Try
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator()
                Do While schemas.MoveNext()
                    schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
                    ' s2 is truncated before each candidate is written, so lengths compare only
                    ' the current schema. For example, schemas of 812 and 815 bytes are rejected
                    ' without a byte scan.
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        ' Reads pairs of bytes until they differ or s1 ends. Reaching the end of
                        ' s1 is treated as a match, and the existing schema is reused.
                        Do While ((s1.Position <> s1.Length) AndAlso (s1.ReadByte() = s2.ReadByte()))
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
        ' Reached when no copy matched or the namespace was absent, so the dataset schema is added
        ' here.
        xs.Add(dsSchema)
        Return type
    End Function


    ''' <summary>
    ''' Same shape as the table's delegate, taking the typed row event args.
    ''' </summary>
    Public Delegate Sub ExchangeRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbExchange.clsDtExchangeRowChangeEventArgs)

End Class

#End Region
